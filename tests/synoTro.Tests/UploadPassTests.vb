Imports DevExpress.Xpo
Imports CALTEVEX.COM.dati
Imports synoTro

Public Class UploadPassTests
    Private Shared Sub Queue(ByVal s As Session, ByVal gid As Guid, ByVal table As TableRecord.eTABELLA, Optional ByVal action As String = Nothing)
        Dim entry As New TableRecord(s) With {.gid = gid, .tbl = CShort(table), .action = action}
        entry.Save()
    End Sub

    <Fact>
    Public Sub APassKeepsTheFirstEntryOfEachKeyThatCouldNotBeSentAndDeletesTheRest()
        TestSupport.NewStore()
        Dim form As frmMainMenu = TestSupport.MainMenu()
        Using s As New Session()
            Dim customer As New cliente(s) With {.gid = Guid.NewGuid(), .descrizione = "Rossi"}
            customer.Save()
            Dim article As New articolo(s) With {.gid = Guid.NewGuid(), .idArticolo = "A1"}
            article.Save()
            Queue(s, customer.gid, TableRecord.eTABELLA.cliente)
            Queue(s, customer.gid, TableRecord.eTABELLA.cliente)
            ' An entry with an action goes to SendDocument; this document no longer exists.
            Queue(s, Guid.NewGuid(), TableRecord.eTABELLA.docTes, "update")
            Queue(s, article.gid, TableRecord.eTABELLA.articolo)
        End Using

        TestSupport.CallPrivate(form, "ProcessSyncQueue")

        Using s As New Session(), left As New XPCollection(Of TableRecord)(s)
            Assert.Equal(New Integer() {1, 4}, left.Select(Function(r) r.Oid).ToArray())
        End Using
        ' The two sends that stay queued failed on the service's address and logged why.
        Assert.Contains("SqlException", TestSupport.LogText())
    End Sub
End Class
