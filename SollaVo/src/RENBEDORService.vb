' Client of the publisher's update and licence web service (SOAP, document/literal), written from
' the calls of both parts. It is compiled into the service and, by a link, into the reader. The
' service's address comes from the appSettings key "RENBEDORServiceUrl" of the program's
' .exe.config; for tries and tests it points at the stand-in server in stubs/RENBEDORServer.
Option Strict On
Option Explicit On

Imports System.Web.Services
Imports System.Web.Services.Protocols

''' <summary>
''' Each call sends its arguments as elements named like the parameters, in the namespace of the
''' result classes, and reads the answer into the existing result classes. Renaming a parameter
''' changes the message that the server reads. Dispose comes from the base class and may be
''' called more than once.
''' </summary>
<WebServiceBinding(Name:="RENBEDORServiceSoap", Namespace:=RENBEDORService.strNamensraum)> _
Public Class RENBEDORService
    Inherits SoapHttpClientProtocol

    ''' <summary>
    ''' This value is the binding namespace, the prefix of every SOAPAction and the request and
    ''' response namespace of every call. The server matches messages by it, so changing it here
    ''' alone breaks every call. It is a Const because attribute arguments must be constant values.
    ''' </summary>
    Public Const strNamensraum As String = "http://msdn.microsoft.com/vbasic/"
    ''' <summary>
    ''' The key is looked up in the appSettings of whichever program's .exe.config is loaded, so
    ''' each program that compiles this class reads its own file.
    ''' </summary>
    Public Const strEinstellungUrl As String = "RENBEDORServiceUrl"

    ''' <summary>
    ''' All instances share this value, and it is fixed once the shared constructor has run. A
    ''' config change made after the class is first used reaches no instance until the AppDomain is
    ''' restarted.
    ''' </summary>
    Private Shared ReadOnly strEinstellungWert As String

    ''' <summary>
    ''' The setting is read once, before the first base constructor runs: under Mono, in an
    ''' AppDomain that a program creates itself (as the tests do), appSettings reads empty once a
    ''' SoapHttpClientProtocol has been created (checked; mono-service's domain is not affected).
    ''' </summary>
    Shared Sub New()
        ' ConfigurationManager returns Nothing for a missing key, and the instance constructor
        ' treats that the same way as an empty value.
        strEinstellungWert = System.Configuration.ConfigurationManager.AppSettings(strEinstellungUrl)
    End Sub

    ''' <summary>
    ''' Without the setting Url stays empty, and the first call throws; the callers catch that as
    ''' "no connection". With a proxy server in the part's settings (strSYSProxyServer and the
    ''' others, read by GetProxydaten) the calls go through it, with the credentials registered
    ''' under the scheme that strSYSProxyAuthType 0 to 9 names, as the reader's downloads do
    ''' (modUpdateServerClientSchreiben). Local addresses bypass the proxy.
    ''' </summary>
    Public Sub New()
        ' The base constructor must run first. Url and Proxy are then overwritten below, so the
        ' settings read here win over the base defaults.
        MyBase.New()
        If Not String.IsNullOrEmpty(strEinstellungWert) Then
            Me.Url = strEinstellungWert
        End If
        ' The proxy globals are read when the object is constructed, so an instance keeps the
        ' proxy it was created with. Changes to strSYSProxyServer and the related values affect
        ' only instances created afterwards.
        If strSYSProxyServer <> "" Then
            Dim strProxy As String = strSYSProxyServer
            If InStr(LCase(strProxy), "https://") = 0 Then strProxy = "http://" & Replace(strProxy, "http://", "")
            Dim strBenutzer As String = strSYSProxyUser
            If Trim(strSYSProxyDomain) <> "" Then strBenutzer = Trim(strSYSProxyDomain) & "\" & strSYSProxyUser
            ' The position of each name is the number stored in strSYSProxyAuthType, so inserting
            ' or reordering a name shifts every mapping after it.
            Dim arrTyp() As String = {"Anonymous", "Basic", "Negotiate", "Ntlm", "Digest", "Sicily", "Dpa", "Msn", "External", "Kerberos"}
            ' Values map by position: 0 gives Anonymous, 1 Basic, 3 Ntlm and 9 Kerberos. A value
            ' below 0 or above 9 yields an empty scheme name, and the range test keeps the array
            ' from being indexed out of bounds.
            Dim strTyp As String = If(strSYSProxyAuthType >= 0 AndAlso strSYSProxyAuthType <= 9, arrTyp(strSYSProxyAuthType), "")
            Dim objAnmeldung As New System.Net.NetworkCredential(strBenutzer, strSYSProxyPassword)
            Dim myCC As New System.Net.CredentialCache
            ' A CredentialCache answers only for a URI prefix and scheme it has an entry for. The
            ' same credential is therefore registered under the proxy address here and under the
            ' service address on the next line.
            myCC.Add(New Uri(strProxy), strTyp, objAnmeldung)
            ' Mono asks the cache for the request's address, not the proxy's.
            myCC.Add(New Uri(Me.Url), strTyp, objAnmeldung)
            Me.Proxy = New System.Net.WebProxy(strProxy, True)
            ' These credentials belong to the proxy object and answer the proxy's authentication
            ' challenges. The request's own Credentials are left as the base class set them.
            Me.Proxy.Credentials = myCC
        End If
    End Sub

    ''' <summary>
    ''' Invoke finds the calling method by the name passed in, so that string must equal the method
    ''' name. It takes the parameter names and this attribute from that method, serialises the array
    ''' by position and returns the results with the return value at index 0. The array must
    ''' therefore follow the parameter list in order.
    ''' </summary>
    <SoapDocumentMethod(strNamensraum & "UpdateProduktgruppenDaten", RequestNamespace:=strNamensraum, ResponseNamespace:=strNamensraum, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function UpdateProduktgruppenDaten(ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As UpdateWebDetail
        Dim objErgebnis() As Object = Me.Invoke("UpdateProduktgruppenDaten", New Object() {strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey})
        ' Under Option Strict On, the Object element has to be cast explicitly to the declared
        ' result class.
        Return CType(objErgebnis(0), UpdateWebDetail)
    End Function

    <SoapDocumentMethod(strNamensraum & "UpdateStart", RequestNamespace:=strNamensraum, ResponseNamespace:=strNamensraum, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function UpdateStart(ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal dsClientInfo As DataSet) As UpdateWebServStart
        ' The DataSet is written into the message with its schema, so the server can rebuild its
        ' tables and columns from the request alone.
        Dim objErgebnis() As Object = Me.Invoke("UpdateStart", New Object() {strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey, dsClientInfo})
        Return CType(objErgebnis(0), UpdateWebServStart)
    End Function

    <SoapDocumentMethod(strNamensraum & "CheckSoftware", RequestNamespace:=strNamensraum, ResponseNamespace:=strNamensraum, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function CheckSoftware(ByVal intArt As Integer) As Double
        ' The only argument, intArt, is sent as an integer element, and the answer is read back as
        ' a double.
        Dim objErgebnis() As Object = Me.Invoke("CheckSoftware", New Object() {intArt})
        Return CType(objErgebnis(0), Double)
    End Function

    <SoapDocumentMethod(strNamensraum & "UpdateEnde", RequestNamespace:=strNamensraum, ResponseNamespace:=strNamensraum, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Sub UpdateEnde(ByVal strGUID As String, ByVal strStatus As String, ByVal strMeldung As String)
        ' No result is taken, but Invoke still waits for the server's response and throws on a
        ' SOAP fault or a network failure. A caller therefore learns of a failed report only
        ' through that exception.
        Me.Invoke("UpdateEnde", New Object() {strGUID, strStatus, strMeldung})
    End Sub

    <SoapDocumentMethod(strNamensraum & "CheckLicenseZusatz", RequestNamespace:=strNamensraum, ResponseNamespace:=strNamensraum, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function CheckLicenseZusatz(ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String) As LizenzWebDetail
        Dim objErgebnis() As Object = Me.Invoke("CheckLicenseZusatz", New Object() {strName, strOrt, strLizenzkey})
        Return CType(objErgebnis(0), LizenzWebDetail)
    End Function

    <SoapDocumentMethod(strNamensraum & "AktivateLicense", RequestNamespace:=strNamensraum, ResponseNamespace:=strNamensraum, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function AktivateLicense(ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String) As LizenzWebDetail
        ' This call has the same parameter list and result class as ReAktivateLicense. Only the
        ' operation name tells the server which of the two calls it received.
        Dim objErgebnis() As Object = Me.Invoke("AktivateLicense", New Object() {strName, strOrt, strLizenzkey, strRegistrierkey})
        Return CType(objErgebnis(0), LizenzWebDetail)
    End Function

    <SoapDocumentMethod(strNamensraum & "ReAktivateLicense", RequestNamespace:=strNamensraum, ResponseNamespace:=strNamensraum, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function ReAktivateLicense(ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String) As LizenzWebDetail
        ' The Invoke string must say ReAktivateLicense. Copying the line from AktivateLicense
        ' unchanged would send the wrong operation with a valid-looking message.
        Dim objErgebnis() As Object = Me.Invoke("ReAktivateLicense", New Object() {strName, strOrt, strLizenzkey, strRegistrierkey})
        Return CType(objErgebnis(0), LizenzWebDetail)
    End Function

    <SoapDocumentMethod(strNamensraum & "CheckLizenz", RequestNamespace:=strNamensraum, ResponseNamespace:=strNamensraum, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function CheckLizenz(ByVal datStichdatum As Date, ByVal datLetztesStichdatum As Date, ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As CheckLizenzDetail
        ' The two dates come first in the array, as in the parameter list. Swapping them would
        ' send each value under the other's element name.
        Dim objErgebnis() As Object = Me.Invoke("CheckLizenz", New Object() {datStichdatum, datLetztesStichdatum, strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey})
        Return CType(objErgebnis(0), CheckLizenzDetail)
    End Function

    <SoapDocumentMethod(strNamensraum & "CheckAppLizenz", RequestNamespace:=strNamensraum, ResponseNamespace:=strNamensraum, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function CheckAppLizenz(ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As CheckAppLizenzDetail
        ' The six identity values go out in the same order as in UpdateProduktgruppenDaten, but
        ' the answer is read into CheckAppLizenzDetail.
        Dim objErgebnis() As Object = Me.Invoke("CheckAppLizenz", New Object() {strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey})
        Return CType(objErgebnis(0), CheckAppLizenzDetail)
    End Function

    ''' <summary>
    ''' An empty strIDProduktgruppe asks for the app tables instead of a product group's tables.
    ''' </summary>
    <SoapDocumentMethod(strNamensraum & "UpdateServerDaten", RequestNamespace:=strNamensraum, ResponseNamespace:=strNamensraum, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function UpdateServerDaten(ByVal strIDProduktgruppe As String, ByVal datStichdatum As Date, ByVal datLetztesStichdatum As Date, ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As UpdateWebDetail
        ' strIDProduktgruppe is passed through unchanged, including an empty string, because the
        ' empty value is what selects the app tables on the server.
        Dim objErgebnis() As Object = Me.Invoke("UpdateServerDaten", New Object() {strIDProduktgruppe, datStichdatum, datLetztesStichdatum, strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey})
        Return CType(objErgebnis(0), UpdateWebDetail)
    End Function

    <SoapDocumentMethod(strNamensraum & "UpdateGetFileDaten", RequestNamespace:=strNamensraum, ResponseNamespace:=strNamensraum, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function UpdateGetFileDaten(ByVal strDatatableName As String, ByVal strIDFilename As String, ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As UpdateWebFileDaten
        Dim objErgebnis() As Object = Me.Invoke("UpdateGetFileDaten", New Object() {strDatatableName, strIDFilename, strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey})
        Return CType(objErgebnis(0), UpdateWebFileDaten)
    End Function

    <SoapDocumentMethod(strNamensraum & "UpdateGetFile", RequestNamespace:=strNamensraum, ResponseNamespace:=strNamensraum, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function UpdateGetFile(ByVal strDatatableName As String, ByVal strIDFilename As String, ByVal datStichdatum As Date, ByVal datLetztesStichdatum As Date, ByVal strName As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String) As UpdateWebFileDetail
        ' This call differs from UpdateGetFileDaten in the two dates placed between the file
        ' identifier and the identity values, and in its result class.
        Dim objErgebnis() As Object = Me.Invoke("UpdateGetFile", New Object() {strDatatableName, strIDFilename, datStichdatum, datLetztesStichdatum, strName, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey})
        Return CType(objErgebnis(0), UpdateWebFileDetail)
    End Function

    <SoapDocumentMethod(strNamensraum & "UpdateGetFileIndex", RequestNamespace:=strNamensraum, ResponseNamespace:=strNamensraum, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function UpdateGetFileIndex(ByVal strIDArtikel As String) As UpdateWebFileIndexDetail
        ' Only the article identifier is sent; none of the licence values travel with this call.
        Dim objErgebnis() As Object = Me.Invoke("UpdateGetFileIndex", New Object() {strIDArtikel})
        Return CType(objErgebnis(0), UpdateWebFileIndexDetail)
    End Function

    <SoapDocumentMethod(strNamensraum & "AppGetAngebot", RequestNamespace:=strNamensraum, ResponseNamespace:=strNamensraum, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function AppGetAngebot(ByVal strKunde As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal dsClientInfo As DataSet) As AppAngebot
        ' Here the first element is named strKunde, not strName as in the other calls, because
        ' element names come from the parameter names. Renaming it to match the others would
        ' change the message.
        Dim objErgebnis() As Object = Me.Invoke("AppGetAngebot", New Object() {strKunde, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey, dsClientInfo})
        Return CType(objErgebnis(0), AppAngebot)
    End Function

    <SoapDocumentMethod(strNamensraum & "AppBuyAngebot", RequestNamespace:=strNamensraum, ResponseNamespace:=strNamensraum, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
    Public Function AppBuyAngebot(ByVal strKunde As String, ByVal strOrt As String, ByVal strMachineID As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal dsClientInfo As DataSet) As AppAngebot
        ' AppBuyAngebot sends the same arguments as AppGetAngebot and reads the same result class.
        ' Only the operation name distinguishes the two calls to the server.
        Dim objErgebnis() As Object = Me.Invoke("AppBuyAngebot", New Object() {strKunde, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey, dsClientInfo})
        Return CType(objErgebnis(0), AppAngebot)
    End Function

End Class
