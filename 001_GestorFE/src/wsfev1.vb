''' <summary>
''' SOAP client for the electronic invoice service WSFEv1, reduced to the three calls that
''' frmPrincipalWSfe makes and to the fields it reads or writes. The wire shape is document/literal
''' in the namespace http://ar.gov.afip.dif.FEV1/. The classes carry no XmlType namespace: the call
''' attributes put every element in that namespace, and a response saved to disk with a plain
''' XmlSerializer gets an unqualified root.
''' </summary>
Namespace wsfev1

    <System.Web.Services.WebServiceBinding(Name:="ServiceSoap", [Namespace]:=Service.Ns)>
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Friend Const Ns As String = "http://ar.gov.afip.dif.FEV1/"

        ''' <summary>
        ''' Starts with the configured WSFEv1 URL; frmPrincipal_Load assigns it again after the
        ''' connectivity check.
        ''' </summary>
        Public Sub New()
            Me.Url = GetURLWSFEV1()
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethod(Ns & "FECompUltimoAutorizado", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FECompUltimoAutorizado(ByVal Auth As FEAuthRequest, ByVal PtoVta As Integer, ByVal CbteTipo As Integer) As FERecuperaLastCbteResponse
            Return CType(Me.Invoke("FECompUltimoAutorizado", New Object() {Auth, PtoVta, CbteTipo})(0), FERecuperaLastCbteResponse)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethod(Ns & "FECAESolicitar", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FECAESolicitar(ByVal Auth As FEAuthRequest, ByVal FeCAEReq As FECAERequest) As FECAEResponse
            Return CType(Me.Invoke("FECAESolicitar", New Object() {Auth, FeCAEReq})(0), FECAEResponse)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethod(Ns & "FECompConsultar", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FECompConsultar(ByVal Auth As FEAuthRequest, ByVal FeCompConsReq As FECompConsultaReq) As FECompConsultaResponse
            Return CType(Me.Invoke("FECompConsultar", New Object() {Auth, FeCompConsReq})(0), FECompConsultaResponse)
        End Function

    End Class

    Public Class FEAuthRequest
        Public Token As String
        Public Sign As String
        Public Cuit As Long
    End Class

    Public Class Err
        Public Code As Integer
        Public Msg As String
    End Class

    Public Class Evt
        Public Code As Integer
        Public Msg As String
    End Class

    Public Class Obs
        Public Code As Integer
        Public Msg As String
    End Class

    Public Class FERecuperaLastCbteResponse
        Public PtoVta As Integer
        Public CbteTipo As Integer
        Public CbteNro As Integer
        <System.Xml.Serialization.XmlArrayItem(IsNullable:=False)>
        Public Errors As Err()
        <System.Xml.Serialization.XmlArrayItem(IsNullable:=False)>
        Public Events As Evt()
    End Class

    Public Class FECAERequest
        Public FeCabReq As FECAECabRequest
        <System.Xml.Serialization.XmlArrayItem(IsNullable:=False)>
        Public FeDetReq As FECAEDetRequest()
    End Class

    Public Class FECAECabRequest
        Public CantReg As Integer
        Public PtoVta As Integer
        Public CbteTipo As Integer
    End Class

    ''' <summary>
    ''' One voucher to authorise. The date fields are yyyyMMdd strings; a date left Nothing is not
    ''' sent.
    ''' </summary>
    Public Class FECAEDetRequest
        Public Concepto As Integer
        Public DocTipo As Integer
        Public DocNro As Long
        Public CbteDesde As Long
        Public CbteHasta As Long
        Public CbteFch As String
        Public ImpTotal As Double
        Public ImpTotConc As Double
        Public ImpNeto As Double
        Public ImpOpEx As Double
        Public ImpTrib As Double
        Public ImpIVA As Double
        Public FchServDesde As String
        Public FchServHasta As String
        Public FchVtoPago As String
        Public MonId As String
        Public MonCotiz As Double
        <System.Xml.Serialization.XmlArrayItem(IsNullable:=False)>
        Public CbtesAsoc As CbteAsoc()
        <System.Xml.Serialization.XmlArrayItem(IsNullable:=False)>
        Public Iva As AlicIva()
        <System.Xml.Serialization.XmlArrayItem(IsNullable:=False)>
        Public Opcionales As Opcional()
    End Class

    Public Class CbteAsoc
        Public Tipo As Integer
        Public PtoVta As Integer
        Public Nro As Long
        Public Cuit As String
        Public CbteFch As String
    End Class

    Public Class AlicIva
        Public Id As Integer
        Public BaseImp As Double
        Public Importe As Double
    End Class

    Public Class Opcional
        Public Id As String
        Public Valor As String
    End Class

    Public Class FECAEResponse
        Public FeCabResp As FECAECabResponse
        <System.Xml.Serialization.XmlArrayItem(IsNullable:=False)>
        Public FeDetResp As FECAEDetResponse()
        <System.Xml.Serialization.XmlArrayItem(IsNullable:=False)>
        Public Events As Evt()
        <System.Xml.Serialization.XmlArrayItem(IsNullable:=False)>
        Public Errors As Err()
    End Class

    Public Class FECAECabResponse
        Public Cuit As Long
        Public PtoVta As Integer
        Public CbteTipo As Integer
        Public FchProceso As String
        Public CantReg As Integer
        Public Resultado As String
    End Class

    ''' <summary>
    ''' Outcome of one voucher: Resultado "A" with CAE and CAEFchVto (yyyyMMdd), or "R" with the
    ''' reasons in Observaciones.
    ''' </summary>
    Public Class FECAEDetResponse
        Public CbteDesde As Long
        Public CbteHasta As Long
        Public CbteFch As String
        Public Resultado As String
        <System.Xml.Serialization.XmlArrayItem(IsNullable:=False)>
        Public Observaciones As Obs()
        Public CAE As String
        Public CAEFchVto As String
    End Class

    Public Class FECompConsultaReq
        Public CbteTipo As Integer
        Public CbteNro As Long
        Public PtoVta As Integer
    End Class

    Public Class FECompConsultaResponse
        Public ResultGet As FECompConsResponse
        <System.Xml.Serialization.XmlArrayItem(IsNullable:=False)>
        Public Errors As Err()
        <System.Xml.Serialization.XmlArrayItem(IsNullable:=False)>
        Public Events As Evt()
    End Class

    ''' <summary>
    ''' A stored voucher as the lookup returns it; btnBuscarComprobante_Click only saves it to disk.
    ''' </summary>
    Public Class FECompConsResponse
        Public Concepto As Integer
        Public DocTipo As Integer
        Public DocNro As Long
        Public CbteDesde As Long
        Public CbteHasta As Long
        Public CbteFch As String
        Public ImpTotal As Double
        Public ImpNeto As Double
        Public ImpIVA As Double
        Public MonId As String
        Public MonCotiz As Double
        Public Resultado As String
        Public CodAutorizacion As String
        Public EmisionTipo As String
        Public FchVto As String
        Public FchProceso As String
        Public PtoVta As Integer
        Public CbteTipo As Integer
    End Class

End Namespace
