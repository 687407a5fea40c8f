''' <summary>
''' One parameter's Min and Max limits, shifted by an offset either with one-byte clamping or, on
''' ARM, by plain addition.
''' </summary>
Public Structure Parametro

    Property Min As Integer
    Property Max As Integer

    Sub CalcolaOffset(offset As Object)
        Me.CalcolaOffset(Min, offset)
        Me.CalcolaOffset(Max, offset)
    End Sub
    Sub CalcolaOffset_ARM(offset As Object)
        'l'offset è già moltiplicato per 256
        Min = Min + offset
        Max = Max + offset
    End Sub
    Sub CalcolaOffset(ByRef val As Integer, offset As Integer)
        ' Only values 1..254 shift, and they stay within 1..254: 250 plus 10 gives 254.
        If val > 0 And val < 255 Then
            val = val + offset
            If val <= 0 Then val = 1
            If val >= 255 Then val = 254
        End If
    End Sub

End Structure
