' Stand-in for the downloader xiazaid.dll, which ships separately: it shows which module the
' program asked for in figures\xiaz.txt beside it (GB2312) and downloads nothing.
Public Class xiazaid
    Inherits Form
    Public Sub New()
        Text = "xiazaid"
        Controls.Add(New Label With {.Dock = DockStyle.Fill, .Text = IO.File.ReadAllText(Application.StartupPath & "/figures/xiaz.txt", System.Text.Encoding.GetEncoding("GB2312"))})
    End Sub
End Class
