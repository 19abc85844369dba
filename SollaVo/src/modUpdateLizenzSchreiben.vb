' Writes licence data back to the staLizenzen table over an OleDb connection opened from
' strConnectionWrite. Each public function looks up one licence row with a parameterised query,
' changes fields on it in memory, and saves it through an adapter whose commands come from an
' OleDbCommandBuilder over the unfiltered table query. Each returns True only when a matching row
' was found and the save completed; a failure while connecting or writing returns False.
Option Strict Off
Option Explicit On 

Imports System.Data.OleDb

Module modUpdateLizenzSchreiben
	
	Private Structure WriteClient
		Dim strMeldung As String
		Dim strIDIndex As String
	End Structure
	
	''' <summary>
	''' Sets Freischaltung to strFreischaltkey and FreischaltungAm to the current time on the first
	''' licence whose Name, Ort, Lizenzkey and Registrierung all match; any further matching rows
	''' are left as they are.
	''' </summary>
	Public Function WriteLizenzUpdate(ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As Boolean
		Dim strSQL As String
		Dim cnConnection As OleDbConnection
		Dim cdCommandUp As OleDbDataAdapter
		Dim cmCommand As OleDbCommand
		Dim cdCommandAktUp As OleDbCommandBuilder
		Dim dtLizenzen As DataTable
		Dim drRow As DataRow
		
		Dim bolReturn As Boolean
		bolReturn = False
		
		' Verbindung 黚er Connectionstring aufbauen
		Try
			cnConnection = New OleDbConnection(strConnectionWrite)
			cnConnection.Open()
		Catch eError As Exception
			' Exit Function leaves before the function name is assigned, so a failed connection
			' returns False.
			Exit Function
		End Try
		Try
			' Lizenz ermitteln
			dtLizenzen = New DataTable
			strSQL = "SELECT IDLizenzen, Freischaltung, FreischaltungAm"
			strSQL = strSQL & " FROM staLizenzen"
			' OleDb binds "?" placeholders by position, so the four AddWithValue calls below must
			' stay in the order of this WHERE clause. A Nothing argument is sent as an empty
			' string.
			strSQL = strSQL & " WHERE Name=? AND Ort=? AND Lizenzkey=? AND Registrierung=?"
			cmCommand = New OleDbCommand(strSQL, cnConnection)
			cmCommand.Parameters.AddWithValue("Name", If(strName, String.Empty))
			cmCommand.Parameters.AddWithValue("Ort", If(strOrt, String.Empty))
			cmCommand.Parameters.AddWithValue("Lizenzkey", If(strLizenzkey, String.Empty))
			cmCommand.Parameters.AddWithValue("Registrierung", If(strRegistrierkey, String.Empty))
			cdCommandUp = New OleDbDataAdapter(cmCommand)
			cdCommandUp.Fill(dtLizenzen)
			If dtLizenzen.Rows.Count > 0 Then
				drRow = dtLizenzen.Rows(0)
				drRow.BeginEdit()
				drRow.Item("Freischaltung") = strFreischaltkey
				' Fill leaves loaded rows Unchanged, so this edit puts the row into the Modified
				' state, and Update below issues an UPDATE for it.
				drRow.Item("FreischaltungAm") = Now
				drRow.EndEdit()
				
				' Die Bef黣ungen zum Command hinzuf黣en und akzeptieren
				strSQL = "SELECT IDLizenzen, Freischaltung, FreischaltungAm"
				strSQL = strSQL & " FROM staLizenzen"
				' The builder generates its commands from this SELECT, which names the same three
				' columns as the filtered query, so the table filled above fits them.
				cdCommandUp = New OleDbDataAdapter(strSQL, cnConnection)
				cdCommandAktUp = New OleDbCommandBuilder(cdCommandUp)
				cdCommandUp.InsertCommand = cdCommandAktUp.GetInsertCommand
				cdCommandUp.UpdateCommand = cdCommandAktUp.GetUpdateCommand
				
				cdCommandUp.Update(dtLizenzen)
				dtLizenzen.AcceptChanges()
				
				cdCommandAktUp.Dispose()
				cdCommandUp.Dispose()
				bolReturn = True
			Else
				bolReturn = False
			End If
		Catch eError As Exception
			' The Finally block still runs after this Exit Function, closing and disposing the
			' connection, and the result stays False.
			Exit Function
		Finally
			' Update beenden
			If Not cdCommandAktUp Is Nothing Then cdCommandAktUp.Dispose()
			If Not cdCommandUp Is Nothing Then cdCommandUp.Dispose()
			' Verbindung schliessen und freigeben
			cnConnection.Close()
			cnConnection.Dispose()
		End Try
		WriteLizenzUpdate = bolReturn
	End Function
	
	''' <summary>
	''' Stores strLizenzkeyZusatz in LizenzkeyZusatz of the first licence matching Lizenzkey and
	''' Registrierung, using the same load, edit and save steps as WriteLizenzUpdate. When no row
	''' matches, bolReturn stays False.
	''' </summary>
	Public Function WriteLizenzZusatzUpdate(ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strLizenzkeyZusatz As String) As Boolean
		Dim strSQL As String
		Dim cnConnection As OleDbConnection
		Dim cdCommandUp As OleDbDataAdapter
		Dim cmCommand As OleDbCommand
		Dim cdCommandAktUp As OleDbCommandBuilder
		Dim dtLizenzen As DataTable
		Dim drRow As DataRow
		
		Dim bolReturn As Boolean
		bolReturn = False
		
		' Verbindung 黚er Connectionstring aufbauen
		Try
			cnConnection = New OleDbConnection(strConnectionWrite)
			cnConnection.Open()
		Catch eError As Exception
			Exit Function
		End Try
		Try
			' Lizenz ermitteln
			dtLizenzen = New DataTable
			strSQL = "SELECT IDLizenzen, LizenzkeyZusatz"
			strSQL = strSQL & " FROM staLizenzen"
			strSQL = strSQL & " WHERE Lizenzkey=? AND Registrierung=?"
			cmCommand = New OleDbCommand(strSQL, cnConnection)
			' Parameter order must match the two positional placeholders in the WHERE clause.
			cmCommand.Parameters.AddWithValue("Lizenzkey", If(strLizenzkey, String.Empty))
			cmCommand.Parameters.AddWithValue("Registrierung", If(strRegistrierkey, String.Empty))
			cdCommandUp = New OleDbDataAdapter(cmCommand)
			cdCommandUp.Fill(dtLizenzen)
			If dtLizenzen.Rows.Count > 0 Then
				drRow = dtLizenzen.Rows(0)
				drRow.BeginEdit()
				drRow.Item("LizenzkeyZusatz") = strLizenzkeyZusatz
				drRow.EndEdit()
				
				' Die Bef黣ungen zum Command hinzuf黣en und akzeptieren
				strSQL = "SELECT IDLizenzen, LizenzkeyZusatz"
				strSQL = strSQL & " FROM staLizenzen"
				cdCommandUp = New OleDbDataAdapter(strSQL, cnConnection)
				cdCommandAktUp = New OleDbCommandBuilder(cdCommandUp)
				cdCommandUp.InsertCommand = cdCommandAktUp.GetInsertCommand
				cdCommandUp.UpdateCommand = cdCommandAktUp.GetUpdateCommand
				
				cdCommandUp.Update(dtLizenzen)
				dtLizenzen.AcceptChanges()
				
				cdCommandAktUp.Dispose()
				cdCommandUp.Dispose()
				bolReturn = True
			End If
		Catch eError As Exception
			Exit Function
		Finally
			' Update beenden
			If Not cdCommandAktUp Is Nothing Then cdCommandAktUp.Dispose()
			If Not cdCommandUp Is Nothing Then cdCommandUp.Dispose()
			' Verbindung schliessen und freigeben
			cnConnection.Close()
			cnConnection.Dispose()
		End Try
		WriteLizenzZusatzUpdate = bolReturn
	End Function
End Module
