' Four labels on this form each open another window, and each shows a hover image while the
' pointer is over it. Label2, Label3 and Label4 each check for a specific DLL beside the
' executable. If the DLL is present, they create a form from it by reflection and show it modally.
' If it is missing, they write the DLL's file name to figures\xiaz.txt and show the form from
' xiazaid.dll instead. Label1 asks for confirmation, runs two yans checks through the shared yan
' field and, when both return "true", replaces the embedded child form named "aaa" with a new
' diliuj.
Imports System.IO
Public Class diwuj
    ''' <summary>
    ''' Created once with the form and reused by every upgrade check in Label1_Click.
    ''' </summary>
    Private yan As yanzh = New yanzh
    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        ' The hover image is read from disk once per entry, so this file under image must
        ' exist beside the executable.
        If Label2.Image Is Nothing Then Label2.Image = Image.FromFile(Application.StartupPath + "/image/xxo.png")
    End Sub

    ''' <summary>
    ''' Disposing releases the lock that Image.FromFile keeps on the PNG. Clearing the reference
    ''' lets the next MouseMove reload it, because without it the Is Nothing test would see the
    ''' disposed image and never load again.
    ''' </summary>
    Private Sub Label2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseLeave
        If Label2.Image IsNot Nothing Then Label2.Image.Dispose()
        Label2.Image = Nothing
    End Sub

    ''' <summary>
    ''' This one-pixel drop is undone in MouseUp, so the two handlers must stay paired or the label
    ''' drifts a pixel per click.
    ''' </summary>
    Private Sub Label2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseDown
        Label2.Top += 1
    End Sub

    Private Sub Label2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseUp
        Label2.Top -= 1
    End Sub

    ''' <summary>
    ''' Same load-once pattern as Label2, using the upgrade image.
    ''' </summary>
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
    ''' When cyjy.dll exists, its cyjy.cyjy type is looked up by full name, instantiated, cast to
    ''' Form and shown modally. Otherwise the requested file name is recorded first and the
    ''' xiazaid.dll form is shown.
    ''' </summary>
    Private Sub Label2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.Click
        If File.Exists(Application.StartupPath + "\cyjy.dll") Then
            Dim ass As System.Reflection.Assembly
            ass = System.Reflection.Assembly.LoadFrom(Application.StartupPath + "\cyjy.dll")
            Dim t As Type = ass.GetType("cyjy.cyjy", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            ' ShowDialog blocks until the window closes, and a form shown modally is not disposed
            ' on close, so the explicit Dispose that follows is what frees it.
            f.ShowDialog()
            f.Dispose()
        Else
            ' Written before the xiazaid form is created, so the file already holds this name when
            ' that form starts. The file is overwritten, so it names only the latest request.
            xieru(Application.StartupPath + "\figures\xiaz.txt", "cyjy.dll")
            Dim ass As System.Reflection.Assembly
            ass = System.Reflection.Assembly.LoadFrom(Application.StartupPath + "\xiazaid.dll")
            Dim t As Type = ass.GetType("xiazaid.xiazaid", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Cancel is the default button, so pressing Enter aborts; only an explicit OK continues.
        If MessageBox.Show("您确认要升级吗？一旦升级后，将无法退回。请确认达标后再升级。如果确定升级，点确定，否则点取消", "要升级吗？",
                                                                         MessageBoxButtons.OKCancel, MessageBoxIcon.Question,
                                                                         MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then Exit Sub
        ' VB's And does not short-circuit, so yans runs for both the address read by huoqu and the
        ' fixed address, even when the first result is not "true". Both results must equal "true"
        ' for the upgrade branch.
        If yan.yans(huoqu, "shengjijy") = "true" And yan.yans("http://update.example", "shengjijy") = "true" Then
            MsgBox("恭喜，升级成功！")
            Dim kz As Control
            ' Any control named "aaa" is the child form added by an earlier successful upgrade,
            ' and it is disposed before the replacement goes in.
            For Each kz In Me.Controls
                If kz.Name = "aaa" Then kz.Dispose()
            Next
            Dim m As New diliuj
            ' A Form must have TopLevel set to False before it can be added to another control's
            ' Controls collection. The child is then placed at the parent's top-left corner and
            ' brought above the other controls.
            m.TopLevel = False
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
    ''' Returns the whole of figures/url.txt, read with the system's default code page and not
    ''' trimmed. A trailing newline in the file is therefore passed to yans as part of the address.
    ''' </summary>
    Function huoqu() As String
        Dim path As String = Application.StartupPath + "/figures/url.txt"
        Dim s As New StreamReader(path, System.Text.Encoding.Default)
        Dim details As String = s.ReadToEnd
        s.Close()
        Return details
    End Function

    Public Sub xieru(ByVal path As String, ByVal nr As String)
        ' The False argument truncates any existing file instead of appending, and the text is
        ' encoded as GB2312.
        Dim sw As New StreamWriter(path, False, System.Text.Encoding.GetEncoding("GB2312"))
        sw.Write(nr)
        sw.Close()
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        If Label3.Image Is Nothing Then Label3.Image = Image.FromFile(Application.StartupPath + "/image/ynqo.png")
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

    ''' <summary>
    ''' Same flow as Label2_Click, using sjjy.dll and its sjjy.sjjy type.
    ''' </summary>
    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.Click
        If File.Exists(Application.StartupPath + "\sjjy.dll") Then
            Dim ass As System.Reflection.Assembly
            ass = System.Reflection.Assembly.LoadFrom(Application.StartupPath + "\sjjy.dll")
            Dim t As Type = ass.GetType("sjjy.sjjy", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        Else
            xieru(Application.StartupPath + "\figures\xiaz.txt", "sjjy.dll")
            Dim ass As System.Reflection.Assembly
            ass = System.Reflection.Assembly.LoadFrom(Application.StartupPath + "\xiazaid.dll")
            Dim t As Type = ass.GetType("xiazaid.xiazaid", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        End If
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        If Label4.Image Is Nothing Then Label4.Image = Image.FromFile(Application.StartupPath + "/image/xxs1.png")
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

    ''' <summary>
    ''' Same flow as Label2_Click, using ysjy.dll and its ysjy.ysjy type.
    ''' </summary>
    Private Sub Label4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.Click
        If File.Exists(Application.StartupPath + "\ysjy.dll") Then
            Dim ass As System.Reflection.Assembly
            ass = System.Reflection.Assembly.LoadFrom(Application.StartupPath + "\ysjy.dll")
            Dim t As Type = ass.GetType("ysjy.ysjy", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        Else
            xieru(Application.StartupPath + "\figures\xiaz.txt", "ysjy.dll")
            Dim ass As System.Reflection.Assembly
            ass = System.Reflection.Assembly.LoadFrom(Application.StartupPath + "\xiazaid.dll")
            Dim t As Type = ass.GetType("xiazaid.xiazaid", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        End If
    End Sub
End Class
