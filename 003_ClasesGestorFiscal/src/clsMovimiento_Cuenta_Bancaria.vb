Imports ClasesConexionFiscal.clsConectarPostgreSQL
''' <summary>
''' Holds one bank movement as text. The setters fill it, guardar and actualizar write it, and
''' getMovimiento loads it. The numbers are converted only at write time.
''' </summary>
Public Class clsMovimiento_Cuenta_Bancaria

    Private util As clsUtilidades
    Private MensajedeError, query As String
    Private v_id_movimiento_cuenta_bancaria, v_nro_movimiento_cuenta_bancaria As String, v_imp_movimiento_cuenta_bancaria As String
    Private v_obs_movimiento_cuenta_bancaria, v_fec_movimiento_cuenta_bancaria As String
    Private v_fk_id_cuenta_bancaria As String
    Private v_nro_cuenta_bancaria, v_tipo_cuenta_bancaria, v_des_banco As String

    Public Sub New()
        util = New clsUtilidades()
    End Sub

#Region "INSERT"
    ''' <summary>
    ''' After this reset, guardar throws in CLng or CDbl until setfk_id_cuenta_bancaria and
    ''' setimp_movimiento_cuenta_bancaria are called.
    ''' </summary>
    Public Sub nuevoMovimiento_Cuenta_Bancaria()
        v_id_movimiento_cuenta_bancaria = ""
        v_nro_movimiento_cuenta_bancaria = ""
        v_fk_id_cuenta_bancaria = ""
        v_obs_movimiento_cuenta_bancaria = ""
        v_imp_movimiento_cuenta_bancaria = ""
        v_fec_movimiento_cuenta_bancaria = ""
    End Sub

    ''' <summary>
    ''' The id is not in the column list, so the new row takes the table's own value for it. Returns
    ''' whatever insercion reports.
    ''' </summary>
    Public Function guardarMovimiento_Cuenta_Bancaria() As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "INSERT INTO Movimientos_Cuentas_Bancarias "
        query &= "(nro_movimiento_cuenta_bancaria, "
        query &= "fk_id_cuenta_bancaria, "
        query &= "obs_movimiento_cuenta_bancaria, "
        query &= "fec_movimiento_cuenta_bancaria, "
        query &= "imp_movimiento_cuenta_bancaria) "
        query &= "VALUES ('" & Replace(v_nro_movimiento_cuenta_bancaria, "'", "''") & "', "
        query &= CLng(v_fk_id_cuenta_bancaria) & ", "
        query &= "'" & Replace(v_obs_movimiento_cuenta_bancaria, "'", "''") & "', "
        ' The date goes in without escaping and relies on setfec having reformatted it as
        ' yyyy-MM-dd HH:mm:ss.
        query &= "'" & v_fec_movimiento_cuenta_bancaria & "', "
        query &= "" & CDbl(v_imp_movimiento_cuenta_bancaria).ToString(Globalization.CultureInfo.InvariantCulture) & ") "
        Dim salida As Boolean
        salida = conPostgreSQL.insercion(query)
        conPostgreSQL.closeConection()
        Return salida
    End Function
#End Region

#Region "UPDATE"
    ''' <summary>
    ''' The account column is not updated, so a movement keeps its original account. The result of
    ''' actualizacion is discarded.
    ''' </summary>
    Public Sub actualizarMovimiento_Cuenta_Bancaria(ByVal idMovimientoCuentaBancaria As Long)
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "UPDATE Movimientos_Cuentas_Bancarias "
        query &= "SET nro_movimiento_cuenta_bancaria = '" & Replace(v_nro_movimiento_cuenta_bancaria, "'", "''") & "', "
        query &= "imp_movimiento_cuenta_bancaria = " & CDbl(v_imp_movimiento_cuenta_bancaria).ToString(Globalization.CultureInfo.InvariantCulture) & ", "
        query &= "obs_movimiento_cuenta_bancaria = '" & Replace(v_obs_movimiento_cuenta_bancaria, "'", "''") & "', "
        query &= "fec_movimiento_cuenta_bancaria = '" & v_fec_movimiento_cuenta_bancaria & "' "
        query &= "WHERE (id_movimiento_cuenta_bancaria = " & idMovimientoCuentaBancaria & ")"
        conPostgreSQL.actualizacion(query)
        conPostgreSQL.closeConection()
    End Sub
#End Region

#Region "UTILIDADES"
    ''' <summary>
    ''' Only existeMovimiento_Cuenta_Bancaria sets this, and nothing clears it but
    ''' limpiarMensajedeError. A message from an earlier check therefore persists.
    ''' </summary>
    Public Function getMensajedeError() As String
        Return MensajedeError
    End Function

    Public Sub limpiarMensajedeError()
        MensajedeError = ""
    End Sub
#End Region

#Region "SETTERS"
    Public Sub setobs_movimiento_cuenta_bancaria(ByVal obs_movimiento_cuenta_bancaria As String)
        v_obs_movimiento_cuenta_bancaria = obs_movimiento_cuenta_bancaria
    End Sub

    Public Sub setnro_movimiento_cuenta_bancaria(ByVal nro_movimiento_cuenta_bancaria As String)
        v_nro_movimiento_cuenta_bancaria = nro_movimiento_cuenta_bancaria
    End Sub

    Public Sub setfec_movimiento_cuenta_bancaria(ByVal fec_movimiento_cuenta_bancaria As String)
        ' Parsing follows the current regional settings, but the output format is fixed. For
        ' example, input of 3 hours 5 minutes becomes 03:05:00 in the time part.
        v_fec_movimiento_cuenta_bancaria = Format(CDate(fec_movimiento_cuenta_bancaria), "yyyy-MM-dd HH:mm:ss")
    End Sub

    Public Sub setfk_id_cuenta_bancaria(ByVal fk_id_cuenta_bancaria As String)
        v_fk_id_cuenta_bancaria = fk_id_cuenta_bancaria
    End Sub

    Public Sub setimp_movimiento_cuenta_bancaria(ByVal imp_movimiento_cuenta_bancaria As String)
        v_imp_movimiento_cuenta_bancaria = imp_movimiento_cuenta_bancaria
    End Sub
#End Region

#Region "SELECT"
    ''' <summary>
    ''' Inner joins to account and bank mean a movement whose account or bank row is missing returns
    ''' no row.
    ''' </summary>
    Public Sub getMovimiento_Cuenta_Bancaria(ByVal idMovimiento_Cuenta_Bancaria As Long)
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT "
        query &= "mcb.id_movimiento_cuenta_bancaria, "
        query &= "mcb.nro_movimiento_cuenta_bancaria, "
        query &= "mcb.fec_movimiento_cuenta_bancaria, "
        query &= "mcb.fk_id_cuenta_bancaria, "
        query &= "b.des_banco, "
        query &= "mcb.obs_movimiento_cuenta_bancaria, "
        query &= "mcb.imp_movimiento_cuenta_bancaria, "
        query &= "cb.nro_cuenta_bancaria, "
        query &= "cb.tipo_cuenta_bancaria "
        query &= "FROM Movimientos_Cuentas_Bancarias AS mcb, "
        query &= "Cuentas_Bancarias AS cb, "
        query &= "Bancos AS b "
        query &= "WHERE mcb.fk_id_cuenta_bancaria = cb.id_cuenta_bancaria "
        query &= "AND cb.fk_id_banco = b.id_banco "
        query &= "AND mcb.id_movimiento_cuenta_bancaria = " & idMovimiento_Cuenta_Bancaria & " "
        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()
        ' Fields are read after closeConection, from rows kept on conPostgreSQL.
        v_id_movimiento_cuenta_bancaria = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_movimiento_cuenta_bancaria"))
        v_nro_movimiento_cuenta_bancaria = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_movimiento_cuenta_bancaria"))
        v_fec_movimiento_cuenta_bancaria = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fec_movimiento_cuenta_bancaria"))
        v_fk_id_cuenta_bancaria = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_cuenta_bancaria"))
        v_obs_movimiento_cuenta_bancaria = util.obtenerValorNoNulo(conPostgreSQL.getCampo("obs_movimiento_cuenta_bancaria"))
        v_imp_movimiento_cuenta_bancaria = util.obtenerValorNoNulo(conPostgreSQL.getCampo("imp_movimiento_cuenta_bancaria"))
        v_des_banco = util.obtenerValorNoNulo(conPostgreSQL.getCampo("des_banco"))
        v_nro_cuenta_bancaria = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_cuenta_bancaria"))
        v_tipo_cuenta_bancaria = util.obtenerValorNoNulo(conPostgreSQL.getCampo("tipo_cuenta_bancaria"))
    End Sub

    ''' <summary>
    ''' The stored text is converted implicitly, so an empty value, as after nuevoMovimiento, throws
    ''' InvalidCastException. The same holds for getfk_id_cuenta_bancaria and
    ''' getimp_movimiento_cuenta_bancaria.
    ''' </summary>
    Public Function getid_movimiento_cuenta_bancaria() As Long
        Return v_id_movimiento_cuenta_bancaria
    End Function

    Public Function getnro_movimiento_cuenta_bancaria() As String
        Return v_nro_movimiento_cuenta_bancaria
    End Function

    Public Function getfec_movimiento_cuenta_bancaria() As String
        Return v_fec_movimiento_cuenta_bancaria
    End Function

    Public Function getfk_id_cuenta_bancaria() As Long
        Return v_fk_id_cuenta_bancaria
    End Function

    Public Function getdes_banco() As String
        Return v_des_banco
    End Function

    Public Function getobs_movimiento_cuenta_bancaria() As String
        Return v_obs_movimiento_cuenta_bancaria
    End Function
    Public Function getimp_movimiento_cuenta_bancaria() As Double
        Return v_imp_movimiento_cuenta_bancaria
    End Function
    Public Function getnro_cuenta_bancaria() As String
        Return v_nro_cuenta_bancaria
    End Function
    Public Function gettipo_cuenta_bancaria() As String
        Return v_tipo_cuenta_bancaria
    End Function
    ''' <summary>
    ''' nro is compared as quoted text, so only numbers stored as plain digits match: a stored 0012
    ''' does not match 12. On a match this also sets MensajedeError and takes the id of the first
    ''' row returned.
    ''' </summary>
    Public Function existeMovimiento_Cuenta_Bancaria(ByVal nro As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT mcb.id_movimiento_cuenta_bancaria "
        query &= "FROM Movimientos_Cuentas_Bancarias AS mcb "
        query &= "WHERE (mcb.nro_movimiento_cuenta_bancaria = '" & nro & "') "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            existeMovimiento_Cuenta_Bancaria = False
        Else
            MensajedeError = "El movimiento de la cuenta bancaria con este número ya ha sido cargado !"
            v_id_movimiento_cuenta_bancaria = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_movimiento_cuenta_bancaria"))
            existeMovimiento_Cuenta_Bancaria = True
        End If
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' True when at least one movement references the account.
    ''' </summary>
    Public Function existeMovimiento_en_Cuenta_Bancaria(ByVal idCuentaBancaria As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT mcb.id_movimiento_cuenta_bancaria "
        query &= "FROM Movimientos_Cuentas_Bancarias AS mcb "
        query &= "WHERE (mcb.fk_id_cuenta_bancaria = " & idCuentaBancaria & ") "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            existeMovimiento_en_Cuenta_Bancaria = False
        Else
            existeMovimiento_en_Cuenta_Bancaria = True
        End If
        conPostgreSQL.closeConection()
    End Function
#End Region

#Region "DELETE"
    ''' <summary>
    ''' Returns whatever eliminacion reports. If no row matches the id, nothing is deleted.
    ''' </summary>
    Public Function eliminarMovimiento_Cuenta_Bancaria(ByVal idMovimiento_Cuenta_Bancaria As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "DELETE "
        query &= "FROM Movimientos_Cuentas_Bancarias "
        query &= "WHERE (id_movimiento_cuenta_bancaria = " & idMovimiento_Cuenta_Bancaria & ") "
        Dim salida As Boolean
        salida = conPostgreSQL.eliminacion(query)
        conPostgreSQL.closeConection()
        Return salida
    End Function
#End Region

End Class
