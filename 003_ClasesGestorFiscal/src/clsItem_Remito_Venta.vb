Imports ClasesConexionFiscal

''' <summary>
''' One delivery note line item: only a quantity and its parent delivery note.
''' </summary>
Public Class clsItem_Remito_Venta

    Dim util As New clsUtilidades

    Dim MensajedeError As String
    Dim query As String

    Dim v_id_item_remito_venta As String
    Dim v_can_item_remito_venta As String
    Dim v_fk_id_remito_venta As String

    Sub nuevoItem_Remito_Venta()
        v_id_item_remito_venta = ""
        v_can_item_remito_venta = ""
        v_fk_id_remito_venta = ""
    End Sub

    ''' <summary>
    ''' Both fields are converted here. An empty or non-numeric string, which is what
    ''' nuevoItem_Remito_Venta leaves, raises InvalidCastException.
    ''' </summary>
    Function guardarItem_Remito_Venta() As Boolean

        conPostgreSQL = New clsConectarPostgreSQL()

        conPostgreSQL.openConection()
        Try
            ' id_item_remito_venta is left to the table's default.
            query = "INSERT INTO Items_Remitos_Ventas "
            query = query + "(can_item_remito_venta, "
            query = query + "fk_id_remito_venta) "
            query = query + "VALUES (" & CDbl(v_can_item_remito_venta).ToString(Globalization.CultureInfo.InvariantCulture) & ", "
            query = query + "" & CLng(v_fk_id_remito_venta) & ") "

            guardarItem_Remito_Venta = conPostgreSQL.insercion(query)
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

    Sub setcan_item_remito_venta(ByVal can_item_remito_venta As String)
        v_can_item_remito_venta = can_item_remito_venta
    End Sub

    Sub setfk_id_remito_venta(ByVal fk_id_remito_venta As String)
        v_fk_id_remito_venta = fk_id_remito_venta
    End Sub

    Sub getItem_Remito_Venta(ByVal id_item_remito_venta As Long)

        conPostgreSQL = New clsConectarPostgreSQL()

        conPostgreSQL.openConection()

        query = "SELECT irv.id_item_remito_venta, "
        query = query + "irv.can_item_remito_venta, "
        query = query + "irv.fk_id_remito_venta "
        query = query + "FROM Items_Remitos_Ventas AS irv "
        query = query + "WHERE irv.id_item_remito_venta = " & id_item_remito_venta & " "

        conPostgreSQL.consultas(query)

        ' The fields are read after the connection is closed, relying on consultas keeping the
        ' rows.
        conPostgreSQL.closeConection()

        v_id_item_remito_venta = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_item_remito_venta"))
        v_can_item_remito_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("can_item_remito_venta"))
        v_fk_id_remito_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_remito_venta"))

    End Sub

    ''' <summary>
    ''' These getters convert the strings, so calling one before a load or set throws on "".
    ''' </summary>
    Function getid_item_remito_venta() As Long
        getid_item_remito_venta = v_id_item_remito_venta
    End Function
    Function getcan_item_remito_venta() As Double
        getcan_item_remito_venta = v_can_item_remito_venta
    End Function
    Function getfk_id_remito_venta() As Long
        getfk_id_remito_venta = v_fk_id_remito_venta
    End Function

    ''' <summary>
    ''' Removes all items of the delivery note, not just one.
    ''' </summary>
    Function eliminarItem_Remito_Venta_x_idRemitoVenta(ByVal idRemitoVenta As Long) As Boolean

        conPostgreSQL = New clsConectarPostgreSQL()

        conPostgreSQL.openConection()

        query = "DELETE "
        query = query + "FROM Items_Remitos_Ventas "
        query = query + "WHERE (fk_id_remito_venta = " & idRemitoVenta & ") "

        eliminarItem_Remito_Venta_x_idRemitoVenta = conPostgreSQL.eliminacion(query)

        conPostgreSQL.closeConection()

    End Function

End Class
