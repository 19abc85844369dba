' Downloads update content for a client and applies it to local OleDb databases. The input is a
' DataSet of update rows flagged upNeu, upDelete, upDownload and upAenderung.
' WriteUpdateAppServerClient opens three write connections and stores its arguments in module
' fields. It then calls WriteAppLizenzenArtikel, WriteStruktur and, when
' bolSYSGueltigeAboLizenzVorhanden is set, WriteAktuellStrasse and WriteAktuellSchiene, checking
' for cancellation between steps. Each step inserts, deletes or overwrites local rows through a
' data adapter and command builder; a row that asks for a file first needs WriteFile to fetch it
' and WriteIndex to rebuild its index, and if either fails the row is left as is. Progress reaches
' the form only through its public fields and ReportProgress.
Imports System.IO
Imports System.Net
Imports System.Data.OleDb

''' <summary>
''' As a Module, every field below exists once per process. All methods here therefore work on the
''' same connections, DataSet, form, worker and client settings of the current run.
''' </summary>
Module modUpdateAppServerClientSchreiben

    ''' <summary>
    ''' The three connections stay open for the whole run. myConnData holds the content tables,
    ''' myConnIndex the staArtikelInhalt rows and myConnSeitenIndex the staArtikelInhaltSeiten rows.
    ''' WriteUpdateAppServerClient opens them before any Write step and closes and disposes them at
    ''' the end, so every helper assumes they are open.
    ''' </summary>
    Private myConnData As System.Data.OleDb.OleDbConnection
    Private myConnIndex As System.Data.OleDb.OleDbConnection
    Private myConnSeitenIndex As System.Data.OleDb.OleDbConnection

    ''' <summary>
    ''' The change set of the current run; each of its tables holds update rows whose flags decide
    ''' what the Write steps do. This module only reads it and never changes it.
    ''' </summary>
    Private dsUpdate As DataSet
    ''' <summary>
    ''' Receives progress-bar values and log text through public fields. The only read-back is the
    ''' existing log text that subMeldung extends.
    ''' </summary>
    Private frmAktLokalWebUpdate As frmLokalWebUpdate
    ''' <summary>
    ''' Each row loop polls CancellationPending on this worker, and subMeldung and WriteFile call
    ''' ReportProgress on it so the form picks up the field values just set.
    ''' </summary>
    Private bgwAktCopyThread As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Service proxy used for UpdateGetFileDaten in WriteFile and UpdateGetFileIndex in WriteIndex;
    ''' both calls receive the client identity fields below.
    ''' </summary>
    Private aktRENBEDORService As RENBEDORService
    ''' <summary>
    ''' Both dates are set once per run and sent, formatted as ddMMyyyy, in the body of every
    ''' WriteFile request; the second one comes from GetLetzterStichtag.
    ''' </summary>
    Private datLokalStichdatum As Date
    Private datLokalLetztesStichdatum As Date
    ''' <summary>
    ''' Client identity, copied from the entry call and then only read. WriteFile passes all six
    ''' values to the metadata service and again in the encrypted request body.
    ''' </summary>
    Private strLokalName As String
    Private strLokalOrt As String
    Private strLokalLizenzkey As String
    Private strLokalRegistrierkey As String
    Private strLokalFreischaltkey As String
    Private strLokalMachineID As String

    ''' <summary>
    ''' Result of WriteFile. strMeldung is empty on success and otherwise holds the failure text;
    ''' strIDIndex is filled only on success and is the key WriteIndex uses to fetch the index rows.
    ''' Callers test strMeldung first and call WriteIndex only when it is empty.
    ''' </summary>
    Private Structure WriteClient
        Dim strIDIndex As String
        Dim strMeldung As String
    End Structure

    ''' <summary>
    ''' Entry point, run on the background worker passed as bgwCopyThread. dsClientUPDaten must
    ''' contain every table the helpers name, each with upAenderung, upNeu and upDelete columns,
    ''' plus upDownload where files are involved. A missing table makes Tables(...) return Nothing,
    ''' the step then throws, and the outer Try reports it. The ByRef arguments are only read and
    ''' stored, never reassigned.
    ''' </summary>
    Public Function WriteUpdateAppServerClient(ByRef dsClientUPDaten As DataSet,
                                               ByRef aktFRMLokalWebUpdate As frmLokalWebUpdate,
                                               ByRef bgwCopyThread As System.ComponentModel.BackgroundWorker,
                                               ByRef aktRENBEDORLokalService As RENBEDORService,
                                               ByVal strName As String,
                                               ByVal strOrt As String,
                                               ByVal strMachineID As String,
                                               ByVal strLizenzkey As String,
                                               ByVal strRegistrierkey As String,
                                               ByVal strFreischaltkey As String) As Boolean

        ' All three connections are opened before any work. If any open fails, the connection
        ' objects already created are disposed, the message is shown and the function leaves
        ' before the DataSet is touched.
        Try
            myConnData = New System.Data.OleDb.OleDbConnection(strConnectionWrite)
            myConnData.Open()
            myConnIndex = New System.Data.OleDb.OleDbConnection(strConnectionIndexWrite)
            myConnIndex.Open()
            myConnSeitenIndex = New System.Data.OleDb.OleDbConnection(strConnectionSeitenIndexWrite)
            myConnSeitenIndex.Open()
        Catch ex As Exception
            If myConnData IsNot Nothing Then myConnData.Dispose()
            If myConnIndex IsNot Nothing Then myConnIndex.Dispose()
            If myConnSeitenIndex IsNot Nothing Then myConnSeitenIndex.Dispose()
            MsgBox(ex.Message, vbCritical, "RENBEDOR Reader")
            Exit Function
        End Try

        ' A cancel requested while the connections were opening is honoured here, before any
        ' module field is set or any row is written.
        If bgwCopyThread.CancellationPending Then
            myConnData.Dispose()
            myConnIndex.Dispose()
            myConnSeitenIndex.Dispose()
            Exit Function
        End If

        ' The helpers take no parameters and read these fields, so they must be assigned before
        ' the first Write call below.
        dsUpdate = dsClientUPDaten
        frmAktLokalWebUpdate = aktFRMLokalWebUpdate
        bgwAktCopyThread = bgwCopyThread
        aktRENBEDORService = aktRENBEDORLokalService

        ' The run's date is fixed once, so every file request of this run sends the same value
        ' even when the run spans midnight.
        datLokalStichdatum = Now
        datLokalLetztesStichdatum = GetLetzterStichtag(Now)
        strLokalName = strName
        strLokalOrt = strOrt
        strLokalLizenzkey = strLizenzkey
        strLokalRegistrierkey = strRegistrierkey
        strLokalFreischaltkey = strFreischaltkey
        strLokalMachineID = strMachineID

        ' The steps run in a fixed order: licence rows, then the structure tables, then the two
        ' Aktuell tables. Each check between steps disposes the connections and leaves, so no
        ' later step starts after a cancel. A step that is already running polls the flag per row
        ' itself.
        Try
            WriteAppLizenzenArtikel()

            If bgwCopyThread.CancellationPending Then
                myConnData.Dispose()
                myConnIndex.Dispose()
                myConnSeitenIndex.Dispose()
                Exit Function
            End If

            WriteStruktur()

            If bgwCopyThread.CancellationPending Then
                myConnData.Dispose()
                myConnIndex.Dispose()
                myConnSeitenIndex.Dispose()
                Exit Function
            End If

            ' The two Aktuell steps run only when the global flag bolSYSGueltigeAboLizenzVorhanden
            ' is True; otherwise those tables in dsUpdate are never read.
            If bolSYSGueltigeAboLizenzVorhanden Then
                WriteAktuellStrasse()

                If bgwCopyThread.CancellationPending Then
                    myConnData.Dispose()
                    myConnIndex.Dispose()
                    myConnSeitenIndex.Dispose()
                    Exit Function
                End If

                WriteAktuellSchiene()

                If bgwCopyThread.CancellationPending Then
                    myConnData.Dispose()
                    myConnIndex.Dispose()
                    myConnSeitenIndex.Dispose()
                    Exit Function
                End If
            End If

            myConnData.Close()
            myConnIndex.Close()
            myConnSeitenIndex.Close()

        Catch ex As Exception
            ' A step that throws ends the whole run here, and later steps are skipped. Rows
            ' already written by earlier steps stay written, because no transaction spans the
            ' steps.
            subMeldung("Fehler Datenschreiben")
            MsgBox(ex.Message)
        End Try

        ' Reached after success and after a caught error alike, so the connections are closed and
        ' disposed on both paths; only the early cancel exits dispose without closing first.
        myConnData.Close()
        myConnIndex.Close()
        myConnSeitenIndex.Close()
        myConnData.Dispose()
        myConnIndex.Dispose()
        myConnSeitenIndex.Dispose()

    End Function

    ''' <summary>
    ''' Sends one status line to the form. It prepends the message with a timestamp to the log text,
    ''' puts it in the detail label field, and raises a progress event so the form can show both. It
    ''' is called from every Write step and from WriteFile, always on the worker's thread.
    ''' </summary>
    Private Sub subMeldung(ByVal strMeldung As String)

        ' The log is built newest first: after messages A and then B, B's timestamped line sits
        ' above A's, and each line ends with a line break.
        frmAktLokalWebUpdate.strCopyTxtLogText = Now() & " " & strMeldung & vbNewLine & frmAktLokalWebUpdate.strCopyTxtLogText
        frmAktLokalWebUpdate.strCopyPgbDetailText = strMeldung
        Application.DoEvents()
        ' The percentage passed is always 0; the actual content travels in the form fields set
        ' just before, not in the event argument.
        bgwAktCopyThread.ReportProgress(0)

    End Sub

    ''' <summary>
    ''' Decides whether strPfad, once resolved to an absolute path, lies inside strSYSDBPfad. Both
    ''' sides go through Path.GetFullPath, so . and .. segments are resolved before the prefix test.
    ''' With strSYSDBPfad set to C:\Data, C:\Data\a\b.pdf gives True and C:\Data\..\b.pdf, which
    ''' resolves to C:\b.pdf, gives False. Any exception, such as an invalid path, also yields
    ''' False.
    ''' </summary>
    Private Function IstImDBPfad(ByVal strPfad As String) As Boolean

        Try
            Dim strBasis As String = Path.GetFullPath(strSYSDBPfad & "\")
            ' The base must end in a separator so that a sibling folder sharing the prefix does
            ' not match. With base C:\Data\, the path C:\Database\x.pdf fails, whereas a bare
            ' C:\Data prefix would let it pass. The append covers a resolved base that lacks a
            ' trailing DirectorySeparatorChar.
            If Not strBasis.EndsWith(Path.DirectorySeparatorChar) Then strBasis &= Path.DirectorySeparatorChar
            ' Compared case-insensitively, so C:\DATA\x.pdf counts as inside C:\Data.
            Return Path.GetFullPath(strPfad).StartsWith(strBasis, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Downloads the file of one content row to strFilenameNew. It first asks the service for the
    ''' file's metadata, then posts an encrypted request to strSYSUpdateGetFile and streams the body
    ''' into strFilenameNew plus .tmp. Only when the .tmp length equals the size the service
    ''' announced is the .tmp copied over the target and deleted. strDatatableName and strIDFilename
    ''' identify the file to both calls, and strTitel is used only in messages.
    ''' </summary>
    Private Function WriteFile(ByVal strDatatableName As String,
                               ByVal strIDFilename As String,
                               ByVal strFilenameNew As String,
                               ByVal strTitel As String) As WriteClient
        ' Both fields start empty, so an early return carries only the strMeldung set at that
        ' point and an empty strIDIndex.
        Dim aktWriteClient As New WriteClient

        aktWriteClient.strMeldung = ""
        aktWriteClient.strIDIndex = ""

        ' Resets the per-file progress bar to 0 of 100 before this file starts.
        frmAktLokalWebUpdate.strCopyPgbDetailFileText = ""
        frmAktLokalWebUpdate.intCopyPgbDetailFileValue = 0
        frmAktLokalWebUpdate.intCopyPgbDetailFileMaximum = 100
        bgwAktCopyThread.ReportProgress(0)
        Application.DoEvents()

        ' A target outside strSYSDBPfad is refused before any network call, and the caller then
        ' counts the row as failed.
        If Not IstImDBPfad(strFilenameNew) Then
            subMeldung("Fehlerhafte Übertragung der Datei " & strTitel)
            aktWriteClient.strMeldung = "Fehlerhafte Übertragung"
            Return aktWriteClient
        End If

        Dim aktUpdateWebFileDaten As UpdateWebFileDaten
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse

        Try
            ' Metadata request. bolInOrdnung decides whether to download at all, and dblFileSize
            ' is the size the finished file must have. strName is used in messages, and strIDIndex
            ' is handed back on success for WriteIndex.
            aktUpdateWebFileDaten = aktRENBEDORService.UpdateGetFileDaten(strDatatableName,
                                                                     strIDFilename,
                                                                     strLokalName,
                                                                     strLokalOrt,
                                                                     strLokalMachineID,
                                                                     strLokalLizenzkey,
                                                                     strLokalRegistrierkey,
                                                                     strLokalFreischaltkey)

            ' When the service does not mark the file as in order, the function returns at once
            ' with strMeldung set and strIDIndex empty, so the caller does not write the row.
            If aktUpdateWebFileDaten.bolInOrdnung Then
                subMeldung("Download von " & GetFileSizeKB(aktUpdateWebFileDaten.dblFileSize) & " für die Datei " & aktUpdateWebFileDaten.strName)
            Else
                ' No log line is written for a file the service does not release; the caller logs
                ' that the row was not taken.
                aktWriteClient.strMeldung = "Datei nicht in Ordnung"
                Return aktWriteClient
            End If

            ' Filled from the response headers IDDocu, DocuName and Meldung; a header that is
            ' absent leaves its value empty.
            Dim strresponseIDIndex As String = ""
            Dim strresponseDocuName As String = ""
            Dim strresponseMeldung As String = ""

            Try
                ' The body comes from the configured download address, a separate call from the
                ' metadata service above.
                request = DirectCast(WebRequest.Create(strSYSUpdateGetFile), HttpWebRequest)
                If strSYSProxyServer <> "" Then
                    If InStr(LCase(strSYSProxyServer), "https://") = 0 Then
                        strSYSProxyServer = Replace(strSYSProxyServer, "http://", "")
                        strSYSProxyServer = "http://" & strSYSProxyServer
                    End If
                    Dim strAuthType As String = ""
                    ' Maps the numeric strSYSProxyAuthType setting to an authentication scheme
                    ' name for CredentialCache: 0 Anonymous, 1 Basic, 2 Negotiate, 3 Ntlm, and so
                    ' on up to 9 Kerberos. Any other number leaves the scheme empty.
                    Select Case strSYSProxyAuthType
                        Case 0
                            strAuthType = "Anonymous"
                        Case 1
                            strAuthType = "Basic"
                        Case 2
                            strAuthType = "Negotiate"
                        Case 3
                            strAuthType = "Ntlm"
                        Case 4
                            strAuthType = "Digest"
                        Case 5
                            strAuthType = "Sicily"
                        Case 6
                            strAuthType = "Dpa"
                        Case 7
                            strAuthType = "Msn"
                        Case 8
                            strAuthType = "External"
                        Case 9
                            strAuthType = "Kerberos"
                    End Select
                    ' The True argument tells WebProxy to bypass the proxy for local addresses.
                    request.Proxy = (New WebProxy(strSYSProxyServer, True))
                    If Trim(strSYSProxyDomain) <> "" Then
                        Dim myCredentialCache As New CredentialCache()
                        myCredentialCache.Add(New Uri(strSYSProxyServer), strAuthType, New NetworkCredential(Trim(strSYSProxyDomain) & "\" & strSYSProxyUser, strSYSProxyPassword))
                        ' Mono asks the cache for the request's address, not the proxy's.
                        myCredentialCache.Add(request.RequestUri, strAuthType, New NetworkCredential(Trim(strSYSProxyDomain) & "\" & strSYSProxyUser, strSYSProxyPassword))
                        request.Proxy.Credentials = myCredentialCache
                    Else
                        Dim myCredentialCache As New CredentialCache()
                        myCredentialCache.Add(New Uri(strSYSProxyServer), strAuthType, New NetworkCredential(strSYSProxyUser, strSYSProxyPassword))
                        ' Mono asks the cache for the request's address, not the proxy's.
                        myCredentialCache.Add(request.RequestUri, strAuthType, New NetworkCredential(strSYSProxyUser, strSYSProxyPassword))
                        request.Proxy.Credentials = myCredentialCache
                    End If
                    ' Proxy requests are not kept alive and use HTTP/1.0, so each file request
                    ' through the proxy opens a fresh connection.
                    request.KeepAlive = False
                    request.ProtocolVersion = HttpVersion.Version10
                Else
                    ' Without a proxy setting, the request keeps its default proxy and gives it
                    ' the process's default credentials.
                    request.Proxy.Credentials = CredentialCache.DefaultCredentials
                End If
                ' Declared as a form-encoded POST, but the body is one encrypted string, not a set
                ' of form fields.
                request.UserAgent = "SellaRenClient"
                request.Method = "POST"
                request.ContentType = "application/x-www-form-urlencoded"
                ' ddMMyyyy yields eight digits with no separators: two for the day, two for the
                ' month and four for the year.
                Dim strAktDatumToString As String = datLokalStichdatum.ToString("ddMMyyyy")
                Dim strLetzterStichtag As String = datLokalLetztesStichdatum.ToString("ddMMyyyy")
                If Not IsNothing(datLokalStichdatum) Then
                    strAktDatumToString = datLokalStichdatum.ToString("ddMMyyyy")
                Else
                    datLokalStichdatum = Now
                    strAktDatumToString = datLokalStichdatum.ToString("ddMMyyyy")
                End If
                If Not IsNothing(datLokalLetztesStichdatum) Then
                    strLetzterStichtag = datLokalLetztesStichdatum.ToString("ddMMyyyy")
                Else
                    datLokalLetztesStichdatum = GetLetzterStichtag(Now)
                    strLetzterStichtag = datLokalLetztesStichdatum.ToString("ddMMyyyy")
                End If
                Dim aktdataDaten As String

                ' Plain-text body before encryption: the literal ID, then name=value pairs
                ' separated by |. Values are joined unescaped, so a | or = inside a value, for
                ' example in strLokalName, stays in the string as it is.
                aktdataDaten = "ID" & "|"
                aktdataDaten = aktdataDaten & "strDatatableName=" & strDatatableName & "|"
                aktdataDaten = aktdataDaten & "strIDFilename=" & strIDFilename & "|"
                aktdataDaten = aktdataDaten & "strStichdatum=" & strAktDatumToString & "|"
                aktdataDaten = aktdataDaten & "strLetztesStichdatum=" & strLetzterStichtag & "|"
                aktdataDaten = aktdataDaten & "strName=" & strLokalName & "|"
                aktdataDaten = aktdataDaten & "strOrt=" & strLokalOrt & "|"
                aktdataDaten = aktdataDaten & "strMachineID=" & strLokalMachineID & "|"
                aktdataDaten = aktdataDaten & "strLizenzkey=" & strLokalLizenzkey & "|"
                aktdataDaten = aktdataDaten & "strRegistrierkey=" & strLokalRegistrierkey & "|"
                aktdataDaten = aktdataDaten & "strFreischaltkey=" & strLokalFreischaltkey

                ' The whole body is encrypted with strEncrypt before it is converted to bytes.
                aktdataDaten = strEncrypt(aktdataDaten)

                ' ContentLength must be set before the request stream is opened, and it is the
                ' UTF-8 byte count, which exceeds the character count when the string holds
                ' non-ASCII characters.
                Dim postBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(aktdataDaten)
                request.ContentLength = postBytes.Length
                Dim requestStream As Stream = request.GetRequestStream()
                requestStream.Write(postBytes, 0, postBytes.Length)
                requestStream.Close()
                ' GetResponse throws for HTTP error statuses and for network failures; the catch
                ' below turns that into a failed transfer.
                response = DirectCast(request.GetResponse(), HttpWebResponse)
                Dim strHeaders() As String
                Dim strHeaderkey As String
                ' Only the header names IDDocu, DocuName and Meldung are read; all other headers
                ' are ignored.
                strHeaders = response.Headers.AllKeys
                For Each strHeaderkey In strHeaders
                    Select Case strHeaderkey
                        Case Is = "IDDocu"
                            strresponseIDIndex = Trim(response.Headers.Item(strHeaderkey) & Environment.NewLine)
                        Case Is = "DocuName"
                            strresponseDocuName = Trim(response.Headers.Item(strHeaderkey) & Environment.NewLine)
                        Case Is = "Meldung"
                            strresponseMeldung = Trim(response.Headers.Item(strHeaderkey) & Environment.NewLine)
                    End Select
                Next
            Catch ex As Exception
                'Informationen zurücksetzen
                subMeldung("Fehlerhafte Übertragung der Datei " & aktUpdateWebFileDaten.strName)
                ' Any failure while building, sending or reading headers ends here. The .tmp file
                ' has not been created yet, so nothing is left on disk.
                aktWriteClient.strMeldung = "Fehlerhafte Übertragung"
                Return aktWriteClient
            End Try

            ' A header value is decrypted only when it has more than two characters; an empty or
            ' shorter value is used as it is. DocuName is decrypted but not used further in this
            ' method.
            If strresponseIDIndex <> "" And strresponseIDIndex.Length > 2 Then
                strresponseIDIndex = strClientInfoDecrypt(strresponseIDIndex)
            End If
            If strresponseDocuName <> "" And strresponseDocuName.Length > 2 Then
                strresponseDocuName = strClientInfoDecrypt(strresponseDocuName)
            End If
            If strresponseMeldung <> "" And strresponseMeldung.Length > 2 Then
                strresponseMeldung = strClientInfoDecrypt(strresponseMeldung)
            End If

            ' The server refuses a file by sending an IDDocu that decrypts to FEHLER; then its
            ' Meldung text is logged and returned as the failure reason. Any other IDDocu value,
            ' including an empty one, proceeds to the download.
            If Not strresponseIDIndex = "FEHLER" Then

                ' The body goes to a .tmp file first, so an existing target file stays untouched
                ' until the download is complete and verified.
                Dim strFileTMPNew As String = strFilenameNew & ".tmp"
                Dim lngFileSize As Long
                Dim lngTotalBytes As Long = 0
                Dim ldblProzent As Long

                ' FileMode.Create truncates a .tmp file left from an earlier attempt.
                Dim fsNew As New FileStream(strFileTMPNew, FileMode.Create)
                ' ContentLength is the length the server declares for the body; it is used only to
                ' compute the percentage shown.
                lngFileSize = response.ContentLength

                ' Reads the body in 4096-byte blocks until Read returns 0. For example, after 8192
                ' of 16384 declared bytes the percentage is (8192 * 100) / 16384 = 50, and the kB
                ' figures are shown rounded to whole numbers.
                Do

                    Dim b(4095) As Byte

                    Dim lngAktBytes As Long
                    lngAktBytes = response.GetResponseStream.Read(b, 0, 4096)
                    ' A zero count marks the end of the body; the bytes written are counted in
                    ' lngTotalBytes.
                    If lngAktBytes = 0 Then Exit Do
                    lngTotalBytes += lngAktBytes
                    ldblProzent = (lngTotalBytes * 100) / lngFileSize
                    frmAktLokalWebUpdate.strCopyPgbDetailFileText = "Download " & FormatNumber(lngTotalBytes / 1024, 0, TriState.True, TriState.True, TriState.True) & " kB von " & FormatNumber(lngFileSize / 1024, 0, TriState.True, TriState.True, TriState.True) & "kB (" & ldblProzent & "%" & ")"
                    frmAktLokalWebUpdate.intCopyPgbDetailFileValue = ldblProzent
                    bgwAktCopyThread.ReportProgress(0)
                    Application.DoEvents()

                    ' Writes only the bytes actually read; the last block is usually shorter than
                    ' 4096.
                    fsNew.Write(b, 0, CInt(lngAktBytes))

                Loop

                ' Both streams are closed before the .tmp length is measured, so all written bytes
                ' are flushed to disk.
                response.GetResponseStream.Close()
                fsNew.Close()

                Dim strFileInfo As New IO.FileInfo(strFileTMPNew)

                ' Compares the .tmp length with the service's dblFileSize, not with the response
                ' ContentLength. For example, if 10240 bytes are announced and 8192 arrive, the
                ' .tmp is deleted and a failed transfer is reported.
                If strFileInfo.Length = aktUpdateWebFileDaten.dblFileSize Then

                    Dim read As FileStream = File.Open(strFileTMPNew, FileMode.Open, FileAccess.Read)
                    ' The target is opened with FileMode.Create only now, so an existing target is
                    ' truncated and replaced only after the size check has passed.
                    Dim write As FileStream = File.Open(strFilenameNew, FileMode.Create, FileAccess.Write)

                    ' To contain the file data.
                    Dim data(1023) As Byte
                    ' Iteration count.
                    Dim index As Integer = data.Length

                    ' Copies in chunks of up to 1024 bytes. index starts as the buffer size; after
                    ' each Read it holds the count just read, and that count becomes the size
                    ' requested by the next Read. A Read returning 0 ends the loop.
                    Do

                        index = read.Read(data, 0, index)
                        If index = 0 Then Exit Do

                        write.Write(data, 0, index)

                    Loop

                    ' Both streams are closed before the attribute change and the delete, which
                    ' could fail while the files are still open.
                    read.Close()
                    write.Close()
                    read.Dispose()
                    write.Dispose()

                    'Tmp Löschen
                    File.SetAttributes(strFilenameNew, FileAttribute.Normal)
                    ' If removing the .tmp throws, the outer catch reports this file as failed
                    ' even though the target is already complete, because strIDIndex is set only
                    ' after this point.
                    If File.Exists(strFileTMPNew) Then
                        File.Delete(strFileTMPNew)
                    End If

                    subMeldung("Datei " & aktUpdateWebFileDaten.strName & " korrekt übertragen")
                    ' The key handed back comes from the metadata call, not from the IDDocu
                    ' header. WriteIndex uses it to fetch the index rows for this file.
                    aktWriteClient.strIDIndex = aktUpdateWebFileDaten.strIDIndex
                    aktWriteClient.strMeldung = ""
                Else
                    ' On a size mismatch the partial .tmp is removed and the existing target is
                    ' left as it was.
                    If File.Exists(strFileTMPNew) Then
                        File.Delete(strFileTMPNew)
                    End If
                    subMeldung("Fehlerhafte Übertragung der Datei " & aktUpdateWebFileDaten.strName)
                    aktWriteClient.strMeldung = "Fehlerhafte Übertragung"
                End If
            Else
                ' The server's decrypted Meldung text becomes the failure reason returned to the
                ' caller.
                subMeldung(strresponseMeldung)
                aktWriteClient.strMeldung = strresponseMeldung
            End If

            ' The refusal path, the success path and the size-mismatch path all reach this close;
            ' the early returns inside the Try do not.
            response.Close()
            response = Nothing
            request = Nothing

        Catch ex As Exception
            ' Catches failures of the metadata call and of the file steps, and also shows the
            ' exception text in a message box besides the log line.
            subMeldung("Fehler bei Übertragung der Datei " & strTitel)
            aktWriteClient.strMeldung = "Fehlerhafte Übertragung"
            MsgBox(ex.Message, vbOKOnly, "RENBEDOR Reader")
        End Try

        ' Clears the per-file progress display for the next file. The early returns above skip
        ' this reset.
        frmAktLokalWebUpdate.strCopyPgbDetailFileText = ""
        frmAktLokalWebUpdate.intCopyPgbDetailFileValue = 0
        frmAktLokalWebUpdate.intCopyPgbDetailFileMaximum = 100
        bgwAktCopyThread.ReportProgress(0)
        Application.DoEvents()

        Return aktWriteClient

    End Function

    ''' <summary>
    ''' Replaces the full-text index of one document in the two index databases. strIDArtikel is the
    ''' key returned by WriteFile, and the service answers with a DataSet holding staArtikelInhalt
    ''' and staArtikelInhaltSeiten rows. Returns an empty string on success, otherwise the service's
    ''' message or the exception text. Callers treat any non-empty result as failure and skip the
    ''' content row.
    ''' </summary>
    Private Function WriteIndex(ByVal strIDArtikel As String) As String

        Dim strStatement As String

        Dim strMeldung As String = ""

        Dim myCommandIndex As System.Data.OleDb.OleDbCommand
        Dim myDataAdapterIndex As OleDbDataAdapter
        Dim myCommandBuilderIndex As System.Data.OleDb.OleDbCommandBuilder

        Dim aktUpdateWebFileIndexDetail As UpdateWebFileIndexDetail

        ' The service call sits outside the Try, so an exception here passes through the calling
        ' Write step to WriteUpdateAppServerClient, whose catch ends the run.
        aktUpdateWebFileIndexDetail = aktRENBEDORService.UpdateGetFileIndex(strIDArtikel)

        ' A non-empty message from the service means no index data; nothing is deleted or inserted
        ' in that case.
        If Not aktUpdateWebFileIndexDetail.strMeldung = "" Then
            subMeldung(aktUpdateWebFileIndexDetail.strMeldung)
            strMeldung = aktUpdateWebFileIndexDetail.strMeldung
        Else
            Try
                Dim myTableIndex As New DataTable
                Dim myTableSeitenIndex As New DataTable

                'Bisherige Daten löschen
                strStatement = "DELETE FROM staArtikelInhalt WHERE IDArtikel = ?"
                ' Old rows are deleted before the new ones are inserted, and no transaction wraps
                ' these steps. If a later insert throws, the document keeps no index rows or only
                ' part of them, and the error text is returned.
                myCommandIndex = New System.Data.OleDb.OleDbCommand(strStatement, myConnIndex)
                ' Appending "" turns Nothing into an empty string, so the parameter value is never
                ' a null reference.
                myCommandIndex.Parameters.AddWithValue("@IDArtikel", strIDArtikel & "")
                myCommandIndex.ExecuteNonQuery()
                myCommandIndex.Dispose()

                strStatement = "DELETE FROM staArtikelInhaltSeiten WHERE IDArtikel = ?"
                ' The same delete on the page index, which lives in its own database behind
                ' myConnSeitenIndex.
                myCommandIndex = New System.Data.OleDb.OleDbCommand(strStatement, myConnSeitenIndex)
                myCommandIndex.Parameters.AddWithValue("@IDArtikel", strIDArtikel & "")
                myCommandIndex.ExecuteNonQuery()
                myCommandIndex.Dispose()

                ' This query only yields an empty table with the right columns; it returns rows
                ' only if an ID of 0 exists.
                strStatement = "SELECT ID, IDArtikel, Inhalt"
                strStatement = strStatement & " FROM staArtikelInhalt"
                strStatement = strStatement & " WHERE ID=0"

                myCommandIndex = New System.Data.OleDb.OleDbCommand(strStatement, myConnIndex)
                myTableIndex = New DataTable
                myDataAdapterIndex = New OleDbDataAdapter(myCommandIndex)
                myDataAdapterIndex.Fill(myTableIndex)

                myDataAdapterIndex.Dispose()
                myCommandIndex.Dispose()

                strStatement = "SELECT ID, IDArtikel, Seite, Inhalt"
                strStatement = strStatement & " FROM staArtikelInhaltSeiten"
                strStatement = strStatement & " WHERE ID=0"

                myCommandIndex = New System.Data.OleDb.OleDbCommand(strStatement, myConnSeitenIndex)
                myTableSeitenIndex = New DataTable
                myDataAdapterIndex = New OleDbDataAdapter(myCommandIndex)
                myDataAdapterIndex.Fill(myTableSeitenIndex)

                myDataAdapterIndex.Dispose()
                myCommandIndex.Dispose()

                ' Only IDArtikel and Inhalt are copied, and ID is left unset in the new rows. Each
                ' row is added in the Added state, ready for the insert below.
                For Each aktRow As DataRow In aktUpdateWebFileIndexDetail.dsIndex.Tables("staArtikelInhalt").Rows
                    Dim myIndexRow As DataRow = myTableIndex.NewRow
                    myIndexRow.BeginEdit()
                    myIndexRow("IDArtikel") = aktRow("IDArtikel")
                    myIndexRow("Inhalt") = aktRow("Inhalt")
                    myIndexRow.EndEdit()
                    myTableIndex.Rows.Add(myIndexRow)
                Next

                ' Page rows carry Seite as well, so one document can have several page entries in
                ' the page index.
                For Each aktRow As DataRow In aktUpdateWebFileIndexDetail.dsIndex.Tables("staArtikelInhaltSeiten").Rows
                    Dim myIndexSeitenRow As DataRow = myTableSeitenIndex.NewRow
                    myIndexSeitenRow.BeginEdit()
                    myIndexSeitenRow("IDArtikel") = aktRow("IDArtikel")
                    myIndexSeitenRow("Seite") = aktRow("Seite")
                    myIndexSeitenRow("Inhalt") = aktRow("Inhalt")
                    myIndexSeitenRow.EndEdit()
                    myTableSeitenIndex.Rows.Add(myIndexSeitenRow)
                Next

                ' The adapter's SELECT names the same columns as the table, which lets the command
                ' builder derive the INSERT; Update then sends one INSERT per added row.
                strStatement = "SELECT ID, IDArtikel, Inhalt"
                strStatement = strStatement & " FROM staArtikelInhalt"
                myDataAdapterIndex = New OleDbDataAdapter(strStatement, myConnIndex)
                myCommandBuilderIndex = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapterIndex)
                myDataAdapterIndex.InsertCommand = myCommandBuilderIndex.GetInsertCommand
                myDataAdapterIndex.UpdateCommand = myCommandBuilderIndex.GetUpdateCommand
                myDataAdapterIndex.Update(myTableIndex)
                ' AcceptChanges marks the rows unchanged, so a repeated Update would send nothing.
                myTableIndex.AcceptChanges()

                myTableIndex.Dispose()
                myCommandBuilderIndex.Dispose()
                myDataAdapterIndex.Dispose()

                strStatement = "SELECT ID, IDArtikel, Seite, Inhalt"
                strStatement = strStatement & " FROM staArtikelInhaltSeiten"
                ' The second adapter writes through myConnSeitenIndex, the same connection that
                ' received the page delete above.
                myDataAdapterIndex = New OleDbDataAdapter(strStatement, myConnSeitenIndex)
                myCommandBuilderIndex = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapterIndex)
                myDataAdapterIndex.InsertCommand = myCommandBuilderIndex.GetInsertCommand
                myDataAdapterIndex.UpdateCommand = myCommandBuilderIndex.GetUpdateCommand
                myDataAdapterIndex.Update(myTableSeitenIndex)
                myTableSeitenIndex.AcceptChanges()

                myTableSeitenIndex.Dispose()
                myCommandBuilderIndex.Dispose()
                myDataAdapterIndex.Dispose()

                ' Reached only when both inserts succeeded; the caller then goes on to write the
                ' content row.
                strMeldung = ""
            Catch ex As Exception
                ' Any database error becomes the return value, which the caller treats as a
                ' failure of the row.
                strMeldung = ex.Message
            Finally
                If myDataAdapterIndex IsNot Nothing Then myDataAdapterIndex.Dispose()
                If myCommandIndex IsNot Nothing Then myCommandIndex.Dispose()
                If myCommandBuilderIndex IsNot Nothing Then myCommandBuilderIndex.Dispose()
            End Try
        End If

        Return strMeldung

    End Function

    ''' <summary>
    ''' Applies the staAppLizenzenArtikel rows of dsUpdate to the local table of the same name.
    ''' These rows carry no file, so each row is written at once. With upNeu a copy is inserted;
    ''' otherwise the local row with the same IDAppLizenzenArtikel is deleted when upDelete is set,
    ''' or else overwritten column by column. A row that is neither new nor found locally changes
    ''' nothing.
    ''' </summary>
    Private Function WriteAppLizenzenArtikel() As String

        Dim strStatement As String

        Dim aktWriteClient As WriteClient
        Dim strMeldung As String
        Dim bolPositiv As Boolean
        Dim myTable As New DataTable
        Dim myCommand As System.Data.OleDb.OleDbCommand
        Dim myDataAdapter As OleDbDataAdapter
        Dim myCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
        Dim column As DataColumn
        Dim row As DataRow
        Dim myrow As DataRow

        bolPositiv = True

        Dim intAnzMax As Long = 0
        ' The count of upAenderung rows only sets the progress maximum; the loop below visits
        ' every row of the table regardless of that flag.
        Dim rowsDataTable As DataRow() = dsUpdate.Tables("staAppLizenzenArtikel").Select("upAenderung = True")

        frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
        frmAktLokalWebUpdate.intCopyPgbDetailMaximum = rowsDataTable.Length

        intAnzMax = 0
        subMeldung("Einzelbezug Artikelbrechtigungen werden überprüft")

        For Each row In dsUpdate.Tables("staAppLizenzenArtikel").Rows

            ' A cancel stops this step at the next row; rows already handled stay written.
            If bgwAktCopyThread.CancellationPending Then
                Exit For
            End If

            bolPositiv = True

            If bolPositiv Then
                ' For upNeu the whole local table is read only to get its columns. A new row is
                ' filled from the update row by column name, and Update inserts it.
                If row("upNeu") = True Then
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, IDArt, ZusatzWert, nAktiv"
                        strStatement = strStatement & " FROM staAppLizenzenArtikel"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message, vbCritical, "RENBEDOR Reader")
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try
                    'daten hinzufügen
                    myrow = myTable.NewRow
                    ' BeginEdit and EndEdit bracket the copy so that the row's change events fire
                    ' only once, when the full copy is done.
                    myrow.BeginEdit()

                    ' The copy runs over the local table's columns, so extra columns in the update
                    ' row, such as the up flags, are ignored. Every local column must also exist
                    ' in the update row, or the copy throws.
                    For Each column In myTable.Columns
                        myrow(column.ColumnName) = row(column.ColumnName)
                    Next

                    myrow.EndEdit()
                    myTable.Rows.Add(myrow)

                    'Datenbestimmungsstring
                    strStatement = "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, IDArt, ZusatzWert, nAktiv"
                    strStatement = strStatement & " FROM staAppLizenzenArtikel"

                    'Befehlszeile Komplett
                    myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                    'Command Create
                    myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                    ' The command builder derives the INSERT and UPDATE from the adapter's SELECT;
                    ' Update then sends one INSERT for the single added row.
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                    myDataAdapter.Update(myTable)
                    myTable.AcceptChanges()
                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    ' Counts rows actually written and feeds the progress bar.
                    intAnzMax = intAnzMax + 1
                    frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                    subMeldung("Einzelbezug Artikelbrechtigung " & row("IDAppLizenzenArtikel") & " hinzugefügt")

                Else
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, IDArt, ZusatzWert, nAktiv"
                        strStatement = strStatement & " FROM staAppLizenzenArtikel"
                        strStatement = strStatement & " WHERE IDAppLizenzenArtikel = ?"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        ' The key is passed as the text form of the update row's value, which
                        ' matches it against the local key column.
                        myCommand.Parameters.AddWithValue("@IDAppLizenzenArtikel", row("IDAppLizenzenArtikel").ToString())
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message, vbCritical, "RENBEDOR Reader")
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    ' No local row means the update row refers to nothing here; it is skipped
                    ' without a message and not counted.
                    If myTable.Rows.Count > 0 Then

                        ' For upDelete the local row is marked Deleted. Only INSERT and UPDATE are
                        ' assigned, and the command builder supplies the DELETE itself when Update
                        ' meets the deleted row.
                        If row("upDelete") = True Then
                            'daten eintragen
                            myrow = myTable.Rows(0)
                            myrow.Delete()
                            'Datenbestimmungsstring
                            strStatement = "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, IDArt, ZusatzWert, nAktiv"
                            strStatement = strStatement & " FROM staAppLizenzenArtikel"
                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Einzelbezug Artikelbrechtigung " & row("IDAppLizenzenArtikel") & " gelöscht")
                        Else
                            ' Overwrites every local column with the update row's value of the
                            ' same name; this includes the key, which stays the same because the
                            ' row was found by it.
                            myrow = myTable.Rows(0)
                            myrow.BeginEdit()
                            For Each column In myTable.Columns
                                myrow(column.ColumnName) = row(column.ColumnName)
                            Next

                            myrow.EndEdit()

                            'Datenbestimmungsstring
                            strStatement = "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, IDArt, ZusatzWert, nAktiv"
                            strStatement = strStatement & " FROM staAppLizenzenArtikel"

                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Einzelbezug Artikelbrechtigung " & row("IDAppLizenzenArtikel") & " geändert")
                        End If
                    End If
                End If

            End If

        Next

    End Function

    ''' <summary>
    ''' Applies six tables of dsUpdate in fixed order: staAppArtikel, staAppArtikelArtikelgruppen,
    ''' staAppProdukt, staAppProduktArtikel, staAppProduktVersionen and
    ''' staAppProduktVersionenArtikel. Each section resets the progress bar to its count of
    ''' upAenderung rows and treats each row as WriteAppLizenzenArtikel does. In the five tables
    ''' other than staAppArtikelArtikelgruppen, a row asking for a download is written only after
    ''' WriteFile and WriteIndex succeed, and deleting a row there also removes its file.
    ''' </summary>
    Private Function WriteStruktur() As String

        Dim strStatement As String

        Dim aktWriteClient As WriteClient
        Dim strMeldung As String
        Dim bolPositiv As Boolean
        Dim myTable As New DataTable
        Dim myCommand As System.Data.OleDb.OleDbCommand
        Dim myDataAdapter As OleDbDataAdapter
        Dim myCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
        Dim column As DataColumn
        Dim row As DataRow
        Dim myrow As DataRow

        bolPositiv = True

        Dim intAnzMax As Long = 0
        'app ARtikel-------------------------------------------------------------------------------------------------------
        Dim rowsDataTable As DataRow() = dsUpdate.Tables("staAppArtikel").Select("upAenderung = True")

        ' Each section starts its progress bar from 0, with the number of this table's rows
        ' flagged upAenderung as the maximum.
        frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
        frmAktLokalWebUpdate.intCopyPgbDetailMaximum = rowsDataTable.Length

        intAnzMax = 0
        subMeldung("Einzelbezug Artikel werden überprüft")

        For Each row In dsUpdate.Tables("staAppArtikel").Rows

            If bgwAktCopyThread.CancellationPending Then
                ' GoTo Ende leaves this section and every later one at once, whereas Exit For
                ' would only end the current loop and let the next section start.
                GoTo Ende
            End If

            ' bolPositiv is reset for each row. It stays True when no download is requested, so
            ' plain data changes are written without any file step.
            bolPositiv = True

            ' A download happens only when upDownload is True and ArtikelLink is not null. The
            ' file goes to strSYSDBPfad\ArtikelDatei, and IDArtikel identifies it to the service.
            If row("upDownload") = True Then

                If Not IsDBNull(row("ArtikelLink")) Then
                    aktWriteClient = WriteFile("staAppArtikel",
                                                row("IDArtikel"),
                                                strSYSDBPfad & "\" & row("ArtikelDatei"),
                                                row("ArtikelDatei"))
                    ' A failed download or index rebuild sets bolPositiv to False, so the database
                    ' row below is not written and keeps its previous local state.
                    If Not aktWriteClient.strMeldung = "" Then
                        bolPositiv = False
                        subMeldung("Einzelbezug Artikel " & row("ArtikelDatei") & " wurde nicht übernommen")
                    Else
                        ' The index is rebuilt only after the file arrived, using the key
                        ' WriteFile returned for it.
                        strMeldung = WriteIndex(aktWriteClient.strIDIndex)
                        If Not strMeldung = "" Then
                            bolPositiv = False
                            subMeldung("Einzelbezug Artikel " & row("ArtikelDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If


            If bolPositiv Then

                ' For upNeu, WHERE IDArtikel IS NULL is used to get the column layout without
                ' loading rows; the copied row is then inserted.
                If row("upNeu") = True Then
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, IDWoerterbuchProduktion, nAktiv"
                        strStatement = strStatement & " FROM staAppArtikel"
                        strStatement = strStatement & " WHERE IDArtikel IS NULL"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message, vbCritical, "RENBEDOR Reader")
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try
                    'daten hinzufügen
                    myrow = myTable.NewRow
                    myrow.BeginEdit()

                    For Each column In myTable.Columns
                        myrow(column.ColumnName) = row(column.ColumnName)
                    Next

                    myrow.EndEdit()
                    myTable.Rows.Add(myrow)

                    'Datenbestimmungsstring
                    strStatement = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, IDWoerterbuchProduktion, nAktiv"
                    strStatement = strStatement & " FROM staAppArtikel"

                    'Befehlszeile Komplett
                    myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                    'Command Create
                    myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                    myDataAdapter.Update(myTable)
                    myTable.AcceptChanges()
                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    intAnzMax = intAnzMax + 1
                    frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                    subMeldung("Einzelbezug Artikel " & row("Bezeichnung") & " hinzugefügt")

                Else
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, IDWoerterbuchProduktion, nAktiv"
                        strStatement = strStatement & " FROM staAppArtikel"
                        strStatement = strStatement & " WHERE IDArtikel = ?"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        ' The existing local article is looked up by IDArtikel; zero rows make the
                        ' whole branch a no-op.
                        myCommand.Parameters.AddWithValue("@IDArtikel", row("IDArtikel").ToString())
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message, vbCritical, "RENBEDOR Reader")
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If myTable.Rows.Count > 0 Then

                        'Artikel vorhanden
                        If row("upDelete") = True Then
                            ' The file name is read before Delete, because the fields of a row in
                            ' the Deleted state can no longer be read.
                            Dim strFileName As String = ""
                            'daten eintragen
                            myrow = myTable.Rows(0)
                            If Not IsDBNull(myrow("ArtikelDatei")) Then
                                strFileName = myrow("ArtikelDatei")
                            End If
                            myrow.Delete()

                            'Datenbestimmungsstring
                            strStatement = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, IDWoerterbuchProduktion, nAktiv"
                            strStatement = strStatement & " FROM staAppArtikel"
                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            ' The database delete runs first; the file is touched only if this
                            ' Update did not throw.
                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            ' The file is removed only when the name is non-empty and resolves
                            ' inside strSYSDBPfad. Any error while deleting is swallowed and does
                            ' not stop the run. For example, an ArtikelDatei of ..\x.pdf resolves
                            ' outside the folder, so that file is kept.
                            Try
                                If Not strFileName = "" AndAlso IstImDBPfad(strSYSDBPfad & "\" & strFileName) Then
                                    If File.Exists(strSYSDBPfad & "\" & strFileName) Then
                                        File.Delete(strSYSDBPfad & "\" & strFileName)
                                    End If
                                End If
                            Catch ex As Exception
                            End Try

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Einzelbezug Artikel " & row("Bezeichnung") & " gelöscht")
                        Else
                            ' Overwrite path: the local row takes every column of the update row,
                            ' ArtikelDatei and md5FGD included, after any new file has already
                            ' replaced the old one on disk.
                            myrow = myTable.Rows(0)
                            myrow.BeginEdit()
                            For Each column In myTable.Columns
                                myrow(column.ColumnName) = row(column.ColumnName)
                            Next

                            myrow.EndEdit()

                            'Datenbestimmungsstring
                            strStatement = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, IDWoerterbuchProduktion, nAktiv"
                            strStatement = strStatement & " FROM staAppArtikel"

                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Einzelbezug Artikel " & row("Bezeichnung") & " geändert")
                        End If
                    End If
                End If

            End If

        Next

        ' Artikelgruppen links carry no file, so this section has no download step and no
        ' bolPositiv check; every row goes straight to insert, delete or overwrite.
        rowsDataTable = dsUpdate.Tables("staAppArtikelArtikelgruppen").Select("upAenderung = True")

        frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
        frmAktLokalWebUpdate.intCopyPgbDetailMaximum = rowsDataTable.Length

        intAnzMax = 0
        subMeldung("Einzelbezug Artikelgruppen werden überprüft")

        For Each row In dsUpdate.Tables("staAppArtikelArtikelgruppen").Rows

            If bgwAktCopyThread.CancellationPending Then
                ' The same jump to Ende as in the first section; the remaining sections are
                ' skipped.
                GoTo Ende
            End If

            ' The new link row is inserted after loading the whole local table only for its
            ' columns.
            If row("upNeu") = True Then
                Try
                    'Datenbestimmungsstring
                    strStatement = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe"
                    strStatement = strStatement & " FROM staAppArtikelArtikelgruppen"

                    'Befehlszeile Komplett
                    myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                    'Tabelle leeren
                    myTable.Dispose()
                    myTable = New DataTable
                    'Datenabruf
                    myDataAdapter = New OleDbDataAdapter(myCommand)
                    myDataAdapter.Fill(myTable)
                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    myDataAdapter.Dispose()
                    myCommand.Dispose()
                End Try
                'daten hinzufügen
                myrow = myTable.NewRow
                myrow.BeginEdit()

                For Each column In myTable.Columns
                    myrow(column.ColumnName) = row(column.ColumnName)
                Next

                myrow.EndEdit()
                myTable.Rows.Add(myrow)

                'Datenbestimmungsstring
                strStatement = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe"
                strStatement = strStatement & " FROM staAppArtikelArtikelgruppen"

                'Befehlszeile Komplett
                myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                'Command Create
                myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                myDataAdapter.Update(myTable)
                myTable.AcceptChanges()
                myCommandBuilder.Dispose()
                myDataAdapter.Dispose()

                intAnzMax = intAnzMax + 1
                frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                subMeldung("Einzelbezug Artikelgruppen " & row("IDArtikelArtikelgruppen") & " hinzugefügt")

            Else
                Try
                    'Datenbestimmungsstring
                    strStatement = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe"
                    strStatement = strStatement & " FROM staAppArtikelArtikelgruppen"
                    strStatement = strStatement & " WHERE IDArtikelArtikelgruppen = ?"

                    'Befehlszeile Komplett
                    myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                    myCommand.Parameters.AddWithValue("@IDArtikelArtikelgruppen", row("IDArtikelArtikelgruppen").ToString())
                    'Tabelle leeren
                    myTable.Dispose()
                    myTable = New DataTable
                    'Datenabruf
                    myDataAdapter = New OleDbDataAdapter(myCommand)
                    myDataAdapter.Fill(myTable)
                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    myDataAdapter.Dispose()
                    myCommand.Dispose()
                End Try

                If myTable.Rows.Count > 0 Then

                    ' Deletes the local link only; no file belongs to these rows.
                    If row("upDelete") = True Then
                        'daten eintragen
                        myrow = myTable.Rows(0)
                        myrow.Delete()
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe"
                        strStatement = strStatement & " FROM staAppArtikelArtikelgruppen"
                        'Befehlszeile Komplett
                        myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                        'Command Create
                        myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                        myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                        myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                        myDataAdapter.Update(myTable)
                        myTable.AcceptChanges()
                        myCommandBuilder.Dispose()
                        myDataAdapter.Dispose()

                        intAnzMax = intAnzMax + 1
                        frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                        subMeldung("Einzelbezug Artikelgruppen " & row("IDArtikelArtikelgruppen") & " gelöscht")
                    Else
                        ' Overwrites all three columns of the local link with the update row's
                        ' values.
                        myrow = myTable.Rows(0)
                        myrow.BeginEdit()
                        For Each column In myTable.Columns
                            myrow(column.ColumnName) = row(column.ColumnName)
                        Next

                        myrow.EndEdit()

                        'Datenbestimmungsstring
                        strStatement = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe"
                        strStatement = strStatement & " FROM staAppArtikelArtikelgruppen"

                        'Befehlszeile Komplett
                        myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                        'Command Create
                        myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                        myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                        myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                        myDataAdapter.Update(myTable)
                        myTable.AcceptChanges()
                        myCommandBuilder.Dispose()
                        myDataAdapter.Dispose()

                        intAnzMax = intAnzMax + 1
                        frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                        subMeldung("Einzelbezug Artikelgruppen " & row("IDArtikelArtikelgruppen") & " geändert")
                    End If
                End If
            End If
        Next

        'UpdateProdukte
        rowsDataTable = dsUpdate.Tables("staAppProdukt").Select("upAenderung = True")

        ' The product section starts its own progress count, independent of the counts of the
        ' earlier sections.
        frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
        frmAktLokalWebUpdate.intCopyPgbDetailMaximum = rowsDataTable.Length

        intAnzMax = 0
        subMeldung("Einzelbezug Produkte werden überprüft")

        For Each row In dsUpdate.Tables("staAppProdukt").Rows

            If bgwAktCopyThread.CancellationPending Then
                GoTo Ende
            End If

            bolPositiv = True

            ' Here the target is strSYSDBPfad followed directly by KomplettLink, with no separator
            ' added, and the key sent is IDAppProdukt. With C:\Data and \pdf\p1.pdf the target is
            ' C:\Data\pdf\p1.pdf. A link without a leading separator gives a path outside the
            ' folder, which WriteFile refuses.
            If row("upDownload") = True Then

                If Not IsDBNull(row("KomplettLink")) Then
                    aktWriteClient = WriteFile("staAppProdukt",
                                                row("IDAppProdukt"),
                                                strSYSDBPfad & row("KomplettLink"),
                                                row("KomplettDatei"))
                    ' A failed file or index step keeps the product row out of the local table for
                    ' this run.
                    If Not aktWriteClient.strMeldung = "" Then
                        bolPositiv = False
                        subMeldung("Einzelbezug Produkt " & row("KomplettDatei") & " wurde nicht übernommen")
                    Else
                        strMeldung = WriteIndex(aktWriteClient.strIDIndex)
                        If Not strMeldung = "" Then
                            bolPositiv = False
                            subMeldung("Einzelbezug Produkt " & row("KomplettDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If


            If bolPositiv Then

                ' For upNeu, WHERE IDAppProdukt IS NULL supplies the column layout without rows;
                ' the copied product row is then inserted.
                If row("upNeu") = True Then
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDAppProdukt, IDArtikelgruppe, IDProduktgruppenStruktur, Bezeichnung, BezeichnungGB, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, Ausserkraftdatum, KomplettLink, KomplettDatei, KomplettExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                        strStatement = strStatement & " FROM staAppProdukt"
                        strStatement = strStatement & " WHERE IDAppProdukt IS NULL"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message, vbCritical, "RENBEDOR Reader")
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try
                    'daten hinzufügen
                    myrow = myTable.NewRow
                    myrow.BeginEdit()

                    For Each column In myTable.Columns
                        myrow(column.ColumnName) = row(column.ColumnName)
                    Next

                    myrow.EndEdit()
                    myTable.Rows.Add(myrow)

                    'Datenbestimmungsstring
                    strStatement = "SELECT IDAppProdukt, IDArtikelgruppe, IDProduktgruppenStruktur, Bezeichnung, BezeichnungGB, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, Ausserkraftdatum, KomplettLink, KomplettDatei, KomplettExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                    strStatement = strStatement & " FROM staAppProdukt"

                    'Befehlszeile Komplett
                    myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                    'Command Create
                    myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                    myDataAdapter.Update(myTable)
                    myTable.AcceptChanges()
                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    intAnzMax = intAnzMax + 1
                    frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                    subMeldung("Einzelbezug Produkt " & row("Bezeichnung") & " hinzugefügt")

                Else
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDAppProdukt, IDArtikelgruppe, IDProduktgruppenStruktur, Bezeichnung, BezeichnungGB, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, Ausserkraftdatum, KomplettLink, KomplettDatei, KomplettExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                        strStatement = strStatement & " FROM staAppProdukt"
                        strStatement = strStatement & " WHERE IDAppProdukt = ?"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        myCommand.Parameters.AddWithValue("@IDAppProdukt", row("IDAppProdukt").ToString())
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message, vbCritical, "RENBEDOR Reader")
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    ' Zero rows means no local product with this key, so nothing is deleted or
                    ' overwritten.
                    If myTable.Rows.Count > 0 Then

                        'Artikel vorhanden
                        If row("upDelete") = True Then
                            ' The file removed on delete is strSYSDBPfad\KomplettDatei, read
                            ' before Delete. The download above wrote to strSYSDBPfad followed
                            ' directly by KomplettLink.
                            Dim strKomplettDatei As String = ""
                            'daten eintragen
                            myrow = myTable.Rows(0)
                            If Not IsDBNull(myrow("KomplettDatei")) Then
                                strKomplettDatei = myrow("KomplettDatei")
                            End If
                            myrow.Delete()

                            'Datenbestimmungsstring
                            strStatement = "SELECT IDAppProdukt, IDArtikelgruppe, IDProduktgruppenStruktur, Bezeichnung, BezeichnungGB, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, Ausserkraftdatum, KomplettLink, KomplettDatei, KomplettExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                            strStatement = strStatement & " FROM staAppProdukt"
                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            Try
                                ' The same guarded delete as for articles: a non-empty name inside
                                ' strSYSDBPfad, and errors are ignored.
                                If Not strKomplettDatei = "" AndAlso IstImDBPfad(strSYSDBPfad & "\" & strKomplettDatei) Then
                                    If File.Exists(strSYSDBPfad & "\" & strKomplettDatei) Then
                                        File.Delete(strSYSDBPfad & "\" & strKomplettDatei)
                                    End If
                                End If
                            Catch ex As Exception
                            End Try

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Einzelbezug Produkt " & row("Bezeichnung") & " gelöscht")
                        Else
                            myrow = myTable.Rows(0)
                            myrow.BeginEdit()
                            For Each column In myTable.Columns
                                myrow(column.ColumnName) = row(column.ColumnName)
                            Next

                            myrow.EndEdit()

                            'Datenbestimmungsstring
                            strStatement = "SELECT IDAppProdukt, IDArtikelgruppe, IDProduktgruppenStruktur, Bezeichnung, BezeichnungGB, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, Ausserkraftdatum, KomplettLink, KomplettDatei, KomplettExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                            strStatement = strStatement & " FROM staAppProdukt"

                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Einzelbezug Produkt " & row("Bezeichnung") & " geändert")
                        End If
                    End If
                End If

            End If

        Next

        ' Product-article rows come next; they are handled like staAppArtikel but against the
        ' staAppProduktArtikel table.
        rowsDataTable = dsUpdate.Tables("staAppProduktArtikel").Select("upAenderung = True")

        frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
        frmAktLokalWebUpdate.intCopyPgbDetailMaximum = rowsDataTable.Length

        intAnzMax = 0
        subMeldung("Einzelbezug Produkte Artikel werden überprüft")

        For Each row In dsUpdate.Tables("staAppProduktArtikel").Rows

            If bgwAktCopyThread.CancellationPending Then
                GoTo Ende
            End If

            bolPositiv = True

            ' Same file handling as staAppArtikel: the target is strSYSDBPfad\ArtikelDatei, and
            ' the key is IDArtikel, with staAppProduktArtikel as the table name sent to the
            ' service.
            If row("upDownload") = True Then

                If Not IsDBNull(row("ArtikelLink")) Then
                    aktWriteClient = WriteFile("staAppProduktArtikel",
                                                row("IDArtikel"),
                                                strSYSDBPfad & "\" & row("ArtikelDatei"),
                                                row("ArtikelDatei"))
                    If Not aktWriteClient.strMeldung = "" Then
                        bolPositiv = False
                        subMeldung("Einzelbezug Produkt Artikel " & row("ArtikelDatei") & " wurde nicht übernommen")
                    Else
                        strMeldung = WriteIndex(aktWriteClient.strIDIndex)
                        If Not strMeldung = "" Then
                            bolPositiv = False
                            subMeldung("Einzelbezug Produkt Artikel " & row("ArtikelDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If


            If bolPositiv Then

                ' For upNeu, WHERE IDAppProduktArtikel IS NULL supplies the column layout without
                ' rows.
                If row("upNeu") = True Then
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDAppProduktArtikel, IDAppProdukt, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strStatement = strStatement & " FROM staAppProduktArtikel"
                        strStatement = strStatement & " WHERE IDAppProduktArtikel IS NULL"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message, vbCritical, "RENBEDOR Reader")
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try
                    'daten hinzufügen
                    myrow = myTable.NewRow
                    myrow.BeginEdit()

                    For Each column In myTable.Columns
                        myrow(column.ColumnName) = row(column.ColumnName)
                    Next

                    myrow.EndEdit()
                    myTable.Rows.Add(myrow)

                    'Datenbestimmungsstring
                    strStatement = "SELECT IDAppProduktArtikel, IDAppProdukt, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                    strStatement = strStatement & " FROM staAppProduktArtikel"

                    'Befehlszeile Komplett
                    myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                    'Command Create
                    myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                    myDataAdapter.Update(myTable)
                    myTable.AcceptChanges()
                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    intAnzMax = intAnzMax + 1
                    frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                    subMeldung("Einzelbezug Produkt Artikel " & row("ArtikelDatei") & " hinzugefügt")

                Else
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDAppProduktArtikel, IDAppProdukt, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strStatement = strStatement & " FROM staAppProduktArtikel"
                        strStatement = strStatement & " WHERE IDAppProduktArtikel = ?"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        myCommand.Parameters.AddWithValue("@IDAppProduktArtikel", row("IDAppProduktArtikel").ToString())
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message, vbCritical, "RENBEDOR Reader")
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If myTable.Rows.Count > 0 Then

                        'Artikel vorhanden
                        If row("upDelete") = True Then
                            ' ArtikelDatei is captured before Delete makes the row's fields
                            ' unreadable.
                            Dim strFileName As String = ""
                            'daten eintragen
                            myrow = myTable.Rows(0)
                            If Not IsDBNull(myrow("ArtikelDatei")) Then
                                strFileName = myrow("ArtikelDatei")
                            End If
                            myrow.Delete()

                            'Datenbestimmungsstring
                            strStatement = "SELECT IDAppProduktArtikel, IDAppProdukt, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strStatement = strStatement & " FROM staAppProduktArtikel"
                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            Try
                                ' The file goes only after the row delete succeeded, only when it
                                ' resolves inside strSYSDBPfad, and any error is ignored.
                                If Not strFileName = "" AndAlso IstImDBPfad(strSYSDBPfad & "\" & strFileName) Then
                                    If File.Exists(strSYSDBPfad & "\" & strFileName) Then
                                        File.Delete(strSYSDBPfad & "\" & strFileName)
                                    End If
                                End If
                            Catch ex As Exception
                            End Try

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Einzelbezug Produkt Artikel " & row("ArtikelDatei") & " gelöscht")
                        Else
                            myrow = myTable.Rows(0)
                            myrow.BeginEdit()
                            For Each column In myTable.Columns
                                myrow(column.ColumnName) = row(column.ColumnName)
                            Next

                            myrow.EndEdit()

                            'Datenbestimmungsstring
                            strStatement = "SELECT IDAppProduktArtikel, IDAppProdukt, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strStatement = strStatement & " FROM staAppProduktArtikel"

                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Einzelbezug Produkt Artikel " & row("ArtikelDatei") & " geändert")
                        End If
                    End If
                End If

            End If

        Next

        ' Product versions come next, with their own progress count.
        rowsDataTable = dsUpdate.Tables("staAppProduktVersionen").Select("upAenderung = True")

        frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
        frmAktLokalWebUpdate.intCopyPgbDetailMaximum = rowsDataTable.Length

        intAnzMax = 0
        subMeldung("Einzelbezug Produktversionen werden überprüft")

        For Each row In dsUpdate.Tables("staAppProduktVersionen").Rows

            If bgwAktCopyThread.CancellationPending Then
                GoTo Ende
            End If

            bolPositiv = True

            ' The target is strSYSDBPfad followed directly by DateiLink, again with no separator
            ' added, and IDAppProduktVersion is the key sent to the service. The file deleted for
            ' an upDelete row is strSYSDBPfad\DateiDatei instead.
            If row("upDownload") = True Then

                If Not IsDBNull(row("DateiLink")) Then
                    aktWriteClient = WriteFile("staAppProduktVersionen",
                                                row("IDAppProduktVersion"),
                                                strSYSDBPfad & row("DateiLink"),
                                                row("DateiDatei"))
                    If Not aktWriteClient.strMeldung = "" Then
                        bolPositiv = False
                        subMeldung("Einzelbezug Produktversion " & row("DateiDatei") & " wurde nicht übernommen")
                    Else
                        strMeldung = WriteIndex(aktWriteClient.strIDIndex)
                        If Not strMeldung = "" Then
                            bolPositiv = False
                            subMeldung("Einzelbezug Produktversion " & row("DateiDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If


            If bolPositiv Then

                ' For upNeu, WHERE IDAppProduktVersion IS NULL supplies the column layout without
                ' rows.
                If row("upNeu") = True Then
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDAppProduktVersion, IDArtikelgruppe, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                        strStatement = strStatement & " FROM staAppProduktVersionen"
                        strStatement = strStatement & " WHERE IDAppProduktVersion IS NULL"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message, vbCritical, "RENBEDOR Reader")
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try
                    'daten hinzufügen
                    myrow = myTable.NewRow
                    myrow.BeginEdit()

                    For Each column In myTable.Columns
                        myrow(column.ColumnName) = row(column.ColumnName)
                    Next

                    myrow.EndEdit()
                    myTable.Rows.Add(myrow)

                    'Datenbestimmungsstring
                    strStatement = "SELECT IDAppProduktVersion, IDArtikelgruppe, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                    strStatement = strStatement & " FROM staAppProduktVersionen"

                    'Befehlszeile Komplett
                    myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                    'Command Create
                    myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                    myDataAdapter.Update(myTable)
                    myTable.AcceptChanges()
                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    intAnzMax = intAnzMax + 1
                    frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                    subMeldung("Einzelbezug Produktversion " & row("Titel") & " hinzugefügt")

                Else
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDAppProduktVersion, IDArtikelgruppe, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                        strStatement = strStatement & " FROM staAppProduktVersionen"
                        strStatement = strStatement & " WHERE IDAppProduktVersion = ?"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        myCommand.Parameters.AddWithValue("@IDAppProduktVersion", row("IDAppProduktVersion").ToString())
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message, vbCritical, "RENBEDOR Reader")
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If myTable.Rows.Count > 0 Then

                        'Artikel vorhanden
                        If row("upDelete") = True Then
                            Dim strDateiDatei As String = ""
                            'daten eintragen
                            myrow = myTable.Rows(0)
                            ' DateiDatei is captured before Delete, because a deleted row's fields
                            ' can no longer be read.
                            If Not IsDBNull(myrow("DateiDatei")) Then
                                strDateiDatei = myrow("DateiDatei")
                            End If
                            myrow.Delete()

                            'Datenbestimmungsstring
                            strStatement = "SELECT IDAppProduktVersion, IDArtikelgruppe, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                            strStatement = strStatement & " FROM staAppProduktVersionen"
                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            Try
                                ' The file goes only after the row delete succeeded, only when it
                                ' resolves inside strSYSDBPfad, and any error is ignored.
                                If Not strDateiDatei = "" AndAlso IstImDBPfad(strSYSDBPfad & "\" & strDateiDatei) Then
                                    If File.Exists(strSYSDBPfad & "\" & strDateiDatei) Then
                                        File.Delete(strSYSDBPfad & "\" & strDateiDatei)
                                    End If
                                End If
                            Catch ex As Exception
                            End Try

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Einzelbezug Produktversion " & row("Titel") & " gelöscht")
                        Else
                            myrow = myTable.Rows(0)
                            myrow.BeginEdit()
                            For Each column In myTable.Columns
                                myrow(column.ColumnName) = row(column.ColumnName)
                            Next

                            myrow.EndEdit()

                            'Datenbestimmungsstring
                            strStatement = "SELECT IDAppProduktVersion, IDArtikelgruppe, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
                            strStatement = strStatement & " FROM staAppProduktVersionen"

                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Einzelbezug Produktversion " & row("Titel") & " geändert")
                        End If
                    End If
                End If

            End If

        Next

        ' The last section: the articles of product versions, with the same file handling as
        ' staAppArtikel.
        rowsDataTable = dsUpdate.Tables("staAppProduktVersionenArtikel").Select("upAenderung = True")

        frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
        frmAktLokalWebUpdate.intCopyPgbDetailMaximum = rowsDataTable.Length

        intAnzMax = 0
        subMeldung("Einzelbezug Produktversionen Artikel werden überprüft")

        For Each row In dsUpdate.Tables("staAppProduktVersionenArtikel").Rows

            If bgwAktCopyThread.CancellationPending Then
                GoTo Ende
            End If

            bolPositiv = True

            ' The target is strSYSDBPfad\ArtikelDatei and the key is IDArtikel, sent with the
            ' table name staAppProduktVersionenArtikel.
            If row("upDownload") = True Then

                If Not IsDBNull(row("ArtikelLink")) Then
                    aktWriteClient = WriteFile("staAppProduktVersionenArtikel",
                                                row("IDArtikel"),
                                                strSYSDBPfad & "\" & row("ArtikelDatei"),
                                                row("ArtikelDatei"))
                    If Not aktWriteClient.strMeldung = "" Then
                        bolPositiv = False
                        subMeldung("Einzelbezug Produktversion Artikel " & row("ArtikelDatei") & " wurde nicht übernommen")
                    Else
                        strMeldung = WriteIndex(aktWriteClient.strIDIndex)
                        If Not strMeldung = "" Then
                            bolPositiv = False
                            subMeldung("Einzelbezug Produktversion Artikel " & row("ArtikelDatei") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If


            If bolPositiv Then

                ' For upNeu, WHERE IDAppProduktVersionArtikel IS NULL supplies the column layout
                ' without rows.
                If row("upNeu") = True Then
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Sortierung, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strStatement = strStatement & " FROM staAppProduktVersionenArtikel"
                        strStatement = strStatement & " WHERE IDAppProduktVersionArtikel IS NULL"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message, vbCritical, "RENBEDOR Reader")
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try
                    'daten hinzufügen
                    myrow = myTable.NewRow
                    myrow.BeginEdit()

                    For Each column In myTable.Columns
                        myrow(column.ColumnName) = row(column.ColumnName)
                    Next

                    myrow.EndEdit()
                    myTable.Rows.Add(myrow)

                    'Datenbestimmungsstring
                    strStatement = "SELECT IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Sortierung, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                    strStatement = strStatement & " FROM staAppProduktVersionenArtikel"

                    'Befehlszeile Komplett
                    myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                    'Command Create
                    myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                    myDataAdapter.Update(myTable)
                    myTable.AcceptChanges()
                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    intAnzMax = intAnzMax + 1
                    frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                    subMeldung("Einzelbezug Produktversion Artikel " & row("Bezeichnung") & " hinzugefügt")

                Else
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Sortierung, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                        strStatement = strStatement & " FROM staAppProduktVersionenArtikel"
                        strStatement = strStatement & " WHERE IDAppProduktVersionArtikel = ?"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        myCommand.Parameters.AddWithValue("@IDAppProduktVersionArtikel", row("IDAppProduktVersionArtikel").ToString())
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message, vbCritical, "RENBEDOR Reader")
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If myTable.Rows.Count > 0 Then

                        'Artikel vorhanden
                        If row("upDelete") = True Then
                            Dim strFileName As String = ""
                            'daten eintragen
                            myrow = myTable.Rows(0)
                            ' ArtikelDatei is captured before Delete, for the file removal after
                            ' the database delete.
                            If Not IsDBNull(myrow("ArtikelDatei")) Then
                                strFileName = myrow("ArtikelDatei")
                            End If
                            myrow.Delete()

                            'Datenbestimmungsstring
                            strStatement = "SELECT IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Sortierung, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strStatement = strStatement & " FROM staAppProduktVersionenArtikel"
                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            Try
                                If Not strFileName = "" AndAlso IstImDBPfad(strSYSDBPfad & "\" & strFileName) Then
                                    If File.Exists(strSYSDBPfad & "\" & strFileName) Then
                                        File.Delete(strSYSDBPfad & "\" & strFileName)
                                    End If
                                End If
                            Catch ex As Exception
                            End Try

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Einzelbezug Produktversion Artikel " & row("Bezeichnung") & " gelöscht")
                        Else
                            myrow = myTable.Rows(0)
                            myrow.BeginEdit()
                            For Each column In myTable.Columns
                                myrow(column.ColumnName) = row(column.ColumnName)
                            Next

                            myrow.EndEdit()

                            'Datenbestimmungsstring
                            strStatement = "SELECT IDAppProduktVersionArtikel, IDAppProduktVersion, IDArtikel, Sortierung, Bezeichnung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, nAktiv"
                            strStatement = strStatement & " FROM staAppProduktVersionenArtikel"

                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Einzelbezug Produktversion Artikel " & row("Bezeichnung") & " geändert")
                        End If
                    End If
                End If

            End If

        Next

' The target of every cancel jump in this function, also reached after the last section finishes
' normally.
Ende:

    End Function

    ''' <summary>
    ''' Applies the pubRENBEDORAktuellStrasse rows in the same way as the article step in
    ''' WriteStruktur, with two differences. A file is fetched whenever IDArtikel is set. Deleting a
    ''' row leaves its file on disk.
    ''' </summary>
    Private Function WriteAktuellStrasse() As String

        Dim strStatement As String

        Dim aktWriteClient As WriteClient
        Dim strMeldung As String
        Dim bolPositiv As Boolean
        Dim myTable As New DataTable
        Dim myCommand As System.Data.OleDb.OleDbCommand
        Dim myDataAdapter As OleDbDataAdapter
        Dim myCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
        Dim column As DataColumn
        Dim row As DataRow
        Dim myrow As DataRow

        Dim intAnzMax As Long = 0
        'Aktuelle Straße Dateien---------------------------------------------------------------------------------------------
        Dim rowsDataTable As DataRow() = dsUpdate.Tables("pubRENBEDORAktuellStrasse").Select("upAenderung = True")

        ' One progress count for this step, sized by the rows flagged upAenderung.
        frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
        frmAktLokalWebUpdate.intCopyPgbDetailMaximum = rowsDataTable.Length

        intAnzMax = 0
        subMeldung("RENBEDOR-aktuell Straße wird überprüft")

        ' Every row of the table is visited; the upAenderung selection above only sized the
        ' progress bar.
        For Each row In dsUpdate.Tables("pubRENBEDORAktuellStrasse").Rows

            ' Exit For ends only this step. The check in WriteUpdateAppServerClient right after it
            ' then stops the run before WriteAktuellSchiene.
            If bgwAktCopyThread.CancellationPending Then
                Exit For
            End If

            bolPositiv = True

            If row("upDownload") = True Then

                ' The target is strSYSDBPfad followed directly by ArtikelLink, and Bezeichnung is
                ' the name shown in messages.
                If Not IsDBNull(row("IDArtikel")) Then
                    aktWriteClient = WriteFile("pubRENBEDORAktuellStrasse",
                                                row("IDArtikel"),
                                                strSYSDBPfad & row("ArtikelLink"),
                                                row("Bezeichnung"))
                    ' A failed file or index step leaves the local row unchanged, as in
                    ' WriteStruktur.
                    If Not aktWriteClient.strMeldung = "" Then
                        bolPositiv = False
                        subMeldung("Artikel " & row("Bezeichnung") & " wurde nicht übernommen")
                    Else
                        strMeldung = WriteIndex(aktWriteClient.strIDIndex)
                        If Not strMeldung = "" Then
                            bolPositiv = False
                            subMeldung("Artikel " & row("Bezeichnung") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If


            If bolPositiv Then

                ' For upNeu the whole local table is read only for its columns before the copied
                ' row is inserted.
                If row("upNeu") = True Then
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strStatement = strStatement & " FROM pubRENBEDORAktuellStrasse"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try
                    'daten hinzufügen
                    myrow = myTable.NewRow
                    myrow.BeginEdit()

                    For Each column In myTable.Columns
                        myrow(column.ColumnName) = row(column.ColumnName)
                    Next

                    myrow.EndEdit()
                    myTable.Rows.Add(myrow)

                    'Datenbestimmungsstring
                    strStatement = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                    strStatement = strStatement & " FROM pubRENBEDORAktuellStrasse"

                    'Befehlszeile Komplett
                    myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                    'Command Create
                    myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                    myDataAdapter.Update(myTable)
                    myTable.AcceptChanges()
                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    intAnzMax = intAnzMax + 1
                    frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                    subMeldung("Artikel " & row("Bezeichnung") & " hinzugefügt")

                Else
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strStatement = strStatement & " FROM pubRENBEDORAktuellStrasse"
                        strStatement = strStatement & " WHERE IDArtikel = ?"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        ' The local row is found by IDArtikel; zero rows skip the row silently.
                        myCommand.Parameters.AddWithValue("@IDArtikel", row("IDArtikel").ToString())
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If myTable.Rows.Count > 0 Then

                        'Artikel vorhanden
                        If row("upDelete") = True Then
                            'daten eintragen
                            myrow = myTable.Rows(0)
                            ' Only the database row is removed here.
                            myrow.Delete()

                            'Datenbestimmungsstring
                            strStatement = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                            strStatement = strStatement & " FROM pubRENBEDORAktuellStrasse"
                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Artikel " & row("Bezeichnung") & " gelöscht")
                        Else
                            ' Overwrites every local column, ArtikelLink included, from the update
                            ' row.
                            myrow = myTable.Rows(0)
                            myrow.BeginEdit()
                            For Each column In myTable.Columns
                                myrow(column.ColumnName) = row(column.ColumnName)
                            Next

                            myrow.EndEdit()

                            'Datenbestimmungsstring
                            strStatement = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                            strStatement = strStatement & " FROM pubRENBEDORAktuellStrasse"

                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Artikel " & row("Bezeichnung") & " geändert")
                        End If
                    End If
                End If

            End If

        Next

    End Function

    ''' <summary>
    ''' Applies the pubRENBEDORAktuellSchiene rows in the same way as WriteAktuellStrasse. A file is
    ''' fetched whenever IDArtikel is set, and deleting a row leaves its file on disk.
    ''' </summary>
    Private Function WriteAktuellSchiene() As String

        Dim strStatement As String

        Dim aktWriteClient As WriteClient
        Dim strMeldung As String
        Dim bolPositiv As Boolean
        Dim myTable As New DataTable
        Dim myCommand As System.Data.OleDb.OleDbCommand
        Dim myDataAdapter As OleDbDataAdapter
        Dim myCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
        Dim column As DataColumn
        Dim row As DataRow
        Dim myrow As DataRow

        Dim intAnzMax As Long = 0
        ' Sized by the rows flagged upAenderung, although the loop visits all rows.
        Dim rowsDataTable As DataRow() = dsUpdate.Tables("pubRENBEDORAktuellSchiene").Select("upAenderung = True")

        frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
        frmAktLokalWebUpdate.intCopyPgbDetailMaximum = rowsDataTable.Length

        intAnzMax = 0
        subMeldung("RENBEDOR-aktuell Schiene wird überprüft")

        For Each row In dsUpdate.Tables("pubRENBEDORAktuellSchiene").Rows

            ' A cancel ends only this step, which is the last one; WriteUpdateAppServerClient then
            ' disposes the connections.
            If bgwAktCopyThread.CancellationPending Then
                Exit For
            End If

            bolPositiv = True

            If row("upDownload") = True Then

                ' The target is strSYSDBPfad followed directly by ArtikelLink, sent to the service
                ' under the table name pubRENBEDORAktuellSchiene.
                If Not IsDBNull(row("IDArtikel")) Then
                    aktWriteClient = WriteFile("pubRENBEDORAktuellSchiene",
                                                row("IDArtikel"),
                                                strSYSDBPfad & row("ArtikelLink"),
                                                row("Bezeichnung"))
                    If Not aktWriteClient.strMeldung = "" Then
                        bolPositiv = False
                        subMeldung("Artikel " & row("Bezeichnung") & " wurde nicht übernommen")
                    Else
                        strMeldung = WriteIndex(aktWriteClient.strIDIndex)
                        If Not strMeldung = "" Then
                            bolPositiv = False
                            subMeldung("Artikel " & row("Bezeichnung") & " wurde nicht übernommen")
                        End If
                    End If
                End If
            End If


            If bolPositiv Then

                ' For upNeu the whole local table is read only for its columns, then the copied
                ' row is inserted.
                If row("upNeu") = True Then
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strStatement = strStatement & " FROM pubRENBEDORAktuellSchiene"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try
                    'daten hinzufügen
                    myrow = myTable.NewRow
                    myrow.BeginEdit()

                    For Each column In myTable.Columns
                        myrow(column.ColumnName) = row(column.ColumnName)
                    Next

                    myrow.EndEdit()
                    myTable.Rows.Add(myrow)

                    'Datenbestimmungsstring
                    strStatement = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                    strStatement = strStatement & " FROM pubRENBEDORAktuellSchiene"

                    'Befehlszeile Komplett
                    myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                    'Command Create
                    myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                    myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                    myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                    myDataAdapter.Update(myTable)
                    myTable.AcceptChanges()
                    myCommandBuilder.Dispose()
                    myDataAdapter.Dispose()

                    intAnzMax = intAnzMax + 1
                    frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                    subMeldung("Artikel " & row("Bezeichnung") & " hinzugefügt")

                Else
                    Try
                        'Datenbestimmungsstring
                        strStatement = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                        strStatement = strStatement & " FROM pubRENBEDORAktuellSchiene"
                        strStatement = strStatement & " WHERE IDArtikel = ?"

                        'Befehlszeile Komplett
                        myCommand = New System.Data.OleDb.OleDbCommand(strStatement, myConnData)
                        ' The local row is found by IDArtikel; zero rows skip the row silently.
                        myCommand.Parameters.AddWithValue("@IDArtikel", row("IDArtikel").ToString())
                        'Tabelle leeren
                        myTable.Dispose()
                        myTable = New DataTable
                        'Datenabruf
                        myDataAdapter = New OleDbDataAdapter(myCommand)
                        myDataAdapter.Fill(myTable)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    Finally
                        myDataAdapter.Dispose()
                        myCommand.Dispose()
                    End Try

                    If myTable.Rows.Count > 0 Then

                        'Artikel vorhanden
                        If row("upDelete") = True Then
                            'daten eintragen
                            myrow = myTable.Rows(0)
                            ' Only the database row is removed here; the command builder supplies
                            ' the DELETE on Update.
                            myrow.Delete()

                            'Datenbestimmungsstring
                            strStatement = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                            strStatement = strStatement & " FROM pubRENBEDORAktuellSchiene"
                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Artikel " & row("Bezeichnung") & " gelöscht")
                        Else
                            ' Overwrites every local column with the update row's value of the
                            ' same name.
                            myrow = myTable.Rows(0)
                            myrow.BeginEdit()
                            For Each column In myTable.Columns
                                myrow(column.ColumnName) = row(column.ColumnName)
                            Next

                            myrow.EndEdit()

                            'Datenbestimmungsstring
                            strStatement = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
                            strStatement = strStatement & " FROM pubRENBEDORAktuellSchiene"

                            'Befehlszeile Komplett
                            myDataAdapter = New OleDbDataAdapter(strStatement, myConnData)
                            'Command Create
                            myCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(myDataAdapter)
                            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand
                            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand

                            myDataAdapter.Update(myTable)
                            myTable.AcceptChanges()
                            myCommandBuilder.Dispose()
                            myDataAdapter.Dispose()

                            intAnzMax = intAnzMax + 1
                            frmAktLokalWebUpdate.intCopyPgbDetailValue = intAnzMax
                            subMeldung("Artikel " & row("Bezeichnung") & " geändert")
                        End If
                    End If
                End If

            End If

        Next

    End Function

End Module
