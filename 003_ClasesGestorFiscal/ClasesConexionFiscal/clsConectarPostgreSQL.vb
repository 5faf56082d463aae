Imports Npgsql

''' <summary>
''' Connection to the PostgreSQL database named in config.ini ([BaseDeDatos] strConexion1 holds
''' server, port and user; strConexion2 holds "Database=name;"). consultas keeps the rows it reads
''' in memory, so they can be walked with Primero and Siguiente and read with getCampo after the
''' connection is closed.
''' </summary>
Public Class clsConectarPostgreSQL
  Private conexion As NpgsqlConnection
  Private transaccion As NpgsqlTransaction
  Private tabla As New DataTable
  Private filaActual As Integer

  Public Function getStringConection() As String
    Dim archivo As String = IO.Path.Combine(IO.Directory.GetCurrentDirectory, "config.ini")
    Return INIRead(archivo, "BaseDeDatos", "strConexion1", "") & INIRead(archivo, "BaseDeDatos", "strConexion2", "")
  End Function

  Public Sub openConection()
    If conexion Is Nothing Then conexion = New NpgsqlConnection(getStringConection())
    If conexion.State <> ConnectionState.Open Then conexion.Open()
  End Sub

  ''' <summary>
  ''' Closing rolls back a transaction that was begun and never committed.
  ''' </summary>
  Public Sub closeConection()
    transaccion = Nothing
    If conexion IsNot Nothing Then conexion.Close()
  End Sub

  Public Sub Begin()
    transaccion = conexion.BeginTransaction()
  End Sub

  ''' <summary>
  ''' Commit and Rollback do nothing when no transaction is open on this connection.
  ''' </summary>
  Public Sub Commit()
    If transaccion IsNot Nothing Then transaccion.Commit()
    transaccion = Nothing
  End Sub

  Public Sub Rollback()
    If transaccion IsNot Nothing AndAlso transaccion.Connection IsNot Nothing Then transaccion.Rollback()
    transaccion = Nothing
  End Sub

  Private Function crearComando(ByVal query As String) As NpgsqlCommand
    Return New NpgsqlCommand(query, conexion, transaccion)
  End Function

  ''' <summary>
  ''' Runs a SELECT and keeps its rows; the current row is the first one.
  ''' </summary>
  Public Sub consultas(ByVal query As String)
    tabla = consultas_DataSet(query).Tables("TablaMultiple")
    filaActual = 0
  End Sub

  ''' <summary>
  ''' Runs a SELECT and returns its rows in a DataSet whose only table is named TablaMultiple.
  ''' </summary>
  Public Function consultas_DataSet(ByVal query As String) As DataSet
    Dim ds As New DataSet
    Using adaptador As New NpgsqlDataAdapter(crearComando(query))
      adaptador.Fill(ds, "TablaMultiple")
    End Using
    Return ds
  End Function

  Public Function estaVacio() As Boolean
    Return tabla.Rows.Count = 0
  End Function

  Public Function TotalFilas() As Long
    Return tabla.Rows.Count
  End Function

  Public Sub Primero()
    filaActual = 0
  End Sub

  ''' <summary>
  ''' Moves to the next row; False once it has passed the last one.
  ''' </summary>
  Public Function Siguiente() As Boolean
    filaActual += 1
    Return filaActual < tabla.Rows.Count
  End Function

  ''' <summary>
  ''' The named column of the current row; Nothing for NULL or when there is no current row.
  ''' </summary>
  Public Function getCampo(ByVal campo As String) As Object
    If filaActual >= tabla.Rows.Count Then Return Nothing
    Dim valor As Object = tabla.Rows(filaActual)(campo)
    If IsDBNull(valor) Then Return Nothing
    Return valor
  End Function

  Public Function insercion(ByVal query As String) As Boolean
    Return ejecutar(query)
  End Function

  Public Function actualizacion(ByVal query As String) As Boolean
    Return ejecutar(query)
  End Function

  Public Function eliminacion(ByVal query As String) As Boolean
    Return ejecutar(query)
  End Function

  ''' <summary>
  ''' False when the statement fails; the error is written to standard error.
  ''' </summary>
  Private Function ejecutar(ByVal query As String) As Boolean
    Try
      crearComando(query).ExecuteNonQuery()
      Return True
    Catch ex As NpgsqlException
      Console.Error.WriteLine(ex.Message)
      Return False
    End Try
  End Function
End Class
