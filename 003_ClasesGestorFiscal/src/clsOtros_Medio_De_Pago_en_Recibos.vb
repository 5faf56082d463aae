Imports ClasesConexionFiscal

''' <summary>
''' Links other payment methods to receipts and to a cash register through fk_id_caja. It lists
''' and totals them by receipt date.
''' </summary>
Public Class clsOtros_Medio_De_Pago_en_Recibos

	Dim query As String
	Dim util As New clsUtilidades

	Public Function MaximoValor() As String

		'Buscamos el último nro de identificador asignado a Otro_Medio_de_Pago_en_Recibos
		conPostgreSQL = New clsConectarPostgreSQL
		conPostgreSQL.openConection()

		query = "SELECT MAX(id_otro_medio_de_pago_en_recibo) AS idOtro_medio_de_pago_en_recibo "
		query &= "FROM Otro_Medio_de_Pago_en_Recibos"

		conPostgreSQL.consultas(query)
		conPostgreSQL.closeConection()
		MaximoValor = conPostgreSQL.getCampo("idOtro_medio_de_pago_en_recibo")

	End Function

	Public Function getOtros_Medio_de_Pago_en_Recibos_Dataset(Optional ByVal fechaDesde As String = "",
															  Optional ByVal fechaHasta As String = "",
															  Optional ByVal FiltroIDCaja As Long = 0) As DataSet

		conPostgreSQL = New clsConectarPostgreSQL
		conPostgreSQL.openConection()

		query = "SELECT ompr.id_otro_medio_de_pago_en_recibo AS ""ID"", "
		query &= "r.fec_recibo AS ""Fecha"", "
		query &= "c.raz_soc_cliente AS ""Cliente"", "
		query &= "omp.des_otro_medio_de_pago AS ""Detalle"", "
		query &= "omp.imp_otro_medio_de_pago AS ""Importe"", "
		' A constant False column, so each row carries a boolean Transferir field for the
		' caller to set.
		query &= "False AS ""Transferir"" "
		query &= "FROM Otro_Medio_de_Pago_en_Recibos AS ompr, "
		query &= "Otro_Medio_de_Pago AS omp, "
		query &= "Recibos AS r, "
		query &= "Clientes AS c "
		query &= "WHERE ompr.fk_id_recibo = r.id_recibo "
		query &= "AND r.fk_id_cliente = c.id_cliente "
		query &= "AND ompr.fk_id_otro_medio_de_pago = omp.id_otro_medio_de_pago "

		' Zero means every cash register.
		If FiltroIDCaja <> 0 Then
			query &= "AND ompr.fk_id_caja = " & FiltroIDCaja & " "
		End If

		' The date filter needs both dates; with only one, no date filter applies. The range
		' covers whole days, from 00:00:00 of the first day to 23:59:59 of the last.
		If fechaDesde <> "" And fechaHasta <> "" Then
			fechaDesde = Format(CDate(fechaDesde), "yyyy-MM-dd") & " 00:00:00"
			fechaHasta = Format(CDate(fechaHasta), "yyyy-MM-dd") & " 23:59:59"
			query &= "AND (r.fec_recibo BETWEEN '" & fechaDesde & "' AND '" & fechaHasta & "') "

		End If

		query &= "ORDER BY r.fec_recibo "
		getOtros_Medio_de_Pago_en_Recibos_Dataset = conPostgreSQL.consultas_DataSet(query)

		conPostgreSQL.closeConection()

	End Function

	Public Function traerImporte_Otro_Medio_de_Pago_en_Recibos(Optional ByVal fechaDesde As String = "",
															   Optional ByVal fechaHasta As String = "",
															   Optional ByVal FiltroIDCaja As Long = 0) As Double

		conPostgreSQL = New clsConectarPostgreSQL
		conPostgreSQL.openConection()

		' Unlike the listing, this total does not join Clientes, so rows are counted whether
		' or not their client row exists.
		query = "SELECT SUM(omp.imp_otro_medio_de_pago) AS ""Importe"" "
		query &= "FROM Otro_Medio_de_Pago_en_Recibos AS ompr, "
		query &= "Otro_Medio_de_Pago AS omp, "
		query &= "Recibos AS r "
		query &= "WHERE ompr.fk_id_recibo = r.id_recibo "
		query &= "AND ompr.fk_id_otro_medio_de_pago = omp.id_otro_medio_de_pago "

		If fechaDesde <> "" And fechaHasta <> "" Then
			fechaDesde = Format(CDate(fechaDesde), "yyyy-MM-dd") & " 00:00:00"
			fechaHasta = Format(CDate(fechaHasta), "yyyy-MM-dd") & " 23:59:59"
			query &= "AND (r.fec_recibo BETWEEN '" & fechaDesde & "' AND '" & fechaHasta & "') "

		End If

		If FiltroIDCaja <> 0 Then
			query &= "AND ompr.fk_id_caja = " & FiltroIDCaja & " "
		End If

		conPostgreSQL.consultas(query)

		' SUM without GROUP BY always returns one row, which is NULL when nothing matches.
		' That case goes through obtenerNumeroNoNulo rather than the Else branch.
		If Not conPostgreSQL.estaVacio Then
			traerImporte_Otro_Medio_de_Pago_en_Recibos = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("Importe"))
		Else
			traerImporte_Otro_Medio_de_Pago_en_Recibos = 0
		End If

		conPostgreSQL.closeConection()

	End Function

	Public Function traerImporte_Otros_en_Recibos_HastaFecha(Optional ByVal fechaHasta As String = "",
															 Optional ByVal FiltroIDCaja As Long = 0) As Double

		'Traemos el Total de Otros Medios de Pago utilizados en Recibos a la fecha

		conPostgreSQL = New clsConectarPostgreSQL
		conPostgreSQL.openConection()

		query = "SELECT SUM(omp.imp_otro_medio_de_pago) AS ""Importe"" "
		query &= "FROM Otro_Medio_de_Pago_en_Recibos AS ompr, "
		query &= "Otro_Medio_de_Pago AS omp, "
		query &= "Recibos AS r "
		query &= "WHERE ompr.fk_id_recibo = r.id_recibo "
		query &= "AND ompr.fk_id_otro_medio_de_pago = omp.id_otro_medio_de_pago "

		If FiltroIDCaja <> 0 Then
			query &= "AND ompr.fk_id_caja = " & FiltroIDCaja & " "
		End If

		' Although optional, fechaHasta must hold a parseable date, because CDate runs on it
		' unconditionally. The strict < before midnight excludes the given day itself, so the
		' total covers only earlier receipts.
		fechaHasta = Format(CDate(fechaHasta), "yyyy-MM-dd") & " 00:00:00"
		query &= "AND (r.fec_recibo < '" & fechaHasta & "') "

		conPostgreSQL.consultas(query)

		If Not conPostgreSQL.estaVacio Then
			traerImporte_Otros_en_Recibos_HastaFecha = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("Importe"))
		Else
			traerImporte_Otros_en_Recibos_HastaFecha = 0
		End If

		conPostgreSQL.closeConection()

	End Function

	Public Function getOtro_Medio_de_Pago_en_Recibos_x_idRecibo_Dataset(ByVal idRecibo As Long) As DataSet

		conPostgreSQL = New clsConectarPostgreSQL
		conPostgreSQL.openConection()

		query = "SELECT ompr.id_otro_medio_de_pago_en_recibo, "
		query &= "ompr.fk_id_recibo, "
		query &= "ompr.fk_id_caja, "
		query &= "ompr.fk_id_otro_medio_de_pago "
		query &= "FROM Otro_Medio_de_Pago_en_Recibos AS ompr "
		query &= "WHERE ompr.fk_id_recibo = " & idRecibo & " "

		getOtro_Medio_de_Pago_en_Recibos_x_idRecibo_Dataset = conPostgreSQL.consultas_DataSet(query)
		conPostgreSQL.closeConection()

	End Function

	''' <summary>
	''' These getters read the current row of whatever query last ran on conPostgreSQL. Move
	''' through the rows with siguiente and primero.
	''' </summary>
	Public Function getfk_id_recibo() As Long
		getfk_id_recibo = conPostgreSQL.getCampo("fk_id_recibo")
	End Function

	Public Function getfk_id_otro_medio_de_pago() As Long
		getfk_id_otro_medio_de_pago = conPostgreSQL.getCampo("fk_id_otro_medio_de_pago")
	End Function

	Public Function getid_otro_medio_de_pago_en_recibo() As Long
		getid_otro_medio_de_pago_en_recibo = conPostgreSQL.getCampo("id_otro_medio_de_pago_en_recibo")
	End Function

	Public Function siguiente() As Boolean
		siguiente = conPostgreSQL.Siguiente
	End Function

	Public Function estaVacio() As Boolean
		estaVacio = conPostgreSQL.estaVacio
	End Function

	Public Sub primero()
		conPostgreSQL.Primero()
	End Sub

	Public Function CantidadRegistros() As Long
		CantidadRegistros = conPostgreSQL.TotalFilas
	End Function

End Class
