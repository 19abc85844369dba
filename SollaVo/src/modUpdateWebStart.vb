' Runs a web update against the RENBEDOR service for every product group and every single-app
' license held in the local database, and returns True once all of them have been processed.
' UpdateWebStart first sends the first keyed product-group license to the service so that the
' product group list can be refreshed locally. It then re-reads the product-group licenses and the
' app licenses into memory and closes the connection. After that, it calls GetWebdatenAbo once per
' product-group row and GetWebdatenEinzel once per valid app license. The log string strMeldung is
' passed ByRef through every call, and each new entry is prepended, so the newest message always
' appears at the top. The machine ID in strSYSMachineID and the cutoff date in
' datPUBLizenzStichtag are module-level state: UpdateWebStart sets them before each call, and
' GetWebdatenAbo reads the cutoff date.
Option Strict Off
Option Explicit On

Imports SollaVo.RENBEDORService
Imports System.Data.OleDb
Imports System.Data

Module modUpdateWebStart

    ''' <summary>
    ''' Result returned by GetWebdatenAbo and GetWebdatenEinzel. The caller reads only bolNeueDaten,
    ''' which is True only after the "YES" branch of the local comparison has written updates.
    ''' </summary>
    Private Structure Aktivierung
        Public bolNeueDaten As Boolean
        Public strMeldung As String
    End Structure

    ''' <summary>
    ''' Returns True only after both update loops have run. Failures of individual licenses inside
    ''' those loops only appear in strMeldung and do not change the return value. Any early Exit
    ''' Function returns the Boolean default False. bolNeueDaten comes back True if at least one
    ''' group or app license received new data.
    ''' </summary>
    Public Function UpdateWebStart(ByRef strMeldung As String, ByRef bolNeueDaten As Boolean) As Boolean

        Dim objRENBEDORService As RENBEDORService
        Dim objOleDbCommand As OleDb.OleDbCommand
        Dim objOleDbDataAdapter As OleDb.OleDbDataAdapter
        Dim drwLocalData As DataRow
        Dim dtcLocalColumn As DataColumn
        Dim objDataTable As DataTable
        Dim objDataTableApp As DataTable
        Dim strSQLSelect As String
        Dim bolReturn As Boolean
        Dim objOleDbConnection As OleDb.OleDbConnection

        bolReturn = False

        'Datenbank öffnen
        Try
            ' strConnectionRead is module-level state. If the connection cannot be opened,
            ' strMeldung is replaced rather than prepended to, and the function returns False
            ' without touching bolNeueDaten.
            objOleDbConnection = New OleDb.OleDbConnection(strConnectionRead)
            objOleDbConnection.Open()
        Catch ex As Exception
            strMeldung = Now() & " " & "Datenverzeichnis konnte nicht geöffnet werden!" & vbNewLine
            Exit Function
        End Try

        ' The flag is reset only after the database has opened, so every later path starts from
        ' False and can only be raised to True.
        bolNeueDaten = False
        objDataTable = New DataTable()
        objDataTableApp = New DataTable()

        Try
            ' A single service instance serves the product-group step. It is disposed on every
            ' exit from that step.
            objRENBEDORService = New RENBEDORService()
        Catch ex As Exception
            strMeldung = Now() & " " & "Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden." & vbNewLine
            objOleDbConnection.Dispose()
            Exit Function
        End Try

        'Test Produktgruppen
        Try

            objDataTable.Dispose()
            objDataTable = New DataTable()

            ' The LEFT JOIN yields one row per license for each product group. A group without any
            ' license still yields one row, with null license columns.
            strSQLSelect = "SELECT vgProduktgruppe.IDProduktgruppe, vgProduktgruppe.IDINTProduktgruppe, vgProduktgruppe.Bezeichnung, staLizenzen.IDLizenzen, staLizenzen.Name, staLizenzen.Ort, staLizenzen.Lizenznummer, staLizenzen.Lizenzkey, staLizenzen.Registrierung, staLizenzen.Freischaltung, staLizenzen.LizenzkeyZusatz, staLizenzen.IDLizenzart"
            strSQLSelect = strSQLSelect & " FROM vgProduktgruppe LEFT JOIN staLizenzen ON vgProduktgruppe.IDINTProduktgruppe = staLizenzen.IDINTProduktgruppe"
            strSQLSelect = strSQLSelect & " ORDER BY staLizenzen.IDINTProduktgruppe, staLizenzen.IDLizenzen"

            objOleDbCommand = New OleDb.OleDbCommand(strSQLSelect, objOleDbConnection)

            objOleDbDataAdapter = New OleDb.OleDbDataAdapter(objOleDbCommand)
            objOleDbDataAdapter.Fill(objDataTable)
            objOleDbDataAdapter.Dispose()
            objOleDbCommand.Dispose()

            ' The in-memory sort puts the rows in IDINTProduktgruppe, then IDLizenzen order.
            ' Because of the Exit For below, only the first row in that order with a non-empty
            ' Lizenzkey is sent to the server. If no row has a key, no server call is made at all.
            For Each drwLocalData In objDataTable.Select("", "IDINTProduktgruppe, IDLizenzen")
                Dim strMeldungSingle As String
                Dim dsServerDaten As DataSet
                Dim objUpdateWebDetail As UpdateWebDetail

                ' Null is tested first because comparing DBNull with "" would throw.
                If IsDBNull(drwLocalData.Item("Lizenzkey")) = False Then
                    If drwLocalData.Item("Lizenzkey") <> "" Then
                        Dim strName As String
                        Dim strOrt As String
                        Dim strLizenzkey As String
                        Dim strRegistrierung As String
                        Dim strFreischaltung As String
                        Dim strTextBoxLizenzkeyZusatz As String

                        ' Each field defaults to an empty string, so null columns reach the
                        ' service as "" rather than DBNull.
                        strName = ""
                        strOrt = ""
                        strLizenzkey = ""
                        strRegistrierung = ""
                        strFreischaltung = ""
                        strTextBoxLizenzkeyZusatz = ""

                        If IsDBNull(drwLocalData.Item("Name")) = False Then
                            strName = drwLocalData.Item("Name")
                        End If

                        If IsDBNull(drwLocalData.Item("Ort")) = False Then
                            strOrt = drwLocalData.Item("Ort")
                        End If

                        If IsDBNull(drwLocalData.Item("Lizenzkey")) = False Then
                            strLizenzkey = drwLocalData.Item("Lizenzkey")
                        End If

                        If IsDBNull(drwLocalData.Item("Registrierung")) = False Then
                            strRegistrierung = drwLocalData.Item("Registrierung")
                        End If

                        If IsDBNull(drwLocalData.Item("Freischaltung")) = False Then
                            strFreischaltung = drwLocalData.Item("Freischaltung")
                        End If

                        If IsDBNull(drwLocalData.Item("LizenzkeyZusatz")) = False Then
                            strTextBoxLizenzkeyZusatz = drwLocalData.Item("LizenzkeyZusatz")
                        End If

                        ' The machine ID comes from GetMachineID directly here, because
                        ' strSYSMachineID is not assigned until after the connection closes.
                        objUpdateWebDetail = objRENBEDORService.UpdateProduktgruppenDaten(strName, strOrt, GetMachineID(), strLizenzkey, strRegistrierung, strFreischaltung)

                        ' Any server message aborts the whole update with False, before any
                        ' license is processed.
                        If objUpdateWebDetail.strMeldung <> "" Then
                            strMeldung = Now() & " " & objUpdateWebDetail.strMeldung & vbNewLine
                            objRENBEDORService.Dispose()
                            objOleDbConnection.Dispose()
                            Exit Function
                        Else
                            ' The data set returned by the server is handed to
                            ' WriteProduktgruppenUpdate. The loop then ends, so exactly one server
                            ' call is made per run.
                            Call WriteProduktgruppenUpdate(objUpdateWebDetail.dsServerDaten) 'Einfügen in die lokale Datenbank
                            Exit For
                        End If

                    End If
                End If
            Next

            objRENBEDORService.Dispose()

        Catch ex As Exception
            ' A database or service exception here also ends the run with False and puts only the
            ' exception text in front of the timestamp.
            strMeldung = Now() & " " & ex.Message & vbNewLine
            objRENBEDORService.Dispose()
            objOleDbConnection.Dispose()
            Exit Function
        End Try

        Try

            objDataTable.Dispose()
            objDataTable = New DataTable()

            ' The same query is read again after the product-group write above, so the loops
            ' further down work on the rows as they stand after that step.
            strSQLSelect = "SELECT vgProduktgruppe.IDProduktgruppe, vgProduktgruppe.IDINTProduktgruppe, vgProduktgruppe.Bezeichnung, staLizenzen.IDLizenzen, staLizenzen.Name, staLizenzen.Ort, staLizenzen.Lizenznummer, staLizenzen.Lizenzkey, staLizenzen.Registrierung, staLizenzen.Freischaltung, staLizenzen.LizenzkeyZusatz, staLizenzen.IDLizenzart"
            strSQLSelect = strSQLSelect & " FROM vgProduktgruppe LEFT JOIN staLizenzen ON vgProduktgruppe.IDINTProduktgruppe = staLizenzen.IDINTProduktgruppe"
            strSQLSelect = strSQLSelect & " ORDER BY staLizenzen.IDINTProduktgruppe, staLizenzen.IDLizenzen"

            objOleDbCommand = New OleDb.OleDbCommand(strSQLSelect, objOleDbConnection)

            objOleDbDataAdapter = New OleDb.OleDbDataAdapter(objOleDbCommand)
            objOleDbDataAdapter.Fill(objDataTable)
            objOleDbDataAdapter.Dispose()
            objOleDbCommand.Dispose()

            ' Null Registrierung, Freischaltung and LizenzkeyZusatz values are replaced by "" in
            ' memory only; nothing is written back. With Option Strict Off, these items are later
            ' passed to String parameters, and converting DBNull to String throws an
            ' InvalidCastException.
            For Each drwLocalData In objDataTable.Rows

                drwLocalData.BeginEdit()
                For Each dtcLocalColumn In objDataTable.Columns
                    ' For columns filled by a data adapter, Caption equals ColumnName, so the
                    ' Select Case matches on column names.
                    Select Case dtcLocalColumn.Caption
                        Case "Registrierung", "Registrierung", "Freischaltung"
                            If IsDBNull(drwLocalData.Item(dtcLocalColumn.Caption)) = True Then
                                drwLocalData.Item(dtcLocalColumn.Caption) = ""
                            End If
                        Case "LizenzkeyZusatz"
                            If IsDBNull(drwLocalData.Item(dtcLocalColumn.Caption)) = True Then
                                drwLocalData.Item(dtcLocalColumn.Caption) = ""
                            End If
                    End Select
                Next
                drwLocalData.EndEdit()

            Next
            objDataTable.DefaultView.Sort = "IDINTProduktgruppe"

            ' App licenses come from a separate table and are only normalised for Registrierung
            ' and Freischaltung. Name, Ort and Lizenzkey are passed on as read.
            strSQLSelect = "SELECT IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTApplication"
            strSQLSelect = strSQLSelect & " FROM staAppLizenzen"
            strSQLSelect = strSQLSelect & " ORDER BY AppLizenznummer"

            objOleDbCommand = New OleDb.OleDbCommand(strSQLSelect, objOleDbConnection)

            objOleDbDataAdapter = New OleDb.OleDbDataAdapter(objOleDbCommand)
            objOleDbDataAdapter.Fill(objDataTableApp)

            For Each drwLocalData In objDataTableApp.Rows

                drwLocalData.BeginEdit()
                For Each dtcLocalColumn In objDataTableApp.Columns
                    Select Case dtcLocalColumn.Caption
                        Case "Registrierung", "Registrierung", "Freischaltung"
                            If IsDBNull(drwLocalData.Item(dtcLocalColumn.Caption)) = True Then
                                drwLocalData.Item(dtcLocalColumn.Caption) = ""
                            End If
                    End Select
                Next
                drwLocalData.EndEdit()

            Next
            objDataTableApp.DefaultView.Sort = "AppLizenznummer"

            objOleDbDataAdapter.Dispose()
            objOleDbCommand.Dispose()

        Catch ex As Exception
            ' An exception while reading returns False. The product-group data from the first step
            ' has already been sent and written at this point.
            strMeldung = Now() & " " & ex.Message & vbNewLine
            objOleDbConnection.Dispose()
            Exit Function
        Finally
            ' The Finally block runs after both the normal path and the Catch path, so the adapter
            ' and command are disposed even when reading fails.
            If Not (objOleDbDataAdapter Is Nothing) Then
                objOleDbDataAdapter.Dispose()
            End If

            If Not (objOleDbCommand Is Nothing) Then
                objOleDbCommand.Dispose()
            End If
        End Try

        ' The connection is closed before any network work. The remaining loops only use the two
        ' in-memory tables and the helper calls.
        objOleDbConnection.Close()
        objOleDbConnection.Dispose()

        ' The machine ID is cached in module state. Both loops compare it with CLng against the
        ' intHDNrGesamt value of each license.
        strSYSMachineID = GetMachineID()

        ' Because of the join, a product group with two license rows is processed twice, and a
        ' group without a license is processed once through the unlicensed branch.
        For Each drwLocalData In objDataTable.Select("", "IDINTProduktgruppe")
            Dim bolProduktgruppe As Boolean
            Dim datStichdatum As Date
            Dim datLetztesStichdatum As Date
            Dim objLizenzGesamtDetail As LizenzDetail
            Dim objAktivierung As Aktivierung

            bolProduktgruppe = False
            ' The cutoff date is reset for every row to one month before now. Only a valid license
            ' that matches this machine overwrites it with datGueltigBis. GetWebdatenAbo compares
            ' this date with Now to decide whether to reactivate the license. For example, a
            ' datGueltigBis of yesterday triggers ReAktivateLicense.
            datPUBLizenzStichtag = Now.AddMonths(-1)

            If IsDBNull(drwLocalData.Item("Lizenzkey")) = False Then
                If drwLocalData.Item("Lizenzkey") <> "" Then
                    objLizenzGesamtDetail = GetLizenzGesamtDetail(drwLocalData.Item("Name"), drwLocalData.Item("Ort"), drwLocalData.Item("Lizenzkey"), drwLocalData.Item("Registrierung"), drwLocalData.Item("Freischaltung"), drwLocalData.Item("LizenzkeyZusatz"))
                    If objLizenzGesamtDetail.strMeldung = "" Then
                        If objLizenzGesamtDetail.bolGueltig = True Then
                            ' Only license types 3 and 4 lead to a licensed update. A valid
                            ' license of any other type leaves bolProduktgruppe False without
                            ' adding a message, so that group falls through to the branch with
                            ' fixed values.
                            If objLizenzGesamtDetail.intLizenzart = 3 Or objLizenzGesamtDetail.intLizenzart = 4 Then
                                ' The license must carry this machine's number. A mismatch is
                                ' logged, and the group is then still updated through the else
                                ' branch below.
                                If objLizenzGesamtDetail.intHDNrGesamt = CLng(strSYSMachineID) Then
                                    bolProduktgruppe = True
                                    datPUBLizenzStichtag = objLizenzGesamtDetail.datGueltigBis
                                Else
                                    strMeldung = Now() & " " & "Rechner nicht mit Lizenz konform" & vbNewLine & vbNewLine & strMeldung
                                End If
                            End If
                        Else
                            strMeldung = Now() & " " & "Lizenzart ungültig" & vbNewLine & vbNewLine & strMeldung
                        End If
                    Else
                        strMeldung = Now() & " " & objLizenzGesamtDetail.strMeldung & vbNewLine & vbNewLine & strMeldung
                    End If
                End If
            End If

            datStichdatum = Now()
            datLetztesStichdatum = GetLetzterStichtag(Now())
            ' Entries are prepended, so for each group the "Update der Produktgruppe" line ends up
            ' below the lines that GetWebdatenAbo adds afterwards.
            strMeldung = Now() & " " & "Update der Produktgruppe: " & drwLocalData.Item("Bezeichnung") & vbNewLine & vbNewLine & strMeldung

            If bolProduktgruppe = True Then
                ' Licensed path: the real license fields are sent and bolNurInhalt is False, so
                ' GetWebdatenAbo also runs the start, license-check and reactivation calls.
                objAktivierung = GetWebdatenAbo(strMeldung, strSYSMachineID, drwLocalData.Item("IDProduktgruppe"), datStichdatum, datLetztesStichdatum, drwLocalData.Item("Name"), drwLocalData.Item("Ort"), drwLocalData.Item("Lizenzkey"), drwLocalData.Item("Registrierung"), drwLocalData.Item("Freischaltung"), drwLocalData.Item("LizenzkeyZusatz"), False)
                If objAktivierung.bolNeueDaten = True Then
                    bolNeueDaten = True
                    ' The last update date is stored per license row by IDLizenzen, and only when
                    ' new data actually arrived.
                    Call SetDBLastUpdateDatum(drwLocalData.Item("IDLizenzen"), Now())
                End If
            Else
                ' Unlicensed or non-matching path: fixed literal name, location and key strings
                ' are sent with bolNurInhalt True. GetWebdatenAbo then skips every license call
                ' and queries the server only with the caller's date window. A result from this
                ' path never raises bolNeueDaten or stores a date.
                objAktivierung = GetWebdatenAbo(strMeldung, strSYSMachineID, drwLocalData.Item("IDProduktgruppe"), datStichdatum, datLetztesStichdatum, "INFO", "INFO", "AAAAA-BBBBB-CCCCC-DDDDD-EEEEE-FFFFF", "FFFFF-AAAAA-BBBBB-CCCCC-DDDDD-EEEEE", "EEEEE-FFFFF-AAAAA-BBBBB-CCCCC-DDDDD", "", True)
            End If

            strMeldung = vbNewLine & Now() & " " & "Ende Update der Produktgruppe: " & drwLocalData.Item("Bezeichnung") & vbNewLine & strMeldung

        Next

        ' Each app license is checked on its own. Unlike the product-group loop, this loop has no
        ' call for the case where the license fails a check; only the message is logged.
        For Each drwLocalData In objDataTableApp.Rows
            Dim bolProduktgruppe As Boolean
            Dim datStichdatum As Date
            Dim datLetztesStichdatum As Date
            Dim objAppLizenzGesamtDetail As AppLizenzDetail
            Dim objAktivierung As Aktivierung

            bolProduktgruppe = False

            ' Registrierung and Freischaltung were normalised to "" above, so null values there do
            ' not break this call.
            objAppLizenzGesamtDetail = GetAppLizenzGesamtDetail(drwLocalData.Item("Name"), drwLocalData.Item("Ort"), drwLocalData.Item("Lizenzkey"), drwLocalData.Item("Registrierung"), drwLocalData.Item("Freischaltung"))

            If objAppLizenzGesamtDetail.strMeldung = "" Then
                If objAppLizenzGesamtDetail.bolGueltig = True Then
                    If objAppLizenzGesamtDetail.intLizenzart = 3 Or objAppLizenzGesamtDetail.intLizenzart = 4 Then
                        ' Only a valid type 3 or 4 license whose number equals this machine's ID
                        ' reaches GetWebdatenEinzel.
                        If objAppLizenzGesamtDetail.intHDNrGesamt = CLng(strSYSMachineID) Then
                            datStichdatum = Now()
                            datLetztesStichdatum = GetLetzterStichtag(Now())
                            strMeldung = Now() & " " & "Update der Einzelbezugs-Lizenz: " & drwLocalData.Item("Lizenzkey") & vbNewLine & vbNewLine & strMeldung

                            objAktivierung = GetWebdatenEinzel(strMeldung, strSYSMachineID, drwLocalData.Item("Name"), drwLocalData.Item("Ort"), drwLocalData.Item("Lizenzkey"), drwLocalData.Item("Registrierung"), drwLocalData.Item("Freischaltung"))
                            If objAktivierung.bolNeueDaten = True Then
                                bolNeueDaten = True
                                ' The update date is stored by IDAppLizenzen, only when
                                ' GetWebdatenEinzel reports new data.
                                Call SetDBLastAppUpdateDatum(drwLocalData.Item("IDAppLizenzen"), Now())
                            End If

                            strMeldung = vbNewLine & Now() & " " & "Ende Update der Einzelbezugs-Lizenz: " & drwLocalData.Item("Lizenzkey") & vbNewLine & strMeldung
                        Else
                            strMeldung = Now() & " " & "Rechner nicht mit Lizenz konform" & vbNewLine & vbNewLine & strMeldung
                        End If
                    End If
                Else
                    strMeldung = Now() & " " & "Lizenzart ungültig" & vbNewLine & vbNewLine & strMeldung
                End If
            Else
                ' A message from the license evaluation is logged and the loop moves on to the
                ' next app license.
                strMeldung = Now() & " " & objAppLizenzGesamtDetail.strMeldung & vbNewLine & vbNewLine & strMeldung
            End If
        Next

        ' This line is reached no matter how many individual licenses failed in the two loops
        ' above.
        bolReturn = True

        objDataTable.Dispose()
        objDataTableApp.Dispose()

        Return bolReturn

    End Function

    ''' <summary>
    ''' Runs one update session for a product group. In order, it starts the session, checks the
    ''' software version, refreshes the license supplement, reactivates an expired license, confirms
    ''' the date window with CheckLizenz, fetches the server data, compares it locally, and writes
    ''' it. Every exit that reaches the server ends with UpdateEnde, carrying the status word "JA",
    ''' "NEIN" or "LEER" and the log, each passed through strClientInfoEncrypt. An Exit Function
    ''' returns a default Aktivierung, with bolNeueDaten False.
    ''' </summary>
    Private Function GetWebdatenAbo(ByRef strMeldung As String, ByVal strLocalMachineID As String, ByVal strLokalIDProduktgruppe As String, ByVal datLocalStichdatum As Date, ByVal datLocalLetztesStichdatum As Date, ByVal strLocalName As String, ByVal strLocalOrt As String, ByVal strLocalLizenzkey As String, ByVal strLocalRegistrierkey As String, ByVal strLocalFreischaltkey As String, ByVal strLocalLizenzkeyZusatz As String, ByVal bolNurInhalt As Boolean) As Aktivierung

        Dim strGUID As String
        Dim strAbgleich As String
        Dim strUpdate As String
        Dim objUpdateWebServStart As UpdateWebServStart
        Dim objCheckLizenzDetail As CheckLizenzDetail
        Dim objRENBEDORService As RENBEDORService
        Dim dbdSoftwareVersionNeu As Double
        Dim dsServerDaten As DataSet
        Dim objUpdateWebDetail As UpdateWebDetail
        Dim objLizenzWebDetail As LizenzWebDetail
        Dim datStichdatum As Date
        Dim datLetztesStichdatum As Date
        Dim strLokalIDProduktgruppe_ As String

        Dim objAktivierung As Aktivierung

        strGUID = ""

        ' strMeldung is ByRef, so every prepended line is visible to the caller even when this
        ' function exits early.
        strMeldung = Now() & " " & "Updateabfrage wird gestartet" & vbNewLine & strMeldung

        ' The parameters are copied into locals. Only the Freischaltkey copy and the two dates are
        ' changed later, and those changes never leave this function.
        strLokalIDProduktgruppe_ = strLokalIDProduktgruppe
        datStichdatum = datLocalStichdatum
        datLetztesStichdatum = datLocalLetztesStichdatum
        Dim strLokalName_ As String = strLocalName
        Dim strLokalOrt_ As String = strLocalOrt
        Dim strLokalLizenzkey_ As String = strLocalLizenzkey
        Dim strLokalRegistrierkey_ As String = strLocalRegistrierkey
        Dim strLokalFreischaltkey_ As String = strLocalFreischaltkey
        Dim strLocalMachineID_ As String = strLocalMachineID

        Try

            strMeldung = Now() & " " & "Verbindung mit dem RENBEDOR Server wird aufgenommen" & vbNewLine & strMeldung

            objRENBEDORService = New RENBEDORService()

            ' With bolNurInhalt True, UpdateStart is skipped and strGUID stays as initialised
            ' above. That same value is then passed to every UpdateEnde call.
            If bolNurInhalt = False Then

                '-----------------------------------------------------------------
                ' Update kann gestartet werden
                '-----------------------------------------------------------------

                Dim dsClientInfo As DataSet
                Dim dtLocalClientinfo As DataTable

                dsClientInfo = New DataSet
                dsClientInfo.Tables.Add("ClientInfo")
                dsClientInfo.Tables("ClientInfo").Columns.Add("Name", GetType(String))
                dsClientInfo.Tables("ClientInfo").Columns.Add("Inhalt", GetType(String))
                dtLocalClientinfo = dsClientInfo.Tables("ClientInfo")
                ' The ClientInfo table has Name and Inhalt string columns, and
                ' MakeOperatingSystemInformation fills it before it is sent with UpdateStart.
                Call MakeOperatingSystemInformation(dtLocalClientinfo)
                objUpdateWebServStart = objRENBEDORService.UpdateStart(strLokalName_, strLokalOrt_, strLocalMachineID_, strLokalLizenzkey_, strLokalRegistrierkey_, strLokalFreischaltkey_, dsClientInfo)
                strGUID = objUpdateWebServStart.strIntern
                dsClientInfo.Dispose()

            End If

            dbdSoftwareVersionNeu = objRENBEDORService.CheckSoftware(1)

            ' A result of zero or less skips the version comparison. A result above
            ' dblSoftwareVersion aborts the session: for example, 2.5 against a local 2.4 sends
            ' "NEIN" and returns without data. The Finally block still runs on this Exit Function.
            If dbdSoftwareVersionNeu > 0 Then
                If dbdSoftwareVersionNeu > dblSoftwareVersion Then
                    strMeldung = Now() & " " & "Es wird eine neue Softwareversion benötigt!" & vbNewLine & strMeldung
                    objRENBEDORService.UpdateEnde(strGUID, strClientInfoEncrypt("NEIN"), strClientInfoEncrypt(strMeldung))
                    objRENBEDORService.Dispose()
                    Exit Function
                End If
            End If

            If bolNurInhalt = False Then

                objLizenzWebDetail = objRENBEDORService.CheckLicenseZusatz(strLokalName_, strLokalOrt_, strLokalLizenzkey_)

                If objLizenzWebDetail.strMeldung = "" Then
                    ' The supplement is only taken over when the server returns no message and
                    ' WriteLizenzZusatzUpdate reports success.
                    If WriteLizenzZusatzUpdate(strLokalLizenzkey_, strLokalRegistrierkey_, objLizenzWebDetail.strLizenzkeyZusatz) = True Then
                        strLocalLizenzkeyZusatz = objLizenzWebDetail.strLizenzkeyZusatz
                    End If
                End If

                ' datPUBLizenzStichtag was set by UpdateWebStart, to either the license end date
                ' or one month back. A date in the past means the license is reactivated before
                ' the check below.
                If datPUBLizenzStichtag < Now() Then
                    objLizenzWebDetail = objRENBEDORService.ReAktivateLicense(strLokalName_, strLokalOrt_, strLokalLizenzkey_, strLokalRegistrierkey_)
                    If objLizenzWebDetail.strMeldung = "" Then
                        ' The new Freischaltkey is used in the following calls only if it was
                        ' stored locally. In that case the end of the window also moves to now.
                        If WriteLizenzUpdate(strLokalName_, strLokalOrt_, strLocalMachineID_, strLokalLizenzkey_, strLokalRegistrierkey_, objLizenzWebDetail.strFreischaltkey) = True Then
                            strLokalFreischaltkey_ = objLizenzWebDetail.strFreischaltkey
                            datStichdatum = Now()
                        End If
                    End If
                End If

                '-----------------------------------------------------------------
                ' Produktgruppe updaten
                '-----------------------------------------------------------------

                objCheckLizenzDetail = objRENBEDORService.CheckLizenz(datStichdatum, datLetztesStichdatum, strLokalName_, strLokalOrt_, strLocalMachineID_, strLokalLizenzkey_, strLokalRegistrierkey_, strLokalFreischaltkey_)

                ' A message from CheckLizenz ends the session with "NEIN". Otherwise the server's
                ' two dates replace the local window for the data request below.
                If objCheckLizenzDetail.strMeldung <> "" Then
                    strMeldung = Now() & " " & "Serverabfrage wurde mit der Meldung" & vbNewLine & vbNewLine & objCheckLizenzDetail.strMeldung & vbNewLine & vbNewLine & "beendet!" & vbNewLine & strMeldung
                    objRENBEDORService.UpdateEnde(strGUID, strClientInfoEncrypt("NEIN"), strClientInfoEncrypt(strMeldung))
                    Exit Function
                Else
                    datStichdatum = objCheckLizenzDetail.datStichdatum
                    datLetztesStichdatum = objCheckLizenzDetail.datLetztesStichdatum
                End If

            End If

            strMeldung = Now() & " " & "Serverabfrage wird gestartet" & vbNewLine & strMeldung

            strMeldung = Now() & " " & "Updates für den Zeitraum von " & datLetztesStichdatum & " bis " & datStichdatum & vbNewLine & strMeldung

            ' Without a license step (bolNurInhalt True), the window sent here is the one the
            ' caller passed in: the current time and GetLetzterStichtag of it.
            objUpdateWebDetail = objRENBEDORService.UpdateServerDaten(strLokalIDProduktgruppe_, datStichdatum, datLetztesStichdatum, strLokalName_, strLokalOrt_, strLocalMachineID_, strLokalLizenzkey_, strLokalRegistrierkey_, strLokalFreischaltkey_)
            If objUpdateWebDetail.strMeldung <> "" Then
                strMeldung = Now() & " " & "Serverabfrage wurde mit der Meldung" & vbNewLine & vbNewLine & objUpdateWebDetail.strMeldung & vbNewLine & vbNewLine & "beendet!" & vbNewLine & strMeldung
                objRENBEDORService.UpdateEnde(strGUID, strClientInfoEncrypt("NEIN"), strClientInfoEncrypt(strMeldung))
                Exit Function
            Else
                dsServerDaten = objUpdateWebDetail.dsServerDaten

                ' ***************************************************************************
                ' Datenabgleich
                ' ***************************************************************************
                Dim dsDataServerClient As DataSet
                Dim strMessage As String

                dsDataServerClient = New DataSet
                strMeldung = Now() & " " & "Lokaler Datenabgleich wurde gestartet" & vbNewLine & strMeldung
                ' MakeServerClientAbgleich fills dsDataServerClient from the server data. Only the
                ' exact reply "YES" counts as updates available; any other string takes the "LEER"
                ' branch.
                strMessage = MakeServerClientAbgleich(dsDataServerClient, dsServerDaten, strLokalIDProduktgruppe_, datStichdatum, datLetztesStichdatum, bolNurInhalt)
                If strMessage = "YES" Then
                    strMeldung = Now() & " " & "Es sind Updates verfügbar" & vbNewLine & strMeldung
                    strMeldung = Now() & " " & "Updates werden geschrieben" & vbNewLine & strMeldung
                    ' The open service object is passed in so that WriteUpdateServerClient can use
                    ' it. That is why this call must come before UpdateEnde and before the service
                    ' is disposed.
                    Call WriteUpdateServerClient(dsDataServerClient, strMeldung, objRENBEDORService, datStichdatum, datLetztesStichdatum, strLokalName_, strLokalOrt_, strLocalMachineID_, strLokalLizenzkey_, strLokalRegistrierkey_, strLokalFreischaltkey_, bolNurInhalt)
                    objAktivierung.bolNeueDaten = True
                    strMeldung = Now() & " " & "Updatevorgang beendet" & vbNewLine & strMeldung
                    objRENBEDORService.UpdateEnde(strGUID, strClientInfoEncrypt("JA"), strClientInfoEncrypt(strMeldung))
                Else
                    strMeldung = Now() & " " & "Es wurden keine Updates gefunden" & vbNewLine & strMeldung
                    strMeldung = Now() & " " & "Updatevorgang beendet" & vbNewLine & strMeldung
                    objRENBEDORService.UpdateEnde(strGUID, strClientInfoEncrypt("LEER"), strClientInfoEncrypt(strMeldung))
                    ' The Return below still runs the Finally block.
                    objRENBEDORService.Dispose()
                    objAktivierung.bolNeueDaten = False
                    Return objAktivierung
                End If
            End If

        Catch ex As Exception
            ' On any exception, "NEIN" is sent together with the log. The inner Try has no Catch,
            ' so an error from this UpdateEnde call is not suppressed.
            strMeldung = Now() & " " & "Fehler " & ex.Message & vbNewLine & strMeldung
            Try
                objRENBEDORService.UpdateEnde(strGUID, strClientInfoEncrypt("NEIN"), strClientInfoEncrypt(strMeldung))
            Finally
            End Try
        Finally
            objRENBEDORService.Dispose()
        End Try

        ' bolNeueDaten is True here only if the "YES" branch ran, and strMeldung of the structure
        ' is not set.
        Return objAktivierung

    End Function

    ''' <summary>
    ''' Runs one update session for a single-app license, using the same order as GetWebdatenAbo but
    ''' without a license-supplement step, a reactivation step or a bolNurInhalt switch. UpdateStart
    ''' always runs, so each session here has the identifier returned by the server. CheckAppLizenz
    ''' supplies the date that is sent as both ends of the window to UpdateServerDaten.
    ''' </summary>
    Private Function GetWebdatenEinzel(ByRef strMeldung As String, ByVal strLocalMachineID As String, ByVal strLocalName As String, ByVal strLocalOrt As String, ByVal strLocalLizenzkey As String, ByVal strLocalRegistrierkey As String, ByVal strLocalFreischaltkey As String) As Aktivierung

        Dim strGUID As String
        Dim strAbgleich As String
        Dim strUpdate As String
        Dim objUpdateWebServStart As UpdateWebServStart
        Dim objCheckAppLizenzDetail As CheckAppLizenzDetail
        Dim objRENBEDORService As RENBEDORService
        Dim dbdSoftwareVersionNeu As Double
        Dim dsServerDaten As DataSet
        Dim objUpdateWebDetail As UpdateWebDetail
        Dim objAktivierung As Aktivierung
        Dim strAppID As String

        strGUID = ""

        ' As in GetWebdatenAbo, every log line is prepended to the ByRef strMeldung.
        strMeldung = Now() & " " & "Updateabfrage wird gestartet" & vbNewLine & strMeldung

        strAppID = ""

        Dim strLokalName_ As String = strLocalName
        Dim strLokalOrt_ As String = strLocalOrt
        Dim strLokalLizenzkey_ As String = strLocalLizenzkey
        Dim strLokalRegistrierkey_ As String = strLocalRegistrierkey
        Dim strLokalFreischaltkey_ As String = strLocalFreischaltkey
        Dim strLocalMachineID_ As String = strLocalMachineID

        Try

            strMeldung = Now() & " " & "Verbindung mit dem RENBEDOR Server wird aufgenommen" & vbNewLine & strMeldung

            objRENBEDORService = New RENBEDORService()

            Dim dsClientInfo As DataSet
            Dim dtLocalClientinfo As DataTable

            '-----------------------------------------------------------------
            ' Update kann gestartet werden
            '-----------------------------------------------------------------

            dsClientInfo = New DataSet
            dsClientInfo.Tables.Add("ClientInfo")
            dsClientInfo.Tables("ClientInfo").Columns.Add("Name", GetType(String))
            dsClientInfo.Tables("ClientInfo").Columns.Add("Inhalt", GetType(String))
            dtLocalClientinfo = dsClientInfo.Tables("ClientInfo")
            ' The client information is built the same way as for product groups and sent with
            ' UpdateStart before anything else is checked.
            Call MakeOperatingSystemInformation(dtLocalClientinfo)
            objUpdateWebServStart = objRENBEDORService.UpdateStart(strLokalName_, strLokalOrt_, strLocalMachineID_, strLokalLizenzkey_, strLokalRegistrierkey_, strLokalFreischaltkey_, dsClientInfo)
            strGUID = objUpdateWebServStart.strIntern
            dsClientInfo.Dispose()

            dbdSoftwareVersionNeu = objRENBEDORService.CheckSoftware(1)

            ' A zero or negative version result skips the comparison. A newer server version
            ' aborts with "NEIN", and the returned Aktivierung keeps its default of False.
            If dbdSoftwareVersionNeu > 0 Then
                If dbdSoftwareVersionNeu > dblSoftwareVersion Then
                    strMeldung = Now() & " " & "Es wird eine neue Softwareversion benötigt!" & vbNewLine & strMeldung
                    objRENBEDORService.UpdateEnde(strGUID, strClientInfoEncrypt("NEIN"), strClientInfoEncrypt(strMeldung))
                    objRENBEDORService.Dispose()
                    Exit Function
                End If
            End If

            objCheckAppLizenzDetail = objRENBEDORService.CheckAppLizenz(strLokalName_, strLokalOrt_, strLocalMachineID_, strLokalLizenzkey_, strLokalRegistrierkey_, strLokalFreischaltkey_)

            ' Any message from CheckAppLizenz ends the session with "NEIN" before data is fetched.
            If objCheckAppLizenzDetail.strMeldung <> "" Then
                strMeldung = Now() & " " & "Serverabfrage wurde mit der Meldung" & vbNewLine & vbNewLine & objCheckAppLizenzDetail.strMeldung & vbNewLine & vbNewLine & "beendet!" & strMeldung
                objRENBEDORService.UpdateEnde(strGUID, strClientInfoEncrypt("NEIN"), strClientInfoEncrypt(strMeldung))
                Exit Function
            End If

            strMeldung = Now() & " " & "Serverabfrage wird gestartet" & vbNewLine & strMeldung

            strMeldung = Now() & " " & "Updates werden abgeholt" & vbNewLine & strMeldung

            ' strAppID has not changed since initialisation, and
            ' objCheckAppLizenzDetail.datStichdatum is passed both as the current date and as the
            ' last date.
            objUpdateWebDetail = objRENBEDORService.UpdateServerDaten(strAppID, objCheckAppLizenzDetail.datStichdatum, objCheckAppLizenzDetail.datStichdatum, strLokalName_, strLokalOrt_, strLocalMachineID_, strLokalLizenzkey_, strLokalRegistrierkey_, strLokalFreischaltkey_)

            If objUpdateWebDetail.strMeldung <> "" Then
                strMeldung = Now() & " " & "Serverabfrage wurde mit der Meldung" & vbNewLine & vbNewLine & objUpdateWebDetail.strMeldung & vbNewLine & vbNewLine & "beendet!" & strMeldung
                objRENBEDORService.UpdateEnde(strGUID, strClientInfoEncrypt("NEIN"), strClientInfoEncrypt(strMeldung))
                Exit Function
            End If

            dsServerDaten = objUpdateWebDetail.dsServerDaten

            ' ***************************************************************************
            ' Datenabgleich
            ' ***************************************************************************
            Dim dsDataServerClient As DataSet
            Dim strMessage As String

            strMeldung = Now() & " " & "Lokaler Datenabgleich wurde gestartet" & vbNewLine & strMeldung
            dsDataServerClient = New DataSet
            ' Only the server data is passed here. The reply "YES" is again the only value that
            ' leads to writing.
            strMessage = MakeAppServerClientAbgleich(dsDataServerClient, dsServerDaten)
            If strMessage = "YES" Then
                strMeldung = Now() & " " & "Es sind Updates verfügbar" & vbNewLine & strMeldung
                strMeldung = Now() & " " & "Updates werden geschrieben" & vbNewLine & strMeldung
                ' The service object stays open for WriteUpdateAppServerClient. UpdateEnde "JA"
                ' follows only after the write returns.
                Call WriteUpdateAppServerClient(dsDataServerClient, strMeldung, objRENBEDORService, strLokalName_, strLokalOrt_, strLocalMachineID_, strLokalLizenzkey_, strLokalRegistrierkey_, strLokalFreischaltkey_)
                objAktivierung.bolNeueDaten = True
                strMeldung = Now() & " " & "Updatevorgang beendet" & vbNewLine & strMeldung
                objRENBEDORService.UpdateEnde(strGUID, strClientInfoEncrypt("JA"), strClientInfoEncrypt(strMeldung))
            Else
                strMeldung = Now() & " " & "Es wurden keine Updates gefunden" & vbNewLine & strMeldung
                objRENBEDORService.UpdateEnde(strGUID, strClientInfoEncrypt("LEER"), strClientInfoEncrypt(strMeldung))
                objAktivierung.bolNeueDaten = False
            End If

            ' The comparison data set is disposed only on the normal path. An exception skips this
            ' line.
            dsDataServerClient.Dispose()

        Catch ex As Exception
            ' The error path mirrors GetWebdatenAbo: it logs the exception, sends "NEIN", and lets
            ' the outer Finally dispose the service.
            strMeldung = Now() & " " & "Fehler  " & ex.Message & vbNewLine & strMeldung
            Try
                objRENBEDORService.UpdateEnde(strGUID, strClientInfoEncrypt("NEIN"), strClientInfoEncrypt(strMeldung))
            Finally
            End Try
        Finally
            objRENBEDORService.Dispose()
        End Try

        Return objAktivierung

    End Function

End Module
