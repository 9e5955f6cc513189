Imports Newtonsoft.Json.Linq

''' <summary>
''' Extends synoTro.clsRisultatoOperazione with a single private string field and no methods.
''' </summary>
Public Class OperationResult
    Inherits synoTro.clsRisultatoOperazione

    ''' <summary>
    ''' A private string that no member of this class reads or writes.
    ''' </summary>
    Private _risultatoChiamataWebApi As String
End Class
