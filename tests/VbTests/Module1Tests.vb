''' <summary>The rules of the three Module1 axis builders that every command of their parts is made from.</summary>
Public Class Module1Tests

    ''' <summary>
    ''' Each CheckBox is created without a form; Checked can be set and read without one.
    ''' </summary>
    Private Shared Function Boxes(ParamArray checks As Boolean()) As CheckBox()
        Return checks.Select(Function(c) New CheckBox With {.Checked = c}).ToArray()
    End Function

    <Fact>
    Public Sub SBIS_DeviceString_lists_the_checked_device_numbers_and_is_empty_when_a_box_is_missing()
        ' The Module1 arrays are shared state, so each case assigns a whole new array; the tests
        ' run one at a time.
        SG_SDK_SBIS_VB.Module1.pCheckBoxEnable = Boxes(True, False, True)
        Assert.Equal(",1,3", SG_SDK_SBIS_VB.Module1.DeviceString())
        SG_SDK_SBIS_VB.Module1.pCheckBoxEnable = Boxes(False, False, False)
        Assert.Equal("", SG_SDK_SBIS_VB.Module1.DeviceString())
        ' A Nothing slot makes reading Checked fail, which DeviceString turns into "".
        SG_SDK_SBIS_VB.Module1.pCheckBoxEnable = {New CheckBox With {.Checked = True}, Nothing, Nothing}
        Assert.Equal("", SG_SDK_SBIS_VB.Module1.DeviceString())
    End Sub

    <Fact>
    Public Sub HIT_GetAxisEnable_gives_one_field_per_axis_and_fails_when_a_box_is_missing()
        ' s is reset to "unchanged" so the failing call can be seen to leave it alone.
        Dim s = "unchanged"
        SG_SDK_SHRC_HIT_VB.Module1.pCheckBoxEnable = Boxes(True, False, True)
        Assert.True(SG_SDK_SHRC_HIT_VB.Module1.GetAxisEnable(s))
        Assert.Equal("1,0,1", s)
        s = "unchanged"
        SG_SDK_SHRC_HIT_VB.Module1.pCheckBoxEnable = {New CheckBox With {.Checked = True}, Nothing, Nothing}
        Assert.False(SG_SDK_SHRC_HIT_VB.Module1.GetAxisEnable(s))
        Assert.Equal("unchanged", s)
    End Sub

    ''' <summary>
    ''' All eight checked and unchecked combinations are covered, each with its letter, and none
    ''' checked gives "".
    ''' </summary>
    <Theory>
    <InlineData(True, True, True, "W")>
    <InlineData(True, False, False, "1")>
    <InlineData(False, True, False, "2")>
    <InlineData(False, False, True, "3")>
    <InlineData(True, True, False, "A")>
    <InlineData(True, False, True, "B")>
    <InlineData(False, True, True, "C")>
    <InlineData(False, False, False, "")>
    Public Sub SHOT_GetAxisEnable_names_the_checked_axes_with_one_letter(a As Boolean, b As Boolean, c As Boolean, letter As String)
        SG_SDKSHRC_SHOT_VB.Module1.pCheckBoxEnable = Boxes(a, b, c)
        Assert.Equal(letter, SG_SDKSHRC_SHOT_VB.Module1.GetAxisEnable())
    End Sub

    <Fact>
    Public Sub SHOT_GetAxisEnable_is_empty_when_a_box_is_missing()
        ' As in the SBIS case, a Nothing slot gives "" rather than an exception.
        SG_SDKSHRC_SHOT_VB.Module1.pCheckBoxEnable = {New CheckBox With {.Checked = True}, Nothing, Nothing}
        Assert.Equal("", SG_SDKSHRC_SHOT_VB.Module1.GetAxisEnable())
    End Sub

End Class
