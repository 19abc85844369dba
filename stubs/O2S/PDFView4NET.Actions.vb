' Stand-in for O2S.Components.PDFView4NET.Actions (PDFAction with its Type, PDFActionType,
' PDFLaunchAction, PDFUriAction) and the GoTo action of bookmarks and links. The actions are made
' from PdfPig's link and outline actions.
Namespace O2S.Components.PDFView4NET.Actions

    ''' <summary>The reader compares UCase(Type.ToString) with "LAUNCH" and "URI", and Type with GoTo.</summary>
    Public Enum PDFActionType
        Unknown
        [GoTo]
        Launch
        URI
    End Enum

    Public Class PDFAction
        Private enmTyp As PDFActionType

        Friend Sub New(ByVal enmAktionstyp As PDFActionType)
            enmTyp = enmAktionstyp
        End Sub

        Public ReadOnly Property Type As PDFActionType
            Get
                Return enmTyp
            End Get
        End Property

        ''' <summary>What a view does with the action when nobody cancelled it.</summary>
        Friend Overridable Sub Ausfuehren(ByVal objAnsicht As PDFPageView)
        End Sub

        Friend Shared Function AusPig(ByVal objAktion As UglyToad.PdfPig.Actions.PdfAction) As PDFAction
            If objAktion Is Nothing Then Return Nothing
            If TypeOf objAktion Is UglyToad.PdfPig.Actions.GoToAction Then
                Return New PDFGoToAction(DirectCast(objAktion, UglyToad.PdfPig.Actions.GoToAction).Destination.PageNumber - 1)
            ElseIf TypeOf objAktion Is UglyToad.PdfPig.Actions.UriAction Then
                Return New PDFUriAction(DirectCast(objAktion, UglyToad.PdfPig.Actions.UriAction).Uri)
            ElseIf TypeOf objAktion Is UglyToad.PdfPig.Actions.LaunchAction Then
                Return New PDFLaunchAction(DirectCast(objAktion, UglyToad.PdfPig.Actions.LaunchAction).FileName)
            End If
            Return New PDFAction(PDFActionType.Unknown)
        End Function
    End Class

    ''' <summary>Jump to a page of the same document (0-based page index).</summary>
    Public Class PDFGoToAction
        Inherits PDFAction

        Friend ReadOnly Seite As Integer

        Friend Sub New(ByVal intSeite As Integer)
            MyBase.New(PDFActionType.GoTo)
            Seite = intSeite
        End Sub

        Friend Overrides Sub Ausfuehren(ByVal objAnsicht As PDFPageView)
            If objAnsicht IsNot Nothing Then objAnsicht.PageNumber = Seite
        End Sub
    End Class

    Public Class PDFLaunchAction
        Inherits PDFAction

        Private strDatei As String

        Friend Sub New(ByVal strDateiname As String)
            MyBase.New(PDFActionType.Launch)
            strDatei = strDateiname
        End Sub

        Public ReadOnly Property FileName As String
            Get
                Return strDatei
            End Get
        End Property

        Friend Overrides Sub Ausfuehren(ByVal objAnsicht As PDFPageView)
            Try
                Process.Start(strDatei)
            Catch ex As Exception
            End Try
        End Sub
    End Class

    Public Class PDFUriAction
        Inherits PDFAction

        Private strAdresse As String

        Friend Sub New(ByVal strUri As String)
            MyBase.New(PDFActionType.URI)
            strAdresse = strUri
        End Sub

        Public ReadOnly Property URI As String
            Get
                Return strAdresse
            End Get
        End Property

        Friend Overrides Sub Ausfuehren(ByVal objAnsicht As PDFPageView)
            Try
                Process.Start(strAdresse)
            Catch ex As Exception
            End Try
        End Sub
    End Class

End Namespace
