Option Strict Off
Option Explicit On

''' <summary>
''' Zeichen-Filter für die Registerkarten (DrawFilter der UltraTabControls): unterdrückt das
''' Fokus-Rechteck, das sonst um die gewählte Registerkarte gezeichnet wird. Eine Instanz
''' (gloInfragisticsNoFocusRect) dient allen Registerkarten.
''' </summary>
Public Class InfragisticsNoFocusRect
    Implements Infragistics.Win.IUIElementDrawFilter

    ''' <summary>
    ''' Nur der Schritt, in dem der Fokus gezeichnet wird, kommt zu DrawElement.
    ''' </summary>
    Public Function GetPhasesToFilter(ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Infragistics.Win.DrawPhase Implements Infragistics.Win.IUIElementDrawFilter.GetPhasesToFilter
        Return Infragistics.Win.DrawPhase.BeforeDrawFocus
    End Function

    ''' <summary>
    ''' True: der Schritt ist erledigt, das Fokus-Rechteck wird also nicht gezeichnet.
    ''' </summary>
    Public Function DrawElement(ByVal drawPhase As Infragistics.Win.DrawPhase, ByRef drawParams As Infragistics.Win.UIElementDrawParams) As Boolean Implements Infragistics.Win.IUIElementDrawFilter.DrawElement
        Return True
    End Function

End Class
