' Shared by the VB windows' tests (001, 005). Each test writes the board state for the driver
' stand-in (stubs/FcSrasapiP) and shows the window as Main creates it; Load polls the driver.
' The forms are Friend, so this base holds the shown form as a plain Form.
Public MustInherit Class FormTest
    Implements IDisposable

    Private ReadOnly state As String = Path.GetTempFileName()
    Private ReadOnly log As String = Path.GetTempFileName()
    Protected Shown As System.Windows.Forms.Form

    Protected Sub New()
        Environment.SetEnvironmentVariable("FCSRASAPI_STATE", state)
        Environment.SetEnvironmentVariable("FCSRASAPI_LOG", log)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Shown IsNot Nothing Then Shown.Dispose()
        File.Delete(state)
        File.Delete(log)
    End Sub

    ' The form as its program's Main creates it.
    Protected MustOverride Function NewForm() As System.Windows.Forms.Form

    ' One line per entry point, the lines separated by "|".
    Protected Sub WriteState(ByVal lines As String)
        File.WriteAllText(state, lines.Replace("|", vbLf) & vbLf)
    End Sub

    Protected Sub Start(ByVal lines As String)
        WriteState(lines)
        Shown = NewForm()
        Shown.Show()
    End Sub

    ' Fires the form's own private Tick handler once.
    Protected Sub Tick()
        Shown.GetType().GetMethod("Timer1_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Shown, New Object() {Shown, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub ClosingTheWindowClosesTheDriver()
        Start("")
        Assert.Equal(New String() {"fcsoftrasOpenP"}, File.ReadAllLines(log))
        Shown.Close()
        Assert.Equal(New String() {"fcsoftrasOpenP", "fcsoftrasCloseP"}, File.ReadAllLines(log))
    End Sub
End Class
