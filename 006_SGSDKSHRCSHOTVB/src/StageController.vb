' Drives a multi-axis stage controller over a serial port using a line-based text protocol, where
' each command is written as one line and its reply is read back as one line. Connect opens the
' port, checks the identity reply, reads the axis count and waits for ready, and the other methods
' need the port open. Each motion method sends a setup command, then "G:" to start it where
' needed, then blocks in Wait_Ready until the status turns ready. Wait_Ready and StopStage share
' Stop_Flg and WR_Doing, so a stop request made while polling is carried out by the poll loop
' itself. Failures are caught inside each method and reported as False or an empty string.
Imports System.IO.Ports
Public Class StageController
    Public SerialPort1 As New SerialPort
    ''' <summary>
    ''' Set by StopStage while Wait_Ready is looping, and read by that loop; Wait_Ready clears it on
    ''' exit.
    ''' </summary>
    Public Stop_Flg As Boolean = False
    ''' <summary>
    ''' True only while Wait_Ready is inside its polling loop, so StopStage can tell that a poll is
    ''' in progress.
    ''' </summary>
    Public WR_Doing As Boolean = False

    Sub New()
        SerialPort1.PortName = "COM3"
        SerialPort1.BaudRate = 38400
        SerialPort1.Parity = Parity.None
        SerialPort1.DataBits = 8
        SerialPort1.StopBits = StopBits.One
        SerialPort1.Handshake = Handshake.None
        ' WriteLine appends CR LF to each command, and ReadLine returns text up to CR LF; a reply
        ' that does not come within 3 s makes ReadLine throw, so the call fails.
        SerialPort1.NewLine = vbCrLf
        SerialPort1.ReadTimeout = 3000
    End Sub

    ''' <summary>
    ''' The handshake runs only when the port is closed, so calling this on an open port returns
    ''' True without sending anything.
    ''' </summary>
    Function Connect() As Boolean
        Try
            Dim tmp As String = ""
            Dim s() As String

            If SerialPort1.IsOpen = False Then
                SerialPort1.Open()
                SerialPort1.WriteLine("*IDN?")
                Threading.Thread.Sleep(50)
                tmp = SerialPort1.ReadLine
                ' The identity reply is comma-separated and its second field must be the expected
                ' model name; a reply with no comma makes s(1) throw, which also ends in False.
                s = tmp.Split(",")
                If s(1) <> "SHRC-203" Then Throw New Exception
                If GetAxisCnt() = False Then Throw New Exception
                If Wait_Ready() = False Then Throw New Exception
            End If
        Catch ex As Exception
            ' Closing on any failure leaves the port shut, so a later Connect starts the whole
            ' handshake again.
            SerialPort1.Close()
            Return False
        End Try
        Return True
    End Function

    Function Disconnect() As Boolean
        Try
            SerialPort1.Close()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Reads the axis count from the reply to "?:AXIS"; on any failure AxisCount becomes -1 as a
    ''' marker for an unknown count.
    ''' </summary>
    Function GetAxisCnt() As Boolean
        Try
            If SerialPort1.IsOpen Then
                Dim rt As String = ""
                SerialPort1.WriteLine("?:AXIS")
                Threading.Thread.Sleep(50)
                rt = SerialPort1.ReadLine
                ' Only the first character of the reply is used, so a count of two or more digits
                ' would be cut to its first digit.
                AxisCount = Mid(rt, 1, 1)
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            AxisCount = -1
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The raw reply line is handed back through Speed without parsing; the return value only
    ''' reports whether the exchange succeeded.
    ''' </summary>
    Function GetSpeed(ByRef Speed As String) As Boolean
        Try
            If SerialPort1.IsOpen Then
                Dim cmd As String = "?:D"
                Dim rt As String
                SerialPort1.WriteLine(cmd)
                Threading.Thread.Sleep(50)
                rt = SerialPort1.ReadLine
                Speed = rt

            Else
                Throw New Exception
            End If

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Polls status until the controller reports ready; it loops until an "R" status, a stop
    ''' request or an exception, such as a reply that does not come.
    ''' </summary>
    Function Wait_Ready() As Boolean
        Dim rt As String = ""
        Dim s() As String = Nothing
        Dim Axis_Sta As String

        Try
            If SerialPort1.IsOpen Then
                WR_Doing = True
                Do
                    ' DoEvents lets UI events, such as a stop request, run between polls while
                    ' this loop blocks the UI thread.
                    Application.DoEvents()
                    ' With a stop pending, the loop sends the stop command itself rather than
                    ' StopStage writing to the port during the poll exchange, then leaves the
                    ' loop.
                    If Stop_Flg Then
                        SerialPort1.DiscardInBuffer()
                        SerialPort1.WriteLine("L:W")
                        Threading.Thread.Sleep(50)
                        rt = SerialPort1.ReadLine
                        If InStr(1, UCase(rt), "OK") = 0 Then Throw New Exception

                        Exit Do
                    End If
                    ' Stale bytes are dropped so that the ReadLine after "Q:" returns the reply to
                    ' this query.
                    SerialPort1.DiscardInBuffer()
                    SerialPort1.WriteLine("Q:")
                    Threading.Thread.Sleep(50)
                    rt = SerialPort1.ReadLine
                    ' The status reply is split on commas: fields 0 to 2 are shown as the three
                    ' axis positions, and the first character of field 5, made upper case, is the
                    ' ready state.
                    s = rt.Split(",")
                    For i = 0 To 2
                        pLabel_Position(i).Text = s(i)
                    Next
                    Application.DoEvents()
                    Axis_Sta = Mid(s(5), 1, 1).ToUpper
                    If Axis_Sta = "R" Then Return True
                Loop
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        Finally
            ' Finally runs on every exit, including the Return True inside the loop, so neither
            ' flag stays set after a poll ends.
            Stop_Flg = False
            WR_Doing = False
        End Try
        Return True
    End Function

    Function SetSpeed(ByVal Speed As String()) As Boolean
        Try
            If SerialPort1.IsOpen Then
                ' Each checked axis adds its own S, F and R group, all built from the same three
                ' values; with two axes checked and Speed {"100","1000","50"} the tail is
                ' "S100F1000R50S100F1000R50".
                Dim cmd As String = "D:" & GetAxisEnable()
                Dim rt As String

                For i = 0 To 2
                    If pCheckBoxEnable(i).Checked Then cmd &= "S" & Speed(0) & "F" & Speed(1) & "R" & Speed(2)
                Next
                SerialPort1.WriteLine(cmd)
                Threading.Thread.Sleep(50)
                rt = SerialPort1.ReadLine
                ' Any reply without "OK", in any letter case, counts as a failure.
                If InStr(1, UCase(rt), "OK") = 0 Then Throw New Exception

            Else
                Throw New Exception
            End If

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function


    Function ReturnOrigin() As Boolean
        Try
            If SerialPort1.IsOpen Then
                Dim rt As String
                Dim cmd As String = "H:" & GetAxisEnable()
                SerialPort1.WriteLine(cmd)
                Threading.Thread.Sleep(50)
                rt = SerialPort1.ReadLine
                ' The command must be acknowledged before polling starts, and Wait_Ready then
                ' blocks until the stage reports ready.
                If InStr(1, UCase(rt), "OK") = 0 Then Throw New Exception

                Threading.Thread.Sleep(50)
                If Wait_Ready() = False Then Throw New Exception
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Function StopStage() As Boolean
        ' When a poll is running, this only raises Stop_Flg and returns True at once; the stop
        ' command is sent later by the poll loop.
        If WR_Doing Then
            Stop_Flg = True
            Return True
        End If
        Try
            If SerialPort1.IsOpen Then
                Dim rt As String
                Dim cmd As String = "L:" & GetAxisEnable()
                SerialPort1.WriteLine(cmd)
                Threading.Thread.Sleep(50)
                rt = SerialPort1.ReadLine
                If InStr(1, UCase(rt), "OK") = 0 Then Throw New Exception

                Threading.Thread.Sleep(50)
                If Wait_Ready() = False Then Throw New Exception
            Else
                Throw New Exception
            End If

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Unlike StopStage, this always writes "L:E" straight to the port, even while Wait_Ready is
    ''' polling.
    ''' </summary>
    Function StopStageEmergency() As Boolean
        Try
            If SerialPort1.IsOpen Then
                Dim rt As String
                Dim cmd As String = "L:E"
                SerialPort1.WriteLine(cmd)
                Threading.Thread.Sleep(50)
                rt = SerialPort1.ReadLine
                If InStr(1, UCase(rt), "OK") = 0 Then Throw New Exception

                Threading.Thread.Sleep(50)
                If Wait_Ready() = False Then Throw New Exception
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' After an acknowledged "R:" command, this waits in Wait_Ready until the controller reports
    ''' ready before returning.
    ''' </summary>
    Function ResetPosition() As Boolean
        Try
            If SerialPort1.IsOpen Then
                Dim rt As String
                Dim cmd As String = "R:" & GetAxisEnable()
                SerialPort1.WriteLine(cmd)
                Threading.Thread.Sleep(50)
                rt = SerialPort1.ReadLine
                If InStr(1, UCase(rt), "OK") = 0 Then Throw New Exception

                Threading.Thread.Sleep(50)
                If Wait_Ready() = False Then Throw New Exception
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Function JOG(ByVal Dir As Boolean) As Boolean
        Dim cmd As String
        Dim Direct As String
        Dim rt As String
        Try
            If SerialPort1.IsOpen Then
                cmd = "J:" & GetAxisEnable()
                ' One direction sign is added per checked axis, so all of those axes jog the same
                ' way; with Dir True and two axes checked the tail is "++".
                If Dir Then
                    Direct = "+"
                Else
                    Direct = "-"
                End If
                rt = ""
                For i = 0 To 2
                    If pCheckBoxEnable(i).Checked Then rt &= Direct
                Next
                cmd &= rt
                SerialPort1.WriteLine(cmd)
                Threading.Thread.Sleep(50)
                rt = ""
                rt = SerialPort1.ReadLine()
                If InStr(1, UCase(rt), "OK") = 0 Then Throw New Exception
                Threading.Thread.Sleep(50)
                ' "G:" starts the motion that was set up by the command above, and it is only sent
                ' after that command has been acknowledged.
                cmd = "G:"
                SerialPort1.WriteLine(cmd)
                Threading.Thread.Sleep(50)
                rt = ""
                rt = SerialPort1.ReadLine()
                If InStr(1, UCase(rt), "OK") = 0 Then Throw New Exception
                Threading.Thread.Sleep(50)
                If Wait_Ready() = False Then Throw New Exception
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Function Move(ByVal Value As Integer()) As Boolean
        Dim cmd As String
        Dim rt As String
        Dim sign(2) As String
        Try
            If SerialPort1.IsOpen Then
                ' The sign goes before "P" and the magnitude after it, so {-100, 50, 0} with only
                ' the first two axes checked gives the tail "-P100+P50".
                cmd = "M:" & GetAxisEnable()
                rt = ""
                ' The signs are dropped from a copy, so the caller's array keeps its values.
                Value = CType(Value.Clone(), Integer())
                For i = 0 To 2
                    ' Unchecked axes still get a sign and an absolute value, but nothing is added
                    ' to the command for them.
                    If Value(i) < 0 Then sign(i) = "-" Else sign(i) = "+"
                    ' Integer.MinValue makes Math.Abs throw and the move returns False.
                    Value(i) = Math.Abs(Value(i))
                    If pCheckBoxEnable(i).Checked Then rt &= sign(i) & "P" & Value(i).ToString
                Next
                cmd &= rt
                SerialPort1.WriteLine(cmd)
                Threading.Thread.Sleep(50)
                rt = ""
                rt = SerialPort1.ReadLine()
                If InStr(1, UCase(rt), "OK") = 0 Then Throw New Exception
                Threading.Thread.Sleep(50)
                cmd = "G:"
                SerialPort1.WriteLine(cmd)
                Threading.Thread.Sleep(50)
                rt = ""
                rt = SerialPort1.ReadLine()
                If InStr(1, UCase(rt), "OK") = 0 Then Throw New Exception
                Threading.Thread.Sleep(50)
                If Wait_Ready() = False Then Throw New Exception
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Builds the same sign and magnitude tail as Move, but behind "A:" instead of "M:", and also
    ''' works on a copy so the caller's array is left unchanged.
    ''' </summary>
    Function MoveAbs(ByVal Value As Integer()) As Boolean
        Dim cmd As String
        Dim rt As String
        Dim sign(2) As String
        Try
            If SerialPort1.IsOpen Then
                cmd = "A:" & GetAxisEnable()
                rt = ""
                Value = CType(Value.Clone(), Integer())
                For i = 0 To 2
                    If Value(i) < 0 Then sign(i) = "-" Else sign(i) = "+"
                    Value(i) = Math.Abs(Value(i))
                    If pCheckBoxEnable(i).Checked Then rt &= sign(i) & "P" & Value(i).ToString
                Next
                cmd &= rt
                SerialPort1.WriteLine(cmd)
                Threading.Thread.Sleep(50)
                rt = ""
                rt = SerialPort1.ReadLine()
                If InStr(1, UCase(rt), "OK") = 0 Then Throw New Exception
                Threading.Thread.Sleep(50)
                cmd = "G:"
                SerialPort1.WriteLine(cmd)
                Threading.Thread.Sleep(50)
                rt = ""
                rt = SerialPort1.ReadLine()
                If InStr(1, UCase(rt), "OK") = 0 Then Throw New Exception
                Threading.Thread.Sleep(50)
                If Wait_Ready() = False Then Throw New Exception
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Sends one "Q:" query and returns the upper-case first character of the sixth reply field; it
    ''' returns "" if the port is closed or the reply is too short.
    ''' </summary>
    Function GetBR() As String
        Dim BR As String
        Dim rt As String
        Dim Axis_Sta As String
        Dim s() As String = Nothing

        Try
            If SerialPort1.IsOpen Then
                ' Unlike the poll loop, this does not discard the input buffer first, so a reply
                ' left unread from an earlier command would be read here instead.
                SerialPort1.WriteLine("Q:")
                Threading.Thread.Sleep(50)
                rt = SerialPort1.ReadLine
                s = rt.Split(",")
                Axis_Sta = Mid(s(5), 1, 1).ToUpper
                BR = Axis_Sta
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return ""
        End Try
        Return BR
    End Function

    ''' <summary>
    ''' Axis is 1-based: Axis 1 returns field 0 of the status reply, and Axis 3 returns field 2.
    ''' </summary>
    Function GetPosition(ByVal Axis As Integer) As String
        Dim tmp As String = ""
        Dim rt As String
        Dim s() As String = Nothing

        Try
            If SerialPort1.IsOpen Then
                SerialPort1.WriteLine("Q:")
                Threading.Thread.Sleep(50)
                rt = SerialPort1.ReadLine
                s = rt.Split(",")
                ' An Axis below 1 or past the last reply field throws, and the Catch turns that
                ' into "".
                tmp = s(Axis - 1)
            End If
        Catch ex As Exception
            Return ""
        End Try
        ' With the port closed nothing is queried, and tmp is still "" when it is returned.
        Return tmp
    End Function

End Class
