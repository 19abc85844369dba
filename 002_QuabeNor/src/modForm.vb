Module modForm

    ''' <summary>
    ''' frmAktuell must be an MDI container, otherwise setting MdiParent throws.
    ''' </summary>
    Public Sub OpenForm(ByVal strFormName As String, ByVal frmAktuell As Form)
        If FormIsLoaded(strFormName, frmAktuell) = False Then
            Dim frmNew As New Form
            frmNew.MdiParent = frmAktuell
            frmNew.ControlBox = False
            frmNew.StartPosition = FormStartPosition.CenterParent
            frmNew.WindowState = FormWindowState.Maximized
            frmNew.Show()
        End If
    End Sub

    ''' <summary>
    ''' Compares Form.Name exactly and searches only the MDI children of frmAktuell.
    ''' </summary>
    Public Function FormIsLoaded(ByVal strFormName As String, ByVal frmAktuell As Form) As Boolean
        Dim blnReturnValue As Boolean = False

        For Each frmChild As Form In frmAktuell.MdiChildren
            If frmChild.Name = strFormName Then
                blnReturnValue = True
                Exit For
            End If
        Next
        FormIsLoaded = blnReturnValue
    End Function

    ''' <summary>
    ''' Hides only the first child with that name; it stays loaded.
    ''' </summary>
    Public Sub FormHide(ByVal strFormName As String, ByVal frmAktuell As Form)
        For Each frmChild As Form In frmAktuell.MdiChildren
            If frmChild.Name = strFormName Then
                frmChild.Hide()
                Exit Sub
            End If
        Next
    End Sub

    Public Sub FormHideShow(ByVal strFormName As String)

    End Sub

End Module
