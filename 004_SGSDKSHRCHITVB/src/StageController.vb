' Drives a three-axis stage controller over a serial port using line-based text commands. Each
' operation writes one command, pauses 50 ms, reads one reply line and, for acknowledged commands,
' requires "OK" in that reply. Connect opens the port, checks the identity reply, reads the axis
' count and waits for idle. The motion commands (origin, stop, reset, jog, move, absolute move)
' then block in Wait_Ready, which polls position and status until all three axes report 0.
' Stop_Flg and WR_Doing let a StopStage call made during that polling be carried out inside the
' loop, and failures come back as False or an empty string instead of exceptions.
Imports System.IO.Ports

Public Class StageController
    Public SerialPort1 As New System.IO.Ports.SerialPort
    ''' <summary>
    ''' Set by StopStage while a wait is running. Wait_Ready checks it on every pass and clears it
    ''' on every exit.
    ''' </summary>
    Public Stop_Flg As Boolean = False
    ''' <summary>
    ''' True only while Wait_Ready is running. StopStage uses it to choose between flagging the loop
    ''' and sending its own stop command.
    ''' </summary>
    Public WR_Doing As Boolean = False

    ''' <summary>
    ''' Only configures the port (fixed COM3, 38400 baud, 8 data bits, no parity, one stop bit, no
    ''' handshake). The port is not opened until Connect.
    ''' </summary>
    Public Sub New()
        With SerialPort1
            .PortName = "COM3"
            .BaudRate = 38400
            .Parity = Parity.None
            .DataBits = 8
            .StopBits = StopBits.One
            .Handshake = Handshake.None
            ' WriteLine appends CR LF and ReadLine waits for it, so replies must end with CR LF.
            ' A reply that does not come within 3 s makes ReadLine throw, so the call fails.
            .NewLine = vbCrLf
            .ReadTimeout = 3000
        End With
    End Sub

    ''' <summary>
    ''' If the port is already open, the whole check is skipped and True is returned. Any failure
    ''' along the way closes the port and returns False.
    ''' </summary>
    Public Function Connect() As Boolean
        Try
            If SerialPort1.IsOpen = False Then
                SerialPort1.Open()

                Dim Rtn As String
                Dim Rtns() As String

                SerialPort1.WriteLine("*IDN?")
                ' The 50 ms pause before each ReadLine gives the device time to answer. ReadLine
                ' itself still waits up to ReadTimeout.
                System.Threading.Thread.Sleep(50)
                Rtn = SerialPort1.ReadLine()
                Rtns = Rtn.Split(",")

                ' The identity reply is split on commas, and its second field must equal the
                ' expected model string; for "a,b,c" that field is "b". A reply with no comma
                ' makes Rtns(1) out of range, which reaches Catch just like a mismatch.
                If Not Rtns(1) = "SHRC-203" Then
                    Throw New Exception
                End If

                If Not GetAxisCnt() Then
                    Throw New Exception
                End If

                ' Waiting for idle here means a successful Connect leaves every axis stopped.
                If Not Wait_Ready() Then Throw New Exception
            End If
        Catch ex As Exception
            SerialPort1.Close()
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Close is attempted whether or not the port is open, and False comes back only if Close
    ''' throws.
    ''' </summary>
    Public Function Disconnect() As Boolean
        Try
            SerialPort1.Close()
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Sets AxisCount from the device reply, or to -1 when the port is closed or any step fails.
    ''' </summary>
    Public Function GetAxisCnt() As Boolean
        Try
            If SerialPort1.IsOpen Then
                SerialPort1.WriteLine("?:AXIS")
                System.Threading.Thread.Sleep(50)
                Dim Rtn As String

                Rtn = SerialPort1.ReadLine()

                ' Only the first character of the reply is kept, so a reply of "3" yields "3",
                ' which is converted on assignment to AxisCount.
                AxisCount = Mid(Rtn, 1, 1)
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
    ''' Speed receives the raw reply line with no parsing, and it is left untouched when the call
    ''' fails.
    ''' </summary>
    Public Function GetSpeed(ByRef Speed As String) As Boolean
        Try
            If SerialPort1.IsOpen Then
                Dim Cmd As String

                Cmd = "?:D"
                SerialPort1.WriteLine(Cmd)
                System.Threading.Thread.Sleep(50)

                Dim Rtn As String

                Rtn = SerialPort1.ReadLine()

                Speed = Rtn
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Keeps polling until every axis reports idle or a stop request is handled. It returns True in
    ''' both cases and False on any serial error or short reply.
    ''' </summary>
    Public Function Wait_Ready() As Boolean
        Dim i As Integer, j As Integer
        Dim Select_Enable As String = ""
        Dim Cmd As String, Rtn As String
        Dim Rtns() As String = Nothing

        Try
            If SerialPort1.IsOpen Then
                WR_Doing = True

                While True
                    ' DoEvents lets other UI code, such as a StopStage call, run between polls and
                    ' set Stop_Flg.
                    System.Windows.Forms.Application.DoEvents()

                    If Stop_Flg = True Then
                        ' Dropping unread input keeps the next ReadLine paired with the command
                        ' just sent.
                        SerialPort1.DiscardInBuffer()

                        If Not GetAxisEnable(Select_Enable) Then
                            Throw New Exception
                        End If

                        ' The stop branch sends "L:" for the selected axes, requires "OK", then
                        ' leaves the loop. It returns True without polling until motion has ended.
                        Cmd = "L:" & Select_Enable
                        SerialPort1.WriteLine(Cmd)
                        System.Threading.Thread.Sleep(50)
                        Rtn = SerialPort1.ReadLine()

                        If InStr(1, UCase(Rtn), "OK") = 0 Then
                            Throw New Exception
                        End If
                        Exit While
                    Else
                        SerialPort1.DiscardInBuffer()
                        SerialPort1.WriteLine("Q:")
                        System.Threading.Thread.Sleep(50)
                        Rtn = SerialPort1.ReadLine()
                        ' The position reply is split on commas, and its first three fields fill
                        ' the three position labels. A reply with fewer fields throws, so the wait
                        ' returns False.
                        Rtns = Rtn.Split(",")
                        For i = 0 To 2
                            pLabel_Position(i).Text = Rtns(i)
                        Next

                        System.Windows.Forms.Application.DoEvents()

                        ' Each of the first three status fields that is not "0" counts as busy.
                        ' For example, "0,1,0" gives j = 1 and the loop polls again, while "0,0,0"
                        ' gives 0 and returns True.
                        SerialPort1.WriteLine("!:")
                        System.Threading.Thread.Sleep(50)
                        Rtn = SerialPort1.ReadLine()
                        Rtns = Rtn.Split(",")
                        j = 0
                        For i = 0 To 2
                            If Not Rtns(i) = "0" Then
                                j = j + 1
                            End If
                        Next

                        If j = 0 Then
                            Return True
                        End If
                    End If
                End While
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        Finally
            ' Both flags are reset on every exit path, including the returns inside the loop and
            ' exceptions. This keeps a stop request from carrying over into the next wait.
            Stop_Flg = False
            WR_Doing = False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Sends one "D:" command per checked axis among the first three, using the 1-based axis number
    ''' followed by all three speed values. With axis index 1 checked and Speed
    ''' {"100","1000","200"}, the command is "D:2,100,1000,200". It stops at the first reply without
    ''' "OK", and axes already sent keep their new speed. There is no wait for idle.
    ''' </summary>
    Public Function SetSpeed(Speed() As String) As Boolean
        Try
            If SerialPort1.IsOpen Then
                Dim i As Integer, Cmd As String, Rtn As String

                Cmd = "D:"

                For i = 0 To 2
                    If pCheckBoxEnable(i).Checked Then
                        Cmd = Cmd & (i + 1).ToString & "," & Speed(0) & "," & Speed(1) & "," & Speed(2)

                        SerialPort1.WriteLine(Cmd)
                        System.Threading.Thread.Sleep(50)

                        Rtn = SerialPort1.ReadLine()

                        If InStr(1, UCase(Rtn), "OK") = 0 Then
                            Throw New Exception
                        End If

                        System.Threading.Thread.Sleep(50)
                        ' Resetting the prefix keeps the next axis's command from being appended
                        ' to this one.
                        Cmd = "D:"
                    End If
                Next
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Sends "H:" with the axis selection from GetAxisEnable, requires "OK", then blocks in
    ''' Wait_Ready until the stage is idle.
    ''' </summary>
    Public Function ReturnOrigin() As Boolean
        Dim Cmd As String, Rtn As String
        Dim Select_Enable As String = ""

        Try
            If SerialPort1.IsOpen Then
                If Not GetAxisEnable(Select_Enable) Then
                    Throw New Exception
                End If

                Cmd = "H:" & Select_Enable
                SerialPort1.WriteLine(Cmd)
                System.Threading.Thread.Sleep(50)

                Rtn = SerialPort1.ReadLine()

                If InStr(1, UCase(Rtn), "OK") = 0 Then
                    Throw New Exception
                End If

                System.Threading.Thread.Sleep(50)
                If Not Wait_Ready() Then Throw New Exception
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' During a wait, only the flag is set and True is returned at once, because the running
    ''' Wait_Ready loop sends the stop. Otherwise this method sends "L:" itself and then waits for
    ''' idle.
    ''' </summary>
    Public Function StopStage() As Boolean
        Dim Cmd As String, Rtn As String
        Dim Select_Enable As String = ""

        If WR_Doing Then
            Stop_Flg = True
            Return True
        End If


        Try
            If SerialPort1.IsOpen Then
                If Not GetAxisEnable(Select_Enable) Then
                    Throw New Exception
                End If

                Cmd = "L:" & Select_Enable
                SerialPort1.WriteLine(Cmd)
                System.Threading.Thread.Sleep(50)

                Rtn = SerialPort1.ReadLine()

                If InStr(1, UCase(Rtn), "OK") = 0 Then
                    Throw New Exception
                End If

                System.Threading.Thread.Sleep(50)
                If Not Wait_Ready() Then Throw New Exception
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Sends "L:E" whatever axes are selected, and does not go through Stop_Flg, so the command is
    ''' written immediately even while another wait is running.
    ''' </summary>
    Public Function StopStageEmergency() As Boolean
        Try
            If SerialPort1.IsOpen Then
                Dim Cmd As String, Rtn As String

                Cmd = "L:E"
                SerialPort1.WriteLine(Cmd)
                System.Threading.Thread.Sleep(50)

                Rtn = SerialPort1.ReadLine()

                If InStr(1, UCase(Rtn), "OK") = 0 Then
                    Throw New Exception
                End If

                System.Threading.Thread.Sleep(50)
                If Not Wait_Ready() Then Throw New Exception
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Sends "R:" for the selected axes, requires "OK", then waits for idle like the other motion
    ''' commands.
    ''' </summary>
    Public Function ResetPosition() As Boolean
        Dim Cmd As String, Rtn As String
        Dim Select_Enable As String = ""

        Try
            If SerialPort1.IsOpen Then
                If Not GetAxisEnable(Select_Enable) Then
                    Throw New Exception
                End If

                Cmd = "R:" & Select_Enable
                SerialPort1.WriteLine(Cmd)
                System.Threading.Thread.Sleep(50)

                Rtn = SerialPort1.ReadLine()

                If InStr(1, UCase(Rtn), "OK") = 0 Then
                    Throw New Exception
                End If

                System.Threading.Thread.Sleep(50)
                If Not Wait_Ready() Then Throw New Exception
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Dir True jogs in the + direction and False in the - direction, for the axes chosen by
    ''' GetAxisEnable.
    ''' </summary>
    Public Function JOG(Dir As Boolean) As Boolean
        Dim Cmd As String, Rtn As String, sDir As String
        Dim Select_Enable As String = ""

        Try
            If SerialPort1.IsOpen Then
                If Not GetAxisEnable(Select_Enable) Then
                    Throw New Exception
                End If
                If Dir Then
                    sDir = "+"
                Else
                    sDir = "-"
                End If
                ' Each "1" in Select_Enable becomes the sign and each "0" is dropped, so "1,0,1"
                ' becomes "+,,+" for a positive jog.
                Select_Enable = Select_Enable.Replace("1", sDir)
                Select_Enable = Select_Enable.Replace("0", "")

                Cmd = "J:" & Select_Enable
                SerialPort1.WriteLine(Cmd)
                System.Threading.Thread.Sleep(50)

                Rtn = ""
                Rtn = SerialPort1.ReadLine()

                If InStr(1, UCase(Rtn), "OK") = 0 Then
                    Throw New Exception
                End If

                If Not Wait_Ready() Then Throw New Exception
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Builds "M:" followed by three comma-separated fields, filling in the value only for checked
    ''' axes and leaving the others empty. With only axes 1 and 3 checked and Value {100,200,-50},
    ''' the command is "M:100,,-50". It requires "OK", then waits for idle.
    ''' </summary>
    Public Function Move(Value() As Integer) As Boolean
        Dim i As Integer, Cmd As String, Rtn As String

        Try
            If SerialPort1.IsOpen Then
                Cmd = "M:"

                For i = 0 To 2
                    If pCheckBoxEnable(i).Checked Then
                        Cmd = Cmd & Value(i).ToString()
                    End If

                    If i < 2 Then
                        Cmd = Cmd & ","
                    End If
                Next

                SerialPort1.WriteLine(Cmd)
                System.Threading.Thread.Sleep(50)

                Rtn = ""
                Rtn = SerialPort1.ReadLine()

                If InStr(1, UCase(Rtn), "OK") = 0 Then
                    Throw New Exception
                End If

                If Not Wait_Ready() Then Throw New Exception
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Builds the command exactly as Move does but with the "A:" prefix, so unchecked axes become
    ''' empty fields. It also requires "OK" and then waits for idle.
    ''' </summary>
    Public Function MoveAbs(Value() As Integer) As Boolean
        Dim i As Integer, Cmd As String, Rtn As String

        Try
            If SerialPort1.IsOpen Then
                Cmd = "A:"

                For i = 0 To 2
                    If pCheckBoxEnable(i).Checked Then
                        Cmd = Cmd & Value(i).ToString()
                    End If

                    If i < 2 Then
                        Cmd = Cmd & ","
                    End If
                Next

                SerialPort1.WriteLine(Cmd)
                System.Threading.Thread.Sleep(50)

                Rtn = ""
                Rtn = SerialPort1.ReadLine()

                If InStr(1, UCase(Rtn), "OK") = 0 Then
                    Throw New Exception
                End If

                If Not Wait_Ready() Then Throw New Exception
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Queries status for one axis with "!:" plus its number and maps a reply of exactly "0" to "R"
    ''' and any other reply to "B". A closed port or a serial error returns "".
    ''' </summary>
    Public Function GetBR(Axis As Integer) As String
        Dim Cmd As String, Rtn As String
        Dim Result As String
        Result = ""
        Rtn = ""

        Try
            If SerialPort1.IsOpen Then
                Cmd = "!:" & Axis.ToString()

                SerialPort1.WriteLine(Cmd)
                System.Threading.Thread.Sleep(50)

                Rtn = SerialPort1.ReadLine()

                If Rtn = "0" Then
                    Result = "R"
                Else
                    Result = "B"
                End If
            End If
        Catch ex As Exception
            Return ""
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Axis is 1-based and selects field Axis-1 of the "Q:" reply, so Axis 2 with the reply
    ''' "10,20,30" gives "20". An out-of-range axis, a short reply or a closed port returns "".
    ''' </summary>
    Public Function GetPosition(Axis As Integer) As String
        Dim Cmd As String, Rtn As String
        Dim Result As String
        Dim Rtns() As String = Nothing

        Result = ""

        Try
            If SerialPort1.IsOpen Then
                Cmd = "Q:"

                SerialPort1.WriteLine(Cmd)
                System.Threading.Thread.Sleep(50)

                Rtn = SerialPort1.ReadLine()
                Rtns = Rtn.Split(",")

                Result = Rtns(Axis - 1)
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return ""
        End Try

        Return Result
    End Function

End Class
