''' <summary>
''' Main window of a tray application that polls the sales database once per second through reloj
''' and requests authorization for each pending invoice. Startup runs in a fixed order: Load checks
''' connectivity and fills the lists, then loads the stored access ticket (from the database, or
''' from TA.xml as a fallback), then starts the timer. Each tick checks the ticket's expiry before
''' sending. The ticket lives in txt_token, txt_sign, cbo_cuit and the two expiration pickers, and
''' every web service call reads its credentials from those controls.
''' </summary>
Public Class frmPrincipalWSfe

    ''' <summary>
    ''' SOAP proxy for WSFEv1. Load sets its Url only when the connectivity check passes; until then
    ''' it keeps the URL the proxy was built with.
    ''' </summary>
    Private objWSFEV1 As New wsfev1.Service
    ''' <summary>
    ''' Credentials shared by every WSFEv1 call. Each caller copies token, sign and the selected
    ''' CUIT from the controls into it just before the call, so it always matches what the form
    ''' shows.
    ''' </summary>
    Private FEAuthRequest As New wsfev1.FEAuthRequest
    ''' <summary>
    ''' Class-level counter used by the For loops in enviarComprobante and
    ''' btnBuscarComprobante_Click, which have no Dim of their own. Main declares its own local i
    ''' instead.
    ''' </summary>
    Private i As Integer

#Region "Parametros WSFEv1 - wsfe"
    Private myDataset As New DataSet
    Private myDataTable As New DataTable

    ''' <summary>
    ''' True only when the last connectivity check found a point of sale. reloj_Tick sends a
    ''' detected invoice only while this is set.
    ''' </summary>
    Private boolConectado As Boolean = False

#End Region

#Region "Configurando el Servicio"
    ''' <summary>
    ''' Service ID requested from WSAA when Main gets no -s option. It is also the key getUltimoTA
    ''' uses to find the stored invoicing ticket for a point of sale.
    ''' </summary>
    Const DEFAULT_SERVICIO As String = "wsfe"
    '--- Parametros solicitud de ticket de acceso 
    Const DEFAULT_PROXY As String = Nothing  ' No se usa proxy
    Const DEFAULT_PROXY_USER As String = Nothing  ' Sin usuario para el proxy
    Const DEFAULT_PROXY_PASSWORD As String = ""  ' Sin password para el proxy
    ''' <summary>
    ''' Main's starting verbose value, which ExplicarUso also prints. Both ticket requesters pass
    ''' "-v on" explicitly anyway.
    ''' </summary>
    Const DEFAULT_VERBOSE As Boolean = True  ' Mostrar datos de depuracion
#End Region

    ''' <summary>
    ''' Starts from the failing state: error image shown, labels set to NO, result False. Each
    ''' passed step then moves the state towards OK. The result becomes True once the optional ping
    ''' step is passed, even if no point of sale is found; that database outcome is carried
    ''' separately in boolConectado and in btnGuardar. Any exception leaves the result False and
    ''' disables the manual buttons.
    ''' </summary>
    Private Function verificarConexionInternet_AFIP_BaseDatos() As Boolean
        Try
            imagenError.Visible = True
            imagenOK.Visible = False
            imagenOK.Refresh()
            imagenError.Refresh()
            lblBaseDatos.Text = "Base de Datos: NO"
            lblInternet.Text = "Internet: NO"
            lblBaseDatos.Refresh()
            lblInternet.Refresh()
            lblAFIP.Refresh()

            ' The buttons are re-enabled on every check, so a check that follows a failed one
            ' makes them usable again. Only the Catch below disables them.
            btnBuscarComprobante.Enabled = True
            btnGuardar.Enabled = True
            btnTA.Enabled = True
            btnBuscarComprobante.Enabled = True

            lblEstado.Text = "Verificando . . . "
            lblError.Text = "Verificando . . . "

            ' Reset together with boolConectado, so an early exit after a failed ping reports both
            ' as not connected.
            verificarConexionInternet_AFIP_BaseDatos = False
            boolConectado = False

            ' Must run before the cboSucursales.Text test below, because that test reads the
            ' freshly bound list. llenarSucursales swallows its own errors, so a failed load shows
            ' up here only as an empty Text.
            llenarSucursales()

            ' The ping runs only when the configuration asks for it. When it is off, connectivity
            ' is assumed and the Internet label keeps saying NO. A failed ping leaves through Exit
            ' Function with the result False. If Ping throws instead, the Catch handles it.
            If GetCheckearInternetMediantePing() Then
                If My.Computer.Network.Ping("www.google.com") Then
                    lblInternet.Text = "Internet: OK"
                    lblInternet.Refresh()
                    lblEstado.Text = "Internet OK"
                Else
                    lblEstado.Text = "Internet NO"
                    imgInternetOK.Visible = False
                    imgInternetNO.Visible = True
                    Exit Function
                End If
            End If

            ' The list is a DropDownList, so its Text is empty only when no row is selected, which
            ' in practice means the point-of-sale query returned no rows.
            If cboSucursales.Text = "" Then
                btnGuardar.Enabled = False
                lblEstado.Text = lblEstado.Text + ", DATOS NO"
                imgDataError.Visible = True
                imgDataOK.Visible = False
            Else
                lblEstado.Text = lblEstado.Text + ", DATOS OK"
                lblBaseDatos.Text = "Base de Datos: OK"
                lblBaseDatos.Refresh()

                ' Points the list at the point of sale stored in configuration. From here on,
                ' cboSucursales.Text is the point of sale used by the ticket lookup, by the
                ' pending-invoice query and by every WSFEv1 request. CInt throws on a non-numeric
                ' setting, which lands in the Catch.
                cboSucursales.Text = CInt(GetNroSucursal())
                boolConectado = True
                imgDataError.Visible = False
                imgDataOK.Visible = True

            End If

            imagenOK.Visible = True

            verificarConexionInternet_AFIP_BaseDatos = True

            imagenError.Refresh()
            imagenOK.Refresh()

        Catch ex As Exception
            imagenError.Visible = True
            imgInternetOK.Visible = False
            imgInternetNO.Visible = True
            lblError.Text = ex.Message
            lblError.Refresh()

            btnBuscarComprobante.Enabled = False
            btnGuardar.Enabled = False
            btnTA.Enabled = False
            btnBuscarComprobante.Enabled = False

            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "verificarConexionInternet_AFIP_BaseDatos")
        End Try
    End Function

    ''' <summary>
    ''' Manual re-run of the connectivity check. The check catches its own exceptions, so this
    ''' handler's Catch fires only rarely; its log line is tagged frmPrincipal_Load.
    ''' </summary>
    Private Sub btnVerificarConexionInternet_y_AFIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerificarConexionInternet_y_AFIP.Click
        Try
            verificarConexionInternet_AFIP_BaseDatos()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "frmPrincipal_Load")
        End Try
    End Sub

    ''' <summary>
    ''' Startup sequence: set the title and culture, fill the voucher types, run the connectivity
    ''' check, and only if it passes set the WSFEv1 URL and load the invoicing and registry tickets.
    ''' If the check fails, nothing enables reloj, and polling waits for a button press.
    ''' </summary>
    Private Sub frmPrincipal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Cursor = Cursors.WaitCursor

            Me.Text = "GESTION FACTURA ELECTRONICA "
            Me.Text = Me.Text + " - SERVER: " + GetServerConexionDatos()
            Me.Text = Me.Text + " - Versión: " + Application.ProductVersion

            ' Applies to the UI thread only, which is also the thread that raises reloj.Tick for a
            ' Windows Forms timer. Every later CStr, CDate and Format call uses these separators.
            ' For example, Format(1210.456, "0.00") yields "1210.46" and converts back to the
            ' Double 1210.46, because the decimal separator is ".".
            Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("es-AR")
            Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
            Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortTimePattern = "HH:mm"
            Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "."
            Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyGroupSeparator = ","
            Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
            Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ","
            Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.FirstDayOfWeek = DayOfWeek.Sunday


            ' Independent of the connectivity check, so the voucher-type list is filled even when
            ' the check fails.
            llenarTiposComprobantes()
            boolConectado = False
            If verificarConexionInternet_AFIP_BaseDatos() Then
                lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Conectado." + vbNewLine
                objWSFEV1.Url = GetURLWSFEV1()
                ' Looks up the latest stored ticket for this point of sale and service. On a hit
                ' the controls are filled from the database. On a miss, the TA.xml file is read
                ' instead.
                If clsTicketDeAccesoAFIP.getUltimoTA(cboSucursales.Text, DEFAULT_SERVICIO) Then
                    txt_sign.Text = clsTicketDeAccesoAFIP.getsign().Trim
                    txt_token.Text = clsTicketDeAccesoAFIP.gettoken().Trim
                    dtFechaExpiracion.Value = CDate(clsTicketDeAccesoAFIP.getexpirationTime)

                    ' cbo_cuit gets a single entry here, the configured company CUIT normalized by
                    ' getCUITValido. Items are appended each time this path runs, so index 0
                    ' remains the first CUIT ever added, and every request uses it through
                    ' SelectedItem.
                    cbo_cuit.Items.Add(getCUITValido(clsConfiguracionSistema.getcuit()))
                    cbo_cuit.SelectedIndex = 0

                    reloj.Enabled = True

                Else
                    ' This path does not enable reloj when it succeeds. Polling starts only if the
                    ' file path triggers a renewal whose database reload succeeds, if the registry
                    ' ticket below is found, or when the user presses a button.
                    obtenerDatosDelTicketDeAcceso()

                End If

                ' The registry ticket is handled only when configuration enables it. Its expiry
                ' goes into dtFechaExpiracionPadron, which every tick checks through
                ' verificarExpiracionTAPadron.
                If GetPadron() Then
                    If clsTicketDeAccesoAFIP.getUltimoTA(cboSucursales.Text, "ws_sr_constancia_inscripcion") Then
                        dtFechaExpiracionPadron.Value = CDate(clsTicketDeAccesoAFIP.getexpirationTime)
                        reloj.Enabled = True
                    Else
                        obtenerDatosDelTicketDeAccesoPadron()
                    End If
                End If
            End If

            ' Hides the detail selector. btnGuardar saves that setting only when this list has a
            ' non-blank Text.
            cboDetalles.Visible = False
            Label10.Visible = False

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ' A startup failure disables the manual search button but leaves the other buttons as
            ' the connectivity check set them.
            btnVerificar.Enabled = False
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "frmPrincipal_Load")
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the WSAA login ticket response from TA.xml in the working folder. It takes the token
    ''' from the first child of credentials and the sign from the second. The token is base64 of an
    ''' XML document whose relation keys are added to cbo_cuit. The header's fifth child supplies
    ''' the expiry. Callers ignore the result, which is False on every path.
    ''' </summary>
    Private Function obtenerDatosDelTicketDeAcceso() As Boolean
        Try
            obtenerDatosDelTicketDeAcceso = False

            Dim strPathTA As String
            strPathTA = Global_PathArchivos + "\TA.xml"
            Dim strTA As String

            If FileIO.FileSystem.FileExists(strPathTA) Then

                Dim doc As System.Xml.XmlDocument
                doc = New System.Xml.XmlDocument()
                ' With no resolver, loading does not fetch external resources that the file or the
                ' decoded token might reference.
                doc.XmlResolver = Nothing
                doc.Load(strPathTA) 'El archivo TA.xml se encontro y se carga.

                Dim nodeList As Xml.XmlNodeList
                Dim node As Xml.XmlNode

                nodeList = doc.SelectNodes("/loginTicketResponse/credentials")

                ' If several credentials nodes exist, the last one sets token and sign, while the
                ' CUITs from all of them accumulate in the list.
                For Each node In nodeList
                    txt_token.Text = node.ChildNodes.Item(0).InnerText
                    txt_sign.Text = node.ChildNodes.Item(1).InnerText

                    Dim data() As Byte = Convert.FromBase64String(node.ChildNodes.Item(0).InnerText)
                    strTA = System.Text.Encoding.UTF8.GetString(data)
                    Dim doc2 As System.Xml.XmlDocument
                    doc2 = New System.Xml.XmlDocument()
                    doc2.XmlResolver = Nothing
                    doc2.LoadXml(strTA)
                    Dim nodeList2 As Xml.XmlNodeList
                    Dim node2 As Xml.XmlNode
                    nodeList2 = doc2.SelectNodes("/sso/operation/login/relations/relation")
                    For Each node2 In nodeList2
                        cbo_cuit.Items.Add(node2.Attributes("key").InnerText)
                    Next
                Next

                FEAuthRequest.Token = txt_token.Text
                FEAuthRequest.Sign = txt_sign.Text
                ' Items(0) throws when the list is empty, for example when the token lists no
                ' relations and nothing was added earlier. The Catch then requests a new ticket.
                FEAuthRequest.Cuit = cbo_cuit.Items(0)

                cbo_cuit.SelectedIndex = 0

                nodeList = doc.SelectNodes("/loginTicketResponse/header")

                For Each node In nodeList
                    ' For a value shaped yyyy-MM-ddTHH:mm:ss followed by a fraction and an offset,
                    ' Substring(0,10) keeps the date part. Substring(11,8) skips the T and keeps
                    ' HH:mm:ss, dropping the fraction and the offset, so CDate reads the time as
                    ' local time.
                    Dim expDate As String = node.ChildNodes.Item(4).InnerText
                    Dim exp_fec As String = expDate.Substring(0, 10)
                    Dim exp_horas As String = expDate.Substring(11, 8)
                    dtFechaExpiracion.Value = CDate(exp_fec + " " + exp_horas)
                Next

                lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Ticket de Acceso Encontrado." + vbNewLine
                ' If the file's ticket has already expired, this triggers a renewal right away
                ' instead of waiting for the first tick.
                verificarExpiracionTA()

            Else
                ' Without the file, polling is stopped and stays stopped until a button restarts
                ' it.
                MessageBox.Show("No se encontró el ticket de acceso (Archivo: " + strPathTA + ").")
                reloj.Enabled = False
            End If

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ' Any read failure (missing nodes, bad base64, bad XML, empty CUIT list) first
            ' requests a fresh ticket through WSAA and only then shows the error.
            obtenerTicketDeAcceso()

            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "obtenerDatosDelTicketDeAcceso")
        End Try
        Me.Cursor = Cursors.Default
    End Function

    ''' <summary>
    ''' Compares the stored expiry with the clock. On expiry it asks for a new ticket and returns
    ''' False, so the tick that found the expiry sends nothing. Main refreshes dtFechaExpiracion
    ''' from the database, so a successful renewal lets the next tick proceed.
    ''' </summary>
    Private Function verificarExpiracionTA() As Boolean
        Try
            verificarExpiracionTA = False
            If dtFechaExpiracion.Value < Date.Now Then
                lblTA.Text = "Ticket de Acceso: Expirado."
                obtenerTicketDeAcceso()
            Else
                lblTA.Text = "Ticket de Acceso: Correcto."
                verificarExpiracionTA = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "verificarExpiracionTA")
        End Try
    End Function

    ''' <summary>
    ''' Builds an option string for Main and splits it on single spaces. For example, "-s wsfe -c K
    ''' -w U -v on" becomes eight tokens. A key path or URL that contains a space splits into extra
    ''' tokens, and Main rejects those as unknown arguments. Main's return code is not checked here;
    ''' its failures reach only the text log.
    ''' </summary>
    Sub obtenerTicketDeAcceso()
        Try
            lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Obteniendo Nuevo Ticket de Acceso. (wsfe)" + vbNewLine

            Dim myArgs As String = "-s " + DEFAULT_SERVICIO + " "
            ' The -c value is the private-key file from configuration. In Main it replaces
            ' GetArchivoCertificado as the signing certificate path.
            myArgs = myArgs + "-c " + GetArchivoClavePrivada() + " "
            myArgs = myArgs + "-w " + GetURLWSAAWSDL() + " "
            myArgs = myArgs + "-v on"
            Dim args() As String = Split(myArgs, " ")

            Main(args)

        Catch ex As Exception
            btnVerificar.Enabled = False
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "obtenerTicketDeAcceso")
        End Try
    End Sub

    ''' <summary>
    ''' Parses command-line-style options, logs in to WSAA through LoginTicket, saves the new ticket
    ''' in the database and reloads both tickets into the form. Return codes: 0 on success or after
    ''' -?; -1 for no arguments or an option without a value; -2 for an unknown option; -10 when the
    ''' login throws. Messages go to the text log, not to the screen.
    ''' </summary>
    Public Function Main(ByVal args() As String) As Integer
        Dim strMsgError As String

        MostrarVersion()

        Dim url As String = GetURLWSAAWSDL()
        Dim servicio As String = DEFAULT_SERVICIO
        Dim certFirmante As String = GetArchivoCertificado()
        ' Stays empty unless -p is given. A second -p would throw, because the string is made
        ' read-only after the first one, and that exception leaves Main for the caller's Catch.
        Dim passwordSecureString As New Security.SecureString()
        Dim proxy As String = DEFAULT_PROXY
        Dim proxyUser As String = DEFAULT_PROXY_USER
        Dim proxyPassword As String = DEFAULT_PROXY_PASSWORD
        Dim verbose As Boolean = DEFAULT_VERBOSE

        If args.Length = 0 Then
            ExplicarUso()
            Return -1
        End If

        ' Analizar parámetros:
        For i As Integer = 0 To args.Length - 1
            Dim args_i As String = args(i)
            If args_i.ToLower = "-w" Then
                ' url wsdl de WSAA
                If args.Length < i + 2 Then
                    strMsgError = "Error: no se especificó la URL del WSDL del WSAA"
                    escribirArchivoTXT(strMsgError)
                    Return -1
                End If
                url = args(i + 1)
                i = i + 1
            ElseIf args_i.ToLower = "-s" Then
                ' servicio
                If args.Length < i + 2 Then
                    strMsgError = "Error: no se especificó el ID del servicio de negocio"
                    escribirArchivoTXT(strMsgError)
                    Return -1
                End If
                servicio = args(i + 1)
                i = i + 1
            ElseIf args_i.ToLower = "-c" Then
                ' certificado firmante
                If args.Length < i + 2 Then
                    strMsgError = "Error: no se especificó ruta del certificado firmante"
                    escribirArchivoTXT(strMsgError)
                    Return -1
                End If
                certFirmante = args(i + 1)
                i = i + 1
            ElseIf args_i.ToLower = "-p" Then
                ' password del certificado firmante
                If args.Length < i + 2 Then
                    strMsgError = "Error: no se especificó password del certificado firmante"
                    escribirArchivoTXT(strMsgError)
                    Return -1
                End If
                Dim s As String = args(i + 1)
                For Each c As Char In s.ToCharArray
                    passwordSecureString.AppendChar(c)
                Next
                passwordSecureString.MakeReadOnly()
                i = i + 1
            ElseIf args_i.ToLower = "-x" Then
                ' proxy
                If args.Length < i + 2 Then
                    strMsgError = "Error: no se especificó IP:port del proxy"
                    escribirArchivoTXT(strMsgError)
                    Return -1
                End If
                proxy = args(i + 1)
                i = i + 1
            ElseIf args_i.ToLower = "-y" Then
                ' proxy user
                If args.Length < i + 2 Then
                    strMsgError = "Error: no se especificó usuario del proxy"
                    escribirArchivoTXT(strMsgError)
                    Return -1
                End If
                proxyUser = args(i + 1)
                i = i + 1
            ElseIf args_i.ToLower = "-z" Then
                ' proxy password
                If args.Length < i + 2 Then
                    strMsgError = "Error: no se especificó password del proxy"
                    escribirArchivoTXT(strMsgError)
                    Return -1
                End If
                proxyPassword = args(i + 1)
                i = i + 1
            ElseIf args_i.ToLower = "-v" Then
                ' modo verbose o detallado
                If args.Length < i + 2 Then
                    strMsgError = "Error: no se especificó modo: on|off"
                    escribirArchivoTXT(strMsgError)
                    Return -1
                End If
                ' Any value other than "on", in any case, turns verbose output off.
                verbose = IIf(args(i + 1).ToLower = "on", True, False)
                i = i + 1
            ElseIf args_i.ToLower = "-?" Then
                ExplicarUso()
                Return 0
            Else
                strMsgError = String.Format("Error: argumento desconocido: {0}", args_i)
                strMsgError = strMsgError + Constants.vbLf
                strMsgError = strMsgError + vbLf + String.Format("Para obtener ayuda: {0} -?", My.Application.Info.AssemblyName)
                escribirArchivoTXT(strMsgError)
                Return -2
            End If
        Next

        Try
            ' With verbose on, the chosen service, URL and certificate path are written to the
            ' text log before the login.
            If verbose Then
                strMsgError = "***Servicio a acceder: {0}" + servicio
                strMsgError = strMsgError + Constants.vbLf
                strMsgError = strMsgError + vbLf + "***URL del WSAA: {0}" + url
                strMsgError = strMsgError + Constants.vbLf
                strMsgError = strMsgError + vbLf + "***Ruta del certificado: {0}" + certFirmante
                strMsgError = strMsgError + Constants.vbLf
                strMsgError = strMsgError + vbLf + "***Modo verbose: {0}" + CStr(verbose)
                escribirArchivoTXT(strMsgError)
            End If

            ' Crear objeto LoginTicketRequest y firmarlo criptográficamente
            Dim loginTicket As New LoginTicket()

            ' Invocar al Web Service WSAA remoto para obtener el Login Ticket Response
            If verbose Then
                strMsgError = "***Accediendo a {0}" + url
                escribirArchivoTXT(strMsgError)
            End If
            ' The values read afterwards come from the loginTicket object's properties, filled by
            ' this call; the returned string itself is not read again.
            Dim loginTicketResponse As String = loginTicket.ObtenerLoginTicketResponse(servicio, _
                        url, certFirmante, passwordSecureString, proxy, proxyUser, proxyPassword, verbose)

            ' Storing and reloading the ticket both sit inside this verbose branch. The ticket
            ' therefore reaches the database only when verbose is on, which the "-v on" passed by
            ' both ticket requesters provides.
            If verbose Then
                ' Mostrar el response recibido
                strMsgError = "***CONTENIDO DEL TICKET RESPUESTA:"
                strMsgError = strMsgError + Constants.vbLf
                ' Token and sign are never written to the log; only their placeholders are.
                strMsgError = strMsgError + vbLf + "   Token: (oculto)"
                strMsgError = strMsgError + Constants.vbLf
                strMsgError = strMsgError + vbLf + "   Sign: (oculto)"
                strMsgError = strMsgError + Constants.vbLf
                strMsgError = strMsgError + vbLf + "   GenerationTime: {0}" + CStr(loginTicket.GenerationTime)
                strMsgError = strMsgError + Constants.vbLf
                strMsgError = strMsgError + vbLf + "   ExpirationTime: {0}" + CStr(loginTicket.ExpirationTime)
                strMsgError = strMsgError + Constants.vbLf
                strMsgError = strMsgError + vbLf + "   Service: {0}" + loginTicket.Service
                strMsgError = strMsgError + Constants.vbLf
                strMsgError = strMsgError + vbLf + "   UniqueID: {0}" + CStr(loginTicket.UniqueId)
                strMsgError = strMsgError + Constants.vbLf + Constants.vbLf
                escribirArchivoTXT(strMsgError)

                lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Nueva Fecha Expiración: " + CStr(loginTicket.ExpirationTime) + vbNewLine
                ' Starts a fresh ticket record, fills it and saves it. The point of sale comes
                ' from cboSucursales.Text and the service name from the ticket itself, so a
                ' registry ticket is stored under ws_sr_constancia_inscripcion and is found there
                ' by getUltimoTA.
                clsTicketDeAccesoAFIP.nuevoTA()
                clsTicketDeAccesoAFIP.settoken(loginTicket.Token)
                clsTicketDeAccesoAFIP.setsign(loginTicket.Sign)
                clsTicketDeAccesoAFIP.setgenerationtime(CStr(loginTicket.GenerationTime))
                clsTicketDeAccesoAFIP.setexpirationtime(CStr(loginTicket.ExpirationTime))
                clsTicketDeAccesoAFIP.setuniqueid(CStr(loginTicket.UniqueId))
                clsTicketDeAccesoAFIP.setnro_punto_venta(cboSucursales.Text)
                clsTicketDeAccesoAFIP.setservicio(loginTicket.Service)
                clsTicketDeAccesoAFIP.guardarTA()

                ' Reloads the invoicing ticket into the controls even after a registry renewal, so
                ' every renewal also refreshes txt_token, txt_sign and dtFechaExpiracion. Each
                ' pass appends another CUIT entry, while SelectedIndex 0 keeps the first.
                If clsTicketDeAccesoAFIP.getUltimoTA(cboSucursales.Text, DEFAULT_SERVICIO) Then
                    txt_sign.Text = clsTicketDeAccesoAFIP.getsign().Trim
                    txt_token.Text = clsTicketDeAccesoAFIP.gettoken().Trim
                    dtFechaExpiracion.Value = CDate(clsTicketDeAccesoAFIP.getexpirationTime)

                    cbo_cuit.Items.Add(getCUITValido(clsConfiguracionSistema.getcuit()))
                    cbo_cuit.SelectedIndex = 0

                    ' Restarts polling, which reloj_Tick may have stopped before a send.
                    reloj.Enabled = True

                Else
                    obtenerDatosDelTicketDeAcceso()

                End If

                ' Registry expiry is refreshed after every renewal. When no stored registry ticket
                ' exists, it falls back to reading TA.xml.
                If GetPadron() Then
                    If clsTicketDeAccesoAFIP.getUltimoTA(cboSucursales.Text, "ws_sr_constancia_inscripcion") Then
                        dtFechaExpiracionPadron.Value = CDate(clsTicketDeAccesoAFIP.getexpirationTime)
                    Else
                        obtenerDatosDelTicketDeAccesoPadron()
                    End If
                End If

            End If

        Catch excepcionAlObtenerTicket As Exception
            ' A login failure is only logged, and -10 returns to a caller that does not check it.
            ' The expiry picker is still in the past, so the next tick tries again while the timer
            ' runs.
            strMsgError = "***EXCEPCION AL OBTENER TICKET:"
            strMsgError = strMsgError + vbLf + vbLf
            strMsgError = strMsgError + excepcionAlObtenerTicket.Message
            escribirArchivoTXT(strMsgError)
            Return -10
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Binds the points of sale from the TablaMultiple table. The display column "Número" becomes
    ''' cboSucursales.Text, which the rest of the form uses as the point of sale, and "ID" is the
    ''' value. On failure the list keeps its previous contents and btnVerificar is disabled.
    ''' </summary>
    Public Sub llenarSucursales()
        Try
            ' OriginalRows shows the rows as loaded; the freshly fetched table has no pending
            ' edits.
            Dim dv As New DataView(clsSucursales.getSucursales_DataSet("", "True").Tables("TablaMultiple"), _
                    "", "", DataViewRowState.OriginalRows)

            cboSucursales.DataSource = dv
            cboSucursales.DisplayMember = "Número"
            cboSucursales.ValueMember = "ID"

        Catch ex As Exception
            btnVerificar.Enabled = False
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "llenarSucursales")
        End Try
    End Sub

    ''' <summary>
    ''' Binds the voucher types. The value column "Número" is what btnBuscarComprobante_Click sends
    ''' as CbteTipo through SelectedValue.
    ''' </summary>
    Public Sub llenarTiposComprobantes()
        Try
            Dim dv As New DataView(clsComprobantes_Ventas.getTiposComprobantesVentas_DataSet().Tables("TablaMultiple"), _
                    "", "", DataViewRowState.OriginalRows)

            cboTiposComprobantes.DataSource = dv
            cboTiposComprobantes.DisplayMember = "Comprobante"
            cboTiposComprobantes.ValueMember = "Número"

        Catch ex As Exception
            btnVerificar.Enabled = False
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "llenarTiposComprobantes")
        End Try
    End Sub

    ''' <summary>
    ''' Only restarts polling. The actual search for pending invoices happens on the next reloj
    ''' tick.
    ''' </summary>
    Private Sub btnVerificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerificar.Click
        Try
            reloj.Enabled = True
            lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Buscando Comprobante ..." + vbNewLine

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "btnVerificar_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Runs every 1000 ms. It sends only when the invoicing ticket is still valid and a pending
    ''' invoice exists. The timer is stopped during a send because message boxes pump messages and
    ''' would let further ticks start a second send. The registry ticket is checked on every tick,
    ''' whatever happened above.
    ''' </summary>
    Private Sub reloj_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles reloj.Tick
        Try
            If verificarExpiracionTA() Then
                ' The invoice id passed on is read from clsComprobante_Venta right after this
                ' query, so the two calls must stay in this order.
                If clsComprobante_Venta.existeComprobanteNoValidado(cboSucursales.Text) Then
                    lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Comprobante Detectado." + vbNewLine
                    reloj.Enabled = False

                    If boolConectado Then
                        lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Solicitando Autorización." + vbNewLine
                        ' enviarComprobante never returns True; it re-enables reloj itself on the
                        ' invalid client CUIT, error, approved and rejected paths. Its other exits
                        ' (failed last-number query, response without header, unexpected
                        ' exceptions) leave polling stopped until a button restarts it.
                        If enviarComprobante(clsComprobante_Venta.getid_comprobante_venta()) = True Then
                            reloj.Enabled = True
                        End If
                    Else
                        ' Without a point of sale nothing is sent, and polling simply continues.
                        reloj.Enabled = True
                    End If
                End If
            End If

            If GetPadron() Then
                verificarExpiracionTAPadron()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "reloj_Tick")
        End Try
    End Sub

    ''' <summary>
    ''' Sends one invoice for authorization. It loads the invoice, checks the client CUIT, asks for
    ''' the last authorized number and uses the next one. It then builds a single-record request
    ''' with amounts chosen by the invoice letter, plus IVA rows, FCE options and an associated
    ''' voucher where they apply. The response XML is saved to disk, and the CAE and number, or the
    ''' rejection text, are written to the database in a transaction.
    ''' </summary>
    Private Function enviarComprobante(ByVal idComprobanteVenta As Long) As Boolean
        Try
            enviarComprobante = False

            ' Loads the invoice into shared state that the getters below read.
            ' getComprobante_Venta_Relacionado later replaces that state with the original
            ' voucher, so every read of the invoice being sent must happen before that call.
            clsComprobante_Venta.getComprobante_Venta(idComprobanteVenta)

            Dim es_fce As Boolean = clsComprobante_Venta.getes_fce()
            Dim es_nc As Boolean = clsComprobante_Venta.getes_NC()
            Dim es_nd As Boolean = clsComprobante_Venta.getes_ND()

            Dim letra As String = clsComprobante_Venta.getletra().Trim()

            ' For voucher types that require a CUIT, an invalid client document is recorded as an
            ' error in its own transaction, and the send stops without contacting the service.
            If clsComprobante_Venta.getrequiere_cuit() Then
                If Not esCUITValido(clsComprobante_Venta.getdoc_cliente.Trim) Then
                    lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Error en el CUIT del Cliente!!" + vbNewLine
                    escribirArchivoRegistroActividadesTXT(CStr(DateTime.Now) + "Error en el CUIT del Cliente!!" + vbNewLine)
                    Rem InicioTransaccion
                    clsUtilidades.openConection()
                    clsUtilidades.Begin()

                    If clsComprobante_Venta_Electronico.actualizarError(idComprobanteVenta, "Error en el CUIT del Cliente (Vacio)") = False Then
                        MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Cursor = Cursors.Default
                    End If
                    Rem FinTransaccion
                    clsUtilidades.Commit()
                    clsUtilidades.closeConection()
                    reloj.Enabled = True
                    GoTo salir
                End If
            Else
            End If

            FEAuthRequest.Token = txt_token.Text
            FEAuthRequest.Sign = txt_sign.Text
            FEAuthRequest.Cuit = cbo_cuit.SelectedItem

            Dim cuit As String
            cuit = cbo_cuit.SelectedItem

            Dim punto_venta As Long
            ' Implicit conversion from Text to Long throws if the point of sale is not numeric;
            ' the outer Catch handles it.
            punto_venta = cboSucursales.Text

            Dim nro_comprobante_citiventas As Long
            ' The voucher-type code from the invoice, sent as CbteTipo both to the last-number
            ' query and to the authorization request.
            nro_comprobante_citiventas = CLng(clsComprobante_Venta.getnro_comprobante_citiventas())

            Dim objFECompUltimoAutorizado As wsfev1.FERecuperaLastCbteResponse
            Dim numero_factura_a_autorizar As Long = 0

            escribirArchivoRegistroActividadesTXT("------------------------------------------------------------------")

            Try
                ' Recupera Ultimo comprobante autorizado
                objFECompUltimoAutorizado = objWSFEV1.FECompUltimoAutorizado(FEAuthRequest, punto_venta, nro_comprobante_citiventas)
                If objFECompUltimoAutorizado IsNot Nothing Then
                    ' The next number is one above the last authorized one. For example, a CbteNro
                    ' of 41 gives 42, which is used as both CbteDesde and CbteHasta. If the
                    ' response is Nothing, the number stays 0, and the Errors check below throws
                    ' into the inner Catch.
                    numero_factura_a_autorizar = CLng(objFECompUltimoAutorizado.CbteNro) + 1
                    lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Comprobante a Autorizar " + CStr(numero_factura_a_autorizar) + vbNewLine
                    escribirArchivoRegistroActividadesTXT(CStr(DateTime.Now) + "Comprobante a Autorizar " + CStr(numero_factura_a_autorizar))
                End If

                ' Errors and events from this query are only logged. The send continues with
                ' whatever number was computed.
                If objFECompUltimoAutorizado.Errors Is Nothing = False Then
                    For i = 0 To objFECompUltimoAutorizado.Errors.Length - 1
                        lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Error Obteniendo Ultimo Numero de Comprobante. Errores: " + objFECompUltimoAutorizado.Errors(i).Code.ToString + vbNewLine
                        escribirArchivoRegistroActividadesTXT(CStr(DateTime.Now) + "Error Obteniendo Ultimo Numero de Comprobante. Errores: " + objFECompUltimoAutorizado.Errors(i).Code.ToString)
                    Next
                End If

                If objFECompUltimoAutorizado.Events Is Nothing = False Then
                    For i = 0 To objFECompUltimoAutorizado.Events.Length - 1
                        lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Evento Obteniendo Ultimo Numero de Comprobante. Eventos: " + objFECompUltimoAutorizado.Events(i).Code.ToString + vbNewLine
                        escribirArchivoRegistroActividadesTXT(CStr(DateTime.Now) + "Evento Obteniendo Ultimo Numero de Comprobante. Eventos: " + objFECompUltimoAutorizado.Events(i).Code.ToString)
                    Next
                End If

            Catch excepcionAux As Exception
                ' A failed query ends the send without re-enabling reloj.
                lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Error Obteniendo Ultimo Numero de Comprobante. Eventos: " + excepcionAux.Message + vbNewLine
                escribirArchivoRegistroActividadesTXT(CStr(DateTime.Now) + "Error Obteniendo Ultimo Numero de Comprobante. Eventos: " + excepcionAux.Message)

                MessageBox.Show(excepcionAux.Message)
                GoTo salir
            End Try

            FEAuthRequest.Token = txt_token.Text
            FEAuthRequest.Sign = txt_sign.Text
            FEAuthRequest.Cuit = cbo_cuit.SelectedItem

            Dim objFECAECabRequest As New wsfev1.FECAECabRequest
            Dim objFECAERequest As New wsfev1.FECAERequest
            Dim objFECAEResponse As New wsfev1.FECAEResponse

            ' One record per request, matching the single-element detail array below.
            objFECAECabRequest.CantReg = 1
            objFECAECabRequest.CbteTipo = nro_comprobante_citiventas
            objFECAECabRequest.PtoVta = punto_venta

            lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Generando Comprobante a Enviar" + vbNewLine
            Dim objFECAEDetRequest(0) As wsfev1.FECAEDetRequest
            Dim importe_total As Double = 0
            Dim importe_conceptos_no_gravados As Double = 0
            Dim importe_total_no_gravados As Double = 0
            Dim importe_total_iva As Double = 0
            Dim importe_total_tributos As Double = 0
            Dim importe_neto_comprobante As Double = 0


            ' Amounts are absolute values rounded to two decimals, so negative stored amounts are
            ' sent as positive. For example, -1210.456 becomes 1210.46. Letters A, M and B send
            ' total, IVA, net and a non-taxed amount, which goes to ImpOpEx. C sends no IVA and
            ' uses the total as the net amount. Any other letter leaves every amount at 0.
            Select Case letra
                Case "A"
                    importe_total = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalComprobante(clsComprobante_Venta.getid_comprobante_venta())), "0.00")
                    importe_conceptos_no_gravados = 0
                    importe_total_no_gravados = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalNoGravado(clsComprobante_Venta.getid_comprobante_venta())), "0.00")
                    importe_total_iva = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalIVA(clsComprobante_Venta.getid_comprobante_venta())), "0.00")
                    importe_total_tributos = 0
                    importe_neto_comprobante = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteNetoComprobante(clsComprobante_Venta.getid_comprobante_venta())), "0.00")
                Case "M"
                    importe_total = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalComprobante(clsComprobante_Venta.getid_comprobante_venta())), "0.00")
                    importe_conceptos_no_gravados = 0
                    importe_total_no_gravados = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalNoGravado(clsComprobante_Venta.getid_comprobante_venta())), "0.00")
                    importe_total_iva = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalIVA(clsComprobante_Venta.getid_comprobante_venta())), "0.00")
                    importe_total_tributos = 0
                    importe_neto_comprobante = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteNetoComprobante(clsComprobante_Venta.getid_comprobante_venta())), "0.00")

                Case "B"
                    importe_total = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalComprobante(clsComprobante_Venta.getid_comprobante_venta())), "0.00")
                    importe_conceptos_no_gravados = 0
                    importe_total_no_gravados = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalNoGravado(clsComprobante_Venta.getid_comprobante_venta())), "0.00")
                    importe_total_iva = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalIVA(clsComprobante_Venta.getid_comprobante_venta())), "0.00")
                    importe_total_tributos = 0
                    importe_neto_comprobante = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteNetoComprobante(clsComprobante_Venta.getid_comprobante_venta())), "0.00")

                Case "C"
                    importe_total = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalComprobante(clsComprobante_Venta.getid_comprobante_venta())), "0.00")
                    importe_conceptos_no_gravados = 0
                    importe_total_no_gravados = 0
                    importe_total_iva = 0
                    importe_total_tributos = 0
                    importe_neto_comprobante = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalComprobante(clsComprobante_Venta.getid_comprobante_venta())), "0.00")

            End Select

            Dim dsAlicIVA As DataSet
            dsAlicIVA = clsComprobantes_Ventas.getAlicuotasIVA_x_ComprobanteVenta_DataSet(idComprobanteVenta)
            ' One IVA entry per rate row. A result with no rows gives a zero-length array. The
            ' array is attached to the detail before the loop below fills it in place.
            Dim objAlicIva(dsAlicIVA.Tables("TablaMultiple").Rows.Count - 1) As wsfev1.AlicIva
            ' Single-slot arrays attached inside the With block and filled after it. Because
            ' arrays are references, the detail sees the later assignments.
            Dim objOpcional(0) As wsfev1.Opcional
            Dim objCbteAsoc(0) As wsfev1.CbteAsoc

            Dim objFECAEDetRequestAux As New wsfev1.FECAEDetRequest
            With objFECAEDetRequestAux
                .Concepto = clsComprobante_Venta.getcod_concepto_incluido()
                .DocTipo = clsComprobante_Venta.getcod_tipo_documento()

                ' A client document that getCUITValido rejects is sent as DocNro 0.
                If getCUITValido(clsComprobante_Venta.getdoc_cliente.Trim) = "" Then
                    .DocNro = 0
                Else
                    .DocNro = getCUITValido(clsComprobante_Venta.getdoc_cliente.Trim)
                End If

                .CbteDesde = numero_factura_a_autorizar
                .CbteHasta = numero_factura_a_autorizar
                ' Built from zero-padded year, month and day parts as an eight-character yyyyMMdd
                ' string, the shape the date fields of this request use.
                .CbteFch = Format(CDate(clsComprobante_Venta.getfec_comprobante_venta()), "yyyy") + Format(CDate(clsComprobante_Venta.getfec_comprobante_venta()), "MM") + Format(CDate(clsComprobante_Venta.getfec_comprobante_venta()), "dd")
                .ImpTotal = importe_total
                .ImpTotConc = importe_conceptos_no_gravados
                .ImpNeto = importe_neto_comprobante
                .ImpOpEx = importe_total_no_gravados
                .ImpTrib = importe_total_tributos
                .ImpIVA = importe_total_iva

                ' Concept code 1 sends no service period or payment due date. Any other code takes
                ' all three dates from the invoice.
                If CInt(clsComprobante_Venta.getcod_concepto_incluido()) = 1 Then
                    .FchServDesde = Nothing
                    .FchServHasta = Nothing
                    .FchVtoPago = Nothing
                Else
                    .FchServDesde = Format(CDate(clsComprobante_Venta.getfec_servicio_desde()), "yyyy") + Format(CDate(clsComprobante_Venta.getfec_servicio_desde()), "MM") + Format(CDate(clsComprobante_Venta.getfec_servicio_desde()), "dd")
                    .FchServHasta = Format(CDate(clsComprobante_Venta.getfec_servicio_hasta()), "yyyy") + Format(CDate(clsComprobante_Venta.getfec_servicio_hasta()), "MM") + Format(CDate(clsComprobante_Venta.getfec_servicio_hasta()), "dd")
                    .FchVtoPago = Format(CDate(clsComprobante_Venta.getfec_pago()), "yyyy") + Format(CDate(clsComprobante_Venta.getfec_pago()), "MM") + Format(CDate(clsComprobante_Venta.getfec_pago()), "dd")
                End If

                .MonId = clsComprobante_Venta.getcod_moneda()
                .MonCotiz = clsComprobante_Venta.getimp_moneda()

                ' Letter C vouchers carry no IVA array.
                If letra <> "C" Then
                    .Iva = objAlicIva
                End If

                ' FCE vouchers always carry the optional array. An FCE invoice sets the payment
                ' due date; an FCE credit or debit note clears it and attaches the associated
                ' voucher instead.
                If es_fce Then
                    .Opcionales = objOpcional
                    If Not es_nc And Not es_nd Then
                        .FchVtoPago = Format(CDate(clsComprobante_Venta.getfec_pago()), "yyyy") + Format(CDate(clsComprobante_Venta.getfec_pago()), "MM") + Format(CDate(clsComprobante_Venta.getfec_pago()), "dd")
                    Else
                        .FchVtoPago = Nothing
                        .CbtesAsoc = objCbteAsoc
                    End If
                End If
            End With
            objFECAEDetRequest(0) = objFECAEDetRequestAux

            If letra <> "C" Then
                For i = 0 To dsAlicIVA.Tables("TablaMultiple").Rows.Count - 1
                    Dim objAlicIvaAux As New wsfev1.AlicIva
                    With objAlicIvaAux
                        ' Base and amount come from the Neto and ImporteIVA columns, as absolute
                        ' values with two decimals; the rate id comes from the Código column.
                        .BaseImp = Format(Math.Abs(CDbl(dsAlicIVA.Tables("TablaMultiple").Rows(i)("Neto"))), "0.00")
                        .Id = dsAlicIVA.Tables("TablaMultiple").Rows(i)("Código")
                        .Importe = Format(Math.Abs(CDbl(dsAlicIVA.Tables("TablaMultiple").Rows(i)("ImporteIVA"))), "0.00")
                    End With
                    objAlicIva(i) = objAlicIvaAux
                Next
            End If

            If es_fce = True Then
                Dim objOpcionalAux As New wsfev1.Opcional
                With objOpcionalAux
                    ' Option 2101 carries the value from getcbu_fce. For a credit note, the same
                    ' object is changed below to option 22, so an FCE credit note sends only
                    ' option 22.
                    .Id = 2101
                    .Valor = clsConfiguracionSistema.getcbu_fce()
                End With
                objOpcional(0) = objOpcionalAux

                If es_nc = True Or es_nd = True Then
                    Dim id_comprebante_original As Long = 0
                    If es_nc = True Then
                        With objOpcionalAux
                            .Id = 22
                            .Valor = clsComprobante_Venta.getes_comprobante_rechazado().Trim
                        End With
                        objOpcional(0) = objOpcionalAux
                        id_comprebante_original = clsNota_Credito_Venta.traer_idComprobanteOriginal_x_id_comprobante_nota_credito(idComprobanteVenta)
                    End If
                    If es_nd = True Then
                        id_comprebante_original = clsNota_Debito_Venta_Mipyme.traer_idComprobanteOriginal_x_id_comprobante_nota_debito(idComprobanteVenta)
                    End If
                    ' From here on the getters return the original voucher, so the associated
                    ' entry takes its date, type, point of sale and number. Its Cuit is the
                    ' issuer's CUIT from cbo_cuit.
                    clsComprobante_Venta.getComprobante_Venta_Relacionado(id_comprebante_original)

                    Dim objCbteAsocAux As New wsfev1.CbteAsoc
                    With objCbteAsocAux
                        .CbteFch = Format(CDate(clsComprobante_Venta.getfec_comprobante_venta()), "yyyy") + Format(CDate(clsComprobante_Venta.getfec_comprobante_venta()), "MM") + Format(CDate(clsComprobante_Venta.getfec_comprobante_venta()), "dd")
                        .Tipo = CInt(clsComprobante_Venta.getnro_comprobante_citiventas())
                        .Cuit = cuit
                        .PtoVta = CInt(clsComprobante_Venta.getnro_suc_comprobante_venta())
                        .Nro = clsComprobante_Venta.getnro_comprobante_venta()
                    End With
                    objCbteAsoc(0) = objCbteAsocAux
                End If
            End If

            ' Joins the header and the one detail record into the request sent below.
            With objFECAERequest
                .FeCabReq = objFECAECabRequest
                .FeDetReq = objFECAEDetRequest
            End With

            Try
                objFECAEResponse = objWSFEV1.FECAESolicitar(FEAuthRequest, objFECAERequest)

                If objFECAEResponse IsNot Nothing Then
                    ' Grabo el mensaje xml de respuesta a disco
                    Dim writer As System.IO.StreamWriter
                    ' Overwrites the same file on every send, so it always holds the latest
                    ' response.
                    writer = New System.IO.StreamWriter(Global_PathArchivos + "\WSFEV1_objFECAEResponse.xml")
                    Dim x As New System.Xml.Serialization.XmlSerializer(objFECAEResponse.GetType)
                    x.Serialize(writer, objFECAEResponse)
                    writer.Close()

                    lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "OK : Se generó el archivo " + Global_PathArchivos + "\WSFEV1_objFECAEResponse.xml" + vbNewLine
                    escribirArchivoRegistroActividadesTXT(CStr(DateTime.Now) + "OK : Se generó el archivo " + Global_PathArchivos + "\WSFEV1_objFECAEResponse.xml")

                    ' Each error is logged and stored. The jump inside the loop leaves after the
                    ' first error, so only that error's message reaches the database, with polling
                    ' re-enabled.
                    If objFECAEResponse.Errors Is Nothing = False Then
                        For i = 0 To objFECAEResponse.Errors.Length - 1
                            lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Error: " + objFECAEResponse.Errors(i).Code.ToString + vbNewLine + "Msg: " + objFECAEResponse.Errors(i).Msg + vbNewLine
                            escribirArchivoRegistroActividadesTXT(CStr(DateTime.Now) + "Error: " + objFECAEResponse.Errors(i).Code.ToString + vbNewLine + "Msg: " + objFECAEResponse.Errors(i).Msg)
                            Rem InicioTransaccion
                            clsUtilidades.openConection()
                            clsUtilidades.Begin()

                            If clsComprobante_Venta_Electronico.actualizarError(idComprobanteVenta, objFECAEResponse.Errors(i).Msg) = False Then
                                MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Me.Cursor = Cursors.Default
                            End If
                            Rem FinTransaccion
                            clsUtilidades.Commit()
                            clsUtilidades.closeConection()

                            reloj.Enabled = True
                            GoTo salir
                        Next
                    End If

                    ' Events are only logged; they do not stop the send.
                    If objFECAEResponse.Events Is Nothing = False Then
                        For i = 0 To objFECAEResponse.Events.Length - 1
                            lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Evento: " + objFECAEResponse.Events(i).Code.ToString + vbNewLine + "Msg: " + objFECAEResponse.Events(i).Msg + vbNewLine
                            escribirArchivoRegistroActividadesTXT(CStr(DateTime.Now) + "Evento: " + objFECAEResponse.Events(i).Code.ToString + vbNewLine + "Msg: " + objFECAEResponse.Events(i).Msg)
                        Next
                    End If

                    Dim numero As String = ""
                    Dim caeAux As String = ""
                    Dim vencimientoCAEAux As String = ""
                    Dim observacionesCAE As String = ""

                    ' Without a header, none of the branches below runs, and polling stays
                    ' stopped. The code assumes FeDetResp holds at least one element.
                    If objFECAEResponse.FeCabResp Is Nothing = False Then

                        Dim resultadoAFIP As String
                        If objFECAEResponse.FeDetResp(0).Observaciones Is Nothing = False Then
                            For i = 0 To objFECAEResponse.FeDetResp(0).Observaciones.Length - 1
                                lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "OBSERVACIONES: " + vbNewLine + "CODE: " + objFECAEResponse.FeDetResp(0).Observaciones(i).Code.ToString + vbNewLine + "MSG: " + objFECAEResponse.FeDetResp(0).Observaciones(i).Msg + vbNewLine
                                escribirArchivoRegistroActividadesTXT(CStr(DateTime.Now) + "OBSERVACIONES: " + vbNewLine + "CODE: " + objFECAEResponse.FeDetResp(0).Observaciones(i).Code.ToString + vbNewLine + "MSG: " + objFECAEResponse.FeDetResp(0).Observaciones(i).Msg)
                                ' Observations are appended without separators, for example "Code:
                                ' 10 Msg: xCode: 11 Msg: y". The text is stored with the CAE on
                                ' approval, or as the error on rejection.
                                observacionesCAE = observacionesCAE + "Code: " + objFECAEResponse.FeDetResp(0).Observaciones(i).Code.ToString + " Msg: " + objFECAEResponse.FeDetResp(0).Observaciones(i).Msg
                            Next
                        End If

                        resultadoAFIP = CStr(DateTime.Now) + " DATOS COMPROBANTE:" + vbNewLine
                        resultadoAFIP = resultadoAFIP + "CUIT: " + CStr(objFECAEResponse.FeCabResp.Cuit) + vbNewLine
                        resultadoAFIP = resultadoAFIP + "CBTE. TIPO: " + CStr(objFECAEResponse.FeCabResp.CbteTipo) + vbNewLine
                        resultadoAFIP = resultadoAFIP + "PUNTO VENTA: " + CStr(objFECAEResponse.FeCabResp.PtoVta) + vbNewLine
                        resultadoAFIP = resultadoAFIP + "RESULTADO: " + CStr(objFECAEResponse.FeCabResp.Resultado) + ".   (A=APROBADO, R=RECHAZADO)" + vbNewLine
                        ' On approval, the number stored is the CbteDesde returned by the service,
                        ' which matches the number requested.
                        If objFECAEResponse.FeCabResp.Resultado = "A" Then
                            caeAux = objFECAEResponse.FeDetResp(0).CAE
                            vencimientoCAEAux = objFECAEResponse.FeDetResp(0).CAEFchVto
                            numero = CStr(objFECAEResponse.FeDetResp(0).CbteDesde)
                            resultadoAFIP = resultadoAFIP + "CAE: " + caeAux + vbNewLine
                            resultadoAFIP = resultadoAFIP + "VENC. CAE: " + vencimientoCAEAux + vbNewLine
                            resultadoAFIP = resultadoAFIP + "NUMERO: " + numero + vbNewLine
                        End If
                        lblInfo.Text = lblInfo.Text + resultadoAFIP
                        escribirArchivoRegistroActividadesTXT(resultadoAFIP)

                        ' "A" writes the CAE and the number in one transaction; without the CAE the
                        ' number is not stored and polling stays stopped. "R" stores the
                        ' observations as the error. Any other result matches neither case, so
                        ' nothing is stored and polling stays stopped.
                        Select Case objFECAEResponse.FeCabResp.Resultado
                            Case "A"
                                Rem InicioTransaccion
                                clsUtilidades.openConection()
                                clsUtilidades.Begin()

                                If clsComprobante_Venta_Electronico.actualizarCAE(idComprobanteVenta, caeAux, vencimientoCAEAux, observacionesCAE) = False Then
                                    MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Me.Cursor = Cursors.Default
                                    clsUtilidades.Rollback()
                                    clsUtilidades.closeConection()
                                    GoTo salir
                                Else
                                    escribirArchivoRegistroActividadesTXT(CStr(DateTime.Now) + "Actualizado en Base: CAE." + vbNewLine)
                                End If

                                If clsComprobante_Venta.actualizarNumeroComprobanteVenta(idComprobanteVenta, numero) = False Then
                                    MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Me.Cursor = Cursors.Default
                                Else
                                    escribirArchivoRegistroActividadesTXT(CStr(DateTime.Now) + " Actualizado en Base: Número de Comprobante." + vbNewLine)
                                End If
                                Rem FinTransaccion
                                clsUtilidades.Commit()
                                clsUtilidades.closeConection()

                                reloj.Enabled = True
                                GoTo salir

                            Case "R"
                                Rem InicioTransaccion
                                clsUtilidades.openConection()
                                clsUtilidades.Begin()

                                If clsComprobante_Venta_Electronico.actualizarError(idComprobanteVenta, observacionesCAE) = False Then
                                    MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Me.Cursor = Cursors.Default
                                End If
                                Rem FinTransaccion
                                clsUtilidades.Commit()
                                clsUtilidades.closeConection()
                                reloj.Enabled = True
                                GoTo salir

                        End Select

                    End If

                End If

            Catch excepcionEventos As Exception
                ' Rolls back and closes any transaction opened above, for example when an update
                ' throws between Begin and Commit.
                lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Error Evento: " + excepcionEventos.Message + vbNewLine

                clsUtilidades.Rollback()

                clsUtilidades.closeConection()

            End Try

        Catch excepcionEnviarComprobante As Exception
            ' Any failure outside the inner handlers ends here, with polling left stopped.
            Dim strMensaje As String = "No se pudo enviar el comprobante"
            strMensaje = strMensaje + vbLf + vbLf
            strMensaje = strMensaje + "Verifique que el Archivo Ta.xml no se encuentre vencido." + vbLf

            MessageBox.Show(strMensaje + excepcionEnviarComprobante.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(excepcionEnviarComprobante.Message + Space(1) + Me.Name + Space(1) + "enviarComprobante")
        End Try
' Every early exit jumps here. The function value is still the False set at the start.
salir:
    End Function

#Region "Salir y Minimizar a la Bandeja del Sistema"

    ''' <summary>
    ''' Closing from the tray menu goes through the confirmation in Salir.
    ''' </summary>
    Private Sub MenuCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCerrar.Click
        Salir()
    End Sub

    ''' <summary>
    ''' Closes the form only after the user confirms with Yes.
    ''' </summary>
    Private Sub Salir()
        Try
            Dim Resultado As Integer = MessageBox.Show("Esta seguro de Cerrar el Gestor de Factura Electrónica.", "Confirmar", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If Resultado = Windows.Forms.DialogResult.Yes Then
                Me.Close()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "Salir")
        End Try
    End Sub

    ''' <summary>
    ''' Restores the window from the tray and hides the tray icon again.
    ''' </summary>
    Private Sub MenuMostrarOpciones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMostrarOpciones.Click
        Try
            Me.Visible = True
            Me.IconoBarra.Visible = False
            Me.WindowState = FormWindowState.Normal
            Me.StartPosition = FormStartPosition.CenterScreen

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "MenuMostrarOpciones_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Hides the window and shows the tray icon. reloj keeps ticking while the form is hidden.
    ''' </summary>
    Private Sub btnMinimizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinimizar.Click
        Try
            IconoBarra.Visible = True
            Me.Visible = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "btnMinimizar_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Same restore as the tray menu entry, triggered by double-clicking the icon.
    ''' </summary>
    Private Sub IconoBarra_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IconoBarra.MouseDoubleClick
        Try
            Me.Visible = True
            Me.IconoBarra.Visible = False
            Me.WindowState = FormWindowState.Normal
            Me.StartPosition = FormStartPosition.CenterScreen

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "IconoBarra_MouseDoubleClick")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Saves the point of sale only when it is numeric, and the detail setting only when it is
    ''' non-blank. Its log lines are tagged btnGuardarCOM_Click.
    ''' </summary>
    Private Sub btnGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuardar.Click
        Try
            If IsNumeric(cboSucursales.Text) Then
                SetNroSucursal(cboSucursales.Text)
            End If
            If cboDetalles.Text.Trim <> "" Then
                SetConformacionDetalle(cboDetalles.Text)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "btnGuardarCOM_Click")
        End Try
    End Sub

#Region "Habilitar Boton Guardar"

    ''' <summary>
    ''' Re-enables btnGuardar after the connectivity check disabled it for lack of a point of sale.
    ''' </summary>
    Private Sub menuHabilitarBotonGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuHabilitarBotonGuardar.Click
        btnGuardar.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows today's date in the same yyyyMMdd shape that enviarComprobante sends as CbteFch.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        MsgBox(Format(Date.Now, "yyyy") + Format(Date.Now, "MM") + Format(Date.Now, "dd"))
    End Sub

#End Region

    ''' <summary>
    ''' Stops polling while the frmTA dialog is open and restarts it when the dialog closes,
    ''' whatever happened inside.
    ''' </summary>
    Private Sub btnTA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTA.Click
        Try
            reloj.Enabled = False

            Dim objFormTA As New frmTA
            objFormTA.ShowDialog()

            reloj.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "btnTA_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Queries one voucher by point of sale, voucher type and number, saves the response XML and
    ''' shows its errors and events. A Nothing response makes the Errors check throw into the Catch,
    ''' which leaves polling stopped.
    ''' </summary>
    Private Sub btnBuscarComprobante_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscarComprobante.Click
        Try
            reloj.Enabled = False

            FEAuthRequest.Token = txt_token.Text
            FEAuthRequest.Sign = txt_sign.Text
            FEAuthRequest.Cuit = cbo_cuit.SelectedItem

            Dim objFECompConsultaReq As New wsfev1.FECompConsultaReq

            objFECompConsultaReq.PtoVta = cboSucursales.Text
            objFECompConsultaReq.CbteTipo = cboTiposComprobantes.SelectedValue
            ' The number box allows values up to 10,000,000.
            objFECompConsultaReq.CbteNro = Convert.ToInt64(nudNumeroComprobante.Value)

            Dim objFECompConsulta As wsfev1.FECompConsultaResponse

            objFECompConsulta = objWSFEV1.FECompConsultar(FEAuthRequest, objFECompConsultaReq)

            If objFECompConsulta IsNot Nothing Then
                Dim writer As System.IO.StreamWriter
                writer = New System.IO.StreamWriter(Global_PathArchivos + "\WSFEV1_objFECompConsulta.xml")
                Dim x As New System.Xml.Serialization.XmlSerializer(objFECompConsulta.GetType)
                x.Serialize(writer, objFECompConsulta)
                writer.Close()
                MessageBox.Show("Se generó el archivo " + Global_PathArchivos + "\WSFEV1_objFECompConsulta.xml")
            End If

            If objFECompConsulta.Errors Is Nothing = False Then
                For i = 0 To objFECompConsulta.Errors.Length - 1
                    MessageBox.Show("objFECompConsulta.Errors(i).Code: " + objFECompConsulta.Errors(i).Code.ToString + vbNewLine + "objFECompConsulta.Errors(i).Msg: " + objFECompConsulta.Errors(i).Msg)
                Next
            End If

            If objFECompConsulta.Events Is Nothing = False Then
                For i = 0 To objFECompConsulta.Events.Length - 1
                    MessageBox.Show("objFECompConsulta.Events(i).Code: " + objFECompConsulta.Events(i).Code.ToString + vbNewLine + "objFECompConsulta.Events(i).Msg: " + objFECompConsulta.Events(i).Msg)
                Next
            End If

            reloj.Enabled = True

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "btnBuscarComprobante_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Written to the text log at the start of every Main call, before its options are parsed.
    ''' </summary>
    Public Sub MostrarVersion()
        Dim strMensaje As String

        strMensaje = "Aplicacion : " + My.Application.Info.AssemblyName
        strMensaje = strMensaje + Constants.vbLf
        strMensaje = strMensaje + Constants.vbLf + "Version    : " + My.Application.Info.Version.ToString
        strMensaje = strMensaje + Constants.vbLf
        strMensaje = strMensaje + Constants.vbLf + "Descripcion: " + My.Application.Info.Description
        escribirArchivoTXT(strMensaje)
    End Sub

    ''' <summary>
    ''' Shared, so it can run without a form instance. It writes to standard output, not to the text
    ''' log that the rest of Main uses.
    ''' </summary>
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
        Console.WriteLine("                   Valor por defecto: " + IIf(DEFAULT_VERBOSE, "on", "off"))
        Console.WriteLine("")
        Console.WriteLine("  -?               Esta ayuda")
    End Sub

#Region "WSFEV1"
    ''' <summary>
    ''' Reads the same TA.xml as obtenerDatosDelTicketDeAcceso but writes the expiry into
    ''' dtFechaExpiracionPadron. It also overwrites txt_token and txt_sign and appends to cbo_cuit,
    ''' which are the controls the invoicing requests read. On failure it requests a new wsfe ticket
    ''' through obtenerTicketDeAcceso.
    ''' </summary>
    Private Function obtenerDatosDelTicketDeAccesoPadron() As Boolean
        Try
            obtenerDatosDelTicketDeAccesoPadron = False

            Dim strPathTA As String
            strPathTA = Global_PathArchivos + "\TA.xml"
            Dim strTA As String

            If FileIO.FileSystem.FileExists(strPathTA) Then

                Dim doc As System.Xml.XmlDocument
                doc = New System.Xml.XmlDocument()
                doc.XmlResolver = Nothing
                doc.Load(strPathTA) 'El archivo TA.xml se encontro y se carga.

                Dim nodeList As Xml.XmlNodeList
                Dim node As Xml.XmlNode

                nodeList = doc.SelectNodes("/loginTicketResponse/credentials")

                For Each node In nodeList
                    txt_token.Text = node.ChildNodes.Item(0).InnerText
                    txt_sign.Text = node.ChildNodes.Item(1).InnerText

                    Dim data() As Byte = Convert.FromBase64String(node.ChildNodes.Item(0).InnerText)
                    strTA = System.Text.Encoding.UTF8.GetString(data)
                    Dim doc2 As System.Xml.XmlDocument
                    doc2 = New System.Xml.XmlDocument()
                    doc2.XmlResolver = Nothing
                    doc2.LoadXml(strTA)
                    Dim nodeList2 As Xml.XmlNodeList
                    Dim node2 As Xml.XmlNode
                    nodeList2 = doc2.SelectNodes("/sso/operation/login/relations/relation")
                    For Each node2 In nodeList2
                        cbo_cuit.Items.Add(node2.Attributes("key").InnerText)
                    Next
                Next

                FEAuthRequest.Token = txt_token.Text
                FEAuthRequest.Sign = txt_sign.Text
                FEAuthRequest.Cuit = cbo_cuit.Items(0)

                cbo_cuit.SelectedIndex = 0

                nodeList = doc.SelectNodes("/loginTicketResponse/header")

                For Each node In nodeList
                    Dim expDate As String = node.ChildNodes.Item(4).InnerText
                    Dim exp_fec As String = expDate.Substring(0, 10)
                    Dim exp_horas As String = expDate.Substring(11, 8)
                    dtFechaExpiracionPadron.Value = CDate(exp_fec + " " + exp_horas)
                Next

                lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Ticket de Acceso Encontrado." + vbNewLine
                verificarExpiracionTAPadron()

            Else
                MessageBox.Show("No se encontró el ticket de acceso (Archivo: " + strPathTA + ").")
                reloj.Enabled = False
            End If

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            obtenerTicketDeAcceso()

            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "obtenerDatosDelTicketDeAccesoPadron")
        End Try
        Me.Cursor = Cursors.Default
    End Function

    ''' <summary>
    ''' Same check as verificarExpiracionTA, applied to the registry ticket. It shares lblTA, and on
    ''' each tick it runs after the invoicing check, so with the registry enabled the label shows
    ''' the registry state.
    ''' </summary>
    Private Function verificarExpiracionTAPadron() As Boolean
        Try
            verificarExpiracionTAPadron = False
            If dtFechaExpiracionPadron.Value < Date.Now Then
                lblTA.Text = "Ticket de Acceso Padron: Expirado."
                obtenerTicketDeAccesoPadron()
            Else
                lblTA.Text = "Ticket de Acceso Padron: Correcto."
                verificarExpiracionTAPadron = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "verificarExpiracionTAPadron")
        End Try
    End Function

    ''' <summary>
    ''' Same option string as obtenerTicketDeAcceso, but for ws_sr_constancia_inscripcion. Main
    ''' stores the ticket under that service name and then reloads both tickets into the form.
    ''' </summary>
    Sub obtenerTicketDeAccesoPadron()
        Try
            lblInfo.Text = lblInfo.Text + CStr(DateTime.Now) + "Obteniendo Nuevo Ticket de Acceso. (ws_sr_constancia_inscripcion)" + vbNewLine

            Dim myArgs As String = "-s ws_sr_constancia_inscripcion "
            myArgs = myArgs + "-c " + GetArchivoClavePrivada() + " "
            myArgs = myArgs + "-w " + GetURLWSAAWSDL() + " "
            myArgs = myArgs + "-v on"
            Dim args() As String = Split(myArgs, " ")

            Main(args)

        Catch ex As Exception
            btnVerificar.Enabled = False
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "obtenerTicketDeAcceso")
        End Try
    End Sub


#End Region

End Class
