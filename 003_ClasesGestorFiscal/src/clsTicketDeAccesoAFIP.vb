Imports ClasesConexionFiscal

''' <summary>
''' Holds one access ticket in memory. The setters fill it, guardarTA inserts it, getUltimoTA loads
''' the newest stored one, and the getters read the fields.
''' </summary>
Public Class clsTicketDeAccesoAFIP
  Private util As New clsUtilidades


  'Nueva forma de almacenar elTA

  Private MensajedeError As String
  Private query As String

  Private v_id_ticket_de_acceso_afip As String
  Private v_token As String
  Private v_sign As String
  Private v_uniqueid As String
  Private v_generationTime As String
  Private v_expirationTime As String
  Private v_nro_punto_venta As String
  Private v_servicio As String


  ''' <summary>
  ''' Clears every field except v_id_ticket_de_acceso_afip.
  ''' </summary>
  Public Sub nuevoTA()
    v_token = ""
    v_sign = ""
    v_uniqueid = ""
    v_generationTime = ""
    v_expirationTime = ""
    v_nro_punto_venta = ""
    v_servicio = ""
  End Sub

  ''' <summary>
  ''' Returns the result of insercion and opens and closes its own connection, replacing the shared
  ''' conPostgreSQL.
  ''' </summary>
  Public Function guardarTA() As Boolean

    conPostgreSQL = New clsConectarPostgreSQL
    conPostgreSQL.openConection()

    query = "INSERT INTO tickets_de_acceso_afip "
    query &= "(token, "
    query &= "sign, "
    query &= "nro_punto_venta, "
    query &= "servicio, "
    query &= "uniqueid, "
    query &= "generationtime, "
    query &= "expirationtime) "
    query &= "VALUES ('" & Replace(v_token, "'", "''") & "', "
    query &= "'" & Replace(v_sign, "'", "''") & "', "
    ' CInt converts the point of sale, so it must be set to numeric text first; the empty value
    ' left by nuevoTA makes CInt throw.
    query &= CInt(v_nro_punto_venta) & ", "
    query &= "'" & Replace(v_servicio, "'", "''") & "', "
    query &= "'" & Replace(v_uniqueid, "'", "''") & "', "
    query &= "'" & Replace(v_generationTime, "'", "''") & "', "
    query &= "'" & Replace(v_expirationTime, "'", "''") & "') "

    guardarTA = conPostgreSQL.insercion(query)

    conPostgreSQL.closeConection()
  End Function

  Public Function getMensajedeError() As String
    getMensajedeError = MensajedeError
  End Function
  Public Sub limpiarMensajedeError()
    MensajedeError = ""
  End Sub

  Public Sub setservicio(strServicio As String)
    v_servicio = strServicio
  End Sub
  Public Sub settoken(strValor As String)
    v_token = strValor
  End Sub
  Public Sub setuniqueid(strValor As String)
    v_uniqueid = strValor
  End Sub
  Public Sub setgenerationtime(strValor As String)
    v_generationTime = strValor
  End Sub
  Public Sub setexpirationtime(strValor As String)
    v_expirationTime = strValor
  End Sub
  Public Sub setsign(strValor As String)
    v_sign = strValor
  End Sub

  Public Sub setnro_punto_venta(strValor As String)
    v_nro_punto_venta = strValor
  End Sub

  Public Function getUltimoTA(NroPuntoVenta As Integer, strServicio As String) As Boolean

    conPostgreSQL = New clsConectarPostgreSQL
    conPostgreSQL.openConection()

    query = "SELECT "
    query &= "token, "
    query &= "sign, "
    query &= "nro_punto_venta, "
    query &= "servicio, "
    query &= "uniqueid, "
    query &= "generationtime, "
    query &= "expirationtime "
    query &= "FROM tickets_de_acceso_afip "
    ' The highest id stored for this service and point of sale.
    query &= "WHERE id_ticket_de_acceso_afip = (SELECT MAX(ta.id_ticket_de_acceso_afip) FROM tickets_de_acceso_afip AS ta WHERE ta.servicio = '" & Replace(strServicio, "'", "''") & "' AND ta.nro_punto_venta = " & NroPuntoVenta & ")  "

    conPostgreSQL.consultas(query)

    ' When no row is found, the fields keep their previous values.
    If conPostgreSQL.estaVacio Then
      getUltimoTA = False
    Else
      ' Null or empty columns become a single space, and a missing point of sale becomes 0.
      v_expirationTime = util.obtenerValorNoNulo(conPostgreSQL.getCampo("expirationTime"))
      v_generationTime = util.obtenerValorNoNulo(conPostgreSQL.getCampo("generationTime"))
      v_sign = util.obtenerValorNoNulo(conPostgreSQL.getCampo("sign"))
      v_nro_punto_venta = util.obtenerNumeroNoNulo(conPostgreSQL.getCampo("nro_punto_venta"))
      v_token = util.obtenerValorNoNulo(conPostgreSQL.getCampo("token"))
      v_uniqueid = util.obtenerValorNoNulo(conPostgreSQL.getCampo("uniqueid"))
      v_servicio = util.obtenerValorNoNulo(conPostgreSQL.getCampo("servicio"))


      getUltimoTA = True
    End If

    conPostgreSQL.closeConection()

  End Function

  Public Function getexpirationTime() As String
    getexpirationTime = v_expirationTime
  End Function
  Public Function getgenerationTime() As String
    getgenerationTime = v_generationTime
  End Function
  Public Function getsign() As String
    getsign = v_sign
  End Function
  Public Function getnro_punto_venta() As String
    getnro_punto_venta = v_nro_punto_venta
  End Function

  Public Function gettoken() As String
    gettoken = v_token
  End Function
  Public Function getservicio() As String
    getservicio = v_servicio
  End Function
  Public Function getuniqueid() As String
    getuniqueid = v_uniqueid
  End Function

End Class
