''' <summary>
''' Module-wide shared fields: application and server paths, HttpServerUtility reference, debug
''' flag, debugLog instance.
''' </summary>
Module modGlobals


#Region "Variablen"

    Public strAppPath As String
    Public strServerPath As String
    Public myServer As System.Web.HttpServerUtility
    Public bolDebugModus As Boolean
    Public cDebug As debugLog

#End Region
End Module
