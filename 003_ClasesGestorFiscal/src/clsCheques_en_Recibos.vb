Imports ClasesConexionFiscal.clsConectarPostgreSQL

''' <summary>
''' Reads the cheques attached to receipts and totals their amounts. Each query method opens a new
''' conPostgreSQL and leaves its result there, where siguiente, primero, estaVacio and the getters
''' read it.
''' </summary>
Public Class clsCheques_en_Recibos
    Dim query As String
    Dim util As clsUtilidades

    Sub New()
        util = New clsUtilidades
    End Sub

    ''' <summary>
    ''' Returns the highest id_cheque_en_recibo as text. On an empty table MAX still returns one
    ''' row, holding NULL. The field is read after closeConection, so this depends on the rows
    ''' conPostgreSQL already holds.
    ''' </summary>
    Public Function MaximoValor() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT MAX(id_cheque_en_recibo) AS idCheque_en_Recibo FROM Cheques_en_Recibos"
        conPostgreSQL.consultas(query)

        conPostgreSQL.closeConection()

        Return conPostgreSQL.getCampo("idCheque_en_Recibo")
    End Function

    Public Function getCheques_en_Recibos_idRecibo_Dataset(ByVal idRecibo As Long) As DataSet
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT cr.id_cheque_en_recibo, "
        query &= "cr.fk_id_recibo, "
        query &= "cr.fk_id_caja, "
        query &= "cr.fk_id_cheque "
        query &= "FROM Cheques_en_Recibos AS cr "
        query &= "WHERE cr.fk_id_recibo = " & idRecibo & " "

        Dim ds As DataSet

        ds = conPostgreSQL.consultas_DataSet(query)

        conPostgreSQL.closeConection()

        Return ds
    End Function

    ''' <summary>
    ''' Totals 'Activo' cheques on receipts dated strictly before fechaHasta. A FiltroIDCaja of 0
    ''' means every cash box. fechaHasta must parse with CDate, because the date filter is always
    ''' added.
    ''' </summary>
    Public Function traerImporte_Cheques_en_Recibos_HastaFecha(Optional ByVal fechaHasta As String = "", Optional ByVal FiltroIDCaja As Long = 0) As Double
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        Try
            query = "SELECT SUM(c.imp_cheque) AS ""Importe"" "
            query &= "FROM Cheques_en_Recibos AS cr, "
            query &= "Cheques AS c, "
            query &= "Recibos AS r "
            query &= "WHERE cr.fk_id_recibo = r.id_recibo "
            query &= "AND cr.fk_id_cheque = c.id_cheque "
            query &= "AND c.estado_cheque = 'Activo' "

            If FiltroIDCaja <> 0 Then
                query &= "AND cr.fk_id_caja = " & FiltroIDCaja & " "
            End If

            ' The cut-off is midnight at the start of fechaHasta, so receipts dated on that day are
            ' left out.
            fechaHasta = Format(CDate(fechaHasta), "yyyy-MM-dd") & " 00:00:00"
            query &= "AND (r.fec_recibo < '" & fechaHasta & "') "

            conPostgreSQL.consultas(query)

            ' SUM over no matching rows still returns one row, holding NULL, and that value goes to
            ' obtenerNumeroNoNulo. The 0 branch covers only a result with no rows.
            If Not conPostgreSQL.estaVacio Then
                traerImporte_Cheques_en_Recibos_HastaFecha = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("Importe"))
            Else
                traerImporte_Cheques_en_Recibos_HastaFecha = 0
            End If
        Finally
            conPostgreSQL.closeConection()
        End Try
    End Function

    ''' <summary>
    ''' Builds exactly the same query as traerImporte_Cheques_en_Recibos_HastaFecha.
    ''' </summary>
    Public Function traerImporte_Cheques_en_Recibos_Activos_HastaFecha(Optional ByVal fechaHasta As String = "", Optional ByVal FiltroIDCaja As Long = 0) As Double
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        Try
            query = "SELECT SUM(c.imp_cheque) AS ""Importe"" "
            query &= "FROM Cheques_en_Recibos AS cr, "
            query &= "Cheques AS c, "
            query &= "Recibos AS r "
            query &= "WHERE cr.fk_id_recibo = r.id_recibo "
            query &= "AND cr.fk_id_cheque = c.id_cheque "
            query &= "AND c.estado_cheque = 'Activo' "

            If FiltroIDCaja <> 0 Then
                query &= "AND cr.fk_id_caja = " & FiltroIDCaja & " "
            End If

            fechaHasta = Format(CDate(fechaHasta), "yyyy-MM-dd") & " 00:00:00"
            query &= "AND (r.fec_recibo < '" & fechaHasta & "') "

            conPostgreSQL.consultas(query)

            If Not conPostgreSQL.estaVacio Then
                traerImporte_Cheques_en_Recibos_Activos_HastaFecha = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("Importe"))
            Else
                traerImporte_Cheques_en_Recibos_Activos_HastaFecha = 0
            End If
        Finally
            conPostgreSQL.closeConection()
        End Try
    End Function

    ''' <summary>
    ''' Unlike the HastaFecha totals, this sums cheques in every estado_cheque, not only 'Activo'.
    ''' </summary>
    Public Function traerImporte_Cheques_en_Recibos(Optional ByVal fechaDesde As String = "", Optional ByVal fechaHasta As String = "", Optional ByVal FiltroIDCaja As Long = 0) As Double
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT SUM(c.imp_cheque) AS ""Importe"" "
        query &= "FROM Cheques_en_Recibos AS cr, "
        query &= "Cheques AS c, "
        query &= "Recibos AS r "
        query &= "WHERE cr.fk_id_recibo = r.id_recibo "
        query &= "AND cr.fk_id_cheque = c.id_cheque "

        If FiltroIDCaja <> 0 Then
            query &= "AND cr.fk_id_caja = " & FiltroIDCaja & " "
        End If

        ' The range applies only when both dates are given; otherwise all dates count. Ending at
        ' 23:59:59 includes the whole fechaHasta day.
        If fechaDesde <> "" And fechaHasta <> "" Then
            fechaDesde = Format(CDate(fechaDesde), "yyyy-MM-dd") & " 00:00:00"
            fechaHasta = Format(CDate(fechaHasta), "yyyy-MM-dd") & " 23:59:59"
            query &= "AND (r.fec_recibo BETWEEN '" & fechaDesde & "' AND '" & fechaHasta & "') "
        End If

        conPostgreSQL.consultas(query)

        If Not conPostgreSQL.estaVacio Then
            traerImporte_Cheques_en_Recibos = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("Importe"))
        Else
            traerImporte_Cheques_en_Recibos = 0
        End If

        conPostgreSQL.closeConection()
    End Function

    ' Permite saber si el cheque puede eliminarse
    ' la condicion basica es que no haya sido usado en 
    ' ningun movimiento
    Public Function puedeEliminarseChequeDeRecibo(ByVal idRecibo As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT "
        query &= "cr.id_cheque_en_recibo, "
        query &= "cr.fk_id_recibo, "
        query &= "cr.fk_id_caja, "
        query &= "cr.fk_id_cheque "
        query &= "FROM Cheques_en_Recibos AS cr "
        query &= "WHERE cr.fk_id_recibo = " & idRecibo & " "
        ' The outer parentheses keep the receipt filter applied to all four IN tests.
        query &= "AND (cr.fk_id_cheque IN "
        query &= "(SELECT cp.fk_id_cheque FROM cheques_en_pagos AS cp) "
        query &= "OR cr.fk_id_cheque IN "
        query &= "(SELECT ccb.fk_id_cheque FROM cheques_a_cuentas_bancarias AS ccb) "
        query &= "OR cr.fk_id_cheque IN "
        query &= "(SELECT cmf.fk_id_cheque FROM cheques_en_movimientos_fondos AS cmf) "
        query &= "OR cr.fk_id_cheque IN "
        query &= "(SELECT cmc.fk_id_cheque FROM cheques_en_movimientos_caja AS cmc))"

        conPostgreSQL.consultas(query)

        ' One cheque of the receipt found in payments, bank accounts, fund movements or cash
        ' movements is enough to block deletion. A receipt with no cheques returns True.
        If Not conPostgreSQL.estaVacio Then
            puedeEliminarseChequeDeRecibo = False
        Else
            puedeEliminarseChequeDeRecibo = True
        End If

        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' True when at least one cheque of the receipt is 'Rechazado'.
    ''' </summary>
    Public Function existenChequesRechazadosEnRecibo(ByVal idRecibo As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT "
        query &= "cr.id_cheque_en_recibo, "
        query &= "cr.fk_id_recibo, "
        query &= "cr.fk_id_caja, "
        query &= "cr.fk_id_cheque "
        query &= "FROM Cheques_en_Recibos AS cr, "
        query &= "Cheques AS c "
        query &= "WHERE cr.fk_id_cheque = c.id_cheque "
        query &= "AND cr.fk_id_recibo = " & idRecibo & " "
        query &= "AND c.estado_cheque = 'Rechazado' "

        conPostgreSQL.consultas(query)

        If conPostgreSQL.estaVacio Then
            existenChequesRechazadosEnRecibo = False
        Else
            existenChequesRechazadosEnRecibo = True
        End If

        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' True when at least one cheque of the receipt is 'Cobrado'.
    ''' </summary>
    Public Function existenChequesCobradosEnRecibo(ByVal idRecibo As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT "
        query &= "cr.id_cheque_en_recibo, "
        query &= "cr.fk_id_recibo, "
        query &= "cr.fk_id_caja, "
        query &= "cr.fk_id_cheque "
        query &= "FROM Cheques_en_Recibos AS cr, "
        query &= "Cheques AS c "
        query &= "WHERE cr.fk_id_cheque = c.id_cheque "
        query &= "AND cr.fk_id_recibo = " & idRecibo & " "
        query &= "AND c.estado_cheque = 'Cobrado' "

        conPostgreSQL.consultas(query)

        If conPostgreSQL.estaVacio Then
            existenChequesCobradosEnRecibo = False
        Else
            existenChequesCobradosEnRecibo = True
        End If

        conPostgreSQL.closeConection()
    End Function

    ' Funciones básicas
    Public Function getid_cheque_en_recibo() As Long
        Return conPostgreSQL.getCampo("id_cheque_en_recibo")
    End Function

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
