Imports System.IO
Imports System.Reflection

''' <summary>
''' The plan, profile, section and tunnel graphics of an axis converted in formconvereje (the tunnel
''' one from formrepregraf), driven through the forms' own buttons.
''' </summary>
Public Class AxisGraphicsTests
    Const Planta As String = "DATACONVERT  eje de prueba" & vbCrLf &
        "p.i 0.000000 1000.000000 2000.000000 50.0000000000 0.000000 0.00000 0.000000" & vbCrLf &
        "rec 0.000000 1000.000000 2000.000000 50.0000000000 100.000000 0.00000 0.000000" & vbCrLf &
        "clo 100.000000 1070.710678 2070.710678 50.0000000000 50.000000 200.00000 100.000000" & vbCrLf &
        "cir 150.000000 1107.482310 2104.539319 57.9577471546 80.000000 200.00000 0.000000" & vbCrLf &
        "clo 230.000000 1178.675518 2139.847217 83.4225380493 50.000000 200.00000 100.000000" & vbCrLf &
        "rec 280.000000 1227.859642 2148.647884 91.3802852039 120.000000 0.00000 0.000000" & vbCrLf &
        "cir 400.000000 1346.761362 2164.846065 91.3802852039 60.000000 -300.00000 0.000000" & vbCrLf &
        "rec 460.000000 1405.009461 2178.816565 78.6478897565 90.000000 0.00000 0.000000" & vbCrLf &
        "p.f 550.000000 1489.994601 2208.439631 78.6478897565 0.000000 0.00000 0.000000" & vbCrLf
    Const Alzado As String = "DATACONVERT alzado de prueba" & vbCrLf &
        "0.000 100.0000 0.0000 0.0000 0.000 2.000 0.0000 0.0000" & vbCrLf &
        "150.000 103.0000 2000.0000 60.0000 2.000 -1.000 120.0000 180.0000" & vbCrLf &
        "350.000 101.0000 2500.0000 50.0000 -1.000 1.000 325.0000 375.0000" & vbCrLf &
        "550.000 103.0000 0.0000 0.0000 1.000 0.000 550.0000 550.0000" & vbCrLf

    Shared seccionElegida As String
    Shared seccionesOfrecidas As String
    Shared erroresPlanta As String
    Shared cancelaErrores As Boolean
    Shared mensajes As New List(Of String)

    ''' <summary>Answers the dialogs the runs open: messages, plan error list, code equivalence, selec_secc.</summary>
    Shared Sub Contesta(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms
            If TypeOf f Is selec_secc Then
                Dim s = DirectCast(f, selec_secc)
                seccionesOfrecidas = String.Join("|", s.listsecc.Items.Cast(Of String)())
                If seccionElegida = "" Then s.cancelar.PerformClick() Else s.listsecc.Text = seccionElegida : s.aceptar.PerformClick()
                Exit For
            ElseIf TypeOf f Is Formmsgbox Then
                mensajes.Add(DirectCast(f, Formmsgbox).texto.Text)
                DirectCast(f, Formmsgbox).boton1.PerformClick() : Exit For
            ElseIf TypeOf f Is formerrores_plan Then
                erroresPlanta &= valtipo & " " & valxori & " " & Math.Round(valxcal, 3) & ";"
                With DirectCast(f, formerrores_plan)
                    If cancelaErrores Then .cancelar.PerformClick() Else .continuar.PerformClick()
                End With
                Exit For
            ElseIf TypeOf f Is Formequival_codic Then
                DirectCast(f, Formequival_codic).aplicar.PerformClick() : Exit For
            ElseIf f.Modal AndAlso Not {GetType(formclave), GetType(formconvereje), GetType(Form3iconos), GetType(formrepregraf)}.Contains(f.GetType()) Then
                f.Close() : Exit For
            End If
        Next
    End Sub

    Shared Function Arranca() As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, AddressOf Contesta
        t.Start()
        Programa.Arrancar()
        ' A graphic's Salir closes it from the message loop: let the last test's close run now.
        Application.DoEvents()
        Return t
    End Function

    Shared Function Carpeta() As String
        Dim d = Path.Combine(Path.GetTempPath(), "graf_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    Shared Function Privado(o As Object, campo As String) As Object
        Return o.GetType().GetField(campo, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>
    ''' Opens axis conversion from the main menu's icon as a user does, converts the given plan,
    ''' profile and section files, does what follows on the form (its graphics), and leaves it
    ''' through its own exit (salir), also when that fails.
    ''' </summary>
    Shared Sub Convierte(ini As String, fin As String, planta As String, alzado As String, seccion As String, Optional despues As Action(Of formconvereje) = Nothing)
        Programa.DesdeMenu(Of formconvereje)(Programa.Menu.converejesico,
            Sub(f)
                Try
                    f.formatoini.SelectedItem = ini
                    f.formatofin.SelectedItem = fin
                    For Each p In {Tuple.Create("nomplantatot", planta, f.Checkplanta, f.nomplanta),
                                   Tuple.Create("nomalzadotot", alzado, f.Checkalzado, f.nomalzado),
                                   Tuple.Create("nomsecciontot", seccion, f.Checkseccion, f.nomseccion)}
                        f.GetType().GetField(p.Item1, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, p.Item2)
                        p.Item3.Checked = p.Item2 <> ""
                        p.Item4.Text = ""
                        p.Item4.Text = If(p.Item2 = "", "", Path.GetFileName(p.Item2))
                    Next
                    Pulsa(f.conversion)
                    Application.DoEvents()
                    If despues IsNot Nothing Then despues(f)
                Finally
                    Pulsa(f.salir)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Opens formrepregraf as a user does, from the icons of the main menu and of Utilities, sets
    ''' it to DATACONVERT axis files, runs trabajo on it and leaves by its Salir and the menu's return.
    ''' </summary>
    Shared Sub Graficos(trabajo As Action(Of formrepregraf))
        UtilitiesGraphicsTests.Graficos(
            Sub(r)
                r.opcionejes.Checked = True
                r.formatoeje.SelectedIndex = -1
                r.formatoeje.SelectedItem = "DATACONVERT"
                trabajo(r)
                ' Left as found: the format chosen here is shared with axis conversion.
                r.formatoeje.SelectedItem = "DATACONVERT"
            End Sub)
    End Sub

    ''' <summary>formrepregraf given a plan whose first clothoid starts 1 m off the end of the straight before it.</summary>
    Shared Sub PlantaMala(r As formrepregraf, d As String)
        File.WriteAllText(Path.Combine(d, "mal.mpl"), Planta.Replace("clo 100.000000 1070.710678", "clo 100.000000 1071.710678"))
        nomplanta2tot = Path.Combine(d, "mal.mpl")
        r.Checkpl.Checked = True
        r.nomplanta2.Text = ""
        r.nomplanta2.Text = "mal.mpl"
    End Sub

    ''' <summary>A row of the plan graphic's grid: its label and the value beside it.</summary>
    Shared Function Fila(g As formgraficplan, n As Integer) As String()
        Return {CStr(g.graficgridplan.Item(0, n).Value), CStr(g.graficgridplan.Item(1, n).Value)}
    End Function

    Shared Function Abierta(Of T As Form)() As T
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

    <Fact>
    Public Sub PlantaConvertidaSeDibujaYRecorre()
        Dim t = Arranca()
        Dim d = Carpeta()
        File.WriteAllText(Path.Combine(d, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(d, "eje.maz"), Alzado)
        Convierte("DATACONVERT", "MDT", Path.Combine(d, "eje.mpl"), Path.Combine(d, "eje.maz"), "",
            Sub(f)
                Pulsa(f.graficplan2)
                Dim g = Abierta(Of formgraficplan)()

                Assert.Equal({0.0, 100, 150, 230, 280, 400, 460}, g.ToolComboPK.Items.Cast(Of Double)())
                Assert.Equal(1000.0, CDbl(Privado(g, "xminplan")), 3)
                Assert.Equal(1489.995, CDbl(Privado(g, "xmaxplan")), 3)
                Assert.Equal(2000.0, CDbl(Privado(g, "yminplan")), 3)
                Assert.Equal(2208.44, CDbl(Privado(g, "ymaxplan")), 3)
                Assert.NotNull(g.ventaplan.Image)

                g.ToolMenosPerfil.PerformClick()
                Assert.Equal(0, g.ToolComboPK.SelectedIndex)
                g.ToolUltimoPerfil.PerformClick()
                g.ToolMasPerfil.PerformClick()
                Assert.Equal(6, g.TrackBar1.Value)
                ' Each value beside the label that names it.
                Assert.Equal({"Tipo", "Recta"}, Fila(g, 0))
                Assert.Equal({"P.K.", "460.000"}, Fila(g, 2))
                Assert.Equal({"X", "1489.995"}, Fila(g, 9))
                g.ToolMenosPerfil.PerformClick()
                Assert.Equal("Arco", g.graficgridplan.Item(1, 0).Value)
                Assert.Equal({"Radio", "-300.000"}, Fila(g, 12))

                Dim escala = CDbl(Privado(g, "escala"))
                g.ToolZoomMenos.PerformClick()
                Assert.Equal(escala / 2, CDbl(Privado(g, "escala")), 6)
                g.ToolZoomTot.PerformClick()
                Assert.Equal(escala, CDbl(Privado(g, "escala")), 6)

                g.SalirToolStripMenuItem.PerformClick()
                Application.DoEvents()
                Assert.Empty(Application.OpenForms.OfType(Of formgraficplan)())
            End Sub)
        t.Stop()
    End Sub

    ''' <summary>
    ''' An element whose end misses the next element's start is reported in formerrores_plan when
    ''' the plan graphic reads the file (here from formrepregraf); going on still draws the plan.
    ''' </summary>
    <Fact>
    Public Sub PlantaConElementoQueNoEnlazaSeAvisaYSeDibuja()
        Dim t = Arranca()
        erroresPlanta = ""
        Graficos(Sub(r)
                     PlantaMala(r, Carpeta())
                     r.graficplan2.PerformClick()
                     Dim g = Abierta(Of formgraficplan)()

                     Assert.StartsWith("recta 1071.710678 1070.711;", erroresPlanta)
                     Assert.Equal(7, g.ToolComboPK.Items.Count)
                     g.SalirToolStripMenuItem.PerformClick()
                 End Sub)
        t.Stop()
    End Sub

    ''' <summary>
    ''' Cancelling in formerrores_plan ends the plan graphic while it loads: the window goes away and
    ''' the calling button returns with the graphic buttons enabled again.
    ''' </summary>
    <Fact>
    Public Sub PlantaCanceladaEnErroresCierraElGrafico()
        Dim t = Arranca()
        Graficos(Sub(r)
                     PlantaMala(r, Carpeta())
                     cancelaErrores = True
                     Try
                         r.graficplan2.PerformClick()
                     Finally
                         cancelaErrores = False
                     End Try
                     Application.DoEvents()

                     Assert.Empty(Application.OpenForms.OfType(Of formgraficplan)())
                     Assert.True(repregraf.graficplan2.Enabled)
                 End Sub)
        t.Stop()
    End Sub

    <Fact>
    Public Sub AlzadoConvertidoMuestraSusVertices()
        Dim t = Arranca()
        Dim d = Carpeta()
        File.WriteAllText(Path.Combine(d, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(d, "eje.maz"), Alzado)
        Convierte("DATACONVERT", "MDT", Path.Combine(d, "eje.mpl"), Path.Combine(d, "eje.maz"), "",
            Sub(f)
                ' A plan graphic left open keeps its picture while the profile is drawn.
                Pulsa(f.graficplan2)
                Dim gp = Abierta(Of formgraficplan)()
                Pulsa(f.graficalza2)
                Dim g = Abierta(Of Formgraficalza)()

                Assert.Equal({0.0, 150, 350, 550}, g.ToolComboPK.Items.Cast(Of Double)())
                g.ToolMasPerfil.PerformClick()
                Assert.Equal("Acuerdo", g.graficgridalza.Item(1, 0).Value)
                Assert.Equal("103.000", g.graficgridalza.Item(1, 2).Value)
                Assert.Equal("60.000", g.graficgridalza.Item(1, 4).Value)
                Assert.Equal("120.000", g.graficgridalza.Item(1, 8).Value)
                Assert.NotNull(g.ventaalza.Image)
                gp.Refresh()
                Application.DoEvents()
                g.SalirToolStripMenuItem.PerformClick()
                gp.SalirToolStripMenuItem.PerformClick()
            End Sub)
        t.Stop()
    End Sub

    ''' <summary>An ISPOL profile and a section file with two named sets, TERRENO and RASANTE.</summary>
    Shared Sub FicherosIspol(d As String)
        File.WriteAllText(Path.Combine(d, "perfil.ras"),
            "0.000 100.000 0.000 100.000 0.000 100.000 0.000 0.000" & vbCrLf &
            "150.000 103.000 120.000 102.400 180.000 102.700 2.000 2000.000" & vbCrLf &
            "350.000 101.000 325.000 101.250 375.000 101.250 -1.000 2500.000" & vbCrLf &
            "550.000 103.000 550.000 103.000 550.000 103.000 1.000 0.000" & vbCrLf)
        Dim secciones As New List(Of String) From {"#PK DespHz DespVrt Codigo"}
        For Each conjunto In {Tuple.Create("TERRENO", 8.0), Tuple.Create("RASANTE", 5.0)}
            secciones.Add(conjunto.Item1)
            Dim w = conjunto.Item2
            For pk As Integer = 100 To 500 Step 100
                secciones.Add(String.Format(Globalization.CultureInfo.InvariantCulture,
                    "{0:0.000} {1:0.000} {2:0.000} T1 {3:0.000} {4:0.000} C1 0.000 0.000 EJE {5:0.000} {4:0.000} C1 {6:0.000} {2:0.000} T1",
                    pk, w, -0.02 * w, w / 2, -0.01 * w, -w / 2, -w))
            Next
        Next
        File.WriteAllLines(Path.Combine(d, "secc.sc1"), secciones)
    End Sub

    ''' <summary>
    ''' ISPOL sections come in named sets; selec_secc offers them and only the chosen set is
    ''' converted and drawn.
    ''' </summary>
    <Fact>
    Public Sub SeccionElegidaEnSelecSeccSeConvierteYDibuja()
        Dim t = Arranca()
        Dim d = Carpeta()
        FicherosIspol(d)
        seccionElegida = "RASANTE"
        Convierte("ISPOL", "MDT", "", Path.Combine(d, "perfil.ras"), Path.Combine(d, "secc.sc1"),
            Sub(f)
                Assert.Equal("TERRENO|RASANTE", seccionesOfrecidas)
                Pulsa(f.graficsec2)
                Dim g = Abierta(Of formgraficsec)()
                Assert.Equal({100.0, 200, 300, 400, 500}, g.ToolComboPK.Items.Cast(Of Double)())
                Assert.Equal("-5.0", g.graficgridsec.Item(1, 3).Value)
                Assert.Equal("101.9", g.graficgridsec.Item(1, 4).Value)
                g.SalirToolStripMenuItem.PerformClick()
            End Sub)
        t.Stop()
    End Sub

    ''' <summary>
    ''' Cancelling selec_secc stops the conversion with its message: nothing is written.
    ''' </summary>
    <Fact>
    Public Sub SelecSeccCanceladaDetieneLaConversion()
        Dim t = Arranca()
        Dim d = Carpeta()
        FicherosIspol(d)
        seccionElegida = ""
        seccionesOfrecidas = ""
        mensajes.Clear()
        Convierte("ISPOL", "MDT", "", Path.Combine(d, "perfil.ras"), Path.Combine(d, "secc.sc1"))
        t.Stop()
        Assert.Equal("TERRENO|RASANTE", seccionesOfrecidas)
        Assert.Equal(leeretiqueta("conver_ejes", "frase25"), mensajes.Last())
        Assert.Equal({"perfil.ras", "secc.sc1"}, Directory.GetFiles(d).Select(Function(n) Path.GetFileName(n)).OrderBy(Function(n) n))
    End Sub

    ''' <summary>
    ''' A DATACONVERT tunnel section file (.mtu): every station repeats its template's elements;
    ''' the graphic shows each station's template outline and level.
    ''' </summary>
    <Fact>
    Public Sub TunelDataConvertSeDibujaPorEstacion()
        Dim t = Arranca()
        Dim d = Carpeta()
        Dim lineas As New List(Of String)
        For Each estacion In {"100.000 102.000", "120.000 102.400", "140.000 102.800"}
            lineas.Add(estacion & " 5 T1")
            lineas.AddRange({"Punto I -5.000 0.000 0.000 0.000 0.000 NO", "Línea HV 0.000 3.000 0.000 0.000 0.000 NO",
                             "Arc CA 0.000 3.000 0.000 200.000 0.000 NO", "Línea HV 0.000 -3.000 0.000 0.000 0.000 NO",
                             "Línea F -5.000 0.000 0.000 0.000 0.000 NO"})
        Next
        ' A blank line between stations is passed over.
        lineas.Insert(6, "")
        File.WriteAllLines(Path.Combine(d, "tunel.mtu"), lineas)
        File.WriteAllText(Path.Combine(d, "eje.mpl"), Planta)
        Graficos(Sub(r)
                     ' A plan graphic left open keeps its picture while the tunnel is drawn.
                     nomplanta2tot = Path.Combine(d, "eje.mpl")
                     r.Checkpl.Checked = True
                     r.nomplanta2.Text = "eje.mpl"
                     r.graficplan2.PerformClick()
                     Dim gp = Abierta(Of formgraficplan)()
                     nomseccion2tot = Path.Combine(d, "tunel.mtu")
                     r.Checkse.Checked = True
                     r.nomseccion2.Text = "tunel.mtu"
                     r.graficsec2.PerformClick()
                     Dim g = Abierta(Of Formgrafictunel)()

                     Assert.Equal({100.0, 120, 140}, g.ToolComboPK.Items.Cast(Of Double)())
                     Assert.Equal("T1", g.LabelSeccion.Text)
                     Assert.Equal(1, g.ComboSuperficies.Items.Count)
                     Assert.NotNull(g.ventatu.Image)
                     g.ToolMasPerfil.PerformClick()
                     Assert.Equal("102.400", g.graficgridtunel.Item(1, 1).Value)
                     Assert.Equal("Punto I", g.graficgridtunel.Item(1, 3).Value)
                     gp.Refresh()
                     Application.DoEvents()
                     g.SalirToolStripMenuItem.PerformClick()
                     gp.SalirToolStripMenuItem.PerformClick()
                 End Sub)
        t.Stop()
    End Sub

    ''' <summary>A plan file that ends in a blank line is drawn like the same plan without it.</summary>
    <Fact>
    Public Sub PlantaConLineaEnBlancoAlFinalSeDibuja()
        Dim t = Arranca()
        Graficos(Sub(r)
                     Dim d = Carpeta()
                     File.WriteAllText(Path.Combine(d, "blanco.mpl"), Planta & vbCrLf)
                     nomplanta2tot = Path.Combine(d, "blanco.mpl")
                     r.Checkpl.Checked = True
                     r.nomplanta2.Text = ""
                     r.nomplanta2.Text = "blanco.mpl"
                     r.graficplan2.PerformClick()
                     Dim g = Abierta(Of formgraficplan)()

                     Assert.Equal(7, g.ToolComboPK.Items.Count)
                     g.SalirToolStripMenuItem.PerformClick()
                 End Sub)
        t.Stop()
    End Sub

    ''' <summary>
    ''' ISPOL sections of a set whose name holds a space, drawn from Utilities > Gráficos: the name
    ''' line is no section, and a station at a vertex without curve whose grade goes on unchanged
    ''' gets its grade-line elevation.
    ''' </summary>
    <Fact>
    Public Sub SeccionesIspolDeConjuntoConEspacioSobreVerticeSinAcuerdo()
        Dim t = Arranca()
        Dim d = Carpeta()
        File.WriteAllLines(Path.Combine(d, "perfil.ras"), {"0.000 100.000 0.000 100.000 0.000 100.000 0.000 0.000",
            "200.000 104.000 200.000 104.000 200.000 104.000 2.000 0.000", "400.000 108.000 400.000 108.000 400.000 108.000 2.000 0.000"})
        File.WriteAllLines(Path.Combine(d, "secc.sc1"), {"#PK DespHz DespVrt Codigo", "EJE 1",
            "100.000 5.000 -0.100 T1 -5.000 -0.100 T1", "300.000 5.000 -0.100 T1 -5.000 -0.100 T1"})
        seccionElegida = "EJE 1"
        Graficos(Sub(r)
                     r.formatoeje.SelectedItem = "ISPOL"
                     nomalzado2tot = Path.Combine(d, "perfil.ras")
                     r.Checkal.Checked = True
                     r.nomalzado2.Text = "perfil.ras"
                     nomseccion2tot = Path.Combine(d, "secc.sc1")
                     r.Checkse.Checked = True
                     r.nomseccion2.Text = "secc.sc1"
                     r.graficsec2.PerformClick()
                     Dim g = Abierta(Of formgraficsec)()

                     Assert.Equal({100.0, 300}, g.ToolComboPK.Items.Cast(Of Double)())
                     g.ToolMasPerfil.PerformClick()
                     Assert.Equal("106.0", g.graficgridsec.Item(1, 1).Value)
                     g.SalirToolStripMenuItem.PerformClick()
                 End Sub)
        t.Stop()
    End Sub

    ''' <summary>
    ''' A Trimble RXL section whose sides start 3.5 m each side of the axis: both first points are
    ''' drawn, the right one too, and the section counts all four points.
    ''' </summary>
    <Fact>
    Public Sub SeccionRxlConLosPrimerosPuntosDistintosLosDibujaTodos()
        Dim t = Arranca()
        Dim d = Carpeta()
        Dim lineas As New List(Of String) From {"<VerticalAlignment>"}
        For Each estacion In {"0", "100"}
            lineas.AddRange({"<VerticalPoint>", "<Point>", "<IntersectionPoint>", "<Station>" & estacion & "</Station>", "<Elevation>100</Elevation>", "</IntersectionPoint>", "</VerticalPoint>"})
        Next
        lineas.AddRange({"</VerticalAlignment>", "<TemplatePositioning>", "<ApplyTemplates>", "<Station>50</Station>",
                         "<LeftSide>", "<Type>T</Type>", "<Name>0010XI</Name>", "</LeftSide>",
                         "<RightSide>", "<Type>T</Type>", "<Name>0020XD</Name>", "</RightSide>", "</ApplyTemplates>", "</TemplatePositioning>"})
        For Each lado In {"0010XI", "0020XD"}
            lineas.AddRange({"<TemplateRecord>", "<Name>" & lado & "</Name>"})
            For Each tramo In {"3.5 -0.07", "2 -1"}
                lineas.AddRange({"<DistanceAndVerticalDistance>", "<HorizontalDistance>" & tramo.Split(" "c)(0) & "</HorizontalDistance>",
                                 "<VerticalDistance>" & tramo.Split(" "c)(1) & "</VerticalDistance>", "</DistanceAndVerticalDistance>"})
            Next
            lineas.Add("</TemplateRecord>")
        Next
        File.WriteAllLines(Path.Combine(d, "via.rxl"), lineas)
        UtilitiesGraphicsTests.Graficos(
            Sub(r)
                r.opcionejes.Checked = True
                r.formatoeje.SelectedItem = "TRIMBLE ROADS (RXL/DC)"
                nomjobtot = Path.Combine(d, "via.rxl")
                r.nomjob.Text = "via.rxl"
                Pulsa(r.graficsec3)
                Dim g = Abierta(Of formgraficsec)()
                Dim m = DirectCast(Privado(g, "matcortes"), Double(,))
                Assert.Equal(4, CInt(Privado(g, "totcortes")))
                Assert.Equal({-5.5, -3.5, 3.5, 5.5}, Enumerable.Range(1, 4).Select(Function(i) Math.Round(m(i, 1), 3)))
                g.SalirToolStripMenuItem.PerformClick()
            End Sub)
        t.Stop()
    End Sub

    ''' <summary>Sets formrepregraf to <paramref name="formato"/> and draws the sections of <paramref name="seccion"/>.</summary>
    Shared Function Secciones(r As formrepregraf, formato As String, seccion As String) As formgraficsec
        r.formatoeje.SelectedItem = formato
        nomseccion2tot = seccion
        r.Checkse.Checked = True
        r.nomseccion2.Text = ""
        r.nomseccion2.Text = Path.GetFileName(seccion)
        r.graficsec2.PerformClick()
        Return Abierta(Of formgraficsec)()
    End Function

    ''' <summary>
    ''' CARTOMAP sections: a line of spaces is passed over, and a point line that starts with the
    ''' two tabs of its empty columns reads the same after a line that ends in a tab.
    ''' </summary>
    <Fact>
    Public Sub SeccionesCartomapConLineaDeEspaciosSeDibujan()
        Dim t = Arranca()
        Dim d = Carpeta(), T9 = vbTab
        File.WriteAllLines(Path.Combine(d, "secc.txt"), {"Secciones", "P.K." & T9 & "Nivel" & T9 & "X" & T9 & "Y" & T9 & "Distancia",
            "0+100.000" & T9 & "Nivel 1" & T9 & "1000" & T9 & "2000" & T9 & "-5.000" & T9 & "99.9" & T9 & "100.000" & T9 & "0.000" & T9,
            T9 & T9 & "1005" & T9 & "2000" & T9 & "5.000" & T9 & "99.9" & T9 & "100.100" & T9 & "0.000", "   ",
            "0+120.000" & T9 & "Nivel 1" & T9 & "1000" & T9 & "2020" & T9 & "-4.000" & T9 & "99.9" & T9 & "100.200" & T9 & "0.000",
            T9 & T9 & "1004" & T9 & "2020" & T9 & "4.000" & T9 & "99.9" & T9 & "100.300" & T9 & "0.000"})
        Graficos(Sub(r)
                     Dim g = Secciones(r, "CARTOMAP", Path.Combine(d, "secc.txt"))
                     Assert.Equal({100.0, 120}, g.ToolComboPK.Items.Cast(Of Double)())
                     Assert.Equal({"5.0", "100.1"}, {g.graficgridsec.Item(1, 7).Value, g.graficgridsec.Item(1, 8).Value})
                     g.SalirToolStripMenuItem.PerformClick()
                 End Sub)
        t.Stop()
    End Sub

    ''' <summary>
    ''' PROTOPO sections whose header and point lines start with spaces are drawn whole: each
    ''' station keeps its last digit and each point its code.
    ''' </summary>
    <Fact>
    Public Sub SeccionesProtopoConLineasSangradasSeDibujanEnteras()
        Dim t = Arranca()
        Dim d = Carpeta()
        File.WriteAllLines(Path.Combine(d, "secc.txt"), {" PK 100.5", "  -5.000 99.900 T1", "  5.000 99.900 T2",
                                                         " PK 120.5", "  -4.000 100.200 T1", "  4.000 100.300 T2", " PK"})
        Graficos(Sub(r)
                     Dim g = Secciones(r, "PROTOPO", Path.Combine(d, "secc.txt"))
                     Assert.Equal({100.5, 120.5}, g.ToolComboPK.Items.Cast(Of Double)())
                     Assert.Equal({"T1", "T2"}, {g.graficgridsec.Item(1, 5).Value, g.graficgridsec.Item(1, 9).Value})
                     g.SalirToolStripMenuItem.PerformClick()
                 End Sub)
        t.Stop()
    End Sub

    ''' <summary>
    ''' InRoads sections of two surfaces: only the surface chosen in selec_secc is drawn, from its
    ''' first point on.
    ''' </summary>
    <Fact>
    Public Sub SeccionesInroadsDibujanSoloLaSuperficieElegida()
        Dim t = Arranca()
        Dim d = Carpeta(), lineas As New List(Of String) From {"<?xml version=""1.0""?>", "<Sections>"}
        For Each p In {"A 10 -5 100", "A 10 5 100.1", "A 20 -5 101", "B 20 0 200", "A 20 5 101.1"}
            Dim c = p.Split(" "c)
            lineas.AddRange({"<StationOffsetPoint origin=""feature"" surfaceName=""" & c(0) & """ offsetAlignmentName=""C1"" firstOffset=""" & c(2) & """>",
                             "<offsetPoint elevation=""" & c(3) & """/>", "<centerLinePoint>", "<point>",
                             "<station internalStation=""" & c(1) & """/>", "</point>", "</centerLinePoint>", "</StationOffsetPoint>"})
        Next
        File.WriteAllLines(Path.Combine(d, "secc.xml"), lineas.Concat({"</Sections>"}))
        seccionElegida = "A"
        Graficos(Sub(r)
                     r.formatoeje.SelectedItem = "INROADS"
                     nomjobtot = Path.Combine(d, "secc.xml")
                     r.nomjob4.Text = "secc.xml"
                     r.graficsec4.PerformClick()
                     Dim g = Abierta(Of formgraficsec)()
                     Assert.Equal("A|B", seccionesOfrecidas)
                     Assert.Equal({10.0, 20}, g.ToolComboPK.Items.Cast(Of Double)())
                     Assert.Equal(2.0, DirectCast(Privado(g, "localpk"), Double(,))(2, 3))
                     g.SalirToolStripMenuItem.PerformClick()
                 End Sub)
        t.Stop()
    End Sub

    ''' <summary>
    ''' A Geodimeter CU-ROAD 3D profile with a plain vertex before a platform: a section on the
    ''' platform takes its level from the grade, 1 % from 101 at 100 to 102 at 200 and on.
    ''' </summary>
    <Fact>
    Public Sub SeccionGeodimeter3DEnPlataformaTomaSuRasante()
        Dim t = Arranca()
        Dim d = Carpeta()
        File.WriteAllLines(Path.Combine(d, "eje#2"), {"15=perfil", "80=0", "39=100", "80=100", "39=101", "80=200", "39=102", "84=5000", "80=300", "39=103", "80=400", "39=104"})
        File.WriteAllLines(Path.Combine(d, "eje#3"), {"88=1", "1=C1", "2=5.000", "3=0.100"})
        File.WriteAllLines(Path.Combine(d, "eje#4"), {"5=1", "80=250"})
        File.WriteAllLines(Path.Combine(d, "eje#5"), {"6=0"})
        nomalzado2tot = Path.Combine(d, "eje#2")
        Try
            Graficos(Sub(r)
                         Dim g = Secciones(r, "GEODIMETER CU-ROAD 3D", Path.Combine(d, "eje#3"))
                         Assert.Equal({250.0}, g.ToolComboPK.Items.Cast(Of Double)())
                         Assert.Equal(102.5, DirectCast(Privado(g, "localpk"), Double(,))(1, 2), 6)
                         g.SalirToolStripMenuItem.PerformClick()
                     End Sub)
        Finally
            nomalzado2tot = ""
        End Try
        t.Stop()
    End Sub

    ''' <summary>
    ''' A DATACONVERT section file with a blank line between stations, drawn from Utilities >
    ''' Gráficos while a plan graphic stays open: both stations are listed and the plan keeps its picture.
    ''' </summary>
    <Fact>
    Public Sub SeccionDataConvertConLineaEnBlancoJuntoAPlanta()
        Dim t = Arranca()
        Dim d = Carpeta()
        File.WriteAllText(Path.Combine(d, "eje.mpl"), Planta)
        File.WriteAllLines(Path.Combine(d, "secc.sec"), {"100.000 100.000 2", "-5.000 99.900 T1 A", "5.000 99.900 T2 B", "",
                                                         "200.000 101.000 2", "-5.000 100.900 T1 A", "5.000 100.900 T2 B"})
        Graficos(Sub(r)
                     nomplanta2tot = Path.Combine(d, "eje.mpl")
                     r.Checkpl.Checked = True
                     r.nomplanta2.Text = ""
                     r.nomplanta2.Text = "eje.mpl"
                     r.graficplan2.PerformClick()
                     Dim gp = Abierta(Of formgraficplan)()
                     nomseccion2tot = Path.Combine(d, "secc.sec")
                     r.Checkse.Checked = True
                     r.nomseccion2.Text = ""
                     r.nomseccion2.Text = "secc.sec"
                     r.graficsec2.PerformClick()
                     Dim g = Abierta(Of formgraficsec)()

                     Assert.Equal({100.0, 200}, g.ToolComboPK.Items.Cast(Of Double)())
                     gp.Refresh()
                     Application.DoEvents()
                     g.SalirToolStripMenuItem.PerformClick()
                     gp.SalirToolStripMenuItem.PerformClick()
                 End Sub)
        t.Stop()
    End Sub

    ''' <summary>
    ''' An MDT section file whose last station has a single row, after rows with two code words and
    ''' rows with one and a blank line: every station is listed and each row keeps its own codes.
    ''' </summary>
    <Fact>
    Public Sub SeccionMDTConUltimaEstacionDeUnaFila()
        Dim t = Arranca()
        Dim d = Carpeta()
        File.WriteAllLines(Path.Combine(d, "secc.mdt"), {"100.000 -5.000 99.900 T1 X", "100.000 5.000 99.900 T2", "",
                                                         "200.000 -5.000 100.900 T1 X", "200.000 5.000 100.900 T2", "300.000 0.000 101.000 EJE"})
        Graficos(Sub(r)
                     r.formatoeje.SelectedItem = "MDT"
                     nomalzado2tot = ""
                     nomseccion2tot = Path.Combine(d, "secc.mdt")
                     r.Checkse.Checked = True
                     r.nomseccion2.Text = ""
                     r.nomseccion2.Text = "secc.mdt"
                     r.graficsec2.PerformClick()
                     Dim g = Abierta(Of formgraficsec)()

                     Assert.Equal({100.0, 200, 300}, g.ToolComboPK.Items.Cast(Of Double)())
                     Assert.Equal("T2", g.graficgridsec.Item(1, 9).Value)
                     g.SalirToolStripMenuItem.PerformClick()
                 End Sub)
        t.Stop()
    End Sub
End Class
