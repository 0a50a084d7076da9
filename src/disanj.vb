Imports System.Reflection
Imports System.IO
Imports System.Text
Public Class disanj
    ''' <summary>
    ''' One instance, reused by Label1_Click for both of its checks.
    ''' </summary>
    Private yan As New yanzh

#Region "测验进阶"
    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        ' The image is loaded only when none is set, so repeated MouseMove events do not reopen
        ' the file each time.
        If Label2.Image Is Nothing Then Label2.Image = Image.FromFile(Application.StartupPath + "/image/cyl.png")
    End Sub

    Private Sub Label2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseLeave

        ' Disposing releases the file that Image.FromFile keeps open. Clearing the property lets
        ' the next MouseMove load it again.
        If Label2.Image IsNot Nothing Then Label2.Image.Dispose()
        Label2.Image = Nothing
    End Sub

    Private Sub Label2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseDown
        ' MouseDown moves the label down one pixel and MouseUp moves it back, which gives a
        ' pressed look. The two handlers must stay paired or the label drifts.
        Label2.Top = Label2.Top + 1
    End Sub

    Private Sub Label2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseUp
        Label2.Top = Label2.Top - 1
    End Sub
#End Region
#Region "升级积月"
    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        ' Same hover pattern as Label2, using shengji.png.
        If Label1.Image Is Nothing Then Label1.Image = Image.FromFile(Application.StartupPath + "/image/shengji.png")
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

    Private Sub Label2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.Click
        ' The module DLL is looked up in the application's startup folder.
        If IO.File.Exists(Application.StartupPath + "\yyjy.dll") Then
            Dim asm As Assembly = Assembly.LoadFrom(Application.StartupPath + "\yyjy.dll")
            ' Passing False makes GetType return Nothing instead of throwing when the type is
            ' absent. The instance is cast to Form, shown modally, and disposed once the dialog
            ' closes.
            Dim t As Type = asm.GetType("yyjy.yyjy", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        Else : xieru(Application.StartupPath + "\figures\xiaz.txt", "yyjy.dll")
            Dim asm As Assembly = Assembly.LoadFrom(Application.StartupPath + "\xiazaid.dll")
            Dim t As Type = asm.GetType("xiazaid.xiazaid", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Cancel is the default button, so pressing Enter aborts. Only OK continues to the checks.
        If (MessageBox.Show("您确认要升级吗？一旦升级后，将无法退回。请确认达标后再升级。如果确定升级，点确定，否则点取消", "要升级吗？", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Cancel) Then
            Return
        End If
        ' Because And is used rather than AndAlso, both yans calls always run. Success needs both
        ' results to equal "true" exactly. The first call passes the full text of url.txt, and the
        ' second passes a fixed address.
        If yan.yans(huoqu(), "shengjijy") = "true" And yan.yans("http://fuwuqi.example", "shengjijy") = "true" Then
            MsgBox("恭喜，升级成功！")
            Dim kz As Control
            ' Disposes any existing child named "aaa", which is the page added by an earlier
            ' successful upgrade.
            For Each kz In Me.Controls
                If kz.Name = "aaa" Then
                    kz.Dispose()
                End If
            Next
            Dim f As disij = New disij
            ' A Form can only be placed in another control's Controls collection with TopLevel set
            ' to False. The name "aaa" is what the loop above uses to find this page on the next
            ' upgrade.
            f.TopLevel = False
            f.Name = "aaa"
            f.Left = 0
            f.Top = 0
            Me.Controls.Add(f)
            f.Show()
            ' Placed at 0,0 and raised above the other controls so the new page covers the form.
            f.BringToFront()
        Else : MsgBox("至少有一个服务器没有升级成功，请联系辅导员同步！")
        End If
    End Sub

    Function huoqu() As String
        ' Reads all of url.txt with the system default ANSI encoding. Nothing is trimmed, so a
        ' trailing newline in the file becomes part of the returned address.
        Dim path As String = Application.StartupPath + "/figures/url.txt"
        Dim textStreamReader As StreamReader = New StreamReader(path, System.Text.Encoding.Default)
        huoqu = textStreamReader.ReadToEnd()
        textStreamReader.Close()
    End Function

    Sub xieru(ByVal path As String, ByVal nr As String)
        ' Append is False and the encoding is GB2312, so afterwards the file holds only nr.
        Dim textStreamWriter As StreamWriter = New StreamWriter(path, False, System.Text.Encoding.GetEncoding("GB2312"))
        textStreamWriter.Write(nr)
        textStreamWriter.Close()
    End Sub
#End Region

#Region "语数进阶"
    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        If Label3.Image Is Nothing Then Label3.Image = Image.FromFile(Application.StartupPath + "/image/ynqo.png")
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
    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.Click
        ' Same load-or-fallback flow as Label2_Click, for sjjy.dll and type sjjy.sjjy.
        If IO.File.Exists(Application.StartupPath + "\sjjy.dll") Then
            Dim asm As Assembly = Assembly.LoadFrom(Application.StartupPath + "\sjjy.dll")
            Dim t As Type = asm.GetType("sjjy.sjjy", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        Else : xieru(Application.StartupPath + "\figures\xiaz.txt", "sjjy.dll")
            Dim asm As Assembly = Assembly.LoadFrom(Application.StartupPath + "\xiazaid.dll")
            Dim t As Type = asm.GetType("xiazaid.xiazaid", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        End If
    End Sub
#End Region

#Region "普通社会"
    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        If Label4.Image Is Nothing Then Label4.Image = Image.FromFile(Application.StartupPath + "/image/xxs1.png")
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
    Private Sub Label4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.Click
        ' Same flow again, for ysjy.dll and type ysjy.ysjy.
        If IO.File.Exists(Application.StartupPath + "\ysjy.dll") Then
            Dim asm As Assembly = Assembly.LoadFrom(Application.StartupPath + "\ysjy.dll")
            Dim t As Type = asm.GetType("ysjy.ysjy", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        Else : xieru(Application.StartupPath + "\figures\xiaz.txt", "ysjy.dll")
            Dim asm As Assembly = Assembly.LoadFrom(Application.StartupPath + "\xiazaid.dll")
            Dim t As Type = asm.GetType("xiazaid.xiazaid", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        End If
    End Sub
#End Region
End Class
