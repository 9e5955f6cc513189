''' <summary>
''' Dialog that collects a date range from two date editors: callers can preset the bounds through
''' daData and aData before showing it, and Load fills any editor still empty with the current time.
''' OK closes the dialog with DialogResult.OK only when check passes, and callers then read the
''' adjusted bounds back through the same properties.
''' </summary>
Public Class frm_da_data_a_data

    Private Function check() As Boolean
        If dt_da.EditValue Is Nothing Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Inserire una data di inizio valida", "Attenzione", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        If dt_a.EditValue Is Nothing Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Inserire una data di fine valida", "Attenzione", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' The comparison uses the raw editor times, not the adjusted daData/aData values. So the
        ' same day from 15:00 to 09:00 is rejected, while equal times pass.
        If dt_da.DateTime > dt_a.DateTime Then
            DevExpress.XtraEditors.XtraMessageBox.Show("La data da cui fare partire il filtro non può essere maggiore della data di fine filtro", "Attenzione", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        Return True
    End Function


    Public Property daData As Date
        Get
            ' The getter returns the adjusted value but the setter stores the date unchanged, so
            ' reading back after assigning may not return the assigned value.
            Return Global.UrlCodec.StartOfDay(dt_da.DateTime)
        End Get
        Set(ByVal value As Date)
            dt_da.EditValue = value
        End Set
    End Property


    Public Property aData As Date
        Get
            Return Global.UrlCodec.EndOfDay(dt_a.DateTime)
        End Get
        Set(ByVal value As Date)
            dt_a.EditValue = value
        End Set
    End Property


    Private Sub Btn_Ok_Click(sender As Object, e As EventArgs) Handles Btn_Ok.Click
        ' On failure DialogResult stays unset, so the dialog remains open after the warning.
        If check() = True Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub


    ''' <summary>
    ''' Load runs when the form is first shown; a date not assigned through daData or aData before
    ''' ShowDialog starts at the current date and time.
    ''' </summary>
    Private Sub frm_da_data_a_data_Load(sender As Object, e As EventArgs) Handles Me.Load
        If dt_da.EditValue Is Nothing Then dt_da.EditValue = Date.Now
        If dt_a.EditValue Is Nothing Then dt_a.EditValue = Date.Now
    End Sub
End Class
