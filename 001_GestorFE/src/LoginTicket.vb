Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Access ticket of the WSAA: builds the loginTicketRequest XML, signs it as CMS with the
''' certificate, sends it to LoginCms at the given URL and keeps the ticket it returns.
''' </summary>
Public Class LoginTicket
    Public UniqueId As UInt32
    Public GenerationTime As DateTime
    Public ExpirationTime As DateTime
    Public Service As String
    Public Sign As String
    Public Token As String

    Public Function ObtenerLoginTicketResponse(ByVal servicio As String, ByVal url As String, ByVal certificado As String, ByVal password As Security.SecureString, ByVal proxy As String, ByVal proxyUser As String, ByVal proxyPassword As String, ByVal verbose As Boolean) As String
        Dim ahora As DateTime = DateTime.Now
        Dim pedido As String = "<loginTicketRequest version=""1.0""><header><uniqueId>" & CStr(CUInt(ahora.Subtract(New DateTime(2000, 1, 1)).TotalSeconds)) & "</uniqueId>" & _
            "<generationTime>" & ahora.AddMinutes(-10).ToString("yyyy-MM-ddTHH:mm:sszzz") & "</generationTime>" & _
            "<expirationTime>" & ahora.AddMinutes(10).ToString("yyyy-MM-ddTHH:mm:sszzz") & "</expirationTime></header>" & _
            "<service>" & servicio & "</service></loginTicketRequest>"

        Dim cms As New SignedCms(New ContentInfo(Text.Encoding.UTF8.GetBytes(pedido)))
        Dim firmante As New CmsSigner(New X509Certificate2(certificado, password))
        firmante.IncludeOption = X509IncludeOption.EndCertOnly
        cms.ComputeSignature(firmante)

        Dim sobre As String = "<soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/""><soapenv:Body>" & _
            "<loginCms xmlns=""http://wsaa.view.sua.dvadac.desein.afip.gov""><in0>" & Convert.ToBase64String(cms.Encode()) & "</in0></loginCms></soapenv:Body></soapenv:Envelope>"
        Dim cliente As New Net.WebClient()
        If proxy <> "" Then
            cliente.Proxy = New Net.WebProxy(proxy)
            If proxyUser <> "" Then cliente.Proxy.Credentials = New Net.NetworkCredential(proxyUser, proxyPassword)
        End If
        cliente.Headers.Add("Content-Type", "text/xml; charset=utf-8")
        cliente.Headers.Add("SOAPAction", """""")
        Dim respuesta As String
        Try
            respuesta = cliente.UploadString(url, sobre)
        Catch ex As Net.WebException When ex.Response IsNot Nothing
            respuesta = New IO.StreamReader(ex.Response.GetResponseStream()).ReadToEnd()
        End Try

        Dim soap As New Xml.XmlDocument()
        soap.LoadXml(respuesta)
        Dim retorno As Xml.XmlNode = soap.SelectSingleNode("//*[local-name()='loginCmsReturn']")
        If retorno Is Nothing Then
            Throw New Exception("WSAA: " & soap.SelectSingleNode("//*[local-name()='faultstring']").InnerText)
        End If
        If verbose Then Console.WriteLine(retorno.InnerText)

        Dim ticket As New Xml.XmlDocument()
        ticket.LoadXml(retorno.InnerText)
        UniqueId = UInt32.Parse(ticket.SelectSingleNode("//uniqueId").InnerText)
        GenerationTime = DateTime.Parse(ticket.SelectSingleNode("//generationTime").InnerText)
        ExpirationTime = DateTime.Parse(ticket.SelectSingleNode("//expirationTime").InnerText)
        Token = ticket.SelectSingleNode("//token").InnerText
        Sign = ticket.SelectSingleNode("//sign").InnerText
        Service = servicio
        Return retorno.InnerText
    End Function
End Class
