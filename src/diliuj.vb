' Provides a panel of four clickable labels: three open plug-in forms loaded by reflection from
' DLLs beside the executable, and one runs an upgrade check against two servers. Each label shows
' a hover image while the pointer is over it and shifts down one pixel while pressed. When a
' plug-in DLL is absent, its file name is written to figures\xiaz.txt and the form from
' xiazaid.dll is shown instead. On load, a value from the shared yanzh instance sets the stage
' caption and whether Label5 appears.
Imports System.IO
Imports System.Text
Imports System.Reflection

Public Class diliuj
    ''' <summary>
    ''' The single yanzh instance serves both the upgrade check in Label1_Click and the stage lookup
    ''' in diliuj_Load.
    ''' </summary>
    Dim yan As New yanzh
    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        ' The image is loaded only when none is set, so repeated MouseMove events during one hover
        ' read the file once.
        If Label2.Image Is Nothing Then Label2.Image = Image.FromFile(Application.StartupPath & "/image/cyl.png") '取图片
    End Sub

    Private Sub Label2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseLeave
        ' Image.FromFile keeps the file open until the image is disposed, so disposing here
        ' releases it before the next hover loads it again.
        If Label2.Image IsNot Nothing Then Label2.Image.Dispose()
        Label2.Image = Nothing
    End Sub

    Private Sub Label2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseDown
        ' MouseUp subtracts the same pixel, so the label ends where it started after each click.
        Label2.Top += 1
    End Sub

    Private Sub Label2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseUp
        Label2.Top -= 1
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        If Label1.Image Is Nothing Then Label1.Image = Image.FromFile(Application.StartupPath & "/image/shengji.png") '取图片（升级）
    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        If Label1.Image IsNot Nothing Then Label1.Image.Dispose()
        Label1.Image = Nothing
    End Sub

    Private Sub Label1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        Label1.Top += 1
    End Sub

    Private Sub Label1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseUp
        Label1.Top -= 1
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        ' The plug-in is opened from the DLL when the file is present; otherwise the download path
        ' below runs.
        If File.Exists(Application.StartupPath & "\yyjy.dll") Then
            Dim a As Assembly
            Dim t As Type
            a = System.Reflection.Assembly.LoadFrom(Application.StartupPath & "\yyjy.dll")
            ' The lookup passes False, so a missing type gives Nothing rather than an exception.
            t = a.GetType("yyjy.yyjy", False)
            Dim ob As Form
            ob = TryCast(Activator.CreateInstance(t), Form)
            ob.ShowDialog()
            ob.Dispose()
        Else
            ' The needed DLL name overwrites figures\xiaz.txt before the xiazaid form is created
            ' and shown modally.
            xieru(Application.StartupPath & "\figures\xiaz.txt", "yyjy.dll")
            Dim a As Assembly
            Dim t As Type
            a = System.Reflection.Assembly.LoadFrom(Application.StartupPath & "\xiazaid.dll")
            t = a.GetType("xiazaid.xiazaid", False)
            Dim ob As Form
            ob = TryCast(Activator.CreateInstance(t), Form)
            ob.ShowDialog()
            ob.Dispose()
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Button2, Cancel, is the default, so pressing Enter declines the upgrade.
        If MessageBox.Show("您确认要升级吗？一旦升级后，将无法退回。请确认达标后再升级。如果确定升级，点确定，否则点取消", "要升级吗？", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then

        Else
            ' VB's And does not short-circuit, so both servers are queried even when the first
            ' does not return "true". The first address is the contents of url.txt; the second is
            ' fixed.
            If yan.yans(huoqu(), "shengjijy") = "true" And yan.yans("http://server.example", "shengjijy") = "true" Then
                MsgBox("恭喜，升级成功！")
                Dim kz As Control
                ' Any earlier embedded form named "aaa" is disposed, so repeated upgrades do not
                ' stack pages.
                For Each kz In Me.Controls
                    If kz.Name = "aaa" Then
                        kz.Dispose()
                    End If
                Next
                Dim form As diqij = New diqij()
                ' TopLevel = False lets the diqij form be placed inside this form's Controls at
                ' the top-left corner.
                form.TopLevel = False
                form.Name = "aaa"
                form.Left = 0
                form.Top = 0
                Me.Controls.Add(form)
                form.Show()
                form.BringToFront()
            Else
                MsgBox("至少有一个服务器没有升级成功，请联系辅导员同步！")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns the whole of figures/url.txt, read with the system default encoding, as the first
    ''' server address.
    ''' </summary>
    Public Function huoqu() As String
        Dim filepath As String
        filepath = Application.StartupPath & "/figures/url.txt"
        Dim sr As StreamReader = New StreamReader(filepath, System.Text.Encoding.Default)
        huoqu = sr.ReadToEnd()
        sr.Close()
    End Function

    Public Sub xieru(ByVal path As String, ByVal nr As String)
        Dim fs As StreamWriter
        ' The False argument replaces any existing content, so the file holds only the last name
        ' written.
        fs = New StreamWriter(path, False, Encoding.GetEncoding("GB2312"))
        fs.Write(nr)
        fs.Close()
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        If Label3.Image Is Nothing Then Label3.Image = Image.FromFile(Application.StartupPath & "/image/ynqo.png") '取图片
    End Sub

    Private Sub Label3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.MouseLeave
        If Label3.Image IsNot Nothing Then Label3.Image.Dispose()
        Label3.Image = Nothing
    End Sub

    Private Sub Label3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseDown
        Label3.Top += 1
    End Sub

    Private Sub Label3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseUp
        Label3.Top -= 1
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        ' Follows the same pattern as Label2_Click, but for sjjy.dll and the type sjjy.sjjy.
        If File.Exists(Application.StartupPath & "\sjjy.dll") Then
            Dim a As Assembly
            Dim t As Type
            a = System.Reflection.Assembly.LoadFrom(Application.StartupPath & "\sjjy.dll")
            t = a.GetType("sjjy.sjjy", False)
            Dim ob As Form
            ob = TryCast(Activator.CreateInstance(t), Form)
            ob.ShowDialog()
            ob.Dispose()
        Else
            xieru(Application.StartupPath & "\figures\xiaz.txt", "sjjy.dll")
            Dim a As Assembly
            Dim t As Type
            a = System.Reflection.Assembly.LoadFrom(Application.StartupPath & "\xiazaid.dll")
            t = a.GetType("xiazaid.xiazaid", False)
            Dim ob As Form
            ob = TryCast(Activator.CreateInstance(t), Form)
            ob.ShowDialog()
            ob.Dispose()
        End If
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        If Label4.Image Is Nothing Then Label4.Image = Image.FromFile(Application.StartupPath & "/image/xxs1.png") '取图片
    End Sub

    Private Sub Label4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.MouseLeave
        If Label4.Image IsNot Nothing Then Label4.Image.Dispose()
        Label4.Image = Nothing
    End Sub

    Private Sub Label4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseDown
        Label4.Top += 1
    End Sub

    Private Sub Label4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseUp
        Label4.Top -= 1
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        ' Follows the same pattern as Label2_Click, but for ysjy.dll and the type ysjy.ysjy.
        If File.Exists(Application.StartupPath & "\ysjy.dll") Then
            Dim a As Assembly
            Dim t As Type
            a = System.Reflection.Assembly.LoadFrom(Application.StartupPath & "\ysjy.dll")
            t = a.GetType("ysjy.ysjy", False)
            Dim ob As Form
            ob = TryCast(Activator.CreateInstance(t), Form)
            ob.ShowDialog()
            ob.Dispose()
        Else
            xieru(Application.StartupPath & "\figures\xiaz.txt", "ysjy.dll")
            Dim a As Assembly
            Dim t As Type
            a = System.Reflection.Assembly.LoadFrom(Application.StartupPath & "\xiazaid.dll")
            t = a.GetType("xiazaid.xiazaid", False)
            Dim ob As Form
            ob = TryCast(Activator.CreateInstance(t), Form)
            ob.ShowDialog()
            ob.Dispose()
        End If
    End Sub

    Private Sub diliuj_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim jib As Integer
        ' The stage number is the yan1 result plus one. For example, a result of 8 gives 9, and
        ' the caption becomes 第九阶段.
        jib = Int(yan.yan1("yanzhengxinxjyg")) + 1
        ' Label5 is shown for any stage of 24 or more, including values that set no caption.
        If jib >= 24 Then
            Label5.Visible = True
        End If
        ' Only multiples of three from 6 to 24 set a caption. Any other value, such as 7 or 27,
        ' leaves Ljibie's designer text unchanged.
        If jib = 6 Then
            Ljibie.Text = "第六阶段"
        End If
        If jib = 9 Then
            Ljibie.Text = "第九阶段"
        End If
        If jib = 12 Then
            Ljibie.Text = "第十二阶段"
        End If
        If jib = 15 Then
            Ljibie.Text = "第十五阶段"
        End If
        If jib = 18 Then
            Ljibie.Text = "第十八阶段"
        End If
        If jib = 21 Then
            Ljibie.Text = "第二十一阶段"
        End If
        If jib = 24 Then
            Ljibie.Text = "第二十四阶段"
        End If
    End Sub
End Class
