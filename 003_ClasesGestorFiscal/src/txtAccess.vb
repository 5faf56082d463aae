Public Module TXTAccess
  Public Sub escribirLineaError(strError As String)
    ' Opens the file in append mode and stamps each line with the current time.
    Dim objWriter As New System.IO.StreamWriter(GetCarpetaErroresConexion() & GetArchivoErroresConexionFiscal(), True)

    objWriter.WriteLine(Now & Space(1) & strError)
    objWriter.Close()
  End Sub

  ''' <summary>
  ''' The program's messages and its activity log, each in its own file in the errors folder.
  ''' </summary>
  Public Sub escribirArchivoTXT(strMensaje As String)
    IO.File.AppendAllText(GetCarpetaErroresConexion() & "Mensajes.txt", Now & Space(1) & strMensaje & vbNewLine)
  End Sub

  Public Sub escribirArchivoRegistroActividadesTXT(strMensaje As String)
    IO.File.AppendAllText(GetCarpetaErroresConexion() & "RegistroActividades.txt", strMensaje & vbNewLine)
  End Sub
End Module
