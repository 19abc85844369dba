''' <summary>
''' Shows a frmRTF for the ID strIDStruktur as a modal, resizable dialog centered on parentForm and
''' hidden from the taskbar; the call returns only once the dialog is closed.
''' </summary>
Module modRTFForm

    Public Function OpenRTF(ByVal strIDStruktur As String, ByVal parentForm As Form) As Boolean

        Dim frm As New frmRTF
        frm.strIDStruktur = strIDStruktur
        frm.FormBorderStyle = FormBorderStyle.Sizable
        frm.MaximizeBox = True
        frm.MinimizeBox = True
        frm.ShowInTaskbar = False
        frm.ControlBox = True
        frm.StartPosition = FormStartPosition.CenterParent
        frm.ShowDialog(parentForm)

    End Function

End Module
