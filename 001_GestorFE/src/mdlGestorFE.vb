''' <summary>
''' Objects, paths and settings shared by the forms. Each data class is held in a field of the
''' same name, so the forms call it as clsComprobante_Venta.metodo(). The getters read My.Settings,
''' whose point of sale and detail values btnGuardar saves through the setters.
''' </summary>
Public Module mdlGestorFE
    Public clsComprobante_Venta As New ClasesGestorFiscal.clsComprobante_Venta
    Public clsComprobante_Venta_Electronico As New ClasesGestorFiscal.clsComprobante_Venta_Electronico
    Public clsComprobantes_Ventas As New ClasesGestorFiscal.clsComprobantes_Ventas
    Public clsConfiguracionSistema As New ClasesGestorFiscal.clsConfiguracionSistema
    Public clsItems_Comprobantes_Ventas As New ClasesGestorFiscal.clsItems_Comprobantes_Ventas
    Public clsNota_Credito_Venta As New ClasesGestorFiscal.clsNota_Credito_Venta
    Public clsNota_Debito_Venta_Mipyme As New ClasesGestorFiscal.clsNota_Debito_Venta_Mipyme
    Public clsSucursales As New ClasesGestorFiscal.clsSucursales
    Public clsTicketDeAccesoAFIP As New ClasesGestorFiscal.clsTicketDeAccesoAFIP
    Public clsUtilidades As New ClasesGestorFiscal.clsUtilidades

    ''' <summary>
    ''' Folder of TA.xml and of the response files the forms save; the working folder.
    ''' </summary>
    Public Global_PathArchivos As String = IO.Directory.GetCurrentDirectory()
    Public Global_MensajeErrorTransaccion As String = "Error en la transacción: no se guardaron los cambios."

    ''' <summary>
    ''' The CUIT's eleven digits when its check digit is right (dashes and spaces are dropped);
    ''' "" otherwise.
    ''' </summary>
    Public Function getCUITValido(ByVal cuit As String) As String
        Dim digitos As String = Replace(Replace(cuit, "-", ""), " ", "")
        If digitos.Length <> 11 OrElse Not IsNumeric(digitos) OrElse digitos.Contains(".") Then Return ""

        Dim pesos() As Integer = {5, 4, 3, 2, 7, 6, 5, 4, 3, 2}
        Dim suma As Integer = 0
        For i As Integer = 0 To 9
            suma += CInt(digitos.Substring(i, 1)) * pesos(i)
        Next
        Dim verificador As Integer = 11 - (suma Mod 11)
        If verificador = 11 Then verificador = 0
        If verificador <> CInt(digitos.Substring(10, 1)) Then Return ""
        Return digitos
    End Function

    Public Function esCUITValido(ByVal cuit As String) As Boolean
        Return getCUITValido(cuit) <> ""
    End Function

    Public Function GetURLWSAAWSDL() As String
        Return My.Settings.URLWSAAWSDL
    End Function

    Public Function GetURLWSFEV1() As String
        Return My.Settings.URLWSFEV1
    End Function

    Public Function GetURLWSBFE() As String
        Return My.Settings.URLWSBFE
    End Function

    Public Function GetArchivoCertificado() As String
        Return My.Settings.ArchivoCertificado
    End Function

    Public Function GetArchivoClavePrivada() As String
        Return My.Settings.ArchivoClavePrivada
    End Function

    Public Function GetPadron() As Boolean
        Return My.Settings.Padron
    End Function

    Public Function GetServerConexionDatos() As String
        Return My.Settings.ServerConexionDatos
    End Function

    Public Function GetCheckearInternetMediantePing() As Boolean
        Return My.Settings.CheckearInternetMediantePing
    End Function

    Public Function GetNroSucursal() As String
        Return My.Settings.NroSucursal
    End Function

    Public Sub SetNroSucursal(ByVal nroSucursal As String)
        My.Settings.NroSucursal = nroSucursal
        My.Settings.Save()
    End Sub

    Public Sub SetConformacionDetalle(ByVal conformacionDetalle As String)
        My.Settings.ConformacionDetalle = conformacionDetalle
        My.Settings.Save()
    End Sub
End Module
