Imports ClasesConexionFiscal.clsConectarPostgreSQL

''' <summary>
''' Reads the withholding certificates attached to receipts and totals their amounts. Like
''' clsCheques_en_Recibos, it leaves each result in conPostgreSQL for the row functions below.
''' </summary>
Public Class clsComprobantes_Retenciones_en_Recibos
    Dim query As String
    Dim util As clsUtilidades

    Sub New()
        util = New clsUtilidades
    End Sub

    ''' <summary>
    ''' Returns the highest id as text. The field is read after closeConection, and an empty table
    ''' gives NULL.
    ''' </summary>
    Public Function MaximoValor() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT MAX(id_comprobante_retencion_en_recibo) AS idComprobanteRetencion_en_recibo FROM Comprobantes_Retenciones_en_Recibos"
        conPostgreSQL.consultas(query)

        conPostgreSQL.closeConection()

        Return conPostgreSQL.getCampo("idComprobanteRetencion_en_recibo")
    End Function

    Public Function getComprobantes_Retenciones_en_Recibos_idRecibo_Dataset(ByVal idRecibo As Long) As DataSet
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT crr.id_comprobante_retencion_en_recibo, "
        query &= "crr.fk_id_recibo, "
        query &= "crr.fk_id_caja, "
        query &= "crr.fk_id_comprobante_retencion "
        query &= "FROM Comprobantes_Retenciones_en_Recibos AS crr "
        query &= "WHERE crr.fk_id_recibo = " & idRecibo & " "

        Dim ds As DataSet

        ds = conPostgreSQL.consultas_DataSet(query)

        conPostgreSQL.closeConection()

        Return ds
    End Function

    Public Function traerImporte_Comprobantes_Retenciones_en_Recibos(Optional ByVal fechaDesde As String = "", Optional ByVal fechaHasta As String = "", Optional ByVal FiltroIDCaja As Long = 0) As Double
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        ' In this query cr is Comprobantes_Retenciones, not Cheques_en_Recibos. ABS applies after
        ' summing: amounts of +100 and -40 give 60, and -150 alone gives 150.
        query = "SELECT ABS(SUM(cr.imp_comprobante_retencion)) AS ""Importe"" "
        query &= "FROM Comprobantes_Retenciones_en_Recibos AS crr, "
        query &= "Comprobantes_Retenciones AS cr, "
        query &= "Recibos AS r "
        query &= "WHERE crr.fk_id_recibo = r.id_recibo "
        query &= "AND crr.fk_id_comprobante_retencion = cr.id_comprobante_retencion "

        ' A FiltroIDCaja of 0 means every cash box.
        If FiltroIDCaja <> 0 Then
            query &= "AND crr.fk_id_caja = " & FiltroIDCaja & " "
        End If

        ' The range applies only when both dates are given, and it includes the whole fechaHasta
        ' day.
        If fechaDesde <> "" And fechaHasta <> "" Then
            fechaDesde = Format(CDate(fechaDesde), "yyyy-MM-dd") & " 00:00:00"
            fechaHasta = Format(CDate(fechaHasta), "yyyy-MM-dd") & " 23:59:59"
            query &= "AND (r.fec_recibo BETWEEN '" & fechaDesde & "' AND '" & fechaHasta & "') "
        End If

        conPostgreSQL.consultas(query)

        If Not conPostgreSQL.estaVacio Then
            traerImporte_Comprobantes_Retenciones_en_Recibos = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("Importe"))
        Else
            traerImporte_Comprobantes_Retenciones_en_Recibos = 0
        End If

        conPostgreSQL.closeConection()
    End Function

    ' Funciones básicas
    Public Function getid_comprobante_retencion_en_recibo() As Long
        Return conPostgreSQL.getCampo("id_comprobante_retencion_en_recibo")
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
