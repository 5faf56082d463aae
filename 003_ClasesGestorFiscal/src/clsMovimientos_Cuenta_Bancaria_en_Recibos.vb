Imports ClasesConexionFiscal

Public Class clsMovimientos_Cuenta_Bancaria_en_Recibos
    
    Dim query As String
    Dim util As New clsUtilidades

    ''' <summary>
    ''' MAX returns NULL on an empty table. The value is read after the connection is closed.
    ''' </summary>
    Function MaximoValor() As String

        conPostgreSQL = New clsConectarPostgreSQL()

        conPostgreSQL.openConection()

        query = "SELECT MAX(id_movimiento_cuenta_bancaria_en_recibo) AS idMovimiento_cuenta_bancaria_en_recibo FROM Movimientos_Cuenta_Bancaria_en_Recibos"

        conPostgreSQL.consultas(query)

        conPostgreSQL.closeConection()

        MaximoValor = conPostgreSQL.getCampo("idMovimiento_cuenta_bancaria_en_recibo")

    End Function

    ''' <summary>
    ''' Returns every bank movement link recorded for one receipt.
    ''' </summary>
    Function getMovimientos_Cuenta_Bancaria_en_Recibos_idRecibo_Dataset(ByVal idRecibo As Long) As DataSet

        conPostgreSQL = New clsConectarPostgreSQL()

        conPostgreSQL.openConection()

        query = "SELECT mcbr.id_movimiento_cuenta_bancaria_en_recibo, "
        query = query + "mcbr.fk_id_caja, "
        query = query + "mcbr.fk_id_recibo, "
        query = query + "mcbr.fk_id_movimiento_cuenta_bancaria "
        query = query + "FROM Movimientos_Cuenta_Bancaria_en_Recibos AS mcbr "
        query = query + "WHERE mcbr.fk_id_recibo = " & idRecibo & " "

        getMovimientos_Cuenta_Bancaria_en_Recibos_idRecibo_Dataset = conPostgreSQL.consultas_DataSet(query)

        conPostgreSQL.closeConection()

    End Function

    ' Devuelve la suma del importe de todos los movimientos de cuentas bancarias
    ' que fueron realizados en recibos
    ' el parametro FiltroIDCaja se utiliza para filtrar los datos
    ' en caso de que exista
    Function traerImporte_Movimientos_Cuenta_Bancaria_en_Recibos(Optional ByVal fechaDesde As String = "", _
                                                       Optional ByVal fechaHasta As String = "", _
                                                       Optional ByVal FiltroIDCaja As Long = 0) As Double

        conPostgreSQL = New clsConectarPostgreSQL()

        conPostgreSQL.openConection()
        Try
            query = "SELECT SUM(mcb.imp_movimiento_cuenta_bancaria) AS ""Importe"" "
            query = query + "FROM Movimientos_Cuenta_Bancaria_en_Recibos AS mcbr, "
            query = query + "Movimientos_Cuentas_Bancarias AS mcb, "
            query = query + "Recibos AS r "
            query = query + "WHERE mcbr.fk_id_recibo = r.id_recibo "
            query = query + "AND mcbr.fk_id_movimiento_cuenta_bancaria = mcb.id_movimiento_cuenta_bancaria "

            ' Las siguientes 2 lineas se utilizan para el caso en el que se trate de 
            ' filtrar por ID
            If FiltroIDCaja <> 0 Then
                query = query + "AND mcbr.fk_id_caja = " & FiltroIDCaja & " "
            End If

            ' La siguiente condicion es para impedir un error
            ' Cuando las 2 variables son "" significa que pueden filtrarse por cualquier
            ' fecha
            ' Si no esta esta condicion puede dar error porque puede llegar a comparar
            ' un "" con una fecha
            If fechaDesde <> "" And fechaHasta <> "" Then

                ' La siguiente linea sirve para poner la fecha en el formato yyyy-mm-dd
                fechaDesde = Format(CDate(fechaDesde), "yyyy-MM-dd") & " 00:00:00"
                fechaHasta = Format(CDate(fechaHasta), "yyyy-MM-dd") & " 23:59:59"

                query = query + "AND (r.fec_recibo BETWEEN '" & fechaDesde & "' AND '" & fechaHasta & "') "

            End If

            conPostgreSQL.consultas(query)

            ' An aggregate without GROUP BY always yields one row, with NULL when nothing matches.
            If conPostgreSQL.estaVacio() = False Then
                traerImporte_Movimientos_Cuenta_Bancaria_en_Recibos = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("Importe"))
            Else
                traerImporte_Movimientos_Cuenta_Bancaria_en_Recibos = 0
            End If
        Finally
            conPostgreSQL.closeConection()
        End Try

    End Function

    ' Devuelve un Dataset con el resumen de movimientos de cuentas bancarias realizados
    ' en recibos
    ' el parametro FiltroIDCaja se utiliza para filtrar los datos
    ' en caso de que exista
    Function getMovimientos_Cuenta_Bancaria_en_Recibos_Dataset(Optional ByVal fechaDesde As String = "", _
                                                               Optional ByVal fechaHasta As String = "", _
                                                               Optional ByVal FiltroIDCaja As Long = 0) As DataSet

        conPostgreSQL = New clsConectarPostgreSQL()

        conPostgreSQL.openConection()
        Try
            query = "SELECT mcbr.id_movimiento_cuenta_bancaria_en_recibo AS ""ID"", "
            query = query + "r.fec_recibo AS ""Fecha"", "
            query = query + "c.raz_soc_cliente AS ""Cliente"", "
            query = query + "cb.tipo_cuenta_bancaria "
            ' In PostgreSQL, || with any NULL part makes the whole Detalle NULL.
            query = query + "|| ' Bco.: ' || "
            query = query + "b.des_banco "
            query = query + "|| ' ' || "
            query = query + "cb.nro_cuenta_bancaria "
            query = query + "|| ' ' || "
            query = query + "mcb.nro_movimiento_cuenta_bancaria AS ""Detalle"", "
            query = query + "mcb.imp_movimiento_cuenta_bancaria AS ""Importe"", "
            ' Transferir is always False in the returned rows.
            query = query + "False AS ""Transferir"" "
            query = query + "FROM Movimientos_Cuenta_Bancaria_en_Recibos AS mcbr, "
            query = query + "Movimientos_Cuentas_Bancarias AS mcb, "
            query = query + "Recibos AS r, "
            query = query + "Bancos AS b, "
            query = query + "Cuentas_Bancarias AS cb, "
            query = query + "Clientes AS c "
            ' These are inner joins, so a movement whose account, bank or client row is missing is
            ' left out of this list. traerImporte joins only receipts and movements, so its sum can
            ' include rows that this list omits.
            query = query + "WHERE mcbr.fk_id_recibo = r.id_recibo "
            query = query + "AND mcbr.fk_id_movimiento_cuenta_bancaria = mcb.id_movimiento_cuenta_bancaria "
            query = query + "AND mcb.fk_id_cuenta_bancaria = cb.id_cuenta_bancaria "
            query = query + "AND r.fk_id_cliente = c.id_cliente "
            query = query + "AND cb.fk_id_banco = b.id_banco "

            ' Las siguientes 2 lineas se utilizan para el caso en el que se trate de 
            ' filtrar por ID
            If FiltroIDCaja <> 0 Then
                query = query + "AND mcbr.fk_id_caja = " & FiltroIDCaja & " "
            End If

            ' La siguiente condicion es para impedir un error
            ' Cuando las 2 variables son "" significa que pueden filtrarse por cualquier
            ' fecha
            ' Si no esta esta condicion puede dar error porque puede llegar a comparar
            ' un "" con una fecha
            If fechaDesde <> "" And fechaHasta <> "" Then

                ' La siguiente linea sirve para poner la fecha en el formato yyyy-mm-dd
                fechaDesde = Format(CDate(fechaDesde), "yyyy-MM-dd") & " 00:00:00"
                fechaHasta = Format(CDate(fechaHasta), "yyyy-MM-dd") & " 23:59:59"

                query = query + "AND (r.fec_recibo BETWEEN '" & fechaDesde & "' AND '" & fechaHasta & "') "

            End If

            query = query + "ORDER BY r.fec_recibo "

            getMovimientos_Cuenta_Bancaria_en_Recibos_Dataset = conPostgreSQL.consultas_DataSet(query)
        Finally
            conPostgreSQL.closeConection()
        End Try

    End Function

    ''' <summary>
    ''' These helpers act on whatever query last ran through conPostgreSQL in any method, not on a
    ''' query owned by this class.
    ''' </summary>
    Function getid_movimiento_cuenta_bancaria_en_recibo() As Long
        getid_movimiento_cuenta_bancaria_en_recibo = conPostgreSQL.getCampo("id_movimiento_cuenta_bancaria_en_recibo")
    End Function

    Function siguiente() As Boolean
        siguiente = conPostgreSQL.Siguiente()
    End Function

    Function estaVacio() As Boolean
        estaVacio = conPostgreSQL.estaVacio()
    End Function

    Sub primero()
        conPostgreSQL.Primero()
    End Sub

    Function CantidadRegistros() As Long
        CantidadRegistros = conPostgreSQL.TotalFilas
    End Function

End Class
