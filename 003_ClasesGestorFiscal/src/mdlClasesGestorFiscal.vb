Imports ClasesConexionFiscal

Module mdlClasesGestorFiscal
  'OBJETOS DE CLASES
  Public conPostgreSQL As clsConectarPostgreSQL

  ''' <summary>
  ''' config.ini is looked for in the current working directory, so changing that directory changes
  ''' which file is read.
  ''' </summary>
  Public Function GetArchivoConfigINI() As String
    GetArchivoConfigINI = System.IO.Directory.GetCurrentDirectory & "\config.ini"
  End Function


  Public Function GetNombreBaseConexionDatos() As String
    Dim cadena As String = "Database=Unknown;"
    cadena = INIRead(GetArchivoConfigINI, "BaseDeDatos", "strConexion2", cadena)

    ' Drops "Database=" and the closing ";", so the default gives "Unknown".
    cadena = cadena.Substring(9)
    cadena = cadena.Substring(0, cadena.Length - 1)

    Return cadena
  End Function


  ''' <summary>
  ''' The folder is joined to the file name as it is, so the value needs its trailing path
  ''' separator.
  ''' </summary>
  Public Function GetCarpetaErroresConexion() As String
    GetCarpetaErroresConexion = INIRead(GetArchivoConfigINI, "Errores", "CarpetaErroresConexion", "")
  End Function

  Public Function GetArchivoErroresConexionFiscal() As String
    GetArchivoErroresConexionFiscal = INIRead(GetArchivoConfigINI, "Errores", "ArchivoErroresConexionFiscal", "")

  End Function

End Module
