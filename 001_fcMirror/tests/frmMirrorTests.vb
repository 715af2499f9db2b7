''' <summary>
''' Tests for the mirror window that check the text and lamp colours it shows for each mirror status
''' the driver reports. Each test writes the driver's answers with Start, which loads the form and
''' makes its first poll. Some tests then rewrite the answers with WriteState and call Tick to check
''' that the next poll reads the new state. Tick needs Start to have run first, because it acts on
''' the shown form.
''' </summary>
Public Class frmMirrorTests
    Inherits FormTest

    Protected Overrides Function NewForm() As System.Windows.Forms.Form
        Return New frmMirror()
    End Function

    Private ReadOnly Property form As frmMirror
        Get
            ' Start sets Shown, so before Start this gives Nothing.
            Return CType(Shown, frmMirror)
        End Get
    End Property

    ' A connected drive on a mirror board (&HC0 in byte 0), the mirror status code in byte 1,
    ' and the progress call answering 45 when progress is True.
    Private Shared Function State(ByVal code As Integer, ByVal progress As Boolean) As String
        ' X2 pads to two hex digits, so code 0 gives 0x00. For example, State(&H20, True) gives
        ' "fcsoftrasGetMirrorStatusP 0 0xC0 0x20|fcsoftrasGetMirrorReconProgressP 0 45", which
        ' WriteState turns into two lines.
        Return String.Format("fcsoftrasGetMirrorStatusP 0 0xC0 0x{0:X2}", code) & If(progress, "|fcsoftrasGetMirrorReconProgressP 0 45", "")
    End Function

    Private ReadOnly Property Lamps As String
        Get
            ' Colour names in the order DRIVE1, DRIVE2, ExtDRIVE, separated by single spaces, such
            ' as "Orange Lime Lime", so that a single comparison checks all three lamps.
            Return form.LedDrive1.BackColor.Name & " " & form.LedDrive2.BackColor.Name & " " & form.LedDrive3.BackColor.Name
        End Get
    End Property

    <Fact>
    Public Sub StartShowsTheDriversState()
        ' Code &H20 with progress gives the copying text followed by the answered 45 and a percent
        ' sign.
        Start(State(&H20, True))
        Assert.Equal("Currently copying(DRIVE1<-DRIVE2)45%", form.lblSmartState.Text)
        Assert.Equal("Orange Lime Lime", Lamps)
    End Sub

    <Fact>
    Public Sub EveryTickShowsTheStateAgain()
        Start(State(&H20, True))
        ' The form polls every 30000 milliseconds and has already started its timer after Load.
        Assert.Equal(30000, form.Timer1.Interval)
        Assert.True(form.Timer1.Enabled)
        ' The new answers must be written before Tick, because the tick handler polls the driver
        ' again rather than reusing the first reading.
        WriteState(State(&H11, False))
        ' The handler is invoked directly, so the test never waits out the 30-second interval.
        Tick()
        Assert.Equal("DRIVE2 failure", form.lblSmartState.Text)
        ' The lamps are recomputed on the tick: DRIVE2 turns from Lime to Red and DRIVE1 from
        ' Orange back to Lime.
        Assert.Equal("Lime Red Lime", Lamps)
    End Sub

    <Fact>
    Public Sub FailedStatusCallShowsNoMirrorBoard()
        ' With an empty state, the status call gets no answer.
        Start("")
        Assert.Equal("None mirror board", form.lblSmartState.Text)
        ' All three lamps show White here, a colour that no status code in the theory produces.
        Assert.Equal("White White White", Lamps)
    End Sub

    ' The window starts with the progress call answering 45; the next tick, with it failing.
    ' Lamps: DRIVE1, DRIVE2, ExtDRIVE; Red a failed drive, Orange the one being written.
    <Theory>
    <InlineData(&H00, "Normal", "Normal", "Lime Lime Lime")>
    <InlineData(&H10, "DRIVE1 failure", "DRIVE1 failure", "Red Lime Lime")>
    <InlineData(&H11, "DRIVE2 failure", "DRIVE2 failure", "Lime Red Lime")>
    <InlineData(&H12, "ExtDRIVE failure", "ExtDRIVE failure", "Lime Lime Red")>
    <InlineData(&H13, "DRIVE1,DRIVE2 failure", "DRIVE1,DRIVE2 failure", "Red Red Lime")>
    <InlineData(&H14, "ExtDRIVE,DRIVE1 failure", "ExtDRIVE,DRIVE1 failure", "Red Lime Red")>
    <InlineData(&H15, "ExtDRIVE,DRIVE2 failure", "ExtDRIVE,DRIVE2 failure", "Lime Red Red")>
    <InlineData(&H20, "Currently copying(DRIVE1<-DRIVE2)45%", "Currently copying(DRIVE1<-DRIVE2)", "Orange Lime Lime")>
    <InlineData(&H21, "Currently copying(DRIVE1->DRIVE2)45%", "Currently copying(DRIVE1->DRIVE2)", "Lime Orange Lime")>
    <InlineData(&H22, "Currently copying(ExtDRIVE->DRIVE1)45%", "Currently copying(ExtDRIVE->DRIVE1)", "Orange Lime Lime")>
    <InlineData(&H23, "Currently copying(ExtDRIVE<-DRIVE1)45%", "Currently copying(ExtDRIVE<-DRIVE1)", "Lime Lime Orange")>
    <InlineData(&H24, "Currently copying(ExtDRIVE->DRIVE2)45%", "Currently copying(ExtDRIVE->DRIVE2)", "Lime Orange Lime")>
    <InlineData(&H25, "Currently copying(ExtDRIVE<-DRIVE2)45%", "Currently copying(ExtDRIVE<-DRIVE2)", "Lime Lime Orange")>
    <InlineData(&H26, "Currently copying(DRIVE1->ExtDRIVE,DRIVE2)45%", "Currently copying(DRIVE1->ExtDRIVE,DRIVE2)", "Lime Orange Orange")>
    <InlineData(&H27, "Currently copying(DRIVE2->ExtDRIVE,DRIVE1)45%", "Currently copying(DRIVE2->ExtDRIVE,DRIVE1)", "Orange Lime Orange")>
    <InlineData(&H28, "Currently copying(ExtDRIVE->DRIVE1,DRIVE2)45%", "Currently copying(ExtDRIVE->DRIVE1,DRIVE2)", "Orange Orange Lime")>
    <InlineData(&H30, "Skip recon(DRIVE1)", "Skip recon(DRIVE1)", "Lime Lime Lime")>
    <InlineData(&H31, "Skip recon(DRIVE2)", "Skip recon(DRIVE2)", "Lime Lime Lime")>
    <InlineData(&H32, "Skip recon(ExtDRIVE)", "Skip recon(ExtDRIVE)", "Lime Lime Lime")>
    <InlineData(&H33, "Skip recon(DRIVE1,DRIVE2)", "Skip recon(DRIVE1,DRIVE2)", "Lime Lime Lime")>
    <InlineData(&H34, "Skip recon(ExtDRIVE,DRIVE1)", "Skip recon(ExtDRIVE,DRIVE1)", "Lime Lime Lime")>
    <InlineData(&H35, "Skip recon(ExtDRIVE,DRIVE2)", "Skip recon(ExtDRIVE,DRIVE2)", "Lime Lime Lime")>
    <InlineData(&H40, "DRIVE1 failure,Currently copying(ExtDRIVE->DRIVE2)45%", "Drive1 failure,Currently copying(ExtDRIVE->DRIVE2)", "Red Orange Lime")>
    <InlineData(&H41, "DRIVE1 failure,Currently copying(ExtDRIVE<-DRIVE2)45%", "Drive1 failure,Currently copying(ExtDRIVE<-DRIVE2)", "Red Lime Orange")>
    <InlineData(&H42, "DRIVE2 failure,Currently copying(ExtDRIVE->DRIVE1)45%", "DRIVE2 failure,Currently copying(ExtDRIVE->DRIVE1)", "Orange Red Lime")>
    <InlineData(&H43, "DRIVE2 failure,Currently copying(ExtDRIVE<-DRIVE1)45%", "DRIVE2 failure,Currently copying(ExtDRIVE<-DRIVE1)", "Lime Red Orange")>
    <InlineData(&H44, "ExtDRIVE failure,Currently copying(DRIVE1<-DRIVE2)45%", "ExtDRIVE failure,Currently copying(DRIVE1<-DRIVE2)", "Orange Lime Red")>
    <InlineData(&H45, "ExtDRIVE failure,Currently copying(DRIVE1->DRIVE2)45%", "ExtDRIVE failure,Currently copying(DRIVE1->DRIVE2)", "Lime Orange Red")>
    Public Sub EachStatusCodeShowsItsTextAndLamps(ByVal code As Integer, ByVal withProgress As String, ByVal withoutProgress As String, ByVal expectedLamps As String)
        ' The first poll runs with the progress line present, so every copying status ends in
        ' "45%".
        Start(State(code, True))
        Assert.Equal(withProgress, form.lblSmartState.Text)
        Assert.Equal(expectedLamps, Lamps)
        ' Leaving out the progress line makes the next poll lose the percentage. For &H40 the text
        ' goes from "DRIVE1 failure,Currently copying(ExtDRIVE->DRIVE2)45%" to the expected
        ' "Drive1 failure,Currently copying(ExtDRIVE->DRIVE2)".
        WriteState(State(code, False))
        Tick()
        Assert.Equal(withoutProgress, form.lblSmartState.Text)
        ' The lamps depend only on the status code, so they are the same with or without progress.
        Assert.Equal(expectedLamps, Lamps)
    End Sub
End Class
