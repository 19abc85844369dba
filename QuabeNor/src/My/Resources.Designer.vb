'------------------------------------------------------------------------------
' Zugriff auf die Ressourcen in My/Resources.resx (My.Resources).
' Von Hand geschrieben in der Form, die Visual Studio für Resources.resx erzeugt.
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  Stark typisierter Zugriff auf die Ressourcen des Programms.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Der ResourceManager dieses Moduls (Ressource "QuabeNor.Resources").
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("QuabeNor.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Kultur für die Suche nach Ressourcen (Nothing = die des Threads).
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Die leere Datenbank FSVIG.fgd.
        '''</summary>
        Friend ReadOnly Property FSVIG() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FSVIG", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Die leere Datenbank FSVIS.fgd.
        '''</summary>
        Friend ReadOnly Property FSVIS() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FSVIS", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Die leere Datenbank FSVWB.fgd.
        '''</summary>
        Friend ReadOnly Property FSVWB() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FSVWB", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Die leere Datenbank RENBEDOR3.fgd.
        '''</summary>
        Friend ReadOnly Property RENBEDOR3() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("RENBEDOR3", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        '''<summary>
        '''  Das Programmsymbol.
        '''</summary>
        Friend ReadOnly Property RENBEDORIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("RENBEDORIcon", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property butAktivieren() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("butAktivieren", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property butAlarm() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("butAlarm", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property butOfflineSpeichern() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("butOfflineSpeichern", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property butStep1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("butStep1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property butStep2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("butStep2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property butStep3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("butStep3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property butSuchen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("butSuchen", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property butWeiter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("butWeiter", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property logoRENBEDOR() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("logoRENBEDOR", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picActionArrowLeft24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picActionArrowLeft24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picActionGotoFirstGray16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picActionGotoFirstGray16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picActionGotoLast16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picActionGotoLast16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picActionGotoNext16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picActionGotoNext16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picActionGotoPrevious16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picActionGotoPrevious16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picArchive16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picArchive16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picArchive32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picArchive32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picArrowLeftGray24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picArrowLeftGray24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picArrowRightGray24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picArrowRightGray24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picBackgroundAssistent() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picBackgroundAssistent", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picBannerRENBEDOR() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picBannerRENBEDOR", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picBook32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picBook32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picBookGray32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picBookGray32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picBookOpen16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picBookOpen16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picBookOpen32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picBookOpen32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picBookOpenGray32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picBookOpenGray32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picBookOpenWhite32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picBookOpenWhite32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picBookWhite32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picBookWhite32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picCalendarGray16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picCalendarGray16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picCalendarGray32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picCalendarGray32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picCalendarWhite32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picCalendarWhite32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picCharacterBoldSmall16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picCharacterBoldSmall16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picCloseWindow24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picCloseWindow24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picCloseWindow32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picCloseWindow32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picColumnLeftOpen16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picColumnLeftOpen16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picColumnLeftOpen32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picColumnLeftOpen32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picColumnLeftPrint16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picColumnLeftPrint16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picColumnLeftPrint32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picColumnLeftPrint32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picComment16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picComment16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picComment24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picComment24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picComment32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picComment32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picCrossReference16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picCrossReference16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picCrossReference32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picCrossReference32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picCrossReference_2_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picCrossReference_2_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picCrossReference_2_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picCrossReference_2_32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picDelete24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picDelete24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picDeleteGray16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picDeleteGray16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picDocument16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picDocument16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picDocumentDelete16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picDocumentDelete16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picDocumentGray32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picDocumentGray32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picDocumentSave16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picDocumentSave16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picDocumentSave32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picDocumentSave32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picDocumentTextConfig16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picDocumentTextConfig16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picDocumentTextConfig32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picDocumentTextConfig32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picDocumentWhite32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picDocumentWhite32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picEisenbahn16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picEisenbahn16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picEisenbahn32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picEisenbahn32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picEmployees16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picEmployees16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picEmployees32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picEmployees32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picFavoriteAdd16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picFavoriteAdd16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picFavoriteAdd32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picFavoriteAdd32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picFavoriteDelete16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picFavoriteDelete16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picFavoriteDelete32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picFavoriteDelete32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picFavoriteGray32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picFavoriteGray32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picFavoriteWhite32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picFavoriteWhite32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picFirewallHelp32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picFirewallHelp32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picFirewallInternet32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picFirewallInternet32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picFolderActionOpen16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picFolderActionOpen16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picFolderActionOpen32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picFolderActionOpen32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picFormExport16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picFormExport16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picFormExport32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picFormExport32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picFormImport16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picFormImport16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picFormImport32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picFormImport32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picHelp16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picHelp16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picHotline24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picHotline24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picIndicator13() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picIndicator13", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picIndicatorExpand13() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picIndicatorExpand13", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picIndicatorGrey13() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picIndicatorGrey13", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picInfo16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picInfo16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picInstall24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picInstall24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picInternet16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picInternet16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picInternetDownload32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picInternetDownload32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picLibraryRVEGray32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picLibraryRVEGray32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picLibraryRVEWhite32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picLibraryRVEWhite32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picLibraryRVSGray32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picLibraryRVSGray32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picLibraryRVSWhite32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picLibraryRVSWhite32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picMagic16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picMagic16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picMagic32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picMagic32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picNews16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picNews16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picNews32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picNews32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picOrganisation16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picOrganisation16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picOrganisation32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picOrganisation32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picPrint16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picPrint16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picPrint24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picPrint24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picPrint32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picPrint32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picProtectBlue32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picProtectBlue32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picProtectErr16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picProtectErr16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picProtectErr32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picProtectErr32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picProtectOk32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picProtectOk32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picProtectOkInternet32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picProtectOkInternet32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picRENBEDORLogo32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picRENBEDORLogo32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picRoad16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picRoad16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picRoad32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picRoad32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picRotateGreenLeft24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picRotateGreenLeft24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picRotateLeft16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picRotateLeft16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picRotateLeft32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picRotateLeft32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picRotateRedAtt24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picRotateRedAtt24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picRotateRight16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picRotateRight16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picRotateRight32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picRotateRight32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picSave16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picSave16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picSave32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picSave32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picSearch2Gray16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picSearch2Gray16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picSearch2Gray24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picSearch2Gray24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picSearch2Gray32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picSearch2Gray32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picSearch2White32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picSearch2White32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picServerDownload16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picServerDownload16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picServerDownload32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picServerDownload32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picServerOk32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picServerOk32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picShoppingCart16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picShoppingCart16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picShoppingCart32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picShoppingCart32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picSoftwareDownload32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picSoftwareDownload32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picTools16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picTools16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picTools32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picTools32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picTrashBin24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picTrashBin24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picWebPage16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picWebPage16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picZoomIn16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picZoomIn16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picZoomIn32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picZoomIn32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picZoomOut16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picZoomOut16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property picZoomOut32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("picZoomOut32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
