''' <summary>
''' Models one coin slot of a coin device and converts it to and from the device's memory block, in
''' the layout chosen by _device.ARM. The plain layout is 32 bytes with one-byte limits. The ARM
''' layout is 64 bytes with signed 16-bit little-endian limits. The LeggiVariabili methods decode a
''' block and keep it in _buffer so Restore can decode it again. The ScriviVariabili methods rebuild
''' a block, reusing the low nibble of the last status byte read. CalcolaOffset shifts programmed
''' limits by the device's per-parameter offsets.
''' </summary>
Public Class Moneta

    Const NUM_BYTES As Integer = 32
    Const NUM_ARM As Integer = 64
    Const NUM_PARAM As Integer = 13
    Dim _device As Gettoniera
    Dim _buffer As Byte()
    ''' <summary>
    ''' Status byte of the last block read: upper nibble is channel minus one, bit 0 set means
    ''' disabled, bit 1 set means excluded.
    ''' </summary>
    Dim _stato As Byte

    Public Sub New(i As Integer, device As Gettoniera)
        Me.Indice = i
        Me.ID = Chr(i + Asc("A"))
        Me._device = device
        Me.Parametri = New Parametro(NUM_PARAM - 1) {}
        Me.Canale = Me.Indice + 1
    End Sub

    Property Indice As Integer
    Property ID As Char
    ReadOnly Property Indirizzo As Integer
        Get
            ' Blocks follow one another by index: index 2 starts at 256+2*32=320, or
            ' 1280+2*64=1408 on ARM.
            If Not _device.ARM Then
                Return 256 + Me.Indice * NUM_BYTES
            Else
                Return 1280 + Me.Indice * NUM_ARM
            End If
        End Get
    End Property
    Property Parametri As Parametro()
    Property Canale As Integer
    Property Abilitata As Boolean
    Property Esclusa As Boolean
    Property Separatore As Integer
    Property Valuta As String
    Property Valore As Integer
    ReadOnly Property Programmata As Boolean
        Get
            ' Programmed means at least one of the 13 parameters has a nonzero limit; Reset leaves
            ' all of them at zero.
            Return Me.Parametri.Any(Function(x) x.Min <> 0 Or x.Max <> 0)
        End Get
    End Property
    Property CCTalkID As String

    Sub Reset()
        Me.Parametri = New Parametro(NUM_PARAM - 1) {}
        Me.Canale = Me.Indice + 1
        Me.Abilitata = False
        Me.Esclusa = False
        Me.Separatore = 1
        Me.Valuta = ""
        Me.Valore = 0
    End Sub

    Sub Restore()
        'metodo usato, ad esempio, quando occorre ripristinare la moneta come era quando letta dalla gettoniera
        If _buffer Is Nothing Then
            Me.Reset()
        ElseIf _device.ARM Then
            Me.LeggiVariabili_ARM(_buffer)
        Else
            Me.LeggiVariabili(_buffer)
        End If
    End Sub

    Sub LeggiVariabili(buffer As Byte())
        ' An all-zero block means an empty slot: defaults are set and _buffer keeps whatever it
        ' held before.
        If buffer.All(Function(x) x = 0) Then
            Me.Reset()
        Else
            ' Holds the caller's array itself, so later changes to that array alter what Restore
            ' yields.
            _buffer = buffer   'serve per poter ripristinare la moneta
            ' Bytes 0..25 are 13 min/max pairs; 26 status, 27 separator, 28-29 currency letters,
            ' 30-31 value with the high byte first.
            For i As Integer = 0 To NUM_PARAM - 1
                Me.Parametri(i).Min = buffer(i * 2 + 0)
                Me.Parametri(i).Max = buffer(i * 2 + 1)
            Next
            _stato = buffer(26)
            Me.Canale = (_stato >> 4) + 1
            Me.Abilitata = (_stato And 1) = 0
            Me.Esclusa = (_stato And 2) > 0
            Me.Separatore = buffer(27)
            Dim u As Byte = buffer(28)
            Dim d As Byte = buffer(29)
            If u = 0 Or d = 0 Or u = 255 Or d = 255 Then
                Me.Valuta = ""
            Else
                Me.Valuta = Chr(u) & Chr(d)
            End If
            Me.Valore = buffer(30) * 256 + buffer(31)
        End If
    End Sub

    Sub LeggiVariabili_ARM(buffer As Byte())
        If buffer.All(Function(x) x = 0) Then
            Me.Reset()
        Else
            _buffer = buffer   'serve per poter ripristinare la moneta
            For i As Integer = 0 To NUM_PARAM - 1
                ' Four bytes per parameter, low byte first, read as signed 16-bit: bytes 56 and
                ' 255 give 65336, stored as -200.
                Dim val1 As Integer = buffer(i * 4 + 1) * 256 + buffer(i * 4 + 0)
                Dim val2 As Integer = buffer(i * 4 + 3) * 256 + buffer(i * 4 + 2)
                If (val1 And 32768) > 0 Then val1 = val1 - 65536
                If (val2 And 32768) > 0 Then val2 = val2 - 65536
                Me.Parametri(i).Min = val1
                Me.Parametri(i).Max = val2
            Next
            _stato = buffer(52)
            Me.Canale = (_stato >> 4) + 1
            Me.Abilitata = (_stato And 1) = 0
            Me.Esclusa = (_stato And 2) > 0
            Me.Separatore = buffer(54)
            ' Currency letters are swapped here: byte 57 holds the first letter and 56 the second;
            ' the value is low byte 58, high byte 59.
            Dim u As Byte = buffer(57)
            Dim d As Byte = buffer(56)
            If u = 0 Or d = 0 Then
                Me.Valuta = ""
            Else
                Me.Valuta = Chr(u) & Chr(d)
            End If
            Me.Valore = buffer(59) * 256 + buffer(58)
        End If
    End Sub

    Function ScriviVariabili() As Byte()
        Dim o(NUM_BYTES - 1) As Byte
        For i As Integer = 0 To NUM_PARAM - 1
            o(i * 2) = Me.Parametri(i).Min
            o(i * 2 + 1) = Me.Parametri(i).Max
        Next
        ' Example: channel 3, enabled, not excluded, old nibble 0 gives 8, then 40 after adding
        ' (3-1)<<4; reading 40 back yields channel 3, enabled.
        Dim stato As Integer = _stato And 15        'rimane solo il byte niblo+canale
        stato = stato Or 8                          'controllo posto prima dell'erogatore: è l'unico usato
        stato = If(Me.Abilitata, stato And 14, stato Or 1)      'Us Prof
        stato = If(Me.Esclusa, stato Or 2, stato And 13)        'Us Prof
        If Me.Canale > 6 Then stato = stato And 11      'canali oltre il sei non hanno i bit 4 e 5
        Dim msn As Integer = (Me.Canale - 1) << 4
        o(26) = msn Or stato
        '
        o(27) = Me.Separatore
        ' Anything other than two non-blank characters writes zeros; a valid code is added to the
        ' saved Valute list if absent.
        If Me.Valuta.Trim = "" Or Me.Valuta.Length <> 2 Then
            o(28) = 0
            o(29) = 0
        Else
            o(28) = Convert.ToByte(Me.Valuta(0))
            o(29) = Convert.ToByte(Me.Valuta(1))
            If Not My.Settings.Valute.Contains(Me.Valuta) Then
                My.Settings.Valute.Add(Me.Valuta)
                My.Settings.Save()
            End If
        End If
        ' Valore must stay within 0..65535 so each half fits a byte.
        o(30) = Me.Valore >> 8      'byte più significativo
        o(31) = Me.Valore And 255   'byte meno significativo
        Return o
    End Function

    Function ScriviVariabili_ARM() As Byte()
        Dim o(NUM_ARM - 1) As Byte
        For i As Integer = 0 To NUM_PARAM - 1
            Dim val1 = Me.Parametri(i).Min
            ' Negative limits are put back into 16-bit two's complement before splitting into
            ' bytes.
            If val1 < 0 Then val1 = 65536 + val1
            Dim val2 = Me.Parametri(i).Max
            If val2 < 0 Then val2 = 65536 + val2
            o(i * 4 + 0) = val1 And 255
            o(i * 4 + 1) = val1 >> 8
            o(i * 4 + 2) = val2 And 255
            o(i * 4 + 3) = val2 >> 8
        Next
        Dim stato As Integer = _stato And 15        'rimane solo il byte niblo+canale
        stato = stato Or 8                          'controllo posto prima dell'erogatore: è l'unico usato
        stato = If(Me.Abilitata, stato And 14, stato Or 1)      'Us Prof
        stato = If(Me.Esclusa, stato Or 2, stato And 13)        'Us Prof
        If Me.Canale > 6 Then stato = stato And 11      'canali oltre il sei non hanno i bit 4 e 5
        Dim msn As Integer = (Me.Canale - 1) << 4
        o(52) = msn Or stato
        '
        o(54) = Me.Separatore
        If Me.Valuta.Trim = "" Or Me.Valuta.Length <> 2 Then
            o(57) = 0
            o(56) = 0
        Else
            o(57) = Convert.ToByte(Me.Valuta(0))
            o(56) = Convert.ToByte(Me.Valuta(1))
            If Not My.Settings.Valute.Contains(Me.Valuta) Then
                My.Settings.Valute.Add(Me.Valuta)
                My.Settings.Save()
            End If
        End If
        o(59) = Me.Valore >> 8      'byte più significativo
        o(58) = Me.Valore And 255   'byte meno significativo
        Return o
    End Function

    Sub CalcolaOffset(calcolo As CalcoloOffset)
        For i As Integer = 0 To NUM_PARAM - 1
            If Me.Parametri(i).Min = 0 And Me.Parametri(i).Max = 0 Then Continue For
            Dim offset As Integer = _device.AreaP.OffSets(i)
            ' Rimuovi applies the negated offset; on ARM this exactly reverses an earlier
            ' addition, while one-byte clamping may not return to the start value.
            If calcolo = CalcoloOffset.Rimuovi Then offset = offset * -1
            If _device.ARM Then
                Me.Parametri(i).CalcolaOffset_ARM(offset)
            Else
                Me.Parametri(i).CalcolaOffset(offset)
            End If
        Next
    End Sub

End Class
