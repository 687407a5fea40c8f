''' <summary>
''' Shows one byte as eight check boxes with number labels above them, all built in code when the
''' control loads. Box i stands for bit i, which has weight 2^i. Valore stores the byte: setting it
''' redraws the boxes once they exist, and ticking a box reads the byte back through LeggiByte and
''' raises ValoreChanged only when the byte differs. Valore and ImpostaValori may be called before
''' Load; their values are kept and applied when Load creates the controls.
''' </summary>
Public Class UserControlCheckBoxByte

    Public Const NUMERO_DI_CHECKBOX As Integer = 8

    ' Creo gli array di controls a run time.
    Public objLabel(NUMERO_DI_CHECKBOX - 1) As System.Windows.Forms.Label
    ''' <summary>
    ''' Index i holds the controls for bit i. Both arrays stay Nothing until Load fills them, which
    ''' is what the guards in Valore and ImpostaValori test.
    ''' </summary>
    Public objCheckBox(NUMERO_DI_CHECKBOX - 1) As System.Windows.Forms.CheckBox

    Private _valore As Integer
    ''' <summary>
    ''' With the default of 8, the labels read 1 to 8.
    ''' </summary>
    Private _ultimo_bit As Integer = NUMERO_DI_CHECKBOX

    ''' <summary>
    ''' Raised when a box is ticked, so a data binding on Valore sees the new byte.
    ''' </summary>
    Public Event ValoreChanged As EventHandler

    ''' <summary>
    ''' The byte shown; it is kept until Load has built the boxes.
    ''' </summary>
    Public Property Valore As Integer
        Get
            Return _valore
        End Get
        Set(value As Integer)
            _valore = value
            ' Only the low 8 bits are drawn, e.g. &H1A5 shows as A5, while _valore keeps the value
            ' as given.
            If objCheckBox(0) IsNot Nothing Then ScriviByte(CByte(value And &HFF))
        End Set
    End Property

    ''' <summary>
    ''' Numbers the boxes from ultimo_bit (bit 7) down to ultimo_bit - 7 (bit 0), e.g. 16 for
    ''' channels 9-16.
    ''' </summary>
    Public Sub ImpostaValori(ByVal ultimo_bit As Integer)
        _ultimo_bit = ultimo_bit
        If objLabel(0) Is Nothing Then Return
        For i As Integer = 0 To NUMERO_DI_CHECKBOX - 1
            ' Label i gets ultimo_bit - 7 + i. With ultimo_bit 16, bit 0 reads 9 and bit 7 reads
            ' 16.
            ScriviBitLabel(i, CStr(ultimo_bit - NUMERO_DI_CHECKBOX + 1 + i))
        Next
    End Sub

    Private Sub MyCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim letto As Integer = LeggiByte()
        ' Returns without raising ValoreChanged when the boxes still give the stored byte.
        If letto = _valore Then Return
        _valore = letto
        RaiseEvent ValoreChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub UserControlCheckBoxByte_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Controls.Clear()

        For i As Integer = 0 To NUMERO_DI_CHECKBOX - 1
            objLabel(i) = New System.Windows.Forms.Label
            objCheckBox(i) = New System.Windows.Forms.CheckBox
            Me.Controls.Add(objLabel(i))


            objLabel(i).AutoSize = False
            objLabel(i).Width = 22
            objLabel(i).Height = 13
            objLabel(i).TextAlign = ContentAlignment.MiddleCenter
            objLabel(i).Text = CStr(i)
            objLabel(i).Top = 3
            ' Steps of 18 from x 128 put bit 0 at 128 and bit 7 at 2, so higher bits sit to the
            ' left.
            objLabel(i).Left = 128 - (i * 18)


            Me.Controls.Add(objCheckBox(i))
            objCheckBox(i).Text = ""
            ' Places each box just under its label, overlapping it by one pixel, and shifted 6 to
            ' the right.
            objCheckBox(i).Top = objLabel(i).Height + objLabel(i).Top - 1
            objCheckBox(i).Left = objLabel(i).Left + 6

            AddHandler objCheckBox(i).CheckedChanged, AddressOf MyCheckBox_CheckedChanged

        Next
        ' Runs after the loop because the earlier calls returned before the controls existed; this
        ' applies the stored numbering and byte.
        ImpostaValori(_ultimo_bit)
        Valore = _valore
    End Sub


    Public Sub ScriviBitLabel(ByVal indice_bit_0_7 As Integer, ByVal testo As String)
        objLabel(indice_bit_0_7).Text = testo
    End Sub

    Public Sub ClearBit(ByVal indice_bit_0_7 As Integer)
        ' Makes an index outside 0 to 7, or a call made before Load, do nothing.
        On Error Resume Next
        objCheckBox(indice_bit_0_7).Checked = False
    End Sub

    Public Sub SetBit(ByVal indice_bit_0_7 As Integer)
        On Error Resume Next
        objCheckBox(indice_bit_0_7).Checked = True
    End Sub

    Public Sub ScriviByte(ByVal valore As Byte)
        Dim peso_bit As Byte

        For i As Integer = 0 To NUMERO_DI_CHECKBOX - 1
            ' Math.Pow returns a Double that is narrowed to Byte. Since i is at most 7, the weight
            ' is at most 128 and fits.
            peso_bit = Math.Pow(2, i)
            objCheckBox(i).Checked = (valore And peso_bit) <> 0

        Next
    End Sub

    Public Function LeggiByte() As Byte
        Dim peso_bit, byte_letto As Byte
        Try
            byte_letto = 0
            For i As Integer = 0 To NUMERO_DI_CHECKBOX - 1
                peso_bit = Math.Pow(2, i)
                If objCheckBox(i).Checked Then
                    byte_letto = byte_letto Or peso_bit
                End If
            Next

        Catch ex As Exception
        End Try
        ' If the loop throws, for instance before Load, the bits gathered so far are returned,
        ' which is 0 if none were read.
        Return byte_letto
    End Function
End Class
