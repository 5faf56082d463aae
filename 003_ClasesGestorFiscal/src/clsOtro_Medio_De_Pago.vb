Imports ClasesConexionFiscal

''' <summary>
''' Represents one row of Otro_Medio_de_Pago, holding a description and an amount kept as text.
''' </summary>
Public Class clsOtro_Medio_De_Pago

	Dim util As New clsUtilidades

	Private query As String

	Private MensajedeError As String
	Private v_id_otro_medio_de_pago,
			v_des_otro_medio_de_pago,
			v_imp_otro_medio_de_pago As String

	''' <summary>
	''' Clears the fields before a new record is built. guardarOtro_Medio_de_Pago then needs an
	''' amount set, because CDbl of an empty string throws.
	''' </summary>
	Public Sub nuevoOtro_Medio_de_Pago()

		v_id_otro_medio_de_pago = ""
		v_des_otro_medio_de_pago = ""
		v_imp_otro_medio_de_pago = ""

	End Sub

	Public Function guardarOtro_Medio_de_Pago() As Boolean

		conPostgreSQL = New clsConectarPostgreSQL
		conPostgreSQL.openConection()

		query = "INSERT INTO Otro_Medio_de_Pago "
		query &= "(des_otro_medio_de_pago, "
		query &= "imp_otro_medio_de_pago) "
		' Single quotes are doubled so the description stays inside its SQL string literal.
		query &= "VALUES ('" & Replace(v_des_otro_medio_de_pago, "'", "''") & "', "
		query &= CDbl(v_imp_otro_medio_de_pago).ToString(Globalization.CultureInfo.InvariantCulture) & ") "

		guardarOtro_Medio_de_Pago = conPostgreSQL.insercion(query)
		conPostgreSQL.closeConection()

	End Function
	Public Sub limpiarMensajedeError()
		MensajedeError = ""
	End Sub

	Public Sub setdes_otro_medio_de_pago(ByVal des_otro_medio_de_pago As String)
		v_des_otro_medio_de_pago = des_otro_medio_de_pago
	End Sub

	Public Sub setimp_otro_medio_de_pago(ByVal imp_otro_medio_de_pago As String)
		v_imp_otro_medio_de_pago = imp_otro_medio_de_pago
	End Sub
	''' <summary>
	''' Stores the id as text, and getid_otro_medio_de_pago converts it back to Long.
	''' </summary>
	Public Sub getOtro_Medio_de_Pago(ByVal id_otro_medio_de_pago As Long)

		conPostgreSQL = New clsConectarPostgreSQL
		conPostgreSQL.openConection()

		query = "SELECT id_otro_medio_de_pago, "
		query &= "des_otro_medio_de_pago, "
		query &= "imp_otro_medio_de_pago "
		query &= "FROM Otro_Medio_de_Pago "
		query &= "WHERE id_otro_medio_de_pago = " & id_otro_medio_de_pago & " "

		conPostgreSQL.consultas(query)
		conPostgreSQL.closeConection()

		v_id_otro_medio_de_pago = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_otro_medio_de_pago"))
		v_des_otro_medio_de_pago = util.obtenerValorNoNulo(conPostgreSQL.getCampo("des_otro_medio_de_pago"))
		v_imp_otro_medio_de_pago = util.obtenerValorNoNulo(conPostgreSQL.getCampo("imp_otro_medio_de_pago"))

	End Sub
	Public Function getid_otro_medio_de_pago() As Long
		getid_otro_medio_de_pago = v_id_otro_medio_de_pago
	End Function

	Public Function getdes_otro_medio_de_pago() As String
		getdes_otro_medio_de_pago = v_des_otro_medio_de_pago
	End Function

	Public Function getimp_otro_medio_de_pago() As String
		getimp_otro_medio_de_pago = v_imp_otro_medio_de_pago
	End Function

	''' <summary>
	''' Returns the result of eliminacion. Rows in Otro_Medio_de_Pago_en_Recibos that point to
	''' this id are not touched here.
	''' </summary>
	Public Function eliminarOtro_Medio_de_Pago(ByVal id_otro_medio_de_pago As Long) As Boolean

		conPostgreSQL = New clsConectarPostgreSQL
		conPostgreSQL.openConection()

		query = "DELETE "
		query &= "FROM Otro_Medio_de_Pago "
		query &= "WHERE (id_otro_medio_de_pago = " & id_otro_medio_de_pago & ") "

		eliminarOtro_Medio_de_Pago = conPostgreSQL.eliminacion(query)
		conPostgreSQL.closeConection()

	End Function

End Class
