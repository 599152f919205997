''' <summary>
''' The jobs of a program's Form1, shown and clicked against the stand-in. Each part's class names
''' its form, its dialect and port, and the commands its dialect sends for each job.
''' </summary>
Public MustInherit Class FormJobTests

    ''' <summary>
    ''' Each subclass returns its own program's Form1; Shown and Connected build on it, and the
    ''' start-and-exit test takes its assembly's location to launch that program.
    ''' </summary>
    Protected MustOverride Function NewForm() As Form
    ''' <summary>The part's StageController, used as its Form1 uses it.</summary>
    Protected MustOverride Function NewStageController() As Object
    ''' <summary>
    ''' FullStandIn passes this to StandInRun and picks the count from it: "sbis" gives 3 and any
    ''' other dialect gives 6.
    ''' </summary>
    Protected MustOverride ReadOnly Property Dialect As String
    ''' <summary>
    ''' FullStandIn links the controller on this port unless it is given another, as the COM9 test
    ''' does to leave the program's own port unanswered.
    ''' </summary>
    Protected MustOverride ReadOnly Property Port As String
    ''' <summary>
    ''' Compared with run.Commands(0), so it must be the first line the controller logs after Comm
    ''' is clicked.
    ''' </summary>
    Protected MustOverride ReadOnly Property FirstCommand As String
    ''' <summary>Set with speeds 3000, 30000, 300 and axis 2 unchecked.</summary>
    Protected MustOverride ReadOnly Property SetCommands As String()
    ''' <summary>Relative 500, 7, -200 with axis 2 unchecked.</summary>
    Protected MustOverride ReadOnly Property RelativeCommand As String
    ''' <summary>Absolutely 100, 300, -100.</summary>
    Protected MustOverride ReadOnly Property AbsoluteCommand As String
    ''' <summary>Jog(+) then Stop, Jog(-) then Stop, with axis 2 unchecked.</summary>
    Protected MustOverride ReadOnly Property JogCommands As String()
    ''' <summary>Stop when idle with axis 1 unchecked.</summary>
    Protected MustOverride ReadOnly Property StopCommand As String
    ''' <summary>Home with axis 3 unchecked.</summary>
    Protected MustOverride ReadOnly Property HomeCommand As String
    ''' <summary>Reset with axis 2 unchecked.</summary>
    Protected MustOverride ReadOnly Property ResetCommand As String
    ''' <summary>Raw commands that set axis 2 running, as a jog does.</summary>
    Protected MustOverride ReadOnly Property RunAxis2 As String()
    ''' <summary>How long a jog runs before Stop is clicked.</summary>
    Protected Overridable ReadOnly Property JogTime As Integer = 700

    ''' <summary>The stand-in with every device or axis present.</summary>
    Protected Function FullStandIn(Optional port As String = Nothing) As StandInRun
        ' The third argument is 3 for "sbis" and 6 otherwise; subclasses that want devices or axes
        ' missing build a StandInRun with a smaller count of their own instead.
        Return New StandInRun(Dialect, If(port, Me.Port), If(Dialect = "sbis", 3, 6))
    End Function

    ''' <summary>What GetBR gives while axis 2 runs: B for busy, R for ready.</summary>
    Protected Overridable Function Axis2BR(stage As Object) As String
        ' The stage is typed Object, so this call is late-bound and resolved at run time;
        ' ShotProgramTests overrides it because its GetBR takes no axis.
        Return stage.GetBR(2)
    End Function

    ''' <summary>
    ''' Button.PerformClick raises Click only on a button that can be selected, which rules out one
    ''' on a form that was never shown, so every test that clicks starts here.
    ''' </summary>
    Protected Function Shown() As Form
        Dim form = NewForm()
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Fails the test at once unless Comm reports "ON", so the tests built on it start from a
    ''' working connection rather than failing later on some unrelated assertion.
    ''' </summary>
    Protected Function Connected() As Form
        Dim form = Shown()
        Ui.Click(form, "Button_Comm")
        Assert.Equal("ON", Ui.Text(form, "Label_Comm"))
        Return form
    End Function

    <Fact>
    Public Sub Start_opens_the_window_and_Exit_ends_the_program()
        ' StartAndExit returns -1 if five Exit clicks do not end the program, so 0 proves both
        ' that every listed window appeared and that Exit made a clean exit.
        Assert.Equal(0, Ui.StartAndExit(NewForm().GetType().Assembly.Location,
            "Form1", "Axis1", "Axis2", "Axis3", "Speed", "TravelMode", "Comm", "Set", "Go", "Stop", "Home", "Reset"))
    End Sub

    <Fact>
    Public Sub Comm_connects_and_shows_each_axis_speed()
        ' The StandInRun is declared first so the port exists before the form connects, and it is
        ' disposed last, after the form.
        Using run = FullStandIn(), form = Connected()
            Assert.Equal("S2000F20000R200", Ui.Text(form, "Label_Speed_2"))
            Assert.Equal(FirstCommand, run.Commands(0))
        End Using
    End Sub

    ''' <summary>
    ''' The controller is linked on COM9 while the program opens its own port, so nothing answers
    ''' the connect.
    ''' </summary>
    <Fact>
    Public Sub Comm_with_no_controller_shows_Error_and_leaves_the_port_closed()
        Using run = FullStandIn("COM9"), form = Shown()
            Ui.Click(form, "Button_Comm")
            Assert.Equal("Error", Ui.Text(form, "Label_Comm"))
            Dim stage = NewStageController()
            ' A fresh StageController also fails, and its port stays closed, so a failed Connect
            ' leaves no open port behind.
            Assert.False(stage.Connect())
            Assert.False(stage.SerialPort1.IsOpen)
        End Using
    End Sub

    <Fact>
    Public Sub Connect_to_a_controller_that_is_off_returns_False_within_the_read_timeout()
        Using run = FullStandIn()
            run.Off = True
            Dim stage = NewStageController()
            ' Connect runs on a task so that a hang fails the Wait after 10 s instead of blocking
            ' the whole test run.
            Dim connecting = Task.Run(Function() CBool(stage.Connect()))
            Assert.True(connecting.Wait(10000), "no result in 10 s")
            Assert.False(connecting.Result)
            Assert.False(stage.SerialPort1.IsOpen)
        End Using
    End Sub

    ''' <summary>
    ''' Moves axis 1 by Relative, then Home, then Absolutely, switching the controller off while
    ''' each one runs: each shows "Error".
    ''' </summary>
    Protected Sub Each_move_shows_Error_when_the_controller_goes_off_while_it_runs()
        Using run = FullStandIn(), form = Connected()
            ' A long distance keeps the move going when the controller is switched off 500 ms
            ' after the click.
            Ui.Type(form, "TextBox_Dist_0", "100000")
            Assert.Equal("Error", MessageWhenOffAfter500ms(run, form, "ButtonMove"))
            Assert.Equal("Error", MessageWhenOffAfter500ms(run, form, "Button_Origin"))
            Ui.Choose(form, "RadioButton_Abs")
            ' After Home, an absolute target of -100000 is again a long travel, so the switch-off
            ' again lands mid-move.
            Ui.Type(form, "TextBox_Dist_0", "-100000")
            Assert.Equal("Error", MessageWhenOffAfter500ms(run, form, "ButtonMove"))
        End Using
    End Sub

    Private Function MessageWhenOffAfter500ms(run As StandInRun, form As Form, name As String) As String
        ' The timer fires once on a pool thread (period Infinite) while ClickForMessage is still
        ' inside the click.
        Using switch As New Threading.Timer(Sub(state) run.Off = True, Nothing, 500, Threading.Timeout.Infinite)
            Dim message = Ui.ClickForMessage(form, name)
            ' Switched back on before the next move so that move starts with the controller
            ' answering; it must start answering, or the next click fails on connect instead of
            ' mid-move.
            run.Off = False
            Return message
        End Using
    End Function

    <Fact>
    Public Sub Set_sends_the_speed_to_the_checked_axes()
        Using run = FullStandIn(), form = Connected()
            ' Unchecking axis 2 is why SetCommands lists only axes 1 and 3.
            Ui.Check(form, "CheckBoxEnable_1", False)
            Ui.Type(form, "TextSpeed_S", "3000")
            Ui.Type(form, "TextSpeed_F", "30000")
            Ui.Type(form, "TextSpeed_R", "300")
            Assert.Null(Ui.ClickForMessage(form, "Button_SetSpeed"))
            ' Only lines starting with "D" are compared, so other traffic such as position polls
            ' does not matter.
            Assert.Equal(SetCommands, run.Commands.Where(Function(c) c.StartsWith("D")))
            ' Clicking Comm again re-reads the speeds from the controller: axis 1 shows the new
            ' values and the unchecked axis 2 keeps the defaults.
            Ui.Click(form, "Button_Comm")
            Assert.Equal("S3000F30000R300", Ui.Text(form, "Label_Speed_0"))
            Assert.Equal("S2000F20000R200", Ui.Text(form, "Label_Speed_1"))
        End Using
    End Sub

    <Fact>
    Public Sub Go_Relative_moves_the_checked_axes_and_each_label_follows_its_own_axis()
        Using run = FullStandIn(), form = Connected()
            Ui.Check(form, "CheckBoxEnable_1", False)
            ' The 7 typed for the unchecked axis 2 must not be sent; Positions then shows
            ' "500,0,-200", proving each label follows its own axis.
            Ui.Go(form, "RadioButton_Rel", "500", "7", "-200")
            Assert.Contains(RelativeCommand, run.Commands)
            Assert.Equal("500,0,-200", Ui.Positions(form))
        End Using
    End Sub

    <Fact>
    Public Sub Go_Absolutely_moves_the_checked_axes_to_their_distance()
        Using run = FullStandIn(), form = Connected()
            ' Starting from 300 on every axis separates the modes: axis 1 going to 100 shows 100
            ' when absolute, where a relative move would give 400.
            Ui.Go(form, "RadioButton_Rel", "300", "300", "300")
            Ui.Go(form, "RadioButton_Abs", "100", "300", "-100")
            Assert.Contains(AbsoluteCommand, run.Commands)
            Assert.Equal("100,300,-100", Ui.Positions(form))
        End Using
    End Sub

    <Fact>
    Public Sub Go_Jog_runs_the_checked_axes_until_Stop()
        Using run = FullStandIn(), form = Connected()
            Ui.Check(form, "CheckBoxEnable_1", False)
            Ui.Choose(form, "RadioButton_Jog_P")
            ' The Stop click comes from the timer's tick, which runs only while the UI thread
            ' handles messages during the jog.
            Ui.Click(form, "ButtonMove", JogTime, "Button_Stop")
            Dim forward = CInt(Ui.Text(form, "Label_Position_0"))
            Assert.True(forward > 0)
            Ui.Choose(form, "RadioButton_Jog_M")
            Ui.Click(form, "ButtonMove", JogTime, "Button_Stop")
            ' Axis 3 jogged forward for as long as axis 1 did, then back, so it must end below
            ' axis 1's forward position.
            Assert.True(CInt(Ui.Text(form, "Label_Position_2")) < forward)
            ' The unchecked axis 2 never moved in either jog.
            Assert.Equal("0", Ui.Text(form, "Label_Position_1"))
            Assert.Equal(JogCommands, run.Commands.Where(Function(c) c.StartsWith("J") OrElse c.StartsWith("L")))
        End Using
    End Sub

    <Fact>
    Public Sub Stop_when_idle_sends_the_stop_for_the_checked_axes()
        Using run = FullStandIn(), form = Connected()
            Ui.Check(form, "CheckBoxEnable_0", False)
            ' Nothing means no message box appeared during the click.
            Assert.Null(Ui.ClickForMessage(form, "Button_Stop"))
            Assert.Contains(StopCommand, run.Commands)
        End Using
    End Sub

    <Fact>
    Public Sub Home_returns_the_checked_axes_to_origin()
        Using run = FullStandIn(), form = Connected()
            ' All axes are first moved to 500 so that Home's effect shows; the unchecked axis 3
            ' stays at 500.
            Ui.Go(form, "RadioButton_Rel", "500", "500", "500")
            Ui.Check(form, "CheckBoxEnable_2", False)
            Ui.Click(form, "Button_Origin")
            Assert.Contains(HomeCommand, run.Commands)
            Assert.Equal("0,0,500", Ui.Positions(form))
        End Using
    End Sub

    <Fact>
    Public Sub Reset_zeroes_the_counters_of_the_checked_axes()
        Using run = FullStandIn(), form = Connected()
            ' As with Home, only the checked axes 1 and 3 drop from 500 to 0.
            Ui.Go(form, "RadioButton_Rel", "500", "500", "500")
            Ui.Check(form, "CheckBoxEnable_1", False)
            Ui.Click(form, "Button_ReSet")
            Assert.Contains(ResetCommand, run.Commands)
            Assert.Equal("0,500,0", Ui.Positions(form))
        End Using
    End Sub

    <Fact>
    Public Sub Go_with_a_distance_that_is_not_a_number_shows_Error_and_sends_no_move()
        Using run = FullStandIn(), form = Connected()
            ' "12x" is not a number; no line starting with "M" may reach the controller.
            Ui.Type(form, "TextBox_Dist_1", "12x")
            Assert.Equal("Error", Ui.ClickForMessage(form, "ButtonMove"))
            Assert.DoesNotContain(run.Commands, Function(c) c.StartsWith("M"))
        End Using
    End Sub

    <Fact>
    Public Sub StageController_calls_that_no_button_uses_work()
        Using run = FullStandIn(), form = Shown()
            Dim stage = NewStageController()
            ' SerialPort1 is read late-bound; the raw lines below go straight through it, and one
            ' reply is read per line so the next exchange stays in step.
            Dim port As IO.Ports.SerialPort = stage.SerialPort1
            Assert.True(stage.Connect())
            For Each line In RunAxis2
                port.WriteLine(line)
                port.ReadLine()
            Next
            ' "B" while axis 2 runs, then "R" once the emergency stop has taken effect.
            Assert.Equal("B", Axis2BR(stage))
            Assert.True(stage.StopStageEmergency())
            Assert.Equal("R", Axis2BR(stage))
            ' Axis 2 moved forward, while axis 1, never commanded, still reads "0".
            Assert.True(CInt(stage.GetPosition(2)) > 0)
            Assert.Equal("0", stage.GetPosition(1))
            Assert.True(stage.Disconnect())
            Assert.False(port.IsOpen)
        End Using
    End Sub

End Class
