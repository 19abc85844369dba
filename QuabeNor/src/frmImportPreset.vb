Imports Infragistics.Win.UltraWinExplorerBar

''' <summary>
''' The class holds no code of its own; its controls and layout come from the designer part.
''' </summary>
Public Class frmImportPreset

End Class
