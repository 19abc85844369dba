' Applies a change set from the update server to the local databases and downloads the files its
' rows refer to. WriteUpdateServerClient opens three write connections (record data, article index
' and page index) and copies its arguments into module fields. It then runs WriteProduktgruppe,
' WriteInhalt, WriteStruktur and WriteArtikelgruppe, followed by WriteAktuellStrasse and
' WriteAktuellSchiene when the global licence flag is True, and checks the worker's cancellation
' flag after each step. Each step walks tables of the update DataSet and, for every row, inserts,
' deletes or overwrites the matching local row according to its upNeu and upDelete flags. Rows
' flagged upDownload first fetch their file through WriteFile and rebuild their search index
' through WriteIndex, and a failure there leaves that row's local record as it was. Status and
' progress reach the form through its fields, followed by ReportProgress(0).
Imports System.IO
Imports System.Net
Imports System.Data.OleDb
Imports QuabeNor.modGlobals
Imports System.Security.Cryptography
Imports System.Text
Imports O2S.Components.PDF4NET
Imports System.ComponentModel

Module modUpdateServerClientSchreiben
  ''' <summary>
  ''' Result of WriteFile. strMeldung is empty on success and holds the error text otherwise.
  ''' strIDIndex is filled only on success, from the file metadata, and callers pass it to
  ''' WriteIndex to rebuild the search index of the downloaded file.
  ''' </summary>
  Private Structure WriteClient
    Public strIDIndex As String
    Public strMeldung As String
  End Structure

  ''' <summary>
  ''' Write connections opened by WriteUpdateServerClient and shared by every step: myConnData holds
  ''' the record tables, myConnIndex holds staArtikelInhalt and myConnSeitenIndex holds
  ''' staArtikelInhaltSeiten. They live at module level, so a second run started before the first
  ''' ends would replace the objects the first run is still using.
  ''' </summary>
  Private myConnData As OleDbConnection
  Private myConnIndex As OleDbConnection
  Private myConnSeitenIndex As OleDbConnection
  ''' <summary>
  ''' Change set handed in by the caller. Its tables carry the flag columns upAenderung, upNeu and
  ''' upDelete, plus upDownload on tables with files, and the Write steps read these flags for each
  ''' row.
  ''' </summary>
  Private dsUpdate As DataSet
  ''' <summary>
  ''' The form's fields receive the log, status and progress values. The BackgroundWorker only
  ''' signals that those fields changed and carries the cancellation request that every loop polls.
  ''' </summary>
  Private frmAktLokalWebUpdate As frmLokalWebUpdate
  Private bgwAktCopyThread As BackgroundWorker
  ''' <summary>
  ''' Service used for file metadata (UpdateGetFileDaten) and for the rows of an article's search
  ''' index (UpdateGetFileIndex).
  ''' </summary>
  Private aktRENBEDORService As RENBEDORService
  ''' <summary>
  ''' Cut-off dates sent to the server in every file request, each formatted as ddMMyyyy.
  ''' </summary>
  Private datLokalStichdatum As Date
  Private datLokalLetztesStichdatum As Date
  ''' <summary>
  ''' Identity and licence values. They are passed unchanged to the metadata call and into the
  ''' encrypted POST parameters of WriteFile.
  ''' </summary>
  Private strLokalName As String
  Private strLokalOrt As String
  Private strLokalLizenzkey As String
  Private strLokalRegistrierkey As String
  Private strLokalFreischaltkey As String
  Private strLokalMachineID As String
  ''' <summary>
  ''' When True, every step skips downloads and index rebuilds and applies only the record changes,
  ''' so rows flagged upDownload are written even though no file was fetched.
  ''' </summary>
  Private bolAktNurInhalt As Boolean

  ''' <summary>
  ''' Entry point of an update run. All three connection strings in the globals must be valid: if
  ''' any connection fails to open, the connections created so far are disposed, a message box shows
  ''' the error and the function returns. A cancellation request, checked before the first step and
  ''' after each step, disposes the connections and returns at once. Steps already finished stay
  ''' applied, because nothing in this module uses a transaction.
  ''' </summary>
  Public Function WriteUpdateServerClient(ByRef dsClientUPDaten As DataSet, _
                                          ByRef aktFRMLokalWebUpdate As frmLokalWebUpdate, _
                                          ByRef bgwCopyThread As BackgroundWorker, _
                                          ByRef aktRENBEDORLokalService As RENBEDORService, _
                                          ByVal datStichdatum As Date, _
                                          ByVal datLetztesStichdatum As Date, _
                                          ByVal strName As String, _
                                          ByVal strOrt As String, _
                                          ByVal strMachineID As String, _
                                          ByVal strLizenzkey As String, _
                                          ByVal strRegistrierkey As String, _
                                          ByVal strFreischaltkey As String, _
                                          ByVal bolNurInhalt As Boolean) As Boolean

    ' The connections are opened before the arguments are stored. A failed open therefore leaves
    ' the module fields of any previous run untouched.
    Try
      myConnData = New OleDbConnection(strConnectionWrite)
      myConnData.Open()

      myConnIndex = New OleDbConnection(strConnectionIndexWrite)
      myConnIndex.Open()

      myConnSeitenIndex = New OleDbConnection(strConnectionSeitenIndexWrite)
      myConnSeitenIndex.Open()

    Catch ex As Exception
      ' The Nothing checks skip connections that were never assigned, for example when an earlier
      ' Open threw before the later constructors ran.
      If Not myConnData Is Nothing Then myConnData.Dispose()
      If Not myConnIndex Is Nothing Then myConnIndex.Dispose()
      If Not myConnSeitenIndex Is Nothing Then myConnSeitenIndex.Dispose()
      MsgBox(ex.Message)
      Exit Function
    End Try

    ' This check comes before any data is written. bgwAktCopyThread is not assigned yet, so the
    ' argument is read directly here.
    If bgwCopyThread.CancellationPending = True Then
      myConnData.Dispose()
      myConnIndex.Dispose()
      myConnSeitenIndex.Dispose()
      Exit Function
    End If

    ' Every step and subMeldung read these module fields rather than parameters. They must
    ' therefore be assigned before the first step runs, and they keep their values after the run
    ' ends.
    dsUpdate = dsClientUPDaten
    frmAktLokalWebUpdate = aktFRMLokalWebUpdate
    bgwAktCopyThread = bgwCopyThread
    aktRENBEDORService = aktRENBEDORLokalService
    datLokalStichdatum = datStichdatum
    datLokalLetztesStichdatum = datLetztesStichdatum
    strLokalName = strName
    strLokalOrt = strOrt
    strLokalLizenzkey = strLizenzkey
    strLokalRegistrierkey = strRegistrierkey
    strLokalFreischaltkey = strFreischaltkey
    strLokalMachineID = strMachineID
    bolAktNurInhalt = bolNurInhalt

    Try

      ' The step order is fixed. vgProduktgruppe is written first, and staCDProduktion,
      ' staProduktgruppenstruktur and staProduktgruppenArtikelgruppen, written later, all carry
      ' IDProduktgruppe columns.
      WriteProduktgruppe()
      ' A step only leaves its own loop when cancellation is requested. This check turns that
      ' early end into an exit from the whole run, so the later steps never start.
      If bgwCopyThread.CancellationPending = True Then
        myConnData.Dispose()
        myConnIndex.Dispose()
        myConnSeitenIndex.Dispose()
        Exit Function
      End If

      WriteInhalt()
      If bgwCopyThread.CancellationPending = True Then
        myConnData.Dispose()
        myConnIndex.Dispose()
        myConnSeitenIndex.Dispose()
        Exit Function
      End If

      WriteStruktur()
      If bgwCopyThread.CancellationPending = True Then
        myConnData.Dispose()
        myConnIndex.Dispose()
        myConnSeitenIndex.Dispose()
        Exit Function
      End If

      WriteArtikelgruppe()
      If bgwCopyThread.CancellationPending = True Then
        myConnData.Dispose()
        myConnIndex.Dispose()
        myConnSeitenIndex.Dispose()
        Exit Function
      End If

      ' The two RENBEDOR-aktuell tables are applied only when the global licence flag is True.
      ' Otherwise their rows in dsUpdate are ignored for this run.
      If bolSYSGueltigeAboLizenzVorhanden = True Then
        WriteAktuellStrasse()
        If bgwCopyThread.CancellationPending = True Then
          myConnData.Dispose()
          myConnIndex.Dispose()
          myConnSeitenIndex.Dispose()
          Exit Function
        End If

        WriteAktuellSchiene()
        If bgwCopyThread.CancellationPending = True Then
          myConnData.Dispose()
          myConnIndex.Dispose()
          myConnSeitenIndex.Dispose()
          Exit Function
        End If

      End If

      ' Close happens on the normal path only. The Dispose calls after the Catch run on both the
      ' normal path and the error path, so the connections are released either way.
      myConnData.Close()
      myConnIndex.Close()
      myConnSeitenIndex.Close()

    Catch ex As Exception
      ' Any exception that escapes a step lands here: failed Update calls, failed inserts of rows
      ' whose key already exists locally, or service errors raised inside WriteIndex. The
      ' remaining steps are skipped, and the changes written so far stay in the databases.
      subMeldung("Fehler Datenschreiben")
      MsgBox(ex.Message)
    End Try

    myConnData.Dispose()
    myConnIndex.Dispose()
    myConnSeitenIndex.Dispose()

  End Function

  ''' <summary>
  ''' Adds a timestamped line at the top of the form's log, so the newest entry comes first and
  ''' entries are separated by CR LF, and shows the same text as the current status.
  ''' ReportProgress(0) raises the worker's progress event with a percentage of 0, so handlers must
  ''' read the form fields instead. ReportProgress throws InvalidOperationException if the worker is
  ''' not set to report progress.
  ''' </summary>
  Private Sub subMeldung(ByVal strMeldung As String)

    frmAktLokalWebUpdate.strCopyTxtLogText = Now & " " & strMeldung & Chr(13) & Chr(10) & _
                                             frmAktLokalWebUpdate.strCopyTxtLogText

    frmAktLokalWebUpdate.strCopyPgbDetailText = strMeldung

    System.Windows.Forms.Application.DoEvents()
    bgwAktCopyThread.ReportProgress(0)

  End Sub

  ''' <summary>
  ''' Returns True when strTeilpfad, read relative to the data folder, resolves to a path inside
  ''' that folder. Both paths are made absolute first, so .. segments are resolved before the prefix
  ''' test, and any exception from a malformed path yields False. Example with base C:\Daten:
  ''' \CD\a.pdf becomes C:\Daten\CD\a.pdf and gives True, while ..\x.pdf becomes C:\x.pdf and gives
  ''' False.
  ''' </summary>
  Private Function LiegtImDatenordner(ByVal strTeilpfad As String) As Boolean

    Try
      ' An empty or Nothing strSYSDBPfad falls back to the process's current directory.
      Dim strBasis As String = If(String.IsNullOrEmpty(strSYSDBPfad), Directory.GetCurrentDirectory(), strSYSDBPfad)
      ' The base always ends with exactly one separator. A sibling such as C:\Daten2\x therefore
      ' does not pass as inside C:\Daten, which a bare prefix test would allow.
      strBasis = Path.GetFullPath(strBasis).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
      ' Leading separators are stripped because Path.Combine returns the second path alone when it
      ' is rooted, which would drop the base. A Nothing part is treated as empty and resolves to
      ' the base itself, giving True.
      Dim strZiel As String = Path.GetFullPath(Path.Combine(strBasis, If(strTeilpfad, "").TrimStart(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)))
      ' The comparison ignores case, matching how Windows compares file paths.
      Return strZiel.StartsWith(strBasis, StringComparison.OrdinalIgnoreCase)
    Catch ex As Exception
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Downloads one file for a record and stores it at strFilenameNew. It asks the service for
  ''' metadata (size, display name, index ID, validity flag), posts an encrypted request to
  ''' strSYSUpdateGetFile and streams the response body into a .tmp file next to the target. The
  ''' target is overwritten only when the .tmp size equals the metadata size. Failures inside the
  ''' main Try are reported through subMeldung and returned in strMeldung rather than thrown.
  ''' </summary>
  Private Function WriteFile(ByVal strDatatableName As String, _
                             ByVal strIDFilename As String, _
                             ByVal strFilenameNew As String, _
                             ByVal strTitel As String) As WriteClient

    ' W is returned on every path. Both fields start empty, and only the success branch fills
    ' strIDIndex.
    Dim W As WriteClient

    W.strMeldung = ""
    W.strIDIndex = ""

    ' The per-file progress bar is reset before the service call. The two GoTo exits below jump
    ' past the reset at the end, and this reset state is what they leave on the form.
    frmAktLokalWebUpdate.strCopyPgbDetailFileText = ""
    frmAktLokalWebUpdate.intCopyPgbDetailFileValue = 0
    frmAktLokalWebUpdate.intCopyPgbDetailFileMaximum = 100
    bgwAktCopyThread.ReportProgress(0)
    System.Windows.Forms.Application.DoEvents()

    Try
      Dim UpDaten As UpdateWebFileDaten
      ' Metadata request for this table and record. Its dblFileSize becomes the reference for the
      ' completeness check, strName labels the messages and strIDIndex becomes the result's index
      ' ID.
      UpDaten = aktRENBEDORService.UpdateGetFileDaten(strDatatableName, strIDFilename, strLokalName, strLokalOrt, strLokalMachineID, strLokalLizenzkey, strLokalRegistrierkey, strLokalFreischaltkey)
      If UpDaten.bolInOrdnung = True Then
        ' GetFileSizeKB formats the announced size for the log line before any bytes are
        ' transferred.
        subMeldung("Download von " & GetFileSizeKB(UpDaten.dblFileSize) & " für die Datei " & UpDaten.strName)
      Else
        W.strMeldung = "Fehlerhafte Übertragung"
        ' When the metadata is not in order, no HTTP request is made. The jump goes straight to
        ' the return with the failure text set.
        GoTo Nochmal
      End If

      Dim strInfo As String = ""
      Dim strName As String = ""
      Dim strMeldung As String = ""

      Dim httpReq As HttpWebRequest
      Dim httpRes As HttpWebResponse

      Try
        ' The address is the fixed global strSYSUpdateGetFile. The table name and the record ID
        ' travel only inside the encrypted body.
        httpReq = CType(WebRequest.Create(strSYSUpdateGetFile), HttpWebRequest)
        If strSYSProxyServer <> "" Then
          If InStr(LCase(strSYSProxyServer), "https://") = 0 Then
            strSYSProxyServer = Replace(strSYSProxyServer, "http://", "")
            strSYSProxyServer = "http://" & strSYSProxyServer
          End If

          Dim strType As String = ""
          ' Maps the numeric setting to the authentication scheme name under which the
          ' CredentialCache entries are stored. Values outside 0 to 9 leave the name empty.
          Select Case strSYSProxyAuthType
            Case 0
              strType = "Anonymous"

            Case 1
              strType = "Basic"

            Case 2
              strType = "Negotiate"

            Case 3
              strType = "Ntlm"

            Case 4
              strType = "Digest"

            Case 5
              strType = "Sicily"

            Case 6
              strType = "Dpa"

            Case 7
              strType = "Msn"

            Case 8
              strType = "External"

            Case 9
              strType = "Kerberos"

          End Select

          ' The True argument makes the proxy bypass local addresses.
          httpReq.Proxy = New WebProxy(strSYSProxyServer, True)

          If Trim(strSYSProxyDomain) <> "" Then
            Dim myCC As New CredentialCache
            myCC.Add(New Uri(strSYSProxyServer), _
                     strType, _
                     New NetworkCredential(Trim(strSYSProxyDomain) & "\" & strSYSProxyUser, strSYSProxyPassword))
            ' Mono asks the cache for the request's address, not the proxy's.
            myCC.Add(httpReq.RequestUri, strType, New NetworkCredential(Trim(strSYSProxyDomain) & "\" & strSYSProxyUser, strSYSProxyPassword))
            httpReq.Proxy.Credentials = myCC
          Else
            Dim myCC As New CredentialCache
            myCC.Add(New Uri(strSYSProxyServer), _
                     strType, _
                     New NetworkCredential(strSYSProxyUser, strSYSProxyPassword))
            ' Mono asks the cache for the request's address, not the proxy's.
            myCC.Add(httpReq.RequestUri, strType, New NetworkCredential(strSYSProxyUser, strSYSProxyPassword))
            httpReq.Proxy.Credentials = myCC
          End If

          ' Through a proxy, the request uses HTTP 1.0 and does not keep the connection alive.
          ' Without a proxy, the library defaults stay in place.
          httpReq.KeepAlive = False
          httpReq.ProtocolVersion = System.Net.HttpVersion.Version10
        Else
          ' Without a configured proxy, the request's default proxy gets the logged-on user's
          ' credentials.
          httpReq.Proxy.Credentials = CredentialCache.DefaultCredentials
        End If

        ' The content type is form-encoded, but the body is the encrypted parameter string rather
        ' than name=value pairs.
        httpReq.UserAgent = "SellaRenClient"
        httpReq.Method = "POST"
        httpReq.ContentType = "application/x-www-form-urlencoded"
        Dim strParameterID As String
        ' ddMMyyyy gives a two-digit day, a two-digit month and a four-digit year without
        ' separators. The fifth of March therefore becomes 0503 followed by the year.
        Dim strStichtag As String = datLokalStichdatum.ToString("ddMMyyyy")
        Dim strLetzterStichtag As String = datLokalLetztesStichdatum.ToString("ddMMyyyy")
        If Not IsNothing(datLokalStichdatum) Then
          strStichtag = datLokalStichdatum.ToString("ddMMyyyy")
        Else
          datLokalStichdatum = Now
          strStichtag = datLokalStichdatum.ToString("ddMMyyyy")
        End If

        If Not IsNothing(datLokalLetztesStichdatum) Then
          strLetzterStichtag = datLokalLetztesStichdatum.ToString("ddMMyyyy")
        Else
          datLokalLetztesStichdatum = GetLetzterStichtag(Now)
          strLetzterStichtag = datLokalLetztesStichdatum.ToString("ddMMyyyy")
        End If

        ' The parameter string starts with ID| and lists name=value pairs separated by |, with no
        ' separator after the last pair, for example
        ' ID|strDatatableName=staCDProduktion|strIDFilename=...|...|strFreischaltkey=...
        strParameterID = "ID|"
        strParameterID = strParameterID & _
                         "strDatatableName=" & strDatatableName & "|"
        strParameterID = strParameterID & _
                         "strIDFilename=" & strIDFilename & "|"
        strParameterID = strParameterID & _
                         "strStichdatum=" & strStichtag & "|"
        strParameterID = strParameterID & _
                         "strLetztesStichdatum=" & strLetzterStichtag & "|"
        strParameterID = strParameterID & _
                         "strName=" & strLokalName & "|"
        strParameterID = strParameterID & _
                         "strOrt=" & strLokalOrt & "|"
        strParameterID = strParameterID & _
                         "strMachineID=" & strLokalMachineID & "|"
        strParameterID = strParameterID & _
                         "strLizenzkey=" & strLokalLizenzkey & "|"
        strParameterID = strParameterID & _
                         "strRegistrierkey=" & strLokalRegistrierkey & "|"
        strParameterID = strParameterID & _
                         "strFreischaltkey=" & strLokalFreischaltkey

        ' The whole string is encrypted with strEncrypt and sent as UTF-8 bytes. ContentLength
        ' must be set before GetRequestStream, because the headers are fixed once the request
        ' stream is opened.
        strParameterID = strEncrypt(strParameterID)
        Dim postBytes As Byte() = Encoding.UTF8.GetBytes(strParameterID)

        httpReq.ContentLength = postBytes.Length
        Dim requestStream As Stream = httpReq.GetRequestStream()

        requestStream.Write(postBytes, 0, postBytes.Length)
        requestStream.Close()

        ' GetResponse throws on network failures and on error status codes. The Catch below turns
        ' both into a failed transfer.
        httpRes = httpReq.GetResponse

        Dim strKey As String

        ' Reads the custom headers IDDocu, DocuName and Meldung, and ignores all other headers. A
        ' header that is absent keeps its empty initial value. Appending NewLine before Trim just
        ' leaves the value with surrounding whitespace removed.
        For Each strKey In httpRes.Headers.AllKeys
          Select Case strKey
            Case "IDDocu"
              strInfo = Trim(httpRes.Headers(strKey) & System.Environment.NewLine)

            Case "DocuName"
              strName = Trim(httpRes.Headers(strKey) & System.Environment.NewLine)

            Case "Meldung"
              strMeldung = Trim(httpRes.Headers(strKey) & System.Environment.NewLine)

          End Select
        Next

      Catch ex As Exception
        ' Covers every failure from building the request to reading the headers. The jump to the
        ' return happens before the download loop has touched the per-file progress bar.
        subMeldung("Fehlerhafte Übertragung der Datei " & UpDaten.strName)
        W.strMeldung = "Fehlerhafte Übertragung"
        GoTo Nochmal
      End Try

      ' Only values longer than two characters are decrypted with strClientInfoDecrypt. Shorter
      ' values, including empty ones, are kept as received.
      If strInfo <> "" And strInfo.Length > 2 Then
        strInfo = strClientInfoDecrypt(strInfo)
      End If

      If strName <> "" And strName.Length > 2 Then
        strName = strClientInfoDecrypt(strName)
      End If

      If strMeldung <> "" And strMeldung.Length > 2 Then
        strMeldung = strClientInfoDecrypt(strMeldung)
      End If

      ' FEHLER in IDDocu marks a refusal by the server, with the reason in Meldung. Any other
      ' value, including a missing header, leads on to the download.
      If strInfo <> "FEHLER" Then
        Dim intCnt As Long
        Dim intCntGes As Long = 0
        ' Writing into a .tmp file first keeps the existing target intact until the size check has
        ' passed. FileMode.Create overwrites a .tmp file left over from an earlier attempt.
        Dim TmpFilename As String = strFilenameNew & ".tmp"
        ' ContentLength is the body length the server declared, or the metadata size when none is
        ' declared, and drives only the progress text.
        ' The completeness check below compares against the metadata size instead.
        Dim FileSize As Long = httpRes.ContentLength
        If FileSize <= 0 Then FileSize = CLng(UpDaten.dblFileSize)
        ' The .tmp file stays open for the whole download and is closed in the Finally.
        Dim outFile As New FileStream(TmpFilename, FileMode.Create)
        Dim intProzent As Long
        Try
          Do
            Dim chunk(4095) As Byte
            ' Reads up to 4096 bytes per call. A return value of 0 marks the end of the body.
            intCnt = httpRes.GetResponseStream.Read(chunk, 0, 4096)
            If intCnt = 0 Then
              Exit Do
            End If
            intCntGes = intCntGes + intCnt
            ' VB's / divides in floating point and the assignment to Long rounds the result. So
            ' 1,000 of 3,000 bytes gives 33.33 and shows 33, while 1,500 of 4,000 gives 37.5 and
            ' shows 38. With no size known, the percentage stays 0.
            If FileSize > 0 Then
              intProzent = (intCntGes * 100) / FileSize
            End If
            ' Sizes are shown in kilobytes without decimals, grouped by the current culture. For
            ' example, 1,048,576 of 2,097,152 bytes reads 1024 kB von 2048kB (50%).
            frmAktLokalWebUpdate.strCopyPgbDetailFileText = "Download " & FormatNumber(intCntGes / 1024, 0, TriState.True, TriState.True, TriState.True) & " kB von " & FormatNumber(FileSize / 1024, 0, TriState.True, TriState.True, TriState.True) & "kB (" & intProzent & "%)"
            frmAktLokalWebUpdate.intCopyPgbDetailFileValue = intProzent
            bgwAktCopyThread.ReportProgress(0)
            System.Windows.Forms.Application.DoEvents()
            ' Only intCnt bytes are written, so a short final read stores just the bytes actually
            ' received.
            outFile.Write(chunk, 0, intCnt)
          Loop
        Finally
          ' This runs on every exit from the loop, including exceptions, so the .tmp file is not
          ' left open. An exception still continues on to the outer Catch.
          outFile.Close()
          httpRes.GetResponseStream.Close()
        End Try

        ' FileInfo reads the size of the .tmp file, which is now closed.
        Dim FSize As New System.IO.FileInfo(TmpFilename)
        ' The completeness check compares with the metadata size, not with ContentLength, and
        ' requires an exact byte match.
        If FSize.Length = UpDaten.dblFileSize Then
          ' The .tmp content is copied into the target rather than renamed. If the target cannot
          ' be opened, the source is closed first, the exception is rethrown to the outer Catch
          ' and the .tmp file stays on disk.
          Dim fIn As Stream = File.Open(TmpFilename, FileMode.Open, FileAccess.Read)
          Dim fOut As Stream = Nothing
          Try
            fOut = File.Open(strFilenameNew, FileMode.Create, FileAccess.Write)
          Catch
            fIn.Close()
            Throw
          End Try

          Dim Chunk2(1023) As Byte
          ' The count starts at the buffer length. After a short read, each following Read asks
          ' for at most that many bytes, and the loop ends when Read returns 0.
          Dim bytesCopied As Int32 = Chunk2.Length

          While bytesCopied > 0
            bytesCopied = fIn.Read(Chunk2, 0, bytesCopied)

            If bytesCopied = 0 Then
              Exit While
            End If

            fOut.Write(Chunk2, 0, bytesCopied)

          End While

          ' Both streams are closed before the attribute change and the .tmp deletion, which act
          ' on these same files.
          fIn.Close()
          fOut.Close()

          fIn.Dispose()
          fOut.Dispose()

          ' The target's attributes are reset to Normal, which clears flags such as read-only.
          File.SetAttributes(strFilenameNew, FileAttribute.Normal)

          If File.Exists(TmpFilename) = True Then
            File.Delete(TmpFilename)
          End If

          subMeldung("Datei " & UpDaten.strName & " korrekt übertragen")
          ' Success: the metadata's index ID is handed back for WriteIndex, and strMeldung stays
          ' empty.
          W.strIDIndex = UpDaten.strIDIndex
          W.strMeldung = ""

        Else
          ' Size mismatch: the .tmp file is removed and the existing target is left as it was.
          If File.Exists(TmpFilename) = True Then
            File.Delete(TmpFilename)
          End If

          subMeldung("Fehlerhafte Übertragung der Datei " & UpDaten.strName)
          W.strMeldung = "Fehlerhafte Übertragung"

        End If
      Else
        ' Server refusal: the decrypted Meldung is both shown and returned, so the caller treats
        ' the record as not transferred.
        subMeldung(strMeldung)
        W.strMeldung = strMeldung

      End If

      ' Reached after the copy, the mismatch and the refusal. The GoTo exits skip it.
      httpRes.Close()
      httpRes = Nothing
      httpReq = Nothing

    Catch ex As Exception
      ' Catches failures outside the inner request block: the metadata call, file access during
      ' the download and the copy, and the rethrown target-open error. The user additionally sees
      ' a message box captioned RENBEDOR Reader.
      subMeldung("Fehler bei Übertragung der Datei " & strTitel)
      W.strMeldung = "Fehlerhafte Übertragung"
      MsgBox(ex.Message, , "RENBEDOR Reader")
    End Try

    ' Once the file is handled, the per-file progress returns to its reset state.
    frmAktLokalWebUpdate.strCopyPgbDetailFileText = ""
    frmAktLokalWebUpdate.intCopyPgbDetailFileValue = 0
    frmAktLokalWebUpdate.intCopyPgbDetailFileMaximum = 100
    bgwAktCopyThread.ReportProgress(0)
    System.Windows.Forms.Application.DoEvents()

' Common exit for the GoTo jumps and for the normal path.
Nochmal:
    Return W

  End Function

  ''' <summary>
  ''' Copies everything readable from objInput to objOutput in chunks of up to 1024 bytes and leaves
  ''' both streams open. Nothing for either stream throws ArgumentNullException, and a stream that
  ''' cannot read or write throws ArgumentException. A seekable input of length 0 returns without
  ''' touching the output.
  ''' </summary>
  Public Sub CopyStreamContents(ByVal objInput As Stream, _
                                ByVal objOutput As Stream)

    If objInput Is Nothing Then
      Throw New ArgumentNullException("input")
    End If
    If objOutput Is Nothing Then
      Throw New ArgumentNullException("output")
    End If
    If objInput.CanRead = False Then
      Throw New ArgumentException("Input stream must support CanRead")
    End If
    If objOutput.CanWrite = False Then
      Throw New ArgumentException("Output stream must support CanWrite")
    End If
    If objInput.CanSeek = True Then
      If objInput.Length = 0 Then
        Exit Sub
      End If
    End If

    Dim intBuffersize As Byte() = New Byte(1023) {}
    Dim intBufferLength As Int32 = intBuffersize.Length

    ' The requested count shrinks to the size of a short read; for example 1024, then 300, then at
    ' most 300 per call. Copying ends only when Read returns 0.
    While intBufferLength > 0
      intBufferLength = objInput.Read(intBuffersize, _
                                      0, _
                                      intBufferLength)
      If intBufferLength = 0 Then
        Exit While
      End If
      objOutput.Write(intBuffersize, _
                      0, _
                      intBufferLength)
    End While

  End Sub

  ''' <summary>
  ''' Replaces the search index entries of one article with the rows the service returns for
  ''' strIDArtikel. A non-empty service message is reported and returned without touching the
  ''' databases. Otherwise the article's rows are deleted from staArtikelInhalt and
  ''' staArtikelInhaltSeiten and the new rows are inserted. The result is empty on success or holds
  ''' the exception message on failure. The service call is outside the Try, so its exceptions reach
  ''' the caller.
  ''' </summary>
  Private Function WriteIndex(strIDArtikel As String) As String

    ' The default result is empty. It is replaced by the service message or by an exception
    ' message on failure.
    WriteIndex = ""
    Dim aktUPFileIndex As UpdateWebFileIndexDetail
    aktUPFileIndex = aktRENBEDORService.UpdateGetFileIndex(strIDArtikel)
    ' A service message means no index data comes with it, so the databases are not touched.
    If aktUPFileIndex.strMeldung <> "" Then
      subMeldung(aktUPFileIndex.strMeldung)
      WriteIndex = aktUPFileIndex.strMeldung
      Exit Function
    End If

    Dim myCmd As OleDbCommand
    Dim aktDBA As OleDbDataAdapter
    Dim aktDBCB As OleDbCommandBuilder

    Try
      Dim dtInhalt = New DataTable
      Dim dtInhaltSeiten = New DataTable

      Dim strSQLIndex As String

      'Löschen Artikelindex
      strSQLIndex = "DELETE FROM staArtikelInhalt WHERE " & _
                    "IDArtikel = ?"
      ' The old rows are deleted first, so the inserts below replace the article's entries instead
      ' of adding to them. The delete and the inserts are separate statements, not one
      ' transaction.
      myCmd = New OleDbCommand(strSQLIndex, myConnIndex)
      ' Nothing is passed as an empty string, so the parameter always carries a string value.
      myCmd.Parameters.AddWithValue("IDArtikel", If(strIDArtikel, ""))
      myCmd.ExecuteNonQuery()
      myCmd.Dispose()

      'Löschen Artikelseitenindex
      strSQLIndex = "DELETE FROM staArtikelInhaltSeiten WHERE " & _
                    "IDArtikel = ?"
      ' The page rows live behind their own connection, separate from the article rows, and are
      ' deleted there by the same IDArtikel.
      myCmd = New OleDbCommand(strSQLIndex, myConnSeitenIndex)
      myCmd.Parameters.AddWithValue("IDArtikel", If(strIDArtikel, ""))
      myCmd.ExecuteNonQuery()
      myCmd.Dispose()

      ' ID=0 is only used to load the column layout into dtInhalt for NewRow. The service rows are
      ' then added to that table.
      strSQLIndex = "SELECT ID, IDArtikel, Inhalt"
      strSQLIndex = strSQLIndex & " FROM staArtikelInhalt"
      strSQLIndex = strSQLIndex & " WHERE ID=0"
      myCmd = New OleDbCommand(strSQLIndex, myConnIndex)
      dtInhalt = New DataTable
      aktDBA = New OleDbDataAdapter(myCmd)
      aktDBA.Fill(dtInhalt)
      aktDBA.Dispose()
      myCmd.Dispose()

      ' The same column load for the page table, which adds Seite.
      strSQLIndex = "SELECT ID, IDArtikel, Seite, Inhalt"
      strSQLIndex = strSQLIndex & " FROM staArtikelInhaltSeiten"
      strSQLIndex = strSQLIndex & " WHERE ID=0"
      myCmd = New OleDbCommand(strSQLIndex, myConnSeitenIndex)
      dtInhaltSeiten = New DataTable
      aktDBA = New OleDbDataAdapter(myCmd)
      aktDBA.Fill(dtInhaltSeiten)
      aktDBA.Dispose()
      myCmd.Dispose()

      ' The service's DataSet must contain tables named staArtikelInhalt and
      ' staArtikelInhaltSeiten. If either is missing, the loop throws and the exception message
      ' becomes the result.
      Dim dsIndex As DataSet = aktUPFileIndex.dsIndex

      Dim itm As DataRow
      For Each itm In dsIndex.Tables("staArtikelInhalt").Rows
        Dim nr As DataRow = dtInhalt.NewRow
        nr.BeginEdit()
        ' ID is not copied from the service rows; only IDArtikel and Inhalt are set on each new
        ' row.
        nr("IDArtikel") = itm("IDArtikel")
        nr("Inhalt") = itm("Inhalt")
        nr.EndEdit()
        dtInhalt.Rows.Add(nr)
      Next

      ' One row per service row, with Seite copied along with IDArtikel and Inhalt.
      For Each itm In dsIndex.Tables("staArtikelInhaltSeiten").Rows
        Dim nr As DataRow = dtInhaltSeiten.NewRow
        nr.BeginEdit()
        nr("IDArtikel") = itm("IDArtikel")
        nr("Seite") = itm("Seite")
        nr("Inhalt") = itm("Inhalt")
        nr.EndEdit()
        dtInhaltSeiten.Rows.Add(nr)
      Next

      ' OleDbCommandBuilder needs a SELECT that returns key column information in order to build
      ' the UPDATE command, so ID must stay in this column list. Update sends each added row as an
      ' INSERT.
      strSQLIndex = "SELECT ID, IDArtikel, Inhalt"
      strSQLIndex = strSQLIndex & " FROM staArtikelInhalt"
      aktDBA = New OleDbDataAdapter(strSQLIndex, myConnIndex)
      aktDBCB = New OleDbCommandBuilder(aktDBA)
      aktDBA.InsertCommand = aktDBCB.GetInsertCommand
      aktDBA.UpdateCommand = aktDBCB.GetUpdateCommand
      aktDBA.Update(dtInhalt)
      dtInhalt.AcceptChanges()
      dtInhalt.Dispose()

      aktDBCB.Dispose()
      aktDBA.Dispose()

      ' The same insert pass for the page rows, through the page index connection.
      strSQLIndex = "SELECT ID, IDArtikel, Seite, Inhalt"
      strSQLIndex = strSQLIndex & " FROM staArtikelInhaltSeiten"
      aktDBA = New OleDbDataAdapter(strSQLIndex, myConnSeitenIndex)
      aktDBCB = New OleDbCommandBuilder(aktDBA)
      aktDBA.InsertCommand = aktDBCB.GetInsertCommand
      aktDBA.UpdateCommand = aktDBCB.GetUpdateCommand
      aktDBA.Update(dtInhaltSeiten)
      dtInhaltSeiten.AcceptChanges()
      dtInhaltSeiten.Dispose()

      aktDBCB.Dispose()
      aktDBA.Dispose()

      ' An empty result tells the callers that the index was written.
      WriteIndex = ""
    Catch ex As Exception
      WriteIndex = ex.Message
    Finally
      ' Disposes whatever the last block created when an exception skipped the normal Dispose
      ' calls. Disposing an object twice has no effect.
      If Not aktDBA Is Nothing Then aktDBA.Dispose()
      If Not myCmd Is Nothing Then myCmd.Dispose()
      If Not aktDBCB Is Nothing Then aktDBCB.Dispose()
    End Try

  End Function

  ''' <summary>
  ''' Applies the vgProduktgruppe rows of dsUpdate to the local table. An upNeu row is inserted.
  ''' Otherwise the local row with the same IDProduktgruppe is loaded and then either deleted
  ''' (upDelete) or overwritten column by column, and rows without a local match are skipped. A
  ''' pending cancellation stops the loop. Exceptions from Update are not caught here and end the
  ''' whole run.
  ''' </summary>
  Private Function WriteProduktgruppe() As String

    Dim strSQLVG As String
    Dim daVG As OleDbDataAdapter
    Dim myCmdVG As OleDbCommand

    Dim dtVG As New DataTable

    Dim aktDRVG As DataRow
    Dim aktDRVGZiel As DataRow
    Dim aktDRUpdate() As DataRow

    Dim aktDCVG As DataColumn

    Dim aktDBCB As OleDbCommandBuilder

    Dim lngCnt As Long = 0

    ' Select is used only to count the rows flagged upAenderung, for the progress maximum. The
    ' loop below still visits every row: 10 rows with 4 flagged give a maximum of 4.
    aktDRUpdate = dsUpdate.Tables("vgProduktgruppe").Select("upAenderung = True")
    frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
    frmAktLokalWebUpdate.intCopyPgbDetailMaximum = aktDRUpdate.Length
    lngCnt = 0
    subMeldung("Produktgruppen werden überprüft")
    ' Rows are applied in the order they appear in dsUpdate.
    For Each aktDRVG In dsUpdate.Tables("vgProduktgruppe").Rows
      If bgwAktCopyThread.CancellationPending = True Then
        Exit For
      End If
      If aktDRVG("upNeu") = True Then
        Try
          ' The unfiltered SELECT loads the whole local table. That gives NewRow the local
          ' columns, and Update then sends only the added row as an INSERT.
          strSQLVG = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, IDBaumArt, CD, Intern, SortierungArtikelgruppen, NurArtikelgruppen, Stichtag, nAktiv, Locked, Aenderung, AenderungVon"
          strSQLVG = strSQLVG & " FROM vgProduktgruppe"
          myCmdVG = New OleDbCommand(strSQLVG, myConnData)
          ' The table from the previous row is discarded, so each row works on a fresh load.
          dtVG.Dispose()
          dtVG = New DataTable
          daVG = New OleDbDataAdapter(myCmdVG)
          daVG.Fill(dtVG)
        Catch ex As Exception
          MsgBox(ex.Message)
        Finally
          daVG.Dispose()
          myCmdVG.Dispose()
        End Try
        aktDRVGZiel = dtVG.NewRow
        aktDRVGZiel.BeginEdit()
        ' Every local column is filled from the update row's column of the same name. The update
        ' table must therefore contain all of these columns, or the indexer throws
        ' ArgumentException out of the step.
        For Each aktDCVG In dtVG.Columns
          aktDRVGZiel(aktDCVG.ColumnName) = aktDRVG(aktDCVG.ColumnName)
        Next
        aktDRVGZiel.EndEdit()
        dtVG.Rows.Add(aktDRVGZiel)
        strSQLVG = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, IDBaumArt, CD, Intern, SortierungArtikelgruppen, NurArtikelgruppen, Stichtag, nAktiv, Locked, Aenderung, AenderungVon"
        strSQLVG = strSQLVG & " FROM vgProduktgruppe"
        ' The command builder attaches itself to the adapter. Besides the INSERT and UPDATE set
        ' here, it also supplies a DELETE when Update meets a deleted row.
        daVG = New OleDbDataAdapter(strSQLVG, myConnData)
        aktDBCB = New OleDbCommandBuilder(daVG)
        daVG.InsertCommand = aktDBCB.GetInsertCommand
        daVG.UpdateCommand = aktDBCB.GetUpdateCommand
        daVG.Update(dtVG)
        dtVG.AcceptChanges()
        aktDBCB.Dispose()
        daVG.Dispose()
        ' The counter advances only for rows actually applied. With 4 changed rows of which one
        ' has no local match, the bar stops at 3 of 4.
        lngCnt = lngCnt + 1
        frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
        subMeldung("Produktgruppe " & aktDRVG("Bezeichnung") & " hinzugefügt")
      Else
        Try
          strSQLVG = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, IDBaumArt, CD, Intern, SortierungArtikelgruppen, NurArtikelgruppen, Stichtag, nAktiv, Locked, Aenderung, AenderungVon"
          strSQLVG = strSQLVG & " FROM vgProduktgruppe"
          ' OleDb parameters are positional ? placeholders, and the ID is passed as text via
          ' ToString.
          strSQLVG = strSQLVG & " WHERE vgProduktgruppe.IDProduktgruppe = ?"
          myCmdVG = New OleDbCommand(strSQLVG, myConnData)
          myCmdVG.Parameters.AddWithValue("IDProduktgruppe", aktDRVG("IDProduktgruppe").ToString)
          dtVG.Dispose()
          dtVG = New DataTable
          daVG = New OleDbDataAdapter(myCmdVG)
          daVG.Fill(dtVG)
        Catch ex As Exception
          MsgBox(ex.Message)
        Finally
          daVG.Dispose()
          myCmdVG.Dispose()
        End Try
        ' A row that is not new and has no local match is neither inserted nor deleted, and the
        ' counter does not move.
        If dtVG.Rows.Count > 0 Then
          ' upDelete is checked only for rows that were found locally and are not flagged upNeu.
          If aktDRVG("upDelete") = True Then
            aktDRVGZiel = dtVG.Rows(0)
            ' Delete only marks the row. The following Update issues the DELETE through the
            ' attached builder.
            aktDRVGZiel.Delete()
            strSQLVG = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, IDBaumArt, CD, Intern, SortierungArtikelgruppen, NurArtikelgruppen, Stichtag, nAktiv, Locked, Aenderung, AenderungVon"
            strSQLVG = strSQLVG & " FROM vgProduktgruppe"
            daVG = New OleDbDataAdapter(strSQLVG, myConnData)
            aktDBCB = New OleDbCommandBuilder(daVG)
            daVG.InsertCommand = aktDBCB.GetInsertCommand
            daVG.UpdateCommand = aktDBCB.GetUpdateCommand
            daVG.Update(dtVG)
            dtVG.AcceptChanges()
            aktDBCB.Dispose()
            daVG.Dispose()
            lngCnt = lngCnt + 1
            frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
            subMeldung("Produktgruppe " & aktDRVG("Bezeichnung") & " gelöscht")
          Else
            ' Only Rows(0) is changed; any further rows returned for the same ID stay as they are.
            aktDRVGZiel = dtVG.Rows(0)
            aktDRVGZiel.BeginEdit()
            For Each aktDCVG In dtVG.Columns
              aktDRVGZiel(aktDCVG.ColumnName) = aktDRVG(aktDCVG.ColumnName)
            Next
            ' EndEdit commits the copied values, so Update sees the row as modified and sends an
            ' UPDATE built from its key.
            aktDRVGZiel.EndEdit()
            strSQLVG = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, IDBaumArt, CD, Intern, SortierungArtikelgruppen, NurArtikelgruppen, Stichtag, nAktiv, Locked, Aenderung, AenderungVon"
            strSQLVG = strSQLVG & " FROM vgProduktgruppe"
            daVG = New OleDbDataAdapter(strSQLVG, myConnData)
            aktDBCB = New OleDbCommandBuilder(daVG)
            daVG.InsertCommand = aktDBCB.GetInsertCommand
            daVG.UpdateCommand = aktDBCB.GetUpdateCommand
            daVG.Update(dtVG)
            dtVG.AcceptChanges()
            aktDBCB.Dispose()
            daVG.Dispose()
            lngCnt = lngCnt + 1
            frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
            subMeldung("Produktgruppe " & aktDRVG("Bezeichnung") & " geändert")
          End If
        End If
      End If
    Next

  End Function

  ''' <summary>
  ''' Applies staCDProduktion. Unless bolAktNurInhalt is set, a row flagged upDownload with a
  ''' non-null InhaltLink first downloads its file and rebuilds its index. If either fails,
  ''' bolVorhanden becomes False and the row's record change is skipped, so the local row keeps its
  ''' previous state. Records are then inserted, deleted or overwritten as in WriteProduktgruppe,
  ''' keyed by IDCDProduktion. Deleting a record also removes its InhaltDatei file from the data
  ''' folder.
  ''' </summary>
  Private Function WriteInhalt() As String

    Dim strSQLStelleUm As String
    Dim daStelleUm As OleDbDataAdapter
    Dim myCmdStelleUm As OleDbCommand

    Dim dtCD As New DataTable

    Dim aktDRCD As DataRow
    Dim aktDRCDZiel As DataRow
    Dim aktDRUpdate() As DataRow

    Dim aktDCCD As DataColumn

    Dim aktDBCB As OleDbCommandBuilder

    Dim aktWrite As WriteClient
    Dim strID As String
    Dim bolVorhanden As Boolean = True

    Dim lngCnt As Long = 0

    aktDRUpdate = dsUpdate.Tables("staCDProduktion").Select("upAenderung = True")
    frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
    frmAktLokalWebUpdate.intCopyPgbDetailMaximum = aktDRUpdate.Length
    lngCnt = 0

    subMeldung("Produktionen werden überprüft")
    For Each aktDRCD In dsUpdate.Tables("staCDProduktion").Rows
      If bgwAktCopyThread.CancellationPending = True Then
        Exit For
      End If
      ' bolVorhanden is reset for every row, so a failure on one row does not block the next.
      bolVorhanden = True
      If bolAktNurInhalt = False Then
        If aktDRCD("upDownload") = True Then
          If Not IsDBNull(aktDRCD("InhaltLink")) Then
            'Download der CD Datei 
            If LiegtImDatenordner(aktDRCD("InhaltLink").ToString) Then
              ' The target path is strSYSDBPfad with InhaltLink appended directly, so the link
              ' supplies any separator. IDCDProduktion identifies the file to the server, and
              ' Bezeichnung labels the messages.
              aktWrite = WriteFile("staCDProduktion", aktDRCD("IDCDProduktion"), strSYSDBPfad & aktDRCD("InhaltLink"), aktDRCD("Bezeichnung"))
            Else
              aktWrite.strIDIndex = ""
              aktWrite.strMeldung = "Fehlerhafte Übertragung"
            End If
            If aktWrite.strMeldung <> "" Then
              bolVorhanden = False
              subMeldung("Inhaltsverzeichnis " & aktDRCD("Bezeichnung") & " wurde nicht übernommen")
            Else
              ' The index ID comes from the file metadata. An empty string from WriteIndex means
              ' success; any other text is its error.
              strID = WriteIndex(aktWrite.strIDIndex)
              If strID <> "" Then
                bolVorhanden = False
                subMeldung("Inhaltsverzeichnis " & aktDRCD("Bezeichnung") & " wurde nicht übernommen")
              End If
            End If
          End If
        End If
      End If

      ' The record change runs only when the download and index step succeeded or was not needed.
      If bolVorhanden = True Then
        If aktDRCD("upNeu") = True Then
          Try
            ' The whole local table is loaded so the new row gets its columns; only the added row
            ' is sent on Update.
            strSQLStelleUm = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
            strSQLStelleUm = strSQLStelleUm & " FROM staCDProduktion"
            myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
            dtCD.Dispose()
            dtCD = New DataTable
            daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
            daStelleUm.Fill(dtCD)
          Catch ex As Exception
            MsgBox(ex.Message)
          Finally
            daStelleUm.Dispose()
            myCmdStelleUm.Dispose()
          End Try
          aktDRCDZiel = dtCD.NewRow
          aktDRCDZiel.BeginEdit()
          For Each aktDCCD In dtCD.Columns
            aktDRCDZiel(aktDCCD.ColumnName) = aktDRCD(aktDCCD.ColumnName)
          Next
          aktDRCDZiel.EndEdit()
          dtCD.Rows.Add(aktDRCDZiel)
          strSQLStelleUm = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
          strSQLStelleUm = strSQLStelleUm & " FROM staCDProduktion"
          daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
          aktDBCB = New OleDbCommandBuilder(daStelleUm)
          daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
          daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
          daStelleUm.Update(dtCD)
          dtCD.AcceptChanges()
          aktDBCB.Dispose()
          daStelleUm.Dispose()
          lngCnt = lngCnt + 1
          frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
          subMeldung("Inhaltsverzeichnis " & aktDRCD("Bezeichnung") & " hinzugefügt")
        Else
          Try
            strSQLStelleUm = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
            strSQLStelleUm = strSQLStelleUm & " FROM staCDProduktion"
            ' The existing local row is looked up by IDCDProduktion.
            strSQLStelleUm = strSQLStelleUm & " WHERE IDCDProduktion = ?"
            myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
            myCmdStelleUm.Parameters.AddWithValue("IDCDProduktion", aktDRCD("IDCDProduktion").ToString)
            dtCD.Dispose()
            dtCD = New DataTable
            daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
            daStelleUm.Fill(dtCD)
          Catch ex As Exception
            MsgBox(ex.Message)
          Finally
            daStelleUm.Dispose()
            myCmdStelleUm.Dispose()
          End Try
          If dtCD.Rows.Count > 0 Then
            If aktDRCD("upDelete") = True Then
              Dim strDatei As String = ""
              aktDRCDZiel = dtCD.Rows(0)
              ' InhaltDatei is read before Delete because a row marked deleted no longer gives
              ' access to its current values. The name is needed to remove the file once the
              ' record is gone.
              If Not IsDBNull(aktDRCDZiel("InhaltDatei")) Then
                strDatei = aktDRCDZiel("InhaltDatei")
              End If
              aktDRCDZiel.Delete()
              strSQLStelleUm = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
              strSQLStelleUm = strSQLStelleUm & " FROM staCDProduktion"
              daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
              aktDBCB = New OleDbCommandBuilder(daStelleUm)
              daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
              daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
              daStelleUm.Update(dtCD)
              dtCD.AcceptChanges()
              aktDBCB.Dispose()
              daStelleUm.Dispose()
              ' Errors while deleting the file are ignored, so a missing or locked file does not
              ' stop the run; the record stays deleted.
              Try
                ' The file is removed only after the DELETE has reached the database, and only
                ' when its name resolves inside the data folder. The path is strSYSDBPfad, a
                ' backslash and the stored name.
                If strDatei <> "" AndAlso LiegtImDatenordner(strDatei) Then
                  If File.Exists(strSYSDBPfad & "\" & strDatei) = True Then
                    File.Delete(strSYSDBPfad & "\" & strDatei)
                  End If
                End If
              Catch ex As Exception

              End Try
              lngCnt = lngCnt + 1
              frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
              subMeldung("Inhaltsverzeichnis " & aktDRCD("Bezeichnung") & " gelöscht")
            Else
              ' Overwrites the local row with every same-named column of the update row, including
              ' InhaltLink and InhaltDatei.
              aktDRCDZiel = dtCD.Rows(0)
              aktDRCDZiel.BeginEdit()
              For Each aktDCCD In dtCD.Columns
                aktDRCDZiel(aktDCCD.ColumnName) = aktDRCD(aktDCCD.ColumnName)
              Next
              aktDRCDZiel.EndEdit()
              strSQLStelleUm = "SELECT IDCDProduktion, IDProduktgruppe, Bezeichnung, InhaltLink, InhaltDatei, InhaltExt, Erstelldatum, LetztesStichdatum, Stichdatum, nAktiv"
              strSQLStelleUm = strSQLStelleUm & " FROM staCDProduktion"
              daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
              aktDBCB = New OleDbCommandBuilder(daStelleUm)
              daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
              daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
              daStelleUm.Update(dtCD)
              dtCD.AcceptChanges()
              aktDBCB.Dispose()
              daStelleUm.Dispose()
              lngCnt = lngCnt + 1
              frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
              subMeldung("Inhaltsverzeichnis " & aktDRCD("Bezeichnung") & " geändert")
            End If
          End If
        End If
      End If
    Next

  End Function

  ''' <summary>
  ''' Applies four tables in order: staProduktgruppenstruktur, staProduktgruppenstrukturAusnahmen,
  ''' staProduktVersionen and staProduktVersionenArtikel. The first two carry records only. The two
  ''' version tables may download a file and rebuild its index first, with the same skip-on-failure
  ''' rule as WriteInhalt. A pending cancellation ends the whole function, and each table resets the
  ''' bar to its own count of upAenderung rows.
  ''' </summary>
  Private Function WriteStruktur() As String

    Dim strSQLStelleUm As String
    Dim daStelleUm As OleDbDataAdapter
    Dim myCmdStelleUm As OleDbCommand

    Dim dtStelleUm As New DataTable

    Dim aktDRStelleUm As DataRow
    Dim aktDRStelleUmZiel As DataRow
    Dim aktDRUpdate() As DataRow

    Dim aktDCStelleUm As DataColumn

    Dim aktDBCB As OleDbCommandBuilder

    Dim aktWrite As WriteClient
    Dim strID As String
    Dim bolVorhanden As Boolean = True

    Dim lngCnt As Long = 0

    ' Progress maximum for the structure table; for example, 7 changed rows give a maximum of 7.
    aktDRUpdate = dsUpdate.Tables("staProduktgruppenstruktur").Select("upAenderung = True")
    frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
    frmAktLokalWebUpdate.intCopyPgbDetailMaximum = aktDRUpdate.Length
    lngCnt = 0

    subMeldung("Produktstrukturen werden überprüft")
    For Each aktDRStelleUm In dsUpdate.Tables("staProduktgruppenstruktur").Rows
      If bgwAktCopyThread.CancellationPending = True Then
        ' Exit Function rather than Exit For, so the three tables that follow are skipped as well.
        Exit Function
      End If
      If aktDRStelleUm("upNeu") = True Then
        Try
          ' The whole table is loaded to give the new row its local columns.
          strSQLStelleUm = "SELECT IDProduktgruppenStruktur, IDProduktgruppenStrukturParent, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, Umbruch, nAnzeigen, nAktiv, Sortierung"
          strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenstruktur"
          myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
          dtStelleUm.Dispose()
          dtStelleUm = New DataTable
          daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
          daStelleUm.Fill(dtStelleUm)
        Catch ex As Exception
          MsgBox(ex.Message)
        Finally
          daStelleUm.Dispose()
          myCmdStelleUm.Dispose()
        End Try
        aktDRStelleUmZiel = dtStelleUm.NewRow
        aktDRStelleUmZiel.BeginEdit()
        For Each aktDCStelleUm In dtStelleUm.Columns
          aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
        Next
        aktDRStelleUmZiel.EndEdit()
        ' Only this added row is sent as an INSERT. A key that already exists locally makes Update
        ' throw, which ends the run.
        dtStelleUm.Rows.Add(aktDRStelleUmZiel)
        strSQLStelleUm = "SELECT IDProduktgruppenStruktur, IDProduktgruppenStrukturParent, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, Umbruch, nAnzeigen, nAktiv, Sortierung"
        strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenstruktur"
        daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
        aktDBCB = New OleDbCommandBuilder(daStelleUm)
        daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
        daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
        daStelleUm.Update(dtStelleUm)
        dtStelleUm.AcceptChanges()
        aktDBCB.Dispose()
        daStelleUm.Dispose()
        lngCnt = lngCnt + 1
        frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
        ' Messages name the row by NUMMER and Titel of the update row.
        subMeldung("Produktgruppenstruktur " & aktDRStelleUm("NUMMER") & " " & aktDRStelleUm("Titel") & " hinzugefügt")
      Else
        Try
          strSQLStelleUm = "SELECT IDProduktgruppenStruktur, IDProduktgruppenStrukturParent, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, Umbruch, nAnzeigen, nAktiv, Sortierung"
          strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenstruktur"
          ' The existing structure row is found by IDProduktgruppenStruktur.
          strSQLStelleUm = strSQLStelleUm & " WHERE IDProduktgruppenStruktur = ?"
          myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
          myCmdStelleUm.Parameters.AddWithValue("IDProduktgruppenStruktur", aktDRStelleUm("IDProduktgruppenStruktur").ToString)
          dtStelleUm.Dispose()
          dtStelleUm = New DataTable
          daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
          daStelleUm.Fill(dtStelleUm)
        Catch ex As Exception
          MsgBox(ex.Message)
        Finally
          daStelleUm.Dispose()
          myCmdStelleUm.Dispose()
        End Try
        ' A row that is not new and has no local match is skipped without a message.
        If dtStelleUm.Rows.Count > 0 Then
          If aktDRStelleUm("upDelete") = True Then
            aktDRStelleUmZiel = dtStelleUm.Rows(0)
            ' The row is marked deleted; the Update below sends the DELETE. No file is attached to
            ' this table.
            aktDRStelleUmZiel.Delete()
            strSQLStelleUm = "SELECT IDProduktgruppenStruktur, IDProduktgruppenStrukturParent, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, Umbruch, nAnzeigen, nAktiv, Sortierung"
            strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenstruktur"
            daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
            aktDBCB = New OleDbCommandBuilder(daStelleUm)
            daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
            daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
            daStelleUm.Update(dtStelleUm)
            dtStelleUm.AcceptChanges()
            aktDBCB.Dispose()
            daStelleUm.Dispose()
            lngCnt = lngCnt + 1
            frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
            subMeldung("Produktgruppenstruktur " & aktDRStelleUm("NUMMER") & " " & aktDRStelleUm("Titel") & " gelöscht")
          Else
            ' All same-named columns are copied, including IDProduktgruppenStrukturParent, so a
            ' row can move within the tree.
            aktDRStelleUmZiel = dtStelleUm.Rows(0)
            aktDRStelleUmZiel.BeginEdit()
            For Each aktDCStelleUm In dtStelleUm.Columns
              aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
            Next
            aktDRStelleUmZiel.EndEdit()
            strSQLStelleUm = "SELECT IDProduktgruppenStruktur, IDProduktgruppenStrukturParent, IDProduktgruppe, KK, UU, RR, NUMMER, NUMMERAlt, IDArt, Titel, GBTitel, Ausgabedatum, Ausserkraftdatum, Umbruch, nAnzeigen, nAktiv, Sortierung"
            strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenstruktur"
            daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
            aktDBCB = New OleDbCommandBuilder(daStelleUm)
            daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
            daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
            daStelleUm.Update(dtStelleUm)
            dtStelleUm.AcceptChanges()
            aktDBCB.Dispose()
            daStelleUm.Dispose()
            lngCnt = lngCnt + 1
            frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
            subMeldung("Produktgruppenstruktur " & aktDRStelleUm("NUMMER") & " " & aktDRStelleUm("Titel") & " geändert")
          End If
        End If
      End If
    Next

    ' Second table, staProduktgruppenstrukturAusnahmen, with its own progress count and counter.
    ' Its rows carry no files.
    aktDRUpdate = dsUpdate.Tables("staProduktgruppenstrukturAusnahmen").Select("upAenderung = True")
    frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
    frmAktLokalWebUpdate.intCopyPgbDetailMaximum = aktDRUpdate.Length
    lngCnt = 0
    subMeldung("Produktgruppenstruktur Ausnahmen werden überprüft")

    For Each aktDRStelleUm In dsUpdate.Tables("staProduktgruppenstrukturAusnahmen").Rows
      If bgwAktCopyThread.CancellationPending = True Then
        Exit Function
      End If
      If aktDRStelleUm("upNeu") = True Then
        Try
          ' BeschreibungRTF is copied like any other column.
          strSQLStelleUm = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
          strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenstrukturAusnahmen"
          myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
          dtStelleUm.Dispose()
          dtStelleUm = New DataTable
          daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
          daStelleUm.Fill(dtStelleUm)
        Catch ex As Exception
          MsgBox(ex.Message)
        Finally
          daStelleUm.Dispose()
          myCmdStelleUm.Dispose()
        End Try
        ' New rows take every local column from the update row of the same name.
        aktDRStelleUmZiel = dtStelleUm.NewRow
        aktDRStelleUmZiel.BeginEdit()
        For Each aktDCStelleUm In dtStelleUm.Columns
          aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
        Next
        aktDRStelleUmZiel.EndEdit()
        dtStelleUm.Rows.Add(aktDRStelleUmZiel)
        strSQLStelleUm = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
        strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenstrukturAusnahmen"
        daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
        aktDBCB = New OleDbCommandBuilder(daStelleUm)
        daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
        daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
        daStelleUm.Update(dtStelleUm)
        dtStelleUm.AcceptChanges()
        aktDBCB.Dispose()
        daStelleUm.Dispose()
        lngCnt = lngCnt + 1
        frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
        subMeldung("Produktgruppenstruktur Ausnahmen " & aktDRStelleUm("NUMMER") & " " & aktDRStelleUm("Titel") & " hinzugefügt")
      Else
        Try
          strSQLStelleUm = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
          strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenstrukturAusnahmen"
          ' The lookup is by IDProduktgruppenStrukturAusnahmen.
          strSQLStelleUm = strSQLStelleUm & " WHERE IDProduktgruppenStrukturAusnahmen = ?"
          myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
          myCmdStelleUm.Parameters.AddWithValue("IDProduktgruppenStrukturAusnahmen", aktDRStelleUm("IDProduktgruppenStrukturAusnahmen").ToString)
          dtStelleUm.Dispose()
          dtStelleUm = New DataTable
          daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
          daStelleUm.Fill(dtStelleUm)
        Catch ex As Exception
          MsgBox(ex.Message)
        Finally
          daStelleUm.Dispose()
          myCmdStelleUm.Dispose()
        End Try
        If dtStelleUm.Rows.Count > 0 Then
          If aktDRStelleUm("upDelete") = True Then
            ' The DELETE is issued through the builder when the table is updated.
            aktDRStelleUmZiel = dtStelleUm.Rows(0)
            aktDRStelleUmZiel.Delete()
            strSQLStelleUm = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
            strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenstrukturAusnahmen"
            daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
            aktDBCB = New OleDbCommandBuilder(daStelleUm)
            daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
            daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
            daStelleUm.Update(dtStelleUm)
            dtStelleUm.AcceptChanges()
            aktDBCB.Dispose()
            daStelleUm.Dispose()
            lngCnt = lngCnt + 1
            frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
            subMeldung("Produktgruppenstruktur Ausnahmen " & aktDRStelleUm("NUMMER") & " " & aktDRStelleUm("Titel") & " gelöscht")
          Else
            ' The local row is overwritten from the update row, column by column.
            aktDRStelleUmZiel = dtStelleUm.Rows(0)
            aktDRStelleUmZiel.BeginEdit()
            For Each aktDCStelleUm In dtStelleUm.Columns
              aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
            Next
            aktDRStelleUmZiel.EndEdit()
            strSQLStelleUm = "SELECT IDProduktgruppenStrukturAusnahmen, IDProduktgruppenStruktur, IDProduktgruppe, KK, UU, RR, NUMMER, IDArt, Titel, BeschreibungRTF, Ausgabedatum, Aenderungsdatum, ErsetztAm, Ausserkraftdatum, nAnzeigen, nAktiv"
            strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenstrukturAusnahmen"
            daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
            aktDBCB = New OleDbCommandBuilder(daStelleUm)
            daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
            daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
            daStelleUm.Update(dtStelleUm)
            dtStelleUm.AcceptChanges()
            aktDBCB.Dispose()
            daStelleUm.Dispose()
            lngCnt = lngCnt + 1
            frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
            subMeldung("Produktgruppenstruktur Ausnahmen " & aktDRStelleUm("NUMMER") & " " & aktDRStelleUm("Titel") & " geändert")
          End If
        End If
      End If
    Next

    ' Third table, staProduktVersionen, whose rows may carry a file through DateiLink.
    aktDRUpdate = dsUpdate.Tables("staProduktVersionen").Select("upAenderung = True")
    frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
    frmAktLokalWebUpdate.intCopyPgbDetailMaximum = aktDRUpdate.Length
    lngCnt = 0

    subMeldung("Produktversionen werden überprüft")
    For Each aktDRStelleUm In dsUpdate.Tables("staProduktVersionen").Rows
      If bgwAktCopyThread.CancellationPending = True Then
        Exit Function
      End If
      ' bolVorhanden is reset for every version row.
      bolVorhanden = True
      If bolAktNurInhalt = False Then
        If aktDRStelleUm("upDownload") = True Then
          If Not IsDBNull(aktDRStelleUm("DateiLink")) Then
            'Download der Version Datei 
            If LiegtImDatenordner(aktDRStelleUm("DateiLink").ToString) Then
              aktWrite = WriteFile("staProduktVersionen", aktDRStelleUm("IDProduktVersion"), strSYSDBPfad & aktDRStelleUm("DateiLink"), aktDRStelleUm("Titel"))
            Else
              aktWrite.strIDIndex = ""
              aktWrite.strMeldung = "Fehlerhafte Übertragung"
            End If
            If aktWrite.strMeldung <> "" Then
              bolVorhanden = False
              subMeldung("Produktversion " & aktDRStelleUm("Titel") & " wurde nicht übernommen")
            Else
              ' After a successful download, the index is rebuilt from the metadata's index ID. A
              ' non-empty result withholds the record change.
              strID = WriteIndex(aktWrite.strIDIndex)
              If strID <> "" Then
                bolVorhanden = False
                subMeldung("Produktversion " & aktDRStelleUm("Titel") & " wurde nicht übernommen")
              End If
            End If
          End If
        End If
      End If

      ' Record changes for this version run only after a successful or skipped download.
      If bolVorhanden = True Then
        If aktDRStelleUm("upNeu") = True Then
          Try
            strSQLStelleUm = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichdatum, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
            strSQLStelleUm = strSQLStelleUm & " FROM staProduktVersionen"
            myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
            dtStelleUm.Dispose()
            dtStelleUm = New DataTable
            daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
            daStelleUm.Fill(dtStelleUm)
          Catch ex As Exception
            MsgBox(ex.Message)
          Finally
            daStelleUm.Dispose()
            myCmdStelleUm.Dispose()
          End Try
          ' A new version row is added with all local columns, including DateiLink, DateiDatei and
          ' md5FGD.
          aktDRStelleUmZiel = dtStelleUm.NewRow
          aktDRStelleUmZiel.BeginEdit()
          For Each aktDCStelleUm In dtStelleUm.Columns
            aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
          Next
          aktDRStelleUmZiel.EndEdit()
          dtStelleUm.Rows.Add(aktDRStelleUmZiel)
          strSQLStelleUm = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichdatum, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
          strSQLStelleUm = strSQLStelleUm & " FROM staProduktVersionen"
          daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
          aktDBCB = New OleDbCommandBuilder(daStelleUm)
          daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
          daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
          daStelleUm.Update(dtStelleUm)
          dtStelleUm.AcceptChanges()
          aktDBCB.Dispose()
          daStelleUm.Dispose()
          lngCnt = lngCnt + 1
          frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
          subMeldung("Produktversion " & aktDRStelleUm("Titel") & " hinzugefügt")
        Else
          Try
            strSQLStelleUm = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichdatum, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
            strSQLStelleUm = strSQLStelleUm & " FROM staProduktVersionen"
            ' The lookup is by IDProduktVersion.
            strSQLStelleUm = strSQLStelleUm & " WHERE IDProduktVersion = ?"
            myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
            myCmdStelleUm.Parameters.AddWithValue("IDProduktVersion", aktDRStelleUm("IDProduktVersion").ToString)
            dtStelleUm.Dispose()
            dtStelleUm = New DataTable
            daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
            daStelleUm.Fill(dtStelleUm)
          Catch ex As Exception
            MsgBox(ex.Message)
          Finally
            daStelleUm.Dispose()
            myCmdStelleUm.Dispose()
          End Try
          If dtStelleUm.Rows.Count > 0 Then
            If aktDRStelleUm("upDelete") = True Then
              Dim strDatei As String = ""
              aktDRStelleUmZiel = dtStelleUm.Rows(0)
              ' The file to remove is named by DateiDatei of the local row, read before Delete,
              ' not by the update row.
              If Not IsDBNull(aktDRStelleUmZiel("DateiDatei")) Then
                strDatei = aktDRStelleUmZiel("DateiDatei")
              End If
              aktDRStelleUmZiel.Delete()
              strSQLStelleUm = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichdatum, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
              strSQLStelleUm = strSQLStelleUm & " FROM staProduktVersionen"
              daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
              aktDBCB = New OleDbCommandBuilder(daStelleUm)
              daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
              daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
              daStelleUm.Update(dtStelleUm)
              dtStelleUm.AcceptChanges()
              aktDBCB.Dispose()
              daStelleUm.Dispose()
              Try
                ' The same guarded, best-effort removal as in WriteInhalt, applied to DateiDatei.
                If strDatei <> "" AndAlso LiegtImDatenordner(strDatei) Then
                  If File.Exists(strSYSDBPfad & "\" & strDatei) = True Then
                    File.Delete(strSYSDBPfad & "\" & strDatei)
                  End If
                End If
              Catch ex As Exception

              End Try
              lngCnt = lngCnt + 1
              frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
              subMeldung("Produktversion " & aktDRStelleUm("Titel") & " gelöscht")
            Else
              ' The update row's values replace the local version row, column by column.
              aktDRStelleUmZiel = dtStelleUm.Rows(0)
              aktDRStelleUmZiel.BeginEdit()
              For Each aktDCStelleUm In dtStelleUm.Columns
                aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
              Next
              aktDRStelleUmZiel.EndEdit()
              strSQLStelleUm = "SELECT IDProduktVersion, IDProduktgruppenStruktur, Titel, GBTitel, Versionsnummer, NummerAlt, Ausgabedatum, Aenderungsdatum, AenderungsdatumIntern, ErsetztAm, IDErsetztDurch, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichdatum, Verbindlichzahl, DateiLink, DateiDatei, DateiExt, md5FGD, StartSeite, NullSeite, PDFSeiten, DateiDatum, vorhanden, gechecked, nAktiv"
              strSQLStelleUm = strSQLStelleUm & " FROM staProduktVersionen"
              daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
              aktDBCB = New OleDbCommandBuilder(daStelleUm)
              daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
              daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
              daStelleUm.Update(dtStelleUm)
              dtStelleUm.AcceptChanges()
              aktDBCB.Dispose()
              daStelleUm.Dispose()
              lngCnt = lngCnt + 1
              frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
              subMeldung("Produktversion " & aktDRStelleUm("Titel") & " geändert")
            End If
          End If
        End If
      End If
    Next

    ' Fourth table, staProduktVersionenArtikel, with its own progress count.
    aktDRUpdate = dsUpdate.Tables("staProduktVersionenArtikel").Select("upAenderung = True")
    frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
    frmAktLokalWebUpdate.intCopyPgbDetailMaximum = aktDRUpdate.Length
    lngCnt = 0
    subMeldung("Produktversionen Artikel werden überprüft")

    For Each aktDRStelleUm In dsUpdate.Tables("staProduktVersionenArtikel").Rows
      If bgwAktCopyThread.CancellationPending = True Then
        Exit Function
      End If
      bolVorhanden = True
      If bolAktNurInhalt = False Then
        If aktDRStelleUm("upDownload") = True Then
          ' The null test here is on ArtikelLink, while the containment check and the target path
          ' use ArtikelDatei, joined to strSYSDBPfad with a backslash. IDArtikel identifies the
          ' file to the server, and ArtikelDatei labels the messages.
          If Not IsDBNull(aktDRStelleUm("ArtikelLink")) Then
            'Download der Version Artikel Datei 
            If LiegtImDatenordner(aktDRStelleUm("ArtikelDatei").ToString) Then
              aktWrite = WriteFile("staProduktVersionenArtikel", aktDRStelleUm("IDArtikel"), strSYSDBPfad & "\" & aktDRStelleUm("ArtikelDatei"), aktDRStelleUm("ArtikelDatei"))
            Else
              aktWrite.strIDIndex = ""
              aktWrite.strMeldung = "Fehlerhafte Übertragung"
            End If
            If aktWrite.strMeldung <> "" Then
              bolVorhanden = False
              subMeldung("Produktversion Artikel " & aktDRStelleUm("ArtikelDatei") & " wurde nicht übernommen")
            Else
              ' The index rebuild uses the index ID from the metadata of this article file.
              strID = WriteIndex(aktWrite.strIDIndex)
              If strID <> "" Then
                bolVorhanden = False
                subMeldung("Produktversion Artikel " & aktDRStelleUm("ArtikelDatei") & " wurde nicht übernommen")
              End If
            End If
          End If
        End If
      End If

      If bolVorhanden = True Then
        If aktDRStelleUm("upNeu") = True Then
          Try
            strSQLStelleUm = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
            strSQLStelleUm = strSQLStelleUm & " FROM staProduktVersionenArtikel"
            myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
            dtStelleUm.Dispose()
            dtStelleUm = New DataTable
            daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
            daStelleUm.Fill(dtStelleUm)
          Catch ex As Exception
            MsgBox(ex.Message)
          Finally
            daStelleUm.Dispose()
            myCmdStelleUm.Dispose()
          End Try
          ' A new article row is added with all local columns.
          aktDRStelleUmZiel = dtStelleUm.NewRow
          aktDRStelleUmZiel.BeginEdit()
          For Each aktDCStelleUm In dtStelleUm.Columns
            aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
          Next
          aktDRStelleUmZiel.EndEdit()
          dtStelleUm.Rows.Add(aktDRStelleUmZiel)
          strSQLStelleUm = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
          strSQLStelleUm = strSQLStelleUm & " FROM staProduktVersionenArtikel"
          daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
          aktDBCB = New OleDbCommandBuilder(daStelleUm)
          daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
          daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
          daStelleUm.Update(dtStelleUm)
          dtStelleUm.AcceptChanges()
          aktDBCB.Dispose()
          daStelleUm.Dispose()
          lngCnt = lngCnt + 1
          frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
          subMeldung("Produktversion Artikel " & aktDRStelleUm("ArtikelDatei") & " hinzugefügt")
        Else
          Try
            strSQLStelleUm = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
            strSQLStelleUm = strSQLStelleUm & " FROM staProduktVersionenArtikel"
            ' The lookup is by IDProduktArtikel.
            strSQLStelleUm = strSQLStelleUm & " WHERE IDProduktArtikel = ?"
            myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
            myCmdStelleUm.Parameters.AddWithValue("IDProduktArtikel", aktDRStelleUm("IDProduktArtikel").ToString)
            dtStelleUm.Dispose()
            dtStelleUm = New DataTable
            daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
            daStelleUm.Fill(dtStelleUm)
          Catch ex As Exception
            MsgBox(ex.Message)
          Finally
            daStelleUm.Dispose()
            myCmdStelleUm.Dispose()
          End Try
          If dtStelleUm.Rows.Count > 0 Then
            If aktDRStelleUm("upDelete") = True Then
              Dim strDatei As String = ""
              aktDRStelleUmZiel = dtStelleUm.Rows(0)
              ' ArtikelDatei of the local row, read before Delete, names the file removed after
              ' the DELETE.
              If Not IsDBNull(aktDRStelleUmZiel("ArtikelDatei")) Then
                strDatei = aktDRStelleUmZiel("ArtikelDatei")
              End If
              aktDRStelleUmZiel.Delete()
              strSQLStelleUm = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
              strSQLStelleUm = strSQLStelleUm & " FROM staProduktVersionenArtikel"
              daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
              aktDBCB = New OleDbCommandBuilder(daStelleUm)
              daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
              daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
              daStelleUm.Update(dtStelleUm)
              dtStelleUm.AcceptChanges()
              aktDBCB.Dispose()
              daStelleUm.Dispose()
              Try
                ' The file is removed only if its name resolves inside the data folder; failures
                ' are ignored.
                If strDatei <> "" AndAlso LiegtImDatenordner(strDatei) Then
                  If File.Exists(strSYSDBPfad & "\" & strDatei) = True Then
                    File.Delete(strSYSDBPfad & "\" & strDatei)
                  End If
                End If
              Catch ex As Exception

              End Try
              lngCnt = lngCnt + 1
              frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
              subMeldung("Produktversion Artikel " & aktDRStelleUm("ArtikelDatei") & " gelöscht")
            Else
              ' The update row's values replace the local article row, column by column.
              aktDRStelleUmZiel = dtStelleUm.Rows(0)
              aktDRStelleUmZiel.BeginEdit()
              For Each aktDCStelleUm In dtStelleUm.Columns
                aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
              Next
              aktDRStelleUmZiel.EndEdit()
              strSQLStelleUm = "SELECT IDProduktArtikel, IDProduktVersion, IDArtikel, Sortierung, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum"
              strSQLStelleUm = strSQLStelleUm & " FROM staProduktVersionenArtikel"
              daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
              aktDBCB = New OleDbCommandBuilder(daStelleUm)
              daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
              daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
              daStelleUm.Update(dtStelleUm)
              dtStelleUm.AcceptChanges()
              aktDBCB.Dispose()
              daStelleUm.Dispose()
              lngCnt = lngCnt + 1
              frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
              subMeldung("Produktversion Artikel " & aktDRStelleUm("ArtikelDatei") & " geändert")
            End If
          End If
        End If
      End If
    Next

  End Function

  ''' <summary>
  ''' Applies staProduktgruppenArtikelgruppen, which carries records only, and then
  ''' staProduktgruppenArtikelgruppenArtikel, whose rows may download a file and rebuild its index
  ''' first. A pending cancellation ends the whole function. In the second table, local rows are
  ''' matched by IDArtikel, and only the first match is changed or deleted.
  ''' </summary>
  Private Function WriteArtikelgruppe() As String

    Dim strSQLStelleUm As String
    Dim daStelleUm As OleDbDataAdapter
    Dim myCmdStelleUm As OleDbCommand

    Dim dtStelleUm As New DataTable

    Dim aktDRStelleUm As DataRow
    Dim aktDRStelleUmZiel As DataRow
    Dim aktDRUpdate() As DataRow

    Dim aktDCStelleUm As DataColumn

    Dim aktDBCB As OleDbCommandBuilder

    Dim aktWrite As WriteClient
    Dim strID As String
    Dim bolVorhanden As Boolean = True

    Dim lngCnt As Long = 0

    ' Progress maximum is the count of changed rows in staProduktgruppenArtikelgruppen.
    aktDRUpdate = dsUpdate.Tables("staProduktgruppenArtikelgruppen").Select("upAenderung = True")
    frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
    frmAktLokalWebUpdate.intCopyPgbDetailMaximum = aktDRUpdate.Length
    lngCnt = 0
    subMeldung("Produktgruppen Artikelgruppen werden überprüft")
    For Each aktDRStelleUm In dsUpdate.Tables("staProduktgruppenArtikelgruppen").Rows
      If bgwAktCopyThread.CancellationPending = True Then
        ' Exit Function here also skips the article table that follows.
        Exit Function
      End If
      If aktDRStelleUm("upNeu") = True Then
        Try
          strSQLStelleUm = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, IDProduktgruppe, Bezeichnung, Langtext, CD, OrdnungDESC, Sortierung, nAktiv"
          strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenArtikelgruppen"
          myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
          dtStelleUm.Dispose()
          dtStelleUm = New DataTable
          daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
          daStelleUm.Fill(dtStelleUm)
        Catch ex As Exception
          MsgBox(ex.Message)
        Finally
          daStelleUm.Dispose()
          myCmdStelleUm.Dispose()
        End Try
        ' A new group row takes all local columns, including IDArtikelgruppeParent and
        ' IDProduktgruppe.
        aktDRStelleUmZiel = dtStelleUm.NewRow
        aktDRStelleUmZiel.BeginEdit()
        For Each aktDCStelleUm In dtStelleUm.Columns
          aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
        Next
        aktDRStelleUmZiel.EndEdit()
        dtStelleUm.Rows.Add(aktDRStelleUmZiel)
        strSQLStelleUm = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, IDProduktgruppe, Bezeichnung, Langtext, CD, OrdnungDESC, Sortierung, nAktiv"
        strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenArtikelgruppen"
        daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
        aktDBCB = New OleDbCommandBuilder(daStelleUm)
        daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
        daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
        daStelleUm.Update(dtStelleUm)
        dtStelleUm.AcceptChanges()
        aktDBCB.Dispose()
        daStelleUm.Dispose()
        lngCnt = lngCnt + 1
        frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
        subMeldung("Artikelgruppe " & aktDRStelleUm("Bezeichnung") & " hinzugefügt")
      Else
        Try
          strSQLStelleUm = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, IDProduktgruppe, Bezeichnung, Langtext, CD, OrdnungDESC, Sortierung, nAktiv"
          strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenArtikelgruppen"
          ' The lookup is by IDArtikelgruppe.
          strSQLStelleUm = strSQLStelleUm & " WHERE IDArtikelgruppe = ?"
          myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
          myCmdStelleUm.Parameters.AddWithValue("IDArtikelgruppe", aktDRStelleUm("IDArtikelgruppe").ToString)
          dtStelleUm.Dispose()
          dtStelleUm = New DataTable
          daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
          daStelleUm.Fill(dtStelleUm)
        Catch ex As Exception
          MsgBox(ex.Message)
        Finally
          daStelleUm.Dispose()
          myCmdStelleUm.Dispose()
        End Try
        If dtStelleUm.Rows.Count > 0 Then
          If aktDRStelleUm("upDelete") = True Then
            aktDRStelleUmZiel = dtStelleUm.Rows(0)
            ' The DELETE is sent through the builder on Update. Article rows are not removed here.
            aktDRStelleUmZiel.Delete()
            strSQLStelleUm = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, IDProduktgruppe, Bezeichnung, Langtext, CD, OrdnungDESC, Sortierung, nAktiv"
            strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenArtikelgruppen"
            daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
            aktDBCB = New OleDbCommandBuilder(daStelleUm)
            daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
            daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
            daStelleUm.Update(dtStelleUm)
            dtStelleUm.AcceptChanges()
            aktDBCB.Dispose()
            daStelleUm.Dispose()
            lngCnt = lngCnt + 1
            frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
            subMeldung("Artikelgruppe " & aktDRStelleUm("Bezeichnung") & " gelöscht")
          Else
            ' The group row is overwritten from the update row, column by column.
            aktDRStelleUmZiel = dtStelleUm.Rows(0)
            aktDRStelleUmZiel.BeginEdit()
            For Each aktDCStelleUm In dtStelleUm.Columns
              aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
            Next
            aktDRStelleUmZiel.EndEdit()
            strSQLStelleUm = "SELECT IDArtikelgruppe, IDArtikelgruppeParent, IDProduktgruppe, Bezeichnung, Langtext, CD, OrdnungDESC, Sortierung, nAktiv"
            strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenArtikelgruppen"
            daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
            aktDBCB = New OleDbCommandBuilder(daStelleUm)
            daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
            daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
            daStelleUm.Update(dtStelleUm)
            dtStelleUm.AcceptChanges()
            aktDBCB.Dispose()
            daStelleUm.Dispose()
            lngCnt = lngCnt + 1
            frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
            subMeldung("Artikelgruppe " & aktDRStelleUm("Bezeichnung") & " geändert")
          End If
        End If
      End If
    Next

    ' Second table, staProduktgruppenArtikelgruppenArtikel. Download rows follow the pattern of
    ' WriteInhalt.
    aktDRUpdate = dsUpdate.Tables("staProduktgruppenArtikelgruppenArtikel").Select("upAenderung = True")
    frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
    frmAktLokalWebUpdate.intCopyPgbDetailMaximum = aktDRUpdate.Length
    lngCnt = 0
    subMeldung("Produktgruppen Artikelgruppen Artikel werden überprüft")

    For Each aktDRStelleUm In dsUpdate.Tables("staProduktgruppenArtikelgruppenArtikel").Rows
      If bgwAktCopyThread.CancellationPending = True Then
        Exit Function
      End If
      bolVorhanden = True
      If bolAktNurInhalt = False Then
        If aktDRStelleUm("upDownload") = True Then
          ' The null test here is on IDArtikel, while ArtikelLink supplies both the containment
          ' check and the target path, appended directly to strSYSDBPfad.
          If Not IsDBNull(aktDRStelleUm("IDArtikel")) Then
            If LiegtImDatenordner(aktDRStelleUm("ArtikelLink").ToString) Then
              aktWrite = WriteFile("staProduktgruppenArtikelgruppenArtikel", aktDRStelleUm("IDArtikel"), strSYSDBPfad & aktDRStelleUm("ArtikelLink"), aktDRStelleUm("Bezeichnung"))
            Else
              aktWrite.strIDIndex = ""
              aktWrite.strMeldung = "Fehlerhafte Übertragung"
            End If
            If aktWrite.strMeldung <> "" Then
              bolVorhanden = False
              subMeldung("Artikelgruppen Artikel " & aktDRStelleUm("Bezeichnung") & " wurde nicht übernommen")
            Else
              ' The index ID comes from the file metadata; any text returned by WriteIndex
              ' withholds the record change.
              strID = WriteIndex(aktWrite.strIDIndex)
              If strID <> "" Then
                bolVorhanden = False
                subMeldung("Artikelgruppen Artikel " & aktDRStelleUm("Bezeichnung") & " wurde nicht übernommen")
              End If
            End If
          End If
        End If
      End If

      If bolVorhanden = True Then
        If aktDRStelleUm("upNeu") = True Then
          Try
            strSQLStelleUm = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv"
            strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenArtikelgruppenArtikel"
            myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
            dtStelleUm.Dispose()
            dtStelleUm = New DataTable
            daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
            daStelleUm.Fill(dtStelleUm)
          Catch ex As Exception
            MsgBox(ex.Message)
          Finally
            daStelleUm.Dispose()
            myCmdStelleUm.Dispose()
          End Try
          ' A new article row is added with all local columns.
          aktDRStelleUmZiel = dtStelleUm.NewRow
          aktDRStelleUmZiel.BeginEdit()
          For Each aktDCStelleUm In dtStelleUm.Columns
            aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
          Next
          aktDRStelleUmZiel.EndEdit()
          dtStelleUm.Rows.Add(aktDRStelleUmZiel)
          strSQLStelleUm = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv"
          strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenArtikelgruppenArtikel"
          daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
          aktDBCB = New OleDbCommandBuilder(daStelleUm)
          daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
          daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
          daStelleUm.Update(dtStelleUm)
          dtStelleUm.AcceptChanges()
          aktDBCB.Dispose()
          daStelleUm.Dispose()
          lngCnt = lngCnt + 1
          frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
          subMeldung("Artikelgruppen Artikel " & aktDRStelleUm("Bezeichnung") & " hinzugefügt")
        Else
          Try
            strSQLStelleUm = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv"
            strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenArtikelgruppenArtikel"
            ' Matched by IDArtikel, not by IDArtikelArtikelgruppen. When several local rows share
            ' the IDArtikel, only Rows(0) is deleted or updated.
            strSQLStelleUm = strSQLStelleUm & " WHERE IDArtikel = ?"
            myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
            myCmdStelleUm.Parameters.AddWithValue("IDArtikel", aktDRStelleUm("IDArtikel").ToString)
            dtStelleUm.Dispose()
            dtStelleUm = New DataTable
            daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
            daStelleUm.Fill(dtStelleUm)
          Catch ex As Exception
            MsgBox(ex.Message)
          Finally
            daStelleUm.Dispose()
            myCmdStelleUm.Dispose()
          End Try
          If dtStelleUm.Rows.Count > 0 Then
            If aktDRStelleUm("upDelete") = True Then
              Dim strDatei As String = ""
              aktDRStelleUmZiel = dtStelleUm.Rows(0)
              ' ArtikelDatei of the local row, read before Delete, names the file to remove.
              If Not IsDBNull(aktDRStelleUmZiel("ArtikelDatei")) Then
                strDatei = aktDRStelleUmZiel("ArtikelDatei")
              End If
              aktDRStelleUmZiel.Delete()
              strSQLStelleUm = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv"
              strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenArtikelgruppenArtikel"
              daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
              aktDBCB = New OleDbCommandBuilder(daStelleUm)
              daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
              daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
              daStelleUm.Update(dtStelleUm)
              dtStelleUm.AcceptChanges()
              aktDBCB.Dispose()
              daStelleUm.Dispose()
              Try
                ' The file is removed only after the DELETE, and only inside the data folder;
                ' errors are ignored.
                If strDatei <> "" AndAlso LiegtImDatenordner(strDatei) Then
                  If File.Exists(strSYSDBPfad & "\" & strDatei) = True Then
                    File.Delete(strSYSDBPfad & "\" & strDatei)
                  End If
                End If
              Catch ex As Exception

              End Try
              lngCnt = lngCnt + 1
              frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
              subMeldung("Artikelgruppen Artikel " & aktDRStelleUm("Bezeichnung") & " gelöscht")
            Else
              ' The first matching local row is overwritten from the update row.
              aktDRStelleUmZiel = dtStelleUm.Rows(0)
              aktDRStelleUmZiel.BeginEdit()
              For Each aktDCStelleUm In dtStelleUm.Columns
                aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
              Next
              aktDRStelleUmZiel.EndEdit()
              strSQLStelleUm = "SELECT IDArtikelArtikelgruppen, IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Erstelldatum, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, Ausserkraftzahl, Notifikationsnummer, Verbindlich, Verbindlichzahl, Vergriffen, Ersetzt, ErsetztDurch, vorhanden, gechecked, nAktiv"
              strSQLStelleUm = strSQLStelleUm & " FROM staProduktgruppenArtikelgruppenArtikel"
              daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
              aktDBCB = New OleDbCommandBuilder(daStelleUm)
              daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
              daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
              daStelleUm.Update(dtStelleUm)
              dtStelleUm.AcceptChanges()
              aktDBCB.Dispose()
              daStelleUm.Dispose()
              lngCnt = lngCnt + 1
              frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
              subMeldung("Artikelgruppen Artikel " & aktDRStelleUm("Bezeichnung") & " geändert")
            End If
          End If
        End If
      End If
    Next

  End Function

  ''' <summary>
  ''' Applies pubRENBEDORAktuellStrasse; it is called only with a valid subscription licence. Rows
  ''' are matched by IDArtikel, and downloads follow the same rules as in WriteArtikelgruppe.
  ''' </summary>
  Private Function WriteAktuellStrasse() As String

    Dim strSQLStelleUm As String
    Dim daStelleUm As OleDbDataAdapter
    Dim myCmdStelleUm As OleDbCommand

    Dim dtStelleUm As New DataTable

    Dim aktDRStelleUm As DataRow
    Dim aktDRStelleUmZiel As DataRow
    Dim aktDRUpdate() As DataRow

    Dim aktDCStelleUm As DataColumn

    Dim aktDBCB As OleDbCommandBuilder

    Dim aktWrite As WriteClient
    Dim strID As String

    Dim lngCnt As Long = 0
    Dim bolVorhanden As Boolean

    ' Progress maximum is the count of changed rows in pubRENBEDORAktuellStrasse.
    aktDRUpdate = dsUpdate.Tables("pubRENBEDORAktuellStrasse").Select("upAenderung = True")
    frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
    frmAktLokalWebUpdate.intCopyPgbDetailMaximum = aktDRUpdate.Length
    lngCnt = 0
    subMeldung("RENBEDOR-aktuell Straße wird überprüft")

    For Each aktDRStelleUm In dsUpdate.Tables("pubRENBEDORAktuellStrasse").Rows
      If bgwAktCopyThread.CancellationPending = True Then
        ' Exit For ends the loop, and with it the function. WriteUpdateServerClient then stops on
        ' the same pending flag.
        Exit For
      End If
      bolVorhanden = True
      If bolAktNurInhalt = False Then
        If aktDRStelleUm("upDownload") = True Then
          If Not IsDBNull(aktDRStelleUm("IDArtikel")) Then
            ' ArtikelLink is both the containment check and the suffix of the target path, and
            ' Bezeichnung labels the messages.
            If LiegtImDatenordner(aktDRStelleUm("ArtikelLink").ToString) Then
              aktWrite = WriteFile("pubRENBEDORAktuellStrasse", aktDRStelleUm("IDArtikel"), strSYSDBPfad & aktDRStelleUm("ArtikelLink"), aktDRStelleUm("Bezeichnung"))
            Else
              aktWrite.strIDIndex = ""
              aktWrite.strMeldung = "Fehlerhafte Übertragung"
            End If
            If aktWrite.strMeldung <> "" Then
              bolVorhanden = False
              subMeldung("Artikel " & aktDRStelleUm("Bezeichnung") & " wurde nicht übernommen")
            Else
              ' A non-empty result from WriteIndex means the article's index was not rebuilt, so
              ' its record change is withheld.
              strID = WriteIndex(aktWrite.strIDIndex)
              If strID <> "" Then
                bolVorhanden = False
                subMeldung("Artikel " & aktDRStelleUm("Bezeichnung") & " wurde nicht übernommen")
              End If
            End If
          End If
        End If
      End If

      If bolVorhanden = True Then
        If aktDRStelleUm("upNeu") = True Then
          Try
            ' The whole table is loaded for its columns; only the added row is inserted.
            strSQLStelleUm = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
            strSQLStelleUm = strSQLStelleUm & " FROM pubRENBEDORAktuellStrasse"
            myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
            dtStelleUm.Dispose()
            dtStelleUm = New DataTable
            daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
            daStelleUm.Fill(dtStelleUm)
          Catch ex As Exception
            MsgBox(ex.Message)
          Finally
            daStelleUm.Dispose()
            myCmdStelleUm.Dispose()
          End Try
          aktDRStelleUmZiel = dtStelleUm.NewRow
          aktDRStelleUmZiel.BeginEdit()
          For Each aktDCStelleUm In dtStelleUm.Columns
            aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
          Next
          aktDRStelleUmZiel.EndEdit()
          dtStelleUm.Rows.Add(aktDRStelleUmZiel)
          strSQLStelleUm = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
          strSQLStelleUm = strSQLStelleUm & " FROM pubRENBEDORAktuellStrasse"
          daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
          aktDBCB = New OleDbCommandBuilder(daStelleUm)
          daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
          daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
          daStelleUm.Update(dtStelleUm)
          dtStelleUm.AcceptChanges()
          aktDBCB.Dispose()
          daStelleUm.Dispose()
          lngCnt = lngCnt + 1
          frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
          subMeldung("Artikel " & aktDRStelleUm("Bezeichnung") & " hinzugefügt")
        Else
          Try
            strSQLStelleUm = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
            strSQLStelleUm = strSQLStelleUm & " FROM pubRENBEDORAktuellStrasse"
            ' The existing article is looked up by IDArtikel; only Rows(0) is handled further.
            strSQLStelleUm = strSQLStelleUm & " WHERE IDArtikel = ?"
            myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
            myCmdStelleUm.Parameters.AddWithValue("IDArtikel", aktDRStelleUm("IDArtikel").ToString)
            dtStelleUm.Dispose()
            dtStelleUm = New DataTable
            daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
            daStelleUm.Fill(dtStelleUm)
          Catch ex As Exception
            MsgBox(ex.Message)
          Finally
            daStelleUm.Dispose()
            myCmdStelleUm.Dispose()
          End Try
          If dtStelleUm.Rows.Count > 0 Then
            If aktDRStelleUm("upDelete") = True Then
              Dim strDatei As String = ""
              aktDRStelleUmZiel = dtStelleUm.Rows(0)
              ' ArtikelDatei of the local row, read before Delete, names the file removed after
              ' the DELETE.
              If Not IsDBNull(aktDRStelleUmZiel("ArtikelDatei")) Then
                strDatei = aktDRStelleUmZiel("ArtikelDatei")
              End If
              aktDRStelleUmZiel.Delete()
              strSQLStelleUm = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
              strSQLStelleUm = strSQLStelleUm & " FROM pubRENBEDORAktuellStrasse"
              daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
              aktDBCB = New OleDbCommandBuilder(daStelleUm)
              daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
              daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
              daStelleUm.Update(dtStelleUm)
              dtStelleUm.AcceptChanges()
              aktDBCB.Dispose()
              daStelleUm.Dispose()
              Try
                ' The file is removed only inside the data folder; errors are ignored, and the
                ' record stays deleted.
                If strDatei <> "" AndAlso LiegtImDatenordner(strDatei) Then
                  If File.Exists(strSYSDBPfad & "\" & strDatei) = True Then
                    File.Delete(strSYSDBPfad & "\" & strDatei)
                  End If
                End If
              Catch ex As Exception

              End Try
              lngCnt = lngCnt + 1
              frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
              subMeldung("Artikel " & aktDRStelleUm("Bezeichnung") & " gelöscht")
            Else
              ' The local article row is overwritten from the update row, column by column.
              aktDRStelleUmZiel = dtStelleUm.Rows(0)
              aktDRStelleUmZiel.BeginEdit()
              For Each aktDCStelleUm In dtStelleUm.Columns
                aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
              Next
              aktDRStelleUmZiel.EndEdit()
              strSQLStelleUm = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
              strSQLStelleUm = strSQLStelleUm & " FROM pubRENBEDORAktuellStrasse"
              daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
              aktDBCB = New OleDbCommandBuilder(daStelleUm)
              daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
              daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
              daStelleUm.Update(dtStelleUm)
              dtStelleUm.AcceptChanges()
              aktDBCB.Dispose()
              daStelleUm.Dispose()
              lngCnt = lngCnt + 1
              frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
              subMeldung("Artikel " & aktDRStelleUm("Bezeichnung") & " geändert")
            End If
          End If
        End If
      End If
    Next

  End Function

  ''' <summary>
  ''' Applies pubRENBEDORAktuellSchiene under the same rules as WriteAktuellStrasse, matching rows by
  ''' IDArtikel.
  ''' </summary>
  Private Function WriteAktuellSchiene() As String

    Dim strSQLStelleUm As String
    Dim daStelleUm As OleDbDataAdapter
    Dim myCmdStelleUm As OleDbCommand

    Dim dtStelleUm As New DataTable

    Dim aktDRStelleUm As DataRow
    Dim aktDRStelleUmZiel As DataRow
    Dim aktDRUpdate() As DataRow

    Dim aktDCStelleUm As DataColumn

    Dim aktDBCB As OleDbCommandBuilder

    Dim aktWrite As WriteClient
    Dim strID As String

    Dim lngCnt As Long = 0
    Dim bolVorhanden As Boolean

    ' Progress maximum is the count of changed rows in pubRENBEDORAktuellSchiene.
    aktDRUpdate = dsUpdate.Tables("pubRENBEDORAktuellSchiene").Select("upAenderung = True")
    frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
    frmAktLokalWebUpdate.intCopyPgbDetailMaximum = aktDRUpdate.Length
    lngCnt = 0
    subMeldung("RENBEDOR-aktuell Schiene wird überprüft")

    For Each aktDRStelleUm In dsUpdate.Tables("pubRENBEDORAktuellSchiene").Rows
      If bgwAktCopyThread.CancellationPending = True Then
        ' Exit For ends the function, and the caller stops on the same pending flag.
        Exit For
      End If
      bolVorhanden = True
      If bolAktNurInhalt = False Then
        If aktDRStelleUm("upDownload") = True Then
          If Not IsDBNull(aktDRStelleUm("IDArtikel")) Then
            ' ArtikelLink supplies both the containment check and the target path, appended
            ' directly to strSYSDBPfad.
            If LiegtImDatenordner(aktDRStelleUm("ArtikelLink").ToString) Then
              aktWrite = WriteFile("pubRENBEDORAktuellSchiene", aktDRStelleUm("IDArtikel"), strSYSDBPfad & aktDRStelleUm("ArtikelLink"), aktDRStelleUm("Bezeichnung"))
            Else
              aktWrite.strIDIndex = ""
              aktWrite.strMeldung = "Fehlerhafte Übertragung"
            End If
            If aktWrite.strMeldung <> "" Then
              bolVorhanden = False
              subMeldung("Artikel " & aktDRStelleUm("Bezeichnung") & " wurde nicht übernommen")
            Else
              ' The index rebuild uses the metadata's index ID; any returned text withholds the
              ' record change.
              strID = WriteIndex(aktWrite.strIDIndex)
              If strID <> "" Then
                bolVorhanden = False
                subMeldung("Artikel " & aktDRStelleUm("Bezeichnung") & " wurde nicht übernommen")
              End If
            End If
          End If
        End If
      End If

      If bolVorhanden = True Then
        If aktDRStelleUm("upNeu") = True Then
          Try
            strSQLStelleUm = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
            strSQLStelleUm = strSQLStelleUm & " FROM pubRENBEDORAktuellSchiene"
            myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
            dtStelleUm.Dispose()
            dtStelleUm = New DataTable
            daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
            daStelleUm.Fill(dtStelleUm)
          Catch ex As Exception
            MsgBox(ex.Message)
          Finally
            daStelleUm.Dispose()
            myCmdStelleUm.Dispose()
          End Try
          ' A new row takes every local column from the same-named update column.
          aktDRStelleUmZiel = dtStelleUm.NewRow
          aktDRStelleUmZiel.BeginEdit()
          For Each aktDCStelleUm In dtStelleUm.Columns
            aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
          Next
          aktDRStelleUmZiel.EndEdit()
          dtStelleUm.Rows.Add(aktDRStelleUmZiel)
          strSQLStelleUm = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
          strSQLStelleUm = strSQLStelleUm & " FROM pubRENBEDORAktuellSchiene"
          daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
          aktDBCB = New OleDbCommandBuilder(daStelleUm)
          daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
          daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
          daStelleUm.Update(dtStelleUm)
          dtStelleUm.AcceptChanges()
          aktDBCB.Dispose()
          daStelleUm.Dispose()
          lngCnt = lngCnt + 1
          frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
          subMeldung("Artikel " & aktDRStelleUm("Bezeichnung") & " hinzugefügt")
        Else
          Try
            strSQLStelleUm = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
            strSQLStelleUm = strSQLStelleUm & " FROM pubRENBEDORAktuellSchiene"
            ' The existing article is found by IDArtikel.
            strSQLStelleUm = strSQLStelleUm & " WHERE IDArtikel = ?"
            myCmdStelleUm = New OleDbCommand(strSQLStelleUm, myConnData)
            myCmdStelleUm.Parameters.AddWithValue("IDArtikel", aktDRStelleUm("IDArtikel").ToString)
            dtStelleUm.Dispose()
            dtStelleUm = New DataTable
            daStelleUm = New OleDbDataAdapter(myCmdStelleUm)
            daStelleUm.Fill(dtStelleUm)
          Catch ex As Exception
            MsgBox(ex.Message)
          Finally
            daStelleUm.Dispose()
            myCmdStelleUm.Dispose()
          End Try
          If dtStelleUm.Rows.Count > 0 Then
            If aktDRStelleUm("upDelete") = True Then
              Dim strDatei As String = ""
              aktDRStelleUmZiel = dtStelleUm.Rows(0)
              ' ArtikelDatei of the local row, read before Delete, names the file to remove.
              If Not IsDBNull(aktDRStelleUmZiel("ArtikelDatei")) Then
                strDatei = aktDRStelleUmZiel("ArtikelDatei")
              End If
              aktDRStelleUmZiel.Delete()
              strSQLStelleUm = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
              strSQLStelleUm = strSQLStelleUm & " FROM pubRENBEDORAktuellSchiene"
              daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
              aktDBCB = New OleDbCommandBuilder(daStelleUm)
              daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
              daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
              daStelleUm.Update(dtStelleUm)
              dtStelleUm.AcceptChanges()
              aktDBCB.Dispose()
              daStelleUm.Dispose()
              Try
                ' The file is removed only inside the data folder, after the DELETE; errors are
                ' ignored.
                If strDatei <> "" AndAlso LiegtImDatenordner(strDatei) Then
                  If File.Exists(strSYSDBPfad & "\" & strDatei) = True Then
                    File.Delete(strSYSDBPfad & "\" & strDatei)
                  End If
                End If
              Catch ex As Exception

              End Try
              lngCnt = lngCnt + 1
              frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
              subMeldung("Artikel " & aktDRStelleUm("Bezeichnung") & " gelöscht")
            Else
              ' The first matching local row is overwritten from the update row.
              aktDRStelleUmZiel = dtStelleUm.Rows(0)
              aktDRStelleUmZiel.BeginEdit()
              For Each aktDCStelleUm In dtStelleUm.Columns
                aktDRStelleUmZiel(aktDCStelleUm.ColumnName) = aktDRStelleUm(aktDCStelleUm.ColumnName)
              Next
              aktDRStelleUmZiel.EndEdit()
              strSQLStelleUm = "SELECT IDArtikel, IDArtikelgruppe, Sortierung, Bezeichnung, BezeichnungGB, ArtikelLink, ArtikelDatei, ArtikelExt, md5FGD, StartSeite, NullSeite, PDFSeiten, Ausgabedatum, AenderungsdatumIntern, Ausserkraftdatum, vorhanden, gechecked, nAktiv"
              strSQLStelleUm = strSQLStelleUm & " FROM pubRENBEDORAktuellSchiene"
              daStelleUm = New OleDbDataAdapter(strSQLStelleUm, myConnData)
              aktDBCB = New OleDbCommandBuilder(daStelleUm)
              daStelleUm.InsertCommand = aktDBCB.GetInsertCommand
              daStelleUm.UpdateCommand = aktDBCB.GetUpdateCommand
              daStelleUm.Update(dtStelleUm)
              dtStelleUm.AcceptChanges()
              aktDBCB.Dispose()
              daStelleUm.Dispose()
              lngCnt = lngCnt + 1
              frmAktLokalWebUpdate.intCopyPgbDetailValue = lngCnt
              subMeldung("Artikel " & aktDRStelleUm("Bezeichnung") & " geändert")
            End If
          End If
        End If
      End If
    Next

  End Function

End Module
