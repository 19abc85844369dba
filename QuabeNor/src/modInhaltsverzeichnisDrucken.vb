''' <summary>
''' Assigns running print positions (IDPos) to the rows of a structure table for one product group,
''' which orders a printable table of contents. MakeDruckInhaltsverzeichnis reads the group's
''' IDBaumArt from dtProduktgruppen. TreeFillDetail then numbers the structure rows (IDQuelle 1)
''' either flat or as a tree, followed by the article-group rows (IDQuelle 2). A single counter
''' passed ByRef carries the position through every step, so the order of the calls decides the
''' numbering. Rows are changed in place in dtStrukturAnzeige.
''' </summary>
Module modInhaltsverzeichnisDrucken
  Public Sub MakeDruckInhaltsverzeichnis(ByRef dtStrukturAnzeige As DataTable, ByVal strAktIDProduktgruppe As String)
    Dim rowProduktgruppe As DataRow
    Dim intIDINTProduktgruppe As Int16 = 0
    Dim intIDBaumArt As Int16 = 0
    Dim strProduktgruppe As String = ""
    Dim strIDProduktgruppe As String = ""

    ' Each matching row is handled on its own, and TreeFillDetail starts a fresh counter each
    ' time.
    For Each rowProduktgruppe In dtProduktgruppen.Select("IDProduktgruppe='" & strAktIDProduktgruppe & "'", "IDINTProduktgruppe")
      intIDINTProduktgruppe = 0
      intIDBaumArt = 0
      strProduktgruppe = ""
      strIDProduktgruppe = ""
      If Not IsDBNull(rowProduktgruppe("IDINTProduktgruppe")) Then
        intIDINTProduktgruppe = rowProduktgruppe("IDINTProduktgruppe")
      End If
      If Not IsDBNull(rowProduktgruppe("IDBaumArt")) Then
        intIDBaumArt = rowProduktgruppe("IDBaumArt")
      End If
      If Not IsDBNull(rowProduktgruppe("Bezeichnung")) Then
        strProduktgruppe = rowProduktgruppe("Bezeichnung")
      End If
      If Not IsDBNull(rowProduktgruppe("IDProduktgruppe")) Then
        strIDProduktgruppe = rowProduktgruppe("IDProduktgruppe")
      End If

      TreeFillDetail(dtStrukturAnzeige, intIDBaumArt, strProduktgruppe, strIDProduktgruppe)
    Next
  End Sub

  Private Sub TreeFillDetail( _
    ByRef dtStrukturAnzeige As DataTable, _
    ByVal intIDBaumArt As Int16, _
    ByVal strProduktgruppe As String, _
    ByVal strIDProduktgruppe As String)
    Dim intPos As Long = 0
    ' Any other IDBaumArt, including the 0 that stands in for DBNull, leaves the table untouched.
    Select Case intIDBaumArt
      Case 1
        NodeFillStruktur(dtStrukturAnzeige, "0", intPos, strIDProduktgruppe)
        ' Top-level article groups have the product group's ID as their parent, so that ID serves
        ' as the starting key. Their positions continue after the structure rows.
        NodeFillArtikelgruppen(dtStrukturAnzeige, strIDProduktgruppe, intPos, strIDProduktgruppe)
      Case 2
        NodeFillFrei(dtStrukturAnzeige, "0", intPos, strIDProduktgruppe)
        NodeFillArtikelgruppen(dtStrukturAnzeige, strIDProduktgruppe, intPos, strIDProduktgruppe)
    End Select
  End Sub

  ''' <summary>
  ''' strSelect is ignored here: all IDQuelle 1 rows of the group are numbered in NUMMER order,
  ''' whatever their nesting. The counter rises before the IDArt check, so rows of other kinds use
  ''' up a number without receiving one. Example: IDArt 1, 9, 4 gives positions 1, none, 3.
  ''' </summary>
  Private Sub NodeFillStruktur(ByRef dtStrukturAnzeige As DataTable, ByVal strSelect As String, ByRef intPos As Long, ByVal strIDProduktgruppe As String)
    Dim row As DataRow
    Dim rows() As DataRow
    Dim intCount As Int32
    Dim strTypeEB As String

    strTypeEB = ""

    rows = dtStrukturAnzeige.Select("IDQuelle = 1 AND IDProduktgruppe='" & strIDProduktgruppe & "'", "NUMMER")
    intCount = 0
    Do While intCount < rows.Length
      row = rows(intCount)
      intPos += 1
      Select Case row("IDArt")
        Case 1
          row("IDPos") = intPos
          strTypeEB = "EB1"
        Case 2
          row("IDPos") = intPos
          strTypeEB = "EB2"
        Case 3
          row("IDPos") = intPos
          strTypeEB = "EB3"
        Case 4
          If strTypeEB = "EB3" Then
            row("IDPos") = intPos
          Else
            row("IDPos") = intPos
          End If
        Case 5
          Select Case strTypeEB
            Case "EB1"
              row("IDPos") = intPos
            Case "EB2"
              row("IDPos") = intPos
            Case "EB3"
              row("IDPos") = intPos
          End Select
      End Select
      intCount += 1
    Loop
  End Sub

  ''' <summary>
  ''' Depth-first walk: each row is numbered before its children, which are selected by
  ''' IDStrukturParent and sorted by Sortierung, then Titel. The start key "0" selects the top
  ''' level. Rows of other IDArt get no number, but their children are still visited.
  ''' </summary>
  Private Sub NodeFillFrei(ByRef dtStrukturAnzeige As DataTable, ByVal strSelect As String, ByRef intPos As Long, ByVal strIDProduktgruppe As String)
    Dim row As DataRow
    Dim rows() As DataRow
    Dim intCount As Int32

    rows = dtStrukturAnzeige.Select("IDQuelle = 1 AND IDStrukturParent='" & strSelect & "' AND IDProduktgruppe='" & strIDProduktgruppe & "'", "Sortierung, Titel")
    intCount = 0
    Do While intCount < rows.Length
      row = rows(intCount)
      Select Case row("IDArt")
        Case 1
          intPos += 1
          row("IDPos") = intPos
        Case 2, 3
          intPos += 1
          row("IDPos") = intPos
        Case 4
          intPos += 1
          row("IDPos") = intPos
      End Select

      NodeFillFrei(dtStrukturAnzeige, row("IDStruktur"), intPos, strIDProduktgruppe)
      intCount += 1
    Loop
  End Sub

  ''' <summary>
  ''' Numbers each article-group folder (IDArt 1) first, then its sub-folders recursively, then its
  ''' own items (IDArt 4) sorted by Titel, descending when OrdnungDESC is True. Example: folder F
  ''' holds sub-folder G with item x, plus items a and b. The result is F=1, G=2, x=3, a=4, b=5.
  ''' </summary>
  Private Sub NodeFillArtikelgruppen(ByRef dtStrukturAnzeige As DataTable, ByVal strSelect As String, ByRef intPos As Long, ByVal strIDProduktgruppe As String)
    Dim row As DataRow
    Dim rows() As DataRow
    Dim intCount As Int32
    Dim rowsChild() As DataRow
    Dim rowChild As DataRow
    Dim intCountChild As Int32
    Dim boolOrdnungDESC As Boolean
    Dim strOrdnung As String

    rows = dtStrukturAnzeige.Select("IDQuelle = 2 AND IDArt = 1 AND IDStrukturParent='" & strSelect & "' AND IDProduktgruppe='" & strIDProduktgruppe & "'", "Sortierung, Titel")
    intCount = 0
    Do While intCount < rows.Length
      row = rows(intCount)
      intPos += 1
      row("IDPos") = intPos

      NodeFillArtikelgruppen(dtStrukturAnzeige, row("IDStruktur"), intPos, strIDProduktgruppe)

      boolOrdnungDESC = False
      If Not IsDBNull(row("OrdnungDESC")) Then
        If row("OrdnungDESC") = True Then
          boolOrdnungDESC = True
        End If
      End If
      If boolOrdnungDESC Then
        strOrdnung = "Titel DESC"
      Else
        strOrdnung = "Titel ASC"
      End If
      rowsChild = dtStrukturAnzeige.Select("IDQuelle = 2 AND IDArt = 4 AND IDStrukturParent='" & row("IDStruktur") & "' AND IDProduktgruppe='" & strIDProduktgruppe & "'", strOrdnung)
      intCountChild = 0
      Do While intCountChild < rowsChild.Length
        rowChild = rowsChild(intCountChild)
        intPos += 1
        rowChild("IDPos") = intPos
        ' Numbered items are recoded to 7 and folders to 6. A second run therefore finds no IDArt
        ' 1 or 4 rows in this source and numbers nothing.
        rowChild("IDArt") = 7
        intCountChild += 1
      Loop

      row("IDArt") = 6
      intCount += 1
    Loop
  End Sub
End Module
