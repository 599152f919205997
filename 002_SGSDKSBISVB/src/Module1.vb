''' <summary>
''' Holds shared checkbox and label arrays, and builds a comma-led list of the checked boxes'
''' one-based numbers.
''' </summary>
Module Module1

    Public DeviceCount As Integer

    Public pCheckBoxEnable(2) As CheckBox
    Public pLabel_Position(2) As Label


    Public Function DeviceString() As String

        Dim s As String = ""

        Try

            For I As Integer = 0 To 2

                If pCheckBoxEnable(I).Checked Then

                    ' Checking boxes 0 and 2 gives ",1,3".
                    s += "," + (I + 1).ToString

                End If


            Next

        Catch ex As Exception

            ' Any exception drops the partial list.
            Return ""

        End Try


        Return s

    End Function

End Module
