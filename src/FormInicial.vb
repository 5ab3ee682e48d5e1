''' <summary>
''' Shows a splash image chosen by formatover, keeps it on screen for about two seconds, then hides
''' it; clicking the form opens Form1iconos.
''' </summary>
Public Class FormInicial

    Private Sub FormInicial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        If formatover = 1 Then Me.BackgroundImage = My.Resources.splash2
        If formatover = 2 Then Me.BackgroundImage = My.Resources.portada_OEM

        ' Show and DoEvents let the image paint before temporizador's loop, which processes no
        ' messages.
        Me.Show()

        Application.DoEvents()

        Me.Activate()

        temporizador(2)

        Me.Hide()

    End Sub

    Private Sub FormInicial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click

        Form1iconos.Show()
        Me.Hide()

    End Sub

    Private Sub temporizador(ByVal tiempo As Integer)

        Dim horas As Integer
        Dim minutos As Integer
        Dim segundos As Integer
        Dim ti As Integer
        Dim t As Integer

        segundos = DateTime.Now.Second
        minutos = DateTime.Now.Minute
        horas = DateTime.Now.Hour

        ' Times are seconds since midnight, counted in whole seconds.
        ti = horas * 60 * 60 + minutos * 60 + segundos
        t = ti

        Do Until t >= ti + tiempo

            segundos = DateTime.Now.Second
            minutos = DateTime.Now.Minute
            horas = DateTime.Now.Hour

            t = horas * 60 * 60 + minutos * 60 + segundos
            ' Crossing midnight adds a day: from ti = 86399 with tiempo 2, at 00:00:01 t = 1 +
            ' 86400 = 86401, which ends the loop.
            If t < ti Then t = t + 24 * 60 * 60

        Loop

    End Sub

End Class
