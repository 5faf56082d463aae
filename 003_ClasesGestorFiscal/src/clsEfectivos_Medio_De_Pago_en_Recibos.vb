''' <summary>
''' Every method replaces the shared conPostgreSQL object, which is not declared in this class.
''' The row getters, siguiente, estaVacio, primero and CantidadRegistros read whatever result
''' that object last loaded, so they must follow one of the query methods here.
''' </summary>
Public Class clsEfectivos_Medio_De_Pago_en_Recibos
    Dim query As String
    Dim util As clsUtilidades
    Public Sub New()
        util = New clsUtilidades
    End Sub
    ''' <summary>
    ''' MAX over an empty table yields one row with NULL, not an empty result.
    ''' </summary>
    Function MaximoValor() As String

        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT MAX(id_efectivo_medio_de_pago_en_recibo) AS idEfectivo_medio_de_pago_en_recibo FROM Efectivo_Medio_de_Pago_en_Recibos"
        Call conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()
        Return conPostgreSQL.getCampo("idEfectivo_medio_de_pago_en_recibo")

    End Function

    Function getEfectivo_Medio_de_Pago_en_Recibos_x_idRecibo_Dataset(ByVal idRecibo As Long) As DataSet
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT empr.id_efectivo_medio_de_pago_en_recibo, " & _
                             "empr.fk_id_recibo, " & _
                             "empr.fk_id_caja, " & _
                             "empr.fk_id_efectivo_medio_de_pago " & _
                      "FROM Efectivo_Medio_de_Pago_en_Recibos AS empr " & _
                      "WHERE empr.fk_id_recibo = " & idRecibo & " "
        Dim datos As DataSet
        datos = conPostgreSQL.consultas_DataSet(query)
        conPostgreSQL.closeConection()
        Return datos
    End Function

    ''' <summary>
    ''' Totals cash per currency for one cash box, up to but not including fechaHasta. Pesos
    ''' multiplies each line by its own rate before summing, so 100 at 350 plus 50 at 360 gives
    ''' 53000.
    ''' </summary>
    Function getEfectivo_Medio_de_Pago_en_Recibos_HastaFecha_Dataset(ByVal fechaHasta As String, ByVal idCaja As Long) As DataSet
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()

        query = "SELECT m.id_moneda AS ""ID"", " & _
                          "m.des_moneda AS ""Moneda"", " & _
                          "SUM(emp.imp_efectivo_medio_de_pago) AS ""Importe"", " & _
                          "SUM(emp.imp_efectivo_medio_de_pago * emp.imp_equivalente_peso) AS ""Pesos"" " & _
                "FROM Efectivo_Medio_de_Pago_en_Recibos AS empr, " & _
                     "Efectivo_Medio_de_Pago AS emp, " & _
                     "monedas as m, " & _
                     "Recibos AS r " & _
                "WHERE empr.fk_id_recibo = r.id_recibo " & _
                "AND empr.fk_id_efectivo_medio_de_pago = emp.id_efectivo_medio_de_pago " & _
                "AND empr.fk_id_caja = " & idCaja & " " & _
                "AND emp.fk_id_moneda = m.id_moneda "
        ' CDate parses fechaHasta with the current culture. The ISO yyyy-MM-dd form keeps the
        ' literal unambiguous to PostgreSQL. The midnight cutoff leaves out receipts dated
        ' fechaHasta itself.
        fechaHasta = Format(CDate(fechaHasta), "yyyy-MM-dd") & " 00:00:00"
        query = query & "AND (r.fec_recibo < '" & fechaHasta & "') " & _
                "GROUP BY " & _
                          "m.id_moneda, " & _
                          "m.des_moneda "
        Dim datos As DataSet
        datos = conPostgreSQL.consultas_DataSet(query)
        conPostgreSQL.closeConection()
        Return datos
    End Function
    ''' <summary>
    ''' Reads the current row of the last loaded result, which must include this column.
    ''' </summary>
    Function getid_efectivo_medio_de_pago_en_recibo() As Long
        Return conPostgreSQL.getCampo("id_efectivo_medio_de_pago_en_recibo")
    End Function
    Function getfk_id_efectivo_medio_de_pago() As Long
        Return conPostgreSQL.getCampo("fk_id_efectivo_medio_de_pago")
    End Function

    Function getfk_id_recibo() As Long
        Return conPostgreSQL.getCampo("fk_id_recibo")
    End Function

    Function siguiente() As Boolean
        Return conPostgreSQL.Siguiente
    End Function

    Function estaVacio() As Boolean
        Return conPostgreSQL.estaVacio
    End Function
    Sub primero()
        conPostgreSQL.Primero()
    End Sub
    Function CantidadRegistros() As Long
        CantidadRegistros = conPostgreSQL.TotalFilas
    End Function

End Class
