''' <summary>
''' Base of the licence exceptions that LicenseActivator throws.
''' </summary>
Public Class ActivationException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

''' <summary>
''' The exceptions below carry no message of their own. The base receives an empty string.
''' </summary>
Public NotInheritable Class InvalidProductKeyException
    Inherits ActivationException
    Public Sub New()
        MyBase.New("")
    End Sub
End Class

Public NotInheritable Class MissingFileException
    Inherits ActivationException
    Public Sub New()
        MyBase.New("")
    End Sub
End Class

Public NotInheritable Class GenericActivationException
    Inherits ActivationException
    Public Sub New()
        MyBase.New("")
    End Sub
End Class

Public NotInheritable Class InvalidDataException
    Inherits ActivationException
    Public Sub New()
        MyBase.New("")
    End Sub
End Class

Public NotInheritable Class FeatureUnavailableException
    Inherits ActivationException
    Public Sub New()
        MyBase.New("")
    End Sub
End Class
