''' <summary>
''' Turns which of three shared enable checkboxes are ticked into a one-character axis code: "W" for
''' all three, "1" to "3" for a single box, "A", "B" or "C" for a pair.
''' </summary>
Module Module1
    ''' <summary>
    ''' Declared with upper bound 2, so indexes 0 to 2 hold the three checkboxes, which must be
    ''' assigned before GetAxisEnable runs.
    ''' </summary>
    Public pCheckBoxEnable(2) As CheckBox
    Public pLabel_speed(2) As Label
    Public pLabel_Position(2) As Label
    Public AxisCount As Integer

    ''' <summary>
    ''' Example: boxes 0 and 2 ticked with box 1 clear gives "B"; no box ticked falls through to the
    ''' Else and gives an empty string.
    ''' </summary>
    Public Function GetAxisEnable() As String
        Dim pVal As String = ""
        Try
            If pCheckBoxEnable(0).Checked = True AndAlso pCheckBoxEnable(1).Checked = True AndAlso pCheckBoxEnable(2).Checked = True Then
                pVal = "W"
            ElseIf pCheckBoxEnable(0).Checked = True AndAlso pCheckBoxEnable(1).Checked = False AndAlso pCheckBoxEnable(2).Checked = False Then
                pVal = "1"
            ElseIf pCheckBoxEnable(0).Checked = False AndAlso pCheckBoxEnable(1).Checked = True AndAlso pCheckBoxEnable(2).Checked = False Then
                pVal = "2"
            ElseIf pCheckBoxEnable(0).Checked = False AndAlso pCheckBoxEnable(1).Checked = False AndAlso pCheckBoxEnable(2).Checked = True Then
                pVal = "3"
            ElseIf pCheckBoxEnable(0).Checked = True AndAlso pCheckBoxEnable(1).Checked = True AndAlso pCheckBoxEnable(2).Checked = False Then
                pVal = "A"
            ElseIf pCheckBoxEnable(0).Checked = True AndAlso pCheckBoxEnable(1).Checked = False AndAlso pCheckBoxEnable(2).Checked = True Then
                pVal = "B"
            ElseIf pCheckBoxEnable(0).Checked = False AndAlso pCheckBoxEnable(1).Checked = True AndAlso pCheckBoxEnable(2).Checked = True Then
                pVal = "C"
            Else
                pVal = ""
            End If
        Catch ex As Exception
            Return pVal
        End Try
        Return pVal
    End Function

End Module
