Option Explicit On

''' <summary>
''' Die Knoten der Inhaltsbäume (Struktur, frei, Artikelgruppen, Einzelbezug, Verlauf), aus
''' frmInhalt hierher gelegt: frmInhalt und die Bäume des Hauptfensters füllen sich damit.
''' </summary>
Module modBaumKnoten

    ''' <summary>
    ''' Builds the structure tree of one product group from IDQuelle 1 rows, rebuilding nesting from
    ''' row order and IDArt alone. intAnzahl is ByRef and is incremented once per row, even for rows
    ''' that add no node. Its new value is the key of the node added, so keys stay unique across
    ''' several fill calls that share the same counter. The parameter strSelect is not read here.
    ''' </summary>
    Public Sub NodeFillStruktur(ByRef aktTreeNodeParent As Infragistics.Win.UltraWinTree.UltraTreeNode, ByVal strSelect As String, ByRef intAnzahl As Long, ByVal strIDProduktgruppe As String)


        ' Holds "EB1", "EB2" or "EB3" for the heading level built last. Only headings change it.
        ' It starts empty, which matters for documents and text entries that come before any
        ' heading.
        Dim strStelle As String = ""

        Dim selRow As DataRow()
        Dim aktRow As DataRow

        ' These hold the most recent node at each depth, from level 1 to level 4. A deeper row
        ' always attaches to whatever is stored for the level above it.
        Dim aktTreeNode1, aktTreeNode2, aktTreeNode3, aktTreeNode4 As Infragistics.Win.UltraWinTree.UltraTreeNode

        Dim intCounter As Integer

        ' Rows must come sorted by NUMMER. Each row is placed under the last node seen one level
        ' up, so the nesting follows row order rather than any parent column.
        selRow = dtPubInhaltsverzeichnis.Select("IDQuelle = 1 AND " &
                                                "IDProduktgruppe='" & strIDProduktgruppe & "'",
                                                "NUMMER")


        ' No matching rows means no iterations: the parent gets no children and intAnzahl stays
        ' unchanged.
        For intCounter = 0 To selRow.Length - 1

            aktRow = selRow(intCounter)

            ' The counter is raised before the node is added. For example, entering with intAnzahl
            ' 10, the first row's node gets key "11".
            intAnzahl = intAnzahl + 1

            ' IDArt 1 to 3 are heading levels and set strStelle to the level just built. IDArt 4
            ' (document) and 5 (text entry) leave strStelle unchanged, so consecutive ones share
            ' the same parent.
            Select Case aktRow("IDArt")
                ' A new level-1 heading replaces only aktTreeNode1. aktTreeNode2 and aktTreeNode3
                ' keep the nodes of the previous chapter until new level-2 and level-3 headings
                ' replace them.
                Case 1
                    aktTreeNode1 = aktTreeNodeParent.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode1
                        .Text = CStr(aktRow("NUMMER")) & " " & CStr(aktRow("Titel"))
                        ' Tag "0" marks a heading. Its DataKey is the bare IDStruktur, without the
                        ' file part that document nodes carry.
                        .Tag = "0"

                        .DataKey = aktRow("IDStruktur")

                        ' Turning off the control's own double-click action leaves the reaction to
                        ' code that reads Tag. The same setting is repeated on every node type.
                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        ' Level-1 headings and documents use 10 pt; level-2 and level-3 headings
                        ' use 8 pt. Bold is set to False explicitly on every node.
                        .Override.NodeAppearance.FontData.SizeInPoints = 10
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    End With

                    strStelle = "EB1"

                Case 2

                    ' Attaches to whatever aktTreeNode1 holds, that is, the most recent level-1
                    ' heading in row order.
                    aktTreeNode2 = aktTreeNode1.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode2
                        .Text = CStr(aktRow("NUMMER")) & " " & CStr(aktRow("Titel"))
                        .Tag = "0"
                        .DataKey = aktRow("IDStruktur")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 8
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    End With

                    strStelle = "EB2"

                Case 3

                    ' Attaches to the most recent level-2 node. That node can also be a text entry
                    ' added under "EB1" in Case 5, because that case overwrites aktTreeNode2.
                    aktTreeNode3 = aktTreeNode2.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode3
                        .Text = CStr(aktRow("NUMMER")) & " " & CStr(aktRow("Titel"))
                        .Tag = "0"
                        .DataKey = aktRow("IDStruktur")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 8
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    End With

                    strStelle = "EB3"

                Case 4

                    ' A document sits under the last level-3 heading only if a level-3 heading was
                    ' the last heading row. Any other value, including "EB1" or the initial empty
                    ' string, puts it under the last level-2 node.
                    If strStelle = "EB3" Then
                        ' Example: NUMMER rows 1, 1.1, 1.1.1 and then a document put the document
                        ' under 1.1.1. The rows 1, 1.1 and then a document put it under 1.1.
                        aktTreeNode4 = aktTreeNode3.Nodes.Add(intAnzahl.ToString)

                        With aktTreeNode4
                            ' Document text is trimmed, so an empty NUMMER does not leave a
                            ' leading space. Heading text is not trimmed.
                            .Text = Trim(CStr(aktRow("NUMMER")) & " " & CStr(aktRow("Titel")))

                            ' LIJ and LIN record LizenzOK. Both open the same PDF in
                            ' tvDoubleClickRVERVS.
                            If aktRow("LizenzOK") = True Then
                                .Tag = "LIJ"
                            Else
                                .Tag = "LIN"
                            End If

                            ' The DataKey "IDStruktur|DateiDatei" is the value handed to OpenPDF
                            ' and searched by CheckPurple. Keep both parts and the separator.
                            .DataKey = aktRow("IDStruktur") & "|" & aktRow("DateiDatei")

                            .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                            .Override.NodeAppearance.FontData.SizeInPoints = 10
                            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                            ' Indices 3 and 4 point into ImageListTreeView1: picDocument16 and
                            ' picDocumentDelete16.
                            .Override.NodeAppearance.Image = 3
                            ' The selected image is set to the same index, so the icon does not
                            ' change when the node is selected.
                            .Override.SelectedNodeAppearance.Image = 3

                            ' The markers are applied in order, so each later one overrides the
                            ' colour of the earlier. New (RGB 226,250,226) is replaced by changed
                            ' (226,226,250), and both by withdrawn (250,226,226).
                            If IsDBNull(aktRow("neu")) = False Then
                                ' DBNull is checked before the comparison, so a NULL flag counts
                                ' as not set.
                                If aktRow("neu") = True Then
                                    ' Only BackColor is changed. A document with none of the three
                                    ' flags keeps the tree's default background.
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                End If
                            End If

                            If IsDBNull(aktRow("geaendert")) = False Then
                                If aktRow("geaendert") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                                End If
                            End If

                            If IsDBNull(aktRow("geloescht")) = False Then
                                If aktRow("geloescht") = True Then
                                    ' Appending "Ex" produces the tags LIJEx and LINEx. The
                                    ' double-click handler matches these to show the withdrawal
                                    ' notice before opening.
                                    .Tag &= "Ex"
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                    .Override.NodeAppearance.Image = 4
                                    .Override.SelectedNodeAppearance.Image = 4
                                End If
                            End If

                        End With

                    Else
                        ' This branch repeats the node setup of the level-3 branch, only with
                        ' aktTreeNode2 as parent. A change to Tag, DataKey, images or colours has
                        ' to be made in both branches, and in the document code of NodeFillFrei
                        ' and NodeFillArtikelgruppen too.
                        aktTreeNode4 = aktTreeNode2.Nodes.Add(intAnzahl.ToString)

                        With aktTreeNode4
                            .Text = Trim(CStr(aktRow("NUMMER")) & " " & CStr(aktRow("Titel")))

                            If aktRow("LizenzOK") = True Then
                                .Tag = "LIJ"
                            Else
                                .Tag = "LIN"
                            End If
                            ' Same "IDStruktur|DateiDatei" form as in the level-3 branch, so the
                            ' handlers treat documents under both parents alike.
                            .DataKey = aktRow("IDStruktur") & "|" & aktRow("DateiDatei")

                            .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                            .Override.NodeAppearance.FontData.SizeInPoints = 10
                            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                            .Override.NodeAppearance.Image = 3
                            .Override.SelectedNodeAppearance.Image = 3

                            If IsDBNull(aktRow("neu")) = False Then
                                If aktRow("neu") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                End If
                            End If

                            If IsDBNull(aktRow("geaendert")) = False Then
                                If aktRow("geaendert") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                                End If
                            End If

                            If IsDBNull(aktRow("geloescht")) = False Then
                                If aktRow("geloescht") = True Then
                                    ' Gives "LIJEx" or "LINEx", as in the level-3 branch.
                                    .Tag &= "Ex"
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                    .Override.NodeAppearance.Image = 4
                                    .Override.SelectedNodeAppearance.Image = 4
                                End If
                            End If

                        End With

                    End If

                Case 5
                    ' A text entry goes one level below the last heading: under level 1 after
                    ' "EB1", level 2 after "EB2", level 3 after "EB3". Before any heading, no node
                    ' is added.
                    Select Case strStelle
                        Case "EB1"
                            ' This overwrites aktTreeNode2 with the text entry. While strStelle
                            ' stays "EB1", a following document is added beneath this entry, and
                            ' so is a level-3 heading.
                            aktTreeNode2 = aktTreeNode1.Nodes.Add(intAnzahl.ToString)
                            ' The text-entry setup is shared by all three levels through
                            ' EBKnotenSetzen. Only the parent and the holder variable differ.
                            EBKnotenSetzen(aktTreeNode2, aktRow)
                        Case "EB2"
                            aktTreeNode3 = aktTreeNode2.Nodes.Add(intAnzahl.ToString)
                            EBKnotenSetzen(aktTreeNode3, aktRow)
                        Case "EB3"
                            aktTreeNode4 = aktTreeNode3.Nodes.Add(intAnzahl.ToString)
                            EBKnotenSetzen(aktTreeNode4, aktRow)
                    End Select
            End Select


        Next

    End Sub


    ''' <summary>
    ''' Builds the free tree recursively: each call adds the direct children of the IDStruktur
    ''' passed in strSelect, and recurses under each child. intAnzahl is shared by ByRef across all
    ''' levels and is raised only for IDArt 1 to 4, so keys stay unique within the whole tree.
    ''' </summary>
    Public Sub NodeFillFrei(ByRef aktTreeNodeParent As Infragistics.Win.UltraWinTree.UltraTreeNode, ByVal strSelect As String, ByRef intAnzahl As Long, ByVal strIDProduktgruppe As String)


        ' A local per call, so the recursion cannot overwrite the node the caller is working with.
        ' It starts as Nothing in every call.
        Dim aktTreeNode1 As Infragistics.Win.UltraWinTree.UltraTreeNode = Nothing

        Dim aktRow As DataRow

        ' Depth-first: each row is added, then its children are fetched by IDStrukturParent = its
        ' IDStruktur. The first call passes "0" for the top level. Siblings are ordered by
        ' Sortierung, then Titel.
        For Each aktRow In dtPubInhaltsverzeichnis.Select("IDQuelle = 1 AND " &
                                                          "IDStrukturParent='" & strSelect & "' AND " &
                                                          "IDProduktgruppe='" & strIDProduktgruppe & "'",
                                                          "Sortierung, Titel")

            ' There is no case for IDArt 5, so text entries get no node in the free tree. Their
            ' children are still fetched, with the parent described in the comment at the
            ' recursion.
            Select Case aktRow.Item("IDArt")
                Case 1
                    intAnzahl = intAnzahl + 1
                    aktTreeNode1 = aktTreeNodeParent.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode1
                        ' Trim removes the separating space when NUMMER is empty, for example "" &
                        ' " " & "Titel" gives "Titel".
                        .Text = Trim((aktRow.Item("NUMMER") & " " & aktRow.Item("Titel")))
                        .Tag = "0"
                        .DataKey = aktRow.Item("IDStruktur")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 10
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    End With

                ' Level-2 and level-3 headings look the same here. Their depth comes only from
                ' IDStrukturParent, not from IDArt.
                Case 2, 3
                    intAnzahl = intAnzahl + 1
                    aktTreeNode1 = aktTreeNodeParent.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode1
                        .Text = Trim((aktRow.Item("NUMMER") & " " & aktRow.Item("Titel")))
                        .Tag = "0"
                        .DataKey = aktRow.Item("IDStruktur")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 8
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    End With

                Case 4
                    intAnzahl = intAnzahl + 1
                    aktTreeNode1 = aktTreeNodeParent.Nodes.Add(intAnzahl.ToString)

                    With aktTreeNode1
                        .Text = Trim(CStr(aktRow.Item("NUMMER")) & " " & CStr(aktRow.Item("Titel")))
                        If aktRow.Item("LizenzOK") = True Then
                            .Tag = "LIJ"
                        Else
                            .Tag = "LIN"
                        End If
                        ' Same "IDStruktur|DateiDatei" form as in the structure tree.
                        .DataKey = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")

                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                        .Override.NodeAppearance.FontData.SizeInPoints = 10
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                        .Override.NodeAppearance.Image = 3
                        .Override.SelectedNodeAppearance.Image = 3

                        If IsDBNull(aktRow("neu")) = False Then
                            If aktRow("neu") = True Then
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                            End If
                        End If

                        If IsDBNull(aktRow("geaendert")) = False Then
                            If aktRow("geaendert") = True Then
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                            End If
                        End If

                        If IsDBNull(aktRow("geloescht")) = False Then
                            If aktRow("geloescht") = True Then
                                .Tag &= "Ex"
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                .Override.NodeAppearance.Image = 4
                                .Override.SelectedNodeAppearance.Image = 4
                            End If
                        End If

                    End With

            End Select

            ' The recursion runs for every row, using aktTreeNode1 as the parent. For an IDArt
            ' outside 1 to 4, no node is created and aktTreeNode1 still holds the previous
            ' sibling's node.
            Call NodeFillFrei(aktTreeNode1, CStr(aktRow.Item("IDStruktur")), intAnzahl, strIDProduktgruppe)


        Next

    End Sub

    ''' <summary>
    ''' Builds the article-group tree: each IDArt 1 group gets a node, then its subgroups are added
    ''' recursively, then the IDArt 4 documents directly under it. intAnzahl is shared by ByRef, so
    ''' keys run in insertion order across all levels. bolLegende is only passed on to the recursive
    ''' call.
    ''' </summary>
    Public Sub NodeFillArtikelgruppen(ByRef aktTreeNodeParent As Infragistics.Win.UltraWinTree.UltraTreeNode, ByVal strSelect As String, ByRef intAnzahl As Long, ByVal strIDProduktgruppe As String, Optional ByVal bolLegende As Boolean = False)

        ' Locals per call, so the recursion does not disturb the caller's group node or document
        ' node.
        Dim aktTreeNode1, aktTreeNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode

        Dim bolOrderDesc As Boolean
        Dim strOrderBy As String

        ' IDQuelle 2 rows are article groups (IDArt 1) and their documents (IDArt 4). The first
        ' call passes the product-group ID as strSelect, so top-level groups have IDStrukturParent
        ' equal to that ID.
        For Each aktDataRow As DataRow In dtPubInhaltsverzeichnis.Select("IDQuelle = 2 AND " &
                                                                         "IDArt = 1 AND " &
                                                                         "IDStrukturParent='" & strSelect & "' AND " &
                                                                         "IDProduktgruppe='" & strIDProduktgruppe & "'",
                                                                         "Sortierung, Titel")

            ' Example of key order: a group with two subgroups of one document each, plus two
            ' documents of its own, gets keys in the order group, subgroup 1, its document,
            ' subgroup 2, its document, and then the group's two documents.
            intAnzahl = intAnzahl + 1

            aktTreeNode1 = aktTreeNodeParent.Nodes.Add(intAnzahl.ToString)

            With aktTreeNode1
                .Text = Trim(CStr((aktDataRow.Item("NUMMER") & " " & aktDataRow.Item("Titel"))))
                .Tag = "0"
                .DataKey = aktDataRow("IDStruktur")

                .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                .Override.NodeAppearance.FontData.SizeInPoints = 10
                .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]

            End With

            ' Subgroups are added before this group's own documents. Documents therefore always
            ' appear below the subgroups.
            Call NodeFillArtikelgruppen(aktTreeNode1, CStr(aktDataRow.Item("IDStruktur")), intAnzahl, strIDProduktgruppe, bolLegende)

            ' Reset for every group. The variable lives across iterations, so without this a DESC
            ' group would also reverse the documents of every later sibling.
            bolOrderDesc = False

            ' OrdnungDESC True reverses this group's documents to Titel descending. DBNull or
            ' False keeps ascending.
            If IsDBNull(aktDataRow.Item("OrdnungDESC")) = False Then
                If aktDataRow.Item("OrdnungDESC") = True Then
                    bolOrderDesc = True
                End If
            End If

            If bolOrderDesc = True Then
                strOrderBy = "Titel DESC"
            Else
                strOrderBy = "Titel ASC"
            End If

            ' Only documents directly under this group are selected. Those of subgroups were
            ' already added by the recursive call above.
            For Each dataRow2 As DataRow In dtPubInhaltsverzeichnis.Select("IDQuelle = 2 AND " &
                                                                          "IDArt = 4 AND " &
                                                                          "IDStrukturParent='" & aktDataRow.Item("IDStruktur") & "' AND " &
                                                                          "IDProduktgruppe='" & strIDProduktgruppe & "'",
                                                                          strOrderBy)

                intAnzahl = intAnzahl + 1

                aktTreeNode2 = aktTreeNode1.Nodes.Add(intAnzahl.ToString)

                With aktTreeNode2

                    .Text = Trim(CStr(dataRow2.Item("NUMMER")) & " " & CStr(dataRow2.Item("Titel")))

                    If dataRow2.Item("LizenzOK") = True Then
                        .Tag = "LIJ"
                    Else
                        .Tag = "LIN"
                    End If

                    ' Same "IDStruktur|DateiDatei" form as in the structure and free trees.
                    .DataKey = dataRow2.Item("IDStruktur") & "|" & dataRow2.Item("DateiDatei")

                    .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

                    .Override.NodeAppearance.FontData.SizeInPoints = 10
                    .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]
                    .Override.NodeAppearance.Image = 3
                    .Override.SelectedNodeAppearance.Image = 3

                    If IsDBNull(dataRow2.Item("neu")) = False Then
                        If dataRow2.Item("neu") = True Then
                            .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                        End If
                    End If

                    If IsDBNull(dataRow2.Item("geaendert")) = False Then
                        If dataRow2.Item("geaendert") = True Then
                            .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                        End If
                    End If

                    If IsDBNull(dataRow2.Item("geloescht")) = False Then
                        If dataRow2.Item("geloescht") = True Then
                            .Tag &= "Ex"
                            .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                            .Override.NodeAppearance.Image = 4
                            .Override.SelectedNodeAppearance.Image = 4
                        End If
                    End If

                End With

            Next

        Next

    End Sub

    ''' <summary>
    ''' Builds a flat, title-sorted list under the given parent. Entries are not nested even if they
    ''' carry structure levels.
    ''' </summary>
    Public Sub NodeFillEinzel(ByRef aktTreeNodeParent As Infragistics.Win.UltraWinTree.UltraTreeNode,
                               ByRef aktDataTable As DataTable,
                               ByVal intArt As Short,
                               ByRef intAnzahl As Long)

        Dim aktRow As DataRow

        Dim bolDocChanged As Boolean = False

        Dim _ParentNode1, _ParentNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode
        ' _ParentNode1 is never reassigned, so every node goes straight under aktTreeNodeParent.
        ' intArt is not read.
        _ParentNode1 = aktTreeNodeParent

        ' Entries with a non-empty IDWoerterbuchProduktion are left out here. TreeFillEinzel uses
        ' exactly those entries to decide whether the dictionary tab is shown.
        For Each aktRow In aktDataTable.Select("IDWoerterbuchProduktion=''", "Titel")


            ' The counter counts every selected row, including IDArt values outside 1 to 3 that
            ' add no node.
            intAnzahl = intAnzahl + 1

            Select Case aktRow.Item("IDArt")
                Case 1
                    _ParentNode2 = _ParentNode1.Nodes.Add(intAnzahl.ToString)

                    With _ParentNode2
                        .Text = CStr(aktRow.Item("Titel"))
                        ' The layout is the reverse of the other trees: here Tag holds
                        ' "IDStruktur|DateiDatei" and DataKey only IDStruktur. The only exception
                        ' is a withdrawn entry, further down.
                        .Tag = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                        .DataKey = aktRow.Item("IDStruktur")
                        ' The images come straight from the resources, not from image-list indices
                        ' as in the other fill routines.
                        .Override.NodeAppearance.Image = My.Resources.picDocument16
                        .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16
                        ' An entry already in the reading history turns purple and skips the green
                        ' "new" background. The changed and withdrawn backgrounds below still
                        ' apply to it.
                        If modVerlauf.CheckVerlaufTEMPDokument(CStr(aktRow.Item("IDStruktur"))) = True Then
                            ' CheckVerlaufTEMPDokument is called once per node, so the purple
                            ' marking reflects the history at the time the list is built.
                            .Override.NodeAppearance.ForeColor = Color.Purple
                        Else
                            If IsDBNull(aktRow.Item("neu")) = False Then
                                If aktRow.Item("neu") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                End If
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geaendert")) = False Then
                            If aktRow.Item("geaendert") = True Then
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geloescht")) = False Then
                            If aktRow.Item("geloescht") = True Then
                                ' A withdrawn entry replaces Tag with "Ex" and moves the id|file
                                ' pair into DataKey. tvDoubleClickEinzel depends on this split.
                                .Tag = "Ex"
                                .DataKey = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                .Override.NodeAppearance.Image = My.Resources.picDocumentDelete16
                                .Override.SelectedNodeAppearance.Image = My.Resources.picDocumentDelete16
                            End If
                        End If
                    End With

                ' IDArt 2 and 3 are set up identically. Only IDArt 1 formats its text differently.
                Case 2
                    _ParentNode2 = _ParentNode1.Nodes.Add(intAnzahl.ToString)

                    With _ParentNode2
                        ' IDArt 2 and 3 prefix NUMMER with " - " when present. IDArt 1 always
                        ' shows the title alone.
                        If aktRow.Item("NUMMER") <> "" Then
                            ' The separator is " - ", not the single space of the structure trees.
                            ' For example, NUMMER "A 12" and Titel "Beispiel" give "A 12 -
                            ' Beispiel".
                            .Text = CStr(aktRow.Item("NUMMER") & " - " & aktRow.Item("Titel"))
                        Else
                            .Text = CStr(aktRow.Item("Titel"))
                        End If
                        .Tag = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                        .DataKey = aktRow.Item("IDStruktur")
                        .Override.NodeAppearance.Image = My.Resources.picDocument16
                        .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16
                        If modVerlauf.CheckVerlaufTEMPDokument(CStr(aktRow.Item("IDStruktur"))) = True Then
                            .Override.NodeAppearance.ForeColor = Color.Purple
                        Else
                            If IsDBNull(aktRow.Item("neu")) = False Then
                                If aktRow.Item("neu") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                End If
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geaendert")) = False Then
                            If aktRow.Item("geaendert") = True Then
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geloescht")) = False Then
                            If aktRow.Item("geloescht") = True Then
                                .Tag = "Ex"
                                ' The same Tag/DataKey swap as for IDArt 1.
                                .DataKey = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                .Override.NodeAppearance.Image = My.Resources.picDocumentDelete16
                                .Override.SelectedNodeAppearance.Image = My.Resources.picDocumentDelete16
                            End If
                        End If
                    End With

                ' A copy of the IDArt 2 case. Changes must be made in all three cases.
                Case 3
                    _ParentNode2 = _ParentNode1.Nodes.Add(intAnzahl.ToString)

                    With _ParentNode2
                        If aktRow.Item("NUMMER") <> "" Then
                            .Text = CStr(aktRow.Item("NUMMER") & " - " & aktRow.Item("Titel"))
                        Else
                            .Text = CStr(aktRow.Item("Titel"))
                        End If
                        .Tag = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                        .DataKey = aktRow.Item("IDStruktur")
                        .Override.NodeAppearance.Image = My.Resources.picDocument16
                        .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16
                        If modVerlauf.CheckVerlaufTEMPDokument(CStr(aktRow.Item("IDStruktur"))) = True Then
                            .Override.NodeAppearance.ForeColor = Color.Purple
                        Else
                            If IsDBNull(aktRow.Item("neu")) = False Then
                                If aktRow.Item("neu") = True Then
                                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                                End If
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geaendert")) = False Then
                            If aktRow.Item("geaendert") = True Then
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                            End If
                        End If

                        If IsDBNull(aktRow.Item("geloescht")) = False Then
                            If aktRow.Item("geloescht") = True Then
                                .Tag = "Ex"
                                ' The same Tag/DataKey swap as for IDArt 1 and 2.
                                .DataKey = aktRow.Item("IDStruktur") & "|" & aktRow.Item("DateiDatei")
                                .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                                .Override.NodeAppearance.Image = My.Resources.picDocumentDelete16
                                .Override.SelectedNodeAppearance.Image = My.Resources.picDocumentDelete16
                            End If
                        End If
                    End With

            End Select
        Next


    End Sub

    ''' <summary>
    ''' Builds one top-level node per day with the documents opened that day beneath it.
    ''' </summary>
    Public Sub NodeFillVerlauf(ByVal tvAktuell As Infragistics.Win.UltraWinTree.UltraTree, ByVal dtDaten As DataTable)


        ' True until the first entry found in either index. That entry creates the first date
        ' header without a comparison, because no earlier day exists yet.
        Dim blnFirst As Boolean = True
        ' datDatum holds the day of the current header and datGAmp the day of the current row.
        ' Both are midnight values after the format-and-parse step.
        Dim datDatum, datGAmp As Date

        ' Set when the history ID was found in one of the two indexes. Only then is anything added
        ' for the row.
        Dim bolDokDirekt As Boolean

        Dim _ParentNode1, _ParentNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode

        Dim selRow As DataRow()
        Dim aktR As DataRow
        Dim aktHaupt As DataRow

        Dim strDatum As String = ""

        Dim strTitel As String
        ' strArt holds the node tag "A" or "E".
        Dim strArt As String
        Dim strTag As String

        Dim strDatumLetzter As String = ""

        ' Key counter local to this call. Date headers and entries draw from the same sequence.
        ' The tree's existing nodes are not cleared here.
        Dim longAnzahl As Long

        longAnzahl = 1

        ' History rows are read newest first, so date headers come out in descending order and
        ' entries within a day stay newest first.
        For Each aktR In dtDaten.Select("", "GAm DESC")

            ' Reset per row, so a row that is not found cannot carry over the title, kind or key
            ' of the row before it.
            bolDokDirekt = False
            strTitel = ""
            strArt = ""
            strTag = ""

            ' The history ID is looked up first in the main index (tag "A"), then in the
            ' single-document index (tag "E"). An ID found in neither is skipped and creates no
            ' date header.
            selRow = dtPubInhaltsverzeichnis.Select("IDStruktur='" & aktR.Item("ID") & "'", "")

            If selRow.Length > 0 Then
                bolDokDirekt = True
                ' When several index rows share the IDStruktur, only the first is used.
                aktHaupt = selRow(0)
                If aktHaupt.Item("NUMMER") <> "" Then
                    strTitel = CStr(aktHaupt.Item("NUMMER") & " - " & aktHaupt.Item("Titel"))
                Else
                    strTitel = CStr(aktHaupt.Item("Titel"))
                End If

                strArt = "A"
                ' DataKey later gets the same "IDStruktur|DateiDatei" pair that the Einzel list
                ' stores in Tag.
                strTag = CStr(aktHaupt.Item("IDStruktur") & "|" & aktHaupt.Item("DateiDatei"))
            Else
                ' The second index is searched only when the main index has no match, so an ID
                ' present in both is shown with tag "A".
                selRow = dtPubAppInhaltsverzeichnis.Select("IDStruktur='" & aktR.Item("ID") & "'", "")

                If selRow.Length > 0 Then
                    bolDokDirekt = True
                    aktHaupt = selRow(0)
                    If aktHaupt.Item("NUMMER") <> "" Then
                        strTitel = CStr(aktHaupt.Item("NUMMER") & " - " & aktHaupt.Item("Titel"))
                    Else
                        strTitel = CStr(aktHaupt.Item("Titel"))
                    End If

                    strArt = "E"
                    strTag = CStr(aktHaupt.Item("IDStruktur") & "|" & aktHaupt.Item("DateiDatei"))
                End If
            End If

            If bolDokDirekt = True Then
                If blnFirst = True Then
                    blnFirst = False
                    datGAmp = CDate(aktR.Item("GAm"))
                    ' Formatting to ddMMyy and parsing back drops the time of day, so all entries
                    ' of one day compare equal. A value at 14:35 becomes midnight of that day. The
                    ' empty DateTimeFormatInfo makes the parse culture-independent.
                    strDatum = datGAmp.ToString("ddMMyy")
                    datGAmp = Date.ParseExact(strDatum, "ddMMyy", _
                                              New Globalization.DateTimeFormatInfo())
                    ' datDatum gets the same midnight value as the header, so the comparison in
                    ' the Else branch starts from the header's day. For example, a row at 09:10 of
                    ' the same day as a first row at 14:35 normalises to the same midnight and
                    ' gets no new header.
                    datDatum = CDate(aktR.Item("GAm"))
                    strDatumLetzter = datDatum.ToString("ddMMyy")
                    datDatum = Date.ParseExact(strDatumLetzter, "ddMMyy", _
                                               New Globalization.DateTimeFormatInfo())
                    ' The header takes the current counter value as its key before the increment.
                    ' The first header is therefore "1".
                    _ParentNode1 = tvAktuell.Nodes.Add(longAnzahl.ToString)
                    longAnzahl = longAnzahl + 1
                    With _ParentNode1
                        ' "dddd" writes the weekday name in the current culture, followed by the
                        ' day in dd.MM.yyyy.
                        .Text = datGAmp.ToString("dddd, dd.MM.yyyy")
                        ' Tag "D" marks a date header. Its DataKey stays unset, so no document is
                        ' linked to it.
                        .Tag = "D"
                        .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None
                        .Override.NodeAppearance.FontData.SizeInPoints = 10
                        .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

                        .Override.NodeAppearance.Image = My.Resources.picCalendarGray16
                        .Override.SelectedNodeAppearance.Image = My.Resources.picCalendarGray16

                    End With


                Else
                    datGAmp = CDate(aktR.Item("GAm"))
                    strDatum = datGAmp.ToString("ddMMyy")
                    datGAmp = Date.ParseExact(strDatum, "ddMMyy", _
                                              New Globalization.DateTimeFormatInfo())

                    ' A new date header starts only when the day differs from the previous entry's
                    ' day. Because rows are sorted by GAm, each day gets exactly one header.
                    If datDatum <> datGAmp Then
                        ' The new day becomes the reference for the rows that follow. Only a
                        ' change to an older day starts another header.
                        datDatum = datGAmp

                        _ParentNode1 = tvAktuell.Nodes.Add(longAnzahl.ToString)
                        longAnzahl = longAnzahl + 1
                        With _ParentNode1
                            .Text = datGAmp.ToString("dddd, dd.MM.yyyy")
                            .Tag = "D"
                            .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None
                            .Override.NodeAppearance.FontData.SizeInPoints = 10
                            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True

                            .Override.NodeAppearance.Image = My.Resources.picCalendarGray16
                            .Override.SelectedNodeAppearance.Image = My.Resources.picCalendarGray16

                        End With
                    End If

                End If


                ' Reached only after at least one matched entry has created a header, so
                ' _ParentNode1 is set here.
                _ParentNode2 = _ParentNode1.Nodes.Add(longAnzahl.ToString)
                ' Entries share the counter with the headers. For example, header "1" is followed
                ' by entries "2" and "3", and the next day's header gets "4".
                longAnzahl = longAnzahl + 1
                With _ParentNode2
                    .Text = strTitel
                    ' "A" or "E" records which index the entry came from. DataKey holds the
                    ' "IDStruktur|DateiDatei" pair found there.
                    .Tag = strArt
                    .DataKey = strTag


                    .Override.NodeAppearance.Image = My.Resources.picDocument16
                    .Override.SelectedNodeAppearance.Image = My.Resources.picDocument16

                End With
            End If

        Next

    End Sub

    ''' <summary>
    ''' Text, Tag "7" (RTF-Eintrag), Schrift und Farbe (neu/geändert/gelöscht) eines EB-Knotens.
    ''' </summary>
    Private Sub EBKnotenSetzen(ByVal aktTreeNode As Infragistics.Win.UltraWinTree.UltraTreeNode, ByVal aktRow As DataRow)

        With aktTreeNode
            ' Shows only the title, without NUMMER, unlike headings and documents.
            .Text = CStr(aktRow("Titel"))
            ' Tag "7" makes a double click open the entry as RTF instead of
            ' PDF. A withdrawn entry gets tag "7Ex", which matches no case and
            ' opens nothing.
            .Tag = "7"
            ' Only IDStruktur, without a file part, because a text entry is not opened as a PDF.
            .DataKey = aktRow("IDStruktur")

            .Override.NodeDoubleClickAction = Infragistics.Win.UltraWinTree.NodeDoubleClickAction.None

            ' 8 pt, the same size as level-2 and level-3 headings.
            .Override.NodeAppearance.FontData.SizeInPoints = 8
            .Override.NodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.[False]

            If IsDBNull(aktRow("neu")) = False Then
                If aktRow("neu") = True Then
                    ' The same colour order as on document nodes: new, then changed, then
                    ' withdrawn, each later one overriding the earlier.
                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer))
                End If
            End If

            If IsDBNull(aktRow("geaendert")) = False Then
                If aktRow("geaendert") = True Then
                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(250, Byte), Integer))
                End If
            End If

            If IsDBNull(aktRow("geloescht")) = False Then
                If aktRow("geloescht") = True Then
                    .Tag &= "Ex"
                    ' Unlike document nodes, no image is set; a withdrawn text entry only gets the
                    ' red background.
                    .Override.NodeAppearance.BackColor = Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
                End If
            End If

        End With
    End Sub

End Module
