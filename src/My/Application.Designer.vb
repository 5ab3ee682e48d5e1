Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The application framework: FormInicial is the splash screen and Form1iconos the main form.
    ''' </summary>
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
            AddHandler Global.System.Windows.Forms.Application.Idle, AddressOf ReactivarFormularios
        End Sub

        ''' <summary>
        ''' The program's dialogs end with Me.Hide(). Under Mono, ShowDialog disables the other open
        ''' forms and enables them again only when the dialog closes, so a hidden dialog would leave
        ''' them disabled. Once no modal dialog is visible, they are enabled again.
        ''' </summary>
        Private Sub ReactivarFormularios(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            For Each f As Global.System.Windows.Forms.Form In Global.System.Windows.Forms.Application.OpenForms
                If f.Modal AndAlso f.Visible Then Exit Sub
            Next
            For Each f As Global.System.Windows.Forms.Form In Global.System.Windows.Forms.Application.OpenForms
                If Not f.Enabled Then f.Enabled = True
            Next
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Data_Convert.Form1iconos
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateSplashScreen()
            Me.SplashScreen = Global.Data_Convert.FormInicial
        End Sub

    End Class

End Namespace
