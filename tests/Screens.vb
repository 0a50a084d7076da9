<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the screens as a user does: raises their labels' events and answers the modal windows
''' they open, against a stand-in server started here.
''' </summary>
Friend Module Screens
    ''' <summary>
    ''' Starts a stand-in server on a free loopback port, with no upgrades recorded, points
    ''' url.txt and the proxy at it and returns its address.
    ''' </summary>
    Function Serve() As String
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As String = CType(probe.LocalEndpoint, Net.IPEndPoint).Port.ToString()
        probe.Stop()
        Dim server As New Threading.Thread(Sub() fuwuqi.fuwuqi.Main({port})) With {.IsBackground = True}
        server.Start()
        Dim url As String = "http://127.0.0.1:" & port & "/"
        Do While New main.yanzh().yans(url, "") <> "false"
            Threading.Thread.Sleep(20)
        Loop
        IO.File.WriteAllText(Application.StartupPath & "/figures/url.txt", url)
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy(url)
        Return url
    End Function

    Sub Upgrades(ByVal url As String, ByVal n As Integer)
        Dim yan As New main.yanzh
        For i As Integer = 1 To n
            yan.yans(url, "shengjijy")
        Next
    End Sub

    ''' <summary>
    ''' Shows the screen as the program does when a shortcut starts it from another folder.
    ''' </summary>
    Function Shown(ByVal screen As Form) As Form
        Environment.CurrentDirectory = IO.Path.GetTempPath()
        screen.Show()
        Return screen
    End Function

    Sub Raise(ByVal c As Control, ByVal what As String, ByVal e As EventArgs)
        GetType(Control).GetMethod("On" & what, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>
    ''' Clicks the label and answers the modal windows it opens, the first with answer and the
    ''' rest with OK; returns the text of each message box, or else the window's type name.
    ''' </summary>
    Function Click(ByVal screen As Form, ByVal label As String, Optional ByVal answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim seen As New List(Of Form)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.Modal And Not seen.Contains(f) Then
                                       f.DialogResult = If(seen.Count = 0, answer, DialogResult.OK)
                                       seen.Add(f)
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            Raise(screen.Controls(label), "Click", EventArgs.Empty)
        Finally
            t.Dispose()
        End Try
        Return seen.Select(Function(f) If(TryCast(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f), String), f.GetType().FullName)).ToList()
    End Function
End Module
