' Label2 on this form opens the yinqiej.yinqiej form from yinqiej.dll. If that DLL is missing,
' Label2 records the file name in figures\xiaz.txt and opens the form from xiazaid.dll instead.
' Label1 confirms the upgrade, runs two yans checks through the yan field and, when both return
' "true", embeds a new dierj as the child form named "aaa". Both labels load a hover image on
' MouseMove, dispose it on MouseLeave and drop one pixel while pressed.
Imports System.IO
Public Class diyij
    Private yan As yanzh = New yanzh
    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        If Label2.Image Is Nothing Then Label2.Image = Image.FromFile(Application.StartupPath + "/image/yqo.png")
    End Sub

    ''' <summary>
    ''' Dispose frees the file lock taken by Image.FromFile, and resetting the reference to Nothing
    ''' lets the next MouseMove load a fresh copy.
    ''' </summary>
    Private Sub Label2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseLeave
        If Label2.Image IsNot Nothing Then Label2.Image.Dispose()
        Label2.Image = Nothing
    End Sub

    ''' <summary>
    ''' Paired with MouseUp, which lifts the label back by the same pixel.
    ''' </summary>
    Private Sub Label2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseDown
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

    ''' <summary>
    ''' The type is found by full name in the loaded assembly, instantiated, cast to Form, shown
    ''' modally and disposed after it closes, because modal forms are not disposed on close.
    ''' </summary>
    Private Sub Label2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.Click
        If File.Exists(Application.StartupPath + "\yinqiej.dll") Then
            Dim ass As System.Reflection.Assembly
            ass = System.Reflection.Assembly.LoadFrom(Application.StartupPath + "\yinqiej.dll")
            Dim t As Type = ass.GetType("yinqiej.yinqiej", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        Else
            ' Recorded before the xiazaid form is created, so the file already names yinqiej.dll
            ' at that point. Any earlier content is overwritten.
            xieru(Application.StartupPath + "\figures\xiaz.txt", "yinqiej.dll")
            Dim ass As System.Reflection.Assembly
            ass = System.Reflection.Assembly.LoadFrom(Application.StartupPath + "\xiazaid.dll")
            Dim t As Type = ass.GetType("xiazaid.xiazaid", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        End If
    End Sub
    Public Sub xieru(ByVal path As String, ByVal nr As String)
        Dim sw As New StreamWriter(path, False, System.Text.Encoding.GetEncoding("GB2312"))
        sw.Write(nr)
        sw.Close()
    End Sub
    ''' <summary>
    ''' Cancel is the default button, so Enter aborts without running either check.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        If MessageBox.Show("您确认要升级吗？一旦升级后，将无法退回。请确认达标后再升级。如果确定升级，点确定，否则点取消", "要升级吗？",
                                                                         MessageBoxButtons.OKCancel, MessageBoxIcon.Question,
                                                                         MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then Exit Sub
        ' Both yans calls always run because And does not short-circuit, and the upgrade branch
        ' runs only when both return "true".
        If yan.yans(huoqu, "shengjijy") = "true" And yan.yans("http://update.example", "shengjijy") = "true" Then
            MsgBox("恭喜，升级成功！")
            Dim kz As Control
            For Each kz In Me.Controls
                If kz.Name = "aaa" Then kz.Dispose()
            Next
            Dim m As New dierj
            m.TopLevel = False
            ' The child is named "aaa" so that a later successful upgrade finds it in the loop
            ' above and disposes it. TopLevel False is required before a Form can be added to
            ' Controls.
            m.Name = "aaa"
            m.Left = 0
            m.Top = 0
            Me.Controls.Add(m)
            m.Show()
            m.BringToFront()
        Else
            MsgBox("至少有一个服务器没有升级成功，请联系辅导员同步！")
        End If
    End Sub
    ''' <summary>
    ''' Returns the whole of figures/url.txt in the default code page, untrimmed, so any trailing
    ''' newline becomes part of the address.
    ''' </summary>
    Function huoqu() As String
        Dim path As String = Application.StartupPath + "/figures/url.txt"
        Dim s As New StreamReader(path, System.Text.Encoding.Default)
        Dim details As String = s.ReadToEnd
        s.Close()
        Return details
    End Function
    ''' <summary>
    ''' Reads figures/zuob.txt in the same way as huoqu and returns its untrimmed content.
    ''' </summary>
    Function huoqu2() As String
        Dim path As String = Application.StartupPath + "/figures/zuob.txt"
        Dim s As New StreamReader(path, System.Text.Encoding.Default)
        Dim details As String = s.ReadToEnd
        s.Close()
        Return details
    End Function
End Class
