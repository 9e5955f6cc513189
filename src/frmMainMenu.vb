' Runs a tray-resident sync client in one form. It keeps a single running instance through a flag
' file, and opens a search window on Alt+F3. Sync runs as a timer-driven loop. StartTimer fires
' once, about 5 seconds after a successful startup check, and starts SyncWorker, which sends
' queued records to the server and deletes the ones accepted. When SyncWorker completes it starts
' CountWorker, which downloads new customers and fidelity points. When CountWorker completes it
' restarts RetryTimer, whose tick starts SyncWorker again. The syncPaused flag and the RetryTimer
' enabled state are shared with the settings and date-range screens, so the loop stays idle while
' those screens are open.
Option Explicit On

Imports DevExpress.Xpo
Imports DevExpress.XtraEditors
Imports CALTEVEX.COM.dati
Imports caltevex.com

Public Class frmMainMenu

  ''' <summary>
  ''' Win32 values. WM_HOTKEY is the message posted to a window when one of its registered hot keys
  ''' is pressed. MOD_ALT is the Alt modifier flag passed to RegisterHotKey.
  ''' </summary>
  Public Const WM_HOTKEY As Integer = &H312
  Public Const MOD_ALT As Integer = &H1

  ''' <summary>
  ''' Win32 RegisterHotKey binds a key plus modifiers to a window handle under an id. It returns
  ''' nonzero on success and zero on failure, without throwing.
  ''' </summary>
  <System.Runtime.InteropServices.DllImport("User32.dll")>
  Public Shared Function RegisterHotKey(
     ByVal hwnd As IntPtr,
     ByVal id As Integer,
     ByVal fsModifiers As Integer,
     ByVal vk As Integer) As Integer
  End Function
  ''' <summary>
  ''' Releases the hot key registered under id for that window handle. It must get the same handle
  ''' and id that were used to register it.
  ''' </summary>
  <System.Runtime.InteropServices.DllImport("User32.dll")>
  Public Shared Function UnregisterHotKey(
     ByVal hwnd As IntPtr,
      ByVal id As Integer) As Integer
  End Function

  ''' <summary>
  ''' Replaced at runtime. SendLogButton disposes it and builds a new one, and a real close disposes
  ''' it and sets it to Nothing. GetLogger hands out whichever instance is current.
  ''' </summary>
  Private logger As AppLogger
  ''' <summary>
  ''' Set to True only by ExitButton. While it is False, a user close is turned into a minimize to
  ''' the tray.
  ''' </summary>
  Private allowClose As Boolean = False
  Private statusText As String = String.Empty
  ''' <summary>
  ''' Created on the first hot key press and then reused for every later press.
  ''' </summary>
  Private searchForm As frmRicerca
  ''' <summary>
  ''' Handle that was current when the hot key was registered, kept so OnHandleDestroyed unregisters
  ''' against that same handle.
  ''' </summary>
  Private hotKeyHandle As IntPtr
  Private flagFile As IO.FileStream
  ''' <summary>
  ''' While True, ProcessSyncQueue and DownloadUpdates return at once without any network work.
  ''' SettingsButton and DateRangeButton set it, and BackToStart clears it.
  ''' </summary>
  Private syncPaused As Boolean = False

  ''' <summary>
  ''' The instance check runs before the form registers itself with AppConfig and before the logger
  ''' exists. A second instance therefore exits without touching either.
  ''' </summary>
  Public Sub New()
    ' Chiamata richiesta da Progettazione Windows Form.

    InitializeComponent()

    ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    'verifichiamo se l'applicazione è già aperta...
    Dim fileFlag As String = IO.Path.Combine(AppDataPaths.EnsureExportDirectory(), "ned.cloud")
    ' The flag file exists only while another instance holds it open. The tray icon is hidden and
    ' disposed before exiting so no stray icon is left in the notification area.
    If (IO.File.Exists(fileFlag)) Then
      'termino immediatamente l'applicazione...
      SingleInstance.ActivateExistingInstance()
      TrayIcon.Visible = False
      TrayIcon.Dispose()
      TrayIcon = Nothing
      ' Environment.Exit ends the process inside the constructor, so Load, Shown and the
      ' handle-related overrides never run for this instance.
      Environment.Exit(0)
    Else
      ' The flag file is opened with DeleteOnClose, so the system removes it when its handle
      ' closes, including at process exit. While it exists, a second start takes the branch
      ' above. The field keeps the stream from being finalized, which would close it early.
      flagFile = IO.File.Create(fileFlag, 10, IO.FileOptions.DeleteOnClose)
    End If

    ' Makes this form reachable through AppConfig.GetMainForm, which StockSyncButton_Click uses to
    ' drive the wait form and logger.
    AppConfig.SetMainForm(Me)

    logger = New AppLogger
  End Sub

  ''' <summary>
  ''' Runs before the form is first shown. CheckAzienda in Shown may later overwrite the
  ''' VersionLabel text set here.
  ''' </summary>
  Private Sub frmMainMenu_Load(sender As Object, e As EventArgs) Handles Me.Load

    VersionLabel.Text = ResourceUrls.GetBaseUrl()

    'aggiorno l'orologione location
    Dim workingArea As Rectangle = Screen.GetWorkingArea(Me)
    ' Places the form's top-right corner at the top-right corner of the working area of the screen
    ' that holds the form.
    Me.Location = New Point(workingArea.Right - Size.Width, 0)

    ' A missing license shows a message and asks the application to exit. That exit has close
    ' reason ApplicationExitCall, not UserClosing, so FormClosing does not turn it into a
    ' minimize.
    If Not LicenseGate.IsLicensed() Then
      DevExpress.XtraEditors.XtraMessageBox.Show(StringTable.aba(-890360117), StringTable.aba(-890361580), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      Application.Exit()
    End If

    Me.Text = String.Format("{0} {1}.{2}.{3}", SharedInstances.GetApplication().Info.Title, SharedInstances.GetApplication().Info.Version.Major, SharedInstances.GetApplication().Info.Version.Minor, SharedInstances.GetApplication().Info.Version.Build)

    ' Adds a transition for the tab control only when none is registered yet, so reloading does
    ' not add a duplicate.
    If TransitionManager.Transitions(Me.XtraTabControl1) Is Nothing Then
      Dim transition As New DevExpress.Utils.Animation.Transition()
      transition.Control = Me.XtraTabControl1
      TransitionManager.Transitions.Add(transition)
    End If

    ' Push animation between tab pages. SelectedPageChanging captures the old page and
    ' SelectedPageChanged plays the animation.
    TransitionManager.Transitions(Me.XtraTabControl1).TransitionType = New DevExpress.Utils.Animation.PushTransition

    ' The default reference date is midnight at the start of the previous day. At 14:30 on the
    ' 10th, DateAdd gives 14:30 on the 9th, and the time is then reset to 00:00:00.
    Dim dataStart As Date = DateAdd(DateInterval.Day, -1, Now)
    ReferenceDateEdit.EditValue = New DateTime(dataStart.Year, dataStart.Month, dataStart.Day, 0, 0, 0)

    ' Sets timer intervals only. Neither timer is started here.
    LoadConfigCloud()

  End Sub

  ''' <summary>
  ''' The first sync is scheduled only when CheckAzienda passes. On failure the problems are shown
  ''' and StartTimer is never started, although a later minimize still enables RetryTimer through
  ''' the Resize handler.
  ''' </summary>
  Private Sub frmMainMenu_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    Dim message As String = String.Empty
    If Not CheckAzienda(message) Then
      logger.Warning(StringTable.aba(-890361633))
      logger.Info(message)
      VersionLabel.Text = String.Format(StringTable.aba(-890361078), StringTable.aba(-890340446), message)
      StatusLabel.Text = String.Empty
      DevExpress.XtraEditors.XtraMessageBox.Show(String.Format(StringTable.aba(-890361050), StringTable.aba(-890340446), message), StringTable.aba(-890360872), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      Exit Sub
    End If

    ' StartTimer's interval is 5000 ms (set in LoadConfigCloud), so the first sync begins about 5
    ' seconds after the form appears.
    StartTimer.Start()
    logger.Info(StringTable.aba(-890360836))
  End Sub

  ''' <summary>
  ''' Minimizing hides the taskbar button, so the tray icon becomes the only entry point.
  ''' Double-clicking the tray icon restores the window, which runs this handler again and brings
  ''' the taskbar button back.
  ''' </summary>
  Private Sub frmMainMenu_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    If Me.WindowState = FormWindowState.Minimized Then
      Me.ShowInTaskbar = False
      ShowTrayBalloon(StringTable.aba(-890361342), StringTable.aba(-890361311), ToolTipIcon.Info)
      ' Stopping StartTimer cancels a first run that has not fired yet. From then on RetryTimer
      ' drives the cycle.
      StartTimer.Stop()
      ' Enabling only when it is off keeps the log line to one per minimize. RetryTimer is off
      ' while a worker cycle runs, so minimizing during a sync starts it, and its tick skips until
      ' the workers finish.
      If Not RetryTimer.Enabled Then
        RetryTimer.Enabled = True
        logger.Info(StringTable.aba(-890361273))
      End If
    Else
      Me.ShowInTaskbar = True
    End If
  End Sub

  ''' <summary>
  ''' Registration is tied to the window handle, so a recreated handle is registered again here. The
  ''' id 200 is the value that WndProc matches and OnHandleDestroyed releases.
  ''' </summary>
  Protected Overrides Sub OnHandleCreated(e As EventArgs)
    MyBase.OnHandleCreated(e)
    Try
      ' Keys.F3 is passed as the virtual-key code, because Keys values without modifier bits equal
      ' Win32 virtual-key codes. A failed registration only returns zero; the Catch handles
      ' exceptions thrown by the call itself.
      RegisterHotKey(Me.Handle, 200, MOD_ALT, Keys.F3)
      hotKeyHandle = Me.Handle
    Catch ex As Exception
      Dim report As New ErrorReport(StringTable.aba(-890361519), ex, StringTable.aba(-890361465))
      report.ShowErrorDialog(True)
    End Try
  End Sub

  ''' <summary>
  ''' Unregisters before the base class finishes destroying the handle, while hotKeyHandle is still
  ''' the registered window. Exceptions are ignored so teardown continues.
  ''' </summary>
  Protected Overrides Sub OnHandleDestroyed(e As EventArgs)
    Try
      UnregisterHotKey(hotKeyHandle, 200)
    Catch ex As Exception

    End Try
    MyBase.OnHandleDestroyed(e)
  End Sub

  <System.Diagnostics.DebuggerStepThrough()>
  Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
    ' For WM_HOTKEY, WParam carries the id given to RegisterHotKey, so its string form "200"
    ' matches the Alt+F3 registration.
    If m.Msg = WM_HOTKEY Then
      Dim tastoPremuto As IntPtr = m.WParam
      Select Case tastoPremuto.ToString()
        Case "200"
          If searchForm Is Nothing Then
            searchForm = New frmRicerca()
          End If

          ' Clears the search box before each show, so a reused form opens empty.
          searchForm.ClearSearchText()

          searchForm.Show()
          searchForm.BringToFront()
      End Select
    End If

    ' Every message, including WM_HOTKEY, still goes to the base WndProc.
    MyBase.WndProc(m)
  End Sub

  ''' <summary>
  ''' Only a user-initiated close is cancelled, and only while allowClose is False; the window is
  ''' then minimized, which runs the Resize tray logic. Application.Exit, Windows shutdown and other
  ''' close reasons take the else branch, which ends the logger session and releases the logger.
  ''' </summary>
  Private Sub frmMainMenu_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    If e.CloseReason = CloseReason.UserClosing AndAlso
       Me.allowClose = False Then
      e.Cancel = True
      Me.WindowState = FormWindowState.Minimized
    Else
      logger.EndSession()
      logger.Dispose()
      logger = Nothing
    End If
  End Sub

  ''' <summary>
  ''' Sets StartTimer to 5 seconds and RetryTimer to its normal interval. Nothing is started here.
  ''' </summary>
  Private Sub LoadConfigCloud()
    StartTimer.Interval = 5000
    ScheduleRetry()
  End Sub

  ''' <summary>
  ''' 600000 ms is 10 minutes. CountWorker_ProgressChanged calls this when a download reports a
  ''' negative progress value.
  ''' </summary>
  Friend Sub ScheduleLongRetry()
    RetryTimer.Interval = 600000
  End Sub

  ''' <summary>
  ''' 300000 ms is 5 minutes. A file named testRunner.nptm in the startup folder shortens the
  ''' interval to 30000 ms, which is 30 seconds.
  ''' </summary>
  Friend Sub ScheduleRetry()
    RetryTimer.Interval = 300000

    If IO.File.Exists(IO.Path.Combine(Application.StartupPath, "testRunner.nptm")) Then
      RetryTimer.Interval = 30000
    End If
  End Sub

  ''' <summary>
  ''' Runs every check instead of stopping at the first problem, and collects one line per problem.
  ''' messaggio is written only when the result is False. A blank siglaPV adds a line without
  ''' failing the check, so that line appears only when another check also fails.
  ''' </summary>
  Private Function CheckAzienda(ByRef messaggio As String) As Boolean

    Dim bReturn As Boolean = True
    Dim strbldInfoAziende As New Text.StringBuilder()

    If String.IsNullOrWhiteSpace(ResourceUrls.GetBaseUrl()) Then
      VersionLabel.Text = "VERSION < 3.5.0"
      strbldInfoAziende.AppendLine("La versione dello store non è aggiornata.")
      bReturn = False
    End If

    If String.IsNullOrWhiteSpace(ResourceUrls.GetApiUrl()) Then
      strbldInfoAziende.AppendLine("Effe e' vuota.")
      bReturn = False
    End If

    If String.IsNullOrWhiteSpace(ResourceUrls.GetStatusUrl()) Then
      strbldInfoAziende.AppendLine("UniqueId e' vuoto.")
      bReturn = False
    End If

    If AppConfig.GetCompanyId() = Guid.Empty Then
      strbldInfoAziende.AppendLine("IDAzienda vuoto, settaggio dispositivo non é corretto.")
      bReturn = False
    Else
      ' The company is looked up by the Guid from AppConfig. A Guid that matches no row fails the
      ' check.
      Using s As New Session()
        Dim company As azi = s.GetObjectByKey(Of azi)(AppConfig.GetCompanyId())

        If company IsNot Nothing Then
          If String.IsNullOrWhiteSpace(company.siglaPV) Then
            strbldInfoAziende.AppendLine("Codice Azienda vuoto, settaggio dispositivo non é corretto.")
          End If
        Else
          strbldInfoAziende.AppendLine("Azienda non trovata, chiudi il programma e contatta il supporto.")
          bReturn = False
        End If
      End Using
    End If

    If bReturn = False Then
      messaggio = strbldInfoAziende.ToString()
    End If

    Return bReturn
  End Function

  ''' <summary>
  ''' Replaces the tray icon's balloon text, title and icon, then requests a 3000 ms display.
  ''' </summary>
  Friend Sub ShowTrayBalloon(ByVal messaggio As String, ByVal titolo As String, ByVal tipo As ToolTipIcon)
    TrayIcon.BalloonTipText = messaggio
    TrayIcon.BalloonTipTitle = titolo
    TrayIcon.BalloonTipIcon = tipo
    TrayIcon.ShowBalloonTip(3000)
  End Sub

  Private Sub TrayIcon_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TrayIcon.MouseDoubleClick
    Me.WindowState = FormWindowState.Normal
  End Sub

  ''' <summary>
  ''' Runs on a thread-pool thread. UI updates go through ReportProgress, which raises
  ''' SyncWorker_ProgressChanged on the UI thread.
  ''' </summary>
  Private Sub SyncWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles SyncWorker.DoWork
    ProcessSyncQueue()
  End Sub

  ''' <summary>
  ''' Each ReportProgress call on SyncWorker here passes a string as UserState. The percentage,
  ''' including -9 on network errors, is not used by this handler.
  ''' </summary>
  Private Sub SyncWorker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles SyncWorker.ProgressChanged
    StatusLabel.Text = e.UserState.ToString()
  End Sub

  ''' <summary>
  ''' Runs on the UI thread after each queue pass. An error restarts RetryTimer, but execution still
  ''' goes on to start CountWorker. When CountWorker is idle it starts, and its completion restarts
  ''' RetryTimer, so the timer stays stopped while the download runs.
  ''' </summary>
  Private Sub SyncWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles SyncWorker.RunWorkerCompleted
    If e.Error IsNot Nothing Then
      Dim report As New ErrorReport(StringTable.aba(-890356307), e.Error, StringTable.aba(-890342477))
      report.ShowReportDialog()
      RetryTimer.Start()
    End If
    StatusLabel.Text = String.Format("Controllo effettuato il {0}", DateTime.Now)

    If CountWorker.IsBusy Then
      RetryTimer.Start()
      Exit Sub
    End If

    LabelRequisiti.Text = "Primo giro..."
    CountWorker.RunWorkerAsync()
  End Sub

  ''' <summary>
  ''' Sends each queued row to the server once per pass, in ascending order of the sort property. A
  ''' row is deleted when its send returns True. A row whose RecordKey equals one already handled in
  ''' this pass is deleted unsent, even when the earlier send failed. For example, three rows for
  ''' the same customer where the first send fails: row 1 stays queued and rows 2 and 3 are deleted.
  ''' Rows of a table type not listed in the Select Case keep sent False and stay queued.
  ''' </summary>
  Private Sub ProcessSyncQueue()
    ' The pause check happens once at the start. Setting syncPaused during a pass does not stop
    ' that pass.
    If syncPaused Then
      logger.Log(StringTable.aba(-890361236), 100)
      Exit Sub
    End If

    logger.Info(StringTable.aba(-890361204))

    Using s As New Session()
      Using queue As New XPCollection(Of TableRecord)(s)
        queue.Sorting.Add(New DevExpress.Xpo.SortProperty(StringTable.aba(-890361174), DevExpress.Xpo.DB.SortingDirection.Ascending))
        Dim processed As New List(Of RecordKey)
        Dim toDelete As New List(Of Integer)
        logger.Notice(StringTable.aba(-890361184) & CStr(queue.Count))
        Dim total As Integer = queue.Count
        Dim index As Integer = 0

        For Each item As TableRecord In queue
          index = index + 1
          ' Progress is 1-based: the third of ten rows reports "3" and "10" through the format
          ' string.
          SyncWorker.ReportProgress(1, String.Format(StringTable.aba(-890361147), index, total))
          logger.Info(String.Format(StringTable.aba(-890361108), index, total))

          Dim key As New RecordKey(item)
          If processed.Contains(key) Then
            logger.Notice(String.Format(StringTable.aba(-890358523), key.GetObjectId(), CType(key.GetTableId(), TableRecord.eTABELLA)))
            toDelete.Add(item.Oid)
          Else
            Dim sent As Boolean = False
            ' In docTes rows, the action value decides the route. The action that matches the
            ' table string goes through SendAuthenticatedRequest, and any other action sends the
            ' full document by gid.
            Select Case CType(item.tbl, TableRecord.eTABELLA)
              Case TableRecord.eTABELLA.docTes
                If item.action = StringTable.aba(-890350705) Then
                  sent = SendAuthenticatedRequest(item)
                Else
                  sent = SendDocument(item.gid)
                End If
              Case TableRecord.eTABELLA.fidelityPunto
                sent = SendFidelityPoint(item.gid)
              Case TableRecord.eTABELLA.cliente
                sent = SendClient(item.gid)
              Case TableRecord.eTABELLA.articolo
                sent = SendArticle(item.gid)
            End Select

            ' The key is recorded whether or not the send succeeded, which is what makes later
            ' duplicates in the same pass deletable.
            processed.Add(key)
            If sent Then
              toDelete.Add(item.Oid)
            End If
          End If
        Next

        ' Final progress report, which SyncWorker_ProgressChanged shows as the check time.
        SyncWorker.ReportProgress(100, String.Format("Controllo effettuato il {0}", DateTime.Now))

        ' Deletion waits until enumeration ends, so the queue collection is not changed while it
        ' is being enumerated. Each row is fetched again by Oid in the same session.
        For Each oid As Integer In toDelete
          Dim record As TableRecord = s.GetObjectByKey(Of TableRecord)(oid)
          Try
            record.Delete()
          Catch ex As Exception
            ' A failed delete is logged and the loop moves on. The row stays and is processed
            ' again on the next pass.
            GetLogger().LogException(StringTable.aba(-890358420), ex)
          End Try
        Next
      End Using
    End Using
  End Sub

  ''' <summary>
  ''' Returns True when the queue row should be removed. A missing document returns True after a
  ''' report, so the row is dropped. Any exception returns False, so the row is retried on the next
  ''' pass. Otherwise the server's answer decides through IsSuccessResult. The second argument of
  ''' GetObjectByKey reloads the document from the database instead of the session cache.
  ''' </summary>
  Private Function SendDocument(ByVal id As Guid) As Boolean
    logger.Info(StringTable.aba(-890358397))
    Using s As New Session()
      Dim doc As docTes = s.GetObjectByKey(Of docTes)(id, True)
      If doc Is Nothing Then
        logger.Warning(StringTable.aba(-890358364) & id.ToString())
        Dim report As New ErrorReport(StringTable.aba(-890358330), Nothing, StringTable.aba(-890358294))
        report.SetExtraDetails(StringTable.aba(-890358779) & id.ToString())
        report.ShowReportDialog()
        Return True
      End If

      ' The customer link is optional. A table placeholder text replaces the company name when it
      ' is absent.
      If doc.idCliente IsNot Nothing Then
        logger.Info(String.Format(StringTable.aba(-890358763), doc.numDoc, doc.idCliente.RagioneSociale, doc.dataDoc))
      Else
        logger.Info(String.Format(StringTable.aba(-890358763), doc.numDoc, StringTable.aba(-890358713), doc.dataDoc))
      End If

      Dim response As String
      Dim request As New clsS_DocTes(doc)
      Try
        response = request.sendToServer()
        logger.Info(StringTable.aba(-890358704) & response)
      Catch ex As Net.WebException
        ' A network failure closes any open wait form and sends -9 progress with a message. The
        ' row stays queued because False is returned.
        CloseWaitForm()
        logger.LogException(StringTable.aba(-890340917), ex)
        SyncWorker.ReportProgress(-9, StringTable.aba(-890358665))
        Dim report As New ErrorReport(StringTable.aba(-890358594), ex, StringTable.aba(-890358563))
        report.ShowReportDialog()
        Return False
      Catch ex As Exception
        logger.LogException(StringTable.aba(-890340917), ex)
        Dim report As New ErrorReport(StringTable.aba(-890357910), ex, StringTable.aba(-890357880))
        report.ShowReportDialog()
        Return False
      End Try

      Return IsSuccessResult(response)
    End Using
  End Function

  ''' <summary>
  ''' Sends only the record's gid, as a string, to the authenticated endpoint. Exceptions return
  ''' False, so the row is retried; otherwise the server's answer decides.
  ''' </summary>
  Private Function SendAuthenticatedRequest(ByRef record As TableRecord) As Boolean
    logger.Info(String.Format(StringTable.aba(-890357820), record.gid))
    Using s As New Session()
      Dim client As New AuthenticatedRequestClient()
      Dim response As String
      Try
        response = client.SendAuthenticatedRequest(record.gid.ToString())
        logger.Info(StringTable.aba(-890358704) & response)
      Catch ex As Net.WebException
        CloseWaitForm()
        logger.LogException(StringTable.aba(-890358258), ex)
        SyncWorker.ReportProgress(-9, StringTable.aba(-890358665))
        Dim report As New ErrorReport(StringTable.aba(-890358594), ex, StringTable.aba(-890358563))
        report.ShowReportDialog()
        Return False
      Catch ex As Exception
        logger.LogException(StringTable.aba(-890358258), ex)
        Dim report As New ErrorReport(StringTable.aba(-890357910), ex, StringTable.aba(-890357880))
        report.ShowReportDialog()
        Return False
      End Try

      Return IsSuccessResult(response)
    End Using
  End Function

  ''' <summary>
  ''' A point that cannot be loaded always returns True, so its queue row is dropped. The lookup
  ''' that includes deleted objects only chooses which report is shown. It treats the point as
  ''' deleted when exactly one row matches and the member named by the table string is set.
  ''' </summary>
  Private Function SendFidelityPoint(ByVal id As Guid) As Boolean
    logger.Info(StringTable.aba(-890358255))
    Using s As New Session()
      Dim response As String
      Dim point As fidelityPunto = s.GetObjectByKey(Of fidelityPunto)(id)
      If point Is Nothing Then
        Using deleted As New XPCollection(Of fidelityPunto)(s, New DevExpress.Data.Filtering.BinaryOperator("gid", id))
          ' SelectDeleted makes the collection include objects that XPO has marked as deleted,
          ' which the normal GetObjectByKey does not return.
          deleted.SelectDeleted = True
          If deleted.Count = 1 AndAlso deleted(0).GetMemberValue(StringTable.aba(-890358204)) IsNot Nothing Then
            logger.Warning(StringTable.aba(-890358185) & id.ToString())
            Dim report As New ErrorReport(StringTable.aba(-890358153), Nothing, StringTable.aba(-890358119))
            report.SetExtraDetails(StringTable.aba(-890358066) & id.ToString())
            report.ShowReportDialog()
            Return True
          End If

          logger.Warning(StringTable.aba(-890358052) & id.ToString())
          Dim missing As New ErrorReport(StringTable.aba(-890358022), Nothing, StringTable.aba(-890359526))
          missing.SetExtraDetails(StringTable.aba(-890358066) & id.ToString())
          missing.ShowReportDialog()
          Return True
        End Using
      End If

      ' Exceptions return False and keep the row queued; otherwise IsSuccessResult decides from
      ' the server response.
      Dim request As New clsS_FidelityPunto(point)
      Try
        response = request.sendToServer()
        logger.Notice(StringTable.aba(-890358704) & response)
      Catch ex As Net.WebException
        CloseWaitForm()
        logger.LogException(StringTable.aba(-890359503), ex)
        SyncWorker.ReportProgress(-9, StringTable.aba(-890359464))
        Dim report As New ErrorReport(StringTable.aba(-890358594), ex, StringTable.aba(-890358563))
        report.ShowReportDialog()
        Return False
      Catch ex As Exception
        logger.LogException(StringTable.aba(-890359378), ex)
        Dim report As New ErrorReport(StringTable.aba(-890357910), ex, StringTable.aba(-890359367))
        report.ShowReportDialog()
        Return False
      End Try

      Return IsSuccessResult(response)
    End Using
  End Function

  ''' <summary>
  ''' Unlike the other send methods, a customer that cannot be loaded returns False, so its queue
  ''' row stays and is retried on every pass. A customer whose table-named member is set returns
  ''' True and is dropped unsent.
  ''' </summary>
  Private Function SendClient(ByVal id As Guid) As Boolean
    logger.Info(StringTable.aba(-890359798))
    Using s As New Session()
      Dim customer As cliente = s.GetObjectByKey(Of cliente)(id)
      If customer Is Nothing Then
        logger.Warning(StringTable.aba(-890359791) & id.ToString())
        Dim report As New ErrorReport(StringTable.aba(-890359755), Nothing, StringTable.aba(-890359717))
        report.SetExtraDetails(StringTable.aba(-890359692) & id.ToString())
        report.ShowReportDialog()
        Return False
      End If

      If customer.GetMemberValue(StringTable.aba(-890358204)) IsNot Nothing Then
        Return True
      End If

      ' AppSettings.GetSkipCheck() is the SkipCheckToggle value. When it is off, a customer whose siglaPV
      ' differs from the company's is dropped unsent. A missing company or a blank siglaPV is
      ' only logged, and the customer is still sent.
      If Not AppSettings.GetSkipCheck() Then
        Dim company As azi = LoadCompany(s)
        If company Is Nothing Then
          GetLogger().Warning(StringTable.aba(-890359680))
        ElseIf String.IsNullOrWhiteSpace(company.siglaPV) Then
          GetLogger().Warning(StringTable.aba(-890359618))
        ElseIf customer.siglaPV <> company.siglaPV Then
          GetLogger().Info(String.Format(StringTable.aba(-890359569), company.siglaPV, customer.siglaPV))
          Return True
        End If
      End If

      Dim response As String
      ' Exceptions return False so the row is retried; otherwise the server's answer decides.
      Dim request As New clsS_Cliente(customer)
      Try
        response = request.sendToServer()
        logger.Notice(StringTable.aba(-890358704) & response)
      Catch ex As Net.WebException
        CloseWaitForm()
        logger.LogException(StringTable.aba(-890358983), ex)
        SyncWorker.ReportProgress(-9, StringTable.aba(-890359464))
        Dim report As New ErrorReport(StringTable.aba(-890358594), ex, StringTable.aba(-890358563))
        report.ShowReportDialog()
        Return False
      Catch ex As Exception
        logger.LogException(StringTable.aba(-890358975), ex)
        Dim report As New ErrorReport(StringTable.aba(-890357910), ex, StringTable.aba(-890358935))
        report.ShowReportDialog()
        Return False
      End Try

      Return IsSuccessResult(response)
    End Using
  End Function

  ''' <summary>
  ''' Reloads the article from the database, then sends its stock update. A missing article returns
  ''' True and is dropped; exceptions return False and are retried.
  ''' </summary>
  Private Function SendArticle(ByVal id As Guid) As Boolean
    logger.Info(StringTable.aba(-890358880))
    Using s As New Session()
      Dim item As articolo = s.GetObjectByKey(Of articolo)(id, True)
      If item Is Nothing Then
        logger.Warning(StringTable.aba(-890358819) & id.ToString())
        Dim report As New ErrorReport(StringTable.aba(-890358786), Nothing, StringTable.aba(-890359291))
        report.SetExtraDetails(StringTable.aba(-890359234) & id.ToString())
        report.ShowReportDialog()
        Return True
      End If

      Dim response As String
      Dim request As New clsS_Articolo_updateStock(item)
      Try
        response = request.sendToServer()
        logger.Notice(StringTable.aba(-890358704) & response)
      Catch ex As Net.WebException
        CloseWaitForm()
        logger.LogException(StringTable.aba(-890359221), ex)
        SyncWorker.ReportProgress(-9, StringTable.aba(-890359464))
        Dim report As New ErrorReport(StringTable.aba(-890358594), ex, StringTable.aba(-890358563))
        report.ShowReportDialog()
        Return False
      Catch ex As Exception
        logger.LogException(StringTable.aba(-890359192), ex)
        Dim report As New ErrorReport(StringTable.aba(-890357910), ex, StringTable.aba(-890358935))
        report.ShowReportDialog()
        Return False
      End Try

      Return IsSuccessResult(response)
    End Using
  End Function

  ''' <summary>
  ''' Shared so code without a form instance can use it. JSON that cannot be parsed shows a report
  ''' with the raw text and returns False. A null result also returns False. Success needs
  ''' portalResult to equal the table string exactly.
  ''' </summary>
  Friend Shared Function IsSuccessResult(ByVal _json As String) As Boolean

    Dim result As clsRisultatoOperazione
    Try

      result = Newtonsoft.Json.JsonConvert.DeserializeObject(Of clsRisultatoOperazione)(_json)

    Catch ex As Exception
      Dim report As New ErrorReport(StringTable.aba(-890342502), ex, StringTable.aba(-890342477))

      report.SetExtraDetails(_json)
      report.ShowReportDialog()
      Return False
    End Try

    Return result IsNot Nothing AndAlso result.portalResult = StringTable.aba(-890342865)
  End Function

  ''' <summary>
  ''' Runs on the CountWorker thread: customers first, then fidelity points. Each import returns a
  ''' count, or a negative code when it fails. The Try only guards formatting of the summary line.
  ''' </summary>
  Private Sub DownloadUpdates()
    If syncPaused Then
      logger.Log(StringTable.aba(-890361236), 100)
      Exit Sub
    End If

    logger.Info(StringTable.aba(-890359159))
    Dim clients As Integer = ImportNewClients(True)
    Dim points As Integer = ImportNewFidelityPoints(True)
    Try
      logger.Info(String.Format(StringTable.aba(-890359123), clients, points))
    Catch
      logger.Info(String.Format(StringTable.aba(-890359067)))
    End Try
  End Sub

  ''' <summary>
  ''' When either worker is busy the tick does nothing and the timer keeps running, so a later tick
  ''' tries again. Otherwise the timer stops for the whole cycle and is restarted by
  ''' CountWorker_RunWorkerCompleted.
  ''' </summary>
  Private Sub RetryTimer_Tick(sender As Object, e As EventArgs) Handles RetryTimer.Tick
    If SyncWorker.IsBusy Then
      logger.Debug(StringTable.aba(-890356464))
      Exit Sub
    End If

    If CountWorker.IsBusy Then
      logger.Debug(StringTable.aba(-890356404))
      Exit Sub
    End If

    RetryTimer.Stop()
    logger.Info(StringTable.aba(-890356377))
    StatusLabel.Text = StringTable.aba(-890356352)
    SyncWorker.RunWorkerAsync()
  End Sub

  ''' <summary>
  ''' Runs on a thread-pool thread, so the import methods report to the UI only through
  ''' CountWorker.ReportProgress.
  ''' </summary>
  Private Sub CountWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles CountWorker.DoWork
    DownloadUpdates()
  End Sub

  ''' <summary>
  ''' A negative percentage (-9 from ImportClientsSince on a network error) shows the message and
  ''' sets the 10-minute retry. Any other value is the final count report from ImportClientsSince.
  ''' It restores the 5-minute interval and may show a balloon with the count text. An import that
  ''' finds nothing reports no progress, so the interval stays as it was.
  ''' </summary>
  Private Sub CountWorker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles CountWorker.ProgressChanged
    If e.ProgressPercentage < 0 Then
      LabelRequisiti.Text = e.UserState.ToString()
      ScheduleLongRetry()
      Exit Sub
    End If

    LabelRequisiti.Text = String.Format(StringTable.aba(-890356257), Date.Now)
    ScheduleRetry()
    If AppSettings.GetShowBalloon() Then
      TrayIcon.ShowBalloonTip(5000, StringTable.aba(-890356225), CStr(e.UserState), ToolTipIcon.Info)
    End If
  End Sub

  ''' <summary>
  ''' Always restarts RetryTimer, errors included, which closes the sync and download loop.
  ''' </summary>
  Private Sub CountWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles CountWorker.RunWorkerCompleted
    If e.Error IsNot Nothing Then
      Dim report As New ErrorReport(StringTable.aba(-890356725), e.Error, StringTable.aba(-890342477))
      report.ShowReportDialog()
    End If
    LabelRequisiti.Text = String.Empty
    RetryTimer.Start()
  End Sub

  ''' <summary>
  ''' allowClose must be True before Close, otherwise FormClosing would cancel the close and
  ''' minimize. Application.Exit then ends the message loop.
  ''' </summary>
  Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
    'chiedi conferma se vuoi chiudere...

    Dim result As DialogResult = DevExpress.XtraEditors.XtraMessageBox.Show(StringTable.aba(-890356689), StringTable.aba(-890356634), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
    If result = Windows.Forms.DialogResult.Yes Then
      GetLogger().Warning(StringTable.aba(-890356577))
      allowClose = True
      Me.Close()
      Application.Exit()
    End If

  End Sub

  ''' <summary>
  ''' Opening settings is refused while either worker runs. It then pauses the loop, with the timer
  ''' off and syncPaused True, until BackToStart undoes both. The toggles are loaded from stored
  ''' settings each time the page opens.
  ''' </summary>
  Private Sub SettingsButton_Click(sender As Object, e As EventArgs) Handles SettingsButton.Click
    If SyncWorker.IsBusy Then
      DevExpress.XtraEditors.XtraMessageBox.Show(StringTable.aba(-890356554), StringTable.aba(-890356495), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
      Exit Sub
    End If

    If CountWorker.IsBusy Then
      DevExpress.XtraEditors.XtraMessageBox.Show(StringTable.aba(-890355951), StringTable.aba(-890356495), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
      Exit Sub
    End If

    RetryTimer.Enabled = False
    syncPaused = True

    AutoSyncToggle.IsOn = StartupRegistration.IsStartupEnabled()
    BalloonToggle.IsOn = AppSettings.GetShowBalloon()
    SkipCheckToggle.IsOn = AppSettings.GetSkipCheck()
    StartMinimizedToggle.IsOn = AppSettings.GetStartMinimized()
    XtraTabControl1.SelectedTabPage = SettingsTabPage
  End Sub

  ''' <summary>
  ''' Plays the transition started in SelectedPageChanging, now that the new page is in place.
  ''' </summary>
  Private Sub XtraTabControl1_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabControl1.SelectedPageChanged
    TransitionManager.EndTransition()
  End Sub

  ''' <summary>
  ''' Captures the tab control's current image before the page changes, which the push animation
  ''' needs.
  ''' </summary>
  Private Sub XtraTabControl1_SelectedPageChanging(sender As Object, e As DevExpress.XtraTab.TabPageChangingEventArgs) Handles XtraTabControl1.SelectedPageChanging
    TransitionManager.StartTransition(Me.XtraTabControl1)
  End Sub

  ''' <summary>
  ''' Return path from the settings page: shows the home tab and resumes the timer-driven loop.
  ''' </summary>
  Private Sub BackToStart()
    XtraTabControl1.SelectedTabPage = HomeTabPage

    RetryTimer.Enabled = True
    syncPaused = False
  End Sub

  Private Sub BackButton_Click(sender As Object, e As EventArgs) Handles BackButton.Click
    BackToStart()
  End Sub

  ''' <summary>
  ''' Saves all four toggles before leaving. SendClient reads SkipCheck on its next call, and
  ''' StartTimer_Tick reads StartMinimized.
  ''' </summary>
  Private Sub SaveSettingsButton_Click(sender As Object, e As EventArgs) Handles SaveSettingsButton.Click
    StartupRegistration.SetStartupEnabled(AutoSyncToggle.IsOn)
    AppSettings.SetShowBalloon(BalloonToggle.IsOn)
    AppSettings.SetSkipCheck(SkipCheckToggle.IsOn)
    AppSettings.SetStartMinimized(StartMinimizedToggle.IsOn)
    BackToStart()
  End Sub

  ''' <summary>
  ''' Runs both imports on the UI thread, from the chosen date, with a wait form open. The counts
  ''' shown can be negative error codes, such as -10 for a network failure on the customer request.
  ''' </summary>
  Private Sub CheckDatesButton_Click(sender As Object, e As EventArgs) Handles CheckDatesButton.Click
    ShowWaitForm()
    SetWaitCaption(StringTable.aba(-890370302))
    SetWaitDescription(StringTable.aba(-890370272))
    Dim referenceDate As Date = CDate(ReferenceDateEdit.EditValue)
    Dim clients As Integer = ImportClientsSince(referenceDate, False)
    Dim points As Integer = ImportFidelityPointsSince(referenceDate, False)
    CloseWaitForm()
    DevExpress.XtraEditors.XtraMessageBox.Show(StringTable.aba(-890370233) & CStr(clients) & StringTable.aba(-890370197) & CStr(points) & StringTable.aba(-890370183), StringTable.aba(-890370152), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
  End Sub

  ''' <summary>
  ''' Loads at most one company row. It returns Nothing only when the table is empty; with several
  ''' rows it returns whichever one the query yields first, since no sort is set. The collection is
  ''' disposed, but the returned object stays bound to the caller's session s.
  ''' </summary>
  Friend Shared Function LoadCompany(s As Session) As azi
    Dim xpCollAzienda As New XPCollection(Of azi)(s, False)
    Try
      xpCollAzienda.TopReturnedObjects = 1
      xpCollAzienda.LoadingEnabled = True
      xpCollAzienda.Load()
      If xpCollAzienda.Count = 1 Then
        Return xpCollAzienda(0)
      Else
        Return Nothing
      End If
    Finally
      xpCollAzienda.Dispose()
    End Try
  End Function

  ''' <summary>
  ''' Imports customers changed since the last stored time, defaulting to 20 days before today (day
  ''' 30 of a month gives day 10). The new mark is taken before the import starts and saved only
  ''' when the result is not negative. A failed run therefore retries from the same point, and
  ''' records that arrive during the import are picked up next time.
  ''' </summary>
  Private Function ImportNewClients(ByVal generaNotifica As Boolean) As Integer
    logger.Info(StringTable.aba(-890355868))
    Dim settings As caltevex.com.DNSettings = SettingsProvider.GetSettings()
    Dim lastInsertTime As Date = settings.getValue(StringTable.aba(-890355831), DateAdd(DateInterval.Day, -20, Today), StringTable.aba(-890355809))
    Dim myTime As DateTime = Now
    Try
      ' Prefers server time so the saved mark follows the server clock. DateTime.MinValue means
      ' the server time was unavailable, and the local time is used instead.
      myTime = GetServerDate()
      If myTime = DateTime.MinValue Then myTime = Now
    Catch
      myTime = Now
    End Try

    Dim _s As New Session
    Try

      Dim azienda As azi = LoadCompany(_s)

      Dim siglaPV As String = String.Empty
      If azienda IsNot Nothing Then
        siglaPV = azienda.siglaPV
      Else
        logger.Warning(StringTable.aba(-890355822))
        Dim report As New ErrorReport("Lo store non e' associato a nessuna azienda", Nothing, "Stiamo cercando di creare il legame, ci vorrà qualche secondo...")
        report.ShowErrorDialog(True)
      End If

      ' The company and its siglaPV are only checked and logged here. The customer import below
      ' does not use them.
      If String.IsNullOrWhiteSpace(siglaPV) Then
        GetLogger().Warning(StringTable.aba(-890356223))
      End If

      Dim importedCount As Integer = ImportClientsSince(lastInsertTime, generaNotifica)

      If importedCount >= 0 Then
        settings.setValue(StringTable.aba(-890355831), CStr(myTime), StringTable.aba(-890355809))
      End If

      Return importedCount
    Finally
      If _s IsNot Nothing Then
        _s.Dispose()
      End If

    End Try
  End Function

  ''' <summary>
  ''' Returns DateTime.MinValue on any failure: request, parsing, or a null result. Callers treat
  ''' that value as "unknown". On success, the dateTime field is passed to the DateTime(Long)
  ''' constructor, so it is read as ticks.
  ''' </summary>
  Friend Function GetServerDate() As Date
    Dim serviceTime As New ServerTime

    Dim str As String = String.Empty
    Try
      str = serviceTime.RequestTime()
    Catch ex As Net.WebException
      logger.LogException(StringTable.aba(-890356145), ex)
      Return DateTime.MinValue
    Catch ex As Exception
      CloseWaitForm()
      logger.LogException(StringTable.aba(-890356115), ex)
      Return DateTime.MinValue
    End Try

    Dim result As ServerTime = Nothing
    Try
      result = Newtonsoft.Json.JsonConvert.DeserializeObject(Of ServerTime)(str)
    Catch ex As Net.WebException
      logger.LogException(StringTable.aba(-890356094), ex)
      Return DateTime.MinValue
    Catch ex As Exception
      logger.LogException(StringTable.aba(-890356094), ex)
      Return DateTime.MinValue
    End Try

    If result Is Nothing Then
      logger.Notice(StringTable.aba(-890356020))
      Return DateTime.MinValue
    End If

    Return New DateTime(result.dateTime)
  End Function

  ''' <summary>
  ''' Returns -10 when the request throws a WebException, and -9 for other request errors or
  ''' unparsable JSON. It returns 0 when the response is null or empty. Otherwise it returns the
  ''' number of customers saved. Every saved customer also gets a row in rTblQ tagged with the
  ''' customer table code, and a failed insert there is only logged.
  ''' </summary>
  Private Function ImportClientsSince(ByVal startDate As Date, ByVal notify As Boolean) As Integer
    logger.Info(String.Format(StringTable.aba(-890355985), startDate))
    Dim request As New clsS_Clienti
    Dim jsonResponse As String = String.Empty
    Try
      jsonResponse = request.getByDate(startDate)
    Catch webEx As Net.WebException
      logger.LogException(StringTable.aba(-890357475), webEx)
      CloseWaitForm()
      ' The negative progress value makes CountWorker_ProgressChanged switch to the 10-minute
      ' retry.
      CountWorker.ReportProgress(-9, StringTable.aba(-890357441))

      Dim report As New ErrorReport(StringTable.aba(-890358594), webEx, StringTable.aba(-890358563))
      report.ShowReportDialog()
      Return -10
    Catch ex As Exception
      CloseWaitForm()
      logger.LogException(StringTable.aba(-890357346), ex)

      Dim report As New ErrorReport(StringTable.aba(-890357341), ex, StringTable.aba(-890357310))
      report.ShowReportDialog()
      Return -9
    End Try

    Dim response As clsS_Clienti = Nothing
    Try
      response = Newtonsoft.Json.JsonConvert.DeserializeObject(Of clsS_Clienti)(jsonResponse)
    Catch webEx As Net.WebException
      logger.LogException(StringTable.aba(-890357475), webEx)

      Dim report As New ErrorReport(StringTable.aba(-890357735), webEx, StringTable.aba(-890357703))
      report.ShowReportDialog()
      Return -9
    Catch ex As Exception
      logger.LogException(StringTable.aba(-890357346), ex)
      CloseWaitForm()
      Dim report As New ErrorReport(StringTable.aba(-890357346), ex, StringTable.aba(-890357642))
      report.SetExtraDetails(jsonResponse)
      report.ShowReportDialog()

      Return -9
    End Try

    If response Is Nothing Then
      logger.Notice(StringTable.aba(-890357557))
      Return 0
    End If

    Using s As New Session

      Dim total As Integer = response.clienti.Count

      If total = 0 Then
        CloseWaitForm()
        logger.Notice(StringTable.aba(-890357522))
        Return 0
      End If

      logger.Info(StringTable.aba(-890357536) & CStr(total))

      ' index starts at 1 and rises only after a customer is saved, so index - 1 is the saved
      ' count. With 5 customers where one throws, index ends at 5 and 4 is returned.
      Dim index As Integer = 1

      Dim guidBatch As New GuidBatchDto
      For Each client As clsS_Cliente In response.clienti
        logger.Info(String.Format(StringTable.aba(-890356986), index, total))

        Try
          Dim xpoCliente As cliente = client.getXpoObject(s)
          xpoCliente.Save()

          If client.ReferenceId <> Guid.Empty Then guidBatch.add(client.ReferenceId)

          Try
            s.ExecuteNonQuery("insert into rTblQ(gid,tbl) values (@gid,@tbl)", New String() {"gid", "tbl"}, New Object() {xpoCliente.gid, CShort(TableRecord.eTABELLA.cliente)})
          Catch ex As Exception
            GetLogger().LogException(StringTable.aba(-890356894), ex)
          End Try

          index = index + 1

        Catch ex As Exception

          logger.LogException(StringTable.aba(-890356802), ex)

          Dim report As New ErrorReport(StringTable.aba(-890356783), ex, StringTable.aba(-890342477))
          report.ShowReportDialog()

          ' A failed customer skips the success notice and leaves index unchanged.
          Continue For
        End Try
        logger.Notice(StringTable.aba(-890357234) & CStr(client.idCliente))
      Next
      ' The percentage is index, the saved count plus one, so it is never negative and
      ' CountWorker_ProgressChanged treats it as success.
      CountWorker.ReportProgress(index, CStr(index - 1) & StringTable.aba(-890357226))
      Return index - 1
    End Using

  End Function

  ''' <summary>
  ''' Resumes from the creation date of the newest stored point for this company's siglaPV. When
  ''' none exists, everything since 2000-01-01 is requested. A missing company leaves siglaPV empty,
  ''' and the filter then looks for points with an empty siglaPV.
  ''' </summary>
  Private Function ImportNewFidelityPoints(ByVal generaNotifica As Boolean) As Integer
    logger.Info(StringTable.aba(-890357192))
    Using s As New Session
      Dim azienda As azi = LoadCompany(s)

      Dim siglaPV As String = String.Empty
      If azienda IsNot Nothing Then
        siglaPV = azienda.siglaPV
      Else
        logger.Warning(StringTable.aba(-890355822))
        Dim report As New ErrorReport("Lo store non e' associato a nessuna azienda", Nothing, "Stiamo cercando di creare il legame, ci vorrà qualche secondo...")
        report.ShowErrorDialog(True)
      End If

      Dim xpCollPunto As New XPCollection(Of fidelityPunto)(s, DevExpress.Data.Filtering.CriteriaOperator.Parse("siglaPV=?", siglaPV))
      Try
        xpCollPunto.TopReturnedObjects = 1
        xpCollPunto.Sorting.Add(New DevExpress.Xpo.SortProperty("dataCreazione", DevExpress.Xpo.DB.SortingDirection.Descending))
        If xpCollPunto.Count > 0 Then
          logger.Info(String.Format(StringTable.aba(-890357148), xpCollPunto(0).dataUltimaModifica))
          Return ImportFidelityPointsSince(xpCollPunto(0).dataCreazione, generaNotifica)
        End If

        logger.Notice(StringTable.aba(-890357119))
        Return ImportFidelityPointsSince(New Date(2000, 1, 1), generaNotifica)
      Finally
        xpCollPunto.Dispose()
      End Try
    End Using
  End Function

  ''' <summary>
  ''' Returns -9 when the request or its parsing fails, 0 for a null or empty response, and
  ''' otherwise the number of points saved. Each saved point gets an rTblQ row, and every non-empty
  ''' RowGuid collected is sent to the server in one batch at the end. A failed batch is reported
  ''' and logged but does not change the returned count.
  ''' </summary>
  Private Function ImportFidelityPointsSince(ByVal myStartTime As Date, ByVal notify As Boolean) As Integer
    logger.Info(String.Format(StringTable.aba(-890357054), myStartTime))
    Dim requestPunti As New clsS_FidelityPunti
    Dim jsonPunti As String = String.Empty

    Try
      jsonPunti = requestPunti.getByDate(myStartTime)
    Catch ex As Exception
      logger.LogException(StringTable.aba(-890357001), ex)
      CloseWaitForm()
      Dim report As New ErrorReport(StringTable.aba(-890357341), ex, StringTable.aba(-890357310))
      report.ShowReportDialog()
      Return -9
    End Try

    Dim responsePunti As clsS_FidelityPunti = Nothing
    Try
      responsePunti = Newtonsoft.Json.JsonConvert.DeserializeObject(Of clsS_FidelityPunti)(jsonPunti)
    Catch ex As Exception
      logger.LogException(StringTable.aba(-890370789), ex)
      CloseWaitForm()
      Dim report As New ErrorReport(StringTable.aba(-890370754), ex, StringTable.aba(-890357642))
      report.SetExtraDetails(jsonPunti)
      report.ShowReportDialog()
      Return -9
    End Try

    If responsePunti Is Nothing Then
      logger.Notice(StringTable.aba(-890370748))
      Return 0
    End If

    Using s As New Session

      Dim total As Integer = responsePunti.punti.Count

      If total = 0 Then
        CloseWaitForm()
        logger.Notice(StringTable.aba(-890357522))
        Return 0
      End If

      logger.Info(StringTable.aba(-890370707) & CStr(total))

      Dim index As Integer = 1

      Dim guidBatch As New GuidBatchDto
      For Each point As clsS_FidelityPunto In responsePunti.punti
        ' SetWaitDescription discards errors, so this line also works when no wait form is open,
        ' as during CountWorker runs.
        SetWaitDescription(String.Format(StringTable.aba(-890370699), index, total))

        logger.Info(String.Format(StringTable.aba(-890370642), index, total))
        Try
          Dim xpoPunto As fidelityPunto = point.getXpoObject(s)
          xpoPunto.Save()

          If point.RowGuid <> Guid.Empty Then
            guidBatch.add(point.RowGuid)
          End If

          Try
            s.ExecuteNonQuery("insert into rTblQ(gid,tbl) values (@gid,@tbl)", New String() {"gid", "tbl"}, New Object() {xpoPunto.gid, CShort(TableRecord.eTABELLA.fidelityPunto)})
          Catch ex As Exception
            GetLogger().LogException("non sono riuscito a scrivere l'id nella coda dove gli altri pc prelevano le informazioni", ex)
          End Try

          ' Rises only after a point is saved, so index - 1 counts the points saved, as in
          ' ImportClientsSince.
          index = index + 1

        Catch ex As Exception

          logger.LogException(StringTable.aba(-890371072), ex)

          Dim report As New ErrorReport(StringTable.aba(-890370995), ex, StringTable.aba(-890342477))
          report.ShowReportDialog()
        End Try
      Next

      Try
        If guidBatch.gids.Count > 0 Then
          Dim response As String = guidBatch.sendToServer()
          If IsSuccessResult(response) = False Then
            Dim report As New ErrorReport(StringTable.aba(-890370972), Nothing, StringTable.aba(-890370922))
            report.SetExtraDetails(response)
            report.ShowReportDialog()
            GetLogger().Warning(StringTable.aba(-890370883) & response)
          End If
        End If
      Catch ex As Exception
        GetLogger().LogException(StringTable.aba(-890370836), ex)
      End Try

      Return index - 1
    End Using

  End Function

#Region "waitform"

  <System.Diagnostics.DebuggerStepThrough()>
  Friend Sub ShowWaitForm()
    ' Opens the wait form over this form. Only one splash form is managed at a time through
    ' SplashScreenManager.
    DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm1), True, True, False)
  End Sub

  <System.Diagnostics.DebuggerStepThrough()>
  Friend Sub ShowWaitFormOver(f As Form)
    DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(f, GetType(WaitForm1), True, True, False)
  End Sub

  ''' <summary>
  ''' Exceptions are discarded, so error paths can call this whether or not a wait form is open.
  ''' </summary>
  <System.Diagnostics.DebuggerStepThrough()>
  Friend Sub CloseWaitForm()
    Try
      DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
    Catch

    End Try
  End Sub

  <System.Diagnostics.DebuggerStepThrough()>
  Friend Sub SetWaitCaption(title As String)
    Try
      DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormCaption(title)
    Catch

    End Try
  End Sub

  <System.Diagnostics.DebuggerStepThrough()>
  Friend Sub SetWaitDescription(description As String)
    Try
      DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription(description)
    Catch

    End Try
  End Sub

#End Region

  ''' <summary>
  ''' One-shot start. The timer stops itself first, so it never fires twice. Minimizing here runs
  ''' the Resize handler, which enables RetryTimer. That tick then skips while the SyncWorker
  ''' started here is busy.
  ''' </summary>
  Private Sub StartTimer_Tick(sender As Object, e As EventArgs) Handles StartTimer.Tick

    StartTimer.Stop()
    If LicenseGate.IsLicensed() = False Then
      DevExpress.XtraEditors.XtraMessageBox.Show(StringTable.aba(-890370139), StringTable.aba(-890370053), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
      Exit Sub
    End If

    StatusLabel.Text = StringTable.aba(-890356352)

    If AppSettings.GetStartMinimized() Then
      Me.WindowState = FormWindowState.Minimized
    End If
    SyncWorker.RunWorkerAsync()
  End Sub

  ''' <summary>
  ''' Yes queues changes since the reference date; No queues documents since that date instead. The
  ''' Finally block re-enables RetryTimer on both paths, including the early Exit Sub.
  ''' </summary>
  Private Sub ProcessDateButton_Click(sender As Object, e As EventArgs) Handles ProcessDateButton.Click
    Try
      RetryTimer.Enabled = False
      If DevExpress.XtraEditors.XtraMessageBox.Show("Questa operazione va fatta una volta sola per dispositivo, sei sicuro di continuare?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
        DateProcessor.QueueChangesSince(CDate(ReferenceDateEdit.EditValue), False)
        Exit Sub
      End If
      DateProcessor.QueueDocumentsSince(CDate(ReferenceDateEdit.EditValue))
    Finally
      RetryTimer.Enabled = True
    End Try
  End Sub

  ''' <summary>
  ''' Stops both timers and re-imports every fidelity point since 2000-01-01 on the UI thread.
  ''' Neither timer is restarted by this handler.
  ''' </summary>
  Private Sub ResetButton_Click(sender As Object, e As EventArgs) Handles ResetButton.Click
    StartTimer.Stop()
    RetryTimer.Stop()
    ImportFidelityPointsSince(New Date(2000, 1, 1), False)
  End Sub

  ''' <summary>
  ''' Pauses the timer, disposes the logger, then asks for confirmation. Cancelling builds a new
  ''' logger and returns. Otherwise the documents directory is zipped into the export directory,
  ''' sent with the entered email, and a new logger is created. RetryTimer is not re-enabled here.
  ''' </summary>
  Private Sub SendLogButton_Click(sender As Object, e As EventArgs) Handles SendLogButton.Click
    RetryTimer.Enabled = False
    logger.Trace(StringTable.aba(-890370472))
    ' The yyyy_MM_dd_HH_mm_ss format makes each export file name unique to the second.
    Dim fileName As String = String.Format(StringTable.aba(-890370444), DateTime.Now.ToString("yyyy_MM_dd_HH_mm_ss").Replace(":"c, "_"c))
    If Not IO.Directory.Exists(AppDataPaths.EnsureExportDirectory()) Then
      IO.Directory.CreateDirectory(AppDataPaths.EnsureExportDirectory())
    End If

    logger.Dispose()
    Using dialog As New frmInviaLog()
      If dialog.ShowDialog(Me) = DialogResult.Cancel Then
        logger = New AppLogger()
        Exit Sub
      End If

      Using zip As New DevExpress.Compression.ZipArchive()
        zip.AddDirectory(AppDataPaths.EnsureDocumentsDirectory(), StringTable.aba(-890351006))
        zip.Save(IO.Path.Combine(AppDataPaths.EnsureExportDirectory(), fileName))
      End Using

      SendDebugReport(IO.Path.Combine(AppDataPaths.EnsureExportDirectory(), fileName), dialog.email)
      logger = New AppLogger()
      logger.Info(StringTable.aba(-890370426))
      DevExpress.XtraEditors.XtraMessageBox.Show(StringTable.aba(-890370412), StringTable.aba(-890370377), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Using
  End Sub

  ''' <summary>
  ''' Runs on the UI thread over every article, skipping those whose idArticolo CodeCatalog already
  ''' knows. The response is parsed only to detect a malformed reply; its result value is not
  ''' checked. Application.DoEvents between requests keeps the wait form and window responsive.
  ''' </summary>
  Private Sub StockSyncButton_Click(sender As Object, e As EventArgs) Handles StockSyncButton.Click
    AppConfig.GetMainForm().ShowWaitForm()
    AppConfig.GetMainForm().SetWaitCaption(StringTable.aba(-890370323))

    Using s As New Session()
      Using articles As New XPCollection(Of articolo)(s)
        Dim total As Integer = articles.Count
        Dim index As Integer = 1

        For Each article As articolo In articles
          AppConfig.GetMainForm().GetLogger().Info(String.Format(StringTable.aba(-890370313), index, total))
          AppConfig.GetMainForm().SetWaitDescription(String.Format(StringTable.aba(-890371795), index, total))
          index = index + 1

          If Not CodeCatalog.IsKnownCode(article.idArticolo) Then
            Dim request As New clsS_Articolo_updateStock(article)
            Dim response As String = String.Empty
            ' A failed send leaves response as an empty string, which is then passed to the parse
            ' step below.
            Try
              response = request.sendToServer()
            Catch ex As Exception
              AppConfig.GetMainForm().GetLogger().LogException(String.Format(StringTable.aba(-890371789), article.idArticolo), ex)
              Dim report As New ErrorReport(StringTable.aba(-890342502), ex, StringTable.aba(-890342477))
              report.SetExtraDetails(response)
              report.ShowReportDialog()
            End Try

            Try
              Call Newtonsoft.Json.JsonConvert.DeserializeObject(Of clsRisultatoOperazione)(response)
            Catch ex As Exception
              Dim report As New ErrorReport(StringTable.aba(-890342502), ex, StringTable.aba(-890342477))
              report.SetExtraDetails(response)
              report.ShowReportDialog()
              AppConfig.GetMainForm().GetLogger().LogException(String.Format(StringTable.aba(-890371789), article.idArticolo), ex)
              Continue For
            End Try

            Application.DoEvents()
          End If
        Next

        AppConfig.GetMainForm().CloseWaitForm()
      End Using
    End Using
  End Sub

  ''' <summary>
  ''' Can return Nothing after a real close, or a disposed instance while SendLogButton has the log
  ''' dialog open.
  ''' </summary>
  Friend Function GetLogger() As AppLogger
    Return logger
  End Function

  ''' <summary>
  ''' Reads the whole file into memory as the attachment and returns the raw server response without
  ''' checking it.
  ''' </summary>
  Friend Function SendDebugReport(path2content As String, email As String) As String

    Dim sendDebugService As New clsS_DebugMessage() With {
      .nomeAllegato = IO.Path.GetFileName(path2content),
      .allegato = IO.File.ReadAllBytes(path2content),
      .email = email,
      .report = "Log Req.:" + Date.Now.ToString("yyyy_MM_dd_HH_mm_ss")
    }

    Return sendDebugService.sendToServer()
  End Function

  ''' <summary>
  ''' Looks for an article whose gid equals the typed text, then for a barcode record whose
  ''' codice_cab equals it. A barcode record with no linked article leaves myID empty through the
  ''' null-conditional operator, and nothing is fetched.
  ''' </summary>
  Private Sub SearchButton_Click(sender As Object, e As EventArgs) Handles SearchButton.Click
    Using s As New Session
      Dim myID As Guid = Guid.Empty

      Dim myArticolo As articolo = s.FindObject(Of articolo)(New DevExpress.Data.Filtering.BinaryOperator("gid", SearchTextEdit.Text))
      If myArticolo Is Nothing Then
        Dim myCab As cab = s.FindObject(Of cab)(New DevExpress.Data.Filtering.BinaryOperator("codice_cab", SearchTextEdit.Text))
        If myCab Is Nothing Then
          DevExpress.XtraEditors.XtraMessageBox.Show(StringTable.aba(-890358786), StringTable.aba(-890358786), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
          Exit Sub
        Else
          myID = If(myCab.idArticolo?.gid, Guid.Empty)
        End If
      Else
        myID = myArticolo.gid
      End If

      If myID <> Guid.Empty Then
        Dim client As New ResourceClient()
        client.FetchArticleStock(myID)
      End If
    End Using
  End Sub

  ''' <summary>
  ''' Refused while either worker runs. Otherwise it pauses the loop and, after the date dialog and
  ''' a confirmation, sends the documents in that range synchronously. The pause and the disabled
  ''' timer are not undone in this handler; BackToStart is where this code clears them.
  ''' </summary>
  Private Sub DateRangeButton_Click(sender As Object, e As EventArgs) Handles DateRangeButton.Click

    If SyncWorker.IsBusy Or CountWorker.IsBusy Then
      DevExpress.XtraEditors.XtraMessageBox.Show(StringTable.aba(-890371715), StringTable.aba(-890371642), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      Exit Sub
    End If

    syncPaused = True
    RetryTimer.Enabled = False

    Dim dialog As New frm_da_data_a_data()
    Try
      If dialog.ShowDialog(Me) = DialogResult.OK AndAlso DevExpress.XtraEditors.XtraMessageBox.Show(String.Format(StringTable.aba(-890371606), dialog.daData, dialog.aData), StringTable.aba(-890341248), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

        DocumentBatchSender.SendDocumentsBetween(dialog.daData, dialog.aData, logger)
      End If
    Finally
      dialog.Dispose()
    End Try
  End Sub

End Class
