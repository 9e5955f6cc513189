Imports System.Net
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json
Imports System.Drawing
Imports Caltevex.com.Sicurezza
Imports CALTEVEX.COM.dati

Public Class RestClientBase
    Protected Friend Function GetBaseDescription(ByVal sessione As DevExpress.Xpo.Session) As BASE_ALL_DESC
        Return Nothing
    End Function

    ''' <summary>
    ''' Ritorna l'oggetto di inizializzazione per la Deserializzazione Json
    ''' </summary>
    Protected Friend Function CreateJsonSettings() As JsonSerializerSettings
        Dim settings_set As New JsonSerializerSettings
        settings_set.ReferenceLoopHandling = ReferenceLoopHandling.Ignore
        settings_set.NullValueHandling = NullValueHandling.Ignore
        Return settings_set
    End Function

    ''' <summary>
    ''' Ritorna le proprietà comuni per ogni chiamata Web Api I/O
    ''' </summary>
    Protected Friend Shared Function BuildParameters() As Dictionary(Of String, String)
        Dim fractionTimestamp As String = CryptoHelper.GenerateTimestamp(True)
        Dim secondsTimestamp As String = CryptoHelper.GenerateTimestamp(False)

        Dim dic_pars As Dictionary(Of String, String) = New Dictionary(Of String, String)()
        dic_pars.Add("x-nf-cloud_uuid", ResourceUrls.GetApiUrl())
        dic_pars.Add("x-nf-cloud_auth", CryptoHelper.ComputeSha1Hex(fractionTimestamp))
        dic_pars.Add("x-nf-cloud_hash_algorithm", StringTable.aba(-890350926))
        dic_pars.Add("x-nf-cloud_body_content", secondsTimestamp)

        Return dic_pars
    End Function

    ''' <summary>
    ''' Ritorna l'insieme delle proprietà comuni, per chiamate Web Api I/O, in formato stringa
    ''' </summary>
    ''' <param name="params"></param>
    Protected Friend Shared Function BuildQueryString(ByVal params As Dictionary(Of String, String)) As String
        Dim proprieta_comuni_header As String = String.Empty

        ' inserisce le proprietà comuni (in ordine alfabetico)
        For Each kvp As KeyValuePair(Of String, String) In params.OrderBy(Function(cc) cc.Key)
            proprieta_comuni_header &= String.Format("_{0}_{1}", kvp.Key, kvp.Value)
        Next

        ' se ritorna la stringa risultante
        Return proprieta_comuni_header
    End Function

    ''' <summary>
    ''' Ritorna il DataString per la chiamata Web Api
    ''' </summary>
    ''' <param name="filename_req"></param>
    ''' <param name="HTTP_VERB_req"></param>
    ''' <param name="proprieta_comuni_header_req"></param>
    Private Shared Function BuildDataString(ByVal filename_req As String, ByVal HTTP_VERB_req As String, ByVal proprieta_comuni_header_req As String) As String
        ' affida la variabile di stringa
        Dim dataString_res As String = Uri.EscapeDataString(filename_req).Replace("(", "%28").Replace(")", "%29")

        ' applica il formato
        dataString_res = String.Format(HTTP_VERB_req & "?filename={0}{1}", dataString_res, proprieta_comuni_header_req.Substring(0, proprieta_comuni_header_req.Length - 3))

        ' compatta il risultato
        dataString_res = dataString_res.Replace("(", "%28").Replace(")", "%29").Replace("!", "%21")

        ' ritorna il risultato della funzione
        Return dataString_res
    End Function

    ''' <summary>
    ''' Ritorna i parametri di una richiesta in formato stringa
    ''' </summary>
    ''' <param name="filename_req"></param>
    ''' <param name="httpVerb"></param>
    Protected Friend Shared Function BuildSignedQuery(ByVal filename_req As String, ByVal httpVerb As String) As String
        ' recupera le proprietà comuni
        Dim proprieta_comuni As Dictionary(Of String, String) = BuildParameters()

        ' sviluppa la stringa di proprietà comuni
        Dim proprieta_comuni_header As String = BuildQueryString(proprieta_comuni)

        ' sviluppa il DataString
        Dim dataString As String = BuildDataString(filename_req, httpVerb, proprieta_comuni_header)

        ' aggiunge a proprietà comuni l'auth key
        proprieta_comuni.Add("x-nf-cloud_body_signature", CryptoHelper.ComputeHmacSha256(ResourceUrls.GetStatusUrl(), dataString).Replace("(", "%28").Replace(")", "%29").Replace("!", "%21").Replace(vbCrLf, ""))

        ' inserisce le proprietà comuni
        Dim proprieta As String = String.Empty
        For Each kvp As KeyValuePair(Of String, String) In proprieta_comuni
            proprieta &= String.Format("{0}={1}&", kvp.Key, Uri.EscapeDataString(kvp.Value))
        Next

        Return String.Format("{0}", proprieta.TrimEnd(Chr(&H26)))
    End Function


    ''' <summary>
    ''' Sviluppa una chiamata WebAPI
    ''' </summary>
    ''' <returns>Risultato chiamata</returns>
    Protected Friend Function SendRequest(ByVal qry As String) As String
        Return SendRequestWithBody(qry, String.Empty)
    End Function

    ''' <summary>
    ''' Sviluppa una chiamata WebAPI
    ''' </summary>
    ''' <returns>Risultato chiamata</returns>
    Protected Friend Function SendRequestWithBody(ByVal qry As String, ByVal payload_dat As String) As String
        Dim crypto_disp As dnCrypt = New dnCrypt(eALGORITMO.XorXor)
        crypto_disp.iv = Convert.FromBase64String(StringTable.aba(-890351593))
        crypto_disp.key = Convert.FromBase64String(StringTable.aba(-890351562))

        ' carica la richiesta
        Dim URIL_Req As String = "?q=" & UrlCodec.EscapeQuery(crypto_disp.Codifica(qry))
        Dim req As HttpWebRequest = CType(System.Net.WebRequest.Create(Me._baseUrl & URIL_Req), HttpWebRequest)

        ' modifica i timeout
        req.Timeout = 300000
        req.ReadWriteTimeout = 480000

        ' modifica i parametri
        req.Method = Me._httpMethod
        req.ContentType = "application/x-www-form-urlencoded"
        If Not String.IsNullOrWhiteSpace(payload_dat) Then
            Dim postData As Byte() = Encoding.UTF8.GetBytes(crypto_disp.Codifica(payload_dat))
            Dim stream As Stream

            Try
                stream = req.GetRequestStream()
            Catch webEx As WebException
                AppConfig.GetMainForm().GetLogger().LogException(StringTable.aba(-890348098), webEx)
                Throw
            Catch ex As Exception
                AppConfig.GetMainForm().GetLogger().LogException(StringTable.aba(-890348098), ex)
                Throw
            End Try

            stream.Write(postData, 0, postData.Length)
            stream.Close()
        End If

        Try
            Dim resp As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
            Dim risposta As String = String.Empty
            Using reader As StreamReader = New StreamReader(resp.GetResponseStream())
                risposta = reader.ReadToEnd()
            End Using

            Return risposta
        Catch ex As WebException
            Dim returnValue As String = String.Empty

            If (Not ex.Response Is Nothing) Then
                Dim sStream As Stream = ex.Response.GetResponseStream()
                Using reader As StreamReader = New StreamReader(ex.Response.GetResponseStream())
                    returnValue = reader.ReadToEnd()
                End Using
            Else
                Throw
            End If

            ' emetti la segnalazione
            Dim report As New ErrorReport(StringTable.aba(-890348046), ex, StringTable.aba(-890348518))
            report.SetExtraDetails(payload_dat & vbCrLf & returnValue & vbCrLf)
            report.SetExtraDetails(report.GetExtraDetails() & String.Format(StringTable.aba(-890348461), Me._baseUrl))
            report.ShowReportDialog()
            If String.IsNullOrWhiteSpace(returnValue) Then
                AppConfig.GetMainForm().GetLogger().Log("Errore sviluppo chiamata Web API", 80)
            Else
                AppConfig.GetMainForm().GetLogger().Log("Errore sviluppo chiamata Web API: " & returnValue, 80)
            End If

            Return returnValue
        End Try
    End Function

    ''' <summary>
    ''' Ritorna l'immagine formato Byte Array di Image
    ''' </summary>
    ''' <param name="in_image_disp">immagine</param>
    ''' <returns>immagine Byte Array</returns>
    Protected Friend Shared Function ImageToBytes(in_image_disp As Image) As Byte()
        Return If(in_image_disp Is Nothing, Nothing, System.ComponentModel.TypeDescriptor.GetConverter(in_image_disp.GetType()).ConvertTo(in_image_disp, GetType(Byte())))
    End Function

    ''' <summary>
    ''' Ritorna l'Image dell'immagine formato Byte Array
    ''' </summary>
    ''' <param name="in_blob_disp">immagine Byte Array</param>
    ''' <returns>Image</returns>
    Protected Friend Function BytesToImage(in_blob_disp As Byte()) As Image
        If in_blob_disp Is Nothing Then
            Return Nothing
        End If
        ' The image reads its stream for as long as it lives, so the stream stays open.
        Return Image.FromStream(New MemoryStream(in_blob_disp))
    End Function

    ' dati stringa base
    Protected _rootUrl As String = StringTable.aba(-890351006)
    Protected _baseUrl As String = StringTable.aba(-890351006)
    Protected _httpMethod As String = "GET"
End Class
