Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml.Serialization

Namespace Constants

    ''' <summary>
    ''' Inhalt von DocSettings.xml (CommonApplicationData\QuabeNor): die Darstellungsoptionen der
    ''' Dokumente.
    ''' </summary>
    Public Class PDFSettings
        ''' <summary>
        ''' Created together with the settings object, so a new PDFSettings, and one read from XML
        ''' that lacks this element, carries the defaults below instead of Nothing.
        ''' </summary>
        Public PDFParameter As New PDFParameter
    End Class

    ''' <summary>
    ''' Die Vorgaben entsprechen denen in modGlobals (strSYSPDF...).
    ''' </summary>
    Public Class PDFParameter

        ''' <summary>
        ''' The defaults live in these private fields; XmlSerializer reads and writes only the
        ''' public properties, so a property missing from DocSettings.xml keeps the default given
        ''' here.
        ''' </summary>
        Private _PrerenderDocumentPages As Boolean = False
        ''' <summary>
        ''' Default 2 is the one-column continuous mode listed in the DisplayMode description.
        ''' </summary>
        Private _DisplayMode As Short = 2
        Private _DelayedLoadForFileAttachments As Boolean = True
        Private _IncrementalLoad As Boolean = False
        Private _CacheRenderedPages As Boolean = True

        Public Property PrerenderDocumentPages() As Boolean
            Get
                Return _PrerenderDocumentPages
            End Get
            Set(ByVal Value As Boolean)
                _PrerenderDocumentPages = Value
            End Set
        End Property

        ''' <summary>
        ''' 1 = einzelne Seite, 2 = eine Spalte fortlaufend, 3 = zwei Spalten fortlaufend.
        ''' </summary>
        Public Property DisplayMode() As Short
            Get
                Return _DisplayMode
            End Get
            Set(ByVal Value As Short)
                ' Any Short is stored; values outside 1 to 3 are kept and serialized as they are.
                _DisplayMode = Value
            End Set
        End Property

        Public Property DelayedLoadForFileAttachments() As Boolean
            Get
                Return _DelayedLoadForFileAttachments
            End Get
            Set(ByVal Value As Boolean)
                _DelayedLoadForFileAttachments = Value
            End Set
        End Property

        Public Property IncrementalLoad() As Boolean
            Get
                Return _IncrementalLoad
            End Get
            Set(ByVal Value As Boolean)
                _IncrementalLoad = Value
            End Set
        End Property

        Public Property CacheRenderedPages() As Boolean
            Get
                Return _CacheRenderedPages
            End Get
            Set(ByVal Value As Boolean)
                _CacheRenderedPages = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Liest und schreibt DocSettings.xml (XML-Serialisierung von PDFSettings).
    ''' </summary>
    Public Class PDFSettingsManager

        ''' <summary>
        ''' Pfad eines Systemordners nach seinem Namen in Environment.SpecialFolder, z. B.
        ''' "CommonApplicationData".
        ''' </summary>
        Public Function GetSpecialFolder(ByVal strOrdner As String) As String
            ' Enum.Parse matches the member name case-sensitively and throws ArgumentException for
            ' an unknown or empty name: "CommonApplicationData" resolves, "commonapplicationdata"
            ' throws.
            Return Environment.GetFolderPath(CType([Enum].Parse(GetType(Environment.SpecialFolder), strOrdner), Environment.SpecialFolder))
        End Function

        ''' <summary>
        ''' FileMode.Open throws FileNotFoundException when the file is absent, and malformed XML
        ''' surfaces from Deserialize as InvalidOperationException; Load catches neither, so the
        ''' caller must.
        ''' </summary>
        Public Function Load(ByVal strDatei As String) As PDFSettings
            Dim objSerializer As New XmlSerializer(GetType(PDFSettings))
            Using objStream As New FileStream(strDatei, FileMode.Open, FileAccess.Read)
                ' The Return inside Using still closes the stream before the object reaches the
                ' caller.
                Return CType(objSerializer.Deserialize(objStream), PDFSettings)
            End Using
        End Function

        Public Sub Save(ByVal objSettings As PDFSettings, ByVal strDatei As String)
            Dim objSerializer As New XmlSerializer(GetType(PDFSettings))
            ' FileMode.Create empties an existing file as soon as the stream opens, so the old
            ' contents are gone before Serialize writes anything.
            Using objStream As New FileStream(strDatei, FileMode.Create, FileAccess.Write)
                objSerializer.Serialize(objStream, objSettings)
            End Using
        End Sub

    End Class

End Namespace
