''' <summary>
''' Reads settings from an INI file: [section] headers followed by key=value lines.
''' </summary>
Public Module mdlINI
  ''' <summary>
  ''' The value of key in section, or valorPorDefecto when the file, the section or the key is
  ''' missing. Section and key names are matched without regard to case.
  ''' </summary>
  Public Function INIRead(ByVal archivo As String, ByVal seccion As String, ByVal clave As String, ByVal valorPorDefecto As String) As String
    If Not IO.File.Exists(archivo) Then Return valorPorDefecto
    Dim seccionActual As String = ""
    For Each linea As String In IO.File.ReadAllLines(archivo)
      linea = linea.Trim
      If linea.StartsWith("[") AndAlso linea.EndsWith("]") Then
        seccionActual = linea.Substring(1, linea.Length - 2).Trim
      ElseIf String.Equals(seccionActual, seccion, StringComparison.OrdinalIgnoreCase) AndAlso linea.Contains("=") Then
        Dim posicion As Integer = linea.IndexOf("="c)
        If String.Equals(linea.Substring(0, posicion).Trim, clave, StringComparison.OrdinalIgnoreCase) Then
          Return linea.Substring(posicion + 1).Trim
        End If
      End If
    Next
    Return valorPorDefecto
  End Function
End Module
