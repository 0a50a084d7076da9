''' <summary>
''' A form of four picture labels: each one shows a hover image while the pointer is over it and
''' moves down one pixel while pressed. Three of the labels open a form from a plug-in assembly in
''' the startup folder. If that assembly file is missing, they write its file name to
''' figures\xiaz.txt and open the form from xiazaid.dll instead. The fourth label asks for
''' confirmation, needs two "true" results from yan, and then swaps in an embedded diliuj form. On
''' load, the stage caption is set from a value read through yan.
''' </summary>
Public Class dibaj
    Dim yan As New yanzh
    ''' <summary>
    ''' Set on load to one more than the whole number that yan.yan1 returns; only six values change
    ''' the caption.
    ''' </summary>
    Dim jib As Integer
    ''' <summary>
    ''' The hover image is loaded from disk once per entry and disposed when the pointer leaves.
    ''' </summary>
    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        ''通过路径获取鼠标滑过图片的路径
        If Label2.Image Is Nothing Then Label2.Image = Image.FromFile(Application.StartupPath & "/image/xxo.png")

    End Sub

    ''' <summary>
    ''' The image is disposed before it is cleared so that the bitmap file is released. The next
    ''' MouseMove sees Nothing and loads the image again.
    ''' </summary>
    Private Sub Label2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseLeave
        ''当鼠标离开的时候 将图片清空
        If Label2.Image IsNot Nothing Then Label2.Image.Dispose()
        Label2.Image = Nothing

    End Sub
    Private Sub Label2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseDown
        ' MouseUp subtracts the same pixel, so a full press and release leaves Top unchanged.
        Label2.Top += 1
    End Sub
    Private Sub Label2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseUp
        Label2.Top -= 1
    End Sub
    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        ''通过路径获取鼠标滑过图片的路径
        If Label1.Image Is Nothing Then Label1.Image = Image.FromFile(Application.StartupPath & "/image/shengji.png")

    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        ''当鼠标离开的时候 将图片清空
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
        ' When the assembly file is present, its form is shown directly; otherwise the xiazaid
        ' form is shown after the missing name is recorded.
        If IO.File.Exists(Application.StartupPath & "\cyjy.dll") = True Then
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Application.StartupPath & "\cyjy.dll")
            ' The type name is namespace.class, with both parts equal to the file name without
            ' ".dll".
            Dim ty As Type = asm.GetType("cyjy.cyjy", False)
            Dim o As Form = TryCast(Activator.CreateInstance(ty), Form)
            '如果是Form 或继承于Form 的 可以这样写：
            o.ShowDialog()
            ' ShowDialog blocks until the user closes the form, so Dispose runs only after that. A
            ' modal form is not disposed on close by itself.
            o.Dispose()
        Else
            ' The file is overwritten rather than appended to, so it holds only this one file
            ' name. It is written before xiazaid.dll is loaded.
            xieru(Application.StartupPath & "\figures\xiaz.txt", "cyjy.dll")
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Application.StartupPath & "\xiazaid.dll")
            Dim ty As Type = asm.GetType("xiazaid.xiazaid", False)
            Dim o As Form = TryCast(Activator.CreateInstance(ty), Form)
            '如果是Form 或继承于Form 的 可以这样写：
            o.ShowDialog()
            o.Dispose()
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Button2 makes Cancel the default, so pressing Enter does not start the upgrade.
        If MessageBox.Show("您确认要升级吗？一旦升级后，将无法退回。请确认达标后再升级。如果确定升级，点确定，否则点取消", "要升级吗？", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then
            ''如果选择了退出 什么都不做
        Else
            ' Both sources must return exactly "true". Because And does not short-circuit, both
            ' yans calls run even when the first one fails. huoqu supplies the first address from
            ' figures/url.txt.
            If yan.yans(huoqu, "shengjijy") = "true" And yan.yans("http://sync.example", "shengjijy") = "true" Then
                ''如果选择了 升级了
                MsgBox("恭喜，升级成功！")
                Dim remove As Control
                ' An embedded form from an earlier upgrade is found by its name "aaa" and
                ' disposed, so forms do not stack up.
                For Each remove In Me.Controls
                    If remove.Name = "aaa" Then
                        remove.Dispose()
                    End If
                Next
                Dim fm As New diliuj
                ' A Form must have TopLevel set to False before it can be added to Controls;
                ' adding a top-level form there throws.
                fm.TopLevel = False
                ' This name is what the loop above matches on the next upgrade.
                fm.Name = "aaa"
                fm.Left = 0
                fm.Top = 0
                Me.Controls.Add(fm)
                fm.Show()
                ' Without this, the labels already on the form would draw over the child form.
                fm.BringToFront()

            Else
                MsgBox("至少有一个服务器没有升级成功，请联系辅导员同步！")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the whole file text read with the system default encoding, including any trailing
    ''' newline. That text is passed to yans unchanged.
    ''' </summary>
    Function huoqu() As String
        Dim filename As String = Application.StartupPath + "/figures/url.txt"
        Dim sr As New IO.StreamReader(filename, System.Text.Encoding.Default)   '打开文件
        huoqu = sr.ReadToEnd()
        sr.Close()
    End Function
    ''' <summary>
    ''' Replaces the whole file with nr, encoded as GB2312; an existing file is truncated first.
    ''' </summary>
    Sub xieru(ByVal path As String, ByVal nr As String)
        Dim sw As New System.IO.StreamWriter(path, False, System.Text.Encoding.GetEncoding("GB2312"))
        sw.Write(nr)
        sw.Close()
    End Sub
    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        ''通过路径获取鼠标滑过图片的路径
        If Label3.Image Is Nothing Then Label3.Image = Image.FromFile(Application.StartupPath & "/image/ynqo.png")

    End Sub

    ''' <summary>
    ''' Same dispose-then-clear pattern as the other labels.
    ''' </summary>
    Private Sub Label3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.MouseLeave
        ''当鼠标离开的时候 将图片清空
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
        ' Same flow as Label2_Click, but for sjjy.dll and the type sjjy.sjjy.
        If IO.File.Exists(Application.StartupPath & "\sjjy.dll") = True Then
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Application.StartupPath & "\sjjy.dll")
            Dim ty As Type = asm.GetType("sjjy.sjjy", False)
            Dim o As Form = TryCast(Activator.CreateInstance(ty), Form)
            '如果是Form 或继承于Form 的 可以这样写：
            o.ShowDialog()
            o.Dispose()
        Else
            ' This records "sjjy.dll" as the missing file before the xiazaid form opens.
            xieru(Application.StartupPath & "\figures\xiaz.txt", "sjjy.dll")
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Application.StartupPath & "\xiazaid.dll")
            Dim ty As Type = asm.GetType("xiazaid.xiazaid", False)
            Dim o As Form = TryCast(Activator.CreateInstance(ty), Form)
            '如果是Form 或继承于Form 的 可以这样写：
            o.ShowDialog()
            o.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' The image file is read only while Image is Nothing, so further moves over the label do not
    ''' reload it.
    ''' </summary>
    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        ''通过路径获取鼠标滑过图片的路径
        If Label4.Image Is Nothing Then Label4.Image = Image.FromFile(Application.StartupPath & "/image/xxs1.png")

    End Sub

    Private Sub Label4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.MouseLeave
        ''当鼠标离开的时候 将图片清空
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
        ' Same flow as Label2_Click, but for ysjy.dll and the type ysjy.ysjy.
        If IO.File.Exists(Application.StartupPath & "\ysjy.dll") = True Then
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Application.StartupPath & "\ysjy.dll")
            Dim ty As Type = asm.GetType("ysjy.ysjy", False)
            Dim o As Form = TryCast(Activator.CreateInstance(ty), Form)
            '如果是Form 或继承于Form 的 可以这样写：
            o.ShowDialog()
            o.Dispose()
        Else
            ' This records "ysjy.dll" as the missing file for the xiazaid form.
            xieru(Application.StartupPath & "\figures\xiaz.txt", "ysjy.dll")
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Application.StartupPath & "\xiazaid.dll")
            Dim ty As Type = asm.GetType("xiazaid.xiazaid", False)
            Dim o As Form = TryCast(Activator.CreateInstance(ty), Form)
            '如果是Form 或继承于Form 的 可以这样写：
            o.ShowDialog()
            o.Dispose()
        End If
    End Sub

    Private Sub dibaj_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Int truncates toward negative infinity before 1 is added. For example, "7" gives 8 and
        ' the caption 第八阶段, while "7.9" also gives 8.
        jib = Int(yan.yan1("yanzhengxinxjyg")) + 1
        ' The recognised stages run from 8 to 23 in steps of 3. Any other value of jib leaves
        ' Ljibie's designer text as it is.
        If jib = 8 Then Ljibie.Text = "第八阶段"
        If jib = 11 Then Ljibie.Text = "第十一阶段"
        If jib = 14 Then Ljibie.Text = "第十四阶段"
        If jib = 17 Then Ljibie.Text = "第十七阶段"
        If jib = 20 Then Ljibie.Text = "第二十阶段"
        If jib = 23 Then Ljibie.Text = "第二十三阶段"
    End Sub
End Class
