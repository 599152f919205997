Imports SG_SDK_SHRC_HIT_VB

''' <summary>004: the SHRC-203 HIT mode program on COM3.</summary>
Public Class HitProgramTests
    Inherits FormJobTests

    Protected Overrides Function NewForm() As Form
        Return New Form1()
    End Function

    Protected Overrides Function NewStageController() As Object
        Return New StageController()
    End Function

    ''' <summary>
    ''' Not "sbis", so FullStandIn passes a count of 6.
    ''' </summary>
    Protected Overrides ReadOnly Property Dialect As String = "shrc-hit"
    Protected Overrides ReadOnly Property Port As String = "COM3"
    Protected Overrides ReadOnly Property FirstCommand As String = "*IDN?"
    ''' <summary>
    ''' One D command per checked axis, axes 1 and 3, since axis 2 is unchecked.
    ''' </summary>
    Protected Overrides ReadOnly Property SetCommands As String() = {"D:1,3000,30000,300", "D:3,3000,30000,300"}
    ''' <summary>
    ''' The unchecked axis 2 leaves an empty field, so its 7 is not sent.
    ''' </summary>
    Protected Overrides ReadOnly Property RelativeCommand As String = "M:500,,-200"
    Protected Overrides ReadOnly Property AbsoluteCommand As String = "A:100,300,-100"
    ''' <summary>
    ''' Each stop sends "1,0,1", the same string GetAxisEnable builds with axis 2 unchecked.
    ''' </summary>
    Protected Overrides ReadOnly Property JogCommands As String() = {"J:+,,+", "L:1,0,1", "J:-,,-", "L:1,0,1"}
    Protected Overrides ReadOnly Property StopCommand As String = "L:0,1,1"
    Protected Overrides ReadOnly Property HomeCommand As String = "H:1,1,0"
    Protected Overrides ReadOnly Property ResetCommand As String = "R:1,0,1"
    ''' <summary>
    ''' A single raw jog line sets axis 2 running forward.
    ''' </summary>
    Protected Overrides ReadOnly Property RunAxis2 As String() = {"J:,+,"}

    <Fact>
    Public Sub Relative_Home_and_Absolutely_show_Error_when_the_controller_goes_off_while_they_run()
        Each_move_shows_Error_when_the_controller_goes_off_while_it_runs()
    End Sub

    <Fact>
    Public Sub Comm_with_axis_code_4_enables_axes_1_and_3_and_shows_their_speeds()
        ' A count of 4; the test name says this enables axes 1 and 3.
        Using run As New StandInRun("shrc-hit", "COM3", 4), form = Shown()
            For i = 0 To 2
                ' Every panel is disabled first, so their Enabled state afterwards shows only what
                ' Comm set.
                Ui.Get(Of GroupBox)(form, "GroupBox_" & i).Enabled = False
            Next
            Ui.Click(form, "Button_Comm")
            Assert.Equal("ON", Ui.Text(form, "Label_Comm"))
            Assert.Equal({True, False, True}, Enumerable.Range(0, 3).Select(Function(i) Ui.Get(Of GroupBox)(form, "GroupBox_" & i).Enabled))
            Assert.Equal("S2000F20000R200", Ui.Text(form, "Label_Speed_0"))
            ' Axis 2, left disabled, shows a different speed string from the enabled axes 1 and 3.
            Assert.Equal("S2000F200000R2000", Ui.Text(form, "Label_Speed_1"))
            Assert.Equal("S2000F20000R200", Ui.Text(form, "Label_Speed_2"))
        End Using
    End Sub

End Class
