''' <summary>
''' Runs the program's entry point while a timer closes every open form every 100 ms, letting the
''' message loop end, then checks that the last form seen was diyij and that it had a background
''' image.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub EntryPointOpensStageOneWithItsBackground()
        Dim seen As Form = Nothing
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   seen = f
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        GetType(main.diyij).Assembly.EntryPoint.Invoke(Nothing, Nothing)
        t.Stop()
        Assert.IsType(Of main.diyij)(seen)
        Assert.NotNull(seen.BackgroundImage)
    End Sub
End Class
