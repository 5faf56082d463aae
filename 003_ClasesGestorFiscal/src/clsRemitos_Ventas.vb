Imports ClasesConexionFiscal

Public Class clsRemitos_Ventas

	Dim query As String
	Dim util As New clsUtilidades

	''' <summary>
	''' Returns the raw field. On an empty table, MAX gives NULL rather than a number.
	''' </summary>
	Public Function MaximoValor() As String

		'Buscamos el último nro de identificador asignado a Remitos_Ventas
		conPostgreSQL = New clsConectarPostgreSQL
		conPostgreSQL.openConection()

		query = "SELECT MAX(id_remito_venta) AS id_remito_venta FROM Remitos_Ventas"

		conPostgreSQL.consultas(query)
		conPostgreSQL.closeConection()
		MaximoValor = conPostgreSQL.getCampo("id_remito_venta")

	End Function

	''' <summary>
	''' Leaves one row per distinct branch in conPostgreSQL. Walk those rows with siguiente and
	''' read each one with getnro_suc_remito_venta.
	''' </summary>
	Public Sub getPuntosDeVenta()

		conPostgreSQL = New clsConectarPostgreSQL
		conPostgreSQL.openConection()

		query = "SELECT "
		query &= "rv.nro_suc_remito_venta "
		query &= "FROM Remitos_Ventas AS rv "
		query &= "GROUP BY "
		query &= "rv.nro_suc_remito_venta"

		conPostgreSQL.consultas(query)

		conPostgreSQL.closeConection()


	End Sub

	Public Function getRemitos_Ventas_DataSet(Optional ByVal fechaDesde As String = "",
		Optional ByVal fechaHasta As String = "",
		Optional ByVal FiltroNroRemitoVenta As String = "",
		Optional ByVal FiltroCliente As String = "",
		Optional ByVal MostrarSoloAnulados As Boolean = False) As DataSet

		conPostgreSQL = New clsConectarPostgreSQL
		conPostgreSQL.openConection()

		query = "SELECT "
		query &= "rv.id_remito_venta AS ""ID"", "
		query &= "rv.fec_remito_venta AS ""Fecha"", "
		' The number has no zero padding, so branch 3, number 125 shows as "3-125".
		query &= "(CAST(rv.nro_suc_remito_venta AS VARCHAR(4)) || '-' || CAST(rv.nro_remito_venta AS VARCHAR(8))) AS ""Remito"", "
		query &= "c.raz_soc_cliente AS ""Cliente"", "
		query &= "rv.obs_remito_venta AS ""Observaciones"", "
		query &= "rv.estado_remito_venta AS ""Estado"" "
		query &= "FROM Remitos_Ventas AS rv, "
		query &= "Clientes AS c "
		query &= "WHERE rv.fk_id_cliente = c.id_cliente "

		' Only 'activo' or 'anulado' rows are listed. A row in any other state never appears.
		If MostrarSoloAnulados Then
			query &= "AND rv.estado_remito_venta = 'anulado' "
		Else
			query &= "AND rv.estado_remito_venta = 'activo' "
		End If

		If FiltroCliente <> "" Then
			FiltroCliente = "%" & Replace(FiltroCliente, "'", "''") & "%"
			query &= "AND ((c.raz_soc_cliente LIKE '" & FiltroCliente & "') "
			query &= "OR (c.nom_fan_cliente LIKE '" & FiltroCliente & "')) "
		End If

		If FiltroNroRemitoVenta <> "" Then
			' A non-numeric number filter is dropped silently, so the list comes back
			' unfiltered instead of matching nothing.
			If util.esNumero(FiltroNroRemitoVenta) Then query &= "AND (rv.nro_remito_venta = " & FiltroNroRemitoVenta & ") "
		End If


		If fechaDesde <> "" And fechaHasta <> "" Then
			fechaDesde = Format(CDate(fechaDesde), "yyyy-MM-dd") & " 00:00:00"
			fechaHasta = Format(CDate(fechaHasta), "yyyy-MM-dd") & " 23:59:59"
			query &= "AND (rv.fec_remito_venta BETWEEN '" & fechaDesde & "' AND '" & fechaHasta & "') "

		End If

		query &= "ORDER BY rv.fec_remito_venta"
		getRemitos_Ventas_DataSet = conPostgreSQL.consultas_DataSet(query)

		conPostgreSQL.closeConection()

	End Function

	''' <summary>
	''' Reads the current row of the last query run on conPostgreSQL, so MaximoValor or
	''' getPuntosDeVenta must run first.
	''' </summary>
	Public Function getid_remito_venta() As Long
		getid_remito_venta = conPostgreSQL.getCampo("id_remito_venta")
	End Function

	Public Function getnro_suc_remito_venta() As Integer
		getnro_suc_remito_venta = conPostgreSQL.getCampo("nro_suc_remito_venta")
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
