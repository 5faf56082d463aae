''' <summary>
''' Shows the latest access ticket stored for the configured point of sale and each service.
''' </summary>
Public Class frmTA
    Inherits Form

    Private txtTickets As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical}

    Public Sub New()
        Me.Text = "Tickets de Acceso"
        Me.Size = New Size(480, 240)
        Dim btnCerrar As New Button With {.Text = "Cerrar", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}
        Me.Controls.Add(txtTickets)
        Me.Controls.Add(btnCerrar)
        Me.CancelButton = btnCerrar
        For Each servicio As String In {"wsfe", "wsbfe", "ws_sr_constancia_inscripcion"}
            If clsTicketDeAccesoAFIP.getUltimoTA(CInt(GetNroSucursal()), servicio) Then
                txtTickets.AppendText(servicio & ": generado " & clsTicketDeAccesoAFIP.getgenerationTime() & ", vence " & clsTicketDeAccesoAFIP.getexpirationTime() & vbNewLine)
            Else
                txtTickets.AppendText(servicio & ": sin ticket" & vbNewLine)
            End If
        Next
    End Sub
End Class
