''' <summary>
''' Staging holder for the single configuration row. The set methods only fill private fields,
''' and nothing reaches the database until actualizarConfiguracion_Sistema runs. Each get method
''' ignores those fields and reads its column straight from configuracion_sistema through a
''' fresh connection, so a value set but not yet saved is never returned by its getter.
''' </summary>
Public Class clsConfiguracionSistema
    Private util As clsUtilidades
    Private MensajedeError As String
    Private query As String
    Private v_id_configuracion_sistema As String
    Private v_nro_suc_factura As String
    Private v_nro_suc_remito As String
    Private v_nro_suc_pago As String
    Private v_nro_suc_recibo As String
    Private v_diferencia_valida As String
    Private v_cant_copias_factura As String
    Private v_cant_copias_remito As String
    Private v_cant_copias_pago As String
    Private v_cant_copias_recibo As String
    Private v_imprime_membrete_en_reportes As String
    Private v_servidor_smtp As String
    Private v_autentificacion_requerida_smtp As String
    Private v_nombre_cuenta_smtp As String
    Private v_contrasena_smtp As String
    Private v_cuenta_correo As String
    Private v_frecuencia_actualizacion_tareas As String
    Private v_espacio_comprobante_venta_b As String
    Private v_espacio_comprobante_venta_a As String
    Private v_razon_social As String
    Private v_obs_presupuesto As String

    Public Sub New()
        util = New clsUtilidades
    End Sub

    ''' <summary>
    ''' Resets every staged field to an empty string. The numeric fields must be set again to
    ''' numeric text before actualizarConfiguracion_Sistema, because CInt or CDbl on an empty
    ''' string throws InvalidCastException and the save stops.
    ''' </summary>
    Public Sub nuevaConfiguracionSistema()
        v_obs_presupuesto = ""
        v_razon_social = ""
        v_espacio_comprobante_venta_b = ""
        v_espacio_comprobante_venta_a = ""
        v_imprime_membrete_en_reportes = ""
        v_servidor_smtp = ""
        v_autentificacion_requerida_smtp = ""
        v_nombre_cuenta_smtp = ""
        v_contrasena_smtp = ""
        v_cuenta_correo = ""
        v_frecuencia_actualizacion_tareas = ""
        v_nro_suc_factura = ""
        v_nro_suc_remito = ""
        v_nro_suc_pago = ""
        v_nro_suc_recibo = ""
        v_diferencia_valida = ""
        v_cant_copias_factura = ""
        v_cant_copias_remito = ""
        v_cant_copias_pago = ""
        v_cant_copias_recibo = ""
    End Sub


    Function getMensajedeError() As String
        Return MensajedeError
    End Function
    Sub limpiarMensajedeError()
        MensajedeError = ""
    End Sub

    Public Sub setobs_presupuesto(ByVal obs_presupuesto As String)
        v_obs_presupuesto = obs_presupuesto
    End Sub

    Public Sub setespacio_comprobante_venta_b(ByVal espacio_comprobante_venta_b As String)
        v_espacio_comprobante_venta_b = espacio_comprobante_venta_b
    End Sub
    Public Sub setespacio_comprobante_venta_a(ByVal espacio_comprobante_venta_a As String)
        v_espacio_comprobante_venta_a = espacio_comprobante_venta_a
    End Sub
    Public Sub setautentificacion_requerida_smtp(ByVal autentificacion_requerida_smtp As String)
        v_autentificacion_requerida_smtp = autentificacion_requerida_smtp
    End Sub
    Public Sub setcontrasena_smtp(ByVal contrasena_smtp As String)
        v_contrasena_smtp = contrasena_smtp
    End Sub
    Public Sub setimprime_membrete_en_reportes(ByVal imprime_membrete_en_reportes As String)
        v_imprime_membrete_en_reportes = imprime_membrete_en_reportes
    End Sub
    Public Sub setnombre_cuenta_smtp(ByVal nombre_cuenta_smtp As String)
        v_nombre_cuenta_smtp = nombre_cuenta_smtp
    End Sub
    Public Sub setservidor_smtp(ByVal servidor_smtp As String)
        v_servidor_smtp = servidor_smtp
    End Sub
    Public Sub setcuenta_correo(ByVal cuenta_correo As String)
        v_cuenta_correo = cuenta_correo
    End Sub
    Public Sub setfrecuencia_actualizacion_tareas(ByVal frecuencia_actualizacion_tareas As String)
        v_frecuencia_actualizacion_tareas = frecuencia_actualizacion_tareas
    End Sub

    Public Sub setnro_suc_factura(ByVal nro_suc_factura As String)
        v_nro_suc_factura = nro_suc_factura
    End Sub
    Public Sub setnro_suc_remito(ByVal nro_suc_remito As String)
        v_nro_suc_remito = nro_suc_remito
    End Sub
    Public Sub setnro_suc_pago(ByVal nro_suc_pago As String)
        v_nro_suc_pago = nro_suc_pago
    End Sub
    Public Sub setnro_suc_recibo(ByVal nro_suc_recibo As String)
        v_nro_suc_recibo = nro_suc_recibo
    End Sub
    Public Sub setdiferencia_valida(ByVal diferencia_valida As String)
        v_diferencia_valida = diferencia_valida
    End Sub

    Public Sub setcant_copias_factura(ByVal cant_copias_factura As String)
        v_cant_copias_factura = cant_copias_factura
    End Sub
    Public Sub setcant_copias_remito(ByVal cant_copias_remito As String)
        v_cant_copias_remito = cant_copias_remito
    End Sub
    Public Sub setcant_copias_pago(ByVal cant_copias_pago As String)
        v_cant_copias_pago = cant_copias_pago
    End Sub
    Public Sub setcant_copias_recibo(ByVal cant_copias_recibo As String)
        v_cant_copias_recibo = cant_copias_recibo
    End Sub

    Public Sub setrazon_social(ByVal razon_social As String)
        v_razon_social = razon_social
    End Sub

    ''' <summary>
    ''' Writes every staged field in one UPDATE, so all of them must hold valid values even when
    ''' only one setting changed. Unset text fields overwrite their column with an empty string.
    ''' All numeric conversions run while the text is being built, before actualizacion is
    ''' called, so a bad value throws and no column is changed. cuit_empresa and cbu_fce are not
    ''' part of this statement and cannot be changed through this class.
    ''' </summary>
    Public Sub actualizarConfiguracion_Sistema()
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        Try
            query = "UPDATE configuracion_sistema "
            ' Doubling single quotes keeps a value containing an apostrophe inside its literal:
            ' it's is written as 'it''s'.
            query = query & "SET imprime_membrete_en_reportes = '" & Replace(v_imprime_membrete_en_reportes, "'", "''") & "', "
            query = query & "servidor_smtp = '" & Replace(v_servidor_smtp, "'", "''") & "', "
            query = query & "autentificacion_requerida_smtp = '" & Replace(v_autentificacion_requerida_smtp, "'", "''") & "',  "
            query = query & "nombre_cuenta_smtp = '" & Replace(v_nombre_cuenta_smtp, "'", "''") & "',  "
            query = query & "contrasena_smtp = '" & Replace(v_contrasena_smtp, "'", "''") & "', "
            query = query & "cuenta_correo = '" & Replace(v_cuenta_correo, "'", "''") & "', "
            query = query & "razon_social = '" & Replace(v_razon_social, "'", "''") & "', "
            query = query & "obs_presupuesto = '" & Replace(v_obs_presupuesto, "'", "''") & "', "
            ' Numeric settings go in unquoted as Integer text. CInt rounds halves to the even
            ' number, so "2.5" is stored as 2 and "3.5" as 4. Text outside the Int32 range throws
            ' OverflowException, and non-numeric text throws InvalidCastException.
            query = query & "espacio_comprobante_venta_b = " & CInt(v_espacio_comprobante_venta_b) & ", "
            query = query & "espacio_comprobante_venta_a = " & CInt(v_espacio_comprobante_venta_a) & ", "
            query = query & "nro_suc_factura = " & CInt(v_nro_suc_factura) & ", "
            query = query & "nro_suc_remito = " & CInt(v_nro_suc_remito) & ", "
            query = query & "nro_suc_pago = " & CInt(v_nro_suc_pago) & ", "
            query = query & "nro_suc_recibo = " & CInt(v_nro_suc_recibo) & ", "
            ' Only this field keeps decimals, because it uses CDbl rather than CInt. The text is
            ' parsed with the current culture and written with a point, as SQL expects it.
            query = query & "diferencia_valida = " & CDbl(v_diferencia_valida).ToString(Globalization.CultureInfo.InvariantCulture) & ", "
            query = query & "cant_copias_factura = " & CInt(v_cant_copias_factura) & ", "
            query = query & "cant_copias_remito = " & CInt(v_cant_copias_remito) & ", "
            query = query & "cant_copias_pago = " & CInt(v_cant_copias_pago) & ", "
            query = query & "cant_copias_recibo = " & CInt(v_cant_copias_recibo) & ", "
            query = query & "frecuencia_actualizacion_tareas = " & CInt(v_frecuencia_actualizacion_tareas) & " "
            ' Only the row with id 1 is written. If that row does not exist, the UPDATE affects
            ' zero rows and nothing is saved. The get methods select without a WHERE clause and
            ' read the current row of the result, so both sides assume the table holds that one
            ' row.
            query = query & "WHERE id_configuracion_sistema = 1 "
            conPostgreSQL.actualizacion(query)
        Finally
            conPostgreSQL.closeConection()
        End Try
    End Sub

    ''' <summary>
    ''' On an empty table this returns the text "False" rather than an empty string, so callers
    ''' that convert it with CBool still get a usable value. The connection is opened per call
    ''' and closed before returning.
    ''' </summary>
    Function getimprime_membrete_en_reportes() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT imprime_membrete_en_reportes "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getimprime_membrete_en_reportes = "False"
        Else
            getimprime_membrete_en_reportes = util.obtenerValorNoNulo(conPostgreSQL.getCampo("imprime_membrete_en_reportes"))
        End If
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' Returns "" when the table has no rows, and the same holds for the other text settings
    ''' below.
    ''' </summary>
    Function getrazon_social() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT razon_social "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getrazon_social = ""
        Else
            getrazon_social = util.obtenerValorNoNulo(conPostgreSQL.getCampo("razon_social"))
        End If
        conPostgreSQL.closeConection()
    End Function

    Function getobs_presupuesto() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT obs_presupuesto "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getobs_presupuesto = ""
        Else
            getobs_presupuesto = util.obtenerValorNoNulo(conPostgreSQL.getCampo("obs_presupuesto"))
        End If
        conPostgreSQL.closeConection()
    End Function

    Function getservidor_smtp() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT servidor_smtp "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getservidor_smtp = ""
        Else
            getservidor_smtp = util.obtenerValorNoNulo(conPostgreSQL.getCampo("servidor_smtp"))
        End If
        conPostgreSQL.closeConection()
    End Function
    ''' <summary>
    ''' Like the letterhead flag, the empty-table default is the text "False" so the result can
    ''' still be converted to Boolean.
    ''' </summary>
    Function getautentificacion_requerida_smtp() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT autentificacion_requerida_smtp "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getautentificacion_requerida_smtp = "False"
        Else
            getautentificacion_requerida_smtp = util.obtenerValorNoNulo(conPostgreSQL.getCampo("autentificacion_requerida_smtp"))
        End If
        conPostgreSQL.closeConection()
    End Function
    Function getnombre_cuenta_smtp() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT nombre_cuenta_smtp "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getnombre_cuenta_smtp = ""
        Else
            getnombre_cuenta_smtp = util.obtenerValorNoNulo(conPostgreSQL.getCampo("nombre_cuenta_smtp"))
        End If
        conPostgreSQL.closeConection()
    End Function
    ''' <summary>
    ''' Returns the stored column value as saved by actualizarConfiguracion_Sistema, which
    ''' writes it with only its quotes doubled.
    ''' </summary>
    Function getcontrasena_smtp() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT contrasena_smtp "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getcontrasena_smtp = ""
        Else
            getcontrasena_smtp = util.obtenerValorNoNulo(conPostgreSQL.getCampo("contrasena_smtp"))
        End If
        conPostgreSQL.closeConection()
    End Function
    Function getcuenta_correo() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT cuenta_correo "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getcuenta_correo = ""
        Else
            getcuenta_correo = util.obtenerValorNoNulo(conPostgreSQL.getCampo("cuenta_correo"))
        End If
        conPostgreSQL.closeConection()
    End Function
    ''' <summary>
    ''' Read-only from this class because no setter or UPDATE column exists for cuit_empresa. It
    ''' goes through obtenerNumeroNoNulo like the numeric columns.
    ''' </summary>
    Function getcuit() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT cuit_empresa "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getcuit = ""
        Else
            getcuit = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("cuit_empresa"))
        End If
        conPostgreSQL.closeConection()
    End Function
    ''' <summary>
    ''' Numeric settings are still returned as String, and as "" when the table is empty. A
    ''' caller that converts the result with CInt must handle the empty case, or it throws.
    ''' </summary>
    Function getnro_suc_factura() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT nro_suc_factura "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getnro_suc_factura = ""
        Else
            getnro_suc_factura = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("nro_suc_factura"))
        End If
        conPostgreSQL.closeConection()
    End Function
    Function getnro_suc_remito() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT nro_suc_remito "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getnro_suc_remito = ""
        Else
            getnro_suc_remito = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("nro_suc_remito"))
        End If
        conPostgreSQL.closeConection()
    End Function
    Function getEspacioComprobanteVenta_B() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT espacio_comprobante_venta_b "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getEspacioComprobanteVenta_B = ""
        Else
            getEspacioComprobanteVenta_B = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("espacio_comprobante_venta_b"))
        End If
        conPostgreSQL.closeConection()
    End Function
    Function getEspacioComprobanteVenta_A() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT espacio_comprobante_venta_a "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getEspacioComprobanteVenta_A = ""
        Else
            getEspacioComprobanteVenta_A = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("espacio_comprobante_venta_a"))
        End If
        conPostgreSQL.closeConection()
    End Function
    Function getnro_suc_pago() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT nro_suc_pago "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getnro_suc_pago = ""
        Else
            getnro_suc_pago = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("nro_suc_pago"))
        End If
        conPostgreSQL.closeConection()
    End Function
    Function getnro_suc_recibo() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT nro_suc_recibo "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getnro_suc_recibo = ""
        Else
            getnro_suc_recibo = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("nro_suc_recibo"))
        End If
        conPostgreSQL.closeConection()
    End Function
    ''' <summary>
    ''' This value can carry decimals, since it is saved through CDbl. Callers should not parse
    ''' it as an Integer.
    ''' </summary>
    Function getdiferencia_valida() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT diferencia_valida "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getdiferencia_valida = ""
        Else
            getdiferencia_valida = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("diferencia_valida"))
        End If
        conPostgreSQL.closeConection()
    End Function
    Function getcant_copias_factura() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT cant_copias_factura "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getcant_copias_factura = ""
        Else
            getcant_copias_factura = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("cant_copias_factura"))
        End If
        conPostgreSQL.closeConection()
    End Function
    Function getcant_copias_remito() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT cant_copias_remito "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getcant_copias_remito = ""
        Else
            getcant_copias_remito = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("cant_copias_remito"))
        End If
        conPostgreSQL.closeConection()
    End Function
    Function getcant_copias_pago() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT cant_copias_pago "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getcant_copias_pago = ""
        Else
            getcant_copias_pago = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("cant_copias_pago"))
        End If
        conPostgreSQL.closeConection()
    End Function

    Function getcant_copias_recibo() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT cant_copias_recibo "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getcant_copias_recibo = ""
        Else
            getcant_copias_recibo = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("cant_copias_recibo"))
        End If
        conPostgreSQL.closeConection()
    End Function


    ''' <summary>
    ''' Read-only here like cuit_empresa. It goes through obtenerValorNoNulo, the same path as
    ''' the text settings.
    ''' </summary>
    Function getcbu_fce() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL()
        conPostgreSQL.openConection()
        query = "SELECT cbu_fce "
        query = query & "FROM configuracion_sistema "
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            getcbu_fce = ""
        Else
            getcbu_fce = util.obtenerValorNoNulo(conPostgreSQL.getCampo("cbu_fce"))
        End If
        conPostgreSQL.closeConection()

    End Function
End Class
