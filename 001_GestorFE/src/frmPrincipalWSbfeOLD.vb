Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Security
Imports System.Reflection
Imports System.Threading
Imports System.Globalization.CultureInfo
Imports GestorFE.Wsbfe

''' <summary>
''' Tray form that polls every second for sales invoices not yet validated. Each one is sent to
''' wsbfe for authorization, and the CAE and number, or the error, are recorded on the invoice.
''' </summary>
Public Class frmPrincipalWSbfeOLD

    ''' <summary>
    ''' One service proxy instance serves every call.
    ''' </summary>
    Dim objWSBFE As New Wsbfe.Service
    ''' <summary>
    ''' Shared auth request reused by every call and refilled from the ticket boxes before each one.
    ''' </summary>
    Dim objClsBFEAuthRequest As New Wsbfe.ClsBFEAuthRequest

    Dim i As Integer
    Dim myDataset As New DataSet
    Dim myDataTable As New DataTable
    ''' <summary>
    ''' True only after the point-of-sale list has loaded. reloj_Tick sends only while it is True.
    ''' </summary>
    Dim boolConectado As Boolean = False


    'Parámetros de configuracion
    Private Const DEFAULT_SERVICIO As String = "wsbfe"
    Private Const DEFAULT_PROXY As String = Nothing
    Private Const DEFAULT_PROXY_USER As String = Nothing
    Private Const DEFAULT_PROXY_PASSWORD As String = ""
    Private Const DEFAULT_VERBOSE As Boolean = True

#Region "Esta Sección"


    ''' <summary>
    ''' Returns True only when the AFIP dummy call answers "OK". boolConectado, which lets
    ''' reloj_Tick send, depends on the ping and on the point-of-sale list being non-empty.
    ''' </summary>
    Private Function verificarConexionInternet_AFIP_BaseDatos() As Boolean
        Try
            ' Buttons are re-enabled first so that a failure from an earlier check does not leave
            ' them disabled. The handler below disables them again.
            btnBuscarComprobante.Enabled = True
            btnGuardar.Enabled = True
            btnTA.Enabled = True
            btnBuscarComprobante.Enabled = True

            lblEstado.Text = "Verificando . . . "
            verificarConexionInternet_AFIP_BaseDatos = False
            boolConectado = False

            ' llenarSucursales logs its own errors, so a failed load shows up here only as an
            ' empty point of sale and "DATOS NO".
            llenarSucursales()
            If My.Computer.Network.Ping("www.google.com") = True Then
                lblEstado.Text = "Internet OK"
            Else
                lblEstado.Text = "Internet NO"
                imgInternetOK.Visible = False
                imgInternetNO.Visible = True
                ' Without Internet the function returns False before the data and AFIP checks, and
                ' boolConectado stays False.
                Exit Function
            End If
            If cboSucursales.Text = "" Then
                btnGuardar.Enabled = False
                lblEstado.Text = lblEstado.Text & ", DATOS NO"
                imgDataError.Visible = True
                imgDataOK.Visible = False
            Else
                lblEstado.Text = lblEstado.Text & ", DATOS OK"
                ' Setting Text on a DropDownList selects the matching entry, so the saved point of
                ' sale becomes the current one.
                cboSucursales.Text = CInt(GetNroSucursal())
                boolConectado = True
                imgDataError.Visible = False
                imgDataOK.Visible = True
            End If
            Dim objDummyResponse As New Wsbfe.DummyResponse
            ' The dummy call uses whatever Url objWSBFE holds at that moment. On first load, that
            ' is before frmPrincipal_Load assigns GetURLWSBFE.
            objDummyResponse = objWSBFE.BFEDummy()
            ' A response without AppServer throws here and goes to the handler, which disables the
            ' buttons.
            If objDummyResponse.AppServer.ToUpper = "OK" Then
                verificarConexionInternet_AFIP_BaseDatos = True
                lblEstado.Text = lblEstado.Text & ", AFIP OK"
                imgInternetOK.Visible = True
                imgInternetNO.Visible = False
            Else
                lblEstado.Text = lblEstado.Text & ", AFIP NO"
                imgInternetOK.Visible = False
                imgInternetNO.Visible = True
            End If
            lblError.Text = "Sin errores"
        Catch ex As Exception
            imgInternetOK.Visible = False
            imgInternetNO.Visible = True
            lblError.Text = ex.Message
            lblError.Refresh()
            btnBuscarComprobante.Enabled = False
            btnGuardar.Enabled = False
            btnTA.Enabled = False
            btnBuscarComprobante.Enabled = False
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "verificarConexionInternet_AFIP_BaseDatos")
        End Try
    End Function

    Private Sub btnVerificarConexionInternet_y_AFIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerificarConexionInternet_y_AFIP.Click
        Try
            verificarConexionInternet_AFIP_BaseDatos()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "frmPrincipal_Load")
        End Try
    End Sub

    Private Sub frmPrincipal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Cursor = Cursors.WaitCursor
            ' The culture is es-AR, but the separators are forced to "." for decimals and "," for
            ' grouping. CDbl and ToString on amounts in enviarComprobante therefore use the
            ' period, and short dates read as dd/MM/yyyy.
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("es-AR")
            System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
            System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortTimePattern = "HH:mm"
            System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "."
            System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyGroupSeparator = ","
            System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
            System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ","
            System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.FirstDayOfWeek = DayOfWeek.Sunday
            llenarTiposComprobantes()
            boolConectado = False

            ' A ticket is loaded only when the AFIP check passes. Otherwise the timer stays off
            ' until btnVerificar is clicked.
            If verificarConexionInternet_AFIP_BaseDatos() Then
                lblInfo.Text = lblInfo.Text & DateTime.Now & "Conectado." & vbNewLine
                objWSBFE.Url = GetURLWSBFE()
                ' A stored ticket for this point of sale and service is preferred, and TA.xml is
                ' read only when none is found.
                If clsTicketDeAccesoAFIP.getUltimoTA(cboSucursales.Text, DEFAULT_SERVICIO) Then

                    txt_sign.Text = clsTicketDeAccesoAFIP.getsign().Trim()
                    txt_token.Text = clsTicketDeAccesoAFIP.gettoken().Trim()
                    dtFechaExpiracion.Value = CDate(clsTicketDeAccesoAFIP.getexpirationTime())
                    cbo_cuit.Items.Add(getCUITValido(clsConfiguracionSistema.getcuit()))
                    cbo_cuit.SelectedIndex = 0
                    reloj.Enabled = True
                Else
                    obtenerDatosDelTicketDeAcceso()
                End If
            End If
            lblEstadoProceso.Text = ""
            cboDetalles.Visible = False
            Label10.Visible = False
            Cursor = Cursors.Default
        Catch ex As Exception
            btnVerificar.Enabled = False
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "frmPrincipal_Load")
        End Try
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads TA.xml from Global_PathArchivos, fills the token, sign, CUIT list and expiry, then
    ''' checks the expiry.
    ''' </summary>
    Private Function obtenerDatosDelTicketDeAcceso() As Boolean
        Try
            obtenerDatosDelTicketDeAcceso = False
            Dim xmlNodeList As System.Xml.XmlNodeList
            Dim xmlNode As System.Xml.XmlNode
            Dim xmlNodeReclist As System.Xml.XmlNodeList
            Dim xmlNode2 As System.Xml.XmlNode
            Dim strPathTA As String
            strPathTA = Global_PathArchivos & "\TA.xml"

            If FileIO.FileSystem.FileExists(strPathTA) Then
                Dim XmlDoc As New Xml.XmlDocument
                ' With no resolver, DTDs and external entities referenced by the file are not
                ' fetched.
                XmlDoc.XmlResolver = Nothing

                XmlDoc.Load(strPathTA)
                xmlNodeList = XmlDoc.SelectNodes("/loginTicketResponse/credentials")
                For Each xmlNode In xmlNodeList
                    ' Child 0 of credentials is read as the token and child 1 as the sign, by
                    ' position and not by element name.
                    txt_token.Text = xmlNode.ChildNodes.Item(0).InnerText
                    txt_sign.Text = xmlNode.ChildNodes.Item(1).InnerText
                    Dim Buffer() As Byte
                    Dim TadB64d As String
                    'DECODE BASE64 DATA
                    Buffer = Convert.FromBase64String(xmlNode.ChildNodes.Item(0).InnerText)
                    TadB64d = System.Text.Encoding.UTF8.GetString(Buffer)
                    Dim newXmlDoc As New Xml.XmlDocument
                    newXmlDoc.XmlResolver = Nothing
                    newXmlDoc.LoadXml(TadB64d)
                    xmlNodeReclist = newXmlDoc.SelectNodes("/sso/operation/login/relations/relation")
                    'Add key atributte to cbo_Cuit for each relation element inside 
                    For Each xmlNode2 In xmlNodeReclist
                        ' Items accumulate across calls, and SelectedIndex 0 keeps the first key
                        ' added.
                        cbo_cuit.Items.Add(xmlNode2.Attributes("key").InnerText)
                    Next xmlNode2
                Next xmlNode
                objClsBFEAuthRequest.Token = txt_token.Text
                objClsBFEAuthRequest.Sign = txt_sign.Text
                ' Items(0) throws when no relation key was found, for example when credentials is
                ' missing. The handler below then requests a new ticket.
                objClsBFEAuthRequest.Cuit = CLng(cbo_cuit.Items(0))
                cbo_cuit.SelectedIndex = 0

                xmlNodeList = XmlDoc.SelectNodes("/loginTicketResponse/header")
                For Each xmlNode In xmlNodeList
                    Dim StrFechaExp, StrFecha, StrHora As String

                    ' Child 4 of the header is read as the expiration time.
                    StrFechaExp = xmlNode.ChildNodes.Item(4).InnerText

                    ' Characters 0 to 9 hold the date and 11 to 18 the time, skipping the
                    ' separator at index 10. The text must be at least 19 characters long or
                    ' Substring throws.
                    StrFecha = StrFechaExp.Substring(0, 10)
                    StrHora = StrFechaExp.Substring(11, 8)
                    dtFechaExpiracion.Value = CDate(StrFecha & " " & StrHora)
                Next xmlNode
                lblInfo.Text = lblInfo.Text & DateTime.Now & "Ticket de Acceso Encontrado." & vbNewLine
                verificarExpiracionTA()
            Else
                ' Without TA.xml the timer is stopped, so no invoice is sent until a ticket is
                ' obtained.
                MessageBox.Show("No se encontró el ticket de acceso (Archivo: " & strPathTA & ").")
                reloj.Enabled = False
            End If
            lblEstadoProceso.Text = ""
            Cursor = Cursors.Default
        Catch ex As Exception
            ' Any failure reading TA.xml triggers a new ticket request before the error is shown.
            obtenerTicketDeAcceso()
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "obtenerDatosDelTicketDeAcceso")
        End Try
        Cursor = Cursors.Default
    End Function

    Private Function verificarExpiracionTA() As Boolean
        Try
            verificarExpiracionTA = False
            ' Returns True only for a ticket that has not yet expired.
            If dtFechaExpiracion.Value < Now Then
                lblTA.Text = "Ticket de Acceso: Expirado."
                obtenerTicketDeAcceso()
            Else
                lblTA.Text = "Ticket de Acceso: Correcto."
                verificarExpiracionTA = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "verificarExpiracionTA")
        End Try
    End Function


    ''' <summary>
    ''' Builds a command-line style argument list and hands it to Main, which obtains a new ticket
    ''' from WSAA.
    ''' </summary>
    Public Sub obtenerTicketDeAcceso()
        Dim strArgumentos As String
        Try
            lblInfo.Text = lblInfo.Text & DateTime.Now & "Obteniendo Nuevo Ticket de Acceso." & vbNewLine
            ' The arguments are joined with spaces and split again, so the key path and the WSDL
            ' URL must contain no spaces. An extra token would fall into Case Else and Main would
            ' return -2.
            strArgumentos = "-s " & DEFAULT_SERVICIO & " "
            strArgumentos += "-c " & GetArchivoClavePrivada() & " "
            strArgumentos += "-w " & GetURLWSAAWSDL() & " "
            strArgumentos += "-v on"
            Dim argumentos() As String = Split(strArgumentos, " ")
            Main(argumentos)

        Catch ex As Exception
            btnVerificar.Enabled = False
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "obtenerTicketDeAcceso")
        End Try
    End Sub

    ''' <summary>
    ''' Return codes: -1 for no arguments or a flag without its value, 0 for success or help, -2 for
    ''' an unknown flag, -10 for an exception while obtaining or storing the ticket.
    ''' </summary>
    Public Function Main(ByVal args() As String) As Integer
        Dim strMensaje As String
        MostrarVersion()
        Dim URL_WSAA As String = GetURLWSAAWSDL()
        Dim Servicio As String = DEFAULT_SERVICIO
        Dim Certificado As String = GetArchivoCertificado()
        Dim PasswordSecureString As SecureString = New SecureString()
        Dim Proxy As String = DEFAULT_PROXY
        Dim ProxyUser As String = DEFAULT_PROXY_USER
        Dim ProxyPassword As String = DEFAULT_PROXY_PASSWORD
        Dim Verbose As Boolean = DEFAULT_VERBOSE

        ' Verificar la cantidad de argumentos especificados
        If args.Length = 0 Then
            ExplicarUso()
            Return -1
        End If

        ' Procesar argumentos con el formato "-arg valor"
        For i As Integer = 0 To args.Length - 1
            Select Case args(i).ToLower()

                Case "-w"
                    ' Se espera un argumento siguiente
                    If args.Length < i + 2 Then
                        strMensaje = "Error: no se especificó la URL del WSDL del WSAA"
                        escribirArchivoTXT(strMensaje)
                        Return -1
                    End If
                    URL_WSAA = args(i + 1)
                    ' Skips the value token. VB lets the loop variable be changed, so the next
                    ' pass starts at the following flag.
                    i = i + 1

                Case "-s"
                    ' Se espera un argumento siguiente
                    If args.Length < i + 2 Then
                        strMensaje = "Error: no se especificó el ID del servicio de negocio"
                        escribirArchivoTXT(strMensaje)
                        Return -1
                    End If
                    Servicio = args(i + 1)
                    i = i + 1

                Case "-c"
                    ' Se espera un argumento siguiente
                    If args.Length < i + 2 Then
                        strMensaje = "Error: no se especificó ruta del certificado firmante"
                        escribirArchivoTXT(strMensaje)
                        Return -1
                    End If
                    Certificado = args(i + 1)
                    i = i + 1

                Case "-p"
                    ' Se espera un argumento siguiente
                    If args.Length < i + 2 Then
                        strMensaje = "Error: no se especificó password del certificado firmante"
                        escribirArchivoTXT(strMensaje)
                        Return -1
                    End If
                    Dim pwd As String = args(i + 1)

                    ' Convertir pwd to Char Array.
                    Dim chars As Char() = pwd.ToCharArray()
                    Dim c As Char
                    For Each c In chars
                        PasswordSecureString.AppendChar(c)
                    Next c
                    ' A second "-p" would call AppendChar on a read-only SecureString and throw,
                    ' and that happens outside the Try below.
                    PasswordSecureString.MakeReadOnly()
                    i = i + 1

                Case "-x"
                    ' Se espera un argumento siguiente
                    If args.Length < i + 2 Then
                        strMensaje = "Error: no se especificó IP:port del proxy"
                        escribirArchivoTXT(strMensaje)
                        Return -1
                    End If
                    Proxy = args(i + 1)
                    i = i + 1

                Case "-y"
                    ' Se espera un argumento siguiente
                    If args.Length < i + 2 Then
                        strMensaje = "Error: no se especificó usuario del proxy"
                        escribirArchivoTXT(strMensaje)
                        Return -1
                    End If
                    ProxyUser = args(i + 1)
                    i = i + 1

                Case "-z"
                    ' Se espera un argumento siguiente
                    If args.Length < i + 2 Then
                        strMensaje = "Error: no se especificó password del proxy"
                        escribirArchivoTXT(strMensaje)
                        Return -1
                    End If
                    ProxyPassword = args(i + 1)
                    i = i + 1

                Case "-v"
                    ' Se espera un argumento siguiente
                    If args.Length < i + 2 Then
                        strMensaje = "Error: no se especificó modo: on|off"
                        escribirArchivoTXT(strMensaje)
                        Return -1
                    End If
                    ' Any value other than "on", in any letter case, turns verbose off.
                    Verbose = IIf(args(i + 1).ToLower() = "on", True, False)
                    i = i + 1

                Case "-?"
                    ExplicarUso()
                    Return 0

                Case Else
                    strMensaje = String.Format("Error: argumento desconocido: {0}", args(i))
                    strMensaje = strMensaje & vbLf & vbLf
                    strMensaje = strMensaje & String.Format("Para obtener ayuda: {0} -?", My.Application.Info.AssemblyName)
                    escribirArchivoTXT(strMensaje)
                    Return -2

            End Select
        Next

        Try

            If Verbose Then
                strMensaje = "***Servicio a acceder: {0}" & Servicio
                strMensaje = strMensaje & vbLf & vbLf
                strMensaje = strMensaje & "***URL del WSAA: {0}" & URL_WSAA
                strMensaje = strMensaje & vbLf & vbLf
                strMensaje = strMensaje & "***Ruta del certificado: {0}" & Certificado
                strMensaje = strMensaje & vbLf & vbLf
                strMensaje = strMensaje & "***Modo verbose: {0}" & Verbose
                escribirArchivoTXT(strMensaje)
            End If
            ' Creo objetos de Negocio 
            Dim result As LoginTicket = New LoginTicket

            If Verbose Then
                strMensaje = "***Accediendo a {0}" & URL_WSAA
                escribirArchivoTXT(strMensaje)
            End If
            Dim strBuffer As String = result.ObtenerLoginTicketResponse(Servicio, URL_WSAA, Certificado, PasswordSecureString, Proxy, _
            ProxyUser, ProxyPassword, Verbose)

            ' Storing the new ticket and loading it into the form sit inside this branch, so they
            ' happen only in verbose mode. obtenerTicketDeAcceso always passes "-v on".
            If Verbose Then
                strMensaje = "***CONTENIDO DEL TICKET RESPUESTA:"
                strMensaje = strMensaje & vbLf & vbLf
                ' Token and sign are written as asterisks so the log file does not carry the
                ' credentials.
                strMensaje = strMensaje & "   Token: {0}" & "********"
                strMensaje = strMensaje & vbLf & vbLf
                strMensaje = strMensaje & "   Sign: {0}" & "********"
                strMensaje = strMensaje & vbLf & vbLf
                strMensaje = strMensaje & "   GenerationTime: {0}" & result.GenerationTime
                strMensaje = strMensaje & vbLf & vbLf
                strMensaje = strMensaje & "   ExpirationTime: {0}" & result.ExpirationTime
                strMensaje = strMensaje & vbLf & vbLf
                strMensaje = strMensaje & "   Service: {0}" & result.Service
                strMensaje = strMensaje & vbLf & vbLf
                strMensaje = strMensaje & "   UniqueID: {0}" & result.UniqueId
                strMensaje = strMensaje & vbLf & vbLf

                escribirArchivoTXT(strMensaje)
                lblInfo.Text = lblInfo.Text & DateTime.Now & "Nueva Fecha Expiración: " & result.ExpirationTime & vbNewLine

                clsTicketDeAccesoAFIP.nuevoTA()
                clsTicketDeAccesoAFIP.settoken(result.Token)
                clsTicketDeAccesoAFIP.setsign(result.Sign)
                clsTicketDeAccesoAFIP.setgenerationtime(result.GenerationTime)
                clsTicketDeAccesoAFIP.setexpirationtime(result.ExpirationTime)
                clsTicketDeAccesoAFIP.setuniqueid(result.UniqueId)
                clsTicketDeAccesoAFIP.setnro_punto_venta(cboSucursales.Text)
                clsTicketDeAccesoAFIP.setservicio(result.Service)
                clsTicketDeAccesoAFIP.guardarTA()
                ' The ticket just stored under this point of sale is read back by point of sale
                ' and service, so the form shows the stored values. If it cannot be read back,
                ' TA.xml is parsed instead.
                If clsTicketDeAccesoAFIP.getUltimoTA(cboSucursales.Text, DEFAULT_SERVICIO) Then

                    txt_sign.Text = clsTicketDeAccesoAFIP.getsign().Trim()
                    txt_token.Text = clsTicketDeAccesoAFIP.gettoken().Trim()
                    dtFechaExpiracion.Value = CDate(clsTicketDeAccesoAFIP.getexpirationTime())
                    cbo_cuit.Items.Add(getCUITValido(clsConfiguracionSistema.getcuit()))
                    cbo_cuit.SelectedIndex = 0
                    reloj.Enabled = True
                Else
                    obtenerDatosDelTicketDeAcceso()
                End If
            End If
        Catch excepcionAlObtenerTicket As Exception
            strMensaje = "***EXCEPCION AL OBTENER TICKET:"
            strMensaje = strMensaje & vbLf & vbLf
            strMensaje = strMensaje & excepcionAlObtenerTicket.Message
            escribirArchivoTXT(strMensaje)
            Return -10
        End Try


        Return 0

    End Function

#End Region
#Region "Hace Referencia a Sucursales y TiposFacturasVentas"


    Public Sub llenarSucursales()
        Try
            Dim sucursales As DataView
            ' OriginalRows shows each row's original values and leaves out rows added after
            ' loading.
            sucursales = New DataView(clsSucursales.getSucursales_DataSet("", "True").Tables.Item("TablaMultiple"), "", "", DataViewRowState.OriginalRows)
            cboSucursales.DataSource = sucursales
            ' cboSucursales.Text returns the "Número" column, and that text is sent as the point
            ' of sale in every request.
            cboSucursales.DisplayMember = "Número"
            cboSucursales.ValueMember = "ID"
        Catch ex As Exception
            btnVerificar.Enabled = False
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "llenarSucursales")
        End Try
    End Sub

    Public Sub llenarTiposComprobantes()
        Try
            Dim tipos_comprobantes As DataView
            tipos_comprobantes = New DataView(clsComprobantes_Ventas.getTiposComprobantesVentas_DataSet().Tables.Item("TablaMultiple"), "", "", DataViewRowState.OriginalRows)
            cboTiposComprobantes.DataSource = tipos_comprobantes
            cboTiposComprobantes.DisplayMember = "Comprobante"
            ' ValueMember gives the type code that btnBuscarComprobante_Click sends as Tipo_cbte
            ' through CShort.
            cboTiposComprobantes.ValueMember = "Número"
        Catch ex As Exception
            btnVerificar.Enabled = False
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "llenarTiposComprobantes")
        End Try
    End Sub

#End Region

#Region "Boton Buscar Comprobantes"
#Region "Esta Sección"

    Private Sub btnVerificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerificar.Click
        Try
            ' Only restarts the timer. The search runs on the next tick, up to one second later
            ' given the 1000 ms interval.
            reloj.Enabled = True
            lblInfo.Text = lblInfo.Text & DateTime.Now & "Buscando Comprobante ..." & vbNewLine
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "btnVerificar_Click")
        End Try
    End Sub
#End Region

#Region "Esta Sección"
    Private Sub reloj_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles reloj.Tick
        Try

            ' When the ticket has expired, verificarExpiracionTA requests a new one but still
            ' returns False, so this tick sends nothing and the next tick checks the new expiry.
            If verificarExpiracionTA() Then
                If clsComprobante_Venta.existeComprobanteNoValidado(cboSucursales.Text) Then
                    lblInfo.Text = lblInfo.Text & DateTime.Now & "Comprobante Detectado." & vbNewLine

                    ' Stopped before the send so that ticks raised while a message box is open
                    ' cannot start a second submission of the same invoice. enviarComprobante
                    ' restarts the timer itself after recording an error (an invalid client CUIT
                    ' among them), a CAE or a rejection. Its other early exits leave the timer
                    ' stopped until btnVerificar is clicked.
                    reloj.Enabled = False
                    ' Without point-of-sale data the timer is restarted and nothing is sent.
                    If boolConectado = True Then
                        lblInfo.Text = lblInfo.Text & DateTime.Now & "Solicitando Autorización." & vbNewLine
                        If enviarComprobante(clsComprobante_Venta.getid_comprobante_venta()) = True Then
                            reloj.Enabled = True
                        End If
                    Else
                        reloj.Enabled = True
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "reloj_Tick")
        End Try
    End Sub


#End Region
#Region "Esta Sección"


    ''' <summary>
    ''' Requests authorization of one sales invoice: it takes the next number and ID from the
    ''' service, builds the item detail, sends it and records the outcome.
    ''' </summary>
    Private Function enviarComprobante(ByVal idComprobanteVenta As Long) As Boolean
        Try
            enviarComprobante = False
            ' Loads the invoice into clsComprobante_Venta. Every getter below reads that loaded
            ' record, so this call has to come first.
            clsComprobante_Venta.getComprobante_Venta(idComprobanteVenta)
            Dim strLetra As String = clsComprobante_Venta.getletra().Trim
            ' The CUIT check applies only to invoices that require one. A failure is recorded on
            ' the invoice, and the function returns without calling the service.
            If CBool(clsComprobante_Venta.getrequiere_cuit()) = True Then
                If esCUITValido(clsComprobante_Venta.getdoc_cliente().Trim()) = False Then
                    lblInfo.Text = lblInfo.Text & DateTime.Now & "Error en el CUIT del Cliente!!" & vbNewLine
                    ' Recorded outcomes are wrapped in openConection, Begin, Commit and
                    ' closeConection; the same sequence is repeated for each outcome below.
                    clsUtilidades.openConection()
                    clsUtilidades.Begin()
                    If clsComprobante_Venta_Electronico.actualizarError(idComprobanteVenta, "Error en el CUIT del Cliente (Vacio)") = False Then
                        MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Cursor = Cursors.Default
                    End If
                    clsUtilidades.Commit()
                    clsUtilidades.closeConection()
                    reloj.Enabled = True
                    Exit Function
                End If
            End If

            Dim objLastCMP As New Wsbfe.ClsBFE_LastCMP
            objLastCMP.Token = txt_token.Text
            objLastCMP.Sign = txt_sign.Text
            objLastCMP.Cuit = CLng(cbo_cuit.SelectedItem)
            'Número del Punto de Venta del comprobante a autorizar.
            objLastCMP.Pto_venta = cboSucursales.Text
            'Número del Tipo de Comprobante a autorizar 
            objLastCMP.Tipo_cbte = CInt(clsComprobante_Venta.getnro_comprobante_citiventas())
            Dim objUltimoComprobanteObtenido As Wsbfe.BFEResponseLast_CMP
            Dim objComprobanteAAutorizarCbteNro As Long = 0
            Dim objComprobanteAAutorizarID As Long

            Dim objUltimoIDRetornado As Wsbfe.BFEResponse_LastID
            Dim myDataSetItem As DataSet
            Dim i As Integer

            Try
                objUltimoComprobanteObtenido = objWSBFE.BFEGetLast_CMP(objLastCMP)
                If Not objUltimoComprobanteObtenido.BFEResult_LastCMP Is Nothing Then
                    ' The next number is the last one the service reports for this point of sale
                    ' and type, plus one; for example, last 41 gives 42. If the service returns no
                    ' result, the number stays 0.
                    objComprobanteAAutorizarCbteNro = objUltimoComprobanteObtenido.BFEResult_LastCMP.Cbte_nro + 1

                    lblInfo.Text = lblInfo.Text & DateTime.Now & "Comprobante a Autorizar " & objComprobanteAAutorizarCbteNro & vbNewLine
                End If
                If Not objUltimoComprobanteObtenido.BFEErr Is Nothing Then
                    If objUltimoComprobanteObtenido.BFEErr.ErrCode <> 0 Then
                        lblInfo.Text = lblInfo.Text & DateTime.Now & "Error Obteniendo Ultimo Numero de Comprobante. Errores: " & objUltimoComprobanteObtenido.BFEErr.ErrCode.ToString & " Msg: " & objUltimoComprobanteObtenido.BFEErr.ErrMsg & vbNewLine
                        Exit Function
                    End If
                End If

                If Not objUltimoComprobanteObtenido.BFEEvents Is Nothing Then
                    If objUltimoComprobanteObtenido.BFEEvents.EventCode <> 0 Then
                        lblInfo.Text = lblInfo.Text & DateTime.Now & "Error Obteniendo Ultimo Numero de Comprobante. Eventos: " & objUltimoComprobanteObtenido.BFEEvents.EventCode.ToString & vbNewLine
                        Exit Function
                    End If
                End If
            Catch ex As Exception
                lblInfo.Text = lblInfo.Text & DateTime.Now & "Error Obteniendo Ultimo Numero de Comprobante. Eventos: " & ex.Message & vbNewLine
                System.Windows.Forms.MessageBox.Show(ex.Message)
                Exit Function
            End Try
            objUltimoIDRetornado = New Wsbfe.BFEResponse_LastID

            ' The shared auth request is refilled from the form before each call, since the ticket
            ' boxes change whenever a new ticket is loaded.
            objClsBFEAuthRequest.Token = txt_token.Text
            objClsBFEAuthRequest.Sign = txt_sign.Text
            objClsBFEAuthRequest.Cuit = CLng(cbo_cuit.SelectedItem)

            Try
                objUltimoIDRetornado = objWSBFE.BFEGetLast_ID(objClsBFEAuthRequest)
                If Not objUltimoIDRetornado.BFEResultGet Is Nothing Then
                    lblInfo.Text = lblInfo.Text & DateTime.Now & "Ultimo ID " & objUltimoIDRetornado.BFEResultGet.Id.ToString() & vbNewLine
                    ' Same rule for the request ID: last 57 gives 58. Without a result the ID
                    ' stays 0.
                    objComprobanteAAutorizarID = objUltimoIDRetornado.BFEResultGet.Id + 1

                End If
                If Not objUltimoIDRetornado.BFEErr Is Nothing Then
                    If objUltimoIDRetornado.BFEErr.ErrCode <> 0 Then
                        lblInfo.Text = lblInfo.Text & DateTime.Now & "Error Obteniendo Ultimo ID. Error: " & objUltimoIDRetornado.BFEErr.ErrCode.ToString & " Msg: " & objUltimoIDRetornado.BFEErr.ErrMsg & vbNewLine
                        Exit Function
                    End If
                End If

                If Not objUltimoIDRetornado.BFEEvents Is Nothing Then
                    If objUltimoIDRetornado.BFEEvents.EventCode <> 0 Then
                        lblInfo.Text = lblInfo.Text & DateTime.Now & "Error Obteniendo Ultimo ID. Error: " & objUltimoIDRetornado.BFEEvents.EventCode.ToString & " Msg: " & objUltimoIDRetornado.BFEEvents.EventMsg & vbNewLine
                        Exit Function
                    End If
                End If
            Catch ex As Exception
                lblInfo.Text = lblInfo.Text & DateTime.Now & "Error Obteniendo Ultimo ID. Eventos: " & ex.Message & vbNewLine
                System.Windows.Forms.MessageBox.Show(ex.Message)
                Exit Function
            End Try

            ' One row per item line of the invoice. The columns read below must exist in
            ' "TablaMultiple".
            myDataSetItem = clsItems_Comprobantes_Ventas.getItems_Comprobantes_Ventas_DataSet(idComprobanteVenta)

            'Body del mensaje
            Dim objClsBFERequest As New Wsbfe.ClsBFERequest
            Dim respuestaAEnviar As New Wsbfe.BFEResponseAuthorize
            ' The upper bound is Count - 1, so an invoice with no item rows yields a zero-length
            ' array.
            Dim arrItemDetail(myDataSetItem.Tables("TablaMultiple").Rows.Count - 1) As Wsbfe.Item

            For i = 0 To myDataSetItem.Tables("TablaMultiple").Rows.Count - 1
                Dim objItemDetail As New Wsbfe.Item

                With objItemDetail
                    .Pro_codigo_ncm = myDataSetItem.Tables("TablaMultiple").Rows(i).Item("Nomenclatura NCM").ToString
                    .Pro_codigo_sec = myDataSetItem.Tables("TablaMultiple").Rows(i).Item("Código").ToString
                    .Pro_ds = myDataSetItem.Tables("TablaMultiple").Rows(i).Item("Detalle").ToString
                    .Pro_qty = myDataSetItem.Tables("TablaMultiple").Rows(i).Item("Cantidad").ToString
                    .Pro_umed = myDataSetItem.Tables("TablaMultiple").Rows(i).Item("CodUnidadMedida").ToString
                    .Pro_precio_uni = myDataSetItem.Tables("TablaMultiple").Rows(i).Item("Neto").ToString
                    .Imp_bonif = 0
                    'El mensaje trae un solo valor bajo la tag Neto, pero cada item-detalle puede tener asociados varios IVA.
                    'Por eso se calcula el porcentaje aca.
                    Dim doubIvaDetalleItem As Double
                    '=neto*Impuesto/100
                    doubIvaDetalleItem = myDataSetItem.Tables("TablaMultiple").Rows(i).Item("Neto").ToString * myDataSetItem.Tables("TablaMultiple").Rows(i).Item("IVA").ToString / 100
                    .Imp_total = CDbl(myDataSetItem.Tables("TablaMultiple").Rows(i).Item("Neto").ToString) + doubIvaDetalleItem
                    .Iva_id = myDataSetItem.Tables("TablaMultiple").Rows(i).Item("CodIva").ToString
                End With
                arrItemDetail(i) = objItemDetail

            Next i

            With objClsBFERequest

                .Id = objComprobanteAAutorizarID
                'Trasformación de campos
                'doc_cliente
                If getCUITValido(clsComprobante_Venta.getdoc_cliente().Trim()) = "" Then
                    .Nro_doc = 0
                Else
                    .Nro_doc = CType(getCUITValido(clsComprobante_Venta.getdoc_cliente().Trim()), Long)
                End If
                'Pasar el Cod.
                .Tipo_doc = CInt(clsComprobante_Venta.getcod_tipo_documento())
                .Zona = 1

                'Cae como parámetro.
                .Tipo_cbte = CLng(clsComprobante_Venta.getnro_comprobante_citiventas())
                ' Punto_vta and Tipo_cbte must match the values used for BFEGetLast_CMP, since
                ' Cbte_nro was derived from them.
                .Punto_vta = cboSucursales.Text
                'Opcional, sólo hasta último número del secuencial para el Tipo de Comprobante y Punto de Venta
                'Este va al principio ya que se usa para autorizar.
                .Cbte_nro = objComprobanteAAutorizarCbteNro
                .Imp_total = clsItems_Comprobantes_Ventas.getImporteTotalComprobante(idComprobanteVenta)
                .Imp_tot_conc = 0
                .Imp_neto = clsItems_Comprobantes_Ventas.getImporteNetoComprobante(idComprobanteVenta)
                .Impto_liq = 0
                .Impto_liq_rni = 0
                .Imp_op_ex = 0
                .Imp_perc = 0
                .Imp_iibb = 0
                .Imp_perc_mun = 0
                .Imp_internos = 0
                .Imp_moneda_Id = clsComprobante_Venta.getcod_moneda()
                .Imp_moneda_ctz = clsComprobante_Venta.getimp_moneda()
                ' The date is sent as eight digits: year, month, day.
                .Fecha_cbte = Format(CDate(clsComprobante_Venta.getfec_comprobante_venta()), "yyyyMMdd")

                ' Agrego detalles
                .Items = arrItemDetail

            End With

            'Enviar solicitud
            Try
                respuestaAEnviar = objWSBFE.BFEAuthorize(objClsBFEAuthRequest, objClsBFERequest)
                If Not respuestaAEnviar Is Nothing Then
                    ' Opening the writer with a path overwrites any earlier response file.
                    Dim writer1 As New StreamWriter(Global_PathArchivos & "\WSBFE_objBFEResponseAuthorize.xml")
                    Dim x As New XmlSerializer(respuestaAEnviar.GetType)
                    x.Serialize(writer1, respuestaAEnviar)
                    writer1.Close()
                    lblInfo.Text = lblInfo.Text & DateTime.Now & "OK : Se generó el archivo " & Global_PathArchivos & "\WSBFE_objBFEResponseAuthorize.xml" & vbNewLine
                End If

                If Not respuestaAEnviar.BFEErr Is Nothing Then
                    If respuestaAEnviar.BFEErr.ErrCode <> 0 Then
                        lblInfo.Text = lblInfo.Text & DateTime.Now & "Error: " & respuestaAEnviar.BFEErr.ErrCode.ToString & vbNewLine & _
                        "objFECAEResponse.Errors(i).Msg: " & respuestaAEnviar.BFEErr.ErrMsg & vbNewLine
                        clsUtilidades.openConection()
                        clsUtilidades.Begin()
                        If clsComprobante_Venta_Electronico.actualizarError(idComprobanteVenta, respuestaAEnviar.BFEErr.ErrMsg) = False Then
                            MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Cursor = Cursors.Default
                        End If
                        clsUtilidades.Commit()
                        clsUtilidades.closeConection()
                        reloj.Enabled = True
                        Exit Function
                    End If
                End If

                If Not respuestaAEnviar.BFEEvents Is Nothing Then
                    If respuestaAEnviar.BFEEvents.EventCode <> 0 Then
                        lblInfo.Text = lblInfo.Text & DateTime.Now & "Error Evento: " & respuestaAEnviar.BFEEvents.EventCode.ToString & vbNewLine & _
                        "objFECAEResponse.Events(i).Msg: " & respuestaAEnviar.BFEEvents.EventMsg & vbNewLine
                        clsUtilidades.openConection()
                        clsUtilidades.Begin()
                        If clsComprobante_Venta_Electronico.actualizarError(idComprobanteVenta, respuestaAEnviar.BFEEvents.EventMsg) = False Then
                            MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Cursor = Cursors.Default
                        End If
                        clsUtilidades.Commit()
                        clsUtilidades.closeConection()
                        reloj.Enabled = True
                        Exit Function
                    End If
                End If
            Catch ex As Exception
                lblInfo.Text = lblInfo.Text & DateTime.Now & "Error: " & ex.Message & vbNewLine
                Exit Function
            End Try

            Dim strPathRespuesta As String
            strPathRespuesta = Global_PathArchivos & "\WSBFE_objBFEResponseAuthorize.xml"

            ' Without the response file the timer is stopped, so no further invoice is sent until
            ' btnVerificar is clicked.
            If FileIO.FileSystem.FileExists(strPathRespuesta) Then
                Dim XmlDoc As New Xml.XmlDocument
                XmlDoc.XmlResolver = Nothing
                XmlDoc.Load(Global_PathArchivos & "\WSBFE_objBFEResponseAuthorize.xml")
                Dim xmlNodeRespuesta As System.Xml.XmlNode
                ' The response is read back by position from the file just written. The fixed
                ' indices follow the element order XmlSerializer wrote for the response class, as
                ' labelled below: 0 ID, 1 CUIT, 2 CAE, 3 CAE due date, 5 result.
                xmlNodeRespuesta = XmlDoc.SelectSingleNode("BFEResponseAuthorize")

                Debug.WriteLine(xmlNodeRespuesta.ChildNodes.Item(0).FirstChild.InnerText)
                Debug.WriteLine(xmlNodeRespuesta.ChildNodes.Item(0).ChildNodes.Item(0).InnerText)
                Debug.WriteLine(xmlNodeRespuesta.ChildNodes.Item(0).ChildNodes.Item(1).InnerText)
                Debug.WriteLine(xmlNodeRespuesta.ChildNodes.Item(0).ChildNodes.Item(0).InnerText)
                Debug.WriteLine(xmlNodeRespuesta.ChildNodes.Item(0).ChildNodes.Item(1).InnerText)
                Debug.WriteLine(xmlNodeRespuesta.ChildNodes.Item(0).ChildNodes.Item(0).InnerText)
                Debug.WriteLine(xmlNodeRespuesta.ChildNodes.Item(0).ChildNodes.Item(1).InnerText)

                lblInfo.Text = lblInfo.Text & DateTime.Now & "DATOS COMPROBANTE" & vbNewLine
                lblInfo.Text = lblInfo.Text & DateTime.Now & "CUIT: " & xmlNodeRespuesta.ChildNodes.Item(0).ChildNodes.Item(1).InnerText & vbNewLine
                Dim strID As String = xmlNodeRespuesta.ChildNodes.Item(0).ChildNodes.Item(0).InnerText
                lblInfo.Text = lblInfo.Text & DateTime.Now & "ID: " & strID & vbNewLine
                lblInfo.Text = lblInfo.Text & DateTime.Now & "RESULTADO: " & xmlNodeRespuesta.ChildNodes.Item(0).ChildNodes.Item(5).InnerText & ".  (A=APROBADO, R=RECHAZADO)" & vbNewLine
                Dim strCAE, strVencCAE, strObservacion As String
                ' When the result carries an observation, it and the CAE hour (index 4) are also
                ' read. Without one the observation is left empty and only the CAE and its due
                ' date are read.
                If Not xmlNodeRespuesta.ChildNodes.Item(0).Item("Obs") Is Nothing Then
                    strObservacion = xmlNodeRespuesta.ChildNodes.Item(0).Item("Obs").InnerText
                    lblInfo.Text = lblInfo.Text & DateTime.Now & "OBS: " & strObservacion & vbNewLine
                    strCAE = xmlNodeRespuesta.ChildNodes.Item(0).ChildNodes.Item(2).InnerText
                    lblInfo.Text = lblInfo.Text & DateTime.Now & "CAE: " & strCAE & vbNewLine
                    strVencCAE = xmlNodeRespuesta.ChildNodes.Item(0).ChildNodes.Item(3).InnerText
                    lblInfo.Text = lblInfo.Text & DateTime.Now & "VENC. CAE: " & strVencCAE & vbNewLine
                    Dim strHoraCae As String = xmlNodeRespuesta.ChildNodes.Item(0).ChildNodes.Item(4).InnerText
                    lblInfo.Text = lblInfo.Text & DateTime.Now & "VENC. CAE: " & strHoraCae & vbNewLine
                Else
                    strObservacion = ""
                    strCAE = xmlNodeRespuesta.ChildNodes.Item(0).ChildNodes.Item(2).InnerText
                    lblInfo.Text = lblInfo.Text & DateTime.Now & "CAE: " & strCAE & vbNewLine
                    strVencCAE = xmlNodeRespuesta.ChildNodes.Item(0).ChildNodes.Item(3).InnerText
                    lblInfo.Text = lblInfo.Text & DateTime.Now & "VENC. CAE: " & strVencCAE & vbNewLine
                End If

                ' Only "A" and "R" are handled. Any other result records nothing and leaves the
                ' timer stopped, since reloj_Tick turned it off before this call.
                Select Case respuestaAEnviar.BFEResultAuth.Resultado
                    Case "A"
                        clsUtilidades.openConection()
                        ' The CAE and the assigned invoice number are written inside one
                        ' transaction.
                        clsUtilidades.Begin()
                        If clsComprobante_Venta_Electronico.actualizarCAE(idComprobanteVenta, strCAE, strVencCAE, strObservacion) = False Then
                            MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Cursor = Cursors.Default
                            clsUtilidades.Rollback()
                            clsUtilidades.closeConection()
                            Exit Function
                        End If

                        ' The invoice takes the number that was requested from the service,
                        ' objComprobanteAAutorizarCbteNro, not a number read from the response.
                        If clsComprobante_Venta.actualizarNumeroComprobanteVenta(idComprobanteVenta, objComprobanteAAutorizarCbteNro) = False Then
                            MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Cursor = Cursors.Default
                        End If
                        clsUtilidades.Commit()
                        clsUtilidades.closeConection()
                        reloj.Enabled = True
                        Exit Function
                    Case "R"
                        clsUtilidades.openConection()
                        clsUtilidades.Begin()
                        If clsComprobante_Venta_Electronico.actualizarError(idComprobanteVenta, strObservacion) = False Then
                            MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Cursor = Cursors.Default
                        End If
                        clsUtilidades.Commit()
                        clsUtilidades.closeConection()
                        reloj.Enabled = True
                        Exit Function
                End Select
            Else
                MessageBox.Show("No se encontró el archivo de Respuesta (Archivo: " & strPathRespuesta & ").")
                reloj.Enabled = False
                Exit Function
            End If
        Catch ex As Exception
            Dim strMSG As String
            strMSG = "No se pudo enviar el comprobante"
            strMSG = strMSG & vbLf & vbLf
            strMSG = strMSG & "Verifique que el Archivo Ta.xml no se encuentre vencido."
            strMSG = strMSG & vbLf

            MessageBox.Show(strMSG & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "enviarComprobante")
        End Try
    End Function


#End Region
#End Region

#Region "Es común a Todos"
    Private Sub MenuCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCerrar.Click
        Salir()
    End Sub

    Private Sub Salir()
        Try
            ' The form closes only on Yes.
            If MessageBox.Show("Esta seguro de Cerrar el Gestor de Factura Electrónica.", "Confirmar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Me.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "Salir")
        End Try
    End Sub

    Private Sub MenuMostrarOpciones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMostrarOpciones.Click
        Try
            Me.Visible = True
            IconoBarra.Visible = False
            Me.WindowState = FormWindowState.Normal
            Me.StartPosition = FormStartPosition.CenterScreen

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "MenuMostrarOpciones_Click")
        End Try
    End Sub

    Private Sub btnMinimizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinimizar.Click
        Try
            ' Hiding the form keeps the timer running, so invoices are still sent while only the
            ' tray icon shows.
            IconoBarra.Visible = True
            Me.Visible = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "btnMinimizar_Click")
        End Try
    End Sub

    Private Sub IconoBarra_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IconoBarra.MouseDoubleClick
        Try
            Me.Visible = True
            IconoBarra.Visible = False
            Me.WindowState = FormWindowState.Normal
            Me.StartPosition = FormStartPosition.CenterScreen
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "IconoBarra_MouseDoubleClick")
        End Try
    End Sub

    Private Sub btnGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuardar.Click
        Try
            ' Only a numeric point of sale is saved, and the detail layout is saved only when it
            ' is not blank.
            If IsNumeric(cboSucursales.Text) Then
                SetNroSucursal(cboSucursales.Text)
            End If
            If cboDetalles.Text.Trim <> "" Then
                SetConformacionDetalle(cboDetalles.Text)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "btnGuardarCOM_Click")
        End Try
    End Sub

    Private Sub menuHabilitarBotonGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuHabilitarBotonGuardar.Click
        btnGuardar.Enabled = True
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        MsgBox(Format(Date.Now, "yyyy") & Format(Date.Now, "MM") & Format(Date.Now, "dd"))
    End Sub

    Private Sub btnTA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTA.Click
        Try
            ' The timer is paused while the modal ticket form is open, because ticks still fire
            ' during ShowDialog and could submit while the ticket is being replaced.
            reloj.Enabled = False
            Dim frmTicket As New frmTA()
            frmTicket.ShowDialog()
            reloj.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "btnTA_Click")
        End Try
    End Sub

    Private Sub btnBuscarComprobante_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscarComprobante.Click
        Try
            ' Paused for the query. An exception in the inner block still reaches the restart
            ' below, but one raised while building the request leaves the timer stopped.
            reloj.Enabled = False
            Dim objFECompUltimoAutorizadoRequest As New Wsbfe.ClsBFEGetCMP
            objClsBFEAuthRequest.Token = txt_token.Text
            objClsBFEAuthRequest.Sign = txt_sign.Text
            objClsBFEAuthRequest.Cuit = CLng(cbo_cuit.SelectedItem)

            objFECompUltimoAutorizadoRequest.Punto_vta = cboSucursales.Text
            objFECompUltimoAutorizadoRequest.Tipo_cbte = CShort(cboTiposComprobantes.SelectedValue)
            ' nudNumeroComprobante caps the number at 10,000,000, well inside Int64.
            objFECompUltimoAutorizadoRequest.Cbte_nro = Convert.ToInt64(nudNumeroComprobante.Value)

            Try
                Dim objBFEGetCMPResponse As Wsbfe.BFEGetCMPResponse
                objBFEGetCMPResponse = objWSBFE.BFEGetCMP(objClsBFEAuthRequest, objFECompUltimoAutorizadoRequest)
                If Not objBFEGetCMPResponse Is Nothing Then
                    Dim writer1 As New StreamWriter(Global_PathArchivos & "\WSBFE_objobjBFEGetCMPResponse.xml")
                    Dim x As New XmlSerializer(objBFEGetCMPResponse.GetType)
                    x.Serialize(writer1, objBFEGetCMPResponse)
                    writer1.Close()
                    MessageBox.Show("Se generó el archivo " & Global_PathArchivos & "\WSBFE_objobjBFEGetCMPResponse.xml")
                End If

                If Not objBFEGetCMPResponse.BFEErr Is Nothing Then
                    MessageBox.Show("objBFEGetCMPResponse.BFEErr.ErrCode: " & objBFEGetCMPResponse.BFEErr.ErrCode.ToString & vbCrLf & "objBFEGetCMPResponse.BFEErr.ErrMsg: " & objBFEGetCMPResponse.BFEErr.ErrMsg)
                End If

                If Not objBFEGetCMPResponse.BFEEvents Is Nothing Then
                    MessageBox.Show("objBFEGetCMPResponse.BFEEvents.EventCode: " & objBFEGetCMPResponse.BFEEvents.EventCode.ToString & vbCrLf & "objBFEGetCMPResponse.BFEEvents.EventMsg: " & objBFEGetCMPResponse.BFEEvents.EventMsg)
                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

            reloj.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "btnBuscarComprobante_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the assembly name, version and description to the log file through
    ''' escribirArchivoTXT.
    ''' </summary>
    Public Sub MostrarVersion()
        Dim strAviso As String
        strAviso = "Aplicacion : " & My.Application.Info.AssemblyName
        strAviso = strAviso & vbLf & vbLf
        strAviso = strAviso & "Version    : " & My.Application.Info.Version.ToString
        strAviso = strAviso & vbLf & vbLf
        strAviso = strAviso & "Descripcion: " & My.Application.Info.Description
        escribirArchivoTXT(strAviso)
    End Sub

    Public Shared Sub ExplicarUso()
        Console.WriteLine("")
        Console.WriteLine("Uso: {0} (opciones) ...", My.Application.Info.AssemblyName)
        Console.WriteLine("")
        Console.WriteLine("opciones:")
        Console.WriteLine("")
        Console.WriteLine("  -s servicio      ID del servicio de negocio")
        Console.WriteLine("                   Valor por defecto: " + DEFAULT_SERVICIO)
        Console.WriteLine("")
        Console.WriteLine("  -c certificado   Ruta del certificado (con clave privada)")
        Console.WriteLine("                   Valor por defecto: " + GetArchivoCertificado())
        Console.WriteLine("")
        Console.WriteLine("  -p password      Password del certificado (con clave privada)")
        Console.WriteLine("                   Valor por defecto: sin password")
        Console.WriteLine("")
        Console.WriteLine("  -x IP:port proxy IP:port del proxy")
        Console.WriteLine("                   Valor por defecto: sin proxy")
        Console.WriteLine("")
        Console.WriteLine("  -y usuario proxy Usuario del proxy")
        Console.WriteLine("                   Valor por defecto: sin usuario proxy")
        Console.WriteLine("")
        Console.WriteLine("  -z pass proxy    Password del proxy")
        Console.WriteLine("                   Valor por defecto: sin password proxy")
        Console.WriteLine("")
        Console.WriteLine("  -w url           URL del WSDL del WSAA")
        Console.WriteLine("                   Valor por defecto: " + GetURLWSAAWSDL())
        Console.WriteLine("")
        Console.WriteLine("  -v on|off        Reportes detallados de la ejecución")
        Console.WriteLine("                   Valor por defecto: " & IIf(DEFAULT_VERBOSE, "on", "off"))
        Console.WriteLine("")
        Console.WriteLine("  -?               Esta ayuda")
    End Sub


#End Region

End Class
