' Finds the lamp whose device id is the first argument (0 where there is none), sets it, reads it back and clears it.
Module Program
    Sub Main(args As String())
        ' With no argument the id is 0; UInt32.Parse throws on a non-numeric or negative argument
        ' instead of falling back to 0.
        Dim id As UInt32 = If(args.Length > 0, UInt32.Parse(args(0)), 0UI)
        ' Presence is checked before opening, so an absent lamp gets its own message, apart from a
        ' failed open.
        If Not JDUPAL_C_VB.JG_IfExist(id) Then
            Console.WriteLine($"Lamp {id} is not attached.")
            Return
        End If
        If Not JDUPAL_C_VB.JG_OpenDV(id) Then
            ' The interpolation runs before WriteLine, so the last error is read straight after
            ' the failed open.
            Console.WriteLine($"Lamp {id} did not open: error {Marshal.GetLastWin32Error()}")
            Return
        End If

        Dim model As Integer
        JDUPAL_C_VB.JG_SetModel(id, 1)
        ' The Boolean results are ignored here, so a failed read leaves model at 0.
        JDUPAL_C_VB.JG_GetModel(id, model)
        Console.WriteLine($"Mode: {model}")

        ' Flags and bytes come in pairs in the order red, green, yellow, buzzer, the same order
        ' JG_GetLamp_Beep fills them.
        JDUPAL_C_VB.JG_SetLamp_Beep(id, True, 2, False, 0, True, 1, True, 3)
        Console.Write("Lamps: ")
        PrintLampsAndBuzzer(id)

        Dim warnRed, warnBeep, helpYellow, helpBeep, normalGreen, normalBeep As Byte
        JDUPAL_C_VB.JG_SetManual(id, 1, 2, 3, 4, 5, 6)
        JDUPAL_C_VB.JG_GetManual(id, warnRed, warnBeep, helpYellow, helpBeep, normalGreen, normalBeep)
        Console.WriteLine($"Manual: warn red {warnRed}, warn beep {warnBeep}, help yellow {helpYellow}, help beep {helpBeep}, normal green {normalGreen}, normal beep {normalBeep}")

        JDUPAL_C_VB.JG_Clear(id)
        Console.Write("After clear: ")
        ' Per the tests, this second printout should show every lamp and the buzzer off at 0.
        PrintLampsAndBuzzer(id)
        ' Reached only when the open succeeded.
        JDUPAL_C_VB.JG_CloseDV(id)
    End Sub

    Sub PrintLampsAndBuzzer(id As UInt32)
        Dim red, green, yellow, beep As Boolean
        Dim redFrequency, greenFrequency, yellowFrequency, beepFrequency As Byte
        JDUPAL_C_VB.JG_GetLamp_Beep(id, red, redFrequency, green, greenFrequency, yellow, yellowFrequency, beep, beepFrequency)
        Console.WriteLine($"red {red} at {redFrequency}, green {green} at {greenFrequency}, yellow {yellow} at {yellowFrequency}, buzzer {beep} at {beepFrequency}")
    End Sub
End Module
