Imports System.Configuration
Imports System.Data.Common
Imports DevExpress.Xpo

''' <summary>
''' Start of the program and the objects the other parts reach through it: the main form, the
''' store connection and the company id.
''' </summary>
Friend NotInheritable Class AppConfig
    Private Shared mainForm As frmMainMenu

    ''' <summary>
    ''' The licence step comes first. When it fails the program shows the error and ends.
    ''' </summary>
    Friend Shared Sub Start()
        Try
            LicenseGate.StartUp()
        Catch ex As Exception
            Dim report As New ErrorReport("Avvio del programma", ex, "La verifica della licenza non è riuscita, il programma verrà chiuso.")
            report.ShowErrorDialog(True)
            Return
        End Try
        Run()
    End Sub

    ''' <summary>
    ''' The part of the start behind the licence step: the store database, then the main form.
    ''' </summary>
    Friend Shared Sub Run()
        XpoDefault.ConnectionString = "XpoProvider=SQLite;" & GetStoreConnection().ADO_CNSTR()
        SingleInstance.RunSingleInstance(New frmMainMenu())
    End Sub

    Friend Shared Function GetMainForm() As frmMainMenu
        Return mainForm
    End Function

    Friend Shared Sub SetMainForm(ByVal f As frmMainMenu)
        mainForm = f
    End Sub

    Friend Shared Function GetStoreConnection() As StoreConnection
        Return New StoreConnection()
    End Function

    ''' <summary>
    ''' The company this device belongs to, from the store settings.
    ''' </summary>
    Friend Shared Function GetCompanyId() As Guid
        Return SqlSettingsReader.ReadGuid("IDAzienda", Guid.Empty)
    End Function

    ''' <summary>
    ''' The store database named by the "store" connection string of the program's config file.
    ''' An empty Data Source means store.db in the user's application data folder.
    ''' </summary>
    Friend NotInheritable Class StoreConnection
        Friend Function ADO_CNSTR() As String
            Dim entry As ConnectionStringSettings = ConfigurationManager.ConnectionStrings("store")
            Dim builder As New DbConnectionStringBuilder()
            builder.ConnectionString = If(entry Is Nothing, "Connect Timeout=1", entry.ConnectionString)
            If String.IsNullOrWhiteSpace(CStr(If(builder.ContainsKey("Data Source"), builder("Data Source"), ""))) Then
                builder("Data Source") = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "store.db")
            End If
            Return builder.ConnectionString
        End Function
    End Class
End Class
