Imports ClasesConexionFiscal

Public Class clsComprobante_Venta_Electronico
  Private MensajedeError As String
  Private query As String
  Public Function getMensajedeError() As String
    getMensajedeError = MensajedeError
  End Function

  Public Sub limpiarMensajedeError()
    MensajedeError = ""
  End Sub

  ''' <summary>
  ''' Returns the result of actualizacion and uses its own connection in place of the shared one.
  ''' </summary>
  Public Function actualizarCAE(ByVal idCV As Long,
                                ByVal strCAE As String,
                                ByVal strVencCAE As String,
                                ByVal strError As String) As Boolean

    Dim Year As String
    Dim Mes As String
    Dim Dia As String

    ' strVencCAE must be in yyyyMMdd form. For example, "20190912" is stored as "2019-09-12", and
    ' shorter text makes Substring throw.
    Year = strVencCAE.Substring(0, 4)
    Mes = strVencCAE.Substring(4, 2)
    Dia = strVencCAE.Substring(6, 2)
    strVencCAE = Format(CDate(Year & "/" & Mes & "/" & Dia), "yyyy-MM-dd") '>> para que los guarde asi en la db  =  2019-09-12

    conPostgreSQL = New clsConectarPostgreSQL
    conPostgreSQL.openConection()

    query = "UPDATE Comprobantes_Ventas_Electronicos "
    query &= "SET cae = '" & Replace(strCAE, "'", "''") & "', "
    query &= "fec_cae = '" & strVencCAE & "', "
    query &= "error = '" & Replace(strError, "'", "''") & "' "
    query &= "WHERE (fk_id_comprobante_venta = " & idCV & ")"


    actualizarCAE = conPostgreSQL.actualizacion(query)
    conPostgreSQL.closeConection()

  End Function

  Public Function actualizarError(ByVal idCV As Long,
                                  ByVal strError As String) As Boolean

    conPostgreSQL = New clsConectarPostgreSQL
    conPostgreSQL.openConection()

    ' Clears cae and fec_cae so the row holds only the error.
    query = "UPDATE Comprobantes_Ventas_Electronicos "
    ' Single quotes become double-quote characters, so the stored text differs from the input:
    ' it's becomes it"s.
    query &= "SET error = '" & strError.Replace("'", Chr(34)) & "', "
    query &= "fec_cae = null, "
    query &= "cae = null "
    query &= "WHERE (fk_id_comprobante_venta = " & idCV & ")"

    actualizarError = conPostgreSQL.actualizacion(query)
    conPostgreSQL.closeConection()

  End Function

End Class
