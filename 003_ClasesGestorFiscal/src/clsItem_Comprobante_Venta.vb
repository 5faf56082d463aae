Imports ClasesConexionFiscal

''' <summary>
''' Holds one sales invoice line item. All fields are kept as strings and converted only when saved
''' or read back.
''' </summary>
Public Class clsItem_Comprobante_Venta

    Dim util As New clsUtilidades
    
    Dim MensajedeError As String
    Dim query As String
    
    Dim v_id_item_comprobante_venta As String
    Dim v_can_item_comprobante_venta As String
    Dim v_imp_neto_item_comprobante_venta As String
    Dim v_porc_iva_item_comprobante_venta As String
    Dim v_imp_int_item_comprobante_venta As String
    Dim v_porc_desc_item_comprobante_venta As String
    Dim v_fk_id_comprobante_venta As String
    Dim v_fk_id_cuenta_imputacion_item_venta As String
    Dim v_des_cuenta_imputacion_item_venta As String

    ' Propiedades utilizadas para almacenar algunos calculos realizados en el Item
    ' No hay set porque son propiedades de solo Lectura
    Dim v_importeNeto As Double
    Dim v_importeIVA As Double
    Dim v_importeDescuentoRecargoGeneral As Double
    Dim v_importeImpuestosInternos As Double
    Dim v_importeTotal As Double

    Sub nuevoItem_Comprobante_Venta()

        v_id_item_comprobante_venta = ""
        v_can_item_comprobante_venta = ""
        v_imp_neto_item_comprobante_venta = ""
        v_imp_int_item_comprobante_venta = ""
        v_fk_id_comprobante_venta = ""
        v_fk_id_cuenta_imputacion_item_venta = ""
        v_porc_iva_item_comprobante_venta = ""
        v_porc_desc_item_comprobante_venta = ""
        v_des_cuenta_imputacion_item_venta = ""

    End Sub

    ''' <summary>
    ''' The string fields are converted here. An empty or non-numeric value, which is the state
    ''' after nuevoItem_Comprobante_Venta, raises InvalidCastException before insercion is reached.
    ''' </summary>
    Function guardarItem_Comprobante_Venta() As Boolean

        conPostgreSQL = New clsConectarPostgreSQL()

        conPostgreSQL.openConection()
        Try
            ' id_item_comprobante_venta is not in the column list, so the table's default supplies it.
            query = "INSERT INTO Items_Comprobantes_Ventas "
            query = query + "(can_item_comprobante_venta, "
            query = query + "porc_iva_item_comprobante_venta, "
            query = query + "imp_neto_item_comprobante_venta, "
            query = query + "imp_int_item_comprobante_venta, "
            query = query + "porc_desc_item_comprobante_venta, "
            query = query + "fk_id_comprobante_venta, "
            query = query + "fk_id_cuenta_imputacion_item_venta) "
            ' The values must stay in the same order as the column list above.
            query = query + "VALUES (" & CDbl(v_can_item_comprobante_venta).ToString(Globalization.CultureInfo.InvariantCulture) & ", "
            query = query + "" & CDbl(v_porc_iva_item_comprobante_venta).ToString(Globalization.CultureInfo.InvariantCulture) & ", "
            query = query + "" & CDbl(v_imp_neto_item_comprobante_venta).ToString(Globalization.CultureInfo.InvariantCulture) & ", "
            query = query + "" & CDbl(v_imp_int_item_comprobante_venta).ToString(Globalization.CultureInfo.InvariantCulture) & ", "
            query = query + "" & CDbl(v_porc_desc_item_comprobante_venta).ToString(Globalization.CultureInfo.InvariantCulture) & ", "
            query = query + "" & CLng(v_fk_id_comprobante_venta) & ", "
            query = query + "" & CLng(v_fk_id_cuenta_imputacion_item_venta) & ") "

            guardarItem_Comprobante_Venta = conPostgreSQL.insercion(query)
        Finally
            conPostgreSQL.closeConection()
        End Try

    End Function

    Function getMensajedeError() As String

        getMensajedeError = MensajedeError

    End Function
    Sub limpiarMensajedeError()

        MensajedeError = ""

    End Sub

    Sub setimp_neto_item_comprobante_venta(ByVal imp_neto_item_comprobante_venta As String)
        v_imp_neto_item_comprobante_venta = imp_neto_item_comprobante_venta
    End Sub
    Sub setimp_int_item_comprobante_venta(ByVal imp_int_item_comprobante_venta As String)
        v_imp_int_item_comprobante_venta = imp_int_item_comprobante_venta
    End Sub
    Sub setporc_desc_item_comprobante_venta(ByVal porc_desc_item_comprobante_venta As String)
        v_porc_desc_item_comprobante_venta = porc_desc_item_comprobante_venta
    End Sub
    Sub setcan_item_comprobante_venta(ByVal can_item_comprobante_venta As String)
        v_can_item_comprobante_venta = can_item_comprobante_venta
    End Sub
    Sub setfk_id_comprobante_venta(ByVal fk_id_comprobante_venta As String)
        v_fk_id_comprobante_venta = fk_id_comprobante_venta
    End Sub
    Sub setfk_id_cuenta_imputacion_item_venta(ByVal fk_id_cuenta_imputacion_item_venta As String)
        v_fk_id_cuenta_imputacion_item_venta = fk_id_cuenta_imputacion_item_venta
    End Sub
    Sub setporc_iva_item_comprobante_venta(ByVal porc_iva_item_comprobante_venta As String)
        v_porc_iva_item_comprobante_venta = porc_iva_item_comprobante_venta
    End Sub

    ''' <summary>
    ''' This is an inner join with the imputation account table, so an item whose account row does
    ''' not exist returns no row.
    ''' </summary>
    Sub getItem_Comprobante_Venta(ByVal id_item_comprobante_venta As Long)

        conPostgreSQL = New clsConectarPostgreSQL()

        conPostgreSQL.openConection()

        query = "SELECT icv.id_item_comprobante_venta, "
        query = query + "icv.can_item_comprobante_venta, "
        query = query + "icv.porc_iva_item_comprobante_venta, "
        query = query + "icv.imp_neto_item_comprobante_venta, "
        query = query + "icv.imp_int_item_comprobante_venta, "
        query = query + "icv.porc_desc_item_comprobante_venta, "
        query = query + "icv.fk_id_comprobante_venta, "
        query = query + "icv.fk_id_cuenta_imputacion_item_venta, "
        query = query + "ciiv.des_cuenta_imputacion_item_venta "
        query = query + "FROM Items_Comprobantes_Ventas AS icv, "
        query = query + "Cuentas_Imputacion_Items_Ventas AS ciiv "
        query = query + "WHERE icv.fk_id_cuenta_imputacion_item_venta = ciiv.id_cuenta_imputacion_item_venta "
        query = query + "AND icv.id_item_comprobante_venta = " & id_item_comprobante_venta & " "

        conPostgreSQL.consultas(query)

        ' The fields are read after closeConection, so this order depends on consultas keeping the
        ' rows in conPostgreSQL.
        conPostgreSQL.closeConection()

        v_id_item_comprobante_venta = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_item_comprobante_venta"))
        v_can_item_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("can_item_comprobante_venta"))
        v_imp_neto_item_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("imp_neto_item_comprobante_venta"))
        v_porc_iva_item_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("porc_iva_item_comprobante_venta"))
        v_imp_int_item_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("imp_int_item_comprobante_venta"))
        v_porc_desc_item_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("porc_desc_item_comprobante_venta"))
        v_fk_id_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_comprobante_venta"))
        v_fk_id_cuenta_imputacion_item_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_cuenta_imputacion_item_venta"))
        v_des_cuenta_imputacion_item_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("des_cuenta_imputacion_item_venta"))

    End Sub

    ''' <summary>
    ''' Returns SUM(item totals) + SUM(ABS(item total) * invoice general % / 100). Per item: base =
    ''' quantity * net price, plus base * item % / 100, plus IVA % of that subtotal, plus quantity *
    ''' internal tax. Example: quantity 2, net 100, item % -10, IVA 21, internal 5 gives 200, 180,
    ''' 37.8 and 10, so the item total is 227.8. A general % of -5 then yields 227.8 - 11.39 =
    ''' 216.41.
    ''' </summary>
    Function getImporteTotalComprobante(ByVal idComprobante As Long) As Double
        conPostgreSQL = New clsConectarPostgreSQL()

        conPostgreSQL.openConection()

        query = "SELECT SUM( "
        query = query & "(icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta) "
        query = query & "+ "
        ' The item percentage is added, so a discount must be stored as a negative value and a
        ' surcharge as a positive one.
        query = query & "((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100) "
        query = query & "+ "
        query = query & "((icv.porc_iva_item_comprobante_venta * ((icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)+((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100))) / 100) "
        query = query & "+ "
        query = query & "(icv.can_item_comprobante_venta * icv.imp_int_item_comprobante_venta) "
        query = query & ") "
        query = query & " + "
        query = query & "SUM( "
        ' ABS makes the sign of the general adjustment follow only cv.porc_desc_comprobante_venta,
        ' even for items with negative totals.
        query = query & "ABS( "
        query = query & "( "
        query = query & "(icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta) "
        query = query & "+ "
        query = query & "((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100) "
        query = query & "+ "
        query = query & "((icv.porc_iva_item_comprobante_venta * ((icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)+((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100))) / 100) "
        query = query & "+ "
        query = query & "(icv.can_item_comprobante_venta * icv.imp_int_item_comprobante_venta) "
        query = query & ") "
        query = query & ") "
        ' The join repeats the invoice row for every item, so the general percentage is applied to
        ' each item before summing.
        query = query & "* cv.porc_desc_comprobante_venta /100 "
        query = query & ") "
        query = query & " AS Importe "
        query = query & "FROM Items_Comprobantes_Ventas AS icv, "
        query = query & "Comprobantes_Ventas AS cv "
        query = query & "WHERE icv.fk_id_comprobante_venta = cv.id_comprobante_venta "
        query = query & "AND icv.fk_id_comprobante_venta = " & idComprobante & " "
        ' Only invoices in state 'activo' count. With no matching rows both SUMs are NULL.
        query = query & "AND cv.estado_comprobante_venta = 'activo' "

        conPostgreSQL.consultas(query)

        ' Here the value is read before the connection is closed.
        getImporteTotalComprobante = conPostgreSQL.getCampo("Importe")

        conPostgreSQL.closeConection()

    End Function

    ''' <summary>
    ''' Applies the general percentage only to the net amount after the item adjustment, leaving out
    ''' IVA and internal taxes. Using the example above, -5% of 180 gives -9, while the general
    ''' adjustment inside getImporteTotalComprobante gives -11.39.
    ''' </summary>
    Function getImporteDescuentoTotalComprobante(ByVal idComprobante As Long) As Double

        conPostgreSQL = New clsConectarPostgreSQL()

        conPostgreSQL.openConection()

        query = "SELECT "
        query = query & "SUM( "
        query = query & "ABS( "
        query = query & "( "
        query = query & "(icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta) "
        query = query & "+ "
        query = query & "((icv.porc_desc_item_comprobante_venta * (icv.can_item_comprobante_venta * icv.imp_neto_item_comprobante_venta)) / 100) "
        query = query & ") "
        query = query & ") "
        query = query & "* cv.porc_desc_comprobante_venta /100 "
        query = query & ") "
        query = query & " AS Importe "
        query = query & "FROM Items_Comprobantes_Ventas AS icv, "
        query = query & "Comprobantes_Ventas AS cv "
        query = query & "WHERE icv.fk_id_comprobante_venta = cv.id_comprobante_venta "
        query = query & "AND icv.fk_id_comprobante_venta = " & idComprobante & " "
        query = query & "AND cv.estado_comprobante_venta = 'activo' "

        conPostgreSQL.consultas(query)

        getImporteDescuentoTotalComprobante = conPostgreSQL.getCampo("Importe")

        conPostgreSQL.closeConection()

    End Function

    ''' <summary>
    ''' These getters convert the stored strings. Calling one before loading or setting the value
    ''' raises InvalidCastException on the empty string.
    ''' </summary>
    Function getid_item_comprobante_venta() As Long
        getid_item_comprobante_venta = v_id_item_comprobante_venta
    End Function
    Function getimp_neto_item_comprobante_venta() As Double
        getimp_neto_item_comprobante_venta = v_imp_neto_item_comprobante_venta
    End Function
    Function getcan_item_comprobante_venta() As Double
        getcan_item_comprobante_venta = v_can_item_comprobante_venta
    End Function
    Function getimp_int_item_comprobante_venta() As Double
        getimp_int_item_comprobante_venta = v_imp_int_item_comprobante_venta
    End Function
    Function getporc_desc_item_comprobante_venta() As Double
        getporc_desc_item_comprobante_venta = v_porc_desc_item_comprobante_venta
    End Function
    Function getporc_iva_item_comprobante_venta() As Double
        getporc_iva_item_comprobante_venta = v_porc_iva_item_comprobante_venta
    End Function
    Function getfk_id_comprobante_venta() As Long
        getfk_id_comprobante_venta = v_fk_id_comprobante_venta
    End Function
    Function getfk_id_cuenta_imputacion_item_venta() As Long
        getfk_id_cuenta_imputacion_item_venta = v_fk_id_cuenta_imputacion_item_venta
    End Function
    Function getdes_cuenta_imputacion_item_venta() As String
        getdes_cuenta_imputacion_item_venta = v_des_cuenta_imputacion_item_venta
    End Function

    ' Funciones que devuelven las propiedades que fueron calculadas por el Item
    Function getimporteNeto() As Double
        getimporteNeto = v_importeNeto
    End Function
    Function getimporteIVA() As Double
        getimporteIVA = v_importeIVA
    End Function
    Function getimporteImpuestosInternos() As Double
        getimporteImpuestosInternos = v_importeImpuestosInternos
    End Function
    Function getimporteTotal() As Double
        getimporteTotal = v_importeTotal
    End Function

    ''' <summary>
    ''' Any single referencing item makes this True. All matching rows are fetched only to test for
    ''' emptiness.
    ''' </summary>
    Function existeCuentaImputacion_en_Item(ByVal idCuentaImputacion As Long) As Boolean

        conPostgreSQL = New clsConectarPostgreSQL()

        conPostgreSQL.openConection()

        query = "SELECT * "
        query = query + "FROM Items_Comprobantes_Ventas "
        query = query + "WHERE (fk_id_cuenta_imputacion_item_venta = " & idCuentaImputacion & ") "

        conPostgreSQL.consultas(query)

        If conPostgreSQL.estaVacio() = True Then
            existeCuentaImputacion_en_Item = False
        Else
            existeCuentaImputacion_en_Item = True
        End If

        conPostgreSQL.closeConection()

    End Function

    ''' <summary>
    ''' Deletes every item of the invoice. Returns the result of eliminacion even when no row
    ''' matched.
    ''' </summary>
    Function eliminarItem_Comprobante_Venta_x_idComprobanteVenta(ByVal idComprobanteVenta As Long) As Boolean

        conPostgreSQL = New clsConectarPostgreSQL()

        conPostgreSQL.openConection()

        query = "DELETE "
        query = query + "FROM Items_Comprobantes_Ventas "
        query = query + "WHERE (fk_id_comprobante_venta = " & idComprobanteVenta & ") "

        eliminarItem_Comprobante_Venta_x_idComprobanteVenta = conPostgreSQL.eliminacion(query)

        conPostgreSQL.closeConection()

    End Function

End Class
