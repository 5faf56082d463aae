Imports System.Reflection
Imports System.Windows.Forms
Imports GestorFE

''' <summary>
''' Runs frmPrincipalWSfe against the WSAA/WSFEv1 replacement from stubs/, hosted on the URLs of
''' the program's default settings, and the local database.
''' </summary>
<Collection("AFIP")>
Public Class PruebasGestorFE
  Implements IDisposable

  Private ReadOnly servidor As New AfipServer.Servidor(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".xml"))
  Private ReadOnly formulario As New frmPrincipalWSfe

  Public Sub New()
    ' frmPrincipal_Load puts the UI thread in es-AR before the program stores any ticket.
    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-AR")
    BaseDeDatos.Preparar()
    servidor.Start("http://localhost:8090/")
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    formulario.Dispose()
    servidor.Stop()
  End Sub

  Private Function Privado(nombre As String) As Object
    Return GetType(frmPrincipalWSfe).GetField(nombre, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(formulario)
  End Function

  Private Sub Ejecutar(metodo As String)
    GetType(frmPrincipalWSfe).GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(formulario, {formulario, EventArgs.Empty})
  End Sub

  ''' <summary>The same option string obtenerTicketDeAcceso builds.</summary>
  Private Function PedirTicket() As Integer
    formulario.llenarSucursales()
    Return formulario.Main(Split("-s wsfe -c " & GetArchivoClavePrivada() & " -w " & GetURLWSAAWSDL() & " -v on", " "))
  End Function

  <Fact>
  Public Sub ElTicketDelWSAAQuedaGuardado()
    Assert.Equal(0, PedirTicket())

    Dim ta As New clsTicketDeAccesoAFIP
    Assert.True(ta.getUltimoTA(1, "wsfe"))
    Assert.True(CDate(ta.getexpirationTime()) > Now)
    Dim sso As String = Text.Encoding.UTF8.GetString(Convert.FromBase64String(ta.gettoken().Trim()))
    Assert.Contains("20123456786", sso)
  End Sub

  <Fact>
  Public Sub UnaFacturaPendienteRecibeCAEYSeEncuentra()
    ' The company's CUIT, the one in the test certificate, as the README has it set.
    BaseDeDatos.Ejecutar("UPDATE configuracion_sistema SET cuit_empresa = 20123456786")
    Assert.Equal(0, PedirTicket())
    BaseDeDatos.CrearTablasBasicas()
    Dim id As Long = BaseDeDatos.CrearFactura(1, Nothing, "activo")
    Try
      ' The steps Show and the first reloj tick take, without pumping a message loop.
      Ejecutar("frmPrincipal_Load")
      Ejecutar("reloj_Tick")
      Dim comprobante As New clsComprobante_Venta
      comprobante.getComprobante_Venta(id)
      Assert.Equal(1L, CLng(comprobante.getnro_comprobante_venta()))

      Dim consulta As New wsfev1.FECompConsultaReq With {.PtoVta = 1, .CbteTipo = 1, .CbteNro = 1}
      Dim respuesta = CType(Privado("objWSFEV1"), wsfev1.Service).FECompConsultar(Privado("FEAuthRequest"), consulta)
      Assert.Null(respuesta.Errors)
      consulta.CbteNro = 2
      Assert.Equal(602, CType(Privado("objWSFEV1"), wsfev1.Service).FECompConsultar(Privado("FEAuthRequest"), consulta).Errors(0).Code)
    Finally
      BaseDeDatos.BorrarFactura(id)
    End Try
  End Sub

  <Fact>
  Public Sub getCUITValidoControlaElDigitoVerificador()
    Assert.Equal("20123456786", getCUITValido("20-12345678-6"))
    Assert.Equal("", getCUITValido("20-12345678-5"))
    Assert.False(esCUITValido("2012345678"))
  End Sub
End Class
