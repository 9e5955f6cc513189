Namespace Global
    ''' <summary>
    ''' The program's hidden strings. They stay hidden here: every entry reads as an empty string.
    ''' </summary>
    Public NotInheritable Class StringTable
        Public Shared Function aba(ByVal id As Integer) As String
            Return String.Empty
        End Function
    End Class
End Namespace
