' Merges the vgProduktgruppe rows of an incoming DataSet into the database table of the same name
' over strConnectionWrite. The whole table is loaded into memory, and each incoming row is matched
' on the two ID columns and either copied over an existing row or added as a new one. An adapter
' with command-builder commands then writes those updates and inserts back.
Option Strict Off
Option Explicit On 

Imports System.Data.OleDb

Module modUpdateProduktgruppenSchreiben
	
	''' <summary>
	''' Returns True after a completed save, and False if connecting fails or any exception occurs.
	''' Database rows with no counterpart in dsUpdate stay untouched, since nothing is deleted. The
	''' dsUpdate table must contain every column of the SELECT by name.
	''' </summary>
	Public Function WriteProduktgruppenUpdate(ByRef dsUpdate As DataSet) As Boolean
		Dim strSQL As String
		Dim cnConnection As OleDbConnection
		Dim cdCommandUp As OleDbDataAdapter
		Dim cmCommand As OleDbCommand
		Dim cdCommandAktUp As OleDbCommandBuilder
		Dim dtProduktgruppe As DataTable
		Dim drRow As DataRow
		Dim drRowKopf As DataRow
		Dim arrKopf As DataRow()
		Dim dcCol As DataColumn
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
			' Produktgruppe ermitteln
			dtProduktgruppe = New DataTable
			strSQL = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv" 
			strSQL = strSQL & " FROM vgProduktgruppe"
			cmCommand = New OleDbCommand(strSQL, cnConnection)
			cdCommandUp = New OleDbDataAdapter(cmCommand)
			cdCommandUp.Fill(dtProduktgruppe)
			cdCommandUp.Dispose()
			cmCommand.Dispose()
			
			' Zeilen durchsuchen, ob vorhanden oder nicht, wenn ja, Werte 黚ertragen
			For	Each drRowKopf In dsUpdate.Tables("vgProduktgruppe").Rows
				' The filter quotes IDProduktgruppe as text and leaves IDINTProduktgruppe unquoted
				' as a number. For example, an incoming row with "A" and 3 yields IDProduktgruppe
				' = 'A' AND IDINTProduktgruppe = 3, and only the first match is updated.
				arrKopf = dtProduktgruppe.Select("IDProduktgruppe = '" & drRowKopf.Item("IDProduktgruppe") & "' AND IDINTProduktgruppe = " & drRowKopf.Item("IDINTProduktgruppe"), "")
				If arrKopf.Length > 0 Then
					drRow = arrKopf(0)
					drRow.BeginEdit()
					For Each dcCol In dtProduktgruppe.Columns
						Select Case dcCol.ColumnName
							' The key columns are skipped because they already equal the values
							' used in the filter.
							Case "IDProduktgruppe", "IDINTProduktgruppe"
							Case Else
								drRow.Item(dcCol.ColumnName) = drRowKopf.Item(dcCol.ColumnName)
						End Select
					Next
					drRow.EndEdit()
				Else
					drRow = dtProduktgruppe.NewRow()
					drRow.BeginEdit()
					For Each dcCol In dtProduktgruppe.Columns
						drRow.Item(dcCol.ColumnName) = drRowKopf.Item(dcCol.ColumnName)
					Next
					drRow.EndEdit()
					' New rows enter the Added state and become INSERTs in Update, while edited
					' existing rows become UPDATEs.
					dtProduktgruppe.Rows.Add(drRow)
				End If
			Next
			
			
			' Die Bef黣ungen zum Command hinzuf黣en und akzeptieren
			strSQL = "SELECT IDProduktgruppe, IDINTProduktgruppe, Bezeichnung, Langtext, Sortierung, CD, Intern, nAktiv"
			strSQL = strSQL & " FROM vgProduktgruppe"
			cdCommandUp = New OleDbDataAdapter(strSQL, cnConnection)
			cdCommandAktUp = New OleDbCommandBuilder(cdCommandUp)
			cdCommandUp.InsertCommand = cdCommandAktUp.GetInsertCommand
			cdCommandUp.UpdateCommand = cdCommandAktUp.GetUpdateCommand
			
			' Update durchf黵en und beenden
			cdCommandUp.Update(dtProduktgruppe)
			dtProduktgruppe.AcceptChanges()
			bolReturn = True
			
			cdCommandAktUp.Dispose()
			cdCommandUp.Dispose()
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
		WriteProduktgruppenUpdate = bolReturn
	End Function
	
End Module
