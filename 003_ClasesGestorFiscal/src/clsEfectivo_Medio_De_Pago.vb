Option Explicit On
Imports ClasesConexionFiscal

''' <summary>
''' One cash payment entry: amount, equivalent in pesos and currency. Values are held as text
''' between the setters, the load and the save.
''' </summary>
Public Class clsEfectivo_Medio_De_Pago
    Dim util As New clsUtilidades

    Dim MensajedeError As String
    Dim query As String

    Private v_id_efectivo_medio_de_pago As String
    Private v_imp_efectivo_medio_de_pago As String
    Private v_imp_equivalente_peso As String
    Private v_fk_id_moneda As String
    Private v_des_moneda As String

    Sub nuevoEfectivo_Medio_de_Pago()
        v_id_efectivo_medio_de_pago = ""
        v_imp_efectivo_medio_de_pago = ""
        v_imp_equivalente_peso = ""
        v_fk_id_moneda = ""
        v_des_moneda = ""
    End Sub

    Function guardarEfectivo_Medio_de_Pago() As Boolean

        conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()
        Try
            ' The id column is not written, and a save never updates v_id_efectivo_medio_de_pago.
            query = "INSERT INTO Efectivo_Medio_de_Pago "
            query = query & "(imp_efectivo_medio_de_pago, "
            query = query & "imp_equivalente_peso, "
            query = query & "fk_id_moneda) "

            ' The setters take text, so conversion happens only here. An empty or non-numeric amount
            ' or currency id, as left by nuevoEfectivo_Medio_de_Pago, makes CDbl or CLng throw before
            ' anything is inserted.
            query = query & "VALUES (" & CDbl(v_imp_efectivo_medio_de_pago).ToString(Globalization.CultureInfo.InvariantCulture) & ", "
            query = query & CDbl(v_imp_equivalente_peso).ToString(Globalization.CultureInfo.InvariantCulture) & ", "
            query = query & CLng(v_fk_id_moneda) & ") "

            guardarEfectivo_Medio_de_Pago = conPostgreSQL.insercion(query)
        Finally
            conPostgreSQL.closeConection()
        End Try
    End Function

    Sub limpiarMensajedeError()
        MensajedeError = ""
    End Sub

    Sub setimp_efectivo_medio_de_pago(ByVal imp_efectivo_medio_de_pago As String)
        v_imp_efectivo_medio_de_pago = imp_efectivo_medio_de_pago
    End Sub

    Sub setfk_id_moneda(ByVal fk_id_moneda As String)
        v_fk_id_moneda = fk_id_moneda
    End Sub

    Sub setimp_equivalente_peso(ByVal imp_equivalente_peso As String)
        v_imp_equivalente_peso = imp_equivalente_peso
    End Sub

    Sub getEfectivo_Medio_de_Pago(ByVal id_efectivo_medio_de_pago As Long)

        conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT emp.id_efectivo_medio_de_pago, "
        query = query & "emp.imp_efectivo_medio_de_pago, "
        query = query & "emp.imp_equivalente_peso, "
        query = query & "emp.fk_id_moneda, "
        query = query & "m.des_moneda "

        query = query & "FROM Efectivo_Medio_de_Pago AS emp, "
        query = query & "Monedas AS m "
        ' Inner join on Monedas: an entry whose currency has no row there is not returned, the
        ' same as an unknown id.
        query = query & "WHERE emp.fk_id_moneda = m.id_moneda "
        query = query & "AND emp.id_efectivo_medio_de_pago = " & id_efectivo_medio_de_pago & " "

        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()

        ' Fields are read after closeConection, from the result conPostgreSQL kept from consultas.
        v_id_efectivo_medio_de_pago = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_efectivo_medio_de_pago"))
        v_imp_efectivo_medio_de_pago = util.obtenerValorNoNulo(conPostgreSQL.getCampo("imp_efectivo_medio_de_pago"))
        v_imp_equivalente_peso = util.obtenerValorNoNulo(conPostgreSQL.getCampo("imp_equivalente_peso"))
        v_fk_id_moneda = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_moneda"))
        v_des_moneda = util.obtenerValorNoNulo(conPostgreSQL.getCampo("des_moneda"))

    End Sub

    ''' <summary>
    ''' Implicit conversion of the text id. After nuevoEfectivo_Medio_de_Pago the id is empty and
    ''' this conversion throws.
    ''' </summary>
    Function getid_efectivo_medio_de_pago() As Long
        getid_efectivo_medio_de_pago = v_id_efectivo_medio_de_pago
    End Function

    Function getimp_efectivo_medio_de_pago() As String
        getimp_efectivo_medio_de_pago = v_imp_efectivo_medio_de_pago
    End Function

    Function getimp_equivalente_peso() As String
        getimp_equivalente_peso = v_imp_equivalente_peso
    End Function

    Function getdes_moneda() As String
        getdes_moneda = v_des_moneda
    End Function

    Function getfk_id_moneda() As String
        getfk_id_moneda = v_fk_id_moneda
    End Function

    Function eliminarEfectivo_Medio_de_Pago(ByVal id_efectivo_medio_de_pago As Long) As Boolean

        conPostgreSQL = New clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "DELETE "
        query = query & "FROM Efectivo_Medio_de_Pago "
        query = query & "WHERE (id_efectivo_medio_de_pago = " & id_efectivo_medio_de_pago & ") "

        eliminarEfectivo_Medio_de_Pago = conPostgreSQL.eliminacion(query)
        conPostgreSQL.closeConection()
    End Function

End Class
