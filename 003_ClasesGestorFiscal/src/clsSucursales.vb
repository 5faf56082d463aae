Public Class clsSucursales
    Private query As String

    ''' <summary>
    ''' An empty filter string means no filter. Otherwise CBool must parse it ("True", "False" or a
    ''' number, where nonzero means True). WHERE 1=1 lets each filter start with AND. The quoted
    ''' aliases become the column headers.
    ''' </summary>
    Public Function getSucursales_DataSet(Optional ByVal esFiscal As String = "", Optional ByVal esFE As String = "") As DataSet
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT s.id_sucursal AS ""ID"", "
        query &= "s.nro_sucursal AS ""Número"", "
        query &= "s.es_fiscal AS ""Fiscal"", "
        query &= "s.es_factura_electronica AS ""Factura Electrónica"", "
        query &= "s.obs_sucursal AS ""Observaciones"" "
        query &= "FROM sucursales AS s "
        query &= "WHERE 1=1 "
        If esFiscal <> "" Then
            query &= "AND s.es_fiscal = " & CBool(esFiscal) & " "
        End If
        If esFE <> "" Then
            query &= "AND s.es_factura_electronica = " & CBool(esFE) & " "
        End If
        query &= "ORDER BY s.nro_sucursal "
        getSucursales_DataSet = conPostgreSQL.consultas_DataSet(query)
        conPostgreSQL.closeConection()
    End Function


    ''' <summary>
    ''' These act on the shared conPostgreSQL, so they reflect whichever query last ran on it.
    ''' </summary>
    Public Function siguiente() As Boolean
        Return conPostgreSQL.Siguiente()
    End Function

    Public Function estaVacio() As Boolean
        Return conPostgreSQL.estaVacio()
    End Function

    Public Sub primero()
        conPostgreSQL.Primero()
    End Sub

    Public Function CantidadRegistros() As Long
        Return conPostgreSQL.TotalFilas
    End Function
End Class
