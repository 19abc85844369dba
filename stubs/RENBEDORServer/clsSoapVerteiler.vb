' Stand-in for the publisher's web server: reads a SOAP 1.1 document/literal request as the
' SoapHttpClientProtocol client (RENBEDORService) sends it, calls the method of the same name on
' clsRENBEDORDienst and writes the answer in the form that client reads.
Imports System.Net
Imports System.Reflection
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' The message layout is taken from the client class itself: the request element is the method
''' name holding one element per parameter, the answer is "&lt;Method&gt;Response" holding
''' "&lt;Method&gt;Result", all in RENBEDORService.strNamensraum. So a parameter renamed in the
''' client is read under its new name here as well.
''' </summary>
Public Class clsSoapVerteiler

    Private Const strSoapNS As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly objDienst As clsRENBEDORDienst
    Private ReadOnly dicSerializer As New Dictionary(Of String, XmlSerializer)

    Public Sub New(ByVal objLokalDienst As clsRENBEDORDienst)
        objDienst = objLokalDienst
    End Sub

    Public Sub Bearbeiten(ByVal objAnfrage As HttpListenerRequest, ByVal objAntwort As HttpListenerResponse, ByVal strClient As String)
        Dim strMethode As String = ""
        Dim objErgebnis As Object = Nothing
        Dim objMethode As MethodInfo = Nothing
        Try
            Dim objLeser As XmlReader = XmlReader.Create(objAnfrage.InputStream)
            If Not objLeser.ReadToFollowing("Body", strSoapNS) Then Throw New InvalidOperationException("Kein SOAP-Body")
            ' The first element inside Body is the wrapper named like the method.
            Do
                If Not objLeser.Read() Then Throw New InvalidOperationException("Leerer SOAP-Body")
            Loop Until objLeser.NodeType = XmlNodeType.Element
            strMethode = objLeser.LocalName
            objMethode = GetType(RENBEDORService).GetMethod(strMethode, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            If objMethode Is Nothing Then Throw New InvalidOperationException("Unbekannte Methode " & strMethode)

            Dim objWerte() As Object = CType(Serializer(objMethode, False).Deserialize(objLeser), Object())
            objErgebnis = objDienst.Aufrufen(strMethode, objWerte, strClient)
        Catch ex As Exception
            Dim objFehler As Exception = If(TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing, ex.InnerException, ex)
            Console.Error.WriteLine(strMethode & ": " & objFehler.ToString())
            SendenFehler(objAntwort, objFehler.Message)
            Exit Sub
        End Try

        Dim objPuffer As New MemoryStream()
        Dim objSchreiber As XmlWriter = XmlWriter.Create(objPuffer, New XmlWriterSettings With {.Encoding = New System.Text.UTF8Encoding(False)})
        objSchreiber.WriteStartDocument()
        objSchreiber.WriteStartElement("soap", "Envelope", strSoapNS)
        objSchreiber.WriteAttributeString("xmlns", "xsi", Nothing, "http://www.w3.org/2001/XMLSchema-instance")
        objSchreiber.WriteAttributeString("xmlns", "xsd", Nothing, "http://www.w3.org/2001/XMLSchema")
        objSchreiber.WriteStartElement("Body", strSoapNS)
        Dim objWerteAntwort() As Object = If(objMethode.ReturnType Is GetType(Void), New Object() {}, New Object() {objErgebnis})
        Serializer(objMethode, True).Serialize(objSchreiber, objWerteAntwort)
        objSchreiber.WriteEndElement()
        objSchreiber.WriteEndElement()
        objSchreiber.WriteEndDocument()
        objSchreiber.Flush()

        objAntwort.ContentType = "text/xml; charset=utf-8"
        clsRENBEDORServer.Senden(objAntwort, objPuffer.ToArray())
    End Sub

    ''' <summary>
    ''' One serializer per method and direction, built once from the client method's parameters
    ''' or return type.
    ''' </summary>
    Private Function Serializer(ByVal objMethode As MethodInfo, ByVal bolAntwort As Boolean) As XmlSerializer
        Dim strSchluessel As String = objMethode.Name & If(bolAntwort, "Response", "")
        SyncLock dicSerializer
            Dim objSerializer As XmlSerializer = Nothing
            If dicSerializer.TryGetValue(strSchluessel, objSerializer) Then Return objSerializer

            Dim lstMitglieder As New List(Of XmlReflectionMember)
            If bolAntwort Then
                If objMethode.ReturnType IsNot GetType(Void) Then
                    lstMitglieder.Add(New XmlReflectionMember With {.MemberName = objMethode.Name & "Result", .MemberType = objMethode.ReturnType})
                End If
            Else
                For Each objParameter As ParameterInfo In objMethode.GetParameters()
                    lstMitglieder.Add(New XmlReflectionMember With {.MemberName = objParameter.Name, .MemberType = objParameter.ParameterType})
                Next
            End If
            Dim objImporter As New XmlReflectionImporter()
            Dim objMapping As XmlMembersMapping = objImporter.ImportMembersMapping(strSchluessel, RENBEDORService.strNamensraum, lstMitglieder.ToArray(), True)
            objSerializer = XmlSerializer.FromMappings(New XmlMapping() {objMapping})(0)
            dicSerializer(strSchluessel) = objSerializer
            Return objSerializer
        End SyncLock
    End Function

    ''' <summary>
    ''' A SOAP fault with status 500; the client raises it as SoapException with this text.
    ''' </summary>
    Private Sub SendenFehler(ByVal objAntwort As HttpListenerResponse, ByVal strText As String)
        Dim strXml As String = "<?xml version=""1.0"" encoding=""utf-8""?>" &
            "<soap:Envelope xmlns:soap=""" & strSoapNS & """><soap:Body><soap:Fault>" &
            "<faultcode>soap:Server</faultcode><faultstring>" & SecurityElementEscape(strText) & "</faultstring>" &
            "</soap:Fault></soap:Body></soap:Envelope>"
        objAntwort.StatusCode = 500
        objAntwort.ContentType = "text/xml; charset=utf-8"
        clsRENBEDORServer.Senden(objAntwort, System.Text.Encoding.UTF8.GetBytes(strXml))
    End Sub

    Private Shared Function SecurityElementEscape(ByVal strText As String) As String
        Return System.Security.SecurityElement.Escape(If(strText, ""))
    End Function

End Class
