''' <summary>
''' Client of the verification servers that the stage screens ask before an upgrade.
''' </summary>
Public Class yanzh
    ''' <summary>
    ''' Asks the server at url for nr (a GET of url?nr) and returns its reply; a server that
    ''' cannot be reached gives "".
    ''' </summary>
    Public Function yans(ByVal url As String, ByVal nr As String) As String
        Dim wc As New System.Net.WebClient
        Try
            yans = wc.DownloadString(url & "?" & nr)
        Catch ex As System.Net.WebException
            yans = ""
        Finally
            wc.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Asks the server named in figures/url.txt, read whole and untrimmed as the screens read it.
    ''' </summary>
    Public Function yan1(ByVal nr As String) As String
        Dim sr As New System.IO.StreamReader(Application.StartupPath & "/figures/url.txt", System.Text.Encoding.Default)
        Dim url As String = sr.ReadToEnd
        sr.Close()
        yan1 = yans(url, nr)
    End Function
End Class
