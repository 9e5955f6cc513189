Public Class frmInviaLog

    Public ReadOnly Property email As String
        Get
            Return TxtEmail.Text
        End Get
    End Property

    Public ReadOnly Property messaggio As String
        Get
            Dim strMessaggio As String = String.Format("Invio log del cliente {0} - {1}", txtCodiceCliente.Text, txtNome.Text)

            If Not String.IsNullOrWhiteSpace(strMessaggio) Then
                Return strMessaggio + vbCrLf + txtMessaggio.Text
            Else
                Return txtMessaggio.Text
            End If

        End Get

    End Property


End Class
