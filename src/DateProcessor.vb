Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering
Imports CALTEVEX.COM.dati

''' <summary>
''' Queues for upload, through rTblQ, the store's records changed since a date.
''' </summary>
Friend NotInheritable Class DateProcessor
    ''' <summary>
    ''' Documents, customers and points. With notify a message tells how many entries were queued.
    ''' </summary>
    Friend Shared Function QueueChangesSince(ByVal since As Date, ByVal notify As Boolean) As Integer
        Dim count As Integer
        Using s As New Session()
            count = Enqueue(Of docTes)(s, since, TableRecord.eTABELLA.docTes, Function(d) d.gid) +
                Enqueue(Of cliente)(s, since, TableRecord.eTABELLA.cliente, Function(c) c.gid) +
                Enqueue(Of fidelityPunto)(s, since, TableRecord.eTABELLA.fidelityPunto, Function(p) p.gid)
        End Using
        If notify Then
            DevExpress.XtraEditors.XtraMessageBox.Show(String.Format("Accodati {0} record dal {1}", count, since), "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return count
    End Function

    ''' <summary>
    ''' Documents only.
    ''' </summary>
    Friend Shared Function QueueDocumentsSince(ByVal since As Date) As Integer
        Using s As New Session()
            Return Enqueue(Of docTes)(s, since, TableRecord.eTABELLA.docTes, Function(d) d.gid)
        End Using
    End Function

    Private Shared Function Enqueue(Of T As XPBaseObject)(ByVal s As Session, ByVal since As Date, ByVal table As TableRecord.eTABELLA, ByVal gidOf As Func(Of T, Guid)) As Integer
        Dim count As Integer = 0
        Using changed As New XPCollection(Of T)(s, New BetweenOperator("dataUltimaModifica", since, Date.MaxValue))
            For Each item As T In changed
                s.ExecuteNonQuery("insert into rTblQ(gid,tbl) values (@gid,@tbl)", New String() {"gid", "tbl"}, New Object() {gidOf(item), CShort(table)})
                count += 1
            Next
        End Using
        AppConfig.GetMainForm()?.GetLogger()?.Info(String.Format("{0}: {1} record accodati", table, count))
        Return count
    End Function
End Class
