''' <summary>
''' Each data job stored and read back through the classes, then the rules those jobs rest on.
''' Tests take fresh ids from the classes' MAX + 1 functions and remove what they store, so they
''' pass again on the same database. They share one database, so they run one after another.
''' </summary>
<Collection("BaseDeDatos")>
Public Class PruebasDatos
  Public Sub New()
    Preparar()
    CrearTablasBasicas()
  End Sub

  <Fact>
  Public Sub FacturaDeVenta_SeGuardaYSeLeeConSusItems()
    Dim id As Long = CrearFactura(1, 123, "activo")
    Try
      EnCulturaDelPrograma(Sub() GuardarItem(id, "1", "10,5", "50", "4"))
      Dim cv As New clsComprobante_Venta
      cv.getComprobante_Venta(id)
      Assert.Equal(id, cv.getid_comprobante_venta())
      Assert.Equal(1L, cv.getnro_suc_comprobante_venta())
      Assert.Equal(123L, cv.getnro_comprobante_venta())
      Assert.Equal(New DateTime(2024, 3, 15, 10, 30, 0), CDate(cv.getfec_comprobante_venta()))
      Assert.Equal("activo", cv.getestado_comprobante_venta())
      Assert.Equal("A", cv.getletra().Trim())
      Assert.False(CBool(cv.getes_NC()))
      Assert.False(CBool(cv.getes_fce()))
      Assert.True(CBool(cv.getrequiere_cuit()))
      Assert.Equal("20123456786", cv.getdoc_cliente())
      Assert.Equal("Calle 10  B", cv.getdomicilio_cliente())
      Assert.Equal(1, CInt(cv.getcod_concepto_incluido()))
      Assert.Equal(80, CInt(cv.getcod_tipo_documento()))
      Assert.Equal(New DateTime(2024, 4, 15), CDate(cv.getfec_pago()))
      Assert.Equal("N", cv.getes_comprobante_rechazado().Trim())

      Dim items = New clsItems_Comprobantes_Ventas().getItems_Comprobantes_Ventas_DataSet(id).Tables("TablaMultiple")
      Assert.Equal(2, items.Rows.Count)
      Dim totales As New clsItems_Comprobantes_Ventas
      ' 2 x 100 at 21% and 1 x 50 at 10.5% plus 4 of internal taxes.
      Assert.Equal(250.0, totales.getImporteNetoComprobante(id), 6)
      Assert.Equal(47.25, totales.getImporteTotalIVA(id), 6)
      Assert.Equal(301.25, totales.getImporteTotalComprobante(id), 6)
      Assert.Equal(4.0, totales.getImporteTotalNoGravado(id), 6)
    Finally
      BorrarFactura(id)
    End Try
  End Sub

  <Fact>
  Public Sub ComprobanteNoValidado_SoloActivosSinNumeroNiCAEDelPuntoDeVentaElectronico()
    Dim nroSuc As Integer = ID_PRUEBA
    Dim idSuc As Integer = ID_PRUEBA
    Ejecutar("INSERT INTO sucursales VALUES (@p0, @p1, false, true, 'prueba') ON CONFLICT DO NOTHING", idSuc, nroSuc)
    Dim ids As New List(Of Long)
    Try
      Dim cv As New clsComprobante_Venta
      Assert.False(cv.existeComprobanteNoValidado(nroSuc))
      ids.Add(CrearFactura(nroSuc, 5, "activo"))             ' already numbered
      ids.Add(CrearFactura(nroSuc, Nothing, "anulado"))      ' annulled
      ids.Add(CrearFactura(nroSuc, Nothing, "activo", "71234567890123")) ' has a CAE
      ids.Add(CrearFactura(1, Nothing, "activo"))             ' another point of sale
      Assert.False(cv.existeComprobanteNoValidado(nroSuc))

      Dim pendiente As Long = CrearFactura(nroSuc, Nothing, "activo")
      ids.Add(pendiente)
      ids.Add(CrearFactura(nroSuc, Nothing, "activo"))
      Assert.True(cv.existeComprobanteNoValidado(nroSuc))
      Assert.Equal(pendiente, cv.getid_comprobante_venta())

      ' Once the CAE is recorded it is validated; an error recorded keeps it out as well.
      Dim cve As New clsComprobante_Venta_Electronico
      Assert.True(cve.actualizarCAE(pendiente, "71234567890123", "20240425", ""))
      Assert.Equal(New DateTime(2024, 4, 25), CDate(Ejecutar("SELECT fec_cae FROM comprobantes_ventas_electronicos WHERE fk_id_comprobante_venta = @p0", pendiente)))
      Assert.True(cve.actualizarError(ids(5), "Rechazado"))
      Assert.False(cv.existeComprobanteNoValidado(nroSuc))

      ' Not listed when the point of sale is not set for electronic invoicing.
      Ejecutar("UPDATE comprobantes_ventas_electronicos SET error = NULL WHERE fk_id_comprobante_venta = @p0", ids(5))
      Assert.True(cv.existeComprobanteNoValidado(nroSuc))
      Ejecutar("UPDATE sucursales SET es_factura_electronica = false WHERE id_sucursal = @p0", idSuc)
      Assert.False(cv.existeComprobanteNoValidado(nroSuc))
    Finally
      For Each id In ids
        BorrarFactura(id)
      Next
      Ejecutar("DELETE FROM sucursales WHERE id_sucursal = @p0", idSuc)
    End Try
  End Sub

  <Fact>
  Public Sub Recibo_SeGuardaYSeLeeConSusMediosDePago()
    Dim idRecibo As Long = CLng(Ejecutar("SELECT COALESCE(MAX(id_recibo), 0) + 1 FROM recibos"))
    Ejecutar("INSERT INTO recibos (id_recibo, fec_recibo, nro_suc_recibo, nro_recibo, comisiona_recibo, obs_recibo, fk_id_cliente, fk_id_tipo_recibo, fk_id_operario) " &
             "VALUES (@p0, @p1, @p2, NULL, false, 'recibo de prueba', @p3, @p3, @p3)", idRecibo, New DateTime(2024, 5, 2, 9, 0, 0), ID_PRUEBA, ID_PRUEBA)
    Dim efectivo As New clsEfectivo_Medio_De_Pago
    Dim otro As New clsOtro_Medio_De_Pago
    Dim idEfectivo As Long, idOtro As Long, idRetencion As Long, idTarjeta As Long
    Try
      efectivo.nuevoEfectivo_Medio_de_Pago()
      efectivo.setimp_efectivo_medio_de_pago("150,5")
      efectivo.setimp_equivalente_peso("1")
      efectivo.setfk_id_moneda(ID_PRUEBA)
      EnCulturaDelPrograma(Sub() Assert.True(efectivo.guardarEfectivo_Medio_de_Pago()))
      idEfectivo = CLng(Ejecutar("SELECT MAX(id_efectivo_medio_de_pago) FROM efectivo_medio_de_pago"))
      Dim enRecibo As New clsEfectivos_Medio_De_Pago_en_Recibos
      Ejecutar("INSERT INTO efectivo_medio_de_pago_en_recibos VALUES (@p0, @p1, 1, @p2)", CLng(enRecibo.MaximoValor()) + 1, idRecibo, idEfectivo)

      otro.nuevoOtro_Medio_de_Pago()
      otro.setdes_otro_medio_de_pago("Transferencia d'un cliente")
      otro.setimp_otro_medio_de_pago("49.5")
      Assert.True(otro.guardarOtro_Medio_de_Pago())
      idOtro = CLng(Ejecutar("SELECT MAX(id_otro_medio_de_pago) FROM otro_medio_de_pago"))
      Dim otrosEnRecibo As New clsOtros_Medio_De_Pago_en_Recibos
      Ejecutar("INSERT INTO otro_medio_de_pago_en_recibos VALUES (@p0, @p1, 1, @p2)", CLng(otrosEnRecibo.MaximoValor()) + 1, idRecibo, idOtro)

      Dim r As New clsRecibo
      r.getRecibo(idRecibo)
      Assert.Equal(idRecibo, r.getid_recibo())
      Assert.Equal(CLng(ID_PRUEBA), r.getnro_suc_recibo())
      Assert.Equal(New DateTime(2024, 5, 2, 9, 0, 0), CDate(r.getfec_recibo()))
      Assert.Equal("recibo de prueba", r.getobs_recibo())
      Assert.Equal("Cliente de prueba", r.getraz_soc_cliente())
      Assert.Equal("Recibo X", r.getdes_tipo_recibo())
      Assert.Equal("Operario", r.getdes_operario())

      Dim ef = enRecibo.getEfectivo_Medio_de_Pago_en_Recibos_x_idRecibo_Dataset(idRecibo).Tables("TablaMultiple")
      Assert.Equal(idEfectivo, CLng(ef.Rows(0)("fk_id_efectivo_medio_de_pago")))
      efectivo.getEfectivo_Medio_de_Pago(idEfectivo)
      Assert.Equal(150.5, CDbl(efectivo.getimp_efectivo_medio_de_pago()))
      Assert.Equal("Pesos", efectivo.getdes_moneda())
      Dim ot = otrosEnRecibo.getOtro_Medio_de_Pago_en_Recibos_x_idRecibo_Dataset(idRecibo).Tables("TablaMultiple")
      Assert.Equal(idOtro, CLng(ot.Rows(0)("fk_id_otro_medio_de_pago")))
      otro.getOtro_Medio_de_Pago(idOtro)
      Assert.Equal("Transferencia d'un cliente", otro.getdes_otro_medio_de_pago())
      Assert.Equal(49.5, CDbl(otro.getimp_otro_medio_de_pago()))

      ' Withholding vouchers (kept negative) and card payments, typed with a decimal comma.
      EnCulturaDelPrograma(
        Sub()
          Dim retencion As New clsComprobante_Retencion
          retencion.nuevoComprobante_Retencion()
          retencion.setfec_comprobante_retencion("02/05/2024")
          retencion.setfec_contab_comprobante_retencion("02/05/2024")
          retencion.setnro_comprobante_retencion("R-1")
          retencion.setimp_comprobante_retencion("10,25")
          retencion.setfk_id_tipo_comprobante_retencion(ID_PRUEBA)
          retencion.setfk_id_cliente(ID_PRUEBA)
          Assert.True(retencion.guardarComprobante_Retencion())
          idRetencion = CLng(Ejecutar("SELECT MAX(id_comprobante_retencion) FROM comprobantes_retenciones"))
          retencion.setimp_comprobante_retencion("20,5")
          retencion.actualizarComprobante_Retencion(idRetencion)
          retencion.getComprobante_Retencion(idRetencion)
          Assert.Equal(-20.5, retencion.getimp_comprobante_retencion())

          Dim tarjeta As New clsMovimiento_Tarjeta_Credito
          tarjeta.nuevoMovimiento_Tarjeta_Credito()
          tarjeta.setnro_movimiento_tarjeta_credito("T-1")
          tarjeta.setfec_movimiento_tarjeta_credito("02/05/2024")
          tarjeta.setfk_id_tarjeta_credito(ID_PRUEBA)
          tarjeta.setimp_movimiento_tarjeta_credito("30,75")
          Assert.True(tarjeta.guardarMovimiento_Tarjeta_Credito())
          idTarjeta = CLng(Ejecutar("SELECT MAX(id_movimiento_tarjeta_credito) FROM movimientos_tarjeta_credito"))
          tarjeta.setimp_movimiento_tarjeta_credito("31,25")
          Assert.True(tarjeta.actualizarMovimiento_Tarjeta_Credito(idTarjeta))
          tarjeta.getMovimiento_Tarjeta_Credito(idTarjeta)
          Assert.Equal(31.25, tarjeta.getimp_movimiento_tarjeta_credito())
        End Sub)

      ' A receipt without a number is pending printing until it is numbered.
      Assert.True(r.existeReciboNoImpreso(ID_PRUEBA))
      r.actualizarNumeroRecibo(idRecibo, 77)
      Assert.False(r.existeReciboNoImpreso(ID_PRUEBA))
    Finally
      Ejecutar("DELETE FROM efectivo_medio_de_pago_en_recibos WHERE fk_id_recibo = @p0", idRecibo)
      Ejecutar("DELETE FROM otro_medio_de_pago_en_recibos WHERE fk_id_recibo = @p0", idRecibo)
      If idEfectivo > 0 Then Assert.True(efectivo.eliminarEfectivo_Medio_de_Pago(idEfectivo))
      If idOtro > 0 Then Assert.True(otro.eliminarOtro_Medio_de_Pago(idOtro))
      Ejecutar("DELETE FROM recibos WHERE id_recibo = @p0", idRecibo)
      Ejecutar("DELETE FROM comprobantes_retenciones WHERE id_comprobante_retencion = @p0", idRetencion)
      Ejecutar("DELETE FROM movimientos_tarjeta_credito WHERE id_movimiento_tarjeta_credito = @p0", idTarjeta)
    End Try
  End Sub

  <Fact>
  Public Sub Remito_SeGuardaYSeLeeConSusItems_YSeAnulaUnaSolaVez()
    Dim idRemito As Long = CLng(New clsRemitos_Ventas().MaximoValor()) + 1
    Ejecutar("INSERT INTO remitos_ventas VALUES (@p0, @p1, @p2, NULL, 'activo', 'remito de prueba', @p2)", idRemito, New DateTime(2024, 6, 1, 8, 0, 0), ID_PRUEBA)
    Dim item As New clsItem_Remito_Venta
    Try
      EnCulturaDelPrograma(
        Sub()
          For Each cantidad In {"3", "1,5"}
            item.nuevoItem_Remito_Venta()
            item.setcan_item_remito_venta(cantidad)
            item.setfk_id_remito_venta(idRemito)
            Assert.True(item.guardarItem_Remito_Venta())
          Next
        End Sub)
      item.getItem_Remito_Venta(CLng(New clsItems_Remitos_Ventas().MaximoValor()))
      Assert.Equal(1.5, item.getcan_item_remito_venta())
      Assert.Equal(idRemito, item.getfk_id_remito_venta())
      Dim items = New clsItems_Remitos_Ventas().getItems_Remitos_Ventas_DataSet(idRemito).Tables("TablaMultiple")
      Assert.Equal(2, items.Rows.Count)

      Dim rv As New clsRemito_Venta
      rv.getRemito_Venta(idRemito)
      Assert.Equal(idRemito, rv.getid_remito_venta())
      Assert.Equal(CLng(ID_PRUEBA), rv.getnro_suc_remito_venta())
      Assert.Equal(New DateTime(2024, 6, 1, 8, 0, 0), CDate(rv.getfec_remito_venta()))
      Assert.Equal("remito de prueba", rv.getobs_remito_venta())
      Assert.Equal("Cliente de prueba", rv.getraz_soc_cliente())
      Assert.Equal("activo", rv.getestado_remito_venta())

      Assert.True(rv.existeRemitoNoImpreso(ID_PRUEBA))
      Assert.Equal(idRemito, rv.getid_remito_venta())
      rv.actualizarNumeroRemitoVenta(idRemito, 41)
      Assert.False(rv.existeRemitoNoImpreso(ID_PRUEBA))
      Assert.Equal(41L, rv.getMayor_Nro_Remito(ID_PRUEBA))
      Assert.True(rv.existeRemito_Venta(ID_PRUEBA, 41))
      Assert.False(rv.existeRemito_Venta_Actualizar(ID_PRUEBA, 41, idRemito))

      Assert.True(rv.esPosible_Anular_Remito_Venta(idRemito))
      rv.anularRemito_Venta(idRemito)
      Assert.False(rv.esPosible_Anular_Remito_Venta(idRemito))
    Finally
      Assert.True(item.eliminarItem_Remito_Venta_x_idRemitoVenta(idRemito))
      Assert.True(New clsRemito_Venta().eliminarRemito_Venta(idRemito))
    End Try
  End Sub

  <Fact>
  Public Sub PuntosDeVenta_ListaSoloLosDeFacturaElectronica()
    Ejecutar("INSERT INTO sucursales VALUES (@p0, @p0, true, false, 'fiscal') ON CONFLICT DO NOTHING", ID_PRUEBA + 1)
    Try
      Dim s As New clsSucursales
      Dim fe = s.getSucursales_DataSet("", "True").Tables("TablaMultiple")
      Dim numeros = fe.Rows.Cast(Of DataRow).Select(Function(f) CInt(f("Número"))).ToList()
      Assert.Contains(1, numeros)
      Assert.DoesNotContain(ID_PRUEBA + 1, numeros)
      Dim fiscales = s.getSucursales_DataSet("True").Tables("TablaMultiple").Rows.Cast(Of DataRow).Select(Function(f) CInt(f("Número"))).ToList()
      Assert.Contains(ID_PRUEBA + 1, fiscales)
      Assert.DoesNotContain(1, fiscales)
      Assert.True(s.getSucursales_DataSet().Tables("TablaMultiple").Rows.Count >= 2)
    Finally
      Ejecutar("DELETE FROM sucursales WHERE id_sucursal = @p0", ID_PRUEBA + 1)
    End Try
  End Sub

  <Fact>
  Public Sub TicketDeAcceso_SeGuardaYSeLeeElUltimoDelServicio()
    Dim servicio As String = "prueba_" & Guid.NewGuid().ToString("N")
    Try
      Dim ta As New clsTicketDeAccesoAFIP
      Assert.False(ta.getUltimoTA(1, servicio))
      Guardar(ta, servicio, "1", "token-viejo", "2024-01-01T10:00:00")
      Guardar(ta, servicio, "1", "token'nuevo", "2024-01-02T10:00:00")
      Guardar(ta, "otro_" & servicio, "1", "token-otro", "2024-01-03T10:00:00")

      Dim leido As New clsTicketDeAccesoAFIP
      Assert.True(leido.getUltimoTA(1, servicio))
      Assert.Equal("token'nuevo", leido.gettoken())
      Assert.Equal("firma", leido.getsign())
      Assert.Equal(servicio, leido.getservicio())
      Assert.Equal(New DateTime(2024, 1, 2, 10, 0, 0), CDate(leido.getexpirationTime()))
      Assert.Equal("1", leido.getnro_punto_venta())

      ' Another point of sale stores a later ticket of the service: each finds its own.
      Guardar(ta, servicio, "2", "token-pv2", "2024-01-04T10:00:00")
      Assert.True(leido.getUltimoTA(1, servicio))
      Assert.Equal("token'nuevo", leido.gettoken())
      Assert.True(leido.getUltimoTA(2, servicio))
      Assert.Equal("token-pv2", leido.gettoken())

      ' A ticket the database refuses is reported as not stored.
      ta.nuevoTA()
      ta.setnro_punto_venta("1")
      ta.setservicio(servicio)
      ta.setuniqueid(New String("9"c, 200))
      Assert.False(ta.guardarTA())
    Finally
      Ejecutar("DELETE FROM tickets_de_acceso_afip WHERE servicio IN (@p0, @p1)", servicio, "otro_" & servicio)
    End Try
  End Sub

  Private Sub Guardar(ta As clsTicketDeAccesoAFIP, servicio As String, ptoVta As String, token As String, vence As String)
    ta.nuevoTA()
    ta.settoken(token)
    ta.setsign("firma")
    ta.setuniqueid("123")
    ta.setgenerationtime("2024-01-01T00:00:00")
    ta.setexpirationtime(vence)
    ta.setnro_punto_venta(ptoVta)
    ta.setservicio(servicio)
    Assert.True(ta.guardarTA())
  End Sub

  <Fact>
  Public Sub ConfiguracionDelSistema_SeGuardaYSeLee()
    Dim cs As New clsConfiguracionSistema
    Dim antes As Object() = {cs.getimprime_membrete_en_reportes(), cs.getservidor_smtp(), cs.getautentificacion_requerida_smtp(),
      cs.getnombre_cuenta_smtp(), cs.getcontrasena_smtp(), cs.getcuenta_correo(), cs.getrazon_social(), cs.getobs_presupuesto(),
      cs.getEspacioComprobanteVenta_B(), cs.getEspacioComprobanteVenta_A(), cs.getnro_suc_factura(), cs.getnro_suc_remito(),
      cs.getnro_suc_pago(), cs.getnro_suc_recibo(), cs.getdiferencia_valida(), cs.getcant_copias_factura(),
      cs.getcant_copias_remito(), cs.getcant_copias_pago(), cs.getcant_copias_recibo(),
      Ejecutar("SELECT COALESCE(frecuencia_actualizacion_tareas, 0) FROM configuracion_sistema")}
    Try
      EnCulturaDelPrograma(Sub() Escribir(cs, {"True", "smtp.ejemplo", "True", "cuenta", "cla've", "a@b.cd", "Empresa S.A.", "Obs", "3", "4", "5", "6", "7", "8", "0,5", "2", "3", "1", "4", "15"}))
      Assert.Equal(15, CInt(Ejecutar("SELECT frecuencia_actualizacion_tareas FROM configuracion_sistema")))
      Dim leida As New clsConfiguracionSistema
      Assert.True(CBool(leida.getimprime_membrete_en_reportes()))
      Assert.True(CBool(leida.getautentificacion_requerida_smtp()))
      Assert.Equal("smtp.ejemplo", leida.getservidor_smtp())
      Assert.Equal("cla've", leida.getcontrasena_smtp())
      Assert.Equal("Empresa S.A.", leida.getrazon_social())
      Assert.Equal("Obs", leida.getobs_presupuesto())
      Assert.Equal(3, CInt(leida.getEspacioComprobanteVenta_B()))
      Assert.Equal(4, CInt(leida.getEspacioComprobanteVenta_A()))
      Assert.Equal(5, CInt(leida.getnro_suc_factura()))
      Assert.Equal(6, CInt(leida.getnro_suc_remito()))
      Assert.Equal(7, CInt(leida.getnro_suc_pago()))
      Assert.Equal(8, CInt(leida.getnro_suc_recibo()))
      Assert.Equal(0.5, CDbl(leida.getdiferencia_valida()))
      Assert.Equal(2, CInt(leida.getcant_copias_factura()))
      Assert.Equal(4, CInt(leida.getcant_copias_recibo()))
    Finally
      Escribir(cs, antes.Select(Function(v) CStr(v)).ToArray())
    End Try
  End Sub

  Private Sub Escribir(cs As clsConfiguracionSistema, v As String())
    cs.nuevaConfiguracionSistema()
    cs.setimprime_membrete_en_reportes(v(0)) : cs.setservidor_smtp(v(1)) : cs.setautentificacion_requerida_smtp(v(2))
    cs.setnombre_cuenta_smtp(v(3)) : cs.setcontrasena_smtp(v(4)) : cs.setcuenta_correo(v(5)) : cs.setrazon_social(v(6))
    cs.setobs_presupuesto(v(7)) : cs.setespacio_comprobante_venta_b(v(8)) : cs.setespacio_comprobante_venta_a(v(9))
    cs.setnro_suc_factura(v(10)) : cs.setnro_suc_remito(v(11)) : cs.setnro_suc_pago(v(12)) : cs.setnro_suc_recibo(v(13))
    cs.setdiferencia_valida(v(14)) : cs.setcant_copias_factura(v(15)) : cs.setcant_copias_remito(v(16))
    cs.setcant_copias_pago(v(17)) : cs.setcant_copias_recibo(v(18)) : cs.setfrecuencia_actualizacion_tareas(v(19))
    cs.actualizarConfiguracion_Sistema()
  End Sub
End Class
