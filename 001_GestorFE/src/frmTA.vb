''' <summary>
''' The "Obtener Ticket de Acceso" dialog of the main forms: asks the WSAA for a new access ticket
''' for the chosen service and stores it under the configured point of sale, where the main forms
''' read it back; it lists the latest stored ticket of each service.
''' </summary>
Public Class frmTA
    Inherits Form

    Private cboServicio As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Top}
    Private txtTickets As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical}

    Public Sub New()
        Me.Text = "Tickets de Acceso"
        Me.Size = New Size(480, 260)
        Dim btnObtener As New Button With {.Text = "Obtener Ticket de Acceso", .Dock = DockStyle.Top}
        Dim btnCerrar As New Button With {.Text = "Cerrar", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}
        AddHandler btnObtener.Click, AddressOf btnObtener_Click
        cboServicio.Items.AddRange({"wsfe", "wsbfe", "ws_sr_constancia_inscripcion"})
        cboServicio.SelectedIndex = 0
        Me.Controls.Add(txtTickets)
        Me.Controls.Add(btnObtener)
        Me.Controls.Add(cboServicio)
        Me.Controls.Add(btnCerrar)
        Me.CancelButton = btnCerrar
        mostrarTickets()
    End Sub

    Private Sub mostrarTickets()
        txtTickets.Clear()
        For Each servicio As String In cboServicio.Items
            If clsTicketDeAccesoAFIP.getUltimoTA(CInt(GetNroSucursal()), servicio) Then
                txtTickets.AppendText(servicio & ": generado " & clsTicketDeAccesoAFIP.getgenerationTime() & ", vence " & clsTicketDeAccesoAFIP.getexpirationTime() & vbNewLine)
            Else
                txtTickets.AppendText(servicio & ": sin ticket" & vbNewLine)
            End If
        Next
    End Sub

    Private Sub btnObtener_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim ticket As New LoginTicket
            ticket.ObtenerLoginTicketResponse(cboServicio.Text, GetURLWSAAWSDL(), GetArchivoCertificado(), New Security.SecureString(), "", "", "", False)
            clsTicketDeAccesoAFIP.nuevoTA()
            clsTicketDeAccesoAFIP.settoken(ticket.Token)
            clsTicketDeAccesoAFIP.setsign(ticket.Sign)
            clsTicketDeAccesoAFIP.setgenerationtime(ticket.GenerationTime)
            clsTicketDeAccesoAFIP.setexpirationtime(ticket.ExpirationTime)
            clsTicketDeAccesoAFIP.setuniqueid(ticket.UniqueId)
            clsTicketDeAccesoAFIP.setnro_punto_venta(GetNroSucursal())
            clsTicketDeAccesoAFIP.setservicio(ticket.Service)
            clsTicketDeAccesoAFIP.guardarTA()
            mostrarTickets()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            escribirLineaError(ex.Message + Space(1) + Me.Name + Space(1) + "btnObtener_Click")
        End Try
    End Sub
End Class
