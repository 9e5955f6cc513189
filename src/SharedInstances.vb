Friend NotInheritable Class SharedInstances
    Friend Shared Function GetAbInstance() As Microsoft.VisualBasic.ApplicationServices.ApplicationBase
        Return My.Application
    End Function
End Class
