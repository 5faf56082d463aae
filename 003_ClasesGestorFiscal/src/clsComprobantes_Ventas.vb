Imports ClasesConexionFiscal.clsConectarPostgreSQL

''' <summary>
''' Lists sales invoices, their VAT rates and their other taxes.
''' </summary>
Public Class clsComprobantes_Ventas
    Dim query As String
    Dim util As clsUtilidades

    Sub New()
        util = New clsUtilidades
    End Sub

    Public Function MaximoValor() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT MAX(id_comprobante_venta) AS idComprobanteVenta FROM Comprobantes_Ventas"
        conPostgreSQL.consultas(query)

        conPostgreSQL.closeConection()

        Return conPostgreSQL.getCampo("idComprobanteVenta")
    End Function

    ''' <summary>
    ''' Leaves the distinct branch numbers in conPostgreSQL, unordered; read them with siguiente.
    ''' </summary>
    Public Sub getPuntosDeVenta()
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT "
        query &= "cv.nro_suc_comprobante_venta "
        query &= "FROM Comprobantes_Ventas AS cv "
        query &= "GROUP BY "
        query &= "cv.nro_suc_comprobante_venta"

        conPostgreSQL.consultas(query)

        conPostgreSQL.closeConection()
    End Sub

    Public Function getComprobantes_Ventas_DataSet(Optional ByVal fechaDesde As String = "", _
                                                 Optional ByVal fechaHasta As String = "", _
                                                 Optional ByVal FiltroNroComprobanteVenta As String = "", _
                                                 Optional ByVal FiltroCliente As String = "", _
                                                 Optional ByVal MostrarSoloAnulados As Boolean = False, _
                                                 Optional ByVal idTipoComprobante As Long = 0) As DataSet
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT "
        query &= "cv.id_comprobante_venta AS ""ID"", "
        query &= "cv.fec_comprobante_venta AS ""Fecha"", "
        query &= "tcv.des_tipo_comprobante_venta || ' ' || "
        query &= "(CAST(cv.nro_suc_comprobante_venta AS VARCHAR(4)) || '-' || CAST(cv.nro_comprobante_venta AS VARCHAR(8))) AS ""Comprobante"", "
        ' Item total = q*neto + desc% of that + VAT% of both + q*int. The invoice percentage is
        ' then added on top. Example: q=2, neto=100, item desc -10, VAT 21, int 5 gives 200 - 20 +
        ' 37.8 + 10 = 227.8; an invoice percentage of 5 adds 11.39, so 239.19. Negative
        ' percentages act as discounts and positive ones as surcharges.
        query &= "SUM( "
        query &= "(icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta) "
        query &= "+ "
        query &= "((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100) "
        query &= "+ "
        query &= "((icv.porc_iva_item_comprobante_venta * ((icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)+((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100))) / 100) "
        query &= "+ "
        query &= "(icv.can_item_comprobante_venta * icv.imp_int_item_comprobante_venta) "
        query &= ") "
        query &= " + "
        query &= "SUM( "
        query &= "( "
        query &= "(icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta) "
        query &= "+ "
        query &= "((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100) "
        query &= "+ "
        query &= "((icv.porc_iva_item_comprobante_venta * ((icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)+((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100))) / 100) "
        query &= "+ "
        query &= "(icv.can_item_comprobante_venta * icv.imp_int_item_comprobante_venta) "
        query &= ") "
        query &= "* cv.porc_desc_comprobante_venta /100 "
        query &= ") "
        query &= "AS ""Importe"", "
        query &= "cv.porc_desc_comprobante_venta AS ""% Desc./Rec."", "
        query &= "c.raz_soc_cliente AS ""Cliente"", "
        query &= "cov.des_condicion_venta AS ""Condición"", "
        query &= "cv.nro_remito_comprobante_venta AS ""Remito"", "
        query &= "cv.obs_comprobante_venta AS ""Observaciones"", "
        query &= "cv.fec_contab_comprobante_venta AS ""Contabilización"" "
        query &= "FROM Comprobantes_Ventas AS cv, "
        query &= "Tipos_Comprobantes_Ventas AS tcv, "
        query &= "Clientes AS c,"
        query &= "Condiciones_Venta AS cov, "
        ' The inner join with items means an invoice with no items is not listed.
        query &= "Items_Comprobantes_Ventas AS icv "
        query &= "WHERE cv.fk_id_tipo_comprobante_venta = tcv.id_tipo_comprobante_venta "
        query &= "AND cv.fk_id_cliente = c.id_cliente "
        query &= "AND icv.fk_id_comprobante_venta = cv.id_comprobante_venta "
        query &= "AND cv.fk_id_condicion_venta = cov.id_condicion_venta "

        If idTipoComprobante <> 0 Then
            query &= "AND cv.fk_id_tipo_comprobante_venta = " & idTipoComprobante & " "
        End If

        ' Only invoices whose state is exactly 'anulado' or exactly 'activo' can appear.
        If MostrarSoloAnulados Then
            query &= "AND cv.estado_comprobante_venta = 'anulado' "
        Else
            query &= "AND cv.estado_comprobante_venta = 'activo' "
        End If

        If FiltroCliente <> "" Then
            ' Quotes are doubled to stay inside the SQL literal. LIKE is case-sensitive in
            ' PostgreSQL, and the text may match either the company name or the trade name.
            FiltroCliente = "%" & Replace(FiltroCliente, "'", "''") & "%"
            query &= "AND ((c.raz_soc_cliente LIKE '" & FiltroCliente & "') "
            query &= "OR (c.nom_fan_cliente LIKE '" & FiltroCliente & "')) "
        End If

        If FiltroNroComprobanteVenta <> "" Then
            ' A non-numeric filter is ignored without error. The filter compares
            ' nro_comprobante_venta only, not the branch.
            If util.esNumero(FiltroNroComprobanteVenta) Then
                query &= "AND (cv.nro_comprobante_venta = " & FiltroNroComprobanteVenta & ") "
            End If
        End If

        If fechaDesde <> "" And fechaHasta <> "" Then
            fechaDesde = Format(CDate(fechaDesde), "yyyy-MM-dd") & " 00:00:00"
            fechaHasta = Format(CDate(fechaHasta), "yyyy-MM-dd") & " 23:59:59"
            query &= "AND (cv.fec_comprobante_venta BETWEEN '" & fechaDesde & "' AND '" & fechaHasta & "') "
        End If

        ' Every selected expression outside SUM must appear here, including the concatenated
        ' Comprobante text and porc_desc_comprobante_venta.
        query &= "GROUP BY "
        query &= "cv.id_comprobante_venta, "
        query &= "cv.fec_comprobante_venta, "
        query &= "tcv.des_tipo_comprobante_venta || ' ' || "
        query &= "(CAST(cv.nro_suc_comprobante_venta AS VARCHAR(4)) || '-' || CAST(cv.nro_comprobante_venta AS VARCHAR(8))), "
        query &= "c.raz_soc_cliente, "
        query &= "cov.des_condicion_venta, "
        query &= "cv.nro_remito_comprobante_venta, "
        query &= "cv.obs_comprobante_venta, "
        query &= "cv.porc_desc_comprobante_venta, "
        query &= "cv.fec_contab_comprobante_venta "
        query &= "ORDER BY cv.fec_comprobante_venta"

        Dim ds As DataSet

        ds = conPostgreSQL.consultas_DataSet(query)

        conPostgreSQL.closeConection()

        Return ds
    End Function

    Public Function getAlicuotasIVA_x_ComprobanteVenta_DataSet(ByVal idCV As Long) As DataSet
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT icv.fk_id_comprobante_venta AS ""ID"", "
        query &= "icv.porc_iva_item_comprobante_venta AS ""Alicuota"", "
        query &= "ai.cod_alicuota_iva AS ""Código"", "
        ' Net per VAT rate: |q|*(neto + desc% of neto), plus the invoice percentage. Example:
        ' |q|=2, neto=100, desc -10 gives 180; invoice 5 makes 189; at 21 VAT is 39.69. abs makes
        ' negative quantities count as positive. The ::double precision casts force floating
        ' division.
        query &= "SUM(abs(icv.can_item_comprobante_venta) * (icv.imp_neto_item_comprobante_venta + icv.porc_desc_item_comprobante_venta * icv.imp_neto_item_comprobante_venta / 100::double precision) + abs(icv.can_item_comprobante_venta) * (icv.imp_neto_item_comprobante_venta + icv.porc_desc_item_comprobante_venta * icv.imp_neto_item_comprobante_venta / 100::double precision) * cv.porc_desc_comprobante_venta / 100::double precision) AS ""Neto"", "
        query &= "SUM((abs(icv.can_item_comprobante_venta) * (icv.imp_neto_item_comprobante_venta + icv.porc_desc_item_comprobante_venta * icv.imp_neto_item_comprobante_venta / 100::double precision) + abs(icv.can_item_comprobante_venta) * (icv.imp_neto_item_comprobante_venta + icv.porc_desc_item_comprobante_venta * icv.imp_neto_item_comprobante_venta / 100::double precision) * cv.porc_desc_comprobante_venta / 100::double precision) * icv.porc_iva_item_comprobante_venta / 100::double precision) AS ""ImporteIVA"" "
        query &= "FROM items_comprobantes_ventas icv, "
        query &= "comprobantes_ventas cv, "
        query &= "alicuotas_iva ai "
        query &= "WHERE icv.fk_id_comprobante_venta = cv.id_comprobante_venta "
        ' Rates are matched by value, so an item whose rate has no row in alicuotas_iva is left
        ' out of the result.
        query &= "AND icv.porc_iva_item_comprobante_venta = ai.imp_alicuota_iva "
        query &= "and icv.fk_id_comprobante_venta = " & idCV & " "
        query &= "GROUP BY icv.porc_iva_item_comprobante_venta, "
        query &= "ai.cod_alicuota_iva, "
        query &= "icv.fk_id_comprobante_venta "
        query &= "ORDER BY icv.porc_iva_item_comprobante_venta "

        Dim ds As DataSet

        ds = conPostgreSQL.consultas_DataSet(query)

        conPostgreSQL.closeConection()

        Return ds
    End Function

    Public Function getTributos_x_ComprobanteVenta_DataSet(ByVal idCV As Long) As DataSet
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT t.id_tributo AS ""ID"", "
        query &= "tt.cod_tributo_tipo AS ""Código"", "
        query &= "tt.des_tributo_tipo AS ""Tipo"", "
        query &= "t.des_tributo As ""Tributo"", "
        ' Here quantity keeps its sign, unlike the abs used in the VAT query.
        query &= "SUM(icv.can_item_comprobante_venta * icv.imp_int_item_comprobante_venta)  AS ""Importe"" "
        query &= "FROM tributos As t, "
        query &= "tributos_tipos As tt, "
        query &= "items_comprobantes_ventas As icv, "
        query &= "comprobantes_ventas cv "
        query &= "WHERE t.fk_id_tributo_tipo = tt.id_tributo_tipo "
        query &= "AND icv.fk_id_tributo = t.id_tributo "
        query &= "AND icv.fk_id_comprobante_venta = cv.id_comprobante_venta "
        query &= "AND icv.fk_id_comprobante_venta = " & idCV & " "
        query &= "GROUP BY t.id_tributo, "
        query &= "tt.cod_tributo_tipo, "
        query &= "tt.des_tributo_tipo, "
        query &= "t.des_tributo "
        query &= "ORDER BY tt.cod_tributo_tipo "

        Dim ds As DataSet

        ds = conPostgreSQL.consultas_DataSet(query)

        conPostgreSQL.closeConection()

        Return ds
    End Function

    ''' <summary>
    ''' Lists only types marked es_ctacte.
    ''' </summary>
    Public Function getTiposComprobantesVentas_DataSet() As DataSet
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT tcv.nro_comprobante_citiventas AS ""Número"", "
        query &= "tcv.des_tipo_comprobante_venta AS ""Comprobante"" "
        query &= "FROM Tipos_Comprobantes_Ventas AS tcv "
        query &= "WHERE tcv.es_ctacte = True "
        query &= "ORDER BY tcv.nro_comprobante_citiventas "

        Dim ds As DataSet

        ds = conPostgreSQL.consultas_DataSet(query)

        conPostgreSQL.closeConection()

        Return ds
    End Function

    ' Funciones básicas
    Public Function siguiente() As Boolean
        Return conPostgreSQL.Siguiente()
    End Function

    Public Function estaVacio() As Boolean
        Return conPostgreSQL.estaVacio()
    End Function

    Public Sub primero()
        conPostgreSQL.Primero()
    End Sub
    ' Fin: Funciones básicas

    Public Function CantidadRegistros() As Long
        Return conPostgreSQL.TotalFilas
    End Function

End Class
