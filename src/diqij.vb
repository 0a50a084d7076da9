''' <summary>
''' A stage screen form that works out the user's stage number when it loads and shows it. It turns
''' four labels into picture buttons that show a hover image and sink one pixel while pressed.
''' Label2, Label3 and Label4 each open a form from a DLL in the startup folder. If that DLL is
''' missing, the button writes the DLL's name to figures\xiaz.txt and opens the form in xiazaid.dll
''' instead. Label1 asks for confirmation, passes two checks through yan.yans, and then swaps the
''' embedded child form named "aaa". The field jib is set in Load and read by Label1_Click, so Load
''' must run before any upgrade click.
''' </summary>
Public Class diqij
    ''' <summary>
    ''' Created once with the form; its yan1 call supplies the stage value and its yans calls supply
    ''' the two check results.
    ''' </summary>
    Dim yan As New yanzh
    ''' <summary>
    ''' Stage number, which Load sets to the yan1 value plus one; for example "24" gives 25.
    ''' </summary>
    Dim jib As Integer
#Region "获取网址"
    '获取网址，用于进行验证
    Public Function huoqu() As String
        Dim path As String
        ' The whole file is returned unchanged as the first check's address, including any
        ' trailing newline; Encoding.Default reads it in the system ANSI code page, and a missing
        ' file throws from the StreamReader constructor.
        path = Application.StartupPath & "/figures/url.txt"
        Dim sr As New System.IO.StreamReader(path, System.Text.Encoding.Default)
        huoqu = sr.ReadToEnd
        sr.Close()
    End Function
#End Region

#Region "一个IO写入函数"
    Public Sub xieru(ByVal path As String, ByVal nr As String)
        ' The False argument overwrites any existing file rather than appending, and a missing
        ' file is created; the text is written in GB2312.
        Dim s As New System.IO.StreamWriter(path, False, System.Text.Encoding.GetEncoding("GB2312"))
        s.Write(nr)
        s.Close()
    End Sub
#End Region

#Region "阶段界面"
    Private Sub Label2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        ' The image is loaded only when none is set, so repeated MouseMove events do not reload
        ' the file each time; the same pattern repeats for Label1, Label3 and Label4.
        If Label2.Image Is Nothing Then Label2.Image = System.Drawing.Image.FromFile(Application.StartupPath & "/image/hjo.png")
    End Sub

    Private Sub Label2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseLeave
        ' Disposing before clearing releases the image and the file lock that FromFile holds; the
        ' next MouseMove loads it again.
        If Label2.Image IsNot Nothing Then Label2.Image.Dispose()
        Label2.Image = Nothing
    End Sub

    Private Sub Label2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseDown
        ' MouseDown and MouseUp move the label one pixel down and back, so a full press leaves its
        ' position unchanged.
        Label2.Top = Label2.Top + 1
    End Sub

    Private Sub Label2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseUp
        Label2.Top = Label2.Top - 1
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        If Label1.Image Is Nothing Then Label1.Image = System.Drawing.Image.FromFile(Application.StartupPath & "/image/shengji.png")
    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        If Label1.Image IsNot Nothing Then Label1.Image.Dispose()
        Label1.Image = Nothing
    End Sub

    Private Sub Label1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        Label1.Top = Label1.Top + 1
    End Sub

    Private Sub Label1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseUp
        Label1.Top = Label1.Top - 1
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        If System.IO.File.Exists(Application.StartupPath & "\jxjy.dll") Then
            Dim ass As Reflection.Assembly '根据dll的引用创建一个程序集
            ass = Reflection.Assembly.LoadFrom(Application.StartupPath & "\jxjy.dll") '加载dll文件
            ' With False, GetType returns Nothing instead of throwing when the type name is
            ' absent; the form is shown modally and disposed once it closes.
            Dim formType As Type = ass.GetType("jxjy.jxjy", False)
            Dim f2 As Form = TryCast(Activator.CreateInstance(formType), Form)
            f2.ShowDialog()
            f2.Dispose()
        Else
            ' The name written here is the only data this handler passes along before showing the
            ' xiazaid.xiazaid form the same modal way.
            xieru(Application.StartupPath & "\figures\xiaz.txt", "jxjy.dll")
            Dim ass As Reflection.Assembly '根据dll的引用创建一个程序集
            ass = Reflection.Assembly.LoadFrom(Application.StartupPath & "\xiazaid.dll") '加载dll文件
            Dim formType As Type = ass.GetType("xiazaid.xiazaid", False)
            Dim f2 As Form = TryCast(Activator.CreateInstance(formType), Form)
            f2.ShowDialog()
            f2.Dispose()
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Button2, Cancel, is the default, so pressing Enter backs out; any result other than
        ' Cancel continues.
        If MessageBox.Show("您确认要升级吗？一旦升级后，将无法退回。请确认达标后再升级。如果确定升级，点确定，否则点取消", "要升级吗？", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        ' Both calls must return exactly "true", the first against the address from url.txt and
        ' the second against a fixed address; because And does not short-circuit, both checks
        ' always run.
        If yan.yans(huoqu(), "shengjijy") = "true" And yan.yans("http://server.example", "shengjijy") = "true" Then '进行验证

            MsgBox("恭喜，升级成功！")
            Dim kz As Control
            ' Any earlier embedded stage form carries the name "aaa", and disposing it here keeps
            ' only one on screen.
            For Each kz In Me.Controls
                If kz.Name = "aaa" Then
                    kz.Dispose() '清除
                End If
            Next
            ' This handler never changes jib, so the choice uses the value from Load; jib 24 shows
            ' dibaj and 25 shows dijiuj.
            If jib < 25 Then
                Dim f2 As New dibaj '创建一个窗体
                ' With TopLevel False the form can be added as a child control at the top left;
                ' BringToFront puts it above the labels.
                f2.TopLevel = False
                f2.Name = "aaa"
                f2.Left = 0
                f2.Top = 0
                Me.Controls.Add(f2) '添加窗体
                f2.Show() '显示窗体
                f2.BringToFront()
            Else
                Dim f2 As New dijiuj '创建一个窗体
                f2.TopLevel = False
                f2.Name = "aaa"
                f2.Left = 0
                f2.Top = 0
                Me.Controls.Add(f2) '添加窗体
                f2.Show() '显示窗体
                f2.BringToFront()
            End If
        Else
            MsgBox("至少有一个服务器没有升级成功，请联系辅导员同步！")
        End If
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        If Label3.Image Is Nothing Then Label3.Image = System.Drawing.Image.FromFile(Application.StartupPath & "/image/ynqo.png")
    End Sub

    Private Sub Label3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.MouseLeave
        If Label3.Image IsNot Nothing Then Label3.Image.Dispose()
        Label3.Image = Nothing
    End Sub

    Private Sub Label3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseDown
        Label3.Top = Label3.Top + 1
    End Sub

    Private Sub Label3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseUp
        Label3.Top = Label3.Top - 1
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        ' Follows the same load-or-fallback pattern as Label2_Click, using sjjy.dll and the type
        ' sjjy.sjjy.
        If System.IO.File.Exists(Application.StartupPath & "\sjjy.dll") Then '如果 文件存在就创建一个窗体
            Dim ass As Reflection.Assembly '根据dll的引用创建一个程序集
            ass = Reflection.Assembly.LoadFrom(Application.StartupPath & "\sjjy.dll") '加载dll文件
            Dim formType As Type = ass.GetType("sjjy.sjjy", False)
            Dim f2 As Form = TryCast(Activator.CreateInstance(formType), Form)
            f2.ShowDialog()
            f2.Dispose()
        Else
            xieru(Application.StartupPath & "\figures\xiaz.txt", "sjjy.dll")
            Dim ass As Reflection.Assembly '根据dll的引用创建一个程序集
            ass = Reflection.Assembly.LoadFrom(Application.StartupPath & "\xiazaid.dll") '加载dll文件
            Dim formType As Type = ass.GetType("xiazaid.xiazaid", False)
            Dim f2 As Form = TryCast(Activator.CreateInstance(formType), Form)
            f2.ShowDialog()
            f2.Dispose()
        End If
    End Sub


    Private Sub Label4_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        If Label4.Image Is Nothing Then Label4.Image = System.Drawing.Image.FromFile(Application.StartupPath & "/image/xxs1.png")
    End Sub

    Private Sub Label4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.MouseLeave
        If Label4.Image IsNot Nothing Then Label4.Image.Dispose()
        Label4.Image = Nothing
    End Sub


    Private Sub Label4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseDown
        Label4.Top = Label4.Top + 1
    End Sub


    Private Sub Label4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseUp
        Label4.Top = Label4.Top - 1
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        ' Follows the same pattern again, using ysjy.dll and the type ysjy.ysjy.
        If System.IO.File.Exists(Application.StartupPath & "\ysjy.dll") Then
            Dim ass As Reflection.Assembly '根据dll的引用创建一个程序集
            ass = Reflection.Assembly.LoadFrom(Application.StartupPath & "\ysjy.dll") '加载dll文件
            Dim formType As Type = ass.GetType("ysjy.ysjy", False)
            Dim f2 As Form = TryCast(Activator.CreateInstance(formType), Form)
            f2.ShowDialog()
            f2.Dispose()
        Else
            xieru(Application.StartupPath & "\figures\xiaz.txt", "ysjy.dll")
            Dim ass As Reflection.Assembly '根据dll的引用创建一个程序集
            ass = Reflection.Assembly.LoadFrom(Application.StartupPath & "\xiazaid.dll") '加载dll文件
            Dim formType As Type = ass.GetType("xiazaid.xiazaid", False)
            Dim f2 As Form = TryCast(Activator.CreateInstance(formType), Form)
            f2.ShowDialog()
            f2.Dispose()
        End If
    End Sub

    Private Sub diqij_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Int rounds the converted value down before adding one, so "6.8" gives jib 7; a value
        ' that does not convert throws here.
        jib = Int(yan.yan1("yanzhengxinxjyg")) + 1
        ' Uses the same threshold of 25 that Label1_Click uses to choose dijiuj.
        If jib >= 25 Then
            Label5.Visible = True
        End If
        ' Only the values 7, 10, 13, 16, 19, 22 and 25 set Ljibie; any other stage leaves its
        ' designer text in place.
        If jib = 7 Then
            Ljibie.Text = "第七阶段"
        End If
        If jib = 10 Then
            Ljibie.Text = "第十阶段"
        End If
        If jib = 13 Then
            Ljibie.Text = "第十三阶段"
        End If
        If jib = 16 Then
            Ljibie.Text = "第十六阶段"
        End If
        If jib = 19 Then
            Ljibie.Text = "第十九阶段"
        End If
        If jib = 22 Then
            Ljibie.Text = "第二十二阶段"
        End If
        If jib = 25 Then
            Ljibie.Text = "第二十五阶段"
        End If
    End Sub
#End Region
End Class
