Imports System.IO
Imports System.Reflection

Public Class EditHarness
    Shared log As New List(Of String)
    Shared Sub Cierra(o As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms
            If TypeOf f Is Formmsgbox Then
                log.Add("MSG: " & DirectCast(f, Formmsgbox).texto.Text)
                DirectCast(f, Formmsgbox).boton1.PerformClick()
                Exit For
            End If
            If f.Modal Then
                log.Add("MODAL: " & f.GetType().FullName & " " & f.Text)
                f.Close()
                Exit For
            End If
        Next
    End Sub
    Shared Sub Espera(s As Double)
        Dim fin2 = Now.AddSeconds(s)
        Do While Now < fin2 : Application.DoEvents() : Threading.Thread.Sleep(20) : Loop
    End Sub
    Shared Sub Foto(n As String)
        Espera(1.5)
        Shell("import -window root /tmp/edit/" & n & ".png", AppWinStyle.Hide, True)
    End Sub
    <Fact>
    Public Sub Planta()
        Programa.Arrancar()
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, AddressOf Cierra
        t.Start()
        Try
            Dim m5 = Data_Convert.My.MyProject.Forms.Form5iconos
            m5.Show()
            Foto("menu5")
            Dim f = Data_Convert.My.MyProject.Forms.formentraejeman
            f.Show()
            Espera(0.5)
            f.NuevoToolStripMenuItem.PerformClick()
            f.oppkini.Checked = True
            f.Textpk.Text = "0" : f.Textx.Text = "1000" : f.Texty.Text = "2000" : f.Textacimut.Text = "50"
            f.insertar.PerformClick()
            log.Add("after p.i: rows=" & f.Datagrid1.RowCount)
            f.oprecta.Checked = True
            f.Textlon.Text = "100"
            f.insertar.PerformClick()
            log.Add("after rec: rows=" & f.Datagrid1.RowCount & " cloto=" & f.opcloto.Checked)
            f.Textrad.Text = "300" : f.Textclot.Text = "150"
            f.insertar.PerformClick()
            log.Add("after clo: rows=" & f.Datagrid1.RowCount & " circ=" & f.opcircu.Checked & " rad=" & f.Textrad.Text)
            f.Textlon.Text = "80"
            f.insertar.PerformClick()
            log.Add("after cir: rows=" & f.Datagrid1.RowCount & " cloto=" & f.opcloto.Checked & " rad=" & f.Textrad.Text & " par=" & f.Textclot.Text)
            f.insertar.PerformClick()
            log.Add("after clo2: rows=" & f.Datagrid1.RowCount & " rec=" & f.oprecta.Checked)
            f.Textlon.Text = "120"
            f.insertar.PerformClick()
            For fila As Integer = 0 To f.Datagrid1.RowCount - 1
                Dim s = ""
                For col As Integer = 0 To 7 : s &= f.Datagrid1(col, fila).Value & " | " : Next
                log.Add(s)
            Next
            f.zoomtot.PerformClick()
            Foto("planta")
            f.GuardarToolStripMenuItem.PerformClick()
            log.Add("saved")
        Catch ex As Exception
            log.Add("EXC " & ex.ToString())
        End Try
        t.Stop()
        File.WriteAllLines("/tmp/edit/harness.log", log)
    End Sub
End Class
