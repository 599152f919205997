''' <summary>
''' Provides a window that operates a stage through a single StageController instance, held in SHRC
''' and shared by every handler. Loading the form collects the per-axis check boxes, position labels
''' and speed labels into arrays, so later code can address axes 0 to 2 by index. The communication
''' button connects, enables the axis controls that AxisCount selects, and fills the speed labels.
''' Each other button sends one command to the controller and turns a False return or any exception
''' into an "Error" message.
''' </summary>
Public Class Form1


    ' SHRC Class
    Dim SHRC As StageController = New StageController()

    'Current position display position
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '------------------------- Display value setting -----------------
        pCheckBoxEnable(0) = CheckBoxEnable_0
        pCheckBoxEnable(1) = CheckBoxEnable_1
        pCheckBoxEnable(2) = CheckBoxEnable_2
        pLabel_Position(0) = Label_Position_0
        pLabel_Position(1) = Label_Position_1
        pLabel_Position(2) = Label_Position_2
        pLabel_speed(0) = Label_Speed_0
        pLabel_speed(1) = Label_Speed_1
        pLabel_speed(2) = Label_Speed_2

    End Sub
    ''' <summary>
    ''' End stops the process at once, so form closing events are not raised.
    ''' </summary>
    Private Sub Button_Exit_Click(sender As Object, e As EventArgs) Handles Button_Exit.Click
        End
    End Sub

    Private Sub Button_Comm_Click(sender As Object, e As EventArgs) Handles Button_Comm.Click

        Try
            '----------- Communicate stage Execute ----------
            If (SHRC.Connect() = False) Then
                ' Throwing here sends a failed connection to the Catch block, so the label shows
                ' "Error" and no axis controls are enabled.
                Throw New System.Exception
            Else
                Label_Comm.Text = "ON"
            End If

            '---------- Enable the CheckBox for each axis ----------
            '-------------------------------------------------------
            If AxisCount = 0 Or AxisCount = 3 Or AxisCount = 4 Or AxisCount = 6 Then
                pCheckBoxEnable(0).Enabled = True
                GroupBox_0.Enabled = True
            End If

            If AxisCount = 1 Or AxisCount = 3 Or AxisCount = 5 Or AxisCount = 6 Then
                pCheckBoxEnable(1).Enabled = True
                GroupBox_1.Enabled = True
            End If

            If AxisCount = 2 Or AxisCount = 4 Or AxisCount = 5 Or AxisCount = 6 Then
                pCheckBoxEnable(2).Enabled = True
                GroupBox_2.Enabled = True
            End If

            '-------------------------------------------------------
            Dim SpeedText As String = ""
            ' GetSpeed fills SpeedText through its ByRef argument with comma-separated values,
            ' three per axis, read in order: axis 0, then axis 1, then axis 2.
            If (SHRC.GetSpeed(SpeedText) = False) Then
                Throw New System.Exception
            End If

            Dim Speeds() As String = SpeedText.Split(","c)

            For i = 0 To 2
                Dim m As Integer
                ' For example, axis index 1 reads Speeds(3), Speeds(4) and Speeds(5).
                m = i * 3
                ' An empty first field leaves that axis label unchanged. If the text has fewer
                ' than nine fields, indexing throws and the Catch block shows "Error".
                If Speeds(m) = "" Then
                Else
                    ' For example, the fields "100,500,200" for axis 0 display as "S100F500R200".
                    pLabel_speed(i).Text = "S" & Speeds(m) & "F" & Speeds(m + 1) & "R" & Speeds(m + 2)
                End If
            Next i

            ' Wait_Ready runs only when every step above succeeded, because any exception skips
            ' it.
            SHRC.Wait_Ready()
        Catch ex As Exception
            Label_Comm.Text = "Error"
        End Try
    End Sub

    Private Sub Button_SetSpeed_Click(sender As Object, e As EventArgs) Handles Button_SetSpeed.Click

        Dim Speed(2) As String
        Try
            Speed(0) = TextSpeed_S.Text
            Speed(1) = TextSpeed_F.Text
            Speed(2) = TextSpeed_R.Text
            ' The three text boxes are passed unchanged as S, F, R, and any check of their values
            ' happens inside SetSpeed.
            If SHRC.SetSpeed(Speed) = False Then
                Throw New System.Exception
            End If
        Catch ex As Exception
            MessageBox.Show("Error")
        End Try
    End Sub

    Private Sub Button_Origin_Click(sender As Object, e As EventArgs) Handles Button_Origin.Click

        Try
            If (SHRC.ReturnOrigin()) = False Then
                Throw New System.Exception
            End If
        Catch ex As Exception
            MessageBox.Show("Error")
        End Try
    End Sub

    Private Sub Button_Stop_Click(sender As Object, e As EventArgs) Handles Button_Stop.Click

        Try
            If (SHRC.StopStage()) = False Then
                Throw New System.Exception
            End If
        Catch ex As Exception
            MessageBox.Show("Error")
        End Try
    End Sub

    Private Sub Button_ReSet_Click(sender As Object, e As EventArgs) Handles Button_ReSet.Click

        Try
            If (SHRC.ResetPosition()) = False Then
                Throw New System.Exception
            End If
        Catch ex As Exception
            MessageBox.Show("Error")
        End Try
    End Sub

    Private Sub ButtonMove_Click(sender As Object, e As EventArgs) Handles ButtonMove.Click

        Try
            If RadioButton_Rel.Checked = True Or RadioButton_Abs.Checked = True Then
                Dim Distance(2) As Integer
                ' CInt throws on empty or non-numeric text, so no move is sent and the error
                ' message appears.
                Distance(0) = CInt(TextBox_Dist_0.Text)
                Distance(1) = CInt(TextBox_Dist_1.Text)
                Distance(2) = CInt(TextBox_Dist_2.Text)
                If RadioButton_Rel.Checked = True Then
                    If (SHRC.Move(Distance)) = False Then
                        Throw New System.Exception
                    End If
                Else
                    If (SHRC.MoveAbs(Distance)) = False Then
                        Throw New System.Exception
                    End If
                End If
            Else
                ' The else branch runs when no jog radio button is checked, so it jogs in the
                ' False direction.
                If RadioButton_Jog_P.Checked = True Then
                    If (SHRC.JOG(True)) = False Then
                        Throw New System.Exception
                    End If
                Else
                    If (SHRC.JOG(False)) = False Then
                        Throw New System.Exception
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error")
        End Try

    End Sub

End Class
