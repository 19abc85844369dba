Option Strict Off
Option Explicit On

Namespace RichTextBoxLinks

    ''' <summary>
    ''' RichTextBox mit Verweisen im Text (frmWoerterbuchReaderView: Querverweise zwischen
    ''' Wörterbuch-Begriffen). InsertLink macht die aktuelle Auswahl zu einem Verweis: er wird blau
    ''' und unterstrichen dargestellt, und ein Klick darauf löst LinkClicked mit dem Verweistext aus,
    ''' bevor MouseDown kommt (so erwartet es der Aufrufer). Die Verweise merkt sich das Steuerelement
    ''' selbst mit Anfang und Länge; geleert wird die Liste, wenn der Text leer wird.
    ''' </summary>
    Public Class RichTextBoxEx
        Inherits RichTextBox

        Private Structure Verweis
            Dim intStart As Integer
            Dim intLaenge As Integer
            Dim strText As String
        End Structure

        Private ReadOnly lstVerweise As New List(Of Verweis)

        ''' <summary>
        ''' Das Fenster des Steuerelements entsteht sofort: Auswahl und SelectedRtf arbeiten auch
        ''' in einem Feld, das (noch) in keinem Formular steht, wie die Hilfsfelder, in denen
        ''' frmWoerterbuchReaderView einen Eintrag zusammensetzt.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            CreateHandle()
        End Sub

        ''' <summary>
        ''' Macht die aktuelle Auswahl zum Verweis. Ohne Auswahl geschieht nichts.
        ''' </summary>
        Public Sub InsertLink()
            If SelectionLength <= 0 Then Exit Sub

            Dim aktVerweis As New Verweis
            aktVerweis.intStart = SelectionStart
            aktVerweis.intLaenge = SelectionLength
            aktVerweis.strText = SelectedText
            lstVerweise.Add(aktVerweis)

            SelectionColor = Color.Blue
            If Not SelectionFont Is Nothing Then
                SelectionFont = New Font(SelectionFont, SelectionFont.Style Or FontStyle.Underline)
            End If
        End Sub

        ''' <summary>Der Verweis an der Zeichenposition, oder Nothing.</summary>
        Private Function GetVerweis(ByVal intZeichen As Integer) As Verweis?
            For Each aktVerweis As Verweis In lstVerweise
                If intZeichen >= aktVerweis.intStart And intZeichen < aktVerweis.intStart + aktVerweis.intLaenge Then
                    Return aktVerweis
                End If
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left And lstVerweise.Count > 0 Then
                Dim aktVerweis As Verweis? = GetVerweis(GetCharIndexFromPosition(e.Location))
                If aktVerweis.HasValue Then
                    OnLinkClicked(New LinkClickedEventArgs(aktVerweis.Value.strText))
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            If lstVerweise.Count > 0 Then
                If GetVerweis(GetCharIndexFromPosition(e.Location)).HasValue Then
                    Cursor = Cursors.Hand
                Else
                    Cursor = Cursors.IBeam
                End If
            End If
            MyBase.OnMouseMove(e)
        End Sub

        ''' <summary>
        ''' Ein geleerter oder neu gesetzter Text hat keine Verweise mehr; Verweise hinter dem Ende
        ''' des Textes fallen weg.
        ''' </summary>
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            If TextLength = 0 Then
                lstVerweise.Clear()
            Else
                lstVerweise.RemoveAll(Function(v) v.intStart + v.intLaenge > TextLength)
            End If
            MyBase.OnTextChanged(e)
        End Sub

    End Class

End Namespace
