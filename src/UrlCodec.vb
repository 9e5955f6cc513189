Namespace Global
    Public NotInheritable Class UrlCodec
        ''' <summary>
        ''' The first moment of the day of d: 00:00:00.
        ''' </summary>
        Friend Shared Function StartOfDay(ByVal d As Date) As Date
            Return d.Date
        End Function

        ''' <summary>
        ''' The last moment of the day of d, one tick before the next midnight.
        ''' </summary>
        Friend Shared Function EndOfDay(ByVal d As Date) As Date
            Return d.Date.AddDays(1).AddTicks(-1)
        End Function

        ''' <summary>
        ''' Escapes text for the value of the ?q= query.
        ''' </summary>
        Friend Shared Function EscapeQuery(ByVal s As String) As String
            Return Uri.EscapeDataString(s)
        End Function
    End Class
End Namespace
