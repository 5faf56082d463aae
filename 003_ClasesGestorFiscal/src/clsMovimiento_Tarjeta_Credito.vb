''' <summary>
''' conPostgreSQL is not a member of this class. Every method replaces it with a new connection
''' object, so any field read through it belongs to whichever call ran last.
''' </summary>
Public Class clsMovimiento_Tarjeta_Credito
    Private util As New clsUtilidades
    Private MensajedeError As String
    Private query As String
	
    Private v_id_movimiento_tarjeta_credito As String
    Private v_nro_movimiento_tarjeta_credito As String
    Private v_imp_movimiento_tarjeta_credito As String
    Private v_obs_movimiento_tarjeta_credito As String
    Private v_fec_movimiento_tarjeta_credito As String
    Private v_estado_movimiento_tarjeta_credito As String
    Private v_fec_dep_movimiento_tarjeta_credito As String
    
    Private v_fk_id_tarjeta_credito As String
    Private v_des_tarjeta_credito As String
    
    Public Sub nuevoMovimiento_Tarjeta_Credito()
        v_id_movimiento_tarjeta_credito = ""
        v_nro_movimiento_tarjeta_credito = ""
        v_fk_id_tarjeta_credito = ""
        v_obs_movimiento_tarjeta_credito = ""
        v_imp_movimiento_tarjeta_credito = ""
        v_fec_movimiento_tarjeta_credito = ""
        v_estado_movimiento_tarjeta_credito = ""
        v_fec_dep_movimiento_tarjeta_credito = ""
    End Sub
    
    ''' <summary>
    ''' The set methods must run first. After nuevoMovimiento_Tarjeta_Credito the card id and amount
    ''' are empty strings, and CLng("") or CDbl("") throws InvalidCastException.
    ''' </summary>
    Public Function guardarMovimiento_Tarjeta_Credito() As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "INSERT INTO movimientos_tarjeta_credito "
        query = query & "(nro_movimiento_tarjeta_credito, "
        query = query & "fk_id_tarjeta_credito, "
        query = query & "obs_movimiento_tarjeta_credito, "
        query = query & "fec_movimiento_tarjeta_credito, "
        query = query & "estado_movimiento_tarjeta_credito, "
        query = query & "imp_movimiento_tarjeta_credito) "
        
        ' Single quotes are doubled so the text stays inside its SQL literal. For example, a'b is
        ' written as 'a''b'.
        query = query & "VALUES ('" & Replace(v_nro_movimiento_tarjeta_credito, "'", "''") & "', "
        query = query & CLng(v_fk_id_tarjeta_credito) & ", "
        query = query & "'" & Replace(v_obs_movimiento_tarjeta_credito, "'", "''") & "', "
        ' The date goes in as already formatted by setfec_movimiento_tarjeta_credito. If that
        ' setter was never called, an empty literal is sent.
        query = query & "'" & v_fec_movimiento_tarjeta_credito & "', "
        ' The state is only set by setestado_..._a_LISTO or _a_ANULADO. Without either call, an
        ' empty string is stored.
        query = query & "'" & v_estado_movimiento_tarjeta_credito & "', "
        query = query & CDbl(v_imp_movimiento_tarjeta_credito).ToString(Globalization.CultureInfo.InvariantCulture) & ") "
        
        guardarMovimiento_Tarjeta_Credito = conPostgreSQL.insercion(query)
        conPostgreSQL.closeConection()
    End Function
    
    ''' <summary>
    ''' Only number, amount, note and date change. Card, state and deposit date keep their stored
    ''' values.
    ''' </summary>
    Public Function actualizarMovimiento_Tarjeta_Credito(ByVal idMovimientoTarjetaCredito As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "UPDATE movimientos_tarjeta_credito "
        query = query & "SET nro_movimiento_tarjeta_credito = '" & Replace(v_nro_movimiento_tarjeta_credito, "'", "''") & "', "
        query = query & "imp_movimiento_tarjeta_credito = " & CDbl(v_imp_movimiento_tarjeta_credito).ToString(Globalization.CultureInfo.InvariantCulture) & ", "
        query = query & "obs_movimiento_tarjeta_credito = '" & Replace(v_obs_movimiento_tarjeta_credito, "'", "''") & "', "
        query = query & "fec_movimiento_tarjeta_credito = '" & v_fec_movimiento_tarjeta_credito & "' "
        query = query & "WHERE (id_movimiento_tarjeta_credito = " & idMovimientoTarjetaCredito & ")"
        
        actualizarMovimiento_Tarjeta_Credito = conPostgreSQL.actualizacion(query)
        conPostgreSQL.closeConection()
    End Function
    
    Public Function actualizarEstado_MovimientoTarjetaCredito_a_DEPOSITADO(ByVal idMovimientoTarjetaCredito As Long, ByVal fecha_depositado As String) As Boolean
        ' CDate runs before any connection is opened, so an unparseable date throws without
        ' touching the database. Only the day part is kept.
        v_fec_dep_movimiento_tarjeta_credito = Format(CDate(fecha_depositado), "yyyy-MM-dd")
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "UPDATE movimientos_tarjeta_credito "
        query = query & "SET estado_movimiento_tarjeta_credito = 'Depositado', "
        query = query & "fec_dep_movimiento_tarjeta_credito = '" & v_fec_dep_movimiento_tarjeta_credito & "' "
        query = query & "WHERE (id_movimiento_tarjeta_credito = " & idMovimientoTarjetaCredito & ")"

        actualizarEstado_MovimientoTarjetaCredito_a_DEPOSITADO = conPostgreSQL.actualizacion(query)
        conPostgreSQL.closeConection()
    End Function
    
    ''' <summary>
    ''' Going back to 'Listo' also clears the deposit date, so the row no longer carries the date of
    ''' an earlier deposit.
    ''' </summary>
    Public Function actualizarEstado_MovimientoTarjetaCredito_a_LISTO(ByVal idMovimientoTarjetaCredito As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "UPDATE movimientos_tarjeta_credito "
        query = query & "SET estado_movimiento_tarjeta_credito = 'Listo', "
        query = query & "fec_dep_movimiento_tarjeta_credito = null "
        query = query & "WHERE (id_movimiento_tarjeta_credito = " & idMovimientoTarjetaCredito & ")"

        actualizarEstado_MovimientoTarjetaCredito_a_LISTO = conPostgreSQL.actualizacion(query)
        conPostgreSQL.closeConection()
    End Function
    
    Public Function getMensajedeError() As String
        getMensajedeError = MensajedeError
    End Function
    
    Public Sub limpiarMensajedeError()
        MensajedeError = ""
    End Sub
    
    Public Sub setestado_movimiento_tarjeta_credito_a_LISTO()
        v_estado_movimiento_tarjeta_credito = "Listo"
    End Sub
    
    Public Sub setestado_movimiento_tarjeta_credito_a_ANULADO()
        v_estado_movimiento_tarjeta_credito = "Anulado"
    End Sub
    
    Public Sub setobs_movimiento_tarjeta_credito(ByVal obs_movimiento_tarjeta_credito As String)
        v_obs_movimiento_tarjeta_credito = obs_movimiento_tarjeta_credito
    End Sub
    
    Public Sub setnro_movimiento_tarjeta_credito(ByVal nro_movimiento_tarjeta_credito As String)
        v_nro_movimiento_tarjeta_credito = nro_movimiento_tarjeta_credito
    End Sub

    Public Sub setfec_movimiento_tarjeta_credito(ByVal fec_movimiento_tarjeta_credito As String)
        ' This is parsed with the current culture's date rules and rewritten as yyyy-MM-dd
        ' HH:mm:ss, the form the INSERT and UPDATE send.
        v_fec_movimiento_tarjeta_credito = Format(CDate(fec_movimiento_tarjeta_credito), "yyyy-MM-dd HH:mm:ss")
    End Sub
    
    Public Sub setfk_id_tarjeta_credito(ByVal fk_id_tarjeta_credito As String)
        v_fk_id_tarjeta_credito = fk_id_tarjeta_credito
    End Sub

    Public Sub setimp_movimiento_tarjeta_credito(ByVal imp_movimiento_tarjeta_credito As String)
        Me.v_imp_movimiento_tarjeta_credito = imp_movimiento_tarjeta_credito
    End Sub
    
    ''' <summary>
    ''' This is an inner join with tarjetas_credito, so a movement whose card row is missing is not
    ''' found. The deposit date is not loaded.
    ''' </summary>
    Public Sub getMovimiento_Tarjeta_Credito(ByVal idMovimiento_Tarjeta_Credito As Long)
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "SELECT "
        query = query & "mtc.id_movimiento_tarjeta_credito, "
        query = query & "mtc.nro_movimiento_tarjeta_credito, "
        query = query & "mtc.fec_movimiento_tarjeta_credito, "
        query = query & "mtc.fk_id_tarjeta_credito, "
        query = query & "mtc.obs_movimiento_tarjeta_credito, "
        query = query & "mtc.estado_movimiento_tarjeta_credito, "
        query = query & "mtc.imp_movimiento_tarjeta_credito, "
        query = query & "tc.des_tarjeta_credito "
        query = query & "FROM movimientos_tarjeta_credito AS mtc, "
        query = query & "tarjetas_credito AS tc "
        query = query & "WHERE mtc.fk_id_tarjeta_credito = tc.id_tarjeta_credito "
        query = query & "AND mtc.id_movimiento_tarjeta_credito = " & idMovimiento_Tarjeta_Credito & " "
        
        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()

        v_id_movimiento_tarjeta_credito = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_movimiento_tarjeta_credito"))
        v_nro_movimiento_tarjeta_credito = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_movimiento_tarjeta_credito"))
        ' The date is stored as read from the database and is not reformatted as in
        ' setfec_movimiento_tarjeta_credito.
        v_fec_movimiento_tarjeta_credito = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fec_movimiento_tarjeta_credito"))

        v_fk_id_tarjeta_credito = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_tarjeta_credito"))
        v_obs_movimiento_tarjeta_credito = util.obtenerValorNoNulo(conPostgreSQL.getCampo("obs_movimiento_tarjeta_credito"))
        v_imp_movimiento_tarjeta_credito = util.obtenerValorNoNulo(conPostgreSQL.getCampo("imp_movimiento_tarjeta_credito"))
        v_des_tarjeta_credito = util.obtenerValorNoNulo(conPostgreSQL.getCampo("des_tarjeta_credito"))
        v_estado_movimiento_tarjeta_credito = util.obtenerValorNoNulo(conPostgreSQL.getCampo("estado_movimiento_tarjeta_credito"))
    End Sub

    ''' <summary>
    ''' The String field is converted implicitly to Long. An empty value, as after
    ''' nuevoMovimiento_Tarjeta_Credito, throws.
    ''' </summary>
    Public Function getid_movimiento_tarjeta_credito() As Long
        getid_movimiento_tarjeta_credito = v_id_movimiento_tarjeta_credito
    End Function

    Public Function getnro_movimiento_tarjeta_credito() As String
        getnro_movimiento_tarjeta_credito = v_nro_movimiento_tarjeta_credito
    End Function
    
    Public Function getfec_movimiento_tarjeta_credito() As String
        getfec_movimiento_tarjeta_credito = v_fec_movimiento_tarjeta_credito
    End Function

    Public Function getfk_id_tarjeta_credito() As Long
        getfk_id_tarjeta_credito = v_fk_id_tarjeta_credito
    End Function
    
    Public Function getobs_movimiento_tarjeta_credito() As String
        getobs_movimiento_tarjeta_credito = v_obs_movimiento_tarjeta_credito
    End Function

    ''' <summary>
    ''' Same as above: CDbl of an empty string throws.
    ''' </summary>
    Public Function getimp_movimiento_tarjeta_credito() As Double
        getimp_movimiento_tarjeta_credito = CDbl(v_imp_movimiento_tarjeta_credito)
    End Function
    
    Public Function getdes_tarjeta_credito() As String
        getdes_tarjeta_credito = v_des_tarjeta_credito
    End Function
    
    ''' <summary>
    ''' nro is compared as text, so a stored number with leading zeros or other characters does not
    ''' match.
    ''' </summary>
    Public Function existeMovimiento_Tarjeta_Credito(ByVal nro As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        
        query = "SELECT mtc.id_movimiento_tarjeta_credito "
        query = query & "FROM movimientos_tarjeta_credito AS mtc "
        query = query & "WHERE (mtc.nro_movimiento_tarjeta_credito = '" & nro & "') "
        
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            existeMovimiento_Tarjeta_Credito = False
        Else
            ' MensajedeError is set only here and is never reset on a False result. Call
            ' limpiarMensajedeError before reusing the object.
            MensajedeError = "El movimiento de la cuenta bancaria con este número ya ha sido cargado !"
            ' Only the id of the row the result is positioned on is kept, even if several rows
            ' share the number.
            Me.v_id_movimiento_tarjeta_credito = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_movimiento_tarjeta_credito"))
            existeMovimiento_Tarjeta_Credito = True
        End If
        conPostgreSQL.closeConection()
    End Function
    
    ''' <summary>
    ''' Any movement of the card counts, including ones in state 'Anulado'.
    ''' </summary>
    Public Function existeMovimiento_en_Tarjeta_Credito(ByVal idTarjetaCredito As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        
        query = "SELECT mtc.id_movimiento_tarjeta_credito "
        query = query & "FROM movimientos_tarjeta_credito AS mtc "
        query = query & "WHERE (mtc.fk_id_tarjeta_credito = " & idTarjetaCredito & ") "
        
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            existeMovimiento_en_Tarjeta_Credito = False
        Else
            existeMovimiento_en_Tarjeta_Credito = True
        End If
        conPostgreSQL.closeConection()
    End Function
    
    ''' <summary>
    ''' This deletes the row whatever its state.
    ''' </summary>
    Public Function eliminarMovimiento_Tarjeta_Credito(ByVal idMovimiento_Tarjeta_Credito As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        
        query = "DELETE "
        query = query & "FROM movimientos_tarjeta_credito "
        query = query & "WHERE (id_movimiento_tarjeta_credito = " & idMovimiento_Tarjeta_Credito & ") "

        eliminarMovimiento_Tarjeta_Credito = conPostgreSQL.eliminacion(query)
        conPostgreSQL.closeConection()
    End Function
    
    Public Function esMovimiento_en_Tarjeta_Credito_Anulado(ByVal idMovTarjetaCredito As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT mtc.id_movimiento_tarjeta_credito "
        query = query & "FROM movimientos_tarjeta_credito AS mtc "
        query = query & "WHERE (mtc.id_movimiento_tarjeta_credito = " & idMovTarjetaCredito & ") "
        ' This must match the exact text written by
        ' setestado_movimiento_tarjeta_credito_a_ANULADO.
        query = query & "AND (mtc.estado_movimiento_tarjeta_credito = 'Anulado') "

        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            esMovimiento_en_Tarjeta_Credito_Anulado = False
        Else
            esMovimiento_en_Tarjeta_Credito_Anulado = True
        End If
        conPostgreSQL.closeConection()
    End Function
    
End Class
