Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Hilfen für Tests mit Formularen: Nachrichten abarbeiten und Meldungsfenster (MsgBox) fangen.
''' </summary>
Friend Module Oberflaeche

    ''' <summary>Arbeitet die Fensternachrichten ab, bis bedingung gilt (höchstens 10 s) oder kurz.</summary>
    Friend Sub Pumpen(Optional ByVal bedingung As Func(Of Boolean) = Nothing)
        Dim datEnde As Date = Now.AddSeconds(If(bedingung Is Nothing, 0.3, 10))
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
            If bedingung IsNot Nothing AndAlso bedingung() Then Exit Do
        Loop While Now < datEnde
    End Sub

    ''' <summary>
    ''' Fängt die Meldungsfenster (MsgBox), solange die Instanz lebt: ein Timer der UI findet sie
    ''' unter Application.OpenForms, merkt sich ihren Text und schließt sie mit der Antwort.
    ''' Der Text steht unter Mono im Feld msgbox_text des Meldungsfensters.
    ''' </summary>
    Friend Class clsMeldungen
        Implements IDisposable

        Public ReadOnly lstTexte As New List(Of String)
        Private ReadOnly enmAntwort As DialogResult
        Private ReadOnly timPruefen As New Timer With {.Interval = 50}

        Public Sub New(Optional ByVal enmAntwort As DialogResult = DialogResult.OK)
            Me.enmAntwort = enmAntwort
            AddHandler timPruefen.Tick, AddressOf Pruefen
            timPruefen.Start()
        End Sub

        Private Sub Pruefen(ByVal sender As Object, ByVal e As EventArgs)
            For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                If frm.GetType().Name = "MessageBoxForm" AndAlso frm.Visible Then
                    Dim fiText As FieldInfo = frm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                    lstTexte.Add(CStr(fiText.GetValue(frm)))
                    frm.DialogResult = enmAntwort
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            timPruefen.Stop()
            timPruefen.Dispose()
        End Sub
    End Class

End Module
