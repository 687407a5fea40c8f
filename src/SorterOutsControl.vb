''' <summary>
''' Shows output bytes as check boxes, bit i of byte b being column b of the inner table on row i of
''' tlpOuts, and reads them back in the same order.
''' </summary>
Public Class SorterOutsControl

    Public Sub Scrivi(ByVal uscite() As Byte)
        Array.Reverse(uscite)
        For b As Integer = 0 To 6
            For i As Integer = 0 To 6
                Dim tbl As TableLayoutPanel = CType(tlpOuts.GetControlFromPosition(1, i), TableLayoutPanel)
                Dim chk As CheckBox = CType(tbl.GetControlFromPosition(b, 0), CheckBox)
                chk.Checked = (uscite(b) And 1 << i) > 0
            Next
        Next
        Array.Reverse(uscite)
    End Sub

    Public Function LeggiUscite() As Byte()
        ' Holds eight bytes; index 7 stays zero and becomes index 0 after the reversal.
        Dim uscite(7) As Byte
        For b As Integer = 0 To 6
            Dim val As Integer = 0
            For i As Integer = 0 To 6
                Dim tbl As TableLayoutPanel = CType(tlpOuts.GetControlFromPosition(1, i), TableLayoutPanel)
                Dim chk As CheckBox = CType(tbl.GetControlFromPosition(b, 0), CheckBox)
                If chk.Checked Then val = val Or (1 << i)
            Next
            uscite(b) = CByte(val)
        Next
        Array.Reverse(uscite)
        Return uscite
    End Function

End Class
