Public Class disij
    ''' <summary>
    ''' A single instance, used only by Label1_Click, lives as long as the form.
    ''' </summary>
    Dim yan As New yanzh
    Private Sub Label2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        ' Loading only when no image is set means the file is read once per hover rather than on
        ' every mouse movement.
        If Label2.Image Is Nothing Then Label2.Image = Image.FromFile(Application.StartupPath & "/image/hjo.png")
    End Sub
    Private Sub Label2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseLeave
        ' Image.FromFile keeps the file open until the image is disposed, so disposing here
        ' releases it before the reference is cleared.
        If Label2.Image IsNot Nothing Then Label2.Image.Dispose()
        Label2.Image = Nothing
    End Sub
    Private Sub Label2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseDown
        ' Paired with MouseUp, moving down one pixel on press and back on release gives a pressed
        ' look. The two must stay balanced or the label drifts.
        Label2.Top = Label2.Top + 1
    End Sub
    Private Sub Label2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseUp
        Label2.Top = Label2.Top - 1
    End Sub
    Private Sub Label1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        If Label1.Image Is Nothing Then Label1.Image = Image.FromFile(Application.StartupPath & "/image/shengji.png")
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
        If System.IO.File.Exists(Application.StartupPath & "\jxjy.dll") = True Then
            ' The entry form is looked up by the fixed name jxjy.jxjy and shown modally. It is
            ' disposed after ShowDialog returns because a form shown with ShowDialog is not
            ' disposed when it closes.
            Dim rm As Reflection.Assembly = Reflection.Assembly.LoadFrom(Application.StartupPath & "\jxjy.dll")
            Dim t As Type = rm.GetType("jxjy.jxjy", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        Else
            ' The missing DLL's name overwrites xiaz.txt, and then the form from xiazaid.dll is
            ' opened modally in the same way. Label3 and Label4 follow this pattern with their own
            ' DLL names.
            xieru(Application.StartupPath & "\figures" & "\xiaz.txt", "jxjy.dll")
            Dim rm1 As Reflection.Assembly = Reflection.Assembly.LoadFrom(Application.StartupPath & "\xiazaid.dll")
            Dim t1 As Type = rm1.GetType("xiazaid.xiazaid", False)
            Dim f1 As Form = TryCast(Activator.CreateInstance(t1), Form)
            f1.ShowDialog()
            f1.Dispose()

        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Button2 (Cancel) is the default, so pressing Enter declines, and choosing Cancel leaves
        ' everything unchanged.
        If MessageBox.Show("您确认要升级吗？一旦升级后，将无法退回。请确认达标后再升级。如果确定升级，点确定，否则点取消", "要升级吗？", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then
        Else
            ' And does not short-circuit, so both servers are queried even when the first check
            ' fails. Success needs both calls to return exactly the lowercase string "true".
            If yan.yans(huoqu, "shengjijy") = "true" And yan.yans("http://fuwuqi.example", "shengjijy") = "true" Then
                MsgBox("恭喜，升级成功！")
                Dim kz As Control
                ' Any earlier child form named "aaa" is disposed here, so only one embedded page
                ' remains after the new one is added.
                For Each kz In Me.Controls
                    If kz.Name = "aaa" Then
                        kz.Dispose()
                    End If
                Next
                Dim f As New diwuj
                ' Setting TopLevel to False lets the form be added to Me.Controls as an ordinary
                ' child at the top-left corner. The name "aaa" is what the loop above looks for on
                ' the next upgrade.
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
        End If
    End Sub

    Function huoqu() As String
        Dim path As String
        path = Application.StartupPath & "/figures/url.txt"
        Dim sr As System.IO.StreamReader = New System.IO.StreamReader(path, System.Text.Encoding.Default)
        huoqu = sr.ReadToEnd()
        sr.Close()
    End Function
    Sub xieru(ByVal path As String, ByVal nr As String)
        ' Passing False for append replaces any existing content, so the file holds only the last
        ' name written, encoded as GB2312.
        Dim sw As New System.IO.StreamWriter(path, False, System.Text.Encoding.GetEncoding("GB2312"))
        sw.Write(nr)
        sw.Close()
    End Sub
    Private Sub Label3_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        If Label3.Image Is Nothing Then Label3.Image = Image.FromFile(Application.StartupPath & "/image/ynqo.png")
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
        ' This is the same load-or-fallback flow as Label2_Click, here for sjjy.dll and type
        ' sjjy.sjjy.
        If System.IO.File.Exists(Application.StartupPath & "\sjjy.dll") = True Then
            Dim rm As Reflection.Assembly = Reflection.Assembly.LoadFrom(Application.StartupPath & "\sjjy.dll")
            Dim t As Type = rm.GetType("sjjy.sjjy", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        Else
            xieru(Application.StartupPath & "\figures" & "\xiaz.txt", "sjjy.dll")
            Dim rm1 As Reflection.Assembly = Reflection.Assembly.LoadFrom(Application.StartupPath & "\xiazaid.dll")
            Dim t1 As Type = rm1.GetType("xiazaid.xiazaid", False)
            Dim f1 As Form = TryCast(Activator.CreateInstance(t1), Form)
            f1.ShowDialog()
            f1.Dispose()

        End If
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        If Label4.Image Is Nothing Then Label4.Image = Image.FromFile(Application.StartupPath & "/image/xxs1.png")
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
        ' The same flow again, for ysjy.dll and type ysjy.ysjy.
        If System.IO.File.Exists(Application.StartupPath & "\ysjy.dll") = True Then
            Dim rm As Reflection.Assembly = Reflection.Assembly.LoadFrom(Application.StartupPath & "\ysjy.dll")
            Dim t As Type = rm.GetType("ysjy.ysjy", False)
            Dim f As Form = TryCast(Activator.CreateInstance(t), Form)
            f.ShowDialog()
            f.Dispose()
        Else
            xieru(Application.StartupPath & "\figures" & "\xiaz.txt", "ysjy.dll")
            Dim rm1 As Reflection.Assembly = Reflection.Assembly.LoadFrom(Application.StartupPath & "\xiazaid.dll")
            Dim t1 As Type = rm1.GetType("xiazaid.xiazaid", False)
            Dim f1 As Form = TryCast(Activator.CreateInstance(t1), Form)
            f1.ShowDialog()
            f1.Dispose()
        End If
    End Sub
End Class
