Imports System.Reflection
Imports GestorFE

''' <summary>
''' Runs the main forms (frmPrincipalWSfe and, as FormularioPrincipal can choose, the bonds forms
''' frmPrincipalWSbfe / frmPrincipalWSbfeOLD) against the WSAA/WSFEv1/WSBFE replacement from
''' stubs/, hosted on the URLs of the program's default settings, and the local database.
''' </summary>
Public Class PruebasGestorFE
  Implements IDisposable

  Private ReadOnly servidor As New AfipServer.Servidor(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".xml"))
  Private ReadOnly formulario As New frmPrincipalWSfe

  Public Sub New()
    ' frmPrincipal_Load puts the UI thread in es-AR before the program stores any ticket.
    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-AR")
    BaseDeDatos.Preparar()
    servidor.Start("http://localhost:8090/")
    ' The company's CUIT, the one in the test certificate, as the README has it set.
    BaseDeDatos.Ejecutar("UPDATE configuracion_sistema SET cuit_empresa = 20123456786")
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    formulario.Dispose()
    servidor.Stop()
  End Sub

  Private Shared Function Privado(formulario As Object, nombre As String) As Object
    Return formulario.GetType().GetField(nombre, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(formulario)
  End Function

  Private Shared Sub Ejecutar(formulario As Object, metodo As String)
    formulario.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(formulario, {formulario, EventArgs.Empty})
  End Sub

  ''' <summary>The same option string each form's obtenerTicketDeAcceso builds.</summary>
  Private Shared Function PedirTicket(formulario As Object, servicio As String) As Integer
    formulario.llenarSucursales()
    Return formulario.Main(Split("-s " & servicio & " -c " & GetArchivoClavePrivada() & " -w " & GetURLWSAAWSDL() & " -v on", " "))
  End Function

  <Fact>
  Public Sub ElTicketDelWSAAQuedaGuardado()
    Assert.Equal(0, PedirTicket(formulario, "wsfe"))

    Dim ta As New clsTicketDeAccesoAFIP
    Assert.True(ta.getUltimoTA(1, "wsfe"))
    Assert.True(CDate(ta.getexpirationTime()) > Now)
    Dim sso As String = Text.Encoding.UTF8.GetString(Convert.FromBase64String(ta.gettoken().Trim()))
    Assert.Contains("20123456786", sso)
  End Sub

  <Fact>
  Public Sub UnaFacturaPendienteRecibeCAEYSeEncuentra()
    Assert.Equal(0, PedirTicket(formulario, "wsfe"))
    BaseDeDatos.CrearTablasBasicas()
    Dim erroneo As Long = BaseDeDatos.CrearFactura(1, Nothing, "activo")
    Dim id As Long
    Try
      ' The steps Show and the reloj ticks take, without pumping a message loop.
      Ejecutar(formulario, "frmPrincipal_Load")
      ElCUITErroneoQuedaRegistradoYSigueBuscando(formulario, erroneo)
      id = BaseDeDatos.CrearFactura(1, Nothing, "activo")
      Ejecutar(formulario, "reloj_Tick")
      Dim comprobante As New clsComprobante_Venta
      comprobante.getComprobante_Venta(id)
      Assert.Equal(1L, comprobante.getnro_comprobante_venta())

      Dim consulta As New wsfev1.FECompConsultaReq With {.PtoVta = 1, .CbteTipo = 1, .CbteNro = 1}
      Dim respuesta = CType(Privado(formulario, "objWSFEV1"), wsfev1.Service).FECompConsultar(Privado(formulario, "FEAuthRequest"), consulta)
      Assert.Null(respuesta.Errors)
      consulta.CbteNro = 2
      Assert.Equal(602, CType(Privado(formulario, "objWSFEV1"), wsfev1.Service).FECompConsultar(Privado(formulario, "FEAuthRequest"), consulta).Errors(0).Code)
    Finally
      BaseDeDatos.BorrarFactura(erroneo)
      If id > 0 Then BaseDeDatos.BorrarFactura(id)
    End Try
  End Sub

  <Fact>
  Public Sub getCUITValidoControlaElDigitoVerificador()
    Assert.Equal("20123456786", getCUITValido("20-12345678-6"))
    Assert.Equal("", getCUITValido("20-12345678-5"))
    Assert.False(esCUITValido("2012345678"))
  End Sub

  ''' <summary>
  ''' A pending bonds invoice: WSBFE items carry the product's NCM code, unit of measure and IVA
  ''' code.
  ''' </summary>
  Private Shared Function CrearFacturaDeBonos() As Long
    BaseDeDatos.CrearTablasBasicas()
    BaseDeDatos.Ejecutar("INSERT INTO productos_unidades_de_medidas VALUES (@p0, '7') ON CONFLICT DO NOTHING", BaseDeDatos.ID_PRUEBA)
    BaseDeDatos.Ejecutar("INSERT INTO productos (id_producto, cod_producto, des_producto, nomenclatura_ncm, fk_id_producto_unidad_de_medida) VALUES (@p0, 'T1', 'Torno', '84581100', @p0) ON CONFLICT DO NOTHING", BaseDeDatos.ID_PRUEBA)
    BaseDeDatos.Ejecutar("INSERT INTO alicuotas_iva SELECT 5, 21 WHERE NOT EXISTS (SELECT 1 FROM alicuotas_iva WHERE imp_alicuota_iva = 21)")
    Dim id As Long = BaseDeDatos.CrearFactura(1, Nothing, "activo")
    BaseDeDatos.Ejecutar("INSERT INTO productos_x_items_comprobantes_ventas SELECT id_item_comprobante_venta, @p0 FROM items_comprobantes_ventas WHERE fk_id_comprobante_venta = @p1", BaseDeDatos.ID_PRUEBA, id)
    Return id
  End Function

  <Fact>
  Public Sub UnaFacturaDeBonosPendienteRecibeCAEYSeEncuentra()
    Using formulario As New frmPrincipalWSbfe
      Assert.Equal(0, PedirTicket(formulario, "wsbfe"))
      Dim id As Long = CrearFacturaDeBonos()
      Try
        Ejecutar(formulario, "frmPrincipal_Load")
        Ejecutar(formulario, "reloj_Tick")
        Dim comprobante As New clsComprobante_Venta
        comprobante.getComprobante_Venta(id)
        Assert.Equal(1L, comprobante.getnro_comprobante_venta())

        Dim servicio = CType(Privado(formulario, "objWSBFE"), Wsbfe.Service)
        Dim consulta As New Wsbfe.ClsBFEGetCMP With {.Punto_vta = 1, .Tipo_cbte = 1, .Cbte_nro = 1}
        Dim respuesta = servicio.BFEGetCMP(Privado(formulario, "FEAuthRequest"), consulta)
        Assert.Equal(0, respuesta.BFEErr.ErrCode)
        Assert.Equal(id, respuesta.BFEResultGet.Id)
        consulta.Cbte_nro = 2
        Assert.Equal(1002, servicio.BFEGetCMP(Privado(formulario, "FEAuthRequest"), consulta).BFEErr.ErrCode)
      Finally
        BaseDeDatos.Ejecutar("DELETE FROM productos_x_items_comprobantes_ventas WHERE fk_id_producto = @p0", BaseDeDatos.ID_PRUEBA)
        BaseDeDatos.BorrarFactura(id)
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub ElFormularioAnteriorGuardaYLeeSuTicketWsbfe()
    Const CUANTOS As String = "SELECT count(*) FROM tickets_de_acceso_afip WHERE servicio = 'wsbfe'"
    Dim antes As Long = CLng(BaseDeDatos.Ejecutar(CUANTOS))
    Using formulario As New frmPrincipalWSbfeOLD
      Assert.Equal(0, PedirTicket(formulario, "wsbfe"))
      ' Stored under its service and read back by point of sale and service, the ticket starts
      ' the polling timer.
      Assert.Equal(antes + 1, CLng(BaseDeDatos.Ejecutar(CUANTOS)))
      Assert.True(CType(Privado(formulario, "_reloj"), Windows.Forms.Timer).Enabled)
    End Using
  End Sub

  <Fact>
  Public Sub ElFormularioAnteriorRegistraUnCUITErroneoYSigueConLaFacturaSiguiente()
    Using formulario As New frmPrincipalWSbfeOLD
      Assert.Equal(0, PedirTicket(formulario, "wsbfe"))
      ' Without a network its ping to www.google.com fails; the connection check is taken as passed.
      formulario.GetType().GetField("boolConectado", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(formulario, True)
      Dim reloj = CType(Privado(formulario, "_reloj"), Windows.Forms.Timer)
      Dim ids As New List(Of Long) From {CrearFacturaDeBonos()}
      Try
        ElCUITErroneoQuedaRegistradoYSigueBuscando(formulario, ids(0))

        ' The next invoice is sent with its own amounts: 2 x 100 plus 21% IVA.
        ids.Add(CrearFacturaDeBonos())
        Ejecutar(formulario, "reloj_Tick")
        Dim comprobante As New clsComprobante_Venta
        comprobante.getComprobante_Venta(ids(1))
        Assert.Equal(1L, comprobante.getnro_comprobante_venta())
        Dim consulta As New Wsbfe.ClsBFEGetCMP With {.Punto_vta = 1, .Tipo_cbte = 1, .Cbte_nro = 1}
        Dim guardado = CType(Privado(formulario, "objWSBFE"), Wsbfe.Service).BFEGetCMP(Privado(formulario, "objClsBFEAuthRequest"), consulta).BFEResultGet
        Assert.Equal(242.0, guardado.Imp_total, 6)
        Assert.Equal(200.0, guardado.Imp_neto, 6)
        Assert.True(reloj.Enabled)
      Finally
        BaseDeDatos.Ejecutar("DELETE FROM productos_x_items_comprobantes_ventas WHERE fk_id_producto = @p0", BaseDeDatos.ID_PRUEBA)
        ids.ForEach(AddressOf BaseDeDatos.BorrarFactura)
      End Try
    End Using
  End Sub

  ''' <summary>
  ''' Gives the pending invoice a client whose CUIT has a wrong check digit and runs a tick: the
  ''' error is stored on the invoice and the form goes on polling.
  ''' </summary>
  Private Shared Sub ElCUITErroneoQuedaRegistradoYSigueBuscando(formulario As Object, id As Long)
    BaseDeDatos.Ejecutar("INSERT INTO clientes (id_cliente, raz_soc_cliente, doc_cliente, fk_id_tipo_documento, fk_id_tipo_iva) VALUES (@p0, 'CUIT erróneo', '20123456785', @p1, @p1) ON CONFLICT DO NOTHING", BaseDeDatos.ID_PRUEBA + 1, BaseDeDatos.ID_PRUEBA)
    BaseDeDatos.Ejecutar("UPDATE comprobantes_ventas SET fk_id_cliente = @p0 WHERE id_comprobante_venta = @p1", BaseDeDatos.ID_PRUEBA + 1, id)
    Ejecutar(formulario, "reloj_Tick")
    Assert.Equal("Error en el CUIT del Cliente (Vacio)", BaseDeDatos.Ejecutar("SELECT error FROM comprobantes_ventas_electronicos WHERE fk_id_comprobante_venta = @p0", id))
    Assert.True(CType(Privado(formulario, "_reloj"), Windows.Forms.Timer).Enabled)
  End Sub

  <Fact>
  Public Sub GuardarConservaElPuntoDeVentaEnLaConfiguracionDelUsuario()
    ' The latest ticket on point of sale 1, so the start finds one; point of sale 2 to choose.
    Assert.Equal(0, PedirTicket(formulario, "wsfe"))
    BaseDeDatos.Ejecutar("INSERT INTO sucursales VALUES (@p0, 2, false, true, '') ON CONFLICT DO NOTHING", BaseDeDatos.ID_PRUEBA)
    ' The user's settings file goes under a folder of this test's own.
    Dim carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())
    Environment.SetEnvironmentVariable("XDG_DATA_HOME", carpeta)
    Try
      Assert.Equal("2", Arrancar("2"))
      Dim usuario As New Xml.XmlDocument
      usuario.Load(IO.Directory.GetFiles(carpeta, "user.config", IO.SearchOption.AllDirectories).Single())
      Assert.Equal("2", usuario.CreateNavigator().Evaluate("string(//setting[@name='NroSucursal']/value)"))
    Finally
      Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
      If IO.Directory.Exists(carpeta) Then IO.Directory.Delete(carpeta, True)
      BaseDeDatos.Ejecutar("DELETE FROM sucursales WHERE id_sucursal = @p0", BaseDeDatos.ID_PRUEBA)
    End Try
  End Sub

  ''' <summary>
  ''' Starts GestorFE.exe as the README does, under its own GestorFE.exe.config, in a domain of its
  ''' own; see Arranque. Mono's settings provider finds that file through the entry assembly, so
  ''' the program runs as one.
  ''' </summary>
  Private Shared Function Arrancar(nroSucursal As String) As String
    Dim carpeta As String = AppDomain.CurrentDomain.BaseDirectory
    Dim dominio = AppDomain.CreateDomain("GestorFE", Nothing, New AppDomainSetup With {.ApplicationBase = carpeta, .ConfigurationFile = IO.Path.Combine(carpeta, "GestorFE.exe.config")})
    Try
      Return CType(dominio.CreateInstanceFromAndUnwrap(GetType(Arranque).Assembly.Location, GetType(Arranque).FullName), Arranque).Ejecutar(nroSucursal)
    Finally
      AppDomain.Unload(dominio)
    End Try
  End Function

  Public Class Arranque
    Inherits MarshalByRefObject

    ''' <summary>
    ''' Runs the program's Main; once its message loop is idle after the main form's Load, chooses
    ''' nroSucursal, presses Guardar, reads the point of sale the form shows and closes the program.
    ''' </summary>
    Public Function Ejecutar(nroSucursal As String) As String
      Dim leido As String = Nothing
      Dim libre As EventHandler = Nothing
      libre =
        Sub()
          RemoveHandler Windows.Forms.Application.Idle, libre
          Dim principal = Windows.Forms.Application.OpenForms(0)
          Dim sucursales = CType(Privado(principal, "_cboSucursales"), Windows.Forms.ComboBox)
          sucursales.Text = nroSucursal
          PruebasGestorFE.Ejecutar(principal, "btnGuardar_Click")
          leido = sucursales.Text
          principal.Close()
        End Sub
      AddHandler Windows.Forms.Application.Idle, libre
      AppDomain.CurrentDomain.ExecuteAssembly(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GestorFE.exe"))
      Return leido
    End Function
  End Class
End Class
