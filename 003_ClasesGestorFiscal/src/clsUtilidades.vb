Imports ClasesConexionFiscal

''' <summary>
''' Input checks, month and yes/no conversions, and connection helpers. The number, date and text
''' checks store a message that getMensajeError returns, and most set it before testing, so it holds
''' text even when a check passes.
''' </summary>
Public Class clsUtilidades
    Private strMensajeError As String
    Private query As String

  '-------------
  'CONEXIÓN DE DATOS
  '-------------
  Public Function getStringConection() As String
    conPostgreSQL = New clsConectarPostgreSQL
    getStringConection = conPostgreSQL.getStringConection
  End Function

  ''' <summary>
  ''' Replaces the shared conPostgreSQL with a new instance, lists the client address of every
  ''' session on the configured database, then closes the connection.
  ''' </summary>
  Public Function getUsuariosConectados() As DataSet
    conPostgreSQL = New clsConectarPostgreSQL
    conPostgreSQL.openConection()

    query = "SELECT client_addr AS ""Usuario"" "
    query &= "FROM pg_stat_activity "
    ' Single quotes are doubled so the database name stays inside the SQL literal.
    query &= "WHERE datname = '" & Replace(GetNombreBaseConexionDatos(), "'", "''") & "' "

    getUsuariosConectados = conPostgreSQL.consultas_DataSet(query)

    conPostgreSQL.closeConection()
  End Function

  ''' <summary>
  ''' These wrappers act on whatever instance conPostgreSQL holds now. Any method here that creates
  ''' a new one replaces it, so make no such calls between Begin and Commit or Rollback.
  ''' </summary>
  Public Sub openConection()
    conPostgreSQL.openConection()
  End Sub

  Public Sub closeConection()
    conPostgreSQL.closeConection()
  End Sub

  Public Sub Begin()
    conPostgreSQL.Begin()
  End Sub

  Public Sub Commit()
    conPostgreSQL.Commit()
  End Sub

  Public Sub Rollback()
    conPostgreSQL.Rollback()
  End Sub
  '-----------------------------


  Public Function checkMail(ByVal Mail As String) As Boolean
    checkMail = True

    If InStr(Mail, "@") = 0 Or InStr(Mail, ".") = 0 Or Len(Mail) < 7 Then
      checkMail = False
    End If

  End Function
  ''' <summary>
  ''' Nothing or empty becomes a single space, not an empty string.
  ''' </summary>
  Public Function obtenerValorNoNulo(ByVal valor As Object) As Object
    If valor Is Nothing Or CStr(valor) = "" Then
      Return " "
    Else
      Return valor
    End If
  End Function
  Public Function obtenerFechaNoNulo(ByVal valor As Object) As Object
    If valor Is Nothing Or CStr(valor) = "" Then
      Return Date.Now
    Else
      Return valor
    End If
  End Function
  Public Function obtenerNumeroNoNulo(ByVal valor As Object) As Object
    If valor Is Nothing Or CStr(valor) = "" Then
      Return 0
    Else
      Return valor
    End If
  End Function
  Public Function esNumeroCero_o_Positivo(ByVal Numero As String) As Boolean
    strMensajeError = "La número ingresado no es válido.!"
    esNumeroCero_o_Positivo = False
    If Numero <> "" Then
      If IsNumeric(Numero) Then
        If CDbl(Numero) >= 0 Then
          esNumeroCero_o_Positivo = True
        End If
      End If
    End If
  End Function

  Public Function esNumeroCero_o_Negativo(ByVal Numero As String) As Boolean
    strMensajeError = "La número ingresado no es válido.!"
    esNumeroCero_o_Negativo = False
    If Numero <> "" Then
      If IsNumeric(Numero) Then
        If CDbl(Numero) <= 0 Then
          esNumeroCero_o_Negativo = True
        End If
      End If
    End If
  End Function
  Public Function esNumero(ByVal Numero As String) As Boolean
    strMensajeError = "La número ingresado no es válido.!"
    esNumero = False
    If Numero <> "" Then
      If IsNumeric(Numero) Then
        esNumero = True
      End If
    End If
  End Function
  Public Function esFecha(ByVal fecha As String) As Boolean
    esFecha = False
    strMensajeError = "La fecha ingresada no es válida.!"
    If fecha <> "" Then
      If IsDate(fecha) Then
        esFecha = True
      End If
    End If
  End Function

  Public Function esCadenaVacia(ByVal texto As String) As Boolean
    If texto = "" Then
      strMensajeError = "El texto ingresado no es válido.!"
      esCadenaVacia = True
    Else
      esCadenaVacia = False
    End If
  End Function
  Public Function esNumeroPositivo(ByVal Numero As String) As Boolean
    esNumeroPositivo = False
    strMensajeError = "El valor ingresado no es válido.!"
    If Numero <> "" Then
      If IsNumeric(Numero) Then
        If CDbl(Numero) > 0 Then
          esNumeroPositivo = True
        End If
      End If
    End If
  End Function

  ''' <summary>
  ''' There is no numeric check first, so call this only with numeric text because CDbl throws
  ''' otherwise. It accepts 0 to 100 inclusive and leaves strMensajeError untouched.
  ''' </summary>
  Public Function esPorcentaje(ByVal Numero As String) As Boolean
    esPorcentaje = False
    If CDbl(Numero) <= 100 And CDbl(Numero) >= 0 Then
      esPorcentaje = True
    End If
  End Function
  ''' <summary>
  ''' Same precondition as esPorcentaje; accepts -100 to 1000 inclusive.
  ''' </summary>
  Public Function esPorcentajePositivo_o_Negativo(ByVal Numero As String) As Boolean
    esPorcentajePositivo_o_Negativo = False
    If CDbl(Numero) <= 1000 And CDbl(Numero) >= -100 Then
      esPorcentajePositivo_o_Negativo = True
    End If
  End Function
  Public Function getMensajeError() As String
    getMensajeError = strMensajeError
  End Function
  Public Function getNombreMes(ByVal NroMes As Integer) As String
    Select Case NroMes
      Case "0"
        getNombreMes = "todos los meses"
      Case "1"
        getNombreMes = "Enero"
      Case "2"
        getNombreMes = "Febrero"
      Case "3"
        getNombreMes = "Marzo"
      Case "4"
        getNombreMes = "Abril"
      Case "5"
        getNombreMes = "Mayo"
      Case "6"
        getNombreMes = "Junio"
      Case "7"
        getNombreMes = "Julio"
      Case "8"
        getNombreMes = "Agosto"
      Case "9"
        getNombreMes = "Septiembre"
      Case "10"
        getNombreMes = "Octubre"
      Case "11"
        getNombreMes = "Noviembre"
      Case "12"
        getNombreMes = "Diciembre"
      Case Else
        getNombreMes = ""
    End Select
  End Function
  Public Function getNumeroMes(ByVal NombreMes As String) As Integer
    Select Case NombreMes
      Case "Enero"
        getNumeroMes = 1
      Case "Febrero"
        getNumeroMes = 2
      Case "Marzo"
        getNumeroMes = 3
      Case "Abril"
        getNumeroMes = 4
      Case "Mayo"
        getNumeroMes = 5
      Case "Junio"
        getNumeroMes = 6
      Case "Julio"
        getNumeroMes = 7
      Case "Agosto"
        getNumeroMes = 8
      Case "Septiembre"
        getNumeroMes = 9
      Case "Octubre"
        getNumeroMes = 10
      Case "Noviembre"
        getNumeroMes = 11
      Case "Diciembre"
        getNumeroMes = 12
      Case Else
        getNumeroMes = 0
    End Select
  End Function
  ''' <summary>
  ''' Expects the text that Boolean.ToString produces; anything else gives an empty string.
  ''' </summary>
  Public Function getSiNo(ByVal TrueFalse As String) As String
    Select Case TrueFalse
      Case "False"
        getSiNo = "No"
      Case "True"
        getSiNo = "Si"
      Case Else
        getSiNo = ""
    End Select
  End Function
  Public Function getTrueFalse(ByVal SiNo As String) As String
    Select Case SiNo
      Case "No"
        getTrueFalse = "False"
      Case "Si"
        getTrueFalse = "True"
      Case Else
        getTrueFalse = ""
    End Select
  End Function
  ''' <summary>
  ''' Example: "20123456789" gives "20-12345678-9". Only the length is checked, and any other length
  ''' gives "00-00000000-0".
  ''' </summary>
  Public Function getCUITFormateado(ByVal CUIT11Digitos As String) As String
    'VERIFICAR CADENA CUIT
    'de 11 NUMEROS
    'NO ACEPTA BLANCOS
    If CUIT11Digitos.Length = 11 Then
      getCUITFormateado = Mid(CUIT11Digitos, 1, 2)
      getCUITFormateado &= "-"
      getCUITFormateado &= Mid(CUIT11Digitos, 3, 8)
      getCUITFormateado &= "-"
      getCUITFormateado &= Mid(CUIT11Digitos, 11, 1)
    Else
      getCUITFormateado = "00-00000000-0"
    End If
  End Function

  ''' <summary>
  ''' An empty string counts as valid so the field can be left blank. Otherwise the text must be 11
  ''' characters long and pass IsNumeric.
  ''' </summary>
  Function esCUITCorrecto(ByVal CUIT As String) As Boolean
    esCUITCorrecto = True

    'Validar que el CUIT tenga longitud 11
    If Not CUIT.Length = 11 Then
      esCUITCorrecto = False
    End If

    'Validar que el CUIT sea numérico
    'tiene que ser numérico
    If Not IsNumeric(CUIT) Then
      esCUITCorrecto = False
    End If

    'Para permitir dejar el vacio
    If CUIT.Length = 0 Then
      esCUITCorrecto = True
    End If

  End Function


End Class
