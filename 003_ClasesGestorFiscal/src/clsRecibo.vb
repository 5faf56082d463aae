Imports ClasesConexionFiscal

''' <summary>
''' Holds one receipt row together with its client, VAT type, operator and receipt type.
''' getRecibo fills it, and the setters only change fields in memory.
''' </summary>
Public Class clsRecibo

	Dim util As New clsUtilidades

	Private MensajedeError, query As String

	Private v_nro_tipo_impresora_fiscal As String
	Private v_id_recibo,
			v_fec_recibo,
			v_nro_suc_recibo,
			v_nro_recibo,
			v_obs_recibo,
			v_fk_id_cliente,
			v_fk_id_tipo_recibo,
			v_comisiona_recibo,
			v_domicilio_cliente,
			v_doc_cliente,
			v_requiere_cuit,
			v_letra_comprobante_venta,
			v_des_tipo_recibo,
			v_raz_soc_cliente,
			v_fk_id_operario,
			v_des_operario As String

	''' <summary>
	''' Looks for a receipt of the given branch that has no nro_recibo yet. When one exists, its
	''' id is stored so getid_recibo returns it. If several match, the first row returned wins.
	''' </summary>
	Public Function existeReciboNoImpreso(ByVal nroSucFiscal As Integer) As Boolean

		conPostgreSQL = New clsConectarPostgreSQL
		conPostgreSQL.openConection()

		query = "SELECT "
		query &= "r.id_recibo "
		query &= "FROM Recibos AS r "
		query &= "WHERE r.nro_recibo IS NULL "
		query &= "AND r.nro_suc_recibo = " & nroSucFiscal & " "

		conPostgreSQL.consultas(query)

		If conPostgreSQL.estaVacio Then
			existeReciboNoImpreso = False
		Else
			v_id_recibo = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_recibo"))
			existeReciboNoImpreso = True
		End If

		conPostgreSQL.closeConection()

	End Function

	''' <summary>
	''' Writes the receipt number. Once it is set, existeReciboNoImpreso no longer finds this
	''' receipt.
	''' </summary>
	Public Sub actualizarNumeroRecibo(ByVal idRecibo As Long, ByVal nro As Long)

		conPostgreSQL = New clsConectarPostgreSQL
		conPostgreSQL.openConection()

		query = "UPDATE Recibos "
		query &= "SET nro_recibo = " & nro & " "
		query &= "WHERE (id_recibo = " & idRecibo & ")"

		conPostgreSQL.actualizacion(query)

		conPostgreSQL.closeConection()

	End Sub

	Public Function getnro_tipo_impresora_fiscal() As String
		Return v_nro_tipo_impresora_fiscal
	End Function

	Public Function getMensajedeError() As String
		Return MensajedeError
	End Function

	Public Sub limpiarMensajedeError()
		MensajedeError = ""
	End Sub

	Public Sub setfk_id_operario(ByVal fk_id_operario As String)
		v_fk_id_operario = fk_id_operario
	End Sub

	Public Sub setcomisiona_recibo(ByVal comisiona_recibo As String)
		v_comisiona_recibo = comisiona_recibo
	End Sub

	Public Sub setnro_suc_recibo(ByVal nro_suc_recibo As String)
		v_nro_suc_recibo = nro_suc_recibo
	End Sub

	Public Sub setnro_recibo(ByVal nro_recibo As String)
		v_nro_recibo = nro_recibo
	End Sub

	Public Sub setobs_recibo(ByVal obs_recibo As String)
		v_obs_recibo = obs_recibo
	End Sub

	''' <summary>
	''' Normalizes the date to the text form written into SQL, so a date without a time becomes
	''' 00:00:00. CDate throws if the text does not parse.
	''' </summary>
	Public Sub setfec_recibo(ByVal fec_recibo As String)
		v_fec_recibo = Format(CDate(fec_recibo), "yyyy-MM-dd HH:mm:ss")
	End Sub

	Public Sub setfk_id_cliente(ByVal fk_id_cliente As String)
		v_fk_id_cliente = fk_id_cliente
	End Sub

	Public Sub setfk_id_tipo_recibo(ByVal fk_id_tipo_recibo As String)
		v_fk_id_tipo_recibo = fk_id_tipo_recibo
	End Sub

	''' <summary>
	''' The comma joins act as inner joins, so a receipt whose client, VAT type, operator or
	''' receipt type row is missing yields no row.
	''' </summary>
	Public Sub getRecibo(ByVal idRecibo As Long)

		conPostgreSQL = New clsConectarPostgreSQL
		conPostgreSQL.openConection()

		query = "SELECT "
		query &= "r.id_recibo, "
		query &= "r.fec_recibo, "
		query &= "r.nro_recibo, "
		query &= "r.comisiona_recibo, "
		query &= "r.nro_suc_recibo, "
		query &= "r.obs_recibo, "
		query &= "r.fk_id_cliente, "
		query &= "r.fk_id_tipo_recibo, "
		query &= "c.doc_cliente, "
		' In PostgreSQL, || returns NULL when any part is NULL, so a NULL floor or apartment
		' makes the whole address NULL.
		query &= "c.calle_cliente "
		query &= "|| ' ' || "
		query &= "c.nro_casa_cliente "
		query &= "|| ' ' || "
		query &= "c.piso_cliente "
		query &= "|| ' ' || "
		query &= "c.dpto_cliente AS ""domicilio_cliente"", "
		query &= "c.raz_soc_cliente, "
		query &= "r.fk_id_operario, "
		query &= "ti.nro_tipo_impresora_fiscal,  "
		query &= "ti.requiere_cuit, "
		query &= "ti.letra_comprobante_venta, "
		query &= "o.des_operario, "
		query &= "tr.des_tipo_recibo "
		query &= "FROM Recibos AS r, "
		query &= "Clientes AS c, "
		query &= "tipos_iva AS ti, "
		query &= "Operarios AS o, "
		query &= "tipos_recibos AS tr "
		query &= "WHERE r.fk_id_cliente = c.id_cliente "
		query &= "AND c.fk_id_tipo_iva = ti.id_tipo_iva "
		query &= "AND r.fk_id_tipo_recibo = tr.id_tipo_recibo "
		query &= "AND r.fk_id_operario = o.id_operario "
		query &= "AND r.id_recibo = " & idRecibo & " "

		conPostgreSQL.consultas(query)

		conPostgreSQL.closeConection()

		v_id_recibo = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_recibo"))
		v_fec_recibo = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fec_recibo"))
		v_nro_tipo_impresora_fiscal = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_tipo_impresora_fiscal"))
		v_requiere_cuit = util.obtenerValorNoNulo(conPostgreSQL.getCampo("requiere_cuit"))
		v_nro_suc_recibo = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_suc_recibo"))
		v_doc_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("doc_cliente"))
		v_comisiona_recibo = util.obtenerValorNoNulo(conPostgreSQL.getCampo("comisiona_recibo"))
		v_domicilio_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("domicilio_cliente"))
		v_nro_recibo = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_recibo"))
		v_obs_recibo = util.obtenerValorNoNulo(conPostgreSQL.getCampo("obs_recibo"))
		v_fk_id_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_cliente"))
		v_raz_soc_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("raz_soc_cliente"))
		v_fk_id_tipo_recibo = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_tipo_recibo"))
		v_des_tipo_recibo = util.obtenerValorNoNulo(conPostgreSQL.getCampo("des_tipo_recibo"))
		v_fk_id_operario = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_operario"))
		v_des_operario = util.obtenerValorNoNulo(conPostgreSQL.getCampo("des_operario"))
		v_letra_comprobante_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("letra_comprobante_venta"))

	End Sub

	Public Function getdomicilio_cliente() As String
		Return v_domicilio_cliente
	End Function

	''' <summary>
	''' Call this only after getRecibo. Until then the field is Nothing and Trim throws.
	''' </summary>
	Public Function getdoc_cliente() As String
		Return v_doc_cliente.Trim
	End Function

	Public Function getrequiere_cuit() As String
		Return v_requiere_cuit
	End Function

	Public Function getletra_comprobante_venta() As String
		Return v_letra_comprobante_venta
	End Function

	Public Function getid_recibo() As Long
		Return v_id_recibo
	End Function

	''' <summary>
	''' These Long getters convert the stored text, so the field must hold a number when they
	''' are called.
	''' </summary>
	Public Function getnro_recibo() As Long
		Return v_nro_recibo
	End Function

	Public Function getnro_suc_recibo() As Long
		Return v_nro_suc_recibo
	End Function

	Public Function getfec_recibo() As String
		Return v_fec_recibo
	End Function

	Public Function getobs_recibo() As String
		Return v_obs_recibo
	End Function

	Public Function getfk_id_operario() As String
		Return v_fk_id_operario
	End Function

	Public Function getdes_operario() As String
		Return v_des_operario
	End Function

	Public Function getcomisiona_recibo() As String
		Return v_comisiona_recibo
	End Function

	Public Function getfk_id_cliente() As Long
		Return v_fk_id_cliente
	End Function

	Public Function getraz_soc_cliente() As String
		Return v_raz_soc_cliente
	End Function

	Public Function getfk_id_tipo_recibo() As Long
		Return v_fk_id_tipo_recibo
	End Function

	Public Function getdes_tipo_recibo() As String
		Return v_des_tipo_recibo
	End Function

	''' <summary>
	''' The maximum spans every branch because nro_suc_recibo is not filtered. On an empty
	''' table, MAX gives NULL.
	''' </summary>
	Public Function numeroMasAltoRecibo() As Long

		conPostgreSQL = New clsConectarPostgreSQL
		conPostgreSQL.openConection()

		query = "SELECT MAX(nro_recibo) AS ""NroRecibo"" FROM Recibos"

		conPostgreSQL.consultas(query)

		conPostgreSQL.closeConection()

		Return util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("NroRecibo"))

	End Function

End Class
