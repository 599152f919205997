' Every test changes the working folder, where the ports are linked, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The controller stand-in on a port linked in a new working folder of its own.</summary>
Public NotInheritable Class StandInRun
    Implements IDisposable

    Private ReadOnly home As String = Directory.GetCurrentDirectory()
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "stand-in-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly log As New StringWriter()
    Private ReadOnly controller As StandIn

    Sub New(dialect As String, port As String, n As Integer)
        Directory.CreateDirectory(folder)
        controller = New StandIn(dialect, n, log)
        controller.Open(Path.Combine(folder, port))
        Directory.SetCurrentDirectory(folder)
    End Sub

    ''' <summary>The commands the stand-in got so far, one a line.</summary>
    ReadOnly Property Commands As String()
        Get
            Return log.ToString().Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        End Get
    End Property

    ''' <summary>Switches the controller off (it then answers nothing) or on.</summary>
    WriteOnly Property Off As Boolean
        Set(value As Boolean)
            controller.Off = value
        End Set
    End Property

    Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(home)
        controller.Dispose()
        Directory.Delete(folder, True)
    End Sub
End Class

''' <summary>Drives a shown form by its controls' names, as a user's clicks would.</summary>
Module Ui
    Function [Get](Of T As Control)(form As Form, name As String) As T
        Return DirectCast(form.Controls.Find(name, True).Single(), T)
    End Function

    Function Text(form As Form, name As String) As String
        Return [Get](Of Control)(form, name).Text
    End Function

    Sub Type(form As Form, name As String, value As String)
        [Get](Of Control)(form, name).Text = value
    End Sub

    Sub Check(form As Form, name As String, value As Boolean)
        [Get](Of CheckBox)(form, name).Checked = value
    End Sub

    Sub Choose(form As Form, name As String)
        [Get](Of RadioButton)(form, name).Checked = True
    End Sub

    Sub Click(form As Form, name As String)
        [Get](Of Button)(form, name).PerformClick()
    End Sub

    ''' <summary>Clicks one button, and another once the first has waited for ms.</summary>
    Sub Click(form As Form, name As String, ms As Integer, thenName As String)
        Using clock As New Timer With {.Interval = ms}
            AddHandler clock.Tick, Sub()
                                       clock.Stop()
                                       Click(form, thenName)
                                   End Sub
            clock.Start()
            Click(form, name)
        End Using
    End Sub

    ''' <summary>Clicks a button and returns the text of the message box it shows (closing it), or Nothing.</summary>
    Function ClickForMessage(form As Form, name As String) As String
        Dim message As String = Nothing
        Using clock As New Timer With {.Interval = 200}
            AddHandler clock.Tick, Sub()
                                       Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().DeclaringType Is GetType(MessageBox))
                                       If box Is Nothing Then Return
                                       message = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                       box.Close()
                                   End Sub
            clock.Start()
            Click(form, name)
        End Using
        Return message
    End Function

    Function Positions(form As Form) As String
        Return String.Join(",", Enumerable.Range(0, 3).Select(Function(i) Text(form, "Label_Position_" & i)))
    End Function

    ''' <summary>Chooses a travel mode, types the distances and clicks Go.</summary>
    Sub Go(form As Form, mode As String, ParamArray distances As String())
        Choose(form, mode)
        For i = 0 To distances.Length - 1
            Type(form, "TextBox_Dist_" & i, distances(i))
        Next
        Click(form, "ButtonMove")
    End Sub

    ''' <summary>
    ''' Starts a program as its users do, checks that its window shows the given controls, clicks
    ''' Exit with the X server's pointer and returns the program's exit code.
    ''' </summary>
    Function StartAndExit(exe As String, ParamArray shown As String()) As Integer
        ' Windows this test process closed may linger until it handles its messages.
        Application.DoEvents()
        Using program = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False})
            Try
                For Each name In shown
                    Assert.NotEqual("", Xdotool("search --sync --onlyvisible --name ^" & name & "$"))
                Next
                ' A window that has just appeared may still move, so a click that missed is repeated.
                For attempt = 1 To 5
                    Xdotool("mousemove --window " & Xdotool("search --sync --onlyvisible --name ^Exit$") & " 8 8 click 1")
                    If program.WaitForExit(3000) Then Return program.ExitCode
                Next
                Return -1
            Finally
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Function

    Private Function Xdotool(arguments As String) As String
        Using run = Process.Start(New ProcessStartInfo("timeout", "20 xdotool " & arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim output = run.StandardOutput.ReadToEnd()
            run.WaitForExit()
            Return output.Split(ChrW(10))(0)
        End Using
    End Function
End Module
