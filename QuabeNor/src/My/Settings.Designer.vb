'------------------------------------------------------------------------------
' Benutzereinstellungen des Readers (My.Settings), zu My/Settings.settings.
' Von Hand geschrieben in der Form, die Visual Studio für Settings.settings erzeugt.
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On


Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#Region "Automatische My.Settings-Speicherfunktion"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property

        ''' <summary>
        ''' Breite des linken Bereichs im Hauptfenster (Werte bis 80 gelten nicht).
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("365")> _
        Public Property panHautWidth() As Integer
            Get
                Return CType(Me("panHautWidth"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("panHautWidth") = value
            End Set
        End Property

        ''' <summary>
        ''' True: das Inhaltsverzeichnis-Fenster (frmInhalt) wird nicht geöffnet.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property bolFormInhaltLaden() As Boolean
            Get
                Return CType(Me("bolFormInhaltLaden"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("bolFormInhaltLaden") = value
            End Set
        End Property

        ''' <summary>
        ''' True: die beim Schließen geöffneten Dokumente werden beim nächsten Start wieder geöffnet.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property bolDokumenteStartLaden() As Boolean
            Get
                Return CType(Me("bolDokumenteStartLaden"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("bolDokumenteStartLaden") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.QuabeNor.My.MySettings
            Get
                Return Global.QuabeNor.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
