Imports main

Public Class UpgradeTests
    ''' <summary>
    ''' Exact confirmation text, which Click returns for the first message box.
    ''' </summary>
    Const Confirm As String = "您确认要升级吗？一旦升级后，将无法退回。请确认达标后再升级。如果确定升级，点确定，否则点取消"

    ''' <summary>
    ''' Checks the embedding done on a successful upgrade: a child named aaa of the next stage's
    ''' type, at the origin and at child index 0.
    ''' </summary>
    Private Shared Sub AssertEmbedded(ByVal screen As Form, ByVal nextStage As Type)
        Dim aaa As Control = screen.Controls("aaa")
        Assert.IsType(nextStage, aaa)
        Assert.Equal(Drawing.Point.Empty, aaa.Location)
        Assert.Equal(0, screen.Controls.GetChildIndex(aaa))
    End Sub

    <Fact>
    Public Sub EachUpgradeEmbedsTheNextStage()
        Dim url As String = Serve()
        ' Each screen's upgrade embeds the next type in the list; dibaj's upgrade embeds diliuj.
        Dim chain As Type() = {GetType(diyij), GetType(dierj), GetType(disanj), GetType(disij), GetType(diwuj), GetType(diliuj), GetType(diqij), GetType(dibaj), GetType(diliuj)}
        For i As Integer = 0 To chain.Length - 2
            Dim screen As Form = Shown(CType(Activator.CreateInstance(chain(i)), Form))
            ' Each click records one upgrade at the url.txt server, so after this loop it holds 8.
            Assert.Equal({Confirm, "恭喜，升级成功！"}, Click(screen, "Label1"))
            AssertEmbedded(screen, chain(i + 1))
        Next
        ' Adds 24 - 9 + 1 = 16 upgrades to the url.txt server, raising its count from 8 to 24.
        Upgrades(url, 24 - chain.Length + 1)
        Dim stage25 As Form = Shown(New diqij)
        Click(stage25, "Label1")
        ' With 24 recorded, diqij's upgrade embeds dijiuj.
        AssertEmbedded(stage25, GetType(dijiuj))
    End Sub

    <Fact>
    Public Sub SecondUpgradeReplacesTheFirst()
        Serve()
        Dim screen As Form = Shown(New diyij)
        Click(screen, "Label1")
        Dim first As Control = screen.Controls("aaa")
        Click(screen, "Label1")
        ' The first embedded stage is disposed, and only one control named aaa remains.
        Assert.True(first.IsDisposed)
        Assert.Single(screen.Controls.Find("aaa", False))
        AssertEmbedded(screen, GetType(dierj))
    End Sub

    <Fact>
    Public Sub CancelAsksNoServer()
        Serve()
        Dim screen As Form = Shown(New diyij)
        Assert.Equal({Confirm}, Click(screen, "Label1", DialogResult.Cancel))
        ' Both servers still report no upgrades, since Cancel returns before either is asked.
        Assert.Equal("0", New yanzh().yan1("yanzhengxinxjyg"))
        Assert.Equal("0", New yanzh().yans("http://update.example", "yanzhengxinxjyg"))
        Assert.Null(screen.Controls("aaa"))
    End Sub

    <Fact>
    Public Sub OneServerDownStopsTheUpgrade()
        Serve()
        ' Port 1 on loopback refuses the connection, so yans returns an empty string and the check
        ' fails.
        IO.File.WriteAllText(Application.StartupPath & "/figures/url.txt", "http://127.0.0.1:1/")
        Dim screen As Form = Shown(New diyij)
        Assert.Equal({Confirm, "至少有一个服务器没有升级成功，请联系辅导员同步！"}, Click(screen, "Label1"))
        Assert.Null(screen.Controls("aaa"))
        ' The main server is asked all the same.
        Assert.Equal("1", New yanzh().yans("http://update.example", "yanzhengxinxjyg"))
    End Sub

    <Theory>
    <InlineData(GetType(diliuj), 8, "第九阶段", False)>
    <InlineData(GetType(diliuj), 23, "第二十四阶段", True)>
    <InlineData(GetType(diqij), 24, "第二十五阶段", True)>
    <InlineData(GetType(dibaj), 7, "第八阶段", False)>
    <InlineData(GetType(dijiuj), 31, "第三十二阶段", False)>
    Public Sub StageTitleFollowsRecordedUpgrades(ByVal screenType As Type, ByVal recorded As Integer, ByVal title As String, ByVal label5 As Boolean)
        ' The count is recorded before the screen is shown, because the title is read from it at
        ' that point.
        Upgrades(Serve(), recorded)
        Dim screen As Form = Shown(CType(Activator.CreateInstance(screenType), Form))
        Assert.Equal(title, screen.Controls("Ljibie").Text)
        ' A screen without Label5 counts as not visible, through the null-propagating default of
        ' False.
        Assert.Equal(label5, If(screen.Controls("Label5")?.Visible, False))
    End Sub

    <Fact>
    Public Sub TopStageAsksNoServer()
        Upgrades(Serve(), 31)
        Dim screen As Form = Shown(New dijiuj)
        Assert.Equal({Confirm, "已经达到最高级别，接下来练习文本综合练习即可"}, Click(screen, "Label1"))
        ' The count stays at 31, so no upgrade was recorded.
        Assert.Equal("31", New yanzh().yan1("yanzhengxinxjyg"))
        Assert.Equal("0", New yanzh().yans("http://server.example", "yanzhengxinxjyg"))
    End Sub
End Class
