''' <summary>
''' A WinForms stage screen that shows the user's stage, opens add-on modules and upgrades the user
''' to the next stage. Each label lights up with an image while hovered and drops one pixel while
''' pressed. Clicking a module label loads that module's form from its DLL through reflection and
''' shows it modally. If the DLL is absent, the label writes the DLL name to figures\xiaz.txt and
''' shows the form from xiazaid.dll instead. An upgrade needs two `yan.yans` checks to return
''' "true". It then embeds a fresh copy of this form as a child named "aaa", whose Load recomputes
''' the stage.
''' </summary>
Public Class dijiuj
    ''' <summary>
    ''' One shared helper instance, used by Load to get the stage and by the upgrade click for both
    ''' server checks.
    ''' </summary>
    Dim yan As New yanzh
    ''' <summary>
    ''' The stage number set in Load, one above the `yan1` value; the upgrade is only attempted
    ''' while it is below 32.
    ''' </summary>
    Dim jib As Integer

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        ' MouseMove fires repeatedly during a hover, so the Is Nothing test loads the file only
        ' once per hover.
        If Label2.Image Is Nothing Then Label2.Image = Image.FromFile(Application.StartupPath + "/image/xxs2.png")
    End Sub

    Private Sub Label2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseLeave
        ' The image is disposed to release the file and then cleared, so a disposed image is never
        ' drawn and the next MouseMove loads it again.
        If Label2.Image IsNot Nothing Then Label2.Image.Dispose()
        Label2.Image = Nothing
    End Sub

    Private Sub Label2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseDown
        ' This pairs with MouseUp's -1; if one of the two is changed alone, the label drifts a
        ' pixel with every click.
        Label2.Top += 1
    End Sub

    Private Sub Label2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseUp
        Label2.Top -= 1
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        If Label1.Image Is Nothing Then Label1.Image = Image.FromFile(Application.StartupPath + "/image/shengji.png")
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

    Private Sub Label2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.Click
        ' If the module DLL is present, its form is shown modally and disposed after it closes.
        ' Otherwise the download path runs.
        If System.IO.File.Exists(Application.StartupPath + "\jycsh.dll") Then

            Dim ass As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Application.StartupPath + "\jycsh.dll")
            Dim obtype As Type = ass.GetType("jycsh.jycsh", False)
            Dim frm As Form
            frm = TryCast(Activator.CreateInstance(obtype), Form)
            frm.ShowDialog()
            frm.Dispose()
        Else
            ' The file is opened with append set to False, so it afterwards holds only this DLL
            ' name, written as GB2312.
            xieru(Application.StartupPath + "\figures\xiaz.txt", "jycsh.dll")
            Dim ass As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Application.StartupPath + "\xiazaid.dll")
            Dim obtype As Type = ass.GetType("xiazaid.xiazaid", False)
            Dim frm As Form
            frm = TryCast(Activator.CreateInstance(obtype), Form)
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' The default button is Button2 (Cancel), so pressing Enter cancels, and the Cancel branch
        ' does nothing.
        If MessageBox.Show("您确认要升级吗？一旦升级后，将无法退回。请确认达标后再升级。如果确定升级，点确定，否则点取消", "要升级吗？", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then


        Else
            ' For example, jib 31 attempts the upgrade, while jib 32 shows the highest-stage
            ' message.
            If jib < 32 Then
                ' `And` is not short-circuiting, so both checks always run. The first uses the
                ' address read from url.txt and the second a fixed address, and both must return
                ' exactly "true".
                If (yan.yans(huoqu(), "shengjijy") = "true" And yan.yans("http://server.example", "shengjijy") = "true") Then
                    MsgBox("恭喜，升级成功！")
                    Dim con As Control
                    ' Removes an embedded copy left by an earlier upgrade, so repeated upgrades do
                    ' not stack copies.
                    For Each con In Me.Controls
                        If con.Name = "aaa" Then
                            con.Dispose()
                        End If
                    Next
                    ' TopLevel must be False before a form can be added to Controls. The copy's
                    ' Load runs again, so it shows the new stage.
                    Dim f As New dijiuj
                    f.TopLevel = False
                    f.Name = "aaa"
                    f.Left = 0
                    f.Top = 0
                    Me.Controls.Add(f)
                    f.Show()
                    f.BringToFront()
                Else
                    MsgBox("至少有一个服务器没有升级成功，请联系辅导员同步！")
                End If

            Else
                MsgBox("已经达到最高级别，接下来练习文本综合练习即可")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns all of figures/url.txt in the system default code page, with no trimming, so any
    ''' trailing newline is passed on to `yan.yans`.
    ''' </summary>
    Public Function huoqu() As String
        Dim strFilePath As String = Application.StartupPath + "/figures/url.txt"
        Dim objStreamReader As New System.IO.StreamReader(strFilePath, System.Text.Encoding.Default)
        huoqu = objStreamReader.ReadToEnd
        objStreamReader.Close()
    End Function
    ''' <summary>
    ''' Overwrites the file at path with nr in GB2312. This is how the module buttons pass the
    ''' wanted DLL name to the xiazaid form.
    ''' </summary>
    Public Sub xieru(ByVal path As String, ByVal nr As String)
        Dim writer As System.IO.StreamWriter = New System.IO.StreamWriter(path, False, System.Text.Encoding.GetEncoding("GB2312"))
        writer.Write(nr)
        writer.Close()
    End Sub
    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Uses the same open-or-download steps as Label2_Click, with ciyld.dll.
        If System.IO.File.Exists(Application.StartupPath + "\ciyld.dll") Then

            Dim ass As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Application.StartupPath + "\ciyld.dll")
            Dim obtype As Type = ass.GetType("ciyld.ciyld", False)
            Dim frm As Form
            frm = TryCast(Activator.CreateInstance(obtype), Form)
            frm.ShowDialog()
            frm.Dispose()
        Else
            xieru(Application.StartupPath + "\figures\xiaz.txt", "ciyld.dll")
            Dim ass As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Application.StartupPath + "\xiazaid.dll")
            Dim obtype As Type = ass.GetType("xiazaid.xiazaid", False)
            Dim frm As Form
            frm = TryCast(Activator.CreateInstance(obtype), Form)
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        If Label4.Image Is Nothing Then Label4.Image = Image.FromFile(Application.StartupPath + "/image/xxj.png")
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

    Private Sub Label4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.Click
        ' Uses the same open-or-download steps as Label2_Click, with xxjyj.dll.
        If System.IO.File.Exists(Application.StartupPath + "\xxjyj.dll") Then

            Dim ass As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Application.StartupPath + "\xxjyj.dll")
            Dim obtype As Type = ass.GetType("xxjyj.xxjyj", False)
            Dim frm As Form
            frm = TryCast(Activator.CreateInstance(obtype), Form)
            frm.ShowDialog()
            frm.Dispose()
        Else
            xieru(Application.StartupPath + "\figures\xiaz.txt", "xxjyj.dll")
            Dim ass As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Application.StartupPath + "\xiazaid.dll")
            Dim obtype As Type = ass.GetType("xiazaid.xiazaid", False)
            Dim frm As Form
            frm = TryCast(Activator.CreateInstance(obtype), Form)
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub

    Private Sub dijiuj_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' For example, if `yan1` yields 25, jib becomes 26 and the label shows the 26th-stage
        ' text.
        jib = Int(yan.yan1("yanzhengxinxjyg")) + 1
        ' Only stages 26 through 32 set Ljibie. Any other value leaves the designer text in place.
        If jib = 26 Then
            Ljibie.Text = "第二十六阶段"
        End If
        If jib = 27 Then
            Ljibie.Text = "第二十七阶段"
        End If
        If jib = 28 Then
            Ljibie.Text = "第二十八阶段"
        End If
        If jib = 29 Then
            Ljibie.Text = "第二十九阶段"
        End If
        If jib = 30 Then
            Ljibie.Text = "第三十阶段"
        End If
        If jib = 31 Then
            Ljibie.Text = "第三十一阶段"
        End If
        If jib = 32 Then
            Ljibie.Text = "第三十二阶段"
        End If
    End Sub
End Class
