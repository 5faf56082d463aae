''' <summary>
''' Holds one sales delivery note with its customer and VAT-type data. Each database method opens
''' its own connection in the shared conPostgreSQL and closes it before returning.
''' </summary>
Public Class clsRemito_Venta

    Dim util As New clsUtilidades

    Private MensajedeError As String
    Private query As String

    Private v_id_remito_venta As String
    Private v_fec_remito_venta As String
    Private v_nro_suc_remito_venta As String
    Private v_nro_remito_venta As String
    Private v_obs_remito_venta As String
    Private v_estado_remito_venta As String

    Private v_fk_id_cliente As String

    Private v_raz_soc_cliente As String
    Private v_doc_cliente As String
    Private v_domicilio_cliente As String
    Private v_barrio_cliente As String
    Private v_cp_cliente As String
    Private v_loc_cliente As String
    Private v_tel_cliente As String

    Private v_requiere_cuit As String
    Private v_nro_tipo_impresora_fiscal As String

    ''' <summary>
    ''' Clears only the note's own fields. Customer, state, requiere_cuit and printer-type fields
    ''' keep whatever the last getRemito_Venta loaded.
    ''' </summary>
    Public Sub nuevoRemito_Venta()
        v_id_remito_venta = ""
        v_fec_remito_venta = ""
        v_nro_suc_remito_venta = ""
        v_nro_remito_venta = ""
        v_fk_id_cliente = ""
        v_obs_remito_venta = ""
    End Sub

    ''' <summary>
    ''' A note counts as unprinted when it is active and has no number yet in the given branch. On a
    ''' match only the first row's id is kept, readable through getid_remito_venta.
    ''' </summary>
    Public Function existeRemitoNoImpreso(ByVal nroSucFiscal As Integer) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT "
        query &= "rv.id_remito_venta "
        query &= "FROM Remitos_Ventas AS rv "
        ' A NULL number marks the note as not yet printed. actualizarNumeroRemitoVenta fills it
        ' in.
        query &= "WHERE rv.nro_remito_venta IS NULL "
        query &= "AND rv.nro_suc_remito_venta = " & nroSucFiscal & " "
        query &= "AND rv.estado_remito_venta = 'activo' "

        conPostgreSQL.consultas(query)

        If conPostgreSQL.estaVacio() Then
            existeRemitoNoImpreso = False

        Else
            v_id_remito_venta = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_remito_venta"))
            existeRemitoNoImpreso = True

        End If
        conPostgreSQL.closeConection()
    End Function

    Public Function getMensajedeError() As String
        Return MensajedeError
    End Function

    Public Sub limpiarMensajedeError()
        MensajedeError = ""
    End Sub

    Public Sub setnro_suc_remito_venta(ByVal nro_suc_remito_venta As String)
        v_nro_suc_remito_venta = nro_suc_remito_venta
    End Sub

    Public Sub setnro_remito_venta(ByVal nro_remito_venta As String)
        v_nro_remito_venta = nro_remito_venta
    End Sub

    Public Sub setobs_remito_venta(ByVal obs_remito_venta As String)
        v_obs_remito_venta = obs_remito_venta
    End Sub

    Public Sub setfec_remito_venta(ByVal fec_remito_venta As String)
        ' CDate parses with the current culture and throws InvalidCastException on text that is
        ' not a date. The value is stored in 24-hour yyyy-MM-dd HH:mm:ss form.
        v_fec_remito_venta = Format(CDate(fec_remito_venta), "yyyy-MM-dd HH:mm:ss")
    End Sub

    Public Sub setfk_id_cliente(ByVal fk_id_cliente As String)
        v_fk_id_cliente = fk_id_cliente
    End Sub

    ''' <summary>
    ''' Sets the state without checking it. esPosible_Anular_Remito_Venta tells whether the note is
    ''' still active.
    ''' </summary>
    Public Sub anularRemito_Venta(ByVal idRemitoVenta As Long)
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "UPDATE Remitos_Ventas "
        query &= "SET estado_remito_venta = 'anulado' "
        query &= "WHERE (id_remito_venta = " & idRemitoVenta & ")"

        conPostgreSQL.actualizacion(query)
        conPostgreSQL.closeConection()
    End Sub

    ''' <summary>
    ''' The joins are written in the WHERE clause, so a note whose customer or VAT type row is
    ''' missing returns no row.
    ''' </summary>
    Public Sub getRemito_Venta(ByVal id_remito_venta As Long)
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT "
        query &= "rv.id_remito_venta, "
        query &= "rv.fec_remito_venta, "
        query &= "rv.nro_remito_venta, "
        query &= "rv.nro_suc_remito_venta, "
        query &= "rv.obs_remito_venta, "
        query &= "rv.fk_id_cliente, "
        query &= "rv.estado_remito_venta, "
        query &= "c.raz_soc_cliente, "
        query &= "c.doc_cliente, "

        ' In PostgreSQL, || with any NULL part makes the whole address NULL. Empty parts leave
        ' repeated spaces, and getdomicilio_cliente does not trim them.
        query &= "c.calle_cliente "
        query &= "|| ' ' || "
        query &= "c.nro_casa_cliente "
        query &= "|| ' ' || "
        query &= "c.piso_cliente "
        query &= "|| ' ' || "
        query &= "c.dpto_cliente AS ""domicilio_cliente"", "

        query &= "c.barrio_cliente, "
        query &= "c.cp_cliente, "
        query &= "c.loc_cliente, "
        query &= "c.tel_cliente, "
        query &= "ti.nro_tipo_impresora_fiscal,  "
        query &= "ti.requiere_cuit "

        query &= "FROM Remitos_Ventas AS rv, "
        query &= "Clientes AS c,"
        query &= "tipos_iva AS ti "

        query &= "WHERE rv.fk_id_cliente = c.id_cliente "

        query &= "AND c.fk_id_tipo_iva = ti.id_tipo_iva "

        query &= "AND rv.id_remito_venta = " & id_remito_venta & " "

        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()

        v_id_remito_venta = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_remito_venta"))
        v_fec_remito_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fec_remito_venta"))
        v_nro_suc_remito_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_suc_remito_venta"))
        v_nro_remito_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_remito_venta"))
        v_obs_remito_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("obs_remito_venta"))

        v_fk_id_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_cliente"))

        v_raz_soc_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("raz_soc_cliente"))
        v_estado_remito_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("estado_remito_venta"))

        v_requiere_cuit = util.obtenerValorNoNulo(conPostgreSQL.getCampo("requiere_cuit"))
        v_nro_tipo_impresora_fiscal = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nro_tipo_impresora_fiscal"))

        v_domicilio_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("domicilio_cliente"))
        v_barrio_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("barrio_cliente"))
        v_cp_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("cp_cliente"))
        v_loc_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("loc_cliente"))
        v_tel_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("tel_cliente"))

        v_doc_cliente = util.obtenerValorNoNulo(conPostgreSQL.getCampo("doc_cliente"))


    End Sub

    ''' <summary>
    ''' Writes the number without a duplicate check. existeRemito_Venta_Actualizar checks the branch
    ''' and number while excluding this note.
    ''' </summary>
    Public Sub actualizarNumeroRemitoVenta(ByVal idRemitoVenta As Long, ByVal nro As Long)
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "UPDATE Remitos_Ventas "
        query &= "SET nro_remito_venta = " & nro & " "
        query &= "WHERE (id_remito_venta = " & idRemitoVenta & ")"

        conPostgreSQL.actualizacion(query)
        conPostgreSQL.closeConection()
    End Sub

    Public Function getrequiere_cuit() As String
        Return v_requiere_cuit
    End Function

    Public Function getnro_tipo_impresora_fiscal() As String
        Return v_nro_tipo_impresora_fiscal
    End Function

    Public Function getdoc_cliente() As String
        ' This and the other trimmed getters raise NullReferenceException if getRemito_Venta has
        ' not loaded the field yet.
        Return v_doc_cliente.Trim
    End Function

    Public Function getdomicilio_cliente() As String
        Return v_domicilio_cliente
    End Function

    Public Function getbarrio_cliente() As String
        Return v_barrio_cliente.Trim
    End Function

    Public Function getcp_cliente() As String
        Return v_cp_cliente.Trim
    End Function

    Public Function getloc_cliente() As String
        Return v_loc_cliente.Trim
    End Function

    Public Function gettel_cliente() As String
        Return v_tel_cliente.Trim
    End Function

    ''' <summary>
    ''' The string field is converted to Long. After nuevoRemito_Venta it is empty, and the
    ''' conversion throws InvalidCastException.
    ''' </summary>
    Public Function getid_remito_venta() As Long
        Return v_id_remito_venta
    End Function
    Public Function getnro_remito_venta() As Long
        Return v_nro_remito_venta
    End Function

    Public Function getnro_suc_remito_venta() As Long
        Return v_nro_suc_remito_venta
    End Function

    Public Function getfec_remito_venta() As String
        Return v_fec_remito_venta
    End Function

    Public Function getobs_remito_venta() As String
        Return v_obs_remito_venta
    End Function

    Public Function getfk_id_cliente() As Long
        Return v_fk_id_cliente
    End Function

    Public Function getraz_soc_cliente() As String
        Return v_raz_soc_cliente
    End Function

    Public Function getestado_remito_venta() As String
        Return v_estado_remito_venta
    End Function

    ''' <summary>
    ''' Voided notes count too, because there is no state filter. The error message is set only on a
    ''' match and is never cleared here, so call limpiarMensajedeError before reusing it.
    ''' </summary>
    Public Function existeRemito_Venta(ByVal nro_suc As Long, ByVal nro As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT rv.id_remito_venta "
        query &= "FROM Remitos_Ventas AS rv "
        query &= "WHERE (rv.nro_remito_venta = " & nro & ") "
        query &= "AND (rv.nro_suc_remito_venta = " & nro_suc & ") "

        conPostgreSQL.consultas(query)

        If (conPostgreSQL.estaVacio()) Then
            existeRemito_Venta = False
        Else
            MensajedeError = "El remito con este número ya ha sido cargado !"
            v_id_remito_venta = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_remito_venta"))
            existeRemito_Venta = True
        End If
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' Excludes the note being edited, so it may keep its own number.
    ''' </summary>
    Public Function existeRemito_Venta_Actualizar(ByVal nro_suc As Long, ByVal nro As Long, ByVal idRemitoVenta As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT rv.id_remito_venta "
        query &= "FROM Remitos_Ventas AS rv "
        query &= "WHERE (rv.nro_remito_venta = " & nro & ") "
        query &= "AND (rv.nro_suc_remito_venta = " & nro_suc & ") "
        query &= "AND (rv.id_remito_venta <> " & idRemitoVenta & ") "

        conPostgreSQL.consultas(query)

        If (conPostgreSQL.estaVacio()) Then
            existeRemito_Venta_Actualizar = False
        Else
            MensajedeError = "El remito con este número ya ha sido cargado !"
            v_id_remito_venta = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("id_remito_venta"))
            existeRemito_Venta_Actualizar = True
        End If
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' Also returns False, with the same "already voided" message, when no note has this id.
    ''' </summary>
    Public Function esPosible_Anular_Remito_Venta(ByVal idRemitoVenta As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT * "
        query &= "FROM Remitos_Ventas AS rv "
        query &= "WHERE (rv.id_remito_venta = " & idRemitoVenta & ") "
        query &= "AND (rv.estado_remito_venta = 'activo') "

        conPostgreSQL.consultas(query)

        If conPostgreSQL.estaVacio() Then
            esPosible_Anular_Remito_Venta = False
            MensajedeError = "El remito de venta con este número ya ha sido anulado.!"
        Else
            esPosible_Anular_Remito_Venta = True
        End If
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' Deletes regardless of state. Returns whatever eliminacion reports.
    ''' </summary>
    Public Function eliminarRemito_Venta(ByVal id_remito_venta As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "DELETE "
        query &= "FROM Remitos_Ventas "
        query &= "WHERE (id_remito_venta = " & id_remito_venta & ") "

        eliminarRemito_Venta = conPostgreSQL.eliminacion(query)
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' Matches active and voided notes alike.
    ''' </summary>
    Public Function existeCliente_en_Remitos_Ventas(ByVal idCliente As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT * "
        query &= "FROM Remitos_Ventas "
        query &= "WHERE (fk_id_cliente = " & idCliente & ") "

        conPostgreSQL.consultas(query)

        If (conPostgreSQL.estaVacio()) Then
            existeCliente_en_Remitos_Ventas = False
        Else
            existeCliente_en_Remitos_Ventas = True
        End If
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' MAX ignores NULLs, so unprinted notes do not count, while voided ones do. For example,
    ''' numbers 1, 2 and 5 give 5. A branch with no numbered notes gives NULL, which
    ''' obtenerNumeroNoNulo converts.
    ''' </summary>
    Public Function getMayor_Nro_Remito(ByVal nro_suc As Long) As Long
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT "
        query &= "MAX(rv.nro_remito_venta) AS nroRemitoVenta "
        query &= "FROM Remitos_Ventas AS rv "
        query &= "WHERE (rv.nro_suc_remito_venta = " & nro_suc & ") "

        conPostgreSQL.consultas(query)
        getMayor_Nro_Remito = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("nroRemitoVenta"))
        conPostgreSQL.closeConection()
    End Function

End Class
