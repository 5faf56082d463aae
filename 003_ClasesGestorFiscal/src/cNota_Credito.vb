Public Class clsNotas_Creditos_Ventas
    Private query As String
    Private util As New clsUtilidades
    
    ''' <summary>
    ''' On an empty table MAX still returns one row, with NULL in id_nota_credito_venta.
    ''' </summary>
    Public Function MaximoValor() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "SELECT MAX(id_nota_credito_venta) AS id_nota_credito_venta FROM Notas_Creditos_Ventas"
        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()
        MaximoValor = conPostgreSQL.getCampo("id_nota_credito_venta")
    End Function
    
    ''' <summary>
    ''' This loads every row into the shared conPostgreSQL. The getters and navigation below read
    ''' its current row, so no other data call may run in between.
    ''' </summary>
    Public Sub getNotas_Creditos_Ventas()
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "SELECT id_nota_credito_venta, "
        query = query & "fk_id_comprobante_venta, "
        query = query & "fk_id_comprobante_nota_credito_venta "
        query = query & "FROM Notas_Creditos_Ventas "
        
        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()
    End Sub
    
    Public Function getid_nota_credito_venta() As Long
        getid_nota_credito_venta = conPostgreSQL.getCampo("id_nota_credito_venta")
    End Function
    
    Public Function getfk_id_comprobante_venta() As Long
        getfk_id_comprobante_venta = conPostgreSQL.getCampo("fk_id_comprobante_venta")
    End Function

    Public Function getfk_id_comprobante_nota_credito_venta() As Long
        getfk_id_comprobante_nota_credito_venta = conPostgreSQL.getCampo("fk_id_comprobante_nota_credito_venta")
    End Function
    
    Function siguiente() As Boolean
        siguiente = conPostgreSQL.Siguiente
    End Function
    
    Function estaVacio() As Boolean
        estaVacio = conPostgreSQL.estaVacio
    End Function
    
    Sub primero()
        conPostgreSQL.Primero()
    End Sub
    
    Function CantidadRegistros() As Long
        CantidadRegistros = conPostgreSQL.TotalFilas
    End Function
    
End Class	

''' <summary>
''' The DataSet method returns its rows to the caller. The row getters here read whatever
''' conPostgreSQL last loaded.
''' </summary>
Public Class clsNotas_Creditos_Ventas_en_Recibos
    Private query As String
    Private util As New clsUtilidades
    
    Public Function MaximoValor() As String
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "SELECT MAX(id_nota_credito_venta_en_recibo) AS idNCVR FROM Notas_Creditos_Ventas_en_Recibos"
        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()
        MaximoValor = conPostgreSQL.getCampo("idNCVR")
    End Function
    
    Public Function getNotas_Creditos_Ventas_en_Recibos_idRecibo_Dataset(ByVal idRecibo As Long) As DataSet
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "SELECT ncvr.id_nota_credito_venta_en_recibo, "
        query = query & "ncvr.fk_id_recibo, "
        query = query & "ncvr.fk_id_caja, "
        query = query & "ncvr.fk_id_comprobante_venta "
        query = query & "FROM Notas_Creditos_Ventas_en_Recibos AS ncvr "
        query = query & "WHERE ncvr.fk_id_recibo = " & idRecibo & " "

        getNotas_Creditos_Ventas_en_Recibos_idRecibo_Dataset = conPostgreSQL.consultas_DataSet(query)
        conPostgreSQL.closeConection()
    End Function
    
    Public Function getid_nota_credito_venta_en_recibo() As Long
        getid_nota_credito_venta_en_recibo = conPostgreSQL.getCampo("id_nota_credito_venta_en_recibo")
    End Function
    
    Function siguiente() As Boolean
        siguiente = conPostgreSQL.Siguiente
    End Function
    
    Function estaVacio() As Boolean
        estaVacio = conPostgreSQL.estaVacio
    End Function
    
    Sub primero()
        conPostgreSQL.Primero()
    End Sub

    Function CantidadRegistros() As Long
        CantidadRegistros = conPostgreSQL.TotalFilas
    End Function

End Class

Public Class clsNota_Credito_Venta
    Private util As New clsUtilidades
    Private MensajedeError As String
    
    Private query As String

    Private v_id_nota_credito_venta As String
    Private v_fk_id_comprobante_venta As String
    Private v_fk_id_comprobante_nota_credito_venta As String

    Public Sub nuevaNota_Credito_Venta()
        v_fk_id_comprobante_nota_credito_venta = ""
        v_fk_id_comprobante_venta = ""
        v_id_nota_credito_venta = ""
    End Sub
    
    ''' <summary>
    ''' Both set methods must be called first. After nuevaNota_Credito_Venta the fields are empty,
    ''' and CLng("") throws.
    ''' </summary>
    Public Function guardarNota_Credito_Venta() As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "INSERT INTO Notas_Creditos_Ventas "
        query = query & "(fk_id_comprobante_venta, "
        query = query & "fk_id_comprobante_nota_credito_venta) "
        query = query & "VALUES (" & CLng(v_fk_id_comprobante_venta) & ", "
        query = query & CLng(v_fk_id_comprobante_nota_credito_venta) & ") "

        guardarNota_Credito_Venta = conPostgreSQL.insercion(query)
        conPostgreSQL.closeConection()
    End Function
    
    Public Sub setfk_id_comprobante_venta(ByVal fk_id_comprobante_venta As String)
        ' CLng rejects non-numeric text here, at set time, and rounds a fraction to the nearest
        ' whole number; for example, 12.7 becomes 13. The result is stored back as its digit
        ' string.
        v_fk_id_comprobante_venta = CLng(fk_id_comprobante_venta)
    End Sub
    
    Public Sub setfk_id_comprobante_nota_credito_venta(ByVal fk_id_comprobante_nota_credito_venta As String)
        v_fk_id_comprobante_nota_credito_venta = CLng(fk_id_comprobante_nota_credito_venta)
    End Sub
    
    ''' <summary>
    ''' This deletes by credit-note document, not by link id, so every link row of that document is
    ''' removed.
    ''' </summary>
    Public Function eliminarNota_Credito_Venta(ByVal fk_id_comprobante_nota_credito_venta As Long) As Boolean

        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        query = "DELETE "
        query = query & "FROM Notas_Creditos_Ventas "
        query = query & "WHERE (fk_id_comprobante_nota_credito_venta = " & fk_id_comprobante_nota_credito_venta & ") "

        eliminarNota_Credito_Venta = conPostgreSQL.eliminacion(query)
        conPostgreSQL.closeConection()
    End Function

    Public Function existeNota_Credito_Venta(ByVal id_nota_credito_venta As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        
        query = "SELECT id_nota_credito_venta, "
        query = query & "fk_id_comprobante_venta, "
        query = query & "fk_id_comprobante_nota_credito_venta "
        query = query & "FROM Notas_Creditos_Ventas "
        query = query & "WHERE (id_nota_credito_venta = " & id_nota_credito_venta & ") "
        
        conPostgreSQL.consultas(query)
        If conPostgreSQL.estaVacio() Then
            existeNota_Credito_Venta = False
        Else
            existeNota_Credito_Venta = True
            Me.v_id_nota_credito_venta = util.obtenerValorNoNulo(conPostgreSQL.getCampo("id_nota_credito_venta"))
        End If
        conPostgreSQL.closeConection()
    End Function

    ''' <summary>
    ''' If several rows match, the value comes from the row the result is positioned on.
    ''' </summary>
    Public Function traer_idComprobanteOriginal_x_id_comprobante_nota_credito(ByVal id_comprobante_nota_credito As Long) As Long
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT fk_id_comprobante_venta "
        query = query & "FROM Notas_Creditos_Ventas "
        query = query & "WHERE (fk_id_comprobante_nota_credito_venta = " & id_comprobante_nota_credito & ") "

        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()
        traer_idComprobanteOriginal_x_id_comprobante_nota_credito = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_comprobante_venta"))
    End Function
    
    Public Function existeNotaCredito_x_Comprobante_Ventas(ByVal idComprobanteVenta As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        
        ' The join with Comprobantes_Ventas drops link rows whose credit-note document has no row
        ' there.
        query = "SELECT ncv.id_nota_credito_venta "
        query = query & "FROM Notas_Creditos_Ventas AS ncv, "
        query = query & "Comprobantes_Ventas AS cv "
        query = query & "WHERE ncv.fk_id_comprobante_nota_credito_venta = cv.id_comprobante_venta "
        query = query & "AND ncv.fk_id_comprobante_venta = " & idComprobanteVenta & " "
        
        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()
        
        If conPostgreSQL.estaVacio() Then
            existeNotaCredito_x_Comprobante_Ventas = False
        Else
            existeNotaCredito_x_Comprobante_Ventas = True
            ' MensajedeError is only ever set in this class, never cleared, so a later False
            ' result leaves the old message in place.
            MensajedeError = "Existen Notas de Crédito de este comprobante.!"
        End If
    End Function
    
    Public Function existeNota_Credito_Activa_x_Comprobante_Ventas(ByVal idComprobanteVenta As Long) As Boolean
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()
        
        query = "SELECT ncv.id_nota_credito_venta "
        query = query & "FROM Notas_Creditos_Ventas AS ncv, "
        query = query & "Comprobantes_Ventas AS cv "
        query = query & "WHERE ncv.fk_id_comprobante_nota_credito_venta = cv.id_comprobante_venta "
        query = query & "AND ncv.fk_id_comprobante_venta = " & idComprobanteVenta & " "
        ' The match is case-sensitive on 'activo', so only credit notes in exactly that state
        ' count.
        query = query & "AND cv.estado_comprobante_venta = 'activo' "
        
        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()
        
        If conPostgreSQL.estaVacio() Then
            existeNota_Credito_Activa_x_Comprobante_Ventas = False
        Else
            existeNota_Credito_Activa_x_Comprobante_Ventas = True
            MensajedeError = "Existen Notas de Crédito de este comprobante.!"
        End If
    End Function
    
    Public Function getMensajedeError() As String
        getMensajedeError = MensajedeError
    End Function

End Class

Public Class clsNota_Debito_Venta_Mipyme
    Private util As New clsUtilidades
    Private MensajedeError As String
    
    Private query As String

    Private v_id_nota_credito_venta As String
    Private v_fk_id_comprobante_venta As String
    Private v_fk_id_comprobante_nota_credito_venta As String

    ''' <summary>
    ''' This follows the same lookup as the credit-note version, against
    ''' notas_debitos_ventas_mipymes and its fk_id_comprobante_nota_debito_venta column.
    ''' </summary>
    Public Function traer_idComprobanteOriginal_x_id_comprobante_nota_debito(ByVal id_comprobante_nota_debito As Long) As Long
        conPostgreSQL = New ClasesConexionFiscal.clsConectarPostgreSQL
        conPostgreSQL.openConection()

        query = "SELECT fk_id_comprobante_venta "
        query = query & "FROM notas_debitos_ventas_mipymes "
        query = query & "WHERE (fk_id_comprobante_nota_debito_venta = " & id_comprobante_nota_debito & ") "

        conPostgreSQL.consultas(query)
        conPostgreSQL.closeConection()
        traer_idComprobanteOriginal_x_id_comprobante_nota_debito = util.obtenerValorNoNulo(conPostgreSQL.getCampo("fk_id_comprobante_venta"))
    End Function
    
End Class
