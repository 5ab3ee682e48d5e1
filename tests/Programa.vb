<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as its main form does: Form1iconos_Load runs, the licence check finds no key
''' and opens formclave, which is cancelled. The jobs' tests start behind that check.
''' </summary>
Friend Module Programa
    Public Menu As Form1iconos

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
End Module
