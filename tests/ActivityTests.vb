Imports main

Public Class ActivityTests
    ''' <summary>
    ''' Raw bytes are read so the comparison also checks that the module name was written in GB2312.
    ''' </summary>
    Private Shared Function Xiaz() As Byte()
        Return IO.File.ReadAllBytes(Application.StartupPath & "/figures/xiaz.txt")
    End Function

    <Fact>
    Public Sub InstalledModuleOpensModally()
        ' No message box opens, so Click reports the modal window's type name.
        Assert.Equal({"yinqiej.yinqiej"}, Click(Shown(New diyij), "Label2"))
    End Sub

    <Fact>
    Public Sub AbsentModuleIsAskedOfTheDownloader()
        ' dijiuj takes its stage title from the server's upgrade count when shown, so a server
        ' must be running.
        Serve()
        Dim gb2312 As Text.Encoding = Text.Encoding.GetEncoding("GB2312")
        Assert.Equal({"xiazaid.xiazaid"}, Click(Shown(New dijiuj), "Label4"))
        ' After the click, xiaz.txt names the module the downloader is to fetch.
        Assert.Equal(gb2312.GetBytes("xxjyj.dll"), Xiaz())
        ' The file is rewritten per request, so only the latest module name remains.
        Assert.Equal({"xiazaid.xiazaid"}, Click(Shown(New disanj), "Label2"))
        Assert.Equal(gb2312.GetBytes("yyjy.dll"), Xiaz())
    End Sub

    <Fact>
    Public Sub LabelsShowHoverAndPress()
        Serve()
        Dim press As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        For Each screen As Form In {New diyij, New dierj, New disanj, New disij, New diwuj, New diliuj, New diqij, New dibaj, New dijiuj}
            Shown(screen)
            ' Screens differ in how many of these labels they have; absent names give Nothing and
            ' are skipped.
            For Each label As Control In {"Label1", "Label2", "Label3", "Label4"}.Select(Function(n) screen.Controls(n)).Where(Function(c) c IsNot Nothing)
                Dim top As Integer = label.Top
                Raise(label, "MouseMove", press)
                Dim hover As Drawing.Image = CType(label, Label).Image
                Assert.NotNull(hover)
                Raise(label, "MouseMove", press)
                ' Moving within the label keeps the same image instance instead of loading the
                ' file again.
                Assert.Same(hover, CType(label, Label).Image)
                Raise(label, "MouseLeave", EventArgs.Empty)
                Assert.Null(CType(label, Label).Image)
                ' Reading Width of a disposed image throws, which shows MouseLeave disposed the
                ' image rather than only detaching it.
                Assert.Throws(Of ArgumentException)(Function() CObj(hover.Width))
                Raise(label, "MouseDown", press)
                Assert.Equal(top + 1, label.Top)
                Raise(label, "MouseUp", press)
                ' Press shifts the label down one pixel and release restores its original top.
                Assert.Equal(top, label.Top)
            Next
        Next
    End Sub
End Class
