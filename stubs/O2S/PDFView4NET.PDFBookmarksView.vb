' Stand-in for O2S.Components.PDFView4NET.PDFBookmarksView: a TreeView of the document's bookmarks;
' a click carries out the bookmark's action on PageView.
Imports System.Windows.Forms

Namespace O2S.Components.PDFView4NET

    Public Class PDFBookmarksView
        Inherits TreeView

        Private objDokument As PDFDocument

        Public Property PageView As PDFPageView

        ''' <summary>Setting the document (again) fills the tree from its bookmarks.</summary>
        Public Property Document As PDFDocument
            Get
                Return objDokument
            End Get
            Set(ByVal value As PDFDocument)
                If objDokument IsNot Nothing Then RemoveHandler objDokument.Geaendert, AddressOf Dokument_Geaendert
                objDokument = value
                If objDokument IsNot Nothing Then AddHandler objDokument.Geaendert, AddressOf Dokument_Geaendert
                Fuellen()
            End Set
        End Property

        Private Sub Dokument_Geaendert(ByVal bolNeu As Boolean)
            Fuellen()
        End Sub

        Private Sub Fuellen()
            BeginUpdate()
            Nodes.Clear()
            If objDokument IsNot Nothing Then
                For Each objMarke As PDFBookmark In objDokument.Bookmarks
                    KnotenAnlegen(Nodes, objMarke)
                Next
            End If
            EndUpdate()
        End Sub

        Private Sub KnotenAnlegen(ByVal objKnoten As TreeNodeCollection, ByVal objMarke As PDFBookmark)
            Dim objNeu As TreeNode = objKnoten.Add(objMarke.Title)
            objNeu.Tag = objMarke
            For Each objKind As PDFBookmark In objMarke.Bookmarks
                KnotenAnlegen(objNeu.Nodes, objKind)
            Next
        End Sub

        Protected Overrides Sub OnNodeMouseClick(ByVal e As TreeNodeMouseClickEventArgs)
            MyBase.OnNodeMouseClick(e)
            If e.Node IsNot Nothing AndAlso PageView IsNot Nothing Then
                DirectCast(e.Node.Tag, PDFBookmark).Execute(PageView)
            End If
        End Sub

    End Class

End Namespace
