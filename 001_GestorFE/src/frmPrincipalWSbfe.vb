Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Threading
Imports System.Security

''' <summary>
''' The form runs the whole cycle on the UI thread. Load checks connectivity and loads or renews the
''' access ticket. reloj_Tick then polls for a voucher that is not yet validated, and
''' enviarComprobante sends it and stores the outcome. The controls txt_token, txt_sign, cbo_cuit,
''' dtFechaExpiracion and cboSucursales hold the current ticket and point of sale for every web
''' call, so any method that renews the ticket must write its results back into them.
''' </summary>
Public Class frmPrincipalWSbfe

    ''' <summary>
    ''' Proxy for the bonus-invoice service shared by every call in the form. Its Url is assigned
    ''' only in frmPrincipal_Load, after the connectivity check returns True. The dummy call inside
    ''' that check runs before the assignment, so it uses the URL the proxy was created with.
    ''' </summary>
    Private objWSBFE As New Wsbfe.Service
    ''' <summary>
    ''' Reused credential object for BFEAuthorize and BFEGetCMP. Its Token, Sign and Cuit are copied
    ''' from the text boxes and cbo_cuit right before each call, so a ticket renewed in between is
    ''' always picked up.
    ''' </summary>
    Private FEAuthRequest As New Wsbfe.ClsBFEAuthRequest
    Dim i As Integer
    Dim myDataset As New DataSet
    Dim myDataTable As New DataTable
    ''' <summary>
    ''' Set to True only when the branch list loaded and the combo shows a point of sale. It is
    ''' reset at the start of every check. reloj_Tick sends a voucher only while it is True and
    ''' otherwise just restarts the timer.
    ''' </summary>
    Dim boolConectado As Boolean = False

#Region "Verificar Conexion a Internet, Activa en AFIP y Base de Datos"

    ''' <summary>
    ''' The service ID is used in two places: the ticket request sent by Main and the lookup of the
    ''' stored ticket by point of sale in getUltimoTA. Both must use the same value, or a freshly
    ''' stored ticket is not found again.
    ''' </summary>
    Private Const DEFAULT_SERVICIO As String = "wsbfe"
    ''' <summary>
    ''' A Nothing proxy, proxy user and empty proxy password are what Main hands to LoginTicket
    ''' unless the -x, -y or -z options override them.
    ''' </summary>
    Private Const DEFAULT_PROXY As String = Nothing
    Private Const DEFAULT_PROXY_USER As String = Nothing
    Private Const DEFAULT_PROXY_PASSWORD As String = ""
    ''' <summary>
    ''' Main saves and reloads a new ticket only inside its verbose branch, so the verbose default
    ''' and the "-v on" passed by obtenerTicketDeAcceso decide whether a renewed ticket reaches the
    ''' form.
    ''' </summary>
    Private Const DEFAULT_VERBOSE As Boolean = True

    ''' <summary>
    ''' Checks run in a fixed order: reload the branch list, ping if configured, look at the branch
    ''' combo, then call the service's dummy method. The result is False only when the ping fails or
    ''' an exception is caught. Once the dummy call returns, the result is True whether or not
    ''' AppServer reports OK.
    ''' </summary>
    Private Function verificarConexionInternet_AFIP_BaseDatos() As Boolean

        Try

            ' Every indicator starts in its failed state, so an early Exit Function leaves the
            ' error image and the "NO" labels showing. The Refresh calls repaint at once, because
            ' the ping and web call that follow block the UI thread.
            imagenError.Visible = True
            imagenOK.Visible = False
            imagenOK.Refresh()
            imagenError.Refresh()

            lblBaseDatos.Text = "Base de Datos: NO"
            lblInternet.Text = "Internet: NO"
            lblAFIP.Text = "Server AFIP: NO"
            lblBaseDatos.Refresh()
            lblInternet.Refresh()
            lblAFIP.Refresh()
            ' The buttons are re-enabled at the start so that a previous failed check, whose Catch
            ' turned them off, does not keep them disabled once the check passes.
            btnBuscarComprobante.Enabled = True
            btnGuardar.Enabled = True
            btnTA.Enabled = True
            btnBuscarComprobante.Enabled = True

            lblEstado.Text = "Verificando . . . "
            lblError.Text = "Verificando . . . "

            ' The result defaults to False, so the Exit Function on a failed ping returns False
            ' without any further assignment.
            verificarConexionInternet_AFIP_BaseDatos = False
            boolConectado = False

            ' The branch list is reloaded on every check. If llenarSucursales fails it only logs,
            ' and the empty combo it leaves is then treated below as the database being
            ' unavailable.
            llenarSucursales()

            ' The ping runs only when the configuration asks for it. When it is off, the internet
            ' label keeps saying "NO" but the check still goes on to the database and the service.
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

            ' An empty combo text means no branch rows were loaded. Saving is then blocked and
            ' boolConectado stays False, so reloj_Tick will not send vouchers until a later check
            ' succeeds.
            If cboSucursales.Text = "" Then
                btnGuardar.Enabled = False
                lblEstado.Text = lblEstado.Text & ", DATOS NO"
                imgDataError.Visible = True
                imgDataOK.Visible = False
            Else
                lblEstado.Text = lblEstado.Text & ", DATOS OK"
                lblBaseDatos.Text = "Base de Datos: OK"
                lblBaseDatos.Refresh()
                ' The configured point-of-sale number replaces whatever row the combo selected
                ' after loading. CInt throws on a non-numeric setting, which sends control to the
                ' Catch and disables the buttons.
                cboSucursales.Text = CInt(GetNroSucursal())
                boolConectado = True
                imgDataError.Visible = False
                imgDataOK.Visible = True
            End If

            ' The dummy call needs no ticket. AppServer is compared after ToUpper, so "ok" and
            ' "OK" both count. If AppServer comes back as Nothing, ToUpper throws and the Catch
            ' handles it as a connection failure.
            Dim objBFEDummyResponse As New Wsbfe.DummyResponse

            objBFEDummyResponse = objWSBFE.BFEDummy

            If objBFEDummyResponse.AppServer.ToUpper = "OK" Then
                lblAFIP.Text = "Server AFIP: OK"
                lblAFIP.Refresh()
                verificarConexionInternet_AFIP_BaseDatos = True
                lblEstado.Text = lblEstado.Text & ", AFIP OK"
                imgInternetOK.Visible = True
                imgInternetNO.Visible = False
                imagenError.Visible = False
                imagenOK.Visible = True
                lblError.Text = "Sin errores"
            Else
                lblEstado.Text = lblEstado.Text & ", AFIP NO"
                ' Returning True here lets frmPrincipal_Load go on to the ticket handling even
                ' when the server status is not OK. The status only shows in lblError and the
                ' image indicators.
                verificarConexionInternet_AFIP_BaseDatos = True
                imgInternetOK.Visible = False
                imgInternetNO.Visible = True
                imagenError.Visible = True
                imagenOK.Visible = False
                lblError.Text = "AFIP:" & objBFEDummyResponse.AppServer
            End If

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
            ' Each log line is the exception message, the form name and the method name separated
            ' by single spaces. The other handlers in this form follow the same pattern.
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "verificarConexionInternet_AFIP_BaseDatos")
        End Try

    End Function

    ''' <summary>
    ''' Manual re-run of the connectivity check. The check catches its own exceptions, so this outer
    ''' handler only sees failures thrown outside its Try.
    ''' </summary>
    Private Sub btnVerificarConexionInternet_y_AFIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerificarConexionInternet_y_AFIP.Click
        Try
            verificarConexionInternet_AFIP_BaseDatos()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "btnVerificarConexionInternet_y_AFIP_Click")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Startup runs in order: title, culture, voucher types, connectivity check, then the ticket.
    ''' On the stored-ticket path the timer starts here. On the TA.xml path it starts only if the
    ''' file proves expired and Main renews it; otherwise btnVerificar must start it.
    ''' </summary>
    Private Sub frmPrincipal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Me.Cursor = Cursors.WaitCursor

            Me.Text = "GESTION BONOS ELECTRONICOS "

            Me.Text = Me.Text & " - SERVER: " & GetServerConexionDatos()

            Me.Text = Me.Text & " - Versión: " & Application.ProductVersion

            ' The es-AR culture is kept but its number separators are swapped. CDbl("12.50") then
            ' gives 12.5 instead of 1250, and Format(x, "0.00") writes a point. The totals and
            ' item amounts in enviarComprobante depend on this. The Windows Forms timer ticks on
            ' this same thread, so the settings apply there too.
            Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("es-AR")
            Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
            Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortTimePattern = "HH:mm"
            Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator = "."
            Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyGroupSeparator = ","
            Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
            Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ","
            Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.FirstDayOfWeek = DayOfWeek.Sunday

            ' The voucher types are loaded once and only feed the manual query. If loading fails,
            ' the error is logged and btnVerificar is disabled.
            llenarTiposComprobantes()

            boolConectado = False

            If verificarConexionInternet_AFIP_BaseDatos() Then

                lblInfo.Text = lblInfo.Text & DateTime.Now & "Conectado." & vbNewLine

                objWSBFE.Url = GetURLWSBFE()

                ' The last stored ticket is looked up by point of sale and service ID. An empty
                ' branch combo makes CInt throw here, which lands in the Catch and disables
                ' btnVerificar.
                If clsTicketDeAccesoAFIP.getUltimoTA(CInt(cboSucursales.Text), DEFAULT_SERVICIO) Then
                    txt_sign.Text = clsTicketDeAccesoAFIP.getsign.Trim
                    txt_token.Text = clsTicketDeAccesoAFIP.gettoken.Trim
                    dtFechaExpiracion.Value = clsTicketDeAccesoAFIP.getexpirationTime
                    ' On this path the CUIT comes from the system configuration through
                    ' getCUITValido, not from the ticket. Each call adds one item, and index 0
                    ' keeps the first one selected.
                    cbo_cuit.Items.Add(getCUITValido(clsConfiguracionSistema.getcuit))
                    cbo_cuit.SelectedIndex = 0
                    reloj.Enabled = True
                Else
                    obtenerDatosDelTicketDeAcceso()
                End If

            End If

            ' The detail-format combo is hidden, but btnGuardar still reads its Text and saves it
            ' when it is not blank.
            cboDetalles.Visible = False
            Label10.Visible = False

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            btnVerificar.Enabled = False
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "frmPrincipal_Load")
        End Try

        ' The cursor is reset after the Try as well, so it returns to normal even when the Catch
        ' ran.
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Reads TA.xml from Global_PathArchivos. Token and sign are taken by position from the
    ''' credentials node, the CUIT list from the relations inside the decoded token, and the expiry
    ''' from the header. Any exception, such as a missing child, bad Base64 or an empty CUIT list,
    ''' starts a ticket renewal.
    ''' </summary>
    Private Function obtenerDatosDelTicketDeAcceso() As Boolean
        Try
            obtenerDatosDelTicketDeAcceso = False

            Dim strPathTA As String = Global_PathArchivos & "\TA.xml"

            If FileIO.FileSystem.FileExists(strPathTA) Then

                Dim objXmlDocument As New XmlDocument()
                ' With no resolver, loading the document fetches no external DTDs or entities. The
                ' decoded token document below is loaded the same way.
                objXmlDocument.XmlResolver = Nothing

                '//Cargamos el XmlDocument
                objXmlDocument.Load(strPathTA)

                Dim CredentialsXmlNodeList As XmlNodeList
                ' lectura del archivo
                CredentialsXmlNodeList = objXmlDocument.SelectNodes("/loginTicketResponse/credentials")

                Dim CredentialsXmlNode As XmlNode

                For Each CredentialsXmlNode In CredentialsXmlNodeList
                    ' Child 0 is read as the token and child 1 as the sign. The order of elements
                    ' in the file matters.
                    txt_token.Text = CredentialsXmlNode.ChildNodes.Item(0).InnerText
                    txt_sign.Text = CredentialsXmlNode.ChildNodes.Item(1).InnerText
                    ' The token is Base64 text of an XML document, decoded as UTF-8. Each relation
                    ' key attribute in it becomes a CUIT item. With several credentials nodes, the
                    ' items append and the last node's token and sign remain in the text boxes.
                    Dim dataToken As Byte() = Convert.FromBase64String(CredentialsXmlNode.ChildNodes.Item(0).InnerText)
                    Dim decodedString As String = System.Text.Encoding.UTF8.GetString(dataToken)

                    Dim doc2 As New XmlDocument
                    doc2.XmlResolver = Nothing

                    doc2.LoadXml(decodedString)


                    Dim RelationsXmlNodeList As XmlNodeList
                    RelationsXmlNodeList = doc2.SelectNodes("/sso/operation/login/relations/relation")

                    Dim RelationXmlNode As XmlNode
                    For Each RelationXmlNode In RelationsXmlNodeList
                        cbo_cuit.Items.Add(RelationXmlNode.Attributes("key").InnerText)
                    Next
                Next

                Me.FEAuthRequest.Token = txt_token.Text
                Me.FEAuthRequest.Sign = txt_sign.Text

                ' The first CUIT item is used. CLng throws when the list is empty or the key is
                ' not numeric, which sends control to the Catch and its renewal.
                Me.FEAuthRequest.Cuit = CLng(cbo_cuit.Items(0))

                cbo_cuit.SelectedIndex = 0

                Dim HeaderXmlNodeList As XmlNodeList
                HeaderXmlNodeList = objXmlDocument.SelectNodes("/loginTicketResponse/header")

                Dim HeaderXmlNode As XmlNode


                '//fecha de expiracion del ticket de acceso
                For Each HeaderXmlNode In HeaderXmlNodeList
                    ' The expiry is the header's fifth child. For text shaped like
                    ' yyyy-MM-ddTHH:mm:ss plus an offset, positions 0 to 9 give the date and 11 to
                    ' 18 the time. The separator and any offset are dropped, so the time is taken
                    ' as local.
                    Dim strexpirationTime As String = HeaderXmlNode.ChildNodes.Item(4).InnerText
                    Dim strFecha As String = strexpirationTime.Substring(0, 10)
                    Dim strHora As String = strexpirationTime.Substring(11, 8)
                    dtFechaExpiracion.Value = CDate(strFecha & " " & strHora)
                Next

                lblInfo.Text = lblInfo.Text & DateTime.Now & "Ticket de Acceso Encontrado." & vbNewLine

                ' If the ticket in the file has already expired, this check requests a new one
                ' straight away.
                verificarExpiracionTA()
            Else
                ' A missing file stops the timer and requests no new ticket, unlike a malformed
                ' file, which does trigger renewal in the Catch.
                MessageBox.Show("No se encontró el ticket de acceso (Archivo: " + strPathTA + ").")
                reloj.Enabled = False
            End If

            Me.Cursor = Cursors.Default

        Catch ex As Exception

            ' Renewal is attempted before the error dialog is shown, and the dialog appears even
            ' when renewal succeeds.
            obtenerTicketDeAcceso()

            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "obtenerDatosDelTicketDeAcceso")
        End Try

        Me.Cursor = Cursors.Default

    End Function

    ''' <summary>
    ''' Returns True only while the displayed expiry is in the future. When it has passed, renewal
    ''' runs and the result is still False, so reloj_Tick skips that tick and checks again a second
    ''' later against the updated date.
    ''' </summary>
    Private Function verificarExpiracionTA() As Boolean
        Try
            verificarExpiracionTA = False

            If dtFechaExpiracion.Value < DateTime.Now Then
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
    ''' Builds a command-line style string and splits it on spaces for Main. For example "-s wsbfe
    ''' -c key -w url -v on" gives eight tokens. A key path or WSDL URL containing a space splits
    ''' into extra tokens, which Main rejects as unknown arguments. Main's return code is not
    ''' checked here; its failures appear only in the text log.
    ''' </summary>
    Public Sub obtenerTicketDeAcceso()
        Try
            lblInfo.Text = lblInfo.Text & DateTime.Now & "Obteniendo Nuevo Ticket de Acceso." & vbNewLine

            Dim strArg As String = "-s " & DEFAULT_SERVICIO & " "
            strArg = strArg & "-c " & GetArchivoClavePrivada() & " "
            strArg = strArg & "-w " & GetURLWSAAWSDL() & " "
            strArg = strArg & "-v on"

            Dim arrArg() As String = Split(strArg, " ")
            Main(arrArg)
        Catch ex As Exception
            btnVerificar.Enabled = False
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "obtenerTicketDeAcceso")
        End Try

    End Sub

    ''' <summary>
    ''' Parses the arguments, requests a login ticket, and, when verbose, stores it and reloads it
    ''' into the form. It returns -1 for no arguments or a missing value, -2 for an unknown option,
    ''' -10 when the request throws, and 0 otherwise.
    ''' </summary>
    Public Function Main(ByVal args() As String) As Integer

        Dim mensaje As String
        ' Mostrar la versión
        MostrarVersion()

        ' Valores por defecto:
        Dim url As String = GetURLWSAAWSDL()
        Dim servicio As String = DEFAULT_SERVICIO
        Dim certificado As String = GetArchivoCertificado()
        ' The password stays empty unless -p supplies one, and it is made read-only once filled.
        Dim password As New SecureString
        Dim proxy As String = DEFAULT_PROXY
        Dim proxyUser As String = DEFAULT_PROXY_USER
        Dim proxyPassword As String = DEFAULT_PROXY_PASSWORD
        Dim verbose As Boolean = DEFAULT_VERBOSE

        ' Mostrar la ayuda si no se pasan argumentos
        If args.Length = 0 Then
            ExplicarUso()
            Return -1
        End If

        ' Analizo los argumentos pasados por linea de comando:
        For i As Integer = 0 To args.Length - 1
            Select Case args(i).ToLower
                Case "-w"
                    ' args.Length < i + 2 means no token follows the option. With eight tokens,
                    ' "-v" at index 6 needs index 7, and 8 < 8 is False, so it passes. Adding 1 to
                    ' the loop variable skips the value token on the next pass.
                    If args.Length < i + 2 Then
                        mensaje = "Error: no se especificó la URL del WSDL del WSAA"
                        escribirArchivoTXT(mensaje)
                        Return -1
                    End If
                    url = args(i + 1)
                    i += 1
                Case "-s"
                    If args.Length < i + 2 Then
                        mensaje = "Error: no se especificó el ID del servicio de negocio"
                        escribirArchivoTXT(mensaje)
                        Return -1
                    End If
                    servicio = args(i + 1)
                    i += 1
                Case "-c"
                    If args.Length < i + 2 Then
                        mensaje = "Error: no se especificó ruta del certificado firmante"
                        escribirArchivoTXT(mensaje)
                        Return -1
                    End If
                    certificado = args(i + 1)
                    i += 1
                Case "-p"
                    If args.Length < i + 2 Then
                        mensaje = "Error: no se especificó password del certificado firmante"
                        escribirArchivoTXT(mensaje)
                        Return -1
                    End If
                    For Each c As Char In args(i + 1)
                        password.AppendChar(c)
                    Next
                    password.MakeReadOnly()
                    i += 1
                Case "-x"
                    If args.Length < i + 2 Then
                        mensaje = "Error: no se especificó IP:port del proxy"
                        escribirArchivoTXT(mensaje)
                        Return -1
                    End If
                    proxy = args(i + 1)
                    i += 1
                Case "-y"
                    If args.Length < i + 2 Then
                        mensaje = "Error: no se especificó usuario del proxy"
                        escribirArchivoTXT(mensaje)
                        Return -1
                    End If
                    proxyUser = args(i + 1)
                    i += 1
                Case "-z"
                    If args.Length < i + 2 Then
                        mensaje = "Error: no se especificó password del proxy"
                        escribirArchivoTXT(mensaje)
                        Return -1
                    End If
                    proxyPassword = args(i + 1)
                    i += 1
                Case "-v"
                    If args.Length < i + 2 Then
                        mensaje = "Error: no se especificó modo: on|off"
                        escribirArchivoTXT(mensaje)
                        Return -1
                    End If
                    ' Verbose mode is on only when the value is "on" in any letter case. Any other
                    ' value turns it off.
                    verbose = IIf(args(i + 1).ToLower = "on", True, False)
                    i += 1

                Case "-?"
                    ExplicarUso()
                    Return 0
                Case Else
                    mensaje = String.Format("Error: argumento desconocido: {0}", args(i))
                    mensaje &= vbLf & vbLf
                    mensaje &= String.Format("Para obtener ayuda: {0} -?", My.Application.Info.AssemblyName)
                    escribirArchivoTXT(mensaje)
                    Return -2
            End Select
        Next

        Try
            ' Mostrar los parámetros utilizados
            If verbose Then
                mensaje = "***Servicio a acceder: {0}" & servicio
                mensaje &= vbLf & vbLf
                mensaje &= "***URL del WSAA: {0}" & url
                mensaje &= vbLf & vbLf
                mensaje &= "***Ruta del certificado: {0}" & certificado
                mensaje &= vbLf & vbLf
                mensaje &= "***Modo verbose: {0}" & verbose
                escribirArchivoTXT(mensaje)
            End If
            ' Crear el login ticket request:
            Dim ticketRequest As New LoginTicket()
            ' The ticket object builds and signs the request with the certificate and password,
            ' then calls the WSAA at url. Its Token, Sign, times and UniqueId are read from the
            ' same object after the call returns.
            If verbose Then
                mensaje = "***Accediendo a {0}" & url
                escribirArchivoTXT(mensaje)
            End If
            ' Hacer la solicitud de acceso al WSAA: 

            Dim loginTicketResponse As String

            loginTicketResponse = ticketRequest.ObtenerLoginTicketResponse(servicio, url, certificado, password, proxy, proxyUser, proxyPassword, verbose)
            If verbose Then
                mensaje = "***CONTENIDO DEL TICKET RESPUESTA:"

                mensaje &= vbLf & vbLf
                ' The token and sign are written to the text log as masked placeholders. The
                ' generation time, expiration time, service and ID are logged in clear.
                mensaje = mensaje & "   Token: {0}" & "(oculto)"
                mensaje &= vbLf & vbLf
                mensaje = mensaje & "   Sign: {0}" & "(oculto)"
                mensaje &= vbLf & vbLf
                mensaje = mensaje & "   GenerationTime: {0}" & ticketRequest.GenerationTime
                mensaje &= vbLf & vbLf
                mensaje = mensaje & "   ExpirationTime: {0}" & ticketRequest.ExpirationTime
                mensaje &= vbLf & vbLf
                mensaje = mensaje & "   Service: {0}" & ticketRequest.Service
                mensaje &= vbLf & vbLf
                mensaje = mensaje & "   UniqueID: {0}" & ticketRequest.UniqueId
                mensaje &= vbLf & vbLf
                escribirArchivoTXT(mensaje)

                lblInfo.Text = lblInfo.Text & DateTime.Now & "Nueva Fecha Expiración: " & ticketRequest.ExpirationTime & vbNewLine

                ' The new ticket is saved under the current point of sale. It is then read back by
                ' point of sale and service, so the controls show what was stored. If that read
                ' fails, the TA.xml fallback can itself find an expired file and request another
                ' ticket through this same method.
                clsTicketDeAccesoAFIP.nuevoTA()
                clsTicketDeAccesoAFIP.settoken(ticketRequest.Token)
                clsTicketDeAccesoAFIP.setsign(ticketRequest.Sign)
                clsTicketDeAccesoAFIP.setgenerationtime(ticketRequest.GenerationTime)
                clsTicketDeAccesoAFIP.setexpirationtime(ticketRequest.ExpirationTime)
                clsTicketDeAccesoAFIP.setuniqueid(ticketRequest.UniqueId)
                clsTicketDeAccesoAFIP.setnro_punto_venta(cboSucursales.Text)
                clsTicketDeAccesoAFIP.setservicio(ticketRequest.Service)
                clsTicketDeAccesoAFIP.guardarTA()

                If clsTicketDeAccesoAFIP.getUltimoTA(CInt(cboSucursales.Text), DEFAULT_SERVICIO) Then
                    txt_sign.Text = clsTicketDeAccesoAFIP.getsign.Trim
                    txt_token.Text = clsTicketDeAccesoAFIP.gettoken.Trim
                    dtFechaExpiracion.Value = clsTicketDeAccesoAFIP.getexpirationTime
                    cbo_cuit.Items.Add(getCUITValido(clsConfiguracionSistema.getcuit))
                    cbo_cuit.SelectedIndex = 0
                    reloj.Enabled = True
                Else
                    obtenerDatosDelTicketDeAcceso()
                End If

            End If

        Catch excepcionAlObtenerTicket As Exception
            ' Failures while requesting or storing the ticket are written only to the text log,
            ' and the form's controls are left as they were.
            mensaje = "***EXCEPCION AL OBTENER TICKET:"
            mensaje &= vbLf & vbLf
            mensaje &= excepcionAlObtenerTicket.Message
            escribirArchivoTXT(mensaje)
            Return -10
        End Try

        Return 0
    End Function

#Region "Tipos de Comprobantes"

    ''' <summary>
    ''' Binds the branch combo to the original rows of "TablaMultiple". It shows "Número" and keeps
    ''' "ID" as the value. On failure it only logs and disables btnVerificar, and the combo keeps
    ''' its previous contents.
    ''' </summary>
    Public Sub llenarSucursales()
        Try

            Dim dvSucursales As DataView

            dvSucursales = New DataView(clsSucursales.getSucursales_DataSet("", "True").Tables("TablaMultiple"), "", "", DataViewRowState.OriginalRows)
            cboSucursales.DataSource = dvSucursales
            cboSucursales.DisplayMember = "Número"
            cboSucursales.ValueMember = "ID"

        Catch ex As Exception
            btnVerificar.Enabled = False
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "llenarSucursales")
        End Try
    End Sub

    ''' <summary>
    ''' The voucher types show "Comprobante" and keep "Número" as the value. btnBuscarComprobante
    ''' casts that value to Short as the type code.
    ''' </summary>
    Public Sub llenarTiposComprobantes()
        Try

            Dim dvTiposComprobantes As DataView

            dvTiposComprobantes = New DataView(clsComprobantes_Ventas.getTiposComprobantesVentas_DataSet.Tables("TablaMultiple"), "", "", DataViewRowState.OriginalRows)
            cboTiposComprobantes.DataSource = dvTiposComprobantes
            cboTiposComprobantes.DisplayMember = "Comprobante"
            cboTiposComprobantes.ValueMember = "Número"

        Catch ex As Exception
            btnVerificar.Enabled = False
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "llenarTiposComprobantes")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The search is not done here. Starting the timer lets reloj_Tick poll every second.
    ''' </summary>
    Private Sub btnVerificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerificar.Click

        Try
            reloj.Enabled = True
            lblInfo.Text = lblInfo.Text & DateTime.Now & "Buscando Comprobante ..." & vbNewLine
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "btnVerificar_Click")
        End Try

    End Sub

    ''' <summary>
    ''' Runs every 1000 ms. It checks the ticket first, then looks for a not-validated voucher for
    ''' this point of sale. The timer is stopped before sending because MessageBox dialogs inside
    ''' enviarComprobante pump messages, and a running timer would start new ticks while a dialog is
    ''' open.
    ''' </summary>
    Private Sub reloj_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles reloj.Tick

        Try

            If verificarExpiracionTA() Then

                ''chequeando si hay un comprobante a autorizar.
                If clsComprobante_Venta.existeComprobanteNoValidado(CInt(cboSucursales.Text)) Then

                    lblInfo.Text = lblInfo.Text & DateTime.Now & "Comprobante Detectado." & vbNewLine

                    reloj.Enabled = False

                    If boolConectado Then
                        lblInfo.Text = lblInfo.Text & DateTime.Now & "Solicitando Autorización." & vbNewLine

                        ' The timer restarts here only on a True result. enviarComprobante also
                        ' re-enables it after storing an error (an invalid client CUIT among them)
                        ' or an A or R result. On its other exits it stays off until btnVerificar
                        ' is pressed.
                        If enviarComprobante(clsComprobante_Venta.getid_comprobante_venta()) Then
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

#Region "Enviar FE a AFIP"

    ''' <summary>
    ''' Loads the voucher and validates the client CUIT when needed. It then asks the service for
    ''' the last number of this type and point of sale, builds the items and totals, and requests
    ''' authorisation. The CAE or the error is written back inside a transaction.
    ''' </summary>
    Private Function enviarComprobante(ByVal idComprobanteVenta As Long) As Boolean
        Try

            enviarComprobante = False

            ' The voucher is loaded into the shared clsComprobante_Venta state. Every getter used
            ' below reads from that loaded voucher.
            clsComprobante_Venta.getComprobante_Venta(idComprobanteVenta)

            Dim letra As String = clsComprobante_Venta.getletra.Trim

            ' When the voucher type requires a CUIT and the client document fails the check, the
            ' error is stored and the method exits without calling the service.
            If clsComprobante_Venta.getrequiere_cuit Then
                If Not esCUITValido(clsComprobante_Venta.getdoc_cliente.Trim()) Then
                    lblInfo.Text = lblInfo.Text & DateTime.Now & "Error en el CUIT del Cliente!!" & vbNewLine
                    TXTAccess.escribirArchivoRegistroActividadesTXT(DateTime.Now & "Error en el CUIT del Cliente!!" & vbNewLine)

                    ' The error update runs in its own transaction, opened and committed around
                    ' that single write.
                    clsUtilidades.openConection()
                    clsUtilidades.Begin()

                    If Not clsComprobante_Venta_Electronico.actualizarError(idComprobanteVenta, "Error en el CUIT del Cliente (Vacio)") Then
                        MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Cursor = Cursors.Default
                    End If

                    clsUtilidades.Commit()
                    clsUtilidades.closeConection()
                    reloj.Enabled = True
                    Exit Function
                End If
            End If

            Dim objLastCMP As New Wsbfe.ClsBFE_LastCMP
            objLastCMP.Token = Me.txt_token.Text
            objLastCMP.Sign = Me.txt_sign.Text
            ' This query takes its credentials straight from the controls, not from FEAuthRequest.
            ' The type code goes through CShort, so a value above 32767 overflows into the outer
            ' Catch.
            objLastCMP.Cuit = CLng(cbo_cuit.SelectedItem)
            objLastCMP.Pto_venta = CInt(cboSucursales.Text)
            objLastCMP.Tipo_cbte = CShort(clsComprobante_Venta.getnro_comprobante_citiventas)

            Dim objBFEResponseLast_CMP As Wsbfe.BFEResponseLast_CMP

            Dim nroFactura As Long = 0

            Try
                objBFEResponseLast_CMP = objWSBFE.BFEGetLast_CMP(objLastCMP)

                If Not objBFEResponseLast_CMP.BFEResult_LastCMP Is Nothing Then
                    ' The next number is the last authorised number plus one, so a last number of
                    ' 41 sends 42. If BFEResult_LastCMP is Nothing, nroFactura stays 0 and 0 is
                    ' sent.
                    nroFactura = objBFEResponseLast_CMP.BFEResult_LastCMP.Cbte_nro + 1
                    lblInfo.Text = lblInfo.Text & DateTime.Now & "Comprobante a Autorizar " & nroFactura & vbNewLine
                End If

                If Not objBFEResponseLast_CMP.BFEErr Is Nothing Then
                    ' A non-zero error code or event code stops the send before any item is read.
                    ' Nothing is stored and the timer stays off. The authorisation response below
                    ' only logs its events.
                    If Not objBFEResponseLast_CMP.BFEErr.ErrCode = 0 Then
                        lblInfo.Text = lblInfo.Text & DateTime.Now & "Error Obteniendo Ultimo Numero de Comprobante. Errores: " & objBFEResponseLast_CMP.BFEErr.ErrCode.ToString() & " Msg: " & objBFEResponseLast_CMP.BFEErr.ErrMsg & vbNewLine
                        Exit Function
                    End If
                End If

                If Not objBFEResponseLast_CMP.BFEEvents Is Nothing Then
                    If Not objBFEResponseLast_CMP.BFEEvents.EventCode = 0 Then
                        lblInfo.Text = lblInfo.Text & DateTime.Now & "Error Obteniendo Ultimo Numero de Comprobante. Eventos: " & objBFEResponseLast_CMP.BFEEvents.EventCode.ToString() & vbNewLine
                        Exit Function
                    End If
                End If

            Catch ex As Exception
                ' A failed last-number call is shown and aborts the send, leaving the voucher
                ' unchanged for a later attempt.
                lblInfo.Text = lblInfo.Text & DateTime.Now & "Error Obteniendo Ultimo Numero de Comprobante. Eventos: " & ex.Message & vbNewLine
                MessageBox.Show(ex.Message)
                Exit Function
            End Try

            Dim dsItems As DataSet = clsItems_Comprobantes_Ventas.getItems_Comprobantes_Ventas_DataSet(idComprobanteVenta)

            Dim item As Integer = 0


            Dim objClsRequest As New Wsbfe.ClsBFERequest
            Dim objBFEResponseAuthorize As New Wsbfe.BFEResponseAuthorize
            ' The item array has one slot per row. With zero rows, the upper bound of -1 gives an
            ' empty array and the loop below does not run.
            Dim ArrayCLsItem(dsItems.Tables("TablaMultiple").Rows.Count - 1) As Wsbfe.Item

            Dim totalFactura As Double = 0
            Dim importeConceptosNoGravados As Double = 0
            Dim importeIVANoGravado As Double = 0
            Dim importeTotalIVA As Double = 0
            Dim importeImpuestosInternos As Double = 0
            Dim importeSubtotales As Double = 0

            ' Letters A, M and B all compute the same values. Any other letter leaves every amount
            ' at 0. Format rounds to two decimals, and the string converts back under the form's
            ' culture. For example, -1234.567 becomes 1234.567, then "1234.57", then 1234.57.
            ' Math.Abs makes negative totals positive.
            Select Case letra
                Case "A"

                    totalFactura = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalComprobante(clsComprobante_Venta.getid_comprobante_venta)), "0.00")
                    importeConceptosNoGravados = 0

                    importeIVANoGravado = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalNoGravado(clsComprobante_Venta.getid_comprobante_venta)), "0.00")
                    ' The request below never sends the IVA total.
                    importeTotalIVA = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalIVA(clsComprobante_Venta.getid_comprobante_venta)), "0.00")
                    importeImpuestosInternos = 0
                    importeSubtotales = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteNetoComprobante(clsComprobante_Venta.getid_comprobante_venta)), "0.00")

                Case "M"

                    totalFactura = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalComprobante(clsComprobante_Venta.getid_comprobante_venta)), "0.00")
                    importeConceptosNoGravados = 0

                    importeIVANoGravado = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalNoGravado(clsComprobante_Venta.getid_comprobante_venta)), "0.00")
                    importeTotalIVA = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalIVA(clsComprobante_Venta.getid_comprobante_venta)), "0.00")
                    importeImpuestosInternos = 0
                    importeSubtotales = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteNetoComprobante(clsComprobante_Venta.getid_comprobante_venta)), "0.00")

                Case "B"

                    totalFactura = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalComprobante(clsComprobante_Venta.getid_comprobante_venta)), "0.00")
                    importeConceptosNoGravados = 0

                    importeIVANoGravado = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalNoGravado(clsComprobante_Venta.getid_comprobante_venta)), "0.00")
                    importeTotalIVA = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteTotalIVA(clsComprobante_Venta.getid_comprobante_venta)), "0.00")
                    importeImpuestosInternos = 0
                    importeSubtotales = Format(Math.Abs(clsItems_Comprobantes_Ventas.getImporteNetoComprobante(clsComprobante_Venta.getid_comprobante_venta)), "0.00")

            End Select

            importeIVANoGravado = Math.Abs(importeIVANoGravado)
            importeTotalIVA = Math.Abs(importeTotalIVA)
            importeSubtotales = Math.Abs(importeSubtotales)

            ' One Item is built per row, in row order, matching the array slots.
            For item = 0 To dsItems.Tables("TablaMultiple").Rows.Count - 1

                Dim objClsItem As New Wsbfe.Item
                With objClsItem
                    Dim nomenclaturaNCM As String = (dsItems.Tables("TablaMultiple").Rows(item)("Nomenclatura NCM").ToString())
                    ' An eight-digit code such as "12345678" becomes "1234.56.78". Characters
                    ' beyond the eighth are dropped. A shorter code makes Substring throw, which
                    ' sends control to the outer Catch.
                    nomenclaturaNCM = nomenclaturaNCM.Substring(0, 4) & "." & nomenclaturaNCM.Substring(4, 2) & "." & nomenclaturaNCM.Substring(6, 2)
                    .Pro_codigo_ncm = nomenclaturaNCM
                    .Pro_codigo_sec = dsItems.Tables("TablaMultiple").Rows(item)("Código").ToString()
                    .Pro_ds = dsItems.Tables("TablaMultiple").Rows(item)("Detalle").ToString()
                    ' The quantity is made positive. The unit price is Neto with its sign kept.
                    ' The item total comes from Neto and the IVA rate only: Neto 100 at IVA 21
                    ' gives 100 + 21 = 121, whatever the quantity.
                    .Pro_qty = Math.Abs(CDbl(dsItems.Tables("TablaMultiple").Rows(item)("Cantidad").ToString()))
                    .Pro_umed = CInt(dsItems.Tables("TablaMultiple").Rows(item)("CodUnidadMedida").ToString())

                    .Pro_precio_uni = CDbl(dsItems.Tables("TablaMultiple").Rows(item)("Neto").ToString())
                    .Imp_bonif = 0
                    Dim iva As Double = (CDbl(dsItems.Tables("TablaMultiple").Rows(item)("IVA").ToString()) * CDbl(dsItems.Tables("TablaMultiple").Rows(item)("Neto").ToString())) / 100
                    .Imp_total = CDbl(dsItems.Tables("TablaMultiple").Rows(item)("Neto").ToString()) + iva
                    .Iva_id = CType(dsItems.Tables("TablaMultiple").Rows(item)("CodIva").ToString(), Short)
                End With

                ArrayCLsItem(item) = objClsItem
            Next

            With objClsRequest
                ' The local voucher id is sent as the request Id. The result's Id is logged on
                ' approval.
                .Id = idComprobanteVenta

                ' A client document that getCUITValido turns into an empty string is sent as 0.
                ' Otherwise its digits are converted with CLng.
                If getCUITValido(clsComprobante_Venta.getdoc_cliente.Trim()) = "" Then
                    .Nro_doc = 0
                Else
                    .Nro_doc = CLng(getCUITValido(clsComprobante_Venta.getdoc_cliente.Trim()))
                End If

                .Tipo_doc = CShort(clsComprobante_Venta.getcod_tipo_documento())
                .Zona = 1
                ' The type code must match the one used in the last-number query, so that
                ' nroFactura continues that same sequence.
                .Tipo_cbte = CShort(clsComprobante_Venta.getnro_comprobante_citiventas)
                .Punto_vta = CInt(cboSucursales.Text)
                .Cbte_nro = nroFactura


                ' Imp_tot_conc always receives 0, because importeConceptosNoGravados is never set
                ' to anything else.
                ' Imp_neto gets the net amount and Imp_op_ex the non-taxed amount.
                .Imp_total = totalFactura
                .Imp_tot_conc = importeConceptosNoGravados

                .Imp_neto = importeSubtotales


                'Neto Gravado. Total de los items gravados
                .Impto_liq = 0

                'IVA no gravado.  Total de los items NO gravados. Coeficiente Cli_iva.
                .Impto_liq_rni = 0

                'Operaciones Exentas.
                .Imp_op_ex = importeIVANoGravado

                'Percepcion a Nivel Nacional
                .Imp_perc = 0

                'Percepcion a Nivel Nacional. Ingresos Brutos
                .Imp_iibb = 0

                'Percepcion a Nivel Municipal
                .Imp_perc_mun = 0

                'Importe de Impuestos Internos
                .Imp_internos = importeImpuestosInternos

                .Imp_moneda_Id = clsComprobante_Venta.getcod_moneda()
                .Imp_moneda_ctz = CDbl(clsComprobante_Venta.getimp_moneda())
                ' The stored voucher date is parsed with CDate under the form's culture and sent
                ' as yyyyMMdd.
                .Fecha_cbte = Format(CDate(clsComprobante_Venta.getfec_comprobante_venta), "yyyyMMdd")
                .Items = ArrayCLsItem
            End With

            Me.FEAuthRequest.Token = Me.txt_token.Text
            Me.FEAuthRequest.Sign = Me.txt_sign.Text

            ' SelectedItem is converted to Long. A CUIT item that is not numeric throws into the
            ' outer Catch.
            Me.FEAuthRequest.Cuit = CType(Me.cbo_cuit.SelectedItem, Long)

            Try

                objBFEResponseAuthorize = objWSBFE.BFEAuthorize(Me.FEAuthRequest, objClsRequest)

                If Not objBFEResponseAuthorize Is Nothing Then

                    ' The whole response is written to a fixed file name, which is overwritten on
                    ' every call and holds only the latest response.
                    Dim TextWriter As New StreamWriter(Global_PathArchivos & "\WSBFE_objBFEResponseAuthorize.xml")
                    Dim XmlSerial As New XmlSerializer(objBFEResponseAuthorize.GetType)
                    XmlSerial.Serialize(TextWriter, objBFEResponseAuthorize)
                    TextWriter.Close()

                    lblInfo.Text = lblInfo.Text & DateTime.Now & "OK : Se generó el archivo " & Global_PathArchivos & "\WSBFE_objBFEResponseAuthorize.xml" & vbNewLine

                End If

                If Not objBFEResponseAuthorize.BFEErr Is Nothing Then
                    ' A service error is stored on the voucher, the timer is restarted, and the
                    ' method exits without reading a result.
                    If Not objBFEResponseAuthorize.BFEErr.ErrCode = 0 Then
                        lblInfo.Text = lblInfo.Text & DateTime.Now & "Error: " & objBFEResponseAuthorize.BFEErr.ErrCode.ToString & vbNewLine & "objBFECAEResponse.Errors(i).Msg: " & objBFEResponseAuthorize.BFEErr.ErrMsg & vbNewLine

                        escribirArchivoRegistroActividadesTXT(DateTime.Now & "Error: " & objBFEResponseAuthorize.BFEErr.ErrCode.ToString & vbNewLine & "objBFECAEResponse.Errors(i).Msg: " & objBFEResponseAuthorize.BFEErr.ErrMsg & vbNewLine)

                        clsUtilidades.openConection()
                        clsUtilidades.Begin()

                        If Not clsComprobante_Venta_Electronico.actualizarError(idComprobanteVenta, objBFEResponseAuthorize.BFEErr.ErrMsg) Then
                            MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Me.Cursor = Cursors.Default
                        End If

                        clsUtilidades.Commit()
                        clsUtilidades.closeConection()
                        reloj.Enabled = True
                        Exit Function
                    End If
                End If

                If Not objBFEResponseAuthorize.BFEEvents Is Nothing Then
                    ' Events are logged to the screen and the activity file, and processing
                    ' continues.
                    If Not objBFEResponseAuthorize.BFEEvents.EventCode = 0 Then
                        lblInfo.Text = lblInfo.Text & DateTime.Now & "Evento: " & objBFEResponseAuthorize.BFEEvents.EventCode.ToString & vbNewLine & "objBFECAEResponse.Events(i).Msg: " & objBFEResponseAuthorize.BFEEvents.EventMsg & vbNewLine
                        escribirArchivoRegistroActividadesTXT(DateTime.Now & "Evento: " & objBFEResponseAuthorize.BFEEvents.EventCode.ToString & vbNewLine & "objBFECAEResponse.Events(i).Msg: " & objBFEResponseAuthorize.BFEEvents.EventMsg)
                    End If
                End If

                Dim numeroComprobante As String = ""
                Dim cae As String = ""
                Dim numeroComprobanteID As String = ""
                Dim caeVencimiento As String = ""
                Dim observacion As String = ""

                ' Observations, when present, are logged and saved with the voucher. Only result A
                ' fills the CAE, its due date and the number. A result other than A or R is
                ' logged, nothing is stored, and the timer stays off.
                If Not objBFEResponseAuthorize.BFEResultAuth Is Nothing Then

                    If Not objBFEResponseAuthorize.BFEResultAuth.Obs Is Nothing Then
                        If Not objBFEResponseAuthorize.BFEResultAuth.Obs.Trim = "" Then
                            lblInfo.Text = lblInfo.Text & DateTime.Now & "OBSERVACIONES: " & vbNewLine & objBFEResponseAuthorize.BFEResultAuth.Obs & vbNewLine
                            escribirArchivoRegistroActividadesTXT(DateTime.Now & "OBSERVACIONES: " & vbNewLine & objBFEResponseAuthorize.BFEResultAuth.Obs & vbNewLine)
                            observacion = observacion & "OBSERVACIONES: " & objBFEResponseAuthorize.BFEResultAuth.Obs
                        End If
                    End If

                    Dim regDatos As String = DateTime.Now & " " & "DATOS COMPROBANTE:" & vbNewLine
                    regDatos &= "CUIT: " & objBFEResponseAuthorize.BFEResultAuth.Cuit & vbNewLine
                    regDatos &= "FECHA CBTE.: " & objBFEResponseAuthorize.BFEResultAuth.Fch_cbte & vbNewLine
                    regDatos &= "OBSERVACIONES: " & objBFEResponseAuthorize.BFEResultAuth.Obs & vbNewLine
                    regDatos &= "RESULTADO: " & objBFEResponseAuthorize.BFEResultAuth.Resultado & ".   (A=APROBADO, R=RECHAZADO)" & vbNewLine

                    If objBFEResponseAuthorize.BFEResultAuth.Resultado = "A" Then
                        cae = objBFEResponseAuthorize.BFEResultAuth.Cae
                        caeVencimiento = objBFEResponseAuthorize.BFEResultAuth.Fch_venc_Cae
                        numeroComprobanteID = objBFEResponseAuthorize.BFEResultAuth.Id
                        numeroComprobante = nroFactura
                        regDatos &= "ID: " & numeroComprobanteID & vbNewLine
                        regDatos &= "CAE: " & cae & vbNewLine
                        regDatos &= "VENC. CAE: " & caeVencimiento & vbNewLine
                        regDatos &= "NUMERO: " & numeroComprobante & vbNewLine
                    End If

                    lblInfo.Text = lblInfo.Text & regDatos
                    escribirArchivoRegistroActividadesTXT(regDatos)

                    Select Case objBFEResponseAuthorize.BFEResultAuth.Resultado
                        Case "A"
                            clsUtilidades.openConection()
                            clsUtilidades.Begin()

                            ' The CAE and the number are written in one transaction. The number
                            ' stored is nroFactura from the last-number query, not a value taken
                            ' from the response. Without the CAE the number is not stored either.
                            If Not clsComprobante_Venta_Electronico.actualizarCAE(idComprobanteVenta, cae, caeVencimiento, observacion) Then
                                MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Me.Cursor = Cursors.Default
                                clsUtilidades.Rollback()
                                clsUtilidades.closeConection()
                                Exit Function
                            End If

                            If Not clsComprobante_Venta.actualizarNumeroComprobanteVenta(idComprobanteVenta, CLng(numeroComprobante)) Then
                                MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Me.Cursor = Cursors.Default
                            End If

                            clsUtilidades.Commit()
                            clsUtilidades.closeConection()
                            reloj.Enabled = True
                        Case "R"
                            clsUtilidades.openConection()
                            clsUtilidades.Begin()

                            ' For a rejection, only the observation text is stored, and it is
                            ' empty when the service returned no observations.
                            If Not clsComprobante_Venta_Electronico.actualizarError(idComprobanteVenta, observacion) Then
                                MessageBox.Show(Global_MensajeErrorTransaccion, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Me.Cursor = Cursors.Default
                            End If

                            clsUtilidades.Commit()
                            clsUtilidades.closeConection()
                            reloj.Enabled = True
                    End Select
                End If


            Catch ex As Exception
                lblInfo.Text = lblInfo.Text & DateTime.Now & "Error: " & ex.Message & vbNewLine
                ' Rolls back any transaction opened by the result handling, so a failed update is
                ' not committed.
                clsUtilidades.Rollback()
                clsUtilidades.closeConection()
            End Try

        Catch ex As Exception
            ' Any other failure in the send, such as bad item data or overflowing codes, shows a
            ' message pointing at the ticket file and logs the error. The voucher and timer are
            ' left unchanged.
            Dim Mensaje As String = "No se pudo enviar el comprobante"
            Mensaje &= vbLf & vbLf
            Mensaje &= "Verifique que el Archivo Ta.xml no se encuentre vencido."
            Mensaje &= vbLf
            MessageBox.Show(Mensaje & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "enviarComprobante")
        End Try

    End Function

#End Region

    Private Sub MenuCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCerrar.Click
        Salir()
    End Sub

    ''' <summary>
    ''' The form closes only after the user confirms with Yes.
    ''' </summary>
    Private Sub Salir()

        Try
            If MessageBox.Show("Esta seguro de Cerrar el Gestor de Factura Electrónica.", "Confirmar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "Salir")
        End Try

    End Sub

    ''' <summary>
    ''' Shows the form again and hides the tray icon. It does the same as the tray icon's
    ''' double-click.
    ''' </summary>
    Private Sub MenuMostrarOpciones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMostrarOpciones.Click

        Try
            Visible = True
            IconoBarra.Visible = False
            Me.WindowState = FormWindowState.Normal
            Me.StartPosition = FormStartPosition.CenterScreen
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "MenuMostrarOpciones_Click")
        End Try

    End Sub

    ''' <summary>
    ''' Only hides the form. The Windows Forms timer keeps ticking, so vouchers are still sent while
    ''' the form sits in the tray.
    ''' </summary>
    Private Sub btnMinimizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinimizar.Click

        Try
            IconoBarra.Visible = True
            Visible = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "btnMinimizar_Click")
        End Try

    End Sub

    Private Sub IconoBarra_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IconoBarra.MouseDoubleClick

        Try
            Visible = True
            IconoBarra.Visible = False
            Me.WindowState = FormWindowState.Normal
            Me.StartPosition = FormStartPosition.CenterScreen
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "IconoBarra_MouseDoubleClick")
        End Try

    End Sub

    ''' <summary>
    ''' The point of sale is saved only when it is numeric, and the detail format only when it is
    ''' not blank. Neither value is applied to the running form here.
    ''' </summary>
    Private Sub btnGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGuardar.Click

        Try
            If IsNumeric(cboSucursales.Text) Then
                SetNroSucursal(cboSucursales.Text)
            End If

            If Not cboDetalles.Text.Trim = "" Then
                SetConformacionDetalle(cboDetalles.Text)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "btnGuardarCOM_Click")
        End Try

    End Sub

    ''' <summary>
    ''' A hidden menu item that re-enables btnGuardar after the connectivity check has disabled it.
    ''' </summary>
    Private Sub menuHabilitarBotonGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuHabilitarBotonGuardar.Click
        btnGuardar.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows today's date in the same yyyyMMdd form that enviarComprobante sends as Fecha_cbte.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        MsgBox(Format(DateTime.Now, "yyyy") & Format(DateTime.Now, "MM") & Format(DateTime.Now, "dd"))
    End Sub

    ''' <summary>
    ''' The timer is stopped while the ticket dialog is open and restarted afterwards, even if it
    ''' was off before. The ticket controls on this form are not reloaded after the dialog closes.
    ''' </summary>
    Private Sub btnTA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTA.Click

        Try
            reloj.Enabled = False

            Dim FormTicketDeAcceso As New frmTA

            With FormTicketDeAcceso
                .ShowDialog()
            End With

            reloj.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message & Space(1) & Me.Name & Space(1) & "btnTA_Click")
        End Try

    End Sub

    ''' <summary>
    ''' Queries one voucher by point of sale, type code from the combo value, and number, which the
    ''' designer caps at 10,000,000. The response is saved to a file, and errors and events are
    ''' shown in message boxes. The timer restarts afterwards, unless building the request throws.
    ''' </summary>
    Private Sub btnBuscarComprobante_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscarComprobante.Click

        Try
            reloj.Enabled = False

            Me.FEAuthRequest.Token = Me.txt_token.Text
            Me.FEAuthRequest.Sign = Me.txt_sign.Text

            Me.FEAuthRequest.Cuit = CType(Me.cbo_cuit.SelectedItem, Long)

            Dim objReq As New Wsbfe.ClsBFEGetCMP

            objReq.Punto_vta = CInt(cboSucursales.Text)
            objReq.Tipo_cbte = CType(Me.cboTiposComprobantes.SelectedValue, Short)
            objReq.Cbte_nro = System.Convert.ToInt64(Me.nudNumeroComprobante.Value)

            Try
                Dim objBFECompConsResponse As Wsbfe.BFEGetCMPResponse = objWSBFE.BFEGetCMP(Me.FEAuthRequest, objReq)

                If Not objBFECompConsResponse Is Nothing Then

                    Dim TextWriter As New StreamWriter(Global_PathArchivos & "\WSBFE_objFECompConsulta.xml")
                    Dim XmlSerial As New XmlSerializer(objBFECompConsResponse.GetType)
                    XmlSerial.Serialize(TextWriter, objBFECompConsResponse)
                    TextWriter.Close()

                    MessageBox.Show("Se generó el archivo " & Global_PathArchivos & " \WSBFE_objBFEGetCMPResponse.xml")

                End If

                If Not objBFECompConsResponse.BFEErr Is Nothing Then
                    If Not objBFECompConsResponse.BFEErr.ErrCode = 0 Then
                        MessageBox.Show("objBFEGetCMPResponse.BFEErr.ErrCode: " & objBFECompConsResponse.BFEErr.ErrCode.ToString & vbNewLine & "objBFEGetCMPResponse.BFEErr.ErrMsg: " & objBFECompConsResponse.BFEErr.ErrMsg)
                    End If
                End If


                If Not objBFECompConsResponse.BFEEvents Is Nothing Then
                    If Not objBFECompConsResponse.BFEEvents.EventCode = 0 Then
                        MessageBox.Show("objBFEGetCMPResponse.BFEEvents.EventCode: " & objBFECompConsResponse.BFEEvents.EventCode.ToString & vbNewLine & "objBFEGetCMPResponse.BFEEvents.EventMsg: " & objBFECompConsResponse.BFEEvents.EventMsg)
                    End If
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
    ''' Writes the assembly name, version and description to the text log at the start of every Main
    ''' call.
    ''' </summary>
    Public Sub MostrarVersion()
        Dim mensaje As String

        mensaje = "Aplicacion : " & My.Application.Info.AssemblyName
        mensaje &= vbLf & vbLf
        mensaje &= "Version    : " & My.Application.Info.Version.ToString
        mensaje &= vbLf & vbLf
        mensaje &= "Descripcion: " & My.Application.Info.Description
        escribirArchivoTXT(mensaje)
    End Sub

    ''' <summary>
    ''' Shared, so it can run without a form instance. It writes to the Console, not to the text log
    ''' that Main uses for its other messages. The defaults it lists come from GetArchivoCertificado
    ''' and GetURLWSAAWSDL, the same sources Main starts from.
    ''' </summary>
    Public Shared Sub ExplicarUso()
        Console.WriteLine("")
        Console.WriteLine("Uso: {0} (opciones) ...", My.Application.Info.AssemblyName)
        Console.WriteLine("") : Console.WriteLine("opciones:")
        Console.WriteLine("")
        Console.WriteLine("  -s servicio      ID del servicio de negocio")
        Console.WriteLine("                   Valor por defecto: " & DEFAULT_SERVICIO)
        Console.WriteLine("")
        Console.WriteLine("  -c certificado   Ruta del certificado (con clave privada)")
        Console.WriteLine("                   Valor por defecto: " & GetArchivoCertificado)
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
        Console.WriteLine("                   Valor por defecto: " & GetURLWSAAWSDL())
        Console.WriteLine("")
        Console.WriteLine("  -v on|off        Reportes detallados de la ejecución")
        Console.WriteLine("                   Valor por defecto: " & IIf(DEFAULT_VERBOSE, "on", "off"))
        Console.WriteLine("")
        Console.WriteLine("  -?               Esta ayuda")
    End Sub


End Class
