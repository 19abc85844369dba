' Stand-in for the Infragistics UltraTree control (Infragistics.Win.UltraWinTree), built on the
' WinForms TreeView: nodes are TreeNodes with a key (Name), Tag, DataKey and an Override whose node
' appearances set the node's font, colours and images. Only the members the reader's code uses are here.
Imports System.ComponentModel
Imports System.Security.Cryptography

Namespace Infragistics.Win.UltraWinTree

    Public Enum HideExpansionIndicators
        [Default] = 0
        Never = 1
    End Enum

    Public Enum NodeConnectorStyle
        [Default] = 0
        None = 1
    End Enum

    Public Enum NodeDoubleClickAction
        [Default] = 0
        None = 1
    End Enum

    Public Enum ShowExpansionIndicator
        [Default] = 0
        Never = 1
    End Enum

    Public Enum ViewStyle
        [Default] = 0
        Grid = 1
    End Enum

    Public Class TreeScrollEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Settings of a node or of the whole tree; the owner shows them again after each change.</summary>
    Public Class Override
        Private ReadOnly aktGeaendert As Action
        Private objNodeAppearance, objSelectedNodeAppearance As Appearance
        Private enmShowExpansionIndicator As ShowExpansionIndicator

        Friend Sub New(ByVal aktBeiAenderung As Action)
            aktGeaendert = aktBeiAenderung
        End Sub

        Public ReadOnly Property NodeAppearance As Appearance
            Get
                If objNodeAppearance Is Nothing Then
                    objNodeAppearance = New Appearance
                    objNodeAppearance.Binden(aktGeaendert)
                End If
                Return objNodeAppearance
            End Get
        End Property

        Public ReadOnly Property SelectedNodeAppearance As Appearance
            Get
                If objSelectedNodeAppearance Is Nothing Then
                    objSelectedNodeAppearance = New Appearance
                    objSelectedNodeAppearance.Binden(aktGeaendert)
                End If
                Return objSelectedNodeAppearance
            End Get
        End Property

        Public Property NodeDoubleClickAction As NodeDoubleClickAction

        Public Property ShowExpansionIndicator As ShowExpansionIndicator
            Get
                Return enmShowExpansionIndicator
            End Get
            Set(value As ShowExpansionIndicator)
                enmShowExpansionIndicator = value
                aktGeaendert()
            End Set
        End Property

        Friend ReadOnly Property HatNodeAppearance As Boolean
            Get
                Return objNodeAppearance IsNot Nothing
            End Get
        End Property

        Friend ReadOnly Property HatSelectedNodeAppearance As Boolean
            Get
                Return objSelectedNodeAppearance IsNot Nothing
            End Get
        End Property
    End Class

    ''' <summary>The child nodes of a tree or node.</summary>
    Public Class TreeNodesCollection
        Implements IEnumerable(Of UltraTreeNode)

        Private ReadOnly colNodes As TreeNodeCollection

        Friend Sub New(ByVal colBasis As TreeNodeCollection)
            colNodes = colBasis
        End Sub

        ''' <summary>Adds a node with this key (kept as the TreeNode's Name).</summary>
        Public Function Add(ByVal strKey As String) As UltraTreeNode
            Dim aktNode As New UltraTreeNode With {.Name = strKey}
            colNodes.Add(aktNode)
            Return aktNode
        End Function

        Public Sub Clear()
            colNodes.Clear()
        End Sub

        Default Public ReadOnly Property Item(ByVal intIndex As Integer) As UltraTreeNode
            Get
                Return DirectCast(colNodes(intIndex), UltraTreeNode)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of UltraTreeNode) Implements IEnumerable(Of UltraTreeNode).GetEnumerator
            Return colNodes.Cast(Of UltraTreeNode)().GetEnumerator()
        End Function

        Private Function GetEnumeratorAlt() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class SelectedNodesCollection
        Private ReadOnly tvBaum As UltraTree

        Friend Sub New(ByVal tvBesitzer As UltraTree)
            tvBaum = tvBesitzer
        End Sub

        ''' <summary>
        ''' Clearing the selection here sets the TreeView's single SelectedNode to Nothing, which
        ''' also clears ActiveNode, since ActiveNode reads SelectedNode; the Infragistics tree keeps
        ''' its active node apart from its selected nodes.
        ''' </summary>
        Public Sub Clear()
            tvBaum.SelectedNode = Nothing
        End Sub
    End Class

    ''' <summary>A tree node with DataKey and an Override for its look.</summary>
    Public Class UltraTreeNode
        Inherits TreeNode

        Private objOverride As Override

        Public Property DataKey As Object

        Public ReadOnly Property Override As Override
            Get
                If objOverride Is Nothing Then objOverride = New Override(AddressOf Darstellen)
                Return objOverride
            End Get
        End Property

        Public Shadows ReadOnly Property Nodes As TreeNodesCollection
            Get
                Return New TreeNodesCollection(MyBase.Nodes)
            End Get
        End Property

        Public Shadows ReadOnly Property Parent As UltraTreeNode
            Get
                Return TryCast(MyBase.Parent, UltraTreeNode)
            End Get
        End Property

        Public ReadOnly Property HasNodes As Boolean
            Get
                Return MyBase.Nodes.Count > 0
            End Get
        End Property

        Public Property Expanded As Boolean
            Get
                Return IsExpanded
            End Get
            Set(value As Boolean)
                If value Then Expand() Else Collapse()
            End Set
        End Property

        Public Property Selected As Boolean
            Get
                Return IsSelected
            End Get
            Set(value As Boolean)
                If TreeView Is Nothing Then Return
                If value Then
                    TreeView.SelectedNode = Me
                ElseIf IsSelected Then
                    TreeView.SelectedNode = Nothing
                End If
            End Set
        End Property

        Public ReadOnly Property IsInView As Boolean
            Get
                Return IsVisible
            End Get
        End Property

        ''' <summary>Shows the node appearance: font, colours and the normal and selected image.</summary>
        Private Sub Darstellen()
            Dim tvBaum As UltraTree = TryCast(TreeView, UltraTree)
            If tvBaum Is Nothing OrElse objOverride Is Nothing Then Return
            If objOverride.HatNodeAppearance Then
                Dim objApp As Appearance = objOverride.NodeAppearance
                Dim fntNeu As Font = objApp.FontData.Schrift(tvBaum.Font)
                If fntNeu IsNot Nothing Then NodeFont = fntNeu
                If Not objApp.ForeColor.IsEmpty Then ForeColor = objApp.ForeColor
                If Not objApp.BackColor.IsEmpty Then BackColor = objApp.BackColor
                If objApp.Image IsNot Nothing Then ImageIndex = tvBaum.BildIndex(objApp.Image)
            End If
            If objOverride.HatSelectedNodeAppearance AndAlso objOverride.SelectedNodeAppearance.Image IsNot Nothing Then
                SelectedImageIndex = tvBaum.BildIndex(objOverride.SelectedNodeAppearance.Image)
            ElseIf ImageIndex >= 0 Then
                SelectedImageIndex = ImageIndex
            End If
        End Sub

        Friend ReadOnly Property DoppelklickAktion As NodeDoubleClickAction
            Get
                Return If(objOverride Is Nothing, NodeDoubleClickAction.Default, objOverride.NodeDoubleClickAction)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A tree on the WinForms TreeView. Node images (ImageList indices or pictures) go into an own
    ''' image list whose entry 0 is blank, so nodes without an image show none.
    ''' </summary>
    Public Class UltraTree
        Inherits TreeView
        Implements ISupportInitialize

        Private objAppearance As Appearance
        Private objOverride As Override
        Private enmBorderStyle As UIElementBorderStyle
        Private enmNodeConnectorStyle As NodeConnectorStyle
        Private imlVorgabe As ImageList
        Private imlIntern As ImageList
        Private ReadOnly dicBilder As New Dictionary(Of String, Integer)
        Private bolDoppelklick As Boolean

        Public Event Scroll(ByVal sender As Object, ByVal e As TreeScrollEventArgs)

        Public Property Appearance As Appearance
            Get
                If objAppearance Is Nothing Then Me.Appearance = New Appearance
                Return objAppearance
            End Get
            Set(value As Appearance)
                objAppearance = value
                If value IsNot Nothing Then value.Binden(Sub() modDarstellung.Anwenden(Me, objAppearance))
            End Set
        End Property

        Public ReadOnly Property Override As Override
            Get
                If objOverride Is Nothing Then objOverride = New Override(Sub() ShowPlusMinus = (objOverride.ShowExpansionIndicator <> ShowExpansionIndicator.Never))
                Return objOverride
            End Get
        End Property

        Public Shadows ReadOnly Property Nodes As TreeNodesCollection
            Get
                Return New TreeNodesCollection(MyBase.Nodes)
            End Get
        End Property

        Public ReadOnly Property SelectedNodes As SelectedNodesCollection
            Get
                Return New SelectedNodesCollection(Me)
            End Get
        End Property

        Public Property ActiveNode As UltraTreeNode
            Get
                Return TryCast(SelectedNode, UltraTreeNode)
            End Get
            Set(value As UltraTreeNode)
                SelectedNode = value
            End Set
        End Property

        Public Shadows Property BorderStyle As UIElementBorderStyle
            Get
                Return enmBorderStyle
            End Get
            Set(value As UIElementBorderStyle)
                enmBorderStyle = value
                MyBase.BorderStyle = modDarstellung.Rahmen(value)
            End Set
        End Property

        Public Property NodeConnectorStyle As NodeConnectorStyle
            Get
                Return enmNodeConnectorStyle
            End Get
            Set(value As NodeConnectorStyle)
                enmNodeConnectorStyle = value
                ShowLines = (value <> NodeConnectorStyle.None)
            End Set
        End Property

        ''' <summary>The image list whose indices Appearance.Image may name.</summary>
        Public Shadows Property ImageList As ImageList
            Get
                Return imlVorgabe
            End Get
            Set(value As ImageList)
                imlVorgabe = value
            End Set
        End Property

        ' Look settings the TreeView draws its own way.
        Public Property ViewStyle As ViewStyle
        ''' <summary>
        ''' This and the look properties below it are only stored and read back; nothing in this
        ''' stub draws with them, while the Infragistics tree draws its view style, expansion
        ''' indicators, scroll bars and themes from them.
        ''' </summary>
        Public Property HideExpansionIndicators As HideExpansionIndicators
        Public Property ScrollBarLook As Infragistics.Win.UltraWinScrollBar.ScrollBarLook
        Public Property UseAppStyling As Boolean = True
        Public Property UseOsThemes As DefaultableBoolean
        Public Property ExpansionIndicatorImageCollapsed As Image
        Public Property ExpansionIndicatorImageCollapsedHotTracked As Image
        Public Property ExpansionIndicatorImageExpanded As Image
        Public Property ExpansionIndicatorImageExpandedHotTracked As Image

        ''' <summary>Index in the own image list for an ImageList index or a picture; equal pictures share one entry.</summary>
        Friend Function BildIndex(ByVal objBild As Object) As Integer
            If imlIntern Is Nothing Then
                imlIntern = New ImageList With {.ColorDepth = ColorDepth.Depth32Bit,
                                                .ImageSize = If(imlVorgabe IsNot Nothing, imlVorgabe.ImageSize, New Size(16, 16))}
                imlIntern.Images.Add(New Bitmap(imlIntern.ImageSize.Width, imlIntern.ImageSize.Height))
                If imlVorgabe IsNot Nothing Then
                    For Each imgVorgabe As Image In imlVorgabe.Images
                        imlIntern.Images.Add(imgVorgabe)
                    Next
                End If
                MyBase.ImageList = imlIntern
                MyBase.ImageIndex = 0
                MyBase.SelectedImageIndex = 0
            End If
            Dim imgBild As Image = TryCast(objBild, Image)
            If imgBild Is Nothing Then
                Dim intIndex As Integer
                If Not Integer.TryParse(Convert.ToString(objBild), intIndex) Then Return 0
                Return If(imlVorgabe IsNot Nothing AndAlso intIndex >= 0 AndAlso intIndex < imlVorgabe.Images.Count, intIndex + 1, 0)
            End If
            Dim strSchluessel As String
            Using bmpKlein As New Bitmap(imgBild, imlIntern.ImageSize), stmDaten As New IO.MemoryStream, md5Hash As MD5 = MD5.Create()
                bmpKlein.Save(stmDaten, Imaging.ImageFormat.Png)
                strSchluessel = Convert.ToBase64String(md5Hash.ComputeHash(stmDaten.ToArray))
            End Using
            Dim intNeu As Integer
            If Not dicBilder.TryGetValue(strSchluessel, intNeu) Then
                intNeu = imlIntern.Images.Count
                imlIntern.Images.Add(imgBild)
                dicBilder.Add(strSchluessel, intNeu)
            End If
            Return intNeu
        End Function

        ' A double click toggles a node unless its Override says NodeDoubleClickAction.None.
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            bolDoppelklick = (e.Clicks = 2)
            Try
                MyBase.OnMouseDown(e)
            Finally
                bolDoppelklick = False
            End Try
        End Sub

        ' Mono selects a clicked node after Click; the real tree has made it the active node before.
        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            Dim objTreffer As TreeViewHitTestInfo = HitTest(PointToClient(MousePosition))
            If objTreffer.Node IsNot Nothing AndAlso objTreffer.Location <> TreeViewHitTestLocations.PlusMinus Then SelectedNode = objTreffer.Node
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnNodeMouseDoubleClick(ByVal e As TreeNodeMouseClickEventArgs)
            bolDoppelklick = True
            Try
                MyBase.OnNodeMouseDoubleClick(e)
            Finally
                bolDoppelklick = False
            End Try
        End Sub

        Protected Overrides Sub OnBeforeExpand(ByVal e As TreeViewCancelEventArgs)
            If bolDoppelklick AndAlso KeinDoppelklick(e.Node) Then e.Cancel = True
            MyBase.OnBeforeExpand(e)
        End Sub

        Protected Overrides Sub OnBeforeCollapse(ByVal e As TreeViewCancelEventArgs)
            If bolDoppelklick AndAlso KeinDoppelklick(e.Node) Then e.Cancel = True
            MyBase.OnBeforeCollapse(e)
        End Sub

        Private Shared Function KeinDoppelklick(ByVal aktNode As TreeNode) As Boolean
            Dim aktUltraNode As UltraTreeNode = TryCast(aktNode, UltraTreeNode)
            Return aktUltraNode IsNot Nothing AndAlso aktUltraNode.DoppelklickAktion = NodeDoubleClickAction.None
        End Function

        ''' <summary>
        ''' Scroll is raised here only after a mouse wheel turn, even when the wheel scrolled
        ''' nothing, and it carries no scroll details; the Infragistics tree also raises it when its
        ''' scroll bar is used.
        ''' </summary>
        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            RaiseEvent Scroll(Me, New TreeScrollEventArgs)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
