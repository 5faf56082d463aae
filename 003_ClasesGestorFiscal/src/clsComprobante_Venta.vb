Imports ClasesConexionFiscal

''' <summary>
''' Holds one sales invoice as strings. The fields are filled by getComprobante_Venta,
''' getComprobante_Venta_Relacionado or the setters. The existence and lookup methods also write the
''' found id into v_id_comprobante_venta, which overwrites any id loaded earlier.
''' </summary>
Public Class clsComprobante_Venta

    'objetos
    Private util As New clsUtilidades

    'datos del objeto
    Private MensajedeError As String
    Private query As String
    Private v_id_comprobante_venta As String
    Private v_fec_comprobante_venta As String
    Private v_fec_venc_comprobante_venta As String
    Private v_nro_suc_comprobante_venta As String
    Private v_nro_comprobante_venta As String
    Private v_estado_comprobante_venta As String
    Private v_nro_remito_comprobante_venta As String
    Private v_obs_comprobante_venta As String
    Private v_pago_comprobante_venta As String
    Private v_fk_id_tipo_comprobante_venta As String
    Private v_fk_id_cliente As String
    Private v_fk_id_condicion_venta As String
    Private v_porc_desc_comprobante_venta As String

    Private v_doc_cliente As String
    Private v_domicilio_cliente As String
    Private v_barrio_cliente As String
    Private v_mail1_cliente As String
    Private v_mail2_cliente As String
    Private v_cp_cliente As String
    Private v_loc_cliente As String
    Private v_cel_cliente As String
    Private v_fax_cliente As String
    Private v_tel_cliente As String

    Private v_des_condicion_venta As String
    Private v_es_ctacte As String
    Private v_des_tipo_comprobante_venta As String
    Private v_stock As String
    Private v_en_cuenta_corriente_suma As String
    Private v_letra As String
    Private v_es_NC As String
    Private v_es_FCE As String
    Private v_es_ND As String
    Private v_nro_comprobante_citiventas As String
    Private v_requiere_cuit As String

    Private v_fec_servicio_desde As String
    Private v_fec_servicio_hasta As String
    Private v_fec_pago As String
    Private v_es_comprobante_rechazado As String

    Private v_fk_id_moneda As String
    Private v_fk_id_concepto_incluido As String

    Private v_des_moneda As String
    Private v_cod_moneda As String
    Private v_imp_moneda As String

    Private v_des_concepto_incluido As String
    Private v_cod_concepto_incluido As String
    Private v_cod_tipo_documento As String
    Private v_tipo_fce As String

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Resets only the header fields. Client, type, electronic and currency data from an earlier
    ''' load remain.
    ''' </summary>
    Public Sub nuevoComprobante_Venta()
        v_porc_desc_comprobante_venta = ""
        v_id_comprobante_venta = ""
        v_fec_comprobante_venta = ""
        v_nro_suc_comprobante_venta = ""
        v_estado_comprobante_venta = ""
        v_des_tipo_comprobante_venta = ""
        v_nro_comprobante_venta = ""
        v_pago_comprobante_venta = ""
        v_fk_id_cliente = ""
        v_fk_id_condicion_venta = ""
        v_fk_id_tipo_comprobante_venta = ""
        v_nro_remito_comprobante_venta = ""
        v_obs_comprobante_venta = ""
    End Sub

    Public Function getMensajedeError() As String
        Return MensajedeError
    End Function

    Public Sub limpiarMensajedeError()
        MensajedeError = ""
    End Sub

    Public Sub setnro_suc_comprobante_venta(ByVal nro_suc_comprobante_venta As String)
        v_nro_suc_comprobante_venta = nro_suc_comprobante_venta
    End Sub

    Public Sub setnro_comprobante_venta(ByVal nro_comprobante_venta As String)
        v_nro_comprobante_venta = nro_comprobante_venta
    End Sub

    Public Sub setestado_comprobante_venta(ByVal estado As String)
        v_estado_comprobante_venta = estado
    End Sub

    Public Sub setestado_comprobante_venta_a_activo()
        v_estado_comprobante_venta = "activo"
    End Sub

    Public Sub setestado_comprobante_venta_a_anulado()
        v_estado_comprobante_venta = "anulado"
    End Sub

    Public Sub setnro_remito_comprobante_venta(ByVal nro_remito_comprobante_venta As String)
        v_nro_remito_comprobante_venta = nro_remito_comprobante_venta
    End Sub

    Public Sub setobs_comprobante_venta(ByVal obs_comprobante_venta As String)
        v_obs_comprobante_venta = obs_comprobante_venta
    End Sub

    Public Sub setporc_desc_comprobante_venta(ByVal porc_desc_comprobante_venta As String)
        v_porc_desc_comprobante_venta = porc_desc_comprobante_venta
    End Sub

    Public Sub setpago_comprobante_venta_a_pago()
        v_pago_comprobante_venta = "pago"
    End Sub

    Public Sub setpago_comprobante_venta_a_impago()
        v_pago_comprobante_venta = "impago"
    End Sub

    Public Sub setpago_comprobante_venta_a_parcial()
        v_pago_comprobante_venta = "parcial"
    End Sub

    Public Sub setfec_comprobante_venta(ByVal fec_comprobante_venta As String)
        ' CDate parses with the current culture and throws InvalidCastException on text it cannot
        ' read. The stored text is always 19 characters, year first with a 24-hour time, in the
        ' form yyyy-MM-dd HH:mm:ss.
        v_fec_comprobante_venta = Format(CDate(fec_comprobante_venta), "yyyy-MM-dd HH:mm:ss")
    End Sub

    Public Sub setfk_id_tipo_comprobante_venta(ByVal fk_id_tipo_comprobante_venta As String)
        v_fk_id_tipo_comprobante_venta = fk_id_tipo_comprobante_venta
    End Sub

    Public Sub setfk_id_condicion_venta(ByVal fk_id_condicion_venta As String)
        v_fk_id_condicion_venta = fk_id_condicion_venta
    End Sub

    Public Sub setfk_id_cliente(ByVal fk_id_cliente As String)
        v_fk_id_cliente = fk_id_cliente
    End Sub

    Public Function actualizarNumeroComprobanteVenta(ByVal idComprobanteVenta As Long, ByVal nro As Long) As Boolean
        ' Every database method replaces the module-wide mdlClasesGestorFiscal.conPostgreSQL with
        ' a new connection. Results must therefore be read before any other method, on this or any
        ' other instance, runs a query.
        mdlClasesGestorFiscal.conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        ' No duplicate check is made here; existeComprobante_Venta_Actualizar performs that check.
        ' The result of actualizacion is returned unchanged.
        query = "UPDATE Comprobantes_Ventas "
        query += "SET nro_comprobante_venta = " & nro & " "
        query += "WHERE (id_comprobante_venta = " & idComprobanteVenta & ")"
        actualizarNumeroComprobanteVenta = conPostgreSQL.actualizacion(query)
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' The result of actualizacion is discarded, so a failed update, or one that matched no row, is
    ''' not reported to the caller.
    ''' </summary>
    Public Sub anularComprobante_Venta(ByVal idComprobanteVenta As Long)
        mdlClasesGestorFiscal.conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "UPDATE Comprobantes_Ventas "
        query += "SET estado_comprobante_venta = 'anulado' "
        query += "WHERE (id_comprobante_venta = " & idComprobanteVenta & ")"
        conPostgreSQL.actualizacion(query)
        conPostgreSQL.closeConection()
    End Sub

    Public Sub getComprobante_Venta(ByVal id_comprobante_venta As Long)
        mdlClasesGestorFiscal.conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "SELECT "
        query += "cv.id_comprobante_venta, "
        query += "cv.fec_comprobante_venta, "
        query += "cv.fec_venc_comprobante_venta, "

        query += "cv.nro_comprobante_venta, "
        query += "cv.nro_suc_comprobante_venta, "
        query += "cv.estado_comprobante_venta, "
        query += "cv.nro_remito_comprobante_venta, "
        query += "cv.obs_comprobante_venta, "
        query += "cv.porc_desc_comprobante_venta, "
        query += "cv.fk_id_cliente, "

        query += "c.raz_soc_cliente, "
        query += "c.doc_cliente, "
        ' In PostgreSQL, || yields NULL if any operand is NULL. A client missing the street,
        ' number, floor or unit therefore gets a NULL domicilio_cliente. The parts are joined by
        ' single spaces, so an empty floor leaves a double space: street "A", number "10", floor
        ' "", unit "B" gives "A 10  B".
        query += "c.calle_cliente " & _
        "|| ' ' || " & _
        "c.nro_casa_cliente " & _
        "|| ' ' || " & _
        "c.piso_cliente " & _
        "|| ' ' || " & _
        "c.dpto_cliente AS ""domicilio_cliente"", "
        query += "c.barrio_cliente, "
        query += "c.cp_cliente, "
        query += "c.loc_cliente, "
        query += "c.tel_cliente, "

        query += "cv.fk_id_tipo_comprobante_venta, "
        query += "tcv.des_tipo_comprobante_venta, "
        query += "tcv.stock, "
        query += "tcv.en_cuenta_corriente_suma, "
        query += "tcv.nro_comprobante_citiventas, "
        query += "tcv.letra, "
        query += "tcv.es_nc, "
        query += "tcv.es_fce, "
        query += "tcv.es_nd, "

        query += "cv.fk_id_condicion_venta, "
        query += "cov.des_condicion_venta, "
        query += "cov.ctacte, "

        query += "ti.requiere_cuit, "

        query += "cve.fec_servicio_desde, "
        query += "cve.fec_servicio_hasta, "
        query += "cve.fec_pago, "
        query += "cve.es_comprobante_rechazado, "
        query += "cve.tipo_fce, "

        query += "cve.fk_id_concepto_incluido, "
        query += "ci.des_concepto_incluido, "
        query += "ci.cod_concepto_incluido, "

        query += "td.cod_tipo_documento "

        ' The comma joins are inner joins. No row comes back for an invoice with no row in
        ' Comprobantes_Ventas_Electronicos or no included concept. The same happens when the
        ' client has no matching document type or IVA type. getComprobante_Venta_Relacionado
        ' leaves out the electronic tables so that such invoices can still be loaded.
        query += "FROM Comprobantes_Ventas AS cv, "
        query += "Comprobantes_Ventas_Electronicos AS cve, "
        query += "Conceptos_Incluidos AS ci, "
        query += "Tipos_Comprobantes_Ventas AS tcv, "
        query += "Clientes AS c, "
        query += "tipos_documentos AS td, "
        query += "Condiciones_Venta AS cov, "
        query += "tipos_iva AS ti "

        query += "WHERE cv.fk_id_tipo_comprobante_venta = tcv.id_tipo_comprobante_venta "
        query += "AND cv.id_comprobante_venta = cve.fk_id_comprobante_venta "
        query += "AND cve.fk_id_concepto_incluido = ci.id_concepto_incluido "
        query += "AND c.fk_id_tipo_documento = td.id_tipo_documento "
        query += "AND cv.fk_id_cliente = c.id_cliente "
        query += "AND cv.fk_id_condicion_venta = cov.id_condicion_venta "
        query += "AND c.fk_id_tipo_iva = ti.id_tipo_iva "

        query += "AND cv.id_comprobante_venta = " & id_comprobante_venta & " "

        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()

        ' These fields are read after closeConection. This relies on the result of consultas
        ' staying readable once the connection is closed.
        v_id_comprobante_venta = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_comprobante_venta"))
        v_fec_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fec_comprobante_venta"))
        v_fec_venc_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fec_venc_comprobante_venta"))
        v_nro_suc_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_suc_comprobante_venta"))
        v_nro_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_comprobante_venta"))
        v_estado_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("estado_comprobante_venta"))
        v_nro_remito_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_remito_comprobante_venta"))
        v_porc_desc_comprobante_venta = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("porc_desc_comprobante_venta"))
        v_obs_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("obs_comprobante_venta"))
        v_fk_id_tipo_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_tipo_comprobante_venta"))
        v_des_tipo_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("des_tipo_comprobante_venta"))
        v_fk_id_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_cliente"))
        v_fk_id_condicion_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_condicion_venta"))
        v_des_condicion_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("des_condicion_venta"))
        v_es_ctacte = util.obtenerValorNoNulo(conPostgreSQL.getCampo("ctacte"))
        v_stock = util.obtenerValorNoNulo(conPostgreSQL.getCampo("stock"))
        v_en_cuenta_corriente_suma = util.obtenerValorNoNulo(conPostgreSQL.getCampo("en_cuenta_corriente_suma"))
        v_letra = util.obtenerValorNoNulo(conPostgreSQL.getCampo("letra"))
        v_es_NC = util.obtenerValorNoNulo(conPostgreSQL.getCampo("es_nc"))
        v_requiere_cuit = util.obtenerValorNoNulo(conPostgreSQL.getCampo("requiere_cuit"))
        v_domicilio_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("domicilio_cliente"))
        v_barrio_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("barrio_cliente"))
        v_cp_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("cp_cliente"))
        v_loc_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("loc_cliente"))
        v_tel_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("tel_cliente"))
        v_doc_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("doc_cliente"))
        v_nro_comprobante_citiventas = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_comprobante_citiventas"))

        v_fec_servicio_desde = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fec_servicio_desde"))
        v_fec_servicio_hasta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fec_servicio_hasta"))
        v_fec_pago = util.obtenerFechaNoNulo(conPostgreSQL.getCampo("fec_pago").Trim)
        v_es_comprobante_rechazado = util.obtenerValorNoNulo(conPostgreSQL.getCampo("es_comprobante_rechazado"))
        v_tipo_fce = util.obtenerValorNoNulo(conPostgreSQL.getCampo("tipo_fce"))

        v_fk_id_concepto_incluido = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_concepto_incluido"))
        v_des_concepto_incluido = util.obtenerValorNoNulo(conPostgreSQL.getCampo("des_concepto_incluido"))
        v_cod_concepto_incluido = util.obtenerValorNoNulo(conPostgreSQL.getCampo("cod_concepto_incluido"))

        v_cod_tipo_documento = util.obtenerValorNoNulo(conPostgreSQL.getCampo("cod_tipo_documento"))

        ' Currency is not read from the database. Every load sets these same constants, whatever
        ' the invoice row holds.
        v_fk_id_moneda = "1"
        v_imp_moneda = "1"
        v_des_moneda = "PESOS"
        v_cod_moneda = "PES"

        v_es_FCE = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("es_fce"))
        v_es_ND = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("es_nd"))
    End Sub

    ''' <summary>
    ''' Loads the same header, client and type data as getComprobante_Venta but does not join the
    ''' electronic tables, so it also finds invoices that have no electronic row. The service dates,
    ''' payment date, rejected flag, FCE type and included concept are not assigned here. They keep
    ''' whatever an earlier load left in them.
    ''' </summary>
    Public Sub getComprobante_Venta_Relacionado(ByVal id_comprobante_venta As Long)
        mdlClasesGestorFiscal.conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "SELECT "
        query += "cv.id_comprobante_venta, "
        query += "cv.fec_comprobante_venta, "
        query += "cv.fec_venc_comprobante_venta, "

        query += "cv.nro_comprobante_venta, "
        query += "cv.nro_suc_comprobante_venta, "
        query += "cv.estado_comprobante_venta, "
        query += "cv.nro_remito_comprobante_venta, "
        query += "cv.obs_comprobante_venta, "
        query += "cv.porc_desc_comprobante_venta, "
        query += "cv.fk_id_cliente, "

        query += "c.raz_soc_cliente, "
        query += "c.doc_cliente, "
        query += "c.calle_cliente " & _
        "|| ' ' || " & _
        "c.nro_casa_cliente " & _
        "|| ' ' || " & _
        "c.piso_cliente " & _
        "|| ' ' || " & _
        "c.dpto_cliente AS ""domicilio_cliente"", "
        query += "c.barrio_cliente, "
        query += "c.cp_cliente, "
        query += "c.loc_cliente, "
        query += "c.tel_cliente, "

        query += "cv.fk_id_tipo_comprobante_venta, "
        query += "tcv.des_tipo_comprobante_venta, "
        query += "tcv.stock, "
        query += "tcv.en_cuenta_corriente_suma, "
        query += "tcv.nro_comprobante_citiventas, "
        query += "tcv.letra, "
        query += "tcv.es_nc, "
        query += "tcv.es_fce, "
        query += "tcv.es_nd, "

        query += "cv.fk_id_condicion_venta, "
        query += "cov.des_condicion_venta, "
        query += "cov.ctacte, "

        query += "ti.requiere_cuit, "

        query += "td.cod_tipo_documento "

        query += "FROM Comprobantes_Ventas AS cv, "
        query += "Tipos_Comprobantes_Ventas AS tcv, "
        query += "Clientes AS c, "
        query += "tipos_documentos AS td, "
        query += "Condiciones_Venta AS cov, "
        query += "tipos_iva AS ti "

        query += "WHERE cv.fk_id_tipo_comprobante_venta = tcv.id_tipo_comprobante_venta "
        query += "AND c.fk_id_tipo_documento = td.id_tipo_documento "
        query += "AND cv.fk_id_cliente = c.id_cliente "
        query += "AND cv.fk_id_condicion_venta = cov.id_condicion_venta "
        query += "AND c.fk_id_tipo_iva = ti.id_tipo_iva "

        query += "AND cv.id_comprobante_venta = " & id_comprobante_venta & " "

        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()

        v_id_comprobante_venta = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_comprobante_venta"))
        v_fec_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fec_comprobante_venta"))
        v_fec_venc_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fec_venc_comprobante_venta"))
        v_nro_suc_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_suc_comprobante_venta"))
        v_nro_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_comprobante_venta"))
        v_estado_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("estado_comprobante_venta"))
        v_nro_remito_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_remito_comprobante_venta"))
        v_porc_desc_comprobante_venta = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("porc_desc_comprobante_venta"))
        v_obs_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("obs_comprobante_venta"))
        v_fk_id_tipo_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_tipo_comprobante_venta"))
        v_des_tipo_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("des_tipo_comprobante_venta"))
        v_fk_id_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_cliente"))
        v_fk_id_condicion_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_condicion_venta"))
        v_des_condicion_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("des_condicion_venta"))
        v_es_ctacte = util.obtenerValorNoNulo(conPostgreSQL.getCampo("ctacte"))
        v_stock = util.obtenerValorNoNulo(conPostgreSQL.getCampo("stock"))
        v_en_cuenta_corriente_suma = util.obtenerValorNoNulo(conPostgreSQL.getCampo("en_cuenta_corriente_suma"))
        v_letra = util.obtenerValorNoNulo(conPostgreSQL.getCampo("letra"))
        v_es_NC = util.obtenerValorNoNulo(conPostgreSQL.getCampo("es_nc"))
        v_requiere_cuit = util.obtenerValorNoNulo(conPostgreSQL.getCampo("requiere_cuit"))
        v_domicilio_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("domicilio_cliente"))
        v_barrio_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("barrio_cliente"))
        v_cp_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("cp_cliente"))
        v_loc_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("loc_cliente"))
        v_tel_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("tel_cliente"))
        v_doc_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("doc_cliente"))
        v_nro_comprobante_citiventas = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_comprobante_citiventas"))

        v_cod_tipo_documento = util.obtenerValorNoNulo(conPostgreSQL.getCampo("cod_tipo_documento"))

        v_fk_id_moneda = "1"
        v_imp_moneda = "1"
        v_des_moneda = "PESOS"
        v_cod_moneda = "PES"

        v_es_FCE = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("es_fce"))
        v_es_ND = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("es_nd"))
    End Sub

    Public Function gettipo_fce() As String
        Return v_tipo_fce
    End Function

    Public Function getes_ND() As String
        Return v_es_ND
    End Function

    Public Function getes_fce() As String
        Return v_es_FCE
    End Function

    Public Function getcod_tipo_documento() As String
        Return v_cod_tipo_documento
    End Function

    Public Function getes_comprobante_rechazado() As String
        Return v_es_comprobante_rechazado
    End Function

    Public Function getfec_pago() As String
        Return v_fec_pago
    End Function

    Public Function getcod_moneda() As String
        Return v_cod_moneda
    End Function

    Public Function getimp_moneda() As String
        Return v_imp_moneda
    End Function

    Public Function getdes_moneda() As String
        Return v_des_moneda
    End Function

    Public Function getfec_venc_comprobante_venta() As String
        Return v_fec_venc_comprobante_venta
    End Function

    Public Function getfec_servicio_desde() As String
        Return v_fec_servicio_desde
    End Function

    Public Function getfec_servicio_hasta() As String
        Return v_fec_servicio_hasta
    End Function

    Public Function getcod_concepto_incluido() As String
        Return v_cod_concepto_incluido
    End Function

    Public Function getdes_concepto_incluido() As String
        Return v_des_concepto_incluido
    End Function

    Public Function getfk_id_moneda() As String
        Return v_fk_id_moneda
    End Function

    Public Function getfk_id_concepto_incluido() As String
        Return v_fk_id_concepto_incluido
    End Function

    Public Function getrequiere_cuit() As String
        Return v_requiere_cuit
    End Function

    Public Function getnro_comprobante_citiventas() As String
        Return v_nro_comprobante_citiventas
    End Function

    ''' <summary>
    ''' v_doc_cliente is Nothing until a load has run, and Trim on Nothing throws
    ''' NullReferenceException. The same holds for the other trimmed client getters.
    ''' </summary>
    Public Function getdoc_cliente() As String
        Return v_doc_cliente.Trim
    End Function

    Public Function getes_ctacte() As String
        Return v_es_ctacte
    End Function

    Public Function getdomicilio_cliente() As String
        Return v_domicilio_cliente
    End Function

    Public Function getbarrio_cliente() As String
        Return v_barrio_cliente.Trim
    End Function

    Public Function getmail1_cliente() As String
        Return v_mail1_cliente.Trim
    End Function

    Public Function getmail2_cliente() As String
        Return v_mail2_cliente.Trim
    End Function

    Public Function getcp_cliente() As String
        Return v_cp_cliente.Trim
    End Function

    Public Function getloc_cliente() As String
        Return v_loc_cliente.Trim
    End Function

    Public Function getcel_cliente() As String
        Return v_cel_cliente.Trim
    End Function

    Public Function getfax_cliente() As String
        Return v_fax_cliente.Trim
    End Function

    Public Function gettel_cliente() As String
        Return v_tel_cliente.Trim
    End Function

    ''' <summary>
    ''' es_nc is compared with the literal 'true', which PostgreSQL accepts for a boolean column. An
    ''' id that does not exist also returns False.
    ''' </summary>
    Public Function esNC(ByVal id_comprobante_venta As Long) As Boolean
        mdlClasesGestorFiscal.conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "Select cv.id_comprobante_venta "
        query += "FROM Comprobantes_Ventas As cv, "
        query += "Tipos_Comprobantes_Ventas As tcv "
        query += "WHERE cv.fk_id_tipo_comprobante_venta = tcv.id_tipo_comprobante_venta "
        query += "And cv.id_comprobante_venta = " & id_comprobante_venta & " "
        query += "And tcv.es_nc = 'true' "
        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()
        If conPostgreSQL.estaVacio Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' CLng throws InvalidCastException on the empty string that nuevoComprobante_Venta leaves. The
    ''' same applies to the other Long getters below, so call them only after a load or after the
    ''' matching setter.
    ''' </summary>
    Public Function getid_comprobante_venta() As Long
        Return CLng(v_id_comprobante_venta)
    End Function

    Public Function getnro_comprobante_venta() As Long
        Return CLng(v_nro_comprobante_venta)
    End Function

    Public Function getnro_suc_comprobante_venta() As Long
        Return CLng(v_nro_suc_comprobante_venta)
    End Function

    Public Function getfec_comprobante_venta() As String
        Return v_fec_comprobante_venta
    End Function

    Public Function getestado_comprobante_venta() As String
        Return v_estado_comprobante_venta
    End Function

    Public Function getpago_comprobante_venta() As String
        Return v_pago_comprobante_venta
    End Function

    Public Function getnro_remito_comprobante_venta() As String
        Return v_nro_remito_comprobante_venta
    End Function

    Public Function getobs_comprobante_venta() As String
        Return v_obs_comprobante_venta
    End Function

    Public Function getfk_id_tipo_comprobante_venta() As Long
        Return CLng(v_fk_id_tipo_comprobante_venta)
    End Function

    Public Function getdes_tipo_comprobante_venta() As String
        Return v_des_tipo_comprobante_venta
    End Function

    Public Function getfk_id_cliente() As Long
        Return CLng(v_fk_id_cliente)
    End Function

    Public Function getfk_id_condicion_venta() As Long
        Return CLng(v_fk_id_condicion_venta)
    End Function

    Public Function getdes_condicion_venta() As String
        Return v_des_condicion_venta
    End Function

    Public Function getes_NC() As String
        Return v_es_NC
    End Function

    Public Function getletra() As String
        Return v_letra
    End Function

    Public Function getporc_desc_comprobante_venta() As String
        Return v_porc_desc_comprobante_venta
    End Function

    ''' <summary>
    ''' A duplicate is the same branch, number and letter across every invoice type with that
    ''' letter, in any state. An annulled invoice therefore still blocks reuse of its number. On a
    ''' match the found id overwrites v_id_comprobante_venta and the message is set. With no match
    ''' MensajedeError is left unchanged, so clear it first with limpiarMensajedeError.
    ''' </summary>
    Public Function existeComprobante_Venta(ByVal nro_suc As Long, ByVal nro As Long, ByVal letra As String) As Boolean
        mdlClasesGestorFiscal.conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "SELECT cv.id_comprobante_venta "
        query += "FROM Comprobantes_Ventas AS cv, "
        query += "Tipos_Comprobantes_Ventas AS tcv "
        query += "WHERE cv.fk_id_tipo_comprobante_venta = tcv.id_tipo_comprobante_venta "
        query += "AND (cv.nro_comprobante_venta = " & nro & ") "
        query += "AND (cv.nro_suc_comprobante_venta = " & nro_suc & ") "
        ' The letter is the only text parameter, and its single quotes are doubled before it is
        ' placed in the SQL, so O'X becomes O''X. Numeric parameters are Long and are concatenated
        ' as digits.
        query += "AND (tcv.letra = '" & Replace(letra, "'", "''") & "') "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio Then
            existeComprobante_Venta = False
        Else
            MensajedeError = "El comprobante con este número ya ha sido cargado !"
            v_id_comprobante_venta = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_comprobante_venta"))
            existeComprobante_Venta = True
        End If
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' Runs the same check as existeComprobante_Venta but excludes the invoice being edited. Saving
    ''' an invoice with its own current number is therefore not reported as a duplicate.
    ''' </summary>
    Public Function existeComprobante_Venta_Actualizar(ByVal nro_suc As Long, ByVal nro As Long, ByVal letra As String, ByVal idComprobanteVenta As Long) As Boolean
        mdlClasesGestorFiscal.conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "SELECT cv.id_comprobante_venta "
        query += "FROM Comprobantes_Ventas AS cv, "
        query += "Tipos_Comprobantes_Ventas AS tcv "
        query += "WHERE (cv.fk_id_tipo_comprobante_venta = tcv.id_tipo_comprobante_venta) "
        query += "AND (cv.nro_comprobante_venta = " & nro & ") "
        query += "AND (cv.nro_suc_comprobante_venta = " & nro_suc & ") "
        query += "AND (tcv.letra = '" & Replace(letra, "'", "''") & "') "
        query += "AND (cv.id_comprobante_venta <> " & idComprobanteVenta & ") "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio Then
            existeComprobante_Venta_Actualizar = False
        Else
            MensajedeError = "El comprobante con este número ya ha sido cargado !"
            v_id_comprobante_venta = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_comprobante_venta"))
            existeComprobante_Venta_Actualizar = True
        End If
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' Returns False whenever no active row has this id, including when the id does not exist, and
    ''' the message is set in that case too. anularComprobante_Venta checks no state itself, so this
    ''' is the check to run before it.
    ''' </summary>
    Public Function esPosible_Anular_Comprobante_Venta(ByVal idComprobanteVenta As Long) As Boolean
        mdlClasesGestorFiscal.conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "SELECT * "
        query += "FROM Comprobantes_Ventas "
        query += "WHERE (id_comprobante_venta = " & idComprobanteVenta & ") "
        query += "AND (estado_comprobante_venta = 'activo') "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio Then
            esPosible_Anular_Comprobante_Venta = False
            MensajedeError = "El comprobante con este número ya ha sido anulado.!"
        Else
            esPosible_Anular_Comprobante_Venta = True
        End If
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' Unlike the letter-based checks, this matches the exact type id and client, and only active
    ''' invoices count. The message explains the three reasons an invoice may not be found. On a
    ''' match the id goes to v_id_comprobante_venta.
    ''' </summary>
    Public Function existeComprobante_Venta_x_Cliente(ByVal nro_suc As Long, ByVal nro As Long, ByVal id_tipo_comprobante_venta As Long, ByVal id_cliente As Long) As Boolean
        mdlClasesGestorFiscal.conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "SELECT id_comprobante_venta "
        query += "FROM Comprobantes_Ventas "
        query += "WHERE (nro_comprobante_venta = " & nro & ") "
        query += "AND (nro_suc_comprobante_venta = " & nro_suc & ") "
        query += "AND (fk_id_tipo_comprobante_venta = " & id_tipo_comprobante_venta & ") "
        query += "AND (fk_id_cliente = " & id_cliente & ") "
        query += "AND (estado_comprobante_venta = 'activo') "

        conPostgreSQL.consultas(query)

        If conPostgreSQL.estaVacio Then
            MensajedeError = "No se encuentra el Comprobante.!"
            MensajedeError += vbLf
            MensajedeError += vbLf
            MensajedeError += "Puede que no esté cargado, esté anulado"
            MensajedeError += vbLf
            MensajedeError += "o que no corresponda al cliente seleccionado"
            MensajedeError += vbLf
            MensajedeError += vbLf
            MensajedeError += "Verifique !!!"
            existeComprobante_Venta_x_Cliente = False
        Else
            v_id_comprobante_venta = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_comprobante_venta"))
            existeComprobante_Venta_x_Cliente = True
        End If
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' Counts invoices in any state, so a client whose invoices are all annulled still returns
    ''' True.
    ''' </summary>
    Public Function existeCliente_en_Comprobantes_Ventas(ByVal idCliente As Long) As Boolean
        mdlClasesGestorFiscal.conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "SELECT * "
        query += "FROM Comprobantes_Ventas "
        query += "WHERE (fk_id_cliente = " & idCliente & ") "

        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio Then
            existeCliente_en_Comprobantes_Ventas = False
        Else
            existeCliente_en_Comprobantes_Ventas = True
        End If
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' This statement targets only the Comprobantes_Ventas row. Item and electronic rows that
    ''' reference it are not deleted here. The result of eliminacion is returned unchanged.
    ''' </summary>
    Public Function eliminarComprobante_Venta(ByVal id_comprobante_venta As Long) As Boolean
        mdlClasesGestorFiscal.conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "DELETE "
        query += "FROM Comprobantes_Ventas "
        query += "WHERE (id_comprobante_venta = " & id_comprobante_venta & ") "
        eliminarComprobante_Venta = conPostgreSQL.eliminacion(query)
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' Returns True if any invoice at the branch, in any state and of any type, uses the letter.
    ''' </summary>
    Public Function existeComprobante_del_Tipo(ByVal nro_suc As Long, ByVal letra As String) As Boolean
        mdlClasesGestorFiscal.conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "SELECT * "
        query += "FROM Comprobantes_Ventas AS cv, "
        query += "Tipos_Comprobantes_Ventas AS tcv "
        query += "WHERE cv.fk_id_tipo_comprobante_venta = tcv.id_tipo_comprobante_venta "
        query += "AND (tcv.letra = '" & Replace(letra, "'", "''") & "') "
        query += "AND (cv.nro_suc_comprobante_venta = " & nro_suc & ") "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio Then
            existeComprobante_del_Tipo = False
        Else
            existeComprobante_del_Tipo = True
        End If
        conPostgreSQL.closeConection()
    End Function

    'busca el  proximo comprobante no validado de la sucursal pasada como parámetro
    Public Function existeComprobanteNoValidado(ByVal nroSucFiscal As Integer) As Boolean
        mdlClasesGestorFiscal.conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        ' A candidate must be active, belong to a branch flagged for electronic invoicing, and
        ' have no number yet. It must also have no error, CAE date or CAE recorded. An invoice
        ' with a recorded error stays out of this search until that error is cleared. isnull is
        ' PostgreSQL shorthand for IS NULL.
        query = "SELECT "
        query += "cv.id_comprobante_venta "
        query += "FROM Comprobantes_Ventas AS cv, "
        query += "Comprobantes_Ventas_Electronicos AS cve, "
        query += "Tipos_Comprobantes_Ventas AS tcv, "
        query += "Sucursales AS s,"
        query += "Clientes AS c,"
        query += "Items_Comprobantes_Ventas AS icv "

        query += "WHERE cv.fk_id_tipo_comprobante_venta = tcv.id_tipo_comprobante_venta "
        query += "AND cv.id_comprobante_venta = cve.fk_id_comprobante_venta "
        query += "AND cv.nro_suc_comprobante_venta = s.nro_sucursal "
        query += "AND cv.fk_id_cliente = c.id_cliente "
        ' Joining the items leaves out invoices that have no items. An invoice with several items
        ' appears once per item, and LIMIT 1 reduces that to one row.
        query += "AND icv.fk_id_comprobante_venta = cv.id_comprobante_venta "
        query += "AND cv.estado_comprobante_venta = 'activo' "
        query += "AND s.es_factura_electronica = True "
        query += "AND cv.nro_comprobante_venta IS NULL "
        query += "AND cv.nro_suc_comprobante_venta = " & nroSucFiscal & " "
        query += "AND cve.error isnull "
        query += "AND cve.fec_cae isnull "
        query += "AND cve.cae isnull "
        ' The lowest id comes first, so pending invoices are picked in id order. On a match the id
        ' is stored in v_id_comprobante_venta.
        query += "ORDER BY cv.id_comprobante_venta "
        query += "LIMIT 1 "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio Then
            existeComprobanteNoValidado = False
        Else
            v_id_comprobante_venta = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_comprobante_venta"))
            existeComprobanteNoValidado = True
        End If
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' Returns the highest number at the branch across every invoice type sharing the letter,
    ''' annulled ones included. MAX ignores pending invoices whose number is NULL. Example: numbers
    ''' 7, 8 and one NULL give 8. With no match, MAX still returns one row holding NULL, and that
    ''' value goes through obtenerNumeroNoNulo.
    ''' </summary>
    Public Function getMayor_Nro_Comprobante(ByVal nro_suc As Long, ByVal letra As String) As Long
        mdlClasesGestorFiscal.conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "SELECT MAX(cv.nro_comprobante_venta) AS nroComprobanteVenta "
        query += "FROM Comprobantes_Ventas AS cv, "
        query += "Tipos_Comprobantes_Ventas AS tcv "

        query += "WHERE cv.fk_id_tipo_comprobante_venta = tcv.id_tipo_comprobante_venta "
        query += "AND (cv.nro_suc_comprobante_venta = " & nro_suc & ") "
        query += "AND (tcv.letra = '" & Replace(letra, "'", "''") & "') "
        conPostgreSQL.consultas(query)
        getMayor_Nro_Comprobante = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("nroComprobanteVenta"))
        conPostgreSQL.closeConection()
    End Function

End Class
