Option Explicit On
Imports ClasesConexionFiscal

''' <summary>
''' Line items of sales invoices, and invoice totals built from them. Every query replaces the
''' shared conPostgreSQL, so the row getters read whichever query ran last.
''' </summary>
Public Class clsItems_Comprobantes_Ventas

    Dim query As String
    Private util As clsUtilidades = New clsUtilidades

    Function MaximoValor() As String

        conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()

        ' Highest id over all invoices, not just one. NULL when the table is empty.
        query = "SELECT MAX(id_item_comprobante_venta) AS id_item_comprobante_venta FROM Items_Comprobantes_Ventas"

        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()

        MaximoValor = conPostgreSQL.getCampo("id_item_comprobante_venta")

    End Function

    Function getItems_Comprobantes_Ventas_DataSet(ByVal idComprobanteVenta As Long) As DataSet

        conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        Try
            ' Quoted aliases keep case and accents. The DataSet columns are named exactly "Código",
            ' "Nomenclatura NCM" and so on.
            query = "SELECT icv.id_item_comprobante_venta AS """ & "ID" & """, "
            query = query & "icv.can_item_comprobante_venta AS """ & "Cantidad" & """, "
            query = query & "icv.porc_iva_item_comprobante_venta AS """ & "IVA" & """, "
            query = query & "icv.imp_neto_item_comprobante_venta AS """ & "Neto" & """, "
            query = query & "icv.imp_int_item_comprobante_venta AS """ & "ImpInt" & """, "
            query = query & "icv.porc_desc_item_comprobante_venta AS """ & "DescRec" & """, "


            ' Each lookup is a scalar subquery. PostgreSQL raises an error if an item links to more
            ' than one product or concept. COALESCE turns a missing link into ''.
            query = query & "COALESCE("
            query = query & "( SELECT con.des_concepto_venta "
            query = query & "FROM conceptos_x_items_comprobantes_ventas cxit, "
            query = query & "conceptos_ventas con "
            query = query & "WHERE icv.id_item_comprobante_venta = cxit.fk_id_item_comprobante_venta "
            query = query & "AND cxit.fk_id_concepto_venta = con.id_concepto_venta)"
            query = query & ",'') AS """ & "Concepto" & """, "

            query = query & "COALESCE("
            query = query & "(SELECT p.des_producto "
            query = query & "FROM productos_x_items_comprobantes_ventas picv, productos p "
            query = query & "WHERE icv.id_item_comprobante_venta = picv.fk_id_item_comprobante_venta "
            query = query & "AND picv.fk_id_producto = p.id_producto) "
            query = query & ",'') AS """ & "Detalle" & """, "

            query = query & "COALESCE("
            query = query & "(SELECT p.cod_producto "
            query = query & "FROM productos_x_items_comprobantes_ventas picv, productos p "
            query = query & "WHERE icv.id_item_comprobante_venta = picv.fk_id_item_comprobante_venta "
            query = query & "AND picv.fk_id_producto = p.id_producto) "
            query = query & ",'') AS """ & "Código" & """, "

            query = query & "COALESCE("
            query = query & "(SELECT pr.des_producto_rubro "
            query = query & "FROM productos_x_items_comprobantes_ventas picv, productos p, productos_rubros pr  "
            query = query & "WHERE icv.id_item_comprobante_venta = picv.fk_id_item_comprobante_venta "
            query = query & "AND p.fk_id_producto_rubro = pr.id_producto_rubro "
            query = query & "AND picv.fk_id_producto = p.id_producto) "
            query = query & ",'') AS """ & "Rubro" & """, "

            query = query & "COALESCE("
            query = query & "(SELECT pm.des_producto_marca "
            query = query & "FROM productos_x_items_comprobantes_ventas picv, productos p, productos_marcas pm "
            query = query & "WHERE icv.id_item_comprobante_venta = picv.fk_id_item_comprobante_venta "
            query = query & "AND p.fk_id_producto_marca = pm.id_producto_marca "
            query = query & "AND picv.fk_id_producto = p.id_producto) "
            query = query & ",'') AS """ & "Marca" & """, "

            query = query & "COALESCE("
            query = query & "(SELECT p.pre_producto "
            query = query & "FROM productos_x_items_comprobantes_ventas picv, productos p "
            query = query & "WHERE icv.id_item_comprobante_venta = picv.fk_id_item_comprobante_venta "
            query = query & "AND picv.fk_id_producto = p.id_producto) "
            query = query & ",'') AS """ & "Presentación" & """, "

            query = query & "COALESCE("
            query = query & "(SELECT p.nomenclatura_ncm "
            query = query & "FROM productos_x_items_comprobantes_ventas picv, productos p "
            query = query & "WHERE icv.id_item_comprobante_venta = picv.fk_id_item_comprobante_venta "
            query = query & "AND picv.fk_id_producto = p.id_producto) "
            query = query & ",'') AS """ & "Nomenclatura NCM" & """, "

            query = query & "COALESCE("
            query = query & "(SELECT pum.cod_producto_unidad_de_medida "
            query = query & "FROM productos_x_items_comprobantes_ventas picv, productos p, productos_unidades_de_medidas pum  "
            query = query & "WHERE icv.id_item_comprobante_venta = picv.fk_id_item_comprobante_venta "
            query = query & "AND p.fk_id_producto_unidad_de_medida = pum.id_producto_unidad_de_medida "
            query = query & "AND picv.fk_id_producto = p.id_producto) "
            query = query & ",'') AS """ & "CodUnidadMedida" & """, "

            ' There is no COALESCE, so CodIva is NULL when no alicuota has this rate. The rate is
            ' matched by value, so two alicuotas with the same rate make the query fail.
            query = query & "(SELECT ai.cod_alicuota_iva FROM alicuotas_iva AS ai "
            query = query & "WHERE ai.imp_alicuota_iva = icv.porc_iva_item_comprobante_venta) "
            query = query & "AS """ & "CodIva" & """ "

            query = query & "FROM Items_Comprobantes_Ventas AS icv "
            query = query & "WHERE icv.fk_id_comprobante_venta = " & idComprobanteVenta & " "

            getItems_Comprobantes_Ventas_DataSet = conPostgreSQL.consultas_DataSet(query)
        Finally
            conPostgreSQL.closeConection()
        End Try

    End Function

    ''' <summary>
    ''' Row getters read the current row of the last query on conPostgreSQL. siguiente, primero and
    ''' estaVacio move over that same result.
    ''' </summary>
    Function getid_item_comprobante_venta() As Long
        getid_item_comprobante_venta = conPostgreSQL.getCampo("id_item_comprobante_venta")
    End Function

    Function getcan_item_comprobante_venta() As Double
        getcan_item_comprobante_venta = conPostgreSQL.getCampo("can_item_comprobante_venta")
    End Function

    Function getimp_neto_item_comprobante_venta() As Double
        getimp_neto_item_comprobante_venta = conPostgreSQL.getCampo("imp_neto_item_comprobante_venta")
    End Function

    Function getporc_iva_item_comprobante_venta() As Double
        getporc_iva_item_comprobante_venta = conPostgreSQL.getCampo("porc_iva_item_comprobante_venta")
    End Function

    Function getimp_int_item_comprobante_venta() As Double
        getimp_int_item_comprobante_venta = conPostgreSQL.getCampo("imp_int_item_comprobante_venta")
    End Function

    Function getporc_desc_item_comprobante_venta() As Double
        getporc_desc_item_comprobante_venta = conPostgreSQL.getCampo("porc_desc_item_comprobante_venta")
    End Function


    Function siguiente() As Boolean
        siguiente = conPostgreSQL.Siguiente()
    End Function

    Function estaVacio() As Boolean
        estaVacio = conPostgreSQL.estaVacio()
    End Function

    Sub primero()
        Call conPostgreSQL.Primero
    End Sub

    Function CantidadRegistros() As Long
        CantidadRegistros = conPostgreSQL.TotalFilas
    End Function

    ''' <summary>
    ''' Per item, base = quantity × net. The item percentage of base is added, then the invoice
    ''' percentage of that result. Both percentages are added, so only a negative one reduces. Total
    ''' = sum of item nets + VAT at each item's rate + quantity × internal tax + perceptions.
    ''' Example: 2 × 100 = 200; item -10 gives 180; invoice 5 gives 189; VAT 21 adds 39.69; internal
    ''' 3 each adds 6; perceptions 10; total 244.69.
    ''' </summary>
    Function getImporteTotalComprobante(ByVal idComprobante As Long) As Double

        conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT SUM(((icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta) "
        query = query & "+ "
        query = query & "((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100)) "
        query = query & "+ "
        query = query & "(cv.porc_desc_comprobante_venta * ((icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta) + ((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100)) "
        query = query & "/ 100) )"

        query = query & "+ "
        query = query & "SUM(icv.porc_iva_item_comprobante_venta * "
        query = query & "(((icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta) + ((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100)) "
        query = query & "+ "
        query = query & "(cv.porc_desc_comprobante_venta * "
        query = query & "((icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta) + ((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100)) "
        query = query & "/ 100) ) "
        query = query & "/ 100) "

        query = query & "+ "
        query = query & "(SUM(icv.can_item_comprobante_venta * icv.imp_int_item_comprobante_venta)) "

        ' Perceptions are summed in a subquery, not joined. This way they are added once per
        ' invoice and not once per item.
        query = query & "+ "
        query = query & "Coalesce( "
        query = query & "(SELECT SUM(pcv.imp_percepcion) "
        query = query & "FROM percepciones_x_comprobantes_ventas AS pcv "
        query = query & "WHERE pcv.fk_id_comprobante_venta = cv.id_comprobante_venta) "
        query = query & ", 0 ) "

        query = query & " AS Importe "
        query = query & "FROM Items_Comprobantes_Ventas AS icv, "
        query = query & "Comprobantes_Ventas AS cv "
        query = query & "WHERE icv.fk_id_comprobante_venta = cv.id_comprobante_venta "
        query = query & "AND icv.fk_id_comprobante_venta = " & idComprobante & " "
        query = query & "AND cv.estado_comprobante_venta = 'activo' "
        ' An invoice with no items, or one not 'activo', returns no row at all.
        query = query & "GROUP BY cv.id_comprobante_venta "

        conPostgreSQL.consultas(query)

        getImporteTotalComprobante = conPostgreSQL.getCampo("Importe")

        conPostgreSQL.closeConection()
    End Function

    Function getImporteTotalNoGravado(ByVal idComprobante As Long) As Double

        conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT SUM( "
        query = query & "(icv.can_item_comprobante_venta * icv.imp_int_item_comprobante_venta) "
        query = query & ") "
        query = query & " AS Importe "
        query = query & "FROM Items_Comprobantes_Ventas AS icv, "
        query = query & "Comprobantes_Ventas AS cv "
        query = query & "WHERE icv.fk_id_comprobante_venta = cv.id_comprobante_venta "
        query = query & "AND icv.fk_id_comprobante_venta = " & idComprobante & " "
        query = query & "AND cv.estado_comprobante_venta = 'activo' "
        ' Items are split by fk_id_tributo: 0 here, above 0 in getImporteTotalTributos. Items with
        ' a NULL or negative fk_id_tributo fall in neither. getImporteTotalComprobante still
        ' counts their internal tax.
        query = query & "AND icv.fk_id_tributo = 0 "

        conPostgreSQL.consultas(query)

        ' SUM with no GROUP BY returns one row holding NULL when no item matches.
        ' obtenerNumeroNoNulo receives that NULL.
        getImporteTotalNoGravado = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("Importe"))

        conPostgreSQL.closeConection()
    End Function

    Function getImporteTotalTributos(ByVal idComprobante As Long) As Double

        conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT SUM( "
        query = query & "(icv.can_item_comprobante_venta * icv.imp_int_item_comprobante_venta) "
        query = query & ") "
        query = query & " AS Importe "
        query = query & "FROM Items_Comprobantes_Ventas AS icv, "
        query = query & "Comprobantes_Ventas AS cv "
        query = query & "WHERE icv.fk_id_comprobante_venta = cv.id_comprobante_venta "
        query = query & "AND icv.fk_id_comprobante_venta = " & idComprobante & " "
        query = query & "AND cv.estado_comprobante_venta = 'activo' "
        query = query & "AND icv.fk_id_tributo > 0 "

        conPostgreSQL.consultas(query)

        getImporteTotalTributos = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("Importe"))

        conPostgreSQL.closeConection()
    End Function

    Function getImporteTotalIVA(ByVal idComprobante As Long) As Double

        conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()

        ' Each item's own VAT rate applies to its net after both percentages.
        query = "SELECT "
        query = query & "SUM(icv.porc_iva_item_comprobante_venta * "
        query = query & "(((icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta) + ((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100)) "
        query = query & "+ "
        query = query & "(cv.porc_desc_comprobante_venta * "
        query = query & "((icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta) + ((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100)) "
        query = query & "/ 100) ) "
        query = query & "/ 100)           "
        query = query & " AS Importe "
        query = query & "FROM Items_Comprobantes_Ventas AS icv, "
        query = query & "Comprobantes_Ventas AS cv "
        query = query & "WHERE icv.fk_id_comprobante_venta = cv.id_comprobante_venta "
        query = query & "AND icv.fk_id_comprobante_venta = " & idComprobante & " "
        query = query & "AND cv.estado_comprobante_venta = 'activo' "

        conPostgreSQL.consultas(query)

        ' SUM with no GROUP BY gives NULL here when the invoice has no active items.
        getImporteTotalIVA = conPostgreSQL.getCampo("Importe")

        conPostgreSQL.closeConection()
    End Function

    Function getImporteNetoComprobante(ByVal idComprobante As Long) As Double

        conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()

        ' Same net as the first term of getImporteTotalComprobante. Change both together.
        query = "SELECT "
        query = query & "SUM(((icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta) + ((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100)) "
        query = query & "+ "
        query = query & "(cv.porc_desc_comprobante_venta * "
        query = query & "((icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta) + ((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100)) "
        query = query & "/ 100) ) "
        query = query & " AS Importe "
        query = query & "FROM Items_Comprobantes_Ventas AS icv, "
        query = query & "Comprobantes_Ventas AS cv "
        query = query & "WHERE icv.fk_id_comprobante_venta = cv.id_comprobante_venta "
        query = query & "AND icv.fk_id_comprobante_venta = " & idComprobante & " "
        query = query & "AND cv.estado_comprobante_venta = 'activo' "

        conPostgreSQL.consultas(query)

        getImporteNetoComprobante = conPostgreSQL.getCampo("Importe")

        conPostgreSQL.closeConection()
    End Function

End Class
