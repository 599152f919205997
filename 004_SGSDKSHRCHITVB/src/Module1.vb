Module Module1
    ''' <summary>
    ''' Size 2 means three slots, indices 0 to 2, one per axis.
    ''' </summary>
    Public pCheckBoxEnable(2) As CheckBox
    Public pLabel_Position(2) As Label
    Public pLabel_speed(2) As Label
    Public AxisCount As Integer

    ''' <summary>
    ''' Fills s with one comma-separated field per axis, "1" for a checked box and "0" for an
    ''' unchecked one: axes 1 and 3 checked give "1,0,1". Any failure, such as an unfilled
    ''' checkbox slot, leaves s as it was and returns False.
    ''' </summary>
    Public Function GetAxisEnable(ByRef s As String) As Boolean
        Dim pVal As String = ""
        Try
            For i As Integer = 0 To 2
                If i > 0 Then pVal &= ","
                If pCheckBoxEnable(i).Checked Then pVal &= "1" Else pVal &= "0"
            Next
        Catch ex As Exception
            Return False
        End Try
        s = pVal
        Return True
    End Function

End Module
