<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrincipalWSbfe
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrincipalWSbfe))
        Me.grupoImpresoraEstado = New System.Windows.Forms.GroupBox
        Me.imagenOK = New System.Windows.Forms.PictureBox
        Me.imagenError = New System.Windows.Forms.PictureBox
        Me.lblAFIP = New System.Windows.Forms.Label
        Me.lblBaseDatos = New System.Windows.Forms.Label
        Me.lblInternet = New System.Windows.Forms.Label
        Me.cboTiposComprobantes = New System.Windows.Forms.ComboBox
        Me.nudNumeroComprobante = New System.Windows.Forms.NumericUpDown
        Me.btnBuscarComprobante = New System.Windows.Forms.Button
        Me.btnTA = New System.Windows.Forms.Button
        Me.btnVerificarConexionInternet_y_AFIP = New System.Windows.Forms.Button
        Me.lblError = New System.Windows.Forms.Label
        Me.btnGuardar = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboSucursales = New System.Windows.Forms.ComboBox
        Me.btnMinimizar = New System.Windows.Forms.Button
        Me.lblTA = New System.Windows.Forms.Label
        Me.btnVerificar = New System.Windows.Forms.Button
        Me.lblEstado = New System.Windows.Forms.Label
        Me.cboDetalles = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.reloj = New System.Windows.Forms.Timer(Me.components)
        Me.IconoBarra = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.MenuContextual = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuMostrarOpciones = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuCerrar = New System.Windows.Forms.ToolStripMenuItem
        Me.Button1 = New System.Windows.Forms.Button
        Me.MenuBoton = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.menuHabilitarBotonGuardar = New System.Windows.Forms.ToolStripMenuItem
        Me.Button4 = New System.Windows.Forms.Button
        Me.txt_token = New System.Windows.Forms.TextBox
        Me.txt_sign = New System.Windows.Forms.TextBox
        Me.cbo_cuit = New System.Windows.Forms.ComboBox
        Me.lbl_token = New System.Windows.Forms.Label
        Me.lbl_sign = New System.Windows.Forms.Label
        Me.lbl_cuit = New System.Windows.Forms.Label
        Me.lblInfo = New System.Windows.Forms.RichTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.dtFechaExpiracion = New System.Windows.Forms.DateTimePicker
        Me.imgDataError = New System.Windows.Forms.PictureBox
        Me.imgInternetNO = New System.Windows.Forms.PictureBox
        Me.imgDataOK = New System.Windows.Forms.PictureBox
        Me.imgInternetOK = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.grupoImpresoraEstado.SuspendLayout()
        CType(Me.imagenOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imagenError, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudNumeroComprobante, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuContextual.SuspendLayout()
        Me.MenuBoton.SuspendLayout()
        CType(Me.imgDataError, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgInternetNO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDataOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgInternetOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grupoImpresoraEstado
        '
        Me.grupoImpresoraEstado.Controls.Add(Me.imagenOK)
        Me.grupoImpresoraEstado.Controls.Add(Me.imagenError)
        Me.grupoImpresoraEstado.Controls.Add(Me.lblAFIP)
        Me.grupoImpresoraEstado.Controls.Add(Me.lblBaseDatos)
        Me.grupoImpresoraEstado.Controls.Add(Me.lblInternet)
        Me.grupoImpresoraEstado.Controls.Add(Me.btnVerificarConexionInternet_y_AFIP)
        Me.grupoImpresoraEstado.Controls.Add(Me.lblError)
        Me.grupoImpresoraEstado.Controls.Add(Me.btnGuardar)
        Me.grupoImpresoraEstado.Controls.Add(Me.Label4)
        Me.grupoImpresoraEstado.Controls.Add(Me.cboSucursales)
        Me.grupoImpresoraEstado.Controls.Add(Me.btnMinimizar)
        Me.grupoImpresoraEstado.Controls.Add(Me.lblTA)
        Me.grupoImpresoraEstado.Controls.Add(Me.btnVerificar)
        Me.grupoImpresoraEstado.Location = New System.Drawing.Point(78, 12)
        Me.grupoImpresoraEstado.Name = "grupoImpresoraEstado"
        Me.grupoImpresoraEstado.Size = New System.Drawing.Size(364, 277)
        Me.grupoImpresoraEstado.TabIndex = 7
        Me.grupoImpresoraEstado.TabStop = False
        Me.grupoImpresoraEstado.Text = "Gestor de Factura Electrónica"
        '
        'imagenOK
        '
        Me.imagenOK.Image = My.Resources.Resources.ok
        Me.imagenOK.Location = New System.Drawing.Point(303, 20)
        Me.imagenOK.Name = "imagenOK"
        Me.imagenOK.Size = New System.Drawing.Size(48, 48)
        Me.imagenOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imagenOK.TabIndex = 239
        Me.imagenOK.TabStop = False
        '
        'imagenError
        '
        Me.imagenError.Image = My.Resources.Resources.delete2
        Me.imagenError.Location = New System.Drawing.Point(303, 20)
        Me.imagenError.Name = "imagenError"
        Me.imagenError.Size = New System.Drawing.Size(48, 48)
        Me.imagenError.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imagenError.TabIndex = 236
        Me.imagenError.TabStop = False
        '
        'lblAFIP
        '
        Me.lblAFIP.Location = New System.Drawing.Point(19, 53)
        Me.lblAFIP.Name = "lblAFIP"
        Me.lblAFIP.Size = New System.Drawing.Size(240, 20)
        Me.lblAFIP.TabIndex = 238
        Me.lblAFIP.Text = "..."
        '
        'lblBaseDatos
        '
        Me.lblBaseDatos.Location = New System.Drawing.Point(19, 34)
        Me.lblBaseDatos.Name = "lblBaseDatos"
        Me.lblBaseDatos.Size = New System.Drawing.Size(240, 20)
        Me.lblBaseDatos.TabIndex = 237
        Me.lblBaseDatos.Text = "..."
        '
        'lblInternet
        '
        Me.lblInternet.Location = New System.Drawing.Point(19, 16)
        Me.lblInternet.Name = "lblInternet"
        Me.lblInternet.Size = New System.Drawing.Size(240, 20)
        Me.lblInternet.TabIndex = 236
        Me.lblInternet.Text = "..."
        '
        'cboTiposComprobantes
        '
        Me.cboTiposComprobantes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTiposComprobantes.FormattingEnabled = True
        Me.cboTiposComprobantes.Location = New System.Drawing.Point(8, 36)
        Me.cboTiposComprobantes.Name = "cboTiposComprobantes"
        Me.cboTiposComprobantes.Size = New System.Drawing.Size(95, 21)
        Me.cboTiposComprobantes.TabIndex = 91
        '
        'nudNumeroComprobante
        '
        Me.nudNumeroComprobante.Location = New System.Drawing.Point(8, 14)
        Me.nudNumeroComprobante.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.nudNumeroComprobante.Name = "nudNumeroComprobante"
        Me.nudNumeroComprobante.Size = New System.Drawing.Size(95, 21)
        Me.nudNumeroComprobante.TabIndex = 234
        '
        'btnBuscarComprobante
        '
        Me.btnBuscarComprobante.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBuscarComprobante.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuscarComprobante.Location = New System.Drawing.Point(109, 19)
        Me.btnBuscarComprobante.Name = "btnBuscarComprobante"
        Me.btnBuscarComprobante.Size = New System.Drawing.Size(219, 34)
        Me.btnBuscarComprobante.TabIndex = 233
        Me.btnBuscarComprobante.Text = "Consultar por Número de Comprobante"
        Me.btnBuscarComprobante.UseVisualStyleBackColor = True
        '
        'btnTA
        '
        Me.btnTA.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnTA.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTA.Location = New System.Drawing.Point(331, 19)
        Me.btnTA.Name = "btnTA"
        Me.btnTA.Size = New System.Drawing.Size(95, 34)
        Me.btnTA.TabIndex = 232
        Me.btnTA.Text = "Obtener Ticket de Acceso"
        Me.btnTA.UseVisualStyleBackColor = True
        '
        'btnVerificarConexionInternet_y_AFIP
        '
        Me.btnVerificarConexionInternet_y_AFIP.FlatAppearance.BorderSize = 0
        Me.btnVerificarConexionInternet_y_AFIP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVerificarConexionInternet_y_AFIP.Image = My.Resources.Resources.refresh24
        Me.btnVerificarConexionInternet_y_AFIP.Location = New System.Drawing.Point(265, 38)
        Me.btnVerificarConexionInternet_y_AFIP.Name = "btnVerificarConexionInternet_y_AFIP"
        Me.btnVerificarConexionInternet_y_AFIP.Size = New System.Drawing.Size(32, 33)
        Me.btnVerificarConexionInternet_y_AFIP.TabIndex = 231
        Me.btnVerificarConexionInternet_y_AFIP.TabStop = False
        Me.btnVerificarConexionInternet_y_AFIP.UseVisualStyleBackColor = False
        '
        'lblError
        '
        Me.lblError.Location = New System.Drawing.Point(139, 96)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(212, 103)
        Me.lblError.TabIndex = 84
        Me.lblError.Text = "..."
        '
        'btnGuardar
        '
        Me.btnGuardar.Enabled = False
        Me.btnGuardar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnGuardar.Image = My.Resources.Resources.Save24
        Me.btnGuardar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGuardar.Location = New System.Drawing.Point(171, 232)
        Me.btnGuardar.Name = "btnGuardar"
        Me.btnGuardar.Size = New System.Drawing.Size(88, 34)
        Me.btnGuardar.TabIndex = 71
        Me.btnGuardar.Text = "Guardar"
        Me.btnGuardar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGuardar.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 13)
        Me.Label4.TabIndex = 68
        Me.Label4.Text = "Pto. Venta:"
        '
        'cboSucursales
        '
        Me.cboSucursales.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboSucursales.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboSucursales.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSucursales.Enabled = False
        Me.cboSucursales.Location = New System.Drawing.Point(84, 97)
        Me.cboSucursales.Name = "cboSucursales"
        Me.cboSucursales.Size = New System.Drawing.Size(49, 21)
        Me.cboSucursales.TabIndex = 67
        '
        'btnMinimizar
        '
        Me.btnMinimizar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnMinimizar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMinimizar.Location = New System.Drawing.Point(265, 232)
        Me.btnMinimizar.Name = "btnMinimizar"
        Me.btnMinimizar.Size = New System.Drawing.Size(86, 34)
        Me.btnMinimizar.TabIndex = 13
        Me.btnMinimizar.Text = "Minimizar"
        Me.btnMinimizar.UseVisualStyleBackColor = True
        '
        'lblTA
        '
        Me.lblTA.AutoSize = True
        Me.lblTA.Location = New System.Drawing.Point(15, 209)
        Me.lblTA.Name = "lblTA"
        Me.lblTA.Size = New System.Drawing.Size(91, 13)
        Me.lblTA.TabIndex = 10
        Me.lblTA.Text = "Ticket de Acceso:"
        '
        'btnVerificar
        '
        Me.btnVerificar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnVerificar.Image = My.Resources.Resources.refresh24
        Me.btnVerificar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnVerificar.Location = New System.Drawing.Point(17, 232)
        Me.btnVerificar.Name = "btnVerificar"
        Me.btnVerificar.Size = New System.Drawing.Size(149, 34)
        Me.btnVerificar.TabIndex = 1
        Me.btnVerificar.Text = "Buscar Comprobantes"
        Me.btnVerificar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnVerificar.UseVisualStyleBackColor = True
        '
        'lblEstado
        '
        Me.lblEstado.Location = New System.Drawing.Point(595, 406)
        Me.lblEstado.Name = "lblEstado"
        Me.lblEstado.Size = New System.Drawing.Size(187, 33)
        Me.lblEstado.TabIndex = 235
        Me.lblEstado.Text = "..."
        Me.lblEstado.Visible = False
        '
        'cboDetalles
        '
        Me.cboDetalles.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDetalles.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDetalles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDetalles.Location = New System.Drawing.Point(570, 411)
        Me.cboDetalles.Name = "cboDetalles"
        Me.cboDetalles.Size = New System.Drawing.Size(207, 21)
        Me.cboDetalles.TabIndex = 83
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(440, 415)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(130, 13)
        Me.Label10.TabIndex = 82
        Me.Label10.Text = "Conformación del Detalle:"
        '
        'reloj
        '
        Me.reloj.Interval = 1000
        '
        'IconoBarra
        '
        Me.IconoBarra.ContextMenuStrip = Me.MenuContextual
        Me.IconoBarra.Icon = CType(resources.GetObject("IconoBarra.Icon"), System.Drawing.Icon)
        Me.IconoBarra.Text = "Gestor Fiscal"
        '
        'MenuContextual
        '
        Me.MenuContextual.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuMostrarOpciones, Me.ToolStripSeparator1, Me.MenuCerrar})
        Me.MenuContextual.Name = "MenuContextual"
        Me.MenuContextual.Size = New System.Drawing.Size(263, 54)
        '
        'MenuMostrarOpciones
        '
        Me.MenuMostrarOpciones.Name = "MenuMostrarOpciones"
        Me.MenuMostrarOpciones.Size = New System.Drawing.Size(262, 22)
        Me.MenuMostrarOpciones.Text = "Mostrar Opciones"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(259, 6)
        '
        'MenuCerrar
        '
        Me.MenuCerrar.Name = "MenuCerrar"
        Me.MenuCerrar.Size = New System.Drawing.Size(262, 22)
        Me.MenuCerrar.Text = "Cerrar Gestor de Factura Electrónica"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(50, 431)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'MenuBoton
        '
        Me.MenuBoton.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuHabilitarBotonGuardar})
        Me.MenuBoton.Name = "MenuContextual"
        Me.MenuBoton.Size = New System.Drawing.Size(237, 26)
        '
        'menuHabilitarBotonGuardar
        '
        Me.menuHabilitarBotonGuardar.Name = "menuHabilitarBotonGuardar"
        Me.menuHabilitarBotonGuardar.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.menuHabilitarBotonGuardar.Size = New System.Drawing.Size(236, 22)
        Me.menuHabilitarBotonGuardar.Text = "Habilitar Boton Guardar"
        Me.menuHabilitarBotonGuardar.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(12, 54)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(38, 98)
        Me.Button4.TabIndex = 81
        Me.Button4.Text = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'txt_token
        '
        Me.txt_token.Enabled = False
        Me.txt_token.Location = New System.Drawing.Point(492, 268)
        Me.txt_token.Name = "txt_token"
        Me.txt_token.Size = New System.Drawing.Size(285, 21)
        Me.txt_token.TabIndex = 84
        '
        'txt_sign
        '
        Me.txt_sign.Enabled = False
        Me.txt_sign.Location = New System.Drawing.Point(492, 290)
        Me.txt_sign.Name = "txt_sign"
        Me.txt_sign.Size = New System.Drawing.Size(285, 21)
        Me.txt_sign.TabIndex = 85
        '
        'cbo_cuit
        '
        Me.cbo_cuit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_cuit.FormattingEnabled = True
        Me.cbo_cuit.Location = New System.Drawing.Point(492, 312)
        Me.cbo_cuit.Name = "cbo_cuit"
        Me.cbo_cuit.Size = New System.Drawing.Size(172, 21)
        Me.cbo_cuit.TabIndex = 86
        '
        'lbl_token
        '
        Me.lbl_token.AutoSize = True
        Me.lbl_token.Location = New System.Drawing.Point(452, 271)
        Me.lbl_token.Name = "lbl_token"
        Me.lbl_token.Size = New System.Drawing.Size(34, 13)
        Me.lbl_token.TabIndex = 87
        Me.lbl_token.Text = "token"
        '
        'lbl_sign
        '
        Me.lbl_sign.AutoSize = True
        Me.lbl_sign.Location = New System.Drawing.Point(452, 293)
        Me.lbl_sign.Name = "lbl_sign"
        Me.lbl_sign.Size = New System.Drawing.Size(26, 13)
        Me.lbl_sign.TabIndex = 88
        Me.lbl_sign.Text = "sign"
        '
        'lbl_cuit
        '
        Me.lbl_cuit.AutoSize = True
        Me.lbl_cuit.Location = New System.Drawing.Point(452, 315)
        Me.lbl_cuit.Name = "lbl_cuit"
        Me.lbl_cuit.Size = New System.Drawing.Size(24, 13)
        Me.lbl_cuit.TabIndex = 89
        Me.lbl_cuit.Text = "cuit"
        '
        'lblInfo
        '
        Me.lblInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInfo.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(448, 15)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.lblInfo.Size = New System.Drawing.Size(329, 238)
        Me.lblInfo.TabIndex = 90
        Me.lblInfo.Text = ""
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(452, 338)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 93
        Me.Label5.Text = "Expira el:"
        '
        'dtFechaExpiracion
        '
        Me.dtFechaExpiracion.CustomFormat = "dd/MM/yyyy HH:mm:ss"
        Me.dtFechaExpiracion.Enabled = False
        Me.dtFechaExpiracion.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtFechaExpiracion.Location = New System.Drawing.Point(510, 334)
        Me.dtFechaExpiracion.Name = "dtFechaExpiracion"
        Me.dtFechaExpiracion.Size = New System.Drawing.Size(154, 21)
        Me.dtFechaExpiracion.TabIndex = 94
        '
        'imgDataError
        '
        Me.imgDataError.Image = My.Resources.Resources.data_error
        Me.imgDataError.Location = New System.Drawing.Point(510, 393)
        Me.imgDataError.Name = "imgDataError"
        Me.imgDataError.Size = New System.Drawing.Size(48, 48)
        Me.imgDataError.TabIndex = 83
        Me.imgDataError.TabStop = False
        Me.imgDataError.Visible = False
        '
        'imgInternetNO
        '
        Me.imgInternetNO.Image = My.Resources.Resources.GlobeDelete48
        Me.imgInternetNO.Location = New System.Drawing.Point(456, 393)
        Me.imgInternetNO.Name = "imgInternetNO"
        Me.imgInternetNO.Size = New System.Drawing.Size(48, 48)
        Me.imgInternetNO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imgInternetNO.TabIndex = 83
        Me.imgInternetNO.TabStop = False
        Me.imgInternetNO.Visible = False
        '
        'imgDataOK
        '
        Me.imgDataOK.Image = My.Resources.Resources.data_ok
        Me.imgDataOK.Location = New System.Drawing.Point(510, 393)
        Me.imgDataOK.Name = "imgDataOK"
        Me.imgDataOK.Size = New System.Drawing.Size(48, 48)
        Me.imgDataOK.TabIndex = 82
        Me.imgDataOK.TabStop = False
        Me.imgDataOK.Visible = False
        '
        'imgInternetOK
        '
        Me.imgInternetOK.Image = My.Resources.Resources.GlobeOK48
        Me.imgInternetOK.Location = New System.Drawing.Point(456, 393)
        Me.imgInternetOK.Name = "imgInternetOK"
        Me.imgInternetOK.Size = New System.Drawing.Size(48, 48)
        Me.imgInternetOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imgInternetOK.TabIndex = 82
        Me.imgInternetOK.TabStop = False
        Me.imgInternetOK.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.LogoFE
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnBuscarComprobante)
        Me.GroupBox1.Controls.Add(Me.nudNumeroComprobante)
        Me.GroupBox1.Controls.Add(Me.cboTiposComprobantes)
        Me.GroupBox1.Controls.Add(Me.btnTA)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 294)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(430, 63)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Consulta"
        '
        'frmPrincipalWSfe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(788, 364)
        Me.ContextMenuStrip = Me.MenuBoton
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.dtFechaExpiracion)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.lblEstado)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lbl_cuit)
        Me.Controls.Add(Me.lbl_sign)
        Me.Controls.Add(Me.lbl_token)
        Me.Controls.Add(Me.cbo_cuit)
        Me.Controls.Add(Me.txt_sign)
        Me.Controls.Add(Me.imgDataError)
        Me.Controls.Add(Me.imgInternetNO)
        Me.Controls.Add(Me.txt_token)
        Me.Controls.Add(Me.imgDataOK)
        Me.Controls.Add(Me.imgInternetOK)
        Me.Controls.Add(Me.grupoImpresoraEstado)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cboDetalles)
        Me.Controls.Add(Me.Label10)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmPrincipalWSfe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gestor de Factura Electrónica"
        Me.grupoImpresoraEstado.ResumeLayout(False)
        Me.grupoImpresoraEstado.PerformLayout()
        CType(Me.imagenOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imagenError, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudNumeroComprobante, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuContextual.ResumeLayout(False)
        Me.MenuBoton.ResumeLayout(False)
        CType(Me.imgDataError, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgInternetNO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDataOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgInternetOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnVerificar As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents grupoImpresoraEstado As System.Windows.Forms.GroupBox
    Friend WithEvents lblTA As System.Windows.Forms.Label
    Friend WithEvents reloj As System.Windows.Forms.Timer
    Friend WithEvents btnMinimizar As System.Windows.Forms.Button
    Friend WithEvents IconoBarra As System.Windows.Forms.NotifyIcon
    Friend WithEvents MenuContextual As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuMostrarOpciones As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuCerrar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboSucursales As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnGuardar As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents MenuBoton As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents menuHabilitarBotonGuardar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents cboDetalles As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents imgInternetOK As System.Windows.Forms.PictureBox
    Friend WithEvents imgInternetNO As System.Windows.Forms.PictureBox
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents btnVerificarConexionInternet_y_AFIP As System.Windows.Forms.Button
    Friend WithEvents imgDataError As System.Windows.Forms.PictureBox
    Friend WithEvents imgDataOK As System.Windows.Forms.PictureBox
    Friend WithEvents txt_token As System.Windows.Forms.TextBox
    Friend WithEvents txt_sign As System.Windows.Forms.TextBox
    Friend WithEvents cbo_cuit As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_token As System.Windows.Forms.Label
    Friend WithEvents lbl_sign As System.Windows.Forms.Label
    Friend WithEvents lbl_cuit As System.Windows.Forms.Label
    Friend WithEvents lblInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents btnTA As System.Windows.Forms.Button
    Friend WithEvents btnBuscarComprobante As System.Windows.Forms.Button
    Friend WithEvents nudNumeroComprobante As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboTiposComprobantes As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtFechaExpiracion As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblEstado As System.Windows.Forms.Label
    Friend WithEvents lblInternet As System.Windows.Forms.Label
    Friend WithEvents lblAFIP As System.Windows.Forms.Label
    Friend WithEvents lblBaseDatos As System.Windows.Forms.Label
    Friend WithEvents imagenError As System.Windows.Forms.PictureBox
    Friend WithEvents imagenOK As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
