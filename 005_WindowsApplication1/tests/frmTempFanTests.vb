Public Class frmTempFanTests
    Inherits FormTest

    Const Sample As String = "fcsoftrasGetTempP 0 0 0 52 38|fcsoftrasGetFanInfP 0 0x05|fcsoftrasGetFanP 0 0 0xD0 0x07 0 0 0x10 0x0A"
    Const SampleFans As String = "FAN1 :2000|FAN2 :None|FAN3 :2576|FAN4 :None|FAN5 :None"

    Protected Overrides Function NewForm() As System.Windows.Forms.Form
        Return New frmTempFan()
    End Function

    Private ReadOnly Property form As frmTempFan
        Get
            Return CType(Shown, frmTempFan)
        End Get
    End Property

    Private ReadOnly Property Temps As String
        Get
            Return form.lblTemp1.Text & "|" & form.lblTemp2.Text
        End Get
    End Property

    Private ReadOnly Property Fans As String
        Get
            Return String.Join("|", form._lblFan_0.Text, form._lblFan_1.Text, form._lblFan_2.Text, form._lblFan_3.Text, form._lblFan_4.Text)
        End Get
    End Property

    <Fact>
    Public Sub StartShowsTemperaturesAndFans()
        Start(Sample)
        Assert.Equal("CPU   :52|SYSTEM:38", Temps)
        Assert.Equal(SampleFans, Fans)
    End Sub

    <Fact>
    Public Sub EveryTickReadsAgain()
        Start(Sample)
        Assert.Equal(10000, form.Timer1.Interval)
        Assert.True(form.Timer1.Enabled)
        WriteState("fcsoftrasGetTempP 0 0 0 60 40|fcsoftrasGetFanInfP 0 0x01|fcsoftrasGetFanP 0 0 0xB8 0x0B")
        Tick()
        Assert.Equal("CPU   :60|SYSTEM:40", Temps)
        Assert.Equal("FAN1 :3000|FAN2 :None|FAN3 :None|FAN4 :None|FAN5 :None", Fans)
    End Sub

    <Fact>
    Public Sub FailedCallsShowNG()
        Start("")
        Assert.Equal("NG|NG", Temps)
        Assert.Equal("NG", form._lblFan_0.Text)
    End Sub

    ' The window starts on the sample state; the next tick reads the state of the row.
    ' Bit i of the fan-info byte marks fan i+1; each speed is 16-bit, low byte first. A failed
    ' fan-info call or fan call shows NG on the first fan label only; a failed temperature call
    ' shows NG twice and the fans are still read. A failed call stops the timer.
    <Theory>
    <InlineData("fcsoftrasGetTempP 0 0 0 52 38|fcsoftrasGetFanInfP 0 0x1A|fcsoftrasGetFanP 0 0 0x11 0x11 0x34 0x12 0 0 0xFF 0x00 0x00 0x01",
        "CPU   :52|SYSTEM:38", "FAN1 :None|FAN2 :4660|FAN3 :None|FAN4 :255|FAN5 :256", True)>
    <InlineData("fcsoftrasGetTempP 0 0 0 52 38|fcsoftrasGetFanP 0 0 0xB8 0x0B",
        "CPU   :52|SYSTEM:38", "NG|FAN2 :None|FAN3 :2576|FAN4 :None|FAN5 :None", False)>
    <InlineData("fcsoftrasGetTempP 0 0 0 52 38|fcsoftrasGetFanInfP 0 0x1F",
        "CPU   :52|SYSTEM:38", "NG|FAN2 :None|FAN3 :2576|FAN4 :None|FAN5 :None", False)>
    <InlineData("fcsoftrasGetTempP 1 0 0 60 40|fcsoftrasGetFanInfP 0 0x05|fcsoftrasGetFanP 0 0 0xD0 0x07 0 0 0x10 0x0A",
        "NG|NG", SampleFans, False)>
    Public Sub TickShowsFansByMaskAndNGForFailedCalls(ByVal lines As String, ByVal expectedTemps As String, ByVal expectedFans As String, ByVal timerRuns As Boolean)
        Start(Sample)
        WriteState(lines)
        Tick()
        Assert.Equal(expectedTemps, Temps)
        Assert.Equal(expectedFans, Fans)
        Assert.Equal(timerRuns, form.Timer1.Enabled)
    End Sub
End Class
