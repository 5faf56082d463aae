''' <summary>
''' Holds one withholding voucher as strings. The setters normalise their input, and the save and
''' update methods convert the values back to numbers when building the SQL.
''' </summary>
Public Class clsComprobante_Retencion
    Dim util As New clsUtilidades
    Dim MensajedeError As String
    Dim query As String

    Dim v_id_comprobante_retencion As String
    Dim v_fec_comprobante_retencion As String
    Dim v_fec_contab_comprobante_retencion As String
    Dim v_nro_comprobante_retencion As String
    Dim v_imp_comprobante_retencion As String
    Dim v_fk_id_tipo_comprobante_retencion As String
    Dim v_des_tipo_comprobante_retencion As String
    Dim v_fk_id_cliente As String

#Region "Funciones, Metodos, Procedimientos Publicos(Logica) de la Clase"

    ''' <summary>
    ''' Clears every field to an empty string. Until the amount, type and customer are set again,
    ''' saving, updating and the numeric getters fail, because CLng and CDbl reject an empty string.
    ''' </summary>
    Public Sub nuevoComprobante_Retencion()
        v_id_comprobante_retencion = ""
        v_fec_comprobante_retencion = ""
        v_imp_comprobante_retencion = ""
        v_des_tipo_comprobante_retencion = ""
        v_nro_comprobante_retencion = ""
        v_fk_id_tipo_comprobante_retencion = ""
        v_fec_contab_comprobante_retencion = ""
        v_fk_id_cliente = ""
    End Sub

    Public Function guardarComprobante_Retencion() As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        Try
            query = "INSERT INTO Comprobantes_Retenciones "
            query &= "(fec_comprobante_retencion, "
            query &= "fec_contab_comprobante_retencion, "
            query &= "nro_comprobante_retencion, "
            query &= "imp_comprobante_retencion, "
            query &= "fk_id_tipo_comprobante_retencion, "
            query &= "fk_id_cliente) "
            ' Text values are quoted with every single quote doubled, so a number such as 12'A is sent
            ' as '12''A' and stays one literal.
            query &= "VALUES ('" & Replace(v_fec_comprobante_retencion, "'", "''") & "', "
            query &= "'" & Replace(v_fec_contab_comprobante_retencion, "'", "''") & "', "
            query &= "'" & Replace(v_nro_comprobante_retencion, "'", "''") & "', "
            ' Numbers go in unquoted. CDbl and CLng throw on non-numeric text before the statement is
            ' sent.
            query &= CDbl(v_imp_comprobante_retencion).ToString(Globalization.CultureInfo.InvariantCulture) & ", "
            query &= CLng(v_fk_id_tipo_comprobante_retencion) & ", "
            query &= CLng(v_fk_id_cliente) & ") "

            ' The result is whatever insercion reports. The connection is closed once insercion
            ' returns.
            guardarComprobante_Retencion = False
            guardarComprobante_Retencion = conPostgreSQL.insercion(query)
        Finally
            conPostgreSQL.closeConection()
        End Try
    End Function

    ''' <summary>
    ''' Overwrites every column of the row given by idComprobante_Retencion, not the loaded
    ''' v_id_comprobante_retencion. If no row matches, nothing changes, and no result is returned
    ''' either way.
    ''' </summary>
    Public Sub actualizarComprobante_Retencion(ByVal idComprobante_Retencion As Long)
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        Try
            query = "UPDATE Comprobantes_Retenciones "
            query &= "SET fec_comprobante_retencion = '" & Replace(v_fec_comprobante_retencion, "'", "''") & "', "
            query &= "fec_contab_comprobante_retencion = '" & Replace(v_fec_contab_comprobante_retencion, "'", "''") & "', "
            query &= "nro_comprobante_retencion = '" & Replace(v_nro_comprobante_retencion, "'", "''") & "', "
            query &= "imp_comprobante_retencion = " & CDbl(v_imp_comprobante_retencion).ToString(Globalization.CultureInfo.InvariantCulture) & ", "
            query &= "fk_id_cliente = " & CLng(v_fk_id_cliente) & ", "
            query &= "fk_id_tipo_comprobante_retencion = " & CLng(v_fk_id_tipo_comprobante_retencion) & " "
            query &= "WHERE (id_comprobante_retencion = " & idComprobante_Retencion & ")"
            conPostgreSQL.actualizacion(query)
        Finally
            conPostgreSQL.closeConection()
        End Try
    End Sub

    Public Function getMensajedeError() As String
        Return MensajedeError
    End Function

    Public Sub limpiarMensajedeError()
        MensajedeError = ""
    End Sub

#End Region

#Region "Funciones, Metodos, Procedimientos Privados de la Propiedades Clase"

    Public Sub setimp_comprobante_retencion(ByVal imp_comprobante_retencion As String)
        ' Amounts are negated on the way in, so "150.50" is kept as "-150.50". Values loaded by
        ' getComprobante_Retencion are kept as stored, so only this setter applies the sign.
        v_imp_comprobante_retencion = "-" & imp_comprobante_retencion
    End Sub

    Public Sub setnro_comprobante_retencion(ByVal nro_comprobante_retencion As String)
        v_nro_comprobante_retencion = nro_comprobante_retencion
    End Sub

    Public Sub setfec_comprobante_retencion(ByVal fec_comprobante_retencion As String)
        ' CDate parses the input with the current culture, and the result is rewritten as
        ' yyyy-MM-dd HH:mm:ss, the layout placed into the SQL literal.
        v_fec_comprobante_retencion = Format(CDate(fec_comprobante_retencion), "yyyy-MM-dd HH:mm:ss")
    End Sub

    Public Sub setfec_contab_comprobante_retencion(ByVal fec_contab_comprobante_retencion As String)
        v_fec_contab_comprobante_retencion = Format(CDate(fec_contab_comprobante_retencion), "yyyy-MM-dd HH:mm:ss")
    End Sub

    Public Sub setfk_id_tipo_comprobante_retencion(ByVal fk_id_tipo_comprobante_retencion As String)
        v_fk_id_tipo_comprobante_retencion = fk_id_tipo_comprobante_retencion
    End Sub

    Public Sub setfk_id_cliente(ByVal fk_id_cliente As String)
        v_fk_id_cliente = fk_id_cliente
    End Sub

    Public Sub getComprobante_Retencion(ByVal id_comprobante_retencion As Long)
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT "
        query &= "cr.id_comprobante_retencion, "
        query &= "cr.fec_comprobante_retencion, "
        query &= "cr.fec_contab_comprobante_retencion, "
        query &= "cr.nro_comprobante_retencion, "
        query &= "cr.imp_comprobante_retencion, "
        query &= "cr.fk_id_tipo_comprobante_retencion, "
        query &= "cr.fk_id_cliente, "
        query &= "tcr.des_tipo_comprobante_retencion "
        query &= "FROM Comprobantes_Retenciones AS cr, "
        query &= "Tipos_Comprobantes_Retenciones AS tcr "
        ' The join returns no row for a voucher whose type has no match in
        ' Tipos_Comprobantes_Retenciones.
        query &= "WHERE cr.fk_id_tipo_comprobante_retencion = tcr.id_tipo_comprobante_retencion "
        query &= "AND cr.id_comprobante_retencion = " & id_comprobante_retencion & " "

        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()

        ' Fields are read after closeConection, from the result kept on conPostgreSQL. Null
        ' columns pass through the util helpers first.
        v_id_comprobante_retencion = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_comprobante_retencion"))
        v_fec_comprobante_retencion = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fec_comprobante_retencion"))
        v_fec_contab_comprobante_retencion = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fec_contab_comprobante_retencion"))
        v_imp_comprobante_retencion = util.obtenerValorNoNulo(conPostgreSQL.getCampo("imp_comprobante_retencion"))
        v_nro_comprobante_retencion = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_comprobante_retencion"))
        v_fk_id_tipo_comprobante_retencion = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_tipo_comprobante_retencion"))
        v_des_tipo_comprobante_retencion = util.obtenerValorNoNulo(conPostgreSQL.getCampo("des_tipo_comprobante_retencion"))
        v_fk_id_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_cliente"))
    End Sub

    Public Function getid_comprobante_retencion() As Long
        ' Throws if the field is empty, as it is after nuevoComprobante_Retencion.
        Return CLng(v_id_comprobante_retencion)
    End Function

    Public Function getnro_comprobante_retencion() As String
        Return v_nro_comprobante_retencion
    End Function

    Public Function getimp_comprobante_retencion() As Double
        Return CDbl(v_imp_comprobante_retencion)
    End Function

    Public Function getfec_comprobante_retencion() As String
        Return v_fec_comprobante_retencion
    End Function

    Public Function getfec_contab_comprobante_retencion() As String
        Return v_fec_contab_comprobante_retencion
    End Function

    Public Function getfk_id_tipo_comprobante_retencion() As Long
        Return CLng(v_fk_id_tipo_comprobante_retencion)
    End Function

    Public Function getfk_id_cliente() As Long
        Return CLng(v_fk_id_cliente)
    End Function

    Public Function getdes_tipo_comprobante_retencion() As String
        Return v_des_tipo_comprobante_retencion
    End Function

    ''' <summary>
    ''' Returns whatever eliminacion reports for the delete by id.
    ''' </summary>
    Public Function eliminarComprobante_Retencion(ByVal id_comprobante_retencion As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "DELETE "
        query &= "FROM Comprobantes_Retenciones "
        query &= "WHERE (id_comprobante_retencion = " & id_comprobante_retencion & ") "

        eliminarComprobante_Retencion = False
        eliminarComprobante_Retencion = conPostgreSQL.eliminacion(query)
        conPostgreSQL.closeConection()
    End Function

#End Region

End Class
