<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as its main form does: Form1iconos_Load runs, the licence check finds no key
''' and opens formclave, which is cancelled. The jobs' tests start behind that check.
''' </summary>
Friend Module Programa
    Public Menu As Form1iconos
    ''' <summary>What a handler run by the message loop threw, for the test to fail with.</summary>
    Private falloBucle As Runtime.ExceptionServices.ExceptionDispatchInfo

    Public Sub Arrancar()
        If Menu Is Nothing Then
            ' The application framework object, as the program's Main creates it.
            Dim aplicacion = Data_Convert.My.MyProject.Application
            Dim t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If TypeOf f Is formclave Then
                                           t.Stop()
                                           DirectCast(f, formclave).cancelar.PerformClick()
                                           Exit For
                                       End If
                                   Next
                               End Sub
            t.Start()
            ' An exception in a handler the message loop runs fails the test (instead of Mono's
            ' error window).
            AddHandler Application.ThreadException, Sub(s, e) Falla(e.Exception)
            ' The program's own default instance, the one its forms refer to.
            Menu = Data_Convert.My.MyProject.Forms.Form1iconos
            Menu.Show()
            Application.DoEvents()
            t.Stop()
        End If
        ' Before the next action, as before a user's, the message loop goes idle: the start then
        ' enables the forms that a hidden dialog left disabled.
        Application.RaiseIdle(EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' A click, after the idle moment in which the program enables again the forms that a hidden
    ''' dialog left disabled (My.MyApplication, under Mono), as before a user's.
    ''' </summary>
    Public Sub Pulsa(boton As Button)
        Application.RaiseIdle(EventArgs.Empty)
        boton.PerformClick()
    End Sub
    Public Sub Pulsa(opcion As ToolStripItem)
        Application.RaiseIdle(EventArgs.Empty)
        opcion.PerformClick()
    End Sub

    ''' <summary>
    ''' Keeps what a handler run by the message loop threw, for the test to fail with, and hides
    ''' the dialog in front so that the test reaches its end.
    ''' </summary>
    Public Sub Falla(ex As Exception)
        If falloBucle Is Nothing Then falloBucle = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
        Dim d = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible AndAlso x.Modal)
        If d IsNot Nothing Then d.Hide()
    End Sub

    ''' <summary>
    ''' Clicks a menu's icon as a user does, behind the licence (after Arrancar; the icon is enabled
    ''' first): the menu opens its form with ShowDialog. Once that form is shown, the job runs on it
    ''' from within the modal loop; the form is closed if the job leaves it open or fails, the click
    ''' returns, and what the job (or a handler the loop ran meanwhile) threw is thrown again.
    ''' </summary>
    Public Sub DesdeMenu(Of T As Form)(icono As Button, trabajo As Action(Of T))
        icono.Enabled = True
        DesdeMenu(AddressOf icono.PerformClick, trabajo)
    End Sub

    ''' <summary>The same, where the menu is opened as its icon's click does (abre).</summary>
    Public Sub DesdeMenu(Of T As Form)(abre As Action, trabajo As Action(Of T))
        Dim fallo As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick, Sub()
                                   Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible AndAlso x.Modal)
                                   ' Not while its Load still runs (a Load that calls DoEvents lets the timer in).
                                   If f Is Nothing OrElse New Diagnostics.StackTrace().GetFrames().Any(Function(m) m.GetMethod().Name = "OnLoad" AndAlso m.GetMethod().DeclaringType Is GetType(Form)) Then Exit Sub
                                   reloj.Stop()
                                   Try
                                       Application.RaiseIdle(EventArgs.Empty)
                                       trabajo(f)
                                   Catch ex As Exception
                                       fallo = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                                   End Try
                                   ' Closed as by its window's button, so that its menu is given back (hidden
                                   ' if the form refuses to close after a failure).
                                   If f.Visible OrElse fallo IsNot Nothing OrElse falloBucle IsNot Nothing Then f.Close()
                                   If f.Visible AndAlso (fallo IsNot Nothing OrElse falloBucle IsNot Nothing) Then f.Hide()
                               End Sub
        ' A dialog that nobody answers fails the test instead of keeping it waiting.
        Dim guarda As New Timer With {.Interval = 60000}
        AddHandler guarda.Tick, Sub()
                                    guarda.Interval = 1000
                                    Falla(New TimeoutException(GetType(T).Name & ": a dialog was left waiting"))
                                End Sub
        reloj.Start()
        guarda.Start()
        abre()
        reloj.Stop()
        guarda.Stop()
        Application.RaiseIdle(EventArgs.Empty)
        If fallo Is Nothing Then fallo = falloBucle
        falloBucle = Nothing
        If fallo IsNot Nothing Then fallo.Throw()
    End Sub

    ''' <summary>
    ''' Opens a utility as a user does: the main menu's utilities icon, then the utility's icon
    ''' (the raw data and RINEX icons are on the menu's second page); the job runs on the utility's
    ''' modal form, and the utilities menu is left by its return icon.
    ''' </summary>
    Public Sub Utilidad(Of T As Form)(icono As Func(Of Form3iconos, Button), trabajo As Action(Of T))
        Programa.DesdeMenu(Of Form3iconos)(Programa.Menu.utilidadesico,
            Sub(m)
                If Not icono(m).Visible Then Pulsa(m.desplaDe)
                Programa.DesdeMenu(icono(m), trabajo)
                Pulsa(m.retorno)
                Assert.False(m.Visible)
            End Sub)
    End Sub
End Module
