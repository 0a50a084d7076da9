''' <summary>
''' Second level screen: Label1 upgrades and hosts disanj inside this form.
''' </summary>
Public Class dierj
    Private yan As yanzh = New yanzh
    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        ' The hover image loads only while none is shown, so repeated moves keep one instance; the
        ' startup folder is used so the file is found from any working directory.
        If Label1.Image Is Nothing Then Label1.Image = Image.FromFile(Application.StartupPath + "/image/shengji.png")
    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        ' Disposing releases the image before the reference is dropped, and the next move loads it
        ' afresh.
        If Label1.Image IsNot Nothing Then Label1.Image.Dispose()
        Label1.Image = Nothing
    End Sub

    Private Sub Label1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        Label1.Top += 1
    End Sub

    Private Sub Label1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseUp
        Label1.Top -= 1
    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Cancel is the default button, and declining returns before either server is asked.
        If MessageBox.Show("您确认要升级吗？一旦升级后，将无法退回。请确认达标后再升级。如果确定升级，点确定，否则点取消", "要升级吗？",
                                                                         MessageBoxButtons.OKCancel, MessageBoxIcon.Question,
                                                                         MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then Exit Sub
        ' yan1 asks the server in url.txt; And asks the main server too.
        If yan.yan1("shengjijy") = "true" And yan.yans("http://update.example", "shengjijy") = "true" Then
            ' And evaluates both calls, so each server records the upgrade even when the other
            ' answers otherwise.
            MsgBox("恭喜，升级成功！")
            Dim kz As Control
            For Each kz In Me.Controls
                ' A stage embedded by an earlier upgrade is named aaa and is disposed, so repeated
                ' upgrades leave one.
                If kz.Name = "aaa" Then kz.Dispose()
            Next
            Dim m As New disanj
            ' A form must stop being top level before it can be added as a child control.
            m.TopLevel = False
            m.Name = "aaa"
            m.Left = 0
            m.Top = 0
            Me.Controls.Add(m)
            m.Show()
            ' BringToFront puts the stage at child index 0, over this form's own controls.
            m.BringToFront()
        Else
            MsgBox("至少有一个服务器没有升级成功，请联系辅导员同步！")
        End If
    End Sub
End Class
