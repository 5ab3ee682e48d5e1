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

        ''' <summary>The visible forms, in the order they were shown.</summary>
        Private ReadOnly vistos As New Global.System.Collections.Generic.List(Of Global.System.Windows.Forms.Form)

        ''' <summary>
        ''' The program's dialogs end with Me.Hide(). Under Mono, ShowDialog disables the other open
        ''' forms and enables them again only when the dialog closes, so a hidden dialog would leave
        ''' them disabled. Once a dialog has hidden, the modal form in front (the one shown last) is
        ''' enabled again, with the forms shown after it (opened from it with Show), while those
        ''' behind it stay disabled; once no modal form is visible, all are.
        ''' </summary>
        Private Sub ReactivarFormularios(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            vistos.RemoveAll(Function(f) Not f.Visible)
            For Each f As Global.System.Windows.Forms.Form In Global.System.Windows.Forms.Application.OpenForms
                If f.Visible AndAlso Not vistos.Contains(f) Then vistos.Add(f)
            Next
            Dim delante As Integer = vistos.FindLastIndex(Function(f) f.Modal)
            If delante >= 0 Then
                For i As Integer = delante To vistos.Count - 1
                    If Not vistos(i).Enabled Then vistos(i).Enabled = True
                Next
                Exit Sub
            End If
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
