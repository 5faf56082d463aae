Option Explicit On
Imports ClasesConexionFiscal

''' <summary>
''' Line items of sales delivery notes. The row getters read from the last query on the shared
''' conPostgreSQL.
''' </summary>
Public Class clsItems_Remitos_Ventas

    Dim query As String

    Function MaximoValor() As String

        conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()

        ' Highest id across all delivery notes. NULL when the table is empty.
        query = "SELECT MAX(id_item_remito_venta) AS id_item_remito_venta FROM Items_Remitos_Ventas"

        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()

        MaximoValor = conPostgreSQL.getCampo("id_item_remito_venta")

    End Function


    Function getItems_Remitos_Ventas_DataSet(ByVal idRemitoVenta As Long) As DataSet

        conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()

        ' Quoted aliases keep the exact case of the DataSet column names.
        query = "SELECT irv.id_item_remito_venta AS """ & "ID" & """, "
        query = query & "irv.can_item_remito_venta AS """ & "Cantidad" & """, "

        ' Detalle joins the product description and the concept description with nothing between
        ' them. A missing link adds '' through COALESCE. Each subquery must return at most one
        ' row, or PostgreSQL raises an error.
        query = query & "COALESCE("
        query = query & "(SELECT a.des_producto "
        query = query & "FROM productos_x_items_remitos_ventas airv, productos a "
        query = query & "WHERE irv.id_item_remito_venta = airv.fk_id_item_remito_venta "
        query = query & "AND airv.fk_id_producto = a.id_producto) "
        query = query & ",'') "

        query = query & "|| '' || "

        query = query & "COALESCE("
        query = query & "( SELECT con.des_concepto_venta "
        query = query & "FROM conceptos_x_items_remitos_ventas cxit, "
        query = query & "conceptos_ventas con "
        query = query & "WHERE irv.id_item_remito_venta = cxit.fk_id_item_remito_venta "
        query = query & "AND cxit.fk_id_concepto_venta = con.id_concepto_venta)"
        query = query & ",'') "
        query = query & "AS """ & "Detalle" & """  "

        query = query & "FROM Items_Remitos_Ventas AS irv "
        query = query & "WHERE irv.fk_id_remito_venta = " & idRemitoVenta & " "

        getItems_Remitos_Ventas_DataSet = conPostgreSQL.consultas_DataSet(query)

        conPostgreSQL.closeConection()

    End Function

    Function getid_item_remito_venta() As Long
        getid_item_remito_venta = conPostgreSQL.getCampo("id_item_remito_venta")
    End Function

    Function getcan_item_remito_venta() As Double
        getcan_item_remito_venta = conPostgreSQL.getCampo("can_item_remito_venta")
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

End Class
