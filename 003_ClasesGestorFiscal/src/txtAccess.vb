Module TXTAccess
  Public Sub escribirLineaError(strError As String)
    ' Opens the file in append mode and stamps each line with the current time.
    Dim objWriter As New System.IO.StreamWriter(GetCarpetaErroresConexion() & GetArchivoErroresConexionFiscal(), True)

    objWriter.WriteLine(Now & Space(1) & strError)
    objWriter.Close()
  End Sub
End Module
