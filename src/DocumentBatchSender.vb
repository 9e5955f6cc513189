' Sends each document header whose string-table-named property lies between dataDa and dataA to a
' server, one at a time, while a wait form on the main window shows progress. Each send failure or
' non-success reply is logged and recorded as a formatted line, and the loop continues with the
' next document. After the wait form closes, one message box reports either the failure count or
' success.
Imports System.Net
Imports DevExpress.Xpo

Public NotInheritable Class DocumentBatchSender
    Friend Shared Sub SendDocumentsBetween(ByVal dataDa As Date, ByVal dataA As Date, ByRef logger As AppLogger)
        Dim errList As New List(Of String)

        AppConfig.GetMainForm().ShowWaitForm()
        AppConfig.GetMainForm().SetWaitCaption(StringTable.aba(-890341071))
        Try
            Using xSessione As New Session
                Using xp_docTes As New XPCollection(Of CALTEVEX.COM.dati.docTes)(xSessione)
                    ' BetweenOperator includes both bounds.
                    xp_docTes.Criteria = New DevExpress.Data.Filtering.BetweenOperator(StringTable.aba(-890341040), dataDa, dataA)
                    ' The total is taken before the loop so progress reads as position out of
                    ' total. pos starts at 1 and is advanced before the send.
                    Dim totEle As Integer = xp_docTes.Count
                    Dim pos As Integer = 1
                    Dim risp As String = String.Empty

                    For Each doc As CALTEVEX.COM.dati.docTes In xp_docTes
                        risp = String.Empty
                        AppConfig.GetMainForm().GetLogger().Info(String.Format(StringTable.aba(-890340996), pos, totEle))
                        AppConfig.GetMainForm().SetWaitDescription(StringTable.aba(-890340963) & pos & StringTable.aba(-890342521) & totEle)
                        pos = pos + 1
                        Dim sDoc As New synoTro.clsS_DocTes(doc)
                        Try
                            risp = sDoc.sendToServer
                            logger.Info(StringTable.aba(-890340950) & risp)
                        Catch ex As WebException
                            logger.LogException(StringTable.aba(-890340917), ex)
                            errList.Add(String.Format(StringTable.aba(-890340909), doc.tipoDoc, doc.numDoc, doc.dataDoc))
                            Continue For
                        Catch ex As Exception
                            logger.LogException(StringTable.aba(-890340917), ex)
                            errList.Add(String.Format(StringTable.aba(-890341369), doc.tipoDoc, doc.numDoc, doc.dataDoc))
                            Continue For
                        End Try
                        ' A reply that arrives but fails IsSuccessResult still counts as an error.
                        If Not synoTro.frmMainMenu.IsSuccessResult(risp) Then
                            logger.Log(StringTable.aba(-890340917), 100)
                            errList.Add(String.Format(StringTable.aba(-890341320), doc.tipoDoc, doc.numDoc, doc.dataDoc))
                        End If

                    Next
                End Using
            End Using
        Finally
            ' Finally closes the wait form even if the query or a logger call throws. Such an
            ' exception still propagates and skips the summary box.
            AppConfig.GetMainForm().CloseWaitForm()
        End Try
        If errList.Count > 0 Then
            DevExpress.XtraEditors.XtraMessageBox.Show(String.Format(StringTable.aba(-890341267), errList.Count), StringTable.aba(-890341248), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show(StringTable.aba(-890341206), StringTable.aba(-890341198), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
End Class
