''' <summary>
''' A form that drives up to three stage axes through one shared StageController instance, SBIS.
''' Each button handler calls one controller method and treats a False return as failure by
''' throwing, so that its own catch block reports the error. The connect handler writes "Error" to
''' Label_Comm, and the other handlers show a message box. Connecting also reads the speed of each
''' present axis into its label and disables the group boxes of axes beyond DeviceCount.
''' </summary>
Public Class Form1
    Private SBIS As New StageController

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stores the per-axis check boxes and position labels in the indexed arrays, so that
        ' elsewhere they can be reached by axis index 0 to 2.
        pCheckBoxEnable(0) = CheckBoxEnable_0
        pCheckBoxEnable(1) = CheckBoxEnable_1
        pCheckBoxEnable(2) = CheckBoxEnable_2
        pLabel_Position(0) = Label_Position_0
        pLabel_Position(1) = Label_Position_1
        pLabel_Position(2) = Label_Position_2
    End Sub

    Private Sub Button_Exit_Click(sender As Object, e As EventArgs) Handles Button_Exit.Click
        End
    End Sub

    Private Sub Button_Comm_Click(sender As Object, e As EventArgs) Handles Button_Comm.Click
        Dim Speed As String = ""
        Try
            If SBIS.Connect = False Then
                Throw New Exception
            Else
                Label_Comm.Text = "ON"
            End If
            ' With DeviceCount 1, both checks fire, so axes 1 and 2 are unchecked and disabled.
            ' With 3, neither check fires.
            If DeviceCount < 3 Then
                CheckBoxEnable_2.Checked = False
                GroupBox_2.Enabled = False
            End If
            If DeviceCount < 2 Then
                CheckBoxEnable_1.Checked = False
                GroupBox_1.Enabled = False
            End If

            Dim Pos As Integer
            ' The loop exits at DeviceCount, so with 2 devices only Pos 0 and 1 are queried.
            ' GetSpeed is given the 1-based axis number Pos + 1.
            For Pos = 0 To 2
                If Pos >= DeviceCount Then
                    Exit For
                End If
                ' A False here jumps to the catch, which leaves the later speed labels unchanged
                ' and skips Wait_Ready.
                If SBIS.GetSpeed(Pos + 1, Speed) = False Then
                    Throw New Exception
                End If
                If 0 = Pos Then
                    Label_Speed_0.Text = Speed
                End If
                If 1 = Pos Then
                    Label_Speed_1.Text = Speed
                End If
                If 2 = Pos Then
                    Label_Speed_2.Text = Speed
                End If
            Next
            SBIS.Wait_Ready()

        Catch ex As Exception
            ' This also overwrites "ON" when the failure happens after a successful connect.
            Label_Comm.Text = "Error"
        End Try
    End Sub

    Private Sub Button_Origin_Click(sender As Object, e As EventArgs) Handles Button_Origin.Click
        Try
            If SBIS.ReturnOrigin = False Then
                Throw New Exception
            End If
        Catch ex As Exception
            MessageBox.Show("Error")
        End Try
    End Sub

    Private Sub Button_SetSpeed_Click(sender As Object, e As EventArgs) Handles Button_SetSpeed.Click
        ' Speed(2) holds three elements, indexes 0 to 2, filled in S, F, R order and passed as one
        ' array.
        Dim Speed(2) As String
        Try
            Speed(0) = TextSpeed_S.Text
            Speed(1) = TextSpeed_F.Text
            Speed(2) = TextSpeed_R.Text
            If SBIS.SetSpeed(Speed) = False Then
                Throw New Exception
            End If
        Catch ex As Exception
            MessageBox.Show("Error")
        End Try
    End Sub

    Private Sub Button_Stop_Click(sender As Object, e As EventArgs) Handles Button_Stop.Click
        Try
            If SBIS.StopStage = False Then
                Throw New Exception
            End If
        Catch ex As Exception
            MessageBox.Show("Error")
        End Try
    End Sub

    Private Sub Button_ReSet_Click(sender As Object, e As EventArgs) Handles Button_ReSet.Click
        Try
            If SBIS.ResetPosition = False Then
                Throw New Exception
            End If
        Catch ex As Exception
            MessageBox.Show("Error")
        End Try
    End Sub

    Private Sub ButtonMove_Click(sender As Object, e As EventArgs) Handles ButtonMove.Click
        Try
            If RadioButton_Rel.Checked OrElse RadioButton_Abs.Checked Then
                Dim Dist(2) As Integer
                ' Text is converted implicitly to Integer. Non-numeric text throws here, before
                ' any move call, and the handler shows "Error".
                Dist(0) = TextBox_Dist_0.Text
                Dist(1) = TextBox_Dist_1.Text
                Dist(2) = TextBox_Dist_2.Text

                If RadioButton_Rel.Checked Then
                    If SBIS.Move(Dist) = False Then
                        Throw New Exception
                    End If
                Else
                    If SBIS.MoveAbs(Dist) = False Then
                        Throw New Exception
                    End If
                End If
            Else
                If RadioButton_Jog_P.Checked Then
                    If SBIS.JOG(True) = False Then
                        Throw New Exception
                    End If
                Else
                    ' Any state other than Jog_P checked, including no button checked, jogs with
                    ' False.
                    If SBIS.JOG(False) = False Then
                        Throw New Exception
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error")
        End Try
    End Sub
End Class
