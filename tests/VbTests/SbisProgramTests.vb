Imports SG_SDK_SBIS_VB

''' <summary>002: the SBIS-01 program on COM3.</summary>
Public Class SbisProgramTests
    Inherits FormJobTests

    Protected Overrides Function NewForm() As Form
        Return New Form1()
    End Function

    Protected Overrides Function NewStageController() As Object
        Return New StageController()
    End Function

    ''' <summary>
    ''' "sbis" makes FullStandIn pass a count of 3.
    ''' </summary>
    Protected Overrides ReadOnly Property Dialect As String = "sbis"
    Protected Overrides ReadOnly Property Port As String = "COM3"
    Protected Overrides ReadOnly Property FirstCommand As String = "#CONNECT:"
    ''' <summary>
    ''' One D command carries both checked devices, each number followed by its three speeds.
    ''' </summary>
    Protected Overrides ReadOnly Property SetCommands As String() = {"D:D,1,3000,30000,300,3,3000,30000,300"}
    Protected Overrides ReadOnly Property RelativeCommand As String = "M:D,1,500,3,-200"
    Protected Overrides ReadOnly Property AbsoluteCommand As String = "A:D,1,100,2,300,3,-100"
    ''' <summary>
    ''' Each stop sends "LE:A", whichever axes are checked.
    ''' </summary>
    Protected Overrides ReadOnly Property JogCommands As String() = {"J:D,1,+,3,+", "LE:A", "J:D,1,-,3,-", "LE:A"}
    ''' <summary>
    ''' Axis 1 unchecked leaves devices 2 and 3.
    ''' </summary>
    Protected Overrides ReadOnly Property StopCommand As String = "L:D,2,3"
    Protected Overrides ReadOnly Property HomeCommand As String = "H:D,1,2"
    ''' <summary>
    ''' Axis 2 unchecked leaves devices 1 and 3.
    ''' </summary>
    Protected Overrides ReadOnly Property ResetCommand As String = "R:D,1,3"
    ''' <summary>
    ''' One raw jog line sets device 2 running.
    ''' </summary>
    Protected Overrides ReadOnly Property RunAxis2 As String() = {"J:D,2,+"}
    ' JOG waits half a second before it polls, and the stop is seen only while it polls.
    Protected Overrides ReadOnly Property JogTime As Integer = 1200

    <Fact>
    Public Sub Comm_with_one_device_disables_the_missing_panels_and_moves_that_device()
        ' A count of 1; Connected still requires "ON".
        Using run As New StandInRun("sbis", "COM3", 1), form = Connected()
            Assert.False(Ui.Get(Of GroupBox)(form, "GroupBox_1").Enabled)
            Assert.False(Ui.Get(Of GroupBox)(form, "GroupBox_2").Enabled)
            ' The checkbox of a missing device is left unchecked.
            Assert.False(Ui.Get(Of CheckBox)(form, "CheckBoxEnable_2").Checked)
            Assert.Equal("S2000F20000R200", Ui.Text(form, "Label_Speed_0"))
            ' The disabled panel shows a speed string different from device 1's.
            Assert.Equal("S2000F200000R2000", Ui.Text(form, "Label_Speed_1"))
            ' One device puts the reply's "OK" at 4: "M:1,OK".
            Ui.Go(form, "RadioButton_Rel", "500", "0", "0")
            ' Only the checked device 1 is commanded, and its label shows 500.
            Assert.Contains("M:D,1,500", run.Commands)
            Assert.Equal("500", Ui.Text(form, "Label_Position_0"))
        End Using
    End Sub

End Class
