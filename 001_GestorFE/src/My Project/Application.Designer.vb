'------------------------------------------------------------------------------
' Startup of the application: FormularioPrincipal in GestorFE.exe.config names the main form
' (frmPrincipalWSfe, frmPrincipalWSbfe or frmPrincipalWSbfeOLD).
'------------------------------------------------------------------------------
Namespace My
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Select Case My.Settings.FormularioPrincipal
                Case "frmPrincipalWSbfe" : Me.MainForm = Global.GestorFE.frmPrincipalWSbfe
                Case "frmPrincipalWSbfeOLD" : Me.MainForm = Global.GestorFE.frmPrincipalWSbfeOLD
                Case Else : Me.MainForm = Global.GestorFE.frmPrincipalWSfe
            End Select
        End Sub
    End Class
End Namespace
