Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' J1: Datenordner und Startzeit aus Settings.xml, beim ersten Lauf aus den Registry-Werten angelegt.
''' </summary>
Public Class EinstellungenTests
    Implements IDisposable

    ''' <summary>
    ''' The settings file is kept under CommonApplicationData\QuabeNor, which is shared by the whole
    ''' machine, so the tests save and restore it around each run.
    ''' </summary>
    Private ReadOnly strOrdner As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "QuabeNor")
    Private ReadOnly strDatei As String = Path.Combine(strOrdner, "Settings.xml")
    Private ReadOnly strSicherung As String = Path.GetTempFileName()
    ''' <summary>
    ''' bolVorhanden records whether a Settings.xml existed before the test, so Dispose knows
    ''' whether to put the backup back.
    ''' </summary>
    Private ReadOnly bolVorhanden As Boolean

    Public Sub New()
        bolVorhanden = File.Exists(strDatei)
        ' An existing file is copied to a temp backup and then deleted, so every test starts with
        ' no settings file.
        If bolVorhanden Then File.Copy(strDatei, strSicherung, True) : File.Delete(strDatei)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The False argument lets this pass when the key is missing; after that the file the test
        ' made is deleted and the backup is restored, if there was one.
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\QuabeNor", False)
        If File.Exists(strDatei) Then File.Delete(strDatei)
        If bolVorhanden Then File.Copy(strSicherung, strDatei, True)
        File.Delete(strSicherung)
    End Sub

    <Fact>
    Public Sub RegDatenlesen_LegtSettingsAusRegistryAn()
        ' These registry values are the source that the first run turns into Settings.xml.
        Using objKey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\QuabeNor")
            objKey.SetValue("LocalServer", "/srv/renbedor")
            objKey.SetValue("UpdateTime", "0630")
            objKey.SetValue("ProxyServer", "proxy.local:8080")
        End Using

        ' RegDatenlesen is expected to return LocalServer and to create Settings.xml as a side
        ' effect.
        Assert.Equal("/srv/renbedor", SollaVo.RegDatenlesen())
        Assert.True(File.Exists(strDatei))
        ' UpdateTime and the proxy server are then read from the settings that were just created.
        Assert.Equal("0630", SollaVo.RegDatenlesenUpdateTime())

        SollaVo.GetProxydaten()
        Assert.Equal("proxy.local:8080", SollaVo.strSYSProxyServer)
    End Sub

    <Fact>
    Public Sub RegDatenlesen_OhneRegistryUndDatei_Leer()
        ' With no registry key and no file, the result is an empty string and no Settings.xml is
        ' written.
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\QuabeNor", False)
        Assert.Equal("", SollaVo.RegDatenlesen())
        Assert.False(File.Exists(strDatei))
    End Sub

    <Fact>
    Public Sub CheckWriteAble_SchreibbarUndNicht()
        ' A unique temp folder keeps parallel or leftover runs apart.
        Dim strPfad As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strPfad)
        Assert.True(SollaVo.CheckWriteAble(strPfad))
        ' The write test must not leave its Test.Log behind in the folder it checked.
        Assert.False(File.Exists(Path.Combine(strPfad, "Test.Log")))
        ' A folder that does not exist counts as not writable.
        Assert.False(SollaVo.CheckWriteAble(Path.Combine(strPfad, "fehlt")))
        Directory.Delete(strPfad, True)
    End Sub

End Class
