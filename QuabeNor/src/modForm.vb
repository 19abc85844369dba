''' <summary>
''' Works on the MDI children of a parent form and matches them by their Name property. FormIsLoaded
''' does the lookup that OpenForm relies on to avoid opening a second child, and FormHide hides the
''' first match. MdiEreignisseEntfernen reaches into the form's private event list by reflection and
''' strips handlers whose target type is named MdiWindowManager.
''' </summary>
Module modForm

    Public Sub OpenForm(ByVal strFormName As String, ByVal frmAktuell As Form)
        ' A new child opens only when no MDI child has this name; it opens maximized and without a
        ' control box.
        If FormIsLoaded(strFormName, frmAktuell) = False Then
            Dim frmNew As New Form
            frmNew.MdiParent = frmAktuell
            frmNew.ControlBox = False
            frmNew.StartPosition = FormStartPosition.CenterParent
            frmNew.WindowState = FormWindowState.Maximized
            frmNew.Show()
        End If
    End Sub

    Public Function FormIsLoaded(ByVal strFormName As String, ByVal frmAktuell As Form) As Boolean
        Dim blnReturnValue As Boolean = False

        ' Stops at the first match; with no MDI children the result stays False.
        For Each frmChild As Form In frmAktuell.MdiChildren
            If frmChild.Name = strFormName Then
                blnReturnValue = True
                Exit For
            End If
        Next
        FormIsLoaded = blnReturnValue
    End Function

    Public Sub FormHide(ByVal strFormName As String, ByVal frmAktuell As Form)
        For Each frmChild As Form In frmAktuell.MdiChildren
            If frmChild.Name = strFormName Then
                frmChild.Hide()
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Before a child leaves its MDI parent (MdiParent = Nothing): Mono's MDI window manager
    ''' leaves its handlers on the form, and they throw on every later move, resize, text change
    ''' and close of the free window. They are taken off here; without them (.NET) nothing happens.
    ''' </summary>
    Public Sub MdiEreignisseEntfernen(ByVal frmKind As Form)
        ' The event keys are private static fields, so GetField needs both flags to find them.
        Const enmFlags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim lstEreignisse As ComponentModel.EventHandlerList = CType(GetType(ComponentModel.Component).GetProperty("Events", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmKind, Nothing), ComponentModel.EventHandlerList)
        For Each fiSchluessel As Reflection.FieldInfo In {GetType(Control).GetField("LocationChangedEvent", enmFlags), GetType(Control).GetField("SizeChangedEvent", enmFlags),
                                                          GetType(Control).GetField("TextChangedEvent", enmFlags), GetType(Control).GetField("VisibleChangedEvent", enmFlags), GetType(Form).GetField("ClosedEvent", enmFlags)}
            ' GetField gives Nothing where a runtime has no such field, and the list gives Nothing
            ' for a key with no handlers; both cases are skipped.
            If fiSchluessel Is Nothing OrElse lstEreignisse(fiSchluessel.GetValue(Nothing)) Is Nothing Then Continue For
            ' GetInvocationList returns its own array, so removing handlers inside this loop does
            ' not disturb the iteration.
            For Each dlgHandler As [Delegate] In lstEreignisse(fiSchluessel.GetValue(Nothing)).GetInvocationList()
                ' Static handlers have no Target, so that check must come before reading its type.
                If dlgHandler.Target IsNot Nothing AndAlso dlgHandler.Target.GetType().Name = "MdiWindowManager" Then lstEreignisse.RemoveHandler(fiSchluessel.GetValue(Nothing), dlgHandler)
            Next
        Next
    End Sub

    Public Sub FormHideShow(ByVal strFormName As String)

    End Sub

End Module
