Friend NotInheritable Class SharedInstances
    Friend Shared Function GetApplication() As Microsoft.VisualBasic.ApplicationServices.ApplicationBase
        Return My.Application
    End Function
End Class
