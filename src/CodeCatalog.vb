''' <summary>
''' Holds a fixed list of ten codes taken from the string table and tests membership with exact,
''' case-sensitive equality. The array is rebuilt on every call, including each IsKnownCode check.
''' </summary>
Public NotInheritable Class CodeCatalog
    Friend Shared Function GetKnownCodes() As String()
        Return New String() {StringTable.aba(-890343026), StringTable.aba(-890343012), StringTable.aba(-890342998), StringTable.aba(-890342984), StringTable.aba(-890342970), StringTable.aba(-890342956), StringTable.aba(-890342942), StringTable.aba(-890342928), StringTable.aba(-890343394), StringTable.aba(-890343380)}
    End Function
    Friend Shared Function IsKnownCode(ByVal value As String) As Boolean
        If GetKnownCodes().Contains(value) Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
