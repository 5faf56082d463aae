Public Class clsComprobantes_Ventas_Relacionados
    Dim query As String
    Dim util As New clsUtilidades

#Region "Funciones, Metodos, Procedimientos Publicos"

    ''' <summary>
    ''' Returns the highest link id in the table. MAX over an empty table yields NULL, so the caller
    ''' gets whatever getCampo returns for a null field.
    ''' </summary>
    Public Function MaximoValor() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT MAX(id_comprobante_venta_relacionado) AS id_comprobante_venta_relacionado FROM Comprobantes_Ventas_Relacionados"
        conPostgreSQL.consultas(query)

        ' The field is read after the connection is closed, so it comes from the result that
        ' consultas left on conPostgreSQL.
        conPostgreSQL.closeConection()
        Return conPostgreSQL.getCampo("id_comprobante_venta_relacionado")

    End Function

#End Region

#Region "Funciones, Metodos, Procedimientos Privados"

    ''' <summary>
    ''' Returns the links of one sales voucher as a DataSet. An id with no links simply matches no
    ''' rows.
    ''' </summary>
    Public Function getComprobantes_Ventas_Relacionados(ByVal idComprobante As Long) As DataSet
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT id_comprobante_venta_relacionado, "
        query &= "fk_id_comprobante_venta, "
        query &= "fk_id_comprobante_relacionado "
        query &= "FROM Comprobantes_Ventas_Relacionados "
        query &= "WHERE fk_id_comprobante_venta = " & idComprobante & " "

        Dim ds As DataSet = conPostgreSQL.consultas_DataSet(query)

        conPostgreSQL.closeConection()
        Return ds
    End Function

#End Region

#Region "Funciones, Metodos, Procedimientos de Propiedades de la Clase"

    ''' <summary>
    ''' These accessors read the current row of conPostgreSQL, so they follow whichever query last
    ''' ran on it.
    ''' </summary>
    Public Function getid_comprobante_venta_relacionado() As Long
        Return conPostgreSQL.getCampo("id_comprobante_venta_relacionado")
    End Function

    Public Function getfk_id_comprobante_venta() As Long
        Return conPostgreSQL.getCampo("fk_id_comprobante_venta")
    End Function

    Public Function getfk_id_comprobante_relacionado() As Long
        Return conPostgreSQL.getCampo("fk_id_comprobante_relacionado")
    End Function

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

#End Region
End Class
