Imports SG_SDKSHRC_SHOT_VB

''' <summary>006: the SHRC-203 SHOT mode program on COM3.</summary>
Public Class ShotProgramTests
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
    Protected Overrides ReadOnly Property Dialect As String = "shrc-shot"
    Protected Overrides ReadOnly Property Port As String = "COM3"
    Protected Overrides ReadOnly Property FirstCommand As String = "*IDN?"
    ''' <summary>
    ''' The letter B, then one S-F-R group for each of axes 1 and 3.
    ''' </summary>
    Protected Overrides ReadOnly Property SetCommands As String() = {"D:BS3000F30000R300S3000F30000R300"}
    Protected Overrides ReadOnly Property RelativeCommand As String = "M:B+P500-P200"
    ''' <summary>
    ''' W names all three axes, since none is unchecked.
    ''' </summary>
    Protected Overrides ReadOnly Property AbsoluteCommand As String = "A:W+P100+P300-P100"
    ''' <summary>
    ''' Each jog names axes 1 and 3 with B, and each stop sends L:W.
    ''' </summary>
    Protected Overrides ReadOnly Property JogCommands As String() = {"J:B++", "L:W", "J:B--", "L:W"}
    ''' <summary>
    ''' C names axes 2 and 3, as in the Module1Tests letter table.
    ''' </summary>
    Protected Overrides ReadOnly Property StopCommand As String = "L:C"
    ''' <summary>
    ''' A names axes 1 and 2, since axis 3 is unchecked.
    ''' </summary>
    Protected Overrides ReadOnly Property HomeCommand As String = "H:A"
    Protected Overrides ReadOnly Property ResetCommand As String = "R:B"
    ''' <summary>
    ''' Two raw lines, each followed by a read of its reply.
    ''' </summary>
    Protected Overrides ReadOnly Property RunAxis2 As String() = {"J:2+", "G:"}

    ' SHOT mode's GetBR reads the ready letter of the whole controller.
    Protected Overrides Function Axis2BR(stage As Object) As String
        Return stage.GetBR()
    End Function

    <Fact>
    Public Sub Relative_Home_and_Absolutely_show_Error_when_the_controller_goes_off_while_they_run()
        Each_move_shows_Error_when_the_controller_goes_off_while_it_runs()
    End Sub

    <Fact>
    Public Sub Comm_without_axis_3_shows_ON_and_the_speeds_of_axes_1_and_2()
        ' A count of 3 instead of 6; the test name says axis 3 is missing.
        Using run As New StandInRun("shrc-shot", "COM3", 3), form = Connected()
            Assert.Equal("S2000F20000R200", Ui.Text(form, "Label_Speed_1"))
            Assert.Equal("S2000F200000R2000", Ui.Text(form, "Label_Speed_2"))
        End Using
    End Sub

End Class
