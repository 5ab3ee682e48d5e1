Imports System.IO
Imports System.Reflection

Public Class HarnessEje
    Shared log As New List(Of String)
    Shared Sub Cierra(o As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms
            If TypeOf f Is Formmsgbox Then
                log.Add("MSG: " & DirectCast(f, Formmsgbox).texto.Text)
                DirectCast(f, Formmsgbox).boton1.PerformClick()
                Exit For
            End If
            If f.Modal AndAlso Not TypeOf f Is formconvereje Then
                log.Add("MODAL: " & f.GetType().Name & " " & f.Text)
                f.Close()
                Exit For
            End If
        Next
    End Sub
    Shared Sub Pon(f As Object, campo As String, valor As Object)
        f.GetType().GetField(campo, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, valor)
    End Sub
    <Fact>
    Public Sub Convierte()
        Programa.Arrancar()
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, AddressOf Cierra
        t.Start()
        Dim ini = Environment.GetEnvironmentVariable("EJE_INI")
        Dim fin = Environment.GetEnvironmentVariable("EJE_FIN")
        Dim pla = Environment.GetEnvironmentVariable("EJE_PLA")
        Dim alz = Environment.GetEnvironmentVariable("EJE_ALZ")
        Dim f = Data_Convert.My.MyProject.Forms.formconvereje
        f.Show()
        Application.DoEvents()
        f.formatoini.SelectedItem = ini
        f.formatofin.SelectedItem = fin
        Pon(f, "nomplantatot", pla)
        f.Checkplanta.Checked = True
        f.nomplanta.Text = Path.GetFileName(pla)
        If alz <> "" Then
            Pon(f, "nomalzadotot", alz)
            f.Checkalzado.Checked = True
            f.nomalzado.Text = Path.GetFileName(alz)
        End If
        log.Add("planta2=" & f.GetType().GetField("nomplanta2tot", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
        log.Add("alzado2=" & f.GetType().GetField("nomalzado2tot", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
        f.conversion.PerformClick()
        Application.DoEvents()
        If Environment.GetEnvironmentVariable("EJE_SHOT") <> "" Then
            f.graficplan2.PerformClick()
            Dim fin2 = Now.AddSeconds(3)
            Do While Now < fin2 : Application.DoEvents() : Loop
            Shell("import -window root " & Environment.GetEnvironmentVariable("EJE_SHOT"), AppWinStyle.Hide, True)
        End If
        t.Stop()
        File.WriteAllLines("/tmp/eje/harness.log", log)
    End Sub
End Class
