Imports Infragistics.Win.UltraWinToolbars

Partial Public Class frmHaupt
    Inherits System.Windows.Forms.Form

#Region "Menüband"
    ''' <summary>
    ''' Jedes Werkzeug des Menübands ruft seine Menüfunktion auf. Werkzeuge ohne Funktion im
    ''' Programm (Äquivalenzlisten, Verlagsseiten, Hilfe, Versions Update, ...) tun nichts.
    ''' mnuInhaltsverzeichnisDrucken ist ein Statusschalter: jeder Klick wechselt seinen Zustand
    ''' und kommt als ToolClick hierher, der Zustand selbst bedeutet nichts.
    ''' </summary>
    Private Sub MainUltraToolbarsManager_ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs) Handles MainUltraToolbarsManager.ToolClick

        Select Case e.Tool.Key

            'Start / RVS RVE
            Case "mnuDateiOeffnen"
                OpenOeffnen()

            Case "mnuInhaltsverzeichnisAnzeigen"
                GetDruckInhaltsverzeichnisAlt()

            Case "mnuInhaltsverzeichnisDrucken"
                ' Der Kopf des Berichts richtet sich nach der gewählten Produktgruppe.
                GetDruckInhaltsverzeichnis(GetIDINTProduktgruppeFromIDProduktgruppe(strSYSIDProduktgruppe))

            Case "mnuAequivalenzAssistent"
                openAequivalenzAssistent()

            'Dokument
            Case "mnuDatenPDFOptionen"
                openPDFOptionen()

            'Lizenz
            Case "mnuDatenLizenzenHinzu"
                openLizenzenHinzu()

            Case "mnuDatenLizenzenLoeschen"
                openLizenzenLoeschen()

            Case "mnuDatenLizenzenReaktivieren"
                openLizenzenReaktivieren()

            Case "mnuDatenDatenpfade"
                openDBPfade()

            Case "mnuDatenProxy"
                openProxy()

            Case "mnuHelpOnlineVerbindungtesten"
                openOnlineVerbindungtesten()

            Case "mnuHelpDBPfadBerechtigungenTesten"
                openDBPfadBerechtigungenTesten()

            'Update
            Case "mnuDatenUpdateOnline"
                openLokalWebUpdate(False)

            Case "mnuDatenupdateCD"
                openLokalCDUpdate()

            Case "mnuDatenupdateServer"
                openLokalServerUpdate()

            'Info
            Case "mnuHelpInfo"
                openInfo()

        End Select

    End Sub

    ''' <summary>
    ''' Der Assistent bleibt neben dem Hauptfenster offen (nicht modal), damit die mit ihm
    ''' geöffneten Dokumente gleich gelesen werden können; ein schon offener kommt nach vorn.
    ''' </summary>
    Private Sub openAequivalenzAssistent()
        For Each frmOffen As Form In Me.OwnedForms
            If TypeOf frmOffen Is frmAequivalenz Then
                frmOffen.Activate()
                Exit Sub
            End If
        Next

        Dim frmAequivalenzTMP As New frmAequivalenz
        With frmAequivalenzTMP
            .aktFrmHaupt = Me
            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = False
            .StartPosition = FormStartPosition.CenterScreen
            .Show(Me)
        End With
    End Sub

    Private Sub openInfo()
        Dim frmInfoTMP As New frmInfo
        With frmInfoTMP
            .MaximizeBox = False
            .MinimizeBox = False
            .ShowInTaskbar = False
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog(Me)
            .Dispose()
        End With
    End Sub
#End Region

End Class
