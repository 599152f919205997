''' <summary>
''' A window drives a stage controller through the one SHRC instance. Load must run first, because
''' it fills the shared arrays that the other handlers index with 0 to 2. The Comm button connects,
''' enables the axis panels that suit AxisCount, and fills the speed labels from a comma-separated
''' reply. The other buttons each call one controller method. A False result is thrown as an
''' exception and caught in the same handler, so the user sees only "Error".
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Every handler uses this one instance, which is created together with the form.
    ''' </summary>
    Private SHRC As New StageController
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Slot 0, 1 and 2 of each array stand for the first, second and third axis, which lets the
        ' Comm handler reach the right controls by index.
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
    ''' End stops the program at once, without raising the form's closing events.
    ''' </summary>
    Private Sub Button_Exit_Click(sender As Object, e As EventArgs) Handles Button_Exit.Click
        End
    End Sub

    Private Sub Button_Comm_Click(sender As Object, e As EventArgs) Handles Button_Comm.Click
        Dim SpeedText As String = ""
        Try
            ' Any failure from here on, such as a False from Connect or GetSpeed or too few speed
            ' fields, lands in the Catch and shows "Error". Panels that were already enabled stay
            ' enabled.
            If SHRC.Connect = False Then Throw New System.Exception
            Label_Comm.Text = "ON"
            ' Each AxisCount code enables a fixed set of axis panels: the first for 0, 3, 4 and 6,
            ' the second for 1, 3, 5 and 6, the third for 2, 4, 5 and 6.
            If AxisCount = 0 OrElse AxisCount = 3 OrElse AxisCount = 4 OrElse AxisCount = 6 Then
                pCheckBoxEnable(0).Enabled = True
                GroupBox_0.Enabled = True
            End If
            If AxisCount = 1 OrElse AxisCount = 3 OrElse AxisCount = 5 OrElse AxisCount = 6 Then
                pCheckBoxEnable(1).Enabled = True
                GroupBox_1.Enabled = True
            End If
            If AxisCount = 2 OrElse AxisCount = 4 OrElse AxisCount = 5 OrElse AxisCount = 6 Then
                pCheckBoxEnable(2).Enabled = True
                GroupBox_2.Enabled = True
            End If

            If SHRC.GetSpeed(SpeedText) = False Then Throw New System.Exception
            Dim Speeds() As String = SpeedText.Split(","c)
            ' FieldIndex moves on only when an axis takes a field, so the comma-separated fields go
            ' to the axes in order. For example, with AxisCount 4 the reply "a,b" gives the first
            ' axis "a", skips the second and gives the third "b".
            Dim FieldIndex As Integer = 0
            Dim AxisIndex As Integer = 0
            ' For AxisCount 0 to 6, the conditions below are the complements of the sets in the
            ' comment above, so only enabled axes take a speed field. With AxisCount 0, the first
            ' axis takes field 0 and the other two are skipped.
            While AxisIndex <= 2
                If AxisIndex = 0 Then
                    If Not (AxisCount = 1 OrElse AxisCount = 2 OrElse AxisCount = 5) Then
                        ' If the reply has fewer fields than the axes that take one, this indexing
                        ' throws and the Catch reports "Error".
                        pLabel_speed(AxisIndex).Text = Speeds(FieldIndex)
                        FieldIndex += 1
                    End If
                Else
                    If AxisIndex = 1 Then
                        If Not (AxisCount = 0 OrElse AxisCount = 2 OrElse AxisCount = 4) Then
                            pLabel_speed(AxisIndex).Text = Speeds(FieldIndex)
                            FieldIndex += 1
                        End If
                    ElseIf Not (AxisCount = 0 OrElse AxisCount = 1 OrElse AxisCount = 3) Then
                        pLabel_speed(AxisIndex).Text = Speeds(FieldIndex)
                        FieldIndex += 1
                    End If
                End If
                AxisIndex += 1
            End While
            ' Wait_Ready runs only after every speed label is filled, and its result is not
            ' checked.
            SHRC.Wait_Ready()
        Catch ex As Exception
            Label_Comm.Text = "Error"
        End Try
    End Sub

    Private Sub Button_SetSpeed_Click(sender As Object, e As EventArgs) Handles Button_SetSpeed.Click
        ' Speed(2) declares three slots, 0 to 2, filled in the order S, F, R. The text goes to
        ' SetSpeed without being parsed.
        Dim Speed(2) As String
        Try
            Speed(0) = TextSpeed_S.Text
            Speed(1) = TextSpeed_F.Text
            Speed(2) = TextSpeed_R.Text
            If SHRC.SetSpeed(Speed) = False Then Throw New System.Exception
        Catch ex As Exception
            MessageBox.Show("Error")
        End Try
    End Sub

    Private Sub Button_Origin_Click(sender As Object, e As EventArgs) Handles Button_Origin.Click
        Try
            If SHRC.ReturnOrigin() = False Then Throw New System.Exception
        Catch ex As Exception
            MessageBox.Show("Error")
        End Try
    End Sub

    Private Sub Button_Stop_Click(sender As Object, e As EventArgs) Handles Button_Stop.Click
        Try
            If SHRC.StopStage() = False Then Throw New System.Exception
        Catch ex As Exception
            MessageBox.Show("Error")
        End Try
    End Sub

    Private Sub Button_ReSet_Click(sender As Object, e As EventArgs) Handles Button_ReSet.Click
        Try
            If SHRC.ResetPosition() = False Then Throw New System.Exception
        Catch ex As Exception
            MessageBox.Show("Error")
        End Try
    End Sub

    Private Sub ButtonMove_Click(sender As Object, e As EventArgs) Handles ButtonMove.Click
        Try
            ' When neither Rel nor Abs is checked, the handler jogs instead of moving by
            ' distances.
            If RadioButton_Rel.Checked OrElse RadioButton_Abs.Checked Then
                Dim Distance(2) As Integer
                'パラメータのやりとり '(X,Y,_Z)
                Distance(0) = CInt(TextBox_Dist_0.Text)
                Distance(1) = CInt(TextBox_Dist_1.Text)
                Distance(2) = CInt(TextBox_Dist_2.Text)
                If RadioButton_Rel.Checked Then
                    If SHRC.Move(Distance) = False Then Throw New System.Exception
                Else
                    If SHRC.MoveAbs(Distance) = False Then Throw New System.Exception
                End If
            Else    ' Jog Travel
                If RadioButton_Jog_P.Checked Then
                    If SHRC.JOG(True) = False Then Throw New System.Exception
                Else
                    ' JOG(False) is sent whenever Jog_P isn't checked.
                    If SHRC.JOG(False) = False Then Throw New System.Exception
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error")
        End Try
    End Sub
End Class
