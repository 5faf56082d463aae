Imports Npgsql

''' <summary>
''' Direct access for the rows the classes only read (invoice, receipt and delivery note headers
''' are written by another program), and for removing what a test stored. Values always go in as
''' parameters. The classes read config.ini from the current directory, so it is set to the
''' output directory first.
''' </summary>
Public Module BaseDeDatos
  Public Sub Preparar()
    IO.Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
  End Sub

  Public Function Ejecutar(sql As String, ParamArray valores As Object()) As Object
    Preparar()
    Using con As New NpgsqlConnection(New ClasesConexionFiscal.clsConectarPostgreSQL().getStringConection())
      con.Open()
      Using cmd As New NpgsqlCommand(sql, con)
        For i As Integer = 0 To valores.Length - 1
          cmd.Parameters.AddWithValue("p" & i, If(valores(i), DBNull.Value))
        Next
        Return cmd.ExecuteScalar()
      End Using
    End Using
  End Function

  ''' <summary>Lookup rows the sale documents join to, under fixed ids kept across runs.</summary>
  Public Const ID_PRUEBA As Integer = 9001

  Public Sub CrearTablasBasicas()
    Ejecutar("INSERT INTO tipos_iva VALUES (@p0, true, 'I', 'A') ON CONFLICT DO NOTHING", ID_PRUEBA)
    Ejecutar("INSERT INTO tipos_documentos VALUES (@p0, 80) ON CONFLICT DO NOTHING", ID_PRUEBA)
    Ejecutar("INSERT INTO clientes (id_cliente, raz_soc_cliente, doc_cliente, calle_cliente, nro_casa_cliente, piso_cliente, dpto_cliente, fk_id_tipo_documento, fk_id_tipo_iva) " &
             "VALUES (@p0, 'Cliente de prueba', '20123456786', 'Calle', '10', '', 'B', @p0, @p0) ON CONFLICT DO NOTHING", ID_PRUEBA)
    Ejecutar("INSERT INTO condiciones_venta VALUES (@p0, 'Contado', false) ON CONFLICT DO NOTHING", ID_PRUEBA)
    Ejecutar("INSERT INTO tipos_comprobantes_ventas VALUES (@p0, 'Factura A', true, true, 1, 'A', false, false, false, true) ON CONFLICT DO NOTHING", ID_PRUEBA)
    Ejecutar("INSERT INTO conceptos_incluidos VALUES (@p0, 'Productos', 1) ON CONFLICT DO NOTHING", ID_PRUEBA)
    Ejecutar("INSERT INTO cuentas_imputacion_items_ventas VALUES (@p0, 'Ventas') ON CONFLICT DO NOTHING", ID_PRUEBA)
    Ejecutar("INSERT INTO operarios VALUES (@p0, 'Operario') ON CONFLICT DO NOTHING", ID_PRUEBA)
    Ejecutar("INSERT INTO tipos_recibos VALUES (@p0, 'Recibo X') ON CONFLICT DO NOTHING", ID_PRUEBA)
    Ejecutar("INSERT INTO monedas VALUES (@p0, 'Pesos') ON CONFLICT DO NOTHING", ID_PRUEBA)
    Ejecutar("INSERT INTO tipos_comprobantes_retenciones VALUES (@p0, 'Retención IIBB') ON CONFLICT DO NOTHING", ID_PRUEBA)
    Ejecutar("INSERT INTO tarjetas_credito VALUES (@p0, 'Tarjeta') ON CONFLICT DO NOTHING", ID_PRUEBA)
  End Sub

  ''' <summary>
  ''' Runs accion in es-AR, the culture the program sets, where numbers are typed with a decimal
  ''' comma.
  ''' </summary>
  Public Sub EnCulturaDelPrograma(accion As Action)
    Dim anterior = Threading.Thread.CurrentThread.CurrentCulture
    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-AR")
    Try
      accion()
    Finally
      Threading.Thread.CurrentThread.CurrentCulture = anterior
    End Try
  End Sub

  ''' <summary>
  ''' Stores an invoice header (next id from clsComprobantes_Ventas.MaximoValor) with its
  ''' electronic row and one item saved through clsItem_Comprobante_Venta.
  ''' </summary>
  Public Function CrearFactura(nroSuc As Integer, nro As Object, estado As String, Optional cae As String = Nothing) As Long
    Dim id As Long = CLng(New clsComprobantes_Ventas().MaximoValor()) + 1
    Ejecutar("INSERT INTO comprobantes_ventas (id_comprobante_venta, fec_comprobante_venta, nro_suc_comprobante_venta, nro_comprobante_venta, " &
             "estado_comprobante_venta, obs_comprobante_venta, porc_desc_comprobante_venta, fk_id_tipo_comprobante_venta, fk_id_cliente, fk_id_condicion_venta) " &
             "VALUES (@p0, @p1, @p2, @p3, @p4, 'prueba', 0, @p5, @p5, @p5)", id, New DateTime(2024, 3, 15, 10, 30, 0), nroSuc, nro, estado, ID_PRUEBA)
    Ejecutar("INSERT INTO comprobantes_ventas_electronicos (fk_id_comprobante_venta, cae, fec_pago, es_comprobante_rechazado, tipo_fce, fk_id_concepto_incluido) " &
             "VALUES (@p0, @p1, '2024-04-15', 'N', '', @p2)", id, cae, ID_PRUEBA)
    GuardarItem(id, "2", "21", "100", "0")
    Return id
  End Function

  Public Sub GuardarItem(idFactura As Long, cantidad As String, iva As String, neto As String, impInt As String)
    Dim item As New clsItem_Comprobante_Venta
    item.nuevoItem_Comprobante_Venta()
    item.setcan_item_comprobante_venta(cantidad)
    item.setporc_iva_item_comprobante_venta(iva)
    item.setimp_neto_item_comprobante_venta(neto)
    item.setimp_int_item_comprobante_venta(impInt)
    item.setporc_desc_item_comprobante_venta("0")
    item.setfk_id_comprobante_venta(idFactura)
    item.setfk_id_cuenta_imputacion_item_venta(ID_PRUEBA)
    Assert.True(item.guardarItem_Comprobante_Venta())
  End Sub

  Public Sub BorrarFactura(id As Long)
    Assert.True(New clsItem_Comprobante_Venta().eliminarItem_Comprobante_Venta_x_idComprobanteVenta(id))
    Ejecutar("DELETE FROM comprobantes_ventas_electronicos WHERE fk_id_comprobante_venta = @p0", id)
    Assert.True(New clsComprobante_Venta().eliminarComprobante_Venta(id))
  End Sub
End Module
