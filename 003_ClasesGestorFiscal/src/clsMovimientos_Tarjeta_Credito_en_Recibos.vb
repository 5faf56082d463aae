Imports ClasesConexionFiscal.clsConectarPostgreSQL
''' <summary>
''' Reads card payments linked to receipts. conPostgreSQL is not a field of this class: every query
''' below replaces it, so siguiente, primero, estaVacio and the getters read whatever query ran
''' last.
''' </summary>
Public Class clsMovimientos_Tarjeta_Credito_en_Recibos

    Private query As String
    Private util As clsUtilidades

    Public Sub New()
        util = New clsUtilidades
    End Sub

    ''' <summary>
    ''' The field is read after closeConection, so getCampo works on rows kept in memory. An empty
    ''' table still gives one row, holding NULL.
    ''' </summary>
    Public Function MaximoValor() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT MAX(id_movimiento_tarjeta_credito_en_recibo) AS idMovimiento_tarjeta_credito_en_recibo FROM Movimientos_Tarjeta_Credito_en_Recibos"
        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()
        Return conPostgreSQL.getCampo("idMovimiento_tarjeta_credito_en_recibo")
    End Function

#Region "SELECT"
    ''' <summary>
    ''' The date filter applies only when both dates are given; one date alone is ignored. A
    ''' FiltroIDCaja of 0 means every register. Transferir is a constant False column, so every row
    ''' starts unset.
    ''' </summary>
    Public Function getMovimientos_Tarjeta_Credito_en_Recibos_Dataset(Optional ByVal fechaDesde As String = "", Optional ByVal fechaHasta As String = "", Optional ByVal FiltroIDCaja As Long = 0) As DataSet
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT mtcr.id_movimiento_tarjeta_credito_en_recibo AS ""ID"", "
        query &= "r.fec_recibo AS ""Fecha"", "
        query &= "c.raz_soc_cliente AS ""Cliente"", "
        query &= "tc.des_tarjeta_credito "
        query &= "|| ' ' || "
        query &= "mtc.nro_movimiento_tarjeta_credito AS ""Detalle"", "
        query &= "mtc.imp_movimiento_tarjeta_credito AS ""Importe"", "
        query &= "False AS ""Transferir"" "
        query &= "FROM Movimientos_Tarjeta_Credito_en_Recibos AS mtcr, "
        query &= "Movimientos_Tarjeta_Credito AS mtc, "
        query &= "Tarjetas_Credito AS tc, "
        query &= "Recibos AS r, "
        query &= "Clientes AS c "
        query &= "WHERE mtcr.fk_id_recibo = r.id_recibo "
        query &= "AND mtc.fk_id_tarjeta_credito = tc.id_tarjeta_credito "
        query &= "AND r.fk_id_cliente = c.id_cliente "
        query &= "AND mtcr.fk_id_movimiento_tarjeta_credito = mtc.id_movimiento_tarjeta_credito "
        If FiltroIDCaja <> 0 Then
            query &= "AND mtcr.fk_id_caja = " & FiltroIDCaja & " "
        End If
        ' CDate parses with the current regional settings. The bounds cover whole days, so both
        ' end days are included.
        If fechaDesde <> "" And fechaHasta <> "" Then
            fechaDesde = Format(CDate(fechaDesde), "yyyy-MM-dd") & " 00:00:00"
            fechaHasta = Format(CDate(fechaHasta), "yyyy-MM-dd") & " 23:59:59"
            query &= "AND (r.fec_recibo BETWEEN '" & fechaDesde & "' AND '" & fechaHasta & "') "
        End If
        query &= "ORDER BY r.fec_recibo "
        Dim conjunto As DataSet
        conjunto = conPostgreSQL.consultas_DataSet(query)
        conPostgreSQL.closeConection()
        Return conjunto
    End Function

    ''' <summary>
    ''' This totals the same receipts as the listing but joins only receipts, so card and customer
    ''' rows do not limit it. SUM over no matching rows gives one NULL row, not an empty result.
    ''' </summary>
    Public Function traerImporte_Movimientos_Tarjeta_Credito_en_Recibos(Optional ByVal fechaDesde As String = "", Optional ByVal fechaHasta As String = "", Optional ByVal FiltroIDCaja As Long = 0) As Double
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT SUM(mtc.imp_movimiento_tarjeta_credito) AS ""Importe"" "
        query &= "FROM Movimientos_Tarjeta_Credito_en_Recibos AS mtcr, "
        query &= "Movimientos_Tarjeta_Credito AS mtc, "
        query &= "Recibos AS r "
        query &= "WHERE mtcr.fk_id_recibo = r.id_recibo "
        query &= "AND mtcr.fk_id_movimiento_tarjeta_credito = mtc.id_movimiento_tarjeta_credito "
        If fechaDesde <> "" And fechaHasta <> "" Then
            fechaDesde = Format(CDate(fechaDesde), "yyyy-MM-dd") & " 00:00:00"
            fechaHasta = Format(CDate(fechaHasta), "yyyy-MM-dd") & " 23:59:59"
            query &= "AND (r.fec_recibo BETWEEN '" & fechaDesde & "' AND '" & fechaHasta & "') "
        End If
        If FiltroIDCaja <> 0 Then
            query &= "AND mtcr.fk_id_caja = " & FiltroIDCaja & " "
        End If
        conPostgreSQL.consultas(query)
        Dim salida As Double
        If conPostgreSQL.estaVacio = False Then
            salida = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("Importe"))
        Else
            salida = 0
        End If
        conPostgreSQL.closeConection()
        Return salida
    End Function

    ''' <summary>
    ''' fechaHasta must be a valid date, because CDate on the empty default throws. Only movements
    ''' in state 'Listo' are summed.
    ''' </summary>
    Public Function traerImporte_Movimientos_Tarjeta_Credito_en_Recibos_HastaFecha(Optional ByVal fechaHasta As String = "", Optional ByVal FiltroIDCaja As Long = 0) As Double
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT SUM(mtc.imp_movimiento_tarjeta_credito) AS ""Importe"" "
        query &= "FROM Movimientos_Tarjeta_Credito_en_Recibos AS mtcr, "
        query &= "Movimientos_Tarjeta_Credito AS mtc, "
        query &= "Recibos AS r "
        query &= "WHERE mtcr.fk_id_recibo = r.id_recibo "
        query &= "AND mtcr.fk_id_movimiento_tarjeta_credito = mtc.id_movimiento_tarjeta_credito "
        query &= "AND mtc.estado_movimiento_tarjeta_credito = 'Listo' "
        If FiltroIDCaja <> 0 Then
            query &= "AND mtcr.fk_id_caja = " & FiltroIDCaja & " "
        End If
        ' The bound is midnight at the start of fechaHasta and the comparison is strict, so
        ' receipts on that day itself are left out.
        fechaHasta = Format(CDate(fechaHasta), "yyyy-MM-dd") & " 00:00:00"
        query &= "AND (r.fec_recibo < '" & fechaHasta & "') "
        ' Receipts before this fixed instant are never counted, whatever fechaHasta is.
        query &= "AND (r.fec_recibo >= '2009-07-29 23:24:43') "
        conPostgreSQL.consultas(query)
        Dim salida As Double
        If conPostgreSQL.estaVacio = False Then
            salida = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("Importe"))
        Else
            salida = 0
        End If
        conPostgreSQL.closeConection()
        Return salida
    End Function

    ''' <summary>
    ''' Returns nothing. The rows stay on conPostgreSQL for siguiente and
    ''' getid_movimiento_tarjeta_credito_en_recibo to read.
    ''' </summary>
    Public Sub getMovimientos_Tarjeta_Credito_en_Recibos(ByVal fk_id_recibo As Long)
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT mtcr.id_movimiento_tarjeta_credito_en_recibo, "
        query &= "mtcr.fk_id_recibo, "
        query &= "mtcr.fk_id_caja, "
        query &= "mtcr.fk_id_movimiento_tarjeta_credito "
        query &= "FROM Movimientos_Tarjeta_Credito_en_Recibos AS mtcr "
        query &= "WHERE mtcr.fk_id_recibo = " & fk_id_recibo & " "
        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()
    End Sub

    Public Function getMovimientos_Tarjeta_Credito_en_Recibos_idRecibo_Dataset(ByVal idRecibo As Long) As DataSet
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT mtcr.id_movimiento_tarjeta_credito_en_recibo, "
        query &= "mtcr.fk_id_recibo, "
        query &= "mtcr.fk_id_caja, "
        query &= "mtcr.fk_id_movimiento_tarjeta_credito "
        query &= "FROM Movimientos_Tarjeta_Credito_en_Recibos AS mtcr "
        query &= "WHERE mtcr.fk_id_recibo = " & idRecibo & " "
        Dim conjunto As DataSet
        conjunto = conPostgreSQL.consultas_DataSet(query)
        conPostgreSQL.closeConection()
        Return conjunto
    End Function
#End Region

#Region "GETTERS"
    ''' <summary>
    ''' Only getMovimientos_Tarjeta_Credito_en_Recibos selects this column under this name; after
    ''' any other query the field is absent.
    ''' </summary>
    Public Function getid_movimiento_tarjeta_credito_en_recibo() As Long
        Return conPostgreSQL.getCampo("id_movimiento_tarjeta_credito_en_recibo")
    End Function
#End Region

#Region "MOVIMIENTOS"
    Public Function siguiente() As Boolean
        Return conPostgreSQL.Siguiente()
    End Function

    Public Function estaVacio() As Boolean
        Return conPostgreSQL.estaVacio()
    End Function

    Public Sub primero()
        conPostgreSQL.Primero()
    End Sub

    Public Function CantidadRegistros() As Long
        Return conPostgreSQL.TotalFilas
    End Function
#End Region

End Class
