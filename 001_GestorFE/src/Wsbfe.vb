''' <summary>
''' SOAP client for the bonus-invoice service WSBFE, reduced to the calls that frmPrincipalWSbfe
''' and frmPrincipalWSbfeOLD make and to the fields they read or write. The wire shape is
''' document/literal in the namespace http://ar.gov.afip.dif.bfev1/. The classes carry no XmlType
''' namespace: the call attributes put every element in that namespace, while a response saved to
''' disk with a plain XmlSerializer gets the unqualified root BFEResponseAuthorize that
''' frmPrincipalWSbfeOLD looks up by name.
''' </summary>
Namespace Wsbfe

    <System.Web.Services.WebServiceBinding(Name:="ServiceSoap", [Namespace]:=Service.Ns)>
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Friend Const Ns As String = "http://ar.gov.afip.dif.bfev1/"

        ''' <summary>
        ''' Starts with the configured WSBFE URL, which the connectivity check's BFEDummy uses
        ''' before frmPrincipal_Load assigns it again.
        ''' </summary>
        Public Sub New()
            Me.Url = GetURLWSBFE()
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethod(Ns & "BFEDummy", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function BFEDummy() As DummyResponse
            Return CType(Me.Invoke("BFEDummy", New Object() {})(0), DummyResponse)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethod(Ns & "BFEGetLast_CMP", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function BFEGetLast_CMP(ByVal Auth As ClsBFE_LastCMP) As BFEResponseLast_CMP
            Return CType(Me.Invoke("BFEGetLast_CMP", New Object() {Auth})(0), BFEResponseLast_CMP)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethod(Ns & "BFEGetLast_ID", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function BFEGetLast_ID(ByVal Auth As ClsBFEAuthRequest) As BFEResponse_LastID
            Return CType(Me.Invoke("BFEGetLast_ID", New Object() {Auth})(0), BFEResponse_LastID)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethod(Ns & "BFEAuthorize", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function BFEAuthorize(ByVal Auth As ClsBFEAuthRequest, ByVal Cmp As ClsBFERequest) As BFEResponseAuthorize
            Return CType(Me.Invoke("BFEAuthorize", New Object() {Auth, Cmp})(0), BFEResponseAuthorize)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethod(Ns & "BFEGetCMP", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function BFEGetCMP(ByVal Auth As ClsBFEAuthRequest, ByVal Cmp As ClsBFEGetCMP) As BFEGetCMPResponse
            Return CType(Me.Invoke("BFEGetCMP", New Object() {Auth, Cmp})(0), BFEGetCMPResponse)
        End Function

    End Class

    Public Class DummyResponse
        Public AppServer As String
    End Class

    Public Class ClsBFEAuthRequest
        Public Token As String
        Public Sign As String
        Public Cuit As Long
    End Class

    ''' <summary>
    ''' Credentials and sequence key of the last-number query, which takes no separate auth object.
    ''' </summary>
    Public Class ClsBFE_LastCMP
        Public Token As String
        Public Sign As String
        Public Cuit As Long
        Public Tipo_cbte As Short
        Public Pto_venta As Integer
    End Class

    Public Class ClsBFEErr
        Public ErrCode As Integer
        Public ErrMsg As String
    End Class

    Public Class ClsBFEEvents
        Public EventCode As Integer
        Public EventMsg As String
    End Class

    Public Class ClsBFEResult_LastCMP
        Public Cbte_nro As Long
    End Class

    Public Class BFEResponseLast_CMP
        Public BFEResult_LastCMP As ClsBFEResult_LastCMP
        Public BFEErr As ClsBFEErr
        Public BFEEvents As ClsBFEEvents
    End Class

    Public Class ClsBFEResponse_LastID
        Public Id As Long
    End Class

    Public Class BFEResponse_LastID
        Public BFEResultGet As ClsBFEResponse_LastID
        Public BFEErr As ClsBFEErr
        Public BFEEvents As ClsBFEEvents
    End Class

    Public Class ClsBFERequest
        Public Id As Long
        Public Tipo_doc As Short
        Public Nro_doc As Long
        Public Zona As Short
        Public Tipo_cbte As Short
        Public Punto_vta As Integer
        Public Cbte_nro As Long
        Public Imp_total As Double
        Public Imp_tot_conc As Double
        Public Imp_neto As Double
        Public Impto_liq As Double
        Public Impto_liq_rni As Double
        Public Imp_op_ex As Double
        Public Imp_perc As Double
        Public Imp_iibb As Double
        Public Imp_perc_mun As Double
        Public Imp_internos As Double
        Public Imp_moneda_Id As String
        Public Imp_moneda_ctz As Double
        Public Fecha_cbte As String
        <System.Xml.Serialization.XmlArrayItem(IsNullable:=False)>
        Public Items As Item()
    End Class

    Public Class Item
        Public Pro_codigo_ncm As String
        Public Pro_codigo_sec As String
        Public Pro_ds As String
        Public Pro_qty As Double
        Public Pro_umed As Integer
        Public Pro_precio_uni As Double
        Public Imp_bonif As Double
        Public Imp_total As Double
        Public Iva_id As Short
    End Class

    Public Class BFEResponseAuthorize
        Public BFEResultAuth As ClsBFEResultAuth
        Public BFEErr As ClsBFEErr
        Public BFEEvents As ClsBFEEvents
    End Class

    ''' <summary>
    ''' Field order matters: frmPrincipalWSbfeOLD reads the saved response by child position (0 Id,
    ''' 1 Cuit, 2 Cae, 3 Fch_venc_Cae, 4 Fch_cbte, 5 Resultado), and Obs by name.
    ''' </summary>
    Public Class ClsBFEResultAuth
        Public Id As Long
        Public Cuit As Long
        Public Cae As String
        Public Fch_venc_Cae As String
        Public Fch_cbte As String
        Public Resultado As String
        Public Reproceso As String
        Public Obs As String
    End Class

    Public Class ClsBFEGetCMP
        Public Tipo_cbte As Short
        Public Punto_vta As Integer
        Public Cbte_nro As Long
    End Class

    Public Class BFEGetCMPResponse
        Public BFEResultGet As ClsBFEGetCMPResponse
        Public BFEErr As ClsBFEErr
        Public BFEEvents As ClsBFEEvents
    End Class

    ''' <summary>
    ''' A stored voucher as the lookup returns it; btnBuscarComprobante_Click only saves it to disk.
    ''' </summary>
    Public Class ClsBFEGetCMPResponse
        Public Id As Long
        Public Tipo_doc As Short
        Public Nro_doc As Long
        Public Tipo_cbte As Short
        Public Punto_vta As Integer
        Public Cbte_nro As Long
        Public Imp_total As Double
        Public Imp_neto As Double
        Public Imp_moneda_Id As String
        Public Imp_moneda_ctz As Double
        Public Fecha_cbte As String
        Public Cae As String
        Public Fch_venc_Cae As String
        Public Resultado As String
    End Class

End Namespace
