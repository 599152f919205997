' Drives a multi-axis stage over a serial line with a text command protocol. Each public method
' builds a command, writes it as a CRLF-terminated line, pauses 50 ms and parses the reply,
' returning False or an empty string when the port is closed or any step throws. Connect must run
' first: it opens the port and stores DeviceCount, which later methods use to know how many reply
' lines or characters to expect. Motion commands target the axes whose pCheckBoxEnable box is
' checked, then block in Wait_Ready until every device reports ready. Stop_Flg and WR_Doing link
' Wait_Ready and StopStage, so a stop requested during polling ends the loop instead of sending a
' second command.
Imports System.IO.Ports

Public Class StageController

    ''' <summary>
    ''' Shared by every method; the constructor sets its parameters, and only Connect opens it.
    ''' </summary>
    Public SerialPort1 As New SerialPort
    ''' <summary>
    ''' Set by StopStage while Wait_Ready is polling; Wait_Ready checks it on each pass, sends LE:A
    ''' instead of the next poll, and clears it in its Finally block.
    ''' </summary>
    Public Stop_Flg As Boolean = False
    ''' <summary>
    ''' True only while Wait_Ready is running; StopStage reads it to choose between raising Stop_Flg
    ''' and sending its own stop command.
    ''' </summary>
    Public WR_Doing As Boolean = False

    Public Sub New()
        ' Fixed settings: COM3, 38400 baud, 8 data bits, no parity, one stop bit, no handshake.
        SerialPort1.PortName = "COM3"
        SerialPort1.BaudRate = 38400
        SerialPort1.Parity = Parity.None
        SerialPort1.DataBits = 8
        SerialPort1.StopBits = StopBits.One
        SerialPort1.Handshake = Handshake.None
        ' With CR LF as NewLine, WriteLine ends every command with CR LF and ReadLine returns text
        ' up to it.
        SerialPort1.NewLine = vbCrLf
        ' A reply that does not come within 3 s makes ReadLine throw, so the call fails.
        SerialPort1.ReadTimeout = 3000
    End Sub

    'COM-Port Connect
    ''' <summary>
    ''' シリアルポート接続及びデバイス数取得
    ''' </summary>
    ''' <returns>
    ''' 0: 失敗
    ''' 1: 成功</returns>
    Public Function Connect() As Boolean
        Try
            ' An already open port skips the handshake, and the method returns True without
            ' touching DeviceCount.
            If (SerialPort1.IsOpen = False) Then
                SerialPort1.Open()
                SerialPort1.WriteLine("#CONNECT:")
                System.Threading.Thread.Sleep(50)
                Dim s As String = SerialPort1.ReadLine()
                ' A reply of "OK,3", for example, gives DeviceCount 3; any other first field, a
                ' missing second field or a non-numeric count ends in the Catch.
                Dim aryString() As String = s.Split(","c)
                If (aryString(0) = "OK") Then
                    DeviceCount = CInt(aryString(1))
                    Wait_Ready()
                Else
                    Throw New Exception
                End If
            End If
        Catch ex As Exception
            ' Closing on failure leaves the port shut, so the next Connect call repeats the open
            ' and the handshake.
            SerialPort1.Close()
            Return False
        End Try
        Return True
    End Function

    'COM-Port Disconnect
    ''' <summary>
    ''' シリアルポート切断
    ''' </summary>
    ''' <returns>
    ''' 0: 失敗
    ''' 1: 成功</returns>
    Public Function Disconnect() As Boolean
        Try
            SerialPort1.Close()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    'Get Speed Parameter
    ''' <summary>
    ''' 速度パラメータの取得
    ''' </summary>
    ''' <param name="DevNo">デバイス番号</param>
    ''' <param name="Speed">出力速度パラメータ</param>
    ''' <returns>
    ''' 0: 失敗
    ''' 1: 成功</returns>
    Public Function GetSpeed(ByVal DevNo As Integer, ByRef Speed As String) As Boolean
        Try
            If (SerialPort1.IsOpen) Then
                Dim s As String
                ' Device number goes in the middle: DevNo 2 sends "?:D,2,D".
                s = "?:D," & DevNo.ToString() & ",D"
                SerialPort1.WriteLine(s)
                System.Threading.Thread.Sleep(50)
                s = SerialPort1.ReadLine()
                Dim aryString() As String = s.Split(","c)
                ' The first three reply fields are relabelled, so "100,500,200" gives
                ' "S100F500R200"; a reply with fewer than three fields throws, and Speed is set to
                ' "".
                s = "S" + aryString(0) + "F" + aryString(1) + "R" + aryString(2)
                Speed = s
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Speed = ""
            Return False
        End Try
        Return True
    End Function

    'Get Value
    Private Function Get_Value(ByVal Num As Integer) As String
        ' Reads Num reply lines, one per device, and joins the third comma field of each with
        ' commas: lines "x,y,10" and "x,y,20" with Num 2 give "10,20". Num 0 gives "". Any
        ' failure, including a timeout on a later line, drops the fields already read and returns
        ' "".
        Dim str As String = ""
        Dim aryStr() As String
        Dim RetStr As String = ""
        Try
            If SerialPort1.IsOpen Then
                For i = 1 To Num
                    ' Lets queued UI events run between lines while the read loop holds the
                    ' calling thread.
                    System.Windows.Forms.Application.DoEvents()
                    str = SerialPort1.ReadLine()
                    str = str.TrimEnd()
                    aryStr = str.Split(","c)
                    RetStr += aryStr(2)
                    ' A comma goes between fields only, never after the last one.
                    If (Num <> 1) Then
                        If (i <> Num) Then RetStr += ","
                    End If
                    System.Threading.Thread.Sleep(50)
                Next
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return ""
        End Try
        Return RetStr
    End Function

    'Wait Ready
    ''' <summary>
    ''' 電源投入時やコマンド送信時のアイドリング状態遷移を確認する（!コマンドによる初期化）
    ''' </summary>
    ''' <returns>
    ''' 0: 失敗
    ''' 1: 成功</returns>
    Public Function Wait_Ready() As Boolean
        Dim str As String
        Dim StrRet As String
        Dim StrAry() As String = Nothing
        Try
            If (SerialPort1.IsOpen) Then

                Do
                    WR_Doing = True
                    ' DoEvents here, in Get_Value and below lets UI events run, which is how a
                    ' StopStage call can set Stop_Flg while this loop is active.
                    System.Windows.Forms.Application.DoEvents()
                    If (Stop_Flg) Then
                        ' Dropping stale input before each command makes Get_Value read only the
                        ' replies to that command.
                        SerialPort1.DiscardInBuffer()
                        str = "LE:A"
                        SerialPort1.WriteLine(str)
                        System.Threading.Thread.Sleep(50)
                        ' One reply per device is read for LE:A, then the loop ends without a
                        ' ready check.
                        StrRet = Get_Value(DeviceCount)
                        Exit Do
                    End If

                    SerialPort1.DiscardInBuffer()
                    str = "Q:A"
                    SerialPort1.WriteLine(str)
                    System.Threading.Thread.Sleep(50)
                    StrRet = Get_Value(DeviceCount)
                    StrAry = StrRet.Split(","c)
                    Dim Count As Integer = 0
                    ' Each enabled box takes the reply field of its own device. A box checked
                    ' beyond DeviceCount makes the index throw, and Wait_Ready returns False.
                    For i As Integer = 0 To 2
                        If (pCheckBoxEnable(i).Checked = True) Then
                            pLabel_Position(i).Text = StrAry(i)
                        End If
                    Next i
                    System.Windows.Forms.Application.DoEvents()

                    SerialPort1.DiscardInBuffer()
                    str = "!:A"
                    SerialPort1.WriteLine(str)
                    System.Threading.Thread.Sleep(50)
                    StrRet = Get_Value(DeviceCount)
                    StrAry = StrRet.Split(","c)

                    ' The loop ends only when every device field equals "R". With DeviceCount 3
                    ' and fields R,R,B it polls again. A failed read yields "", so with more than
                    ' one device StrAry(1) throws and the method returns False.
                    Count = 0
                    For i As Integer = 0 To DeviceCount - 1
                        If (StrAry(i) = "R") Then Count += 1
                    Next i
                    If (Count = DeviceCount) Then
                        Exit Do
                    End If

                Loop

            Else
                Throw New Exception
            End If

        Catch ex As Exception
            Return False
        Finally
            ' Both flags are reset on every exit path, including exceptions, so a later StopStage
            ' sends its own command.
            Stop_Flg = False
            WR_Doing = False
        End Try
        Return True
    End Function

    '原点復帰（スピードパラメータは上書き）
    ''' <summary>
    ''' 原点復帰（スピードパラメータは上書き）
    ''' </summary>
    ''' <returns>
    ''' 0: 失敗
    ''' 1: 成功</returns>
    Public Function ReturnOrigin() As Boolean
        Try
            If (SerialPort1.IsOpen) Then
                Dim s As String = "H:D"
                ' Axis list comes from DeviceString; an empty result aborts before anything is
                ' written.
                Dim d As String = DeviceString()
                If (d = "") Then Throw New Exception
                s += d
                SerialPort1.WriteLine(s)
                System.Threading.Thread.Sleep(50)
                d = ""
                d = SerialPort1.ReadLine()
                ' Requires "OK" in the two characters at 4 + 2*(DeviceCount-1): index 4 for one
                ' device, 8 for three. A shorter reply makes Substring throw, and the method
                ' returns False.
                Dim index As Integer = 4 + 2 * (DeviceCount - 1)
                s = d.Substring(index, 2)
                If (s <> "OK") Then
                    Throw New Exception
                End If
                ' Fixed pause before readiness polling. The result of Wait_Ready is not used, so
                ' True reflects only the acknowledgement.
                System.Threading.Thread.Sleep(2500)
                Wait_Ready()
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    'Set Speed
    ''' <summary>
    ''' 速度パラメータの設定
    ''' </summary>
    ''' <param name="Speed"></param>
    ''' <returns>
    ''' 0: 失敗
    ''' 1: 成功</returns>
    Public Function SetSpeed(ByVal Speed() As String) As Boolean
        Try
            If (SerialPort1.IsOpen) Then
                Dim s As String = "D:D"
                For i = 0 To 2
                    If (pCheckBoxEnable(i).Checked = True) Then
                        ' Every checked axis gets the same three values. Axes 1 and 3 with Speed
                        ' {"100","1000","200"} give "D:D,1,100,1000,200,3,100,1000,200". Speed
                        ' needs at least three elements, or the index throws.
                        s = s & "," & (i + 1).ToString & "," & Speed(0) & "," & Speed(1) & "," & Speed(2)
                    End If
                Next
                SerialPort1.WriteLine(s)
                System.Threading.Thread.Sleep(50)
                ' Replies are read to consume them but are not inspected, so the result shows only
                ' that the write and the reads completed.
                Dim d As String = Get_Value(DeviceCount)
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    'Stop
    ''' <summary>
    ''' 現在の指令位置を確定後に減速停止（ステージは減速移動）
    ''' </summary>
    ''' <returns>
    ''' 0: 失敗
    ''' 1: 成功</returns>
    Public Function StopStage() As Boolean
        ' While Wait_Ready is looping, only the flag is raised and True comes back at once; the
        ' stop command itself goes out from Wait_Ready on its next pass.
        If (WR_Doing) Then
            Stop_Flg = True
            Return True
        End If
        Try
            If (SerialPort1.IsOpen) Then
                Dim s As String = "L:D"
                For i = 0 To 2
                    If (pCheckBoxEnable(i).Checked = True) Then
                        ' Axes 1 and 2 checked give "L:D,1,2"; with none checked, the bare "L:D"
                        ' is sent.
                        s += "," + (i + 1).ToString
                    End If
                Next
                SerialPort1.WriteLine(s)
                System.Threading.Thread.Sleep(50)
                Dim counter As String = Get_Value(DeviceCount)
                System.Threading.Thread.Sleep(1500)
                Wait_Ready()
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    'EStop
    ''' <summary>
    ''' 非常停止
    ''' </summary>
    ''' <returns>
    ''' 0: 失敗
    ''' 1: 成功</returns>
    Public Function StopStageEmergency() As Boolean
        Try
            If (SerialPort1.IsOpen) Then
                ' EL:A is sent without an axis list, unlike the L:D stop, and it bypasses the
                ' Stop_Flg path even if Wait_Ready is looping.
                Dim s As String = "EL:A"
                SerialPort1.WriteLine(s)
                System.Threading.Thread.Sleep(50)
                Dim counter As String = Get_Value(DeviceCount)
                System.Threading.Thread.Sleep(2500)
                Wait_Ready()
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    'Reset Pos
    ''' <summary>
    ''' 指令パルスカウンタ、機械的な移動量（正確に表現される現在位置ではない）を0とする
    ''' </summary>
    ''' <returns>
    ''' 0:失敗
    ''' 1: 成功</returns>
    Public Function ResetPosition() As Boolean
        Try
            If (SerialPort1.IsOpen) Then
                Dim s As String = "R:D"
                For i = 0 To 2
                    If (pCheckBoxEnable(i).Checked = True) Then
                        ' Same axis-list form as StopStage, e.g. "R:D,1,3". The pause and
                        ' Wait_Ready follow as in the other commands.
                        s += "," + (i + 1).ToString
                    End If
                Next
                SerialPort1.WriteLine(s)
                System.Threading.Thread.Sleep(50)
                Dim counter As String = Get_Value(DeviceCount)
                System.Threading.Thread.Sleep(1000)
                Wait_Ready()
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    'JOG
    ''' <summary>
    ''' JOG動作
    ''' </summary>
    ''' <param name="Dir">false: - , true: +</param>
    ''' <returns>
    ''' 0: 失敗
    ''' 1: 成功</returns>
    Public Function JOG(ByVal Dir As Boolean) As Boolean
        Try
            If (SerialPort1.IsOpen) Then
                Dim s As String = "J:D"
                Dim d, Direct As String
                ' Every checked axis jogs in the same direction: Dir True with axes 1 and 2 gives
                ' "J:D,1,+,2,+".
                If (Dir) Then Direct = "+" Else Direct = "-"
                For i = 0 To 2
                    If (pCheckBoxEnable(i).Checked = True) Then
                        s += "," + (i + 1).ToString + "," + Direct
                    End If
                Next
                SerialPort1.WriteLine(s)
                System.Threading.Thread.Sleep(50)
                d = ""
                d = SerialPort1.ReadLine()
                Dim index As Integer = 4 + 2 * (DeviceCount - 1)
                ' Same acknowledgement check as ReturnOrigin: position 4 + 2*(DeviceCount-1) must
                ' read "OK".
                s = d.Substring(index, 2)
                If (s <> "OK") Then
                    Throw New Exception
                End If
                System.Threading.Thread.Sleep(500)
                Wait_Ready()
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    'Move
    ''' <summary>
    ''' 相対距離移動
    ''' </summary>
    ''' <param name="Value">相対距離移動量[pulse]</param>
    ''' <returns>
    ''' 0: 失敗
    ''' 1: 成功</returns>
    Public Function Move(ByVal Value() As Integer) As Boolean
        Try
            If (SerialPort1.IsOpen) Then
                Dim s As String = "M:D"
                For i = 0 To 2
                    If (pCheckBoxEnable(i).Checked = True) Then
                        ' Value is indexed by box position, not by the order of the checked axes.
                        ' Value {100,0,-50} with axes 1 and 3 gives "M:D,1,100,3,-50", so Value
                        ' needs an element for every checked box.
                        s = s & "," & (i + 1).ToString & "," & Value(i).ToString
                    End If
                Next
                SerialPort1.WriteLine(s)
                System.Threading.Thread.Sleep(50)
                Dim d As String = ""
                d = SerialPort1.ReadLine()
                Dim index As Integer = 4 + 2 * (DeviceCount - 1)
                s = d.Substring(index, 2)
                If (s <> "OK") Then
                    Throw New Exception
                End If
                System.Threading.Thread.Sleep(1000)
                Wait_Ready()
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    'Absolute Move
    ''' <summary>
    ''' 絶対位置決め
    ''' </summary>
    ''' <param name="Value">絶対位置[pulse]</param>
    ''' <returns>
    ''' 0: 失敗
    ''' 1: 成功</returns>
    Public Function MoveAbs(ByVal Value() As Integer) As Boolean
        Try
            If (SerialPort1.IsOpen) Then
                Dim s As String = "A:D"
                For i = 0 To 2
                    If (pCheckBoxEnable(i).Checked = True) Then
                        ' Builds the same command form as Move, with absolute targets, e.g.
                        ' "A:D,2,500" for axis 2 alone.
                        s = s & "," & (i + 1).ToString & "," & Value(i).ToString
                    End If
                Next
                SerialPort1.WriteLine(s)
                System.Threading.Thread.Sleep(50)
                Dim d As String = ""
                d = SerialPort1.ReadLine()
                Dim index As Integer = 4 + 2 * (DeviceCount - 1)
                ' Uses the same "OK" check at 4 + 2*(DeviceCount-1) as Move.
                s = d.Substring(index, 2)
                If (s <> "OK") Then
                    Throw New Exception
                End If
                System.Threading.Thread.Sleep(1000)
                Wait_Ready()
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    'Get BR Status
    ''' <summary>
    ''' BR状態を確認する
    ''' </summary>
    ''' <param name="Axis"></param>
    ''' <returns>
    ''' BR状態を返す（失敗時は""）</returns>
    Public Function GetBR(ByVal Axis As Integer) As String
        Dim Str As String = ""
        Dim Str2 As String = ""
        Dim aryString() As String = Nothing
        Dim Ret As String = ""
        Try
            If (SerialPort1.IsOpen) Then
                ' Queries one device by number and returns the reply's third field unchanged. A
                ' reply with fewer than three fields, a timeout or a closed port returns "".
                Str = "!:D," + Axis.ToString
                SerialPort1.WriteLine(Str)
                System.Threading.Thread.Sleep(50)
                Str2 = SerialPort1.ReadLine()
                aryString = Str2.Split(","c)
                Ret = aryString(2)
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return ""
        End Try
        Return Ret
    End Function

    'Get position
    ''' <summary>
    ''' 現在位置の読込み
    ''' </summary>
    ''' <param name="Axis">軸指定</param>
    ''' <returns>現在位置を返す（失敗時は""）</returns>
    Public Function GetPosition(ByVal Axis As Integer) As String
        Dim Str As String = ""
        Dim Str2 As String = ""
        Dim aryString() As String = Nothing
        Dim Ret As String = ""
        Try
            If (SerialPort1.IsOpen) Then
                ' Same single-device request and third-field parse as GetBR, using the Q command
                ' that Wait_Ready sends to all devices.
                Str = "Q:D," + Axis.ToString
                SerialPort1.WriteLine(Str)
                System.Threading.Thread.Sleep(50)
                Str2 = SerialPort1.ReadLine()
                aryString = Str2.Split(","c)
                Ret = aryString(2)
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Return ""
        End Try
        Return Ret
    End Function
End Class
