''' <summary>
''' Turns a Decimal into 16 bytes, the four Decimal.GetBits integers each written by BitConverter in
''' platform byte order, and rebuilds it from that form; BytesToDecimal rejects any array whose
''' length is not exactly 16.
''' </summary>
Public NotInheritable Class DecimalConverter

    Public Shared Function DecimalToBytes(ByVal value As Decimal) As Byte()
        Dim bits As Integer() = Decimal.GetBits(value)
        Dim bytes As New List(Of Byte)
        For Each part As Integer In bits
            bytes.AddRange(BitConverter.GetBytes(part))
        Next
        Return bytes.ToArray()
    End Function

    Public Shared Function BytesToDecimal(ByVal bytes As Byte()) As Decimal
        If bytes.Count() <> 16 Then
            Throw New Exception(StringTable.aba(-890346298))
        End If
        Dim bits(3) As Integer
        For i As Integer = 0 To 15 Step 4
            bits(i \ 4) = BitConverter.ToInt32(bytes, i)
        Next
        Return New Decimal(bits)
    End Function

End Class
