''' <summary>
''' Returns a fixed constant, not the real build time of the binary.
''' </summary>
Friend NotInheritable Class BuildDateProvider
    ''' <summary>
    ''' Traguardo release pubblicata su store
    ''' </summary>
    Friend Shared Function GetReferenceDate() As Date
        Return New Date(2018, 4, 19, 8, 8, 8)
    End Function
End Class
