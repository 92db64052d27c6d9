' The stand-in driver keeps one state per process, so every test stays in this one class.
' JDUPAL_DEVICES is left unset: device 0 alone is attached.
Public Class JDUPAL_C_VBTests
    ''' <summary>
    ''' Device 7 stands for any id other than 0, which the tests treat as not attached.
    ''' </summary>
    <Fact>
    Public Sub FindsAnAttachedLampOnly()
        Assert.True(JDUPAL_C_VB.JG_IfExist(0))
        Assert.False(JDUPAL_C_VB.JG_IfExist(7))
    End Sub

    <Fact>
    Public Sub OpensAndClosesALamp()
        Dim model As Integer
        Assert.True(JDUPAL_C_VB.JG_OpenDV(0))
        Assert.True(JDUPAL_C_VB.JG_GetModel(0, model))
        JDUPAL_C_VB.JG_CloseDV(0)
        ' A read after JG_CloseDV fails, so reads need an open lamp.
        Assert.False(JDUPAL_C_VB.JG_GetModel(0, model))
        Assert.False(JDUPAL_C_VB.JG_OpenDV(7))
        ' A failed open must leave a nonzero last error, which the example program prints.
        Assert.NotEqual(0, Marshal.GetLastWin32Error())
    End Sub

    <Fact>
    Public Sub SetsAndReadsLampsAndBuzzer()
        Dim red, green, yellow, beep As Boolean
        Dim redFrequency, greenFrequency, yellowFrequency, beepFrequency As Byte
        ' Each test opens device 0 itself, because test order is not fixed and OpensAndClosesALamp
        ' may already have closed it, so opening a lamp that is already open must also succeed.
        Assert.True(JDUPAL_C_VB.JG_OpenDV(0))
        Assert.True(JDUPAL_C_VB.JG_SetLamp_Beep(0, True, 11, False, 22, True, 33, False, 44))
        Assert.True(JDUPAL_C_VB.JG_GetLamp_Beep(0, red, redFrequency, green, greenFrequency, yellow, yellowFrequency, beep, beepFrequency))
        Assert.Equal({True, False, True, False}, {red, green, yellow, beep})
        ' The four frequencies all differ, so a swapped channel would fail this element-by-element
        ' comparison.
        Assert.Equal(New Byte() {11, 22, 33, 44}, {redFrequency, greenFrequency, yellowFrequency, beepFrequency})
    End Sub

    <Fact>
    Public Sub SetsAndReadsMode()
        Dim model As Integer
        Assert.True(JDUPAL_C_VB.JG_OpenDV(0))
        Assert.True(JDUPAL_C_VB.JG_SetModel(0, 3))
        Assert.True(JDUPAL_C_VB.JG_GetModel(0, model))
        Assert.Equal(3, model)
    End Sub

    <Fact>
    Public Sub ClearTurnsLampsAndBuzzerOffAndKeepsModeAndPresets()
        Dim red, green, yellow, beep As Boolean
        Dim redFrequency, greenFrequency, yellowFrequency, beepFrequency, warnRed, warnBeep, helpYellow, helpBeep, normalGreen, normalBeep As Byte
        Dim model As Integer
        Assert.True(JDUPAL_C_VB.JG_OpenDV(0))
        ' Every lamp and the buzzer are turned on with nonzero frequencies, so the zeroing by
        ' JG_Clear shows in every field.
        Assert.True(JDUPAL_C_VB.JG_SetLamp_Beep(0, True, 1, True, 2, True, 3, True, 4))
        Assert.True(JDUPAL_C_VB.JG_SetModel(0, 2))
        Assert.True(JDUPAL_C_VB.JG_SetManual(0, 5, 6, 7, 8, 9, 10))
        Assert.True(JDUPAL_C_VB.JG_Clear(0))
        Assert.True(JDUPAL_C_VB.JG_GetLamp_Beep(0, red, redFrequency, green, greenFrequency, yellow, yellowFrequency, beep, beepFrequency))
        Assert.Equal({False, False, False, False}, {red, green, yellow, beep})
        Assert.Equal(New Byte() {0, 0, 0, 0}, {redFrequency, greenFrequency, yellowFrequency, beepFrequency})
        Assert.True(JDUPAL_C_VB.JG_GetModel(0, model))
        Assert.Equal(2, model)
        Assert.True(JDUPAL_C_VB.JG_GetManual(0, warnRed, warnBeep, helpYellow, helpBeep, normalGreen, normalBeep))
        Assert.Equal(New Byte() {5, 6, 7, 8, 9, 10}, {warnRed, warnBeep, helpYellow, helpBeep, normalGreen, normalBeep})
    End Sub

    <Fact>
    Public Sub SetsAndReadsManualPresets()
        Dim warnRed, warnBeep, helpYellow, helpBeep, normalGreen, normalBeep As Byte
        Assert.True(JDUPAL_C_VB.JG_OpenDV(0))
        ' The values 61 to 66 differ from those in the clear test, so a pass shows they were
        ' written here and not left over in the shared state.
        Assert.True(JDUPAL_C_VB.JG_SetManual(0, 61, 62, 63, 64, 65, 66))
        Assert.True(JDUPAL_C_VB.JG_GetManual(0, warnRed, warnBeep, helpYellow, helpBeep, normalGreen, normalBeep))
        Assert.Equal(New Byte() {61, 62, 63, 64, 65, 66}, {warnRed, warnBeep, helpYellow, helpBeep, normalGreen, normalBeep})
    End Sub
End Class
