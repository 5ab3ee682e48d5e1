Imports System.IO
Imports System.Linq
Imports System.Reflection

''' <summary>
''' Utilities II (Form3iconos): grids, point projection, stake-out lists and graphics, each
''' opened as a user does, from the main menu's Utilidades icon and the tool's icon, behind the
''' licence check, and left by the tool's own exit. A timer answers the program's own dialogs as a
''' user would; fields a file dialog would fill are set directly.
''' </summary>
Public Class UtilitiesGraphicsTests

    Private Shared ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "util2_pruebas")

    Public Sub New()
        Programa.Arrancar()
        Directory.CreateDirectory(Carpeta)
    End Sub

    ''' <summary>
    ''' Runs <paramref name="accion"/> while a timer answers every message box (Formmsgbox) with
    ''' its first button, keeping its text, picks <paramref name="planta"/> and
    ''' <paramref name="alzado"/> in selec_plan and selec_alza, and otherwise runs
    ''' <paramref name="otro"/> on each visible form.
    ''' </summary>
    Private Shared Sub Contestando(textos As List(Of String), accion As Action, Optional planta As String = Nothing, Optional alzado As String = Nothing,
                                   Optional otro As Action(Of Form) = Nothing)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim visibles = Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible).ToList()
                               Dim mensaje = visibles.OfType(Of Formmsgbox)().FirstOrDefault()
                               Dim eje = visibles.OfType(Of selec_plan)().FirstOrDefault()
                               Dim rasante = visibles.OfType(Of selec_alza)().FirstOrDefault()
                               If mensaje IsNot Nothing Then
                                   textos.Add(mensaje.texto.Text)
                                   mensaje.boton1.PerformClick()
                               ElseIf eje IsNot Nothing Then
                                   eje.combobox1.SelectedItem = planta
                                   eje.aceptar.PerformClick()
                               ElseIf rasante IsNot Nothing Then
                                   rasante.combobox1.SelectedItem = alzado
                                   rasante.aceptar.PerformClick()
                               ElseIf otro IsNot Nothing Then
                                   visibles.ForEach(otro)
                               End If
                           End Sub
        t.Start()
        Try
            accion()
        Finally
            t.Stop()
        End Try
    End Sub

    ''' <summary>Sets a field the form fills from a file dialog.</summary>
    Private Shared Sub Poner(formulario As Object, campo As String, valor As Object)
        formulario.GetType().GetField(campo, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(formulario, valor)
    End Sub

    Private Shared Function Leer(formulario As Object, campo As String) As Object
        Return formulario.GetType().GetField(campo, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(formulario)
    End Function

    Private Shared Function Fichero(nombre As String, ParamArray lineas() As String) As String
        Dim ruta = Path.Combine(Carpeta, nombre)
        File.WriteAllLines(ruta, lineas)
        Return ruta
    End Function

    Private Shared Function Num(texto As String) As Double
        Return Double.Parse(texto.Trim(), Globalization.CultureInfo.InvariantCulture)
    End Function

    ' Straight from (1000,1000) to (1080,1060): 100 m at azimuth atan(80/60) = 59.0334 g. A point at
    ' chainage s and offset d (right of the axis positive) lies at 1000 + 0.8 s + 0.6 d,
    ' 1000 + 0.6 s - 0.8 d.
    Private Shared ReadOnly Recta As String() = {"*PLT", "0 1000 1000 59.0334 0 0", "100 1080 1060 59.0334 0 0"}

    ' ---------------------------------------------------------------- grids (FormMallas)

    ''' <summary>
    ''' Opens the grid generator from its icon with a cartesian grid of 3 rows by 4 columns from
    ''' (1000,2000), 10 m by 5 m, to be written with commas to <paramref name="salida"/>; runs
    ''' <paramref name="trabajo"/> on it and leaves by its exit button.
    ''' </summary>
    Private Shared Sub Mallas(salida As String, trabajo As Action(Of FormMallas))
        If File.Exists(salida) Then File.Delete(salida)
        Utilidad(Of FormMallas)(Function(m) m.utilgenMallas, Sub(f) Rellenar(f, salida, trabajo))
    End Sub

    Private Shared Sub Rellenar(f As FormMallas, salida As String, trabajo As Action(Of FormMallas))
        f.TabControl1.SelectedIndex = 0
        f.ComboTipoCoor.SelectedIndex = 0
        f.Comboformatosal.Text = "N , X , Y , Z"
        f.opcioncoma.Checked = True
        f.opII.Checked = True
        f.textcarteX.Text = "1000"
        f.textcarteY.Text = "2000"
        f.textpasH.Text = "10"
        f.textpasV.Text = "5"
        f.textnfil.Text = "3"
        f.textncol.Text = "4"
        Poner(f, "nommalla", salida)
        f.nomfichmalla.Text = salida
        trabajo(f)
        Pulsa(f.salir)
        Assert.False(f.Visible)
    End Sub

    <Fact>
    Public Sub Malla_de_tres_filas_por_cuatro_columnas()
        Dim salida = Path.Combine(Carpeta, "malla.asc")
        Dim textos As New List(Of String)
        Mallas(salida, Sub(f) Contestando(textos, Sub() Pulsa(f.generar)))

        ' From the lower left corner, 10 m to the right along a row and 5 m up for each row.
        Dim lineas = File.ReadAllLines(salida)
        Assert.Equal(12, lineas.Length)
        Assert.Equal("1,1000.000,2000.000,0.000", lineas(0))
        Assert.Equal("4,1030.000,2000.000,0.000", lineas(3))
        Assert.Equal("12,1030.000,2010.000,0.000", lineas(11))
        Assert.Single(textos)
    End Sub

    <Fact>
    Public Sub Malla_sin_filas_o_sin_paso_no_se_escribe()
        Dim salida = Path.Combine(Carpeta, "malla_mal.asc")
        Dim textos As New List(Of String)
        Mallas(salida, Sub(f)
                           Contestando(textos, Sub()
                                                   f.textnfil.Text = ""
                                                   Pulsa(f.generar)
                                                   f.textnfil.Text = "3"
                                                   f.textpasV.Text = "x"
                                                   Pulsa(f.generar)
                                               End Sub)
                           Assert.Equal({Leer(f, "frase1"), Leer(f, "frase2")}, textos.ToArray())
                       End Sub)
        Assert.False(File.Exists(salida))
    End Sub

    <Fact>
    Public Sub Malla_geografica_tecleada_en_gms_y_vista_en_grados_decimales()
        ' The corner typed as 3° 42' 15.5" E, 40° 25' 30" N and the step as 0° 1' 30" by 0° 0' 45"
        ' read, once the format is switched to decimal degrees, 3 + 42/60 + 15.5/3600 = 3.704305556,
        ' 40 + 25.5/60 = 40.425, 0.025 and 0.0125.
        Dim salida = Path.Combine(Carpeta, "malla_geo.asc")
        Dim textos As New List(Of String)
        Mallas(salida, Sub(f)
                           ' The formats as the user reads them.
                           Dim gms = "Grados, minutos y segundos", decimales = "Grados decimales"
                           f.ComboTipoCoor.SelectedIndex = 1
                           f.Comboformatosal.Text = "N , Longitud , Latitud , Z"
                           f.Combogrados3.SelectedItem = decimales
                           f.Combogrados1.SelectedItem = gms
                           f.combogrados2.SelectedItem = gms
                           f.textgradolon1.Text = "3" : f.textminlon1.Text = "42" : f.textseglon1.Text = "15.5"
                           f.textgradolat1.Text = "40" : f.textminlat1.Text = "25" : f.TextSeglat1.Text = "30"
                           f.Textgradolon2.Text = "0" : f.textminlon2.Text = "1" : f.textseglon2.Text = "30"
                           f.textgradolat2.Text = "0" : f.textminlat2.Text = "0" : f.textSeglat2.Text = "45"
                           f.Combogrados1.SelectedItem = decimales
                           f.combogrados2.SelectedItem = decimales
                           Assert.Equal(3.704305556, Num(f.textgradolon1.Text), 9)
                           Assert.Equal(40.425, Num(f.textgradolat1.Text), 9)
                           Assert.Equal(0.025, Num(f.Textgradolon2.Text), 9)
                           Assert.Equal(0.0125, Num(f.textgradolat2.Text), 9)
                           f.textnfil.Text = "2"
                           f.textncol.Text = "3"
                           Contestando(textos, Sub() Pulsa(f.generar))
                       End Sub)

        ' From the lower left corner, 0.025° east along a row and 0.0125° north for each row.
        Assert.Equal({"1,3.704306,40.425000,0.000", "2,3.729306,40.425000,0.000", "3,3.754306,40.425000,0.000",
                      "4,3.704306,40.437500,0.000", "5,3.729306,40.437500,0.000", "6,3.754306,40.437500,0.000"},
                     File.ReadAllLines(salida))
    End Sub

    <Fact>
    Public Sub Malla_geografica_en_gms_y_en_grados_minutos_con_menos_de_diez()
        ' Corner 3° 05' 08.25" E, 40° 07' 00.5" N, step 1" by 1", one row of two points. Packed
        ' DDD.MMSSss: 3.050825, 3.050925 and 40.070050; packed DDD.MMmmmm: 5 + 8.25/60 = 5.1375',
        ' 5 + 9.25/60 = 5.154167' and 7 + 0.5/60 = 7.008333'. An empty step is no step.
        Dim salida = Path.Combine(Carpeta, "malla_gms.asc")
        Dim textos As New List(Of String)
        Dim lineas As New List(Of String())
        Mallas(salida, Sub(f)
                           f.ComboTipoCoor.SelectedIndex = 1
                           f.Comboformatosal.Text = "N , Longitud , Latitud , Z"
                           f.Combogrados1.SelectedIndex = 0
                           f.combogrados2.SelectedIndex = 0
                           f.textgradolon1.Text = "3" : f.textminlon1.Text = "05" : f.textseglon1.Text = "08.25"
                           f.textgradolat1.Text = "40" : f.textminlat1.Text = "07" : f.TextSeglat1.Text = "00.5"
                           f.textnfil.Text = "1"
                           f.textncol.Text = "2"
                           Contestando(textos, Sub() Pulsa(f.generar))
                           Assert.Equal({Leer(f, "frase2")}, textos.ToArray())
                           Assert.False(File.Exists(salida))
                           f.Textgradolon2.Text = "0" : f.textminlon2.Text = "0" : f.textseglon2.Text = "1"
                           f.textgradolat2.Text = "0" : f.textminlat2.Text = "0" : f.textSeglat2.Text = "1"
                           For Each formato In {0, 1}
                               f.Combogrados3.SelectedIndex = formato
                               Contestando(textos, Sub() Pulsa(f.generar))
                               lineas.Add(File.ReadAllLines(salida))
                           Next
                       End Sub)

        Assert.Equal({"1,3.050825,40.070050,0.000", "2,3.050925,40.070050,0.000"}, lineas(0))
        Assert.Equal({"1,3.051375,40.070083,0.000", "2,3.051542,40.070083,0.000"}, lineas(1))
    End Sub

    <Fact>
    Public Sub Malla_geografica_al_oeste_y_al_sur_cerca_de_un_grado_entero()
        ' Corner 0° 59' 59.995" W, 0° 59' 59.995" S, step 2.005" by 1", one row of two points. The
        ' corner's seconds round up to a full degree: -1° 00' 00" is packed -1.000000 on both axes.
        ' The second point, 0° 59' 57.99" W, lies less than a degree west: -0.595799.
        Dim salida = Path.Combine(Carpeta, "malla_oeste.asc")
        Dim textos As New List(Of String)
        Mallas(salida, Sub(f)
                           f.ComboTipoCoor.SelectedIndex = 1
                           f.Comboformatosal.Text = "N , Longitud , Latitud , Z"
                           f.Combogrados1.SelectedIndex = 0
                           f.combogrados2.SelectedIndex = 0
                           f.Combogrados3.SelectedIndex = 0
                           f.textgradolon1.Text = "0" : f.textminlon1.Text = "59" : f.textseglon1.Text = "59.995" : f.comboLon1.Text = "W"
                           f.textgradolat1.Text = "0" : f.textminlat1.Text = "59" : f.TextSeglat1.Text = "59.995" : f.comboLat1.Text = "S"
                           f.Textgradolon2.Text = "0" : f.textminlon2.Text = "0" : f.textseglon2.Text = "2.005"
                           f.textgradolat2.Text = "0" : f.textminlat2.Text = "0" : f.textSeglat2.Text = "1"
                           f.textnfil.Text = "1"
                           f.textncol.Text = "2"
                           Contestando(textos, Sub() Pulsa(f.generar))
                       End Sub)

        Assert.Equal({"1,-1.000000,-1.000000,0.000", "2,-0.595799,-1.000000,0.000"}, File.ReadAllLines(salida))
    End Sub

    <Fact>
    Public Sub Malla_ordenada_con_columnas_que_no_dividen_los_puntos()
        ' Ten values read, 4 columns typed (the rows box then shows 2.5): the grid is not written
        ' and the rows and columns are asked for again.
        Dim entrada = Fichero("malla_diez.asc", "1 2 3 4 5", "6 7 8 9 10")
        Dim salida = Path.Combine(Carpeta, "malla_ordenada.asc")
        Dim textos As New List(Of String)
        Mallas(salida, Sub(f)
                           f.TabControl1.SelectedIndex = 1
                           f.nomfichorigen.Text = entrada
                           f.GetType().GetMethod("cargar_matriz_lecturas", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                           f.textncol2.Text = "4"
                           f.textnfil2.Text = " 2.5"
                           f.esquiSI.Checked = True
                           f.esquisalII.Checked = True
                           f.opcioncoma2.Checked = True
                           f.nomfichgenerado.Text = salida
                           Contestando(textos, Sub() Pulsa(f.generar))
                           Assert.Equal({Leer(f, "frase1")}, textos.ToArray())
                       End Sub)
        Assert.False(File.Exists(salida))
    End Sub

    ' ---------------------------------------------------------------- point projection (FormProyeccion_puntos)

    ''' <summary>
    ''' Points the projection form at a plan file and a points file "name X Y Z" (the layout
    ''' FormMultiple8 returns) and presses Calcular.
    ''' </summary>
    Private Shared Sub Calcular(f As FormProyeccion_puntos, formato As String, planta As String, puntos As String, textos As List(Of String),
                                Optional alzado As String = Nothing, Optional eje As String = Nothing, Optional rasante As String = Nothing)
        f.formatoeje.Text = formato
        f.Checkplanta.Checked = True
        Poner(f, "nomplantatot", planta)
        f.nomplanta.Text = planta
        If alzado IsNot Nothing Then
            f.Checkalzado.Checked = True
            Poner(f, "nomalzatot", alzado)
            f.nomalzado.Text = alzado
        End If
        Poner(f, "nompuntostot", puntos)
        f.nompuntos.Text = puntos
        Poner(f, "campoIN", New String() {"", CStr(Leer(f, "frase2")), "X", "Y", "Z", ""})
        Poner(f, "separaIN", "espacios")
        Poner(f, "descartarlineas", 0)
        Contestando(textos, Sub() Pulsa(f.calcular), eje, rasante)
    End Sub

    ''' <summary>Opens the projection form from its icon, runs trabajo on it and leaves by its exit button.</summary>
    Private Shared Sub Proyeccion(trabajo As Action(Of FormProyeccion_puntos))
        Utilidad(Of FormProyeccion_puntos)(Function(m) m.utilproyeccion,
            Sub(f)
                trabajo(f)
                Pulsa(f.salir)
                Assert.False(f.Visible)
            End Sub)
    End Sub

    ''' <summary>Calculates on the open form and writes the result; returns the output's lines.</summary>
    Private Shared Function Proyectar(f As FormProyeccion_puntos, planta As String, puntos As String, salida As String) As String()
        Dim textos As New List(Of String)
        Calcular(f, "CLIP", planta, puntos, textos)
        f.opcioncomasal.Checked = True
        If File.Exists(salida) Then File.Delete(salida)
        f.nomgen.Text = ""
        Contestando(textos, Sub() Pulsa(f.generar))
        Assert.Equal({Leer(f, "frase5")}, textos.ToArray())
        f.nomgen.Text = salida
        Contestando(textos, Sub() Pulsa(f.generar))
        ' A title line and a dash line come first.
        Return File.ReadAllLines(salida).Skip(2).ToArray()
    End Function

    ''' <summary>Chainage and offset of each output line.</summary>
    Private Shared Sub Comprobar(lineas As String(), ParamArray pkDista() As Double)
        Assert.Equal(pkDista.Length \ 2, lineas.Length)
        For i = 0 To lineas.Length - 1
            Dim campos = lineas(i).Split(","c)
            Assert.Equal(pkDista(2 * i), Num(campos(4)), 2)
            Assert.Equal(pkDista(2 * i + 1), Num(campos(5)), 2)
        Next
    End Sub

    <Fact>
    Public Sub Proyeccion_de_tres_puntos_sobre_recta_y_curva()
        Proyeccion(Sub(f)
                       Dim recta = Fichero("recta.plt", UtilitiesGraphicsTests.Recta)
                       Dim puntos = Fichero("puntos_recta.txt", "P1 1026 1007 0", "P2 1037 1034 0", "P3 1061.2 1043.4 0")
                       Comprobar(Proyectar(f, recta, puntos, Path.Combine(Carpeta, "proy_recta.txt")), 25, 10, 50, -5, 75, 2)

                       ' Same form, another axis and other points: a quarter circle of radius 100
                       ' turning right, centre (1100,1000), from (1000,1000) heading north to
                       ' (1100,1100) heading east (CLIP gives the radius on the element's end line).
                       ' A point 25, 50 and 75 g round the arc lies at chainage 100 * angle in
                       ' radians, 39.270, 78.540 and 117.810; its offset is 100 minus its distance
                       ' to the centre.
                       Dim curva = Fichero("curva.plt", "*PLT", "0 1000 1000 0 0 0", "157.0796 1100 1100 100 100 0")
                       puntos = Fichero("puntos_curva.txt", "P1 1016.8508 1034.4415 0", "P2 1025.7538 1074.2462 0", "P3 1062.497 1090.5402 0")
                       Comprobar(Proyectar(f, curva, puntos, Path.Combine(Carpeta, "proy_curva.txt")), 39.27, 10, 78.54, -5, 117.81, 2)

                       ' The same quarter circle, then 100 m straight east to (1200,1100). The
                       ' straight's end line gives no radius or parameter, so the straight keeps
                       ' none: a point t m along it and d m to its right lies at (1100 + t, 1100 - d),
                       ' at chainage 157.080 + t.
                       Dim curvarecta = Fichero("curva_recta.plt", "*PLT", "0 1000 1000 0 0 0", "157.0796 1100 1100 100 100 0", "257.0796 1200 1100 100")
                       puntos = Fichero("puntos_curva_recta.txt", "P1 1120 1090 0", "P2 1150 1105 0", "P3 1180 1098 0")
                       Comprobar(Proyectar(f, curvarecta, puntos, Path.Combine(Carpeta, "proy_curva_recta.txt")), 177.08, 10, 207.08, -5, 237.08, 2)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Proyeccion_landxml_eje_seguido_de_otro_eje()
        ' The quarter circle of the test above as EJE1, starting at chainage 0, and after it in the
        ' file an EJE2 that starts at 500. Chosen EJE1 keeps its own start.
        Dim xml = Fichero("dos_ejes.xml", "<?xml version=""1.0""?>", "<LandXML version=""1.2"">", "<Units>",
            "<Metric linearUnit=""meter"" angularUnit=""grads"" directionUnit=""grads""></Metric>", "</Units>",
            "<Alignments name=""Prueba"">",
            "<Alignment name=""EJE1"" length=""157.0796"" staStart=""0"">", "<CoordGeom>",
            "<Curve rot=""cw"" length=""157.0796"" radius=""100"" dirStart=""0"" dirEnd=""100"" staStart=""0"">",
            "<Start>1000 1000</Start>", "<Center>1000 1100</Center>", "<End>1100 1100</End>", "</Curve>",
            "</CoordGeom>", "</Alignment>",
            "<Alignment name=""EJE2"" length=""100"" staStart=""500"">", "<CoordGeom>",
            "<Line dir=""59.0334"" length=""100"" staStart=""500"">", "<Start>1000 1000</Start>", "<End>1060 1080</End>", "</Line>",
            "</CoordGeom>", "</Alignment>", "</Alignments>", "</LandXML>")
        Dim puntos = Fichero("puntos_curva.txt", "P1 1016.8508 1034.4415 0", "P2 1025.7538 1074.2462 0", "P3 1062.497 1090.5402 0")
        Proyeccion(Sub(f)
                       Calcular(f, "LANDXML", xml, puntos, New List(Of String), eje:="EJE1")
                       Dim esperado = {39.27, 10, 78.54, -5, 117.81, 2}
                       Assert.Equal(3, f.Datagrid1.RowCount)
                       For i = 0 To 2
                           Assert.Equal(esperado(2 * i), Num(CStr(f.Datagrid1.Item(4, i).Value)), 2)
                           Assert.Equal(esperado(2 * i + 1), Num(CStr(f.Datagrid1.Item(5, i).Value)), 2)
                       Next
                   End Sub)
    End Sub

    <Fact>
    Public Sub Proyeccion_grafico_de_puntos_con_nombre()
        ' The graphic of the projected points (FormReplanProyec_Puntos) shows each point, named P1,
        ' P2, P3, with its chainage and offset, and moves on to the next one.
        Dim recta = Fichero("recta.plt", UtilitiesGraphicsTests.Recta)
        Dim puntos = Fichero("puntos_recta.txt", "P1 1026 1007 0", "P2 1037 1034 0", "P3 1061.2 1043.4 0")
        Dim vistos As New List(Of String)
        Dim filas = ""
        Proyeccion(Sub(f)
                       Calcular(f, "CLIP", recta, puntos, New List(Of String))
                       ' Its Load calls DoEvents before the points are read, so the graphic is
                       ' looked at only once shown.
                       Dim g = Data_Convert.My.MyProject.Forms.FormReplanProyec_Puntos
                       Dim mostrado = False
                       AddHandler g.Shown, Sub() mostrado = True
                       Contestando(New List(Of String), Sub() Pulsa(f.graficplan),
                                   otro:=Sub(d)
                                             If d IsNot g OrElse Not mostrado Then Return
                                             mostrado = False
                                             Try
                                                 filas = CStr(g.graficgridpunt.Rows(6).Visible) & " " & CStr(g.graficgridpunt.Rows(8).Visible)
                                                 For i = 1 To 2
                                                     vistos.Add(String.Join(" ", Enumerable.Range(0, 3).Select(Function(fila) Trim(CStr(g.graficgridpunt.Item(1, fila).Value)))))
                                                     g.ToolMasPerfil.PerformClick()
                                                 Next
                                             Catch ex As Exception
                                                 vistos.Add(ex.Message)
                                             End Try
                                             g.SalirToolStripMenuItem.PerformClick()
                                         End Sub)
                   End Sub)
        Assert.Equal({"P1 25.000 10.000", "P2 50.000 -5.000"}, vistos.ToArray())
        ' P1 has Z 0 and no code: its elevation row (6) is hidden, the Projection heading (8) stays.
        Assert.Equal("False True", filas)
    End Sub

    <Fact>
    Public Sub Proyeccion_alzado_CLIP_con_cotas_sin_letra()
        ' A CLIP profile's elevation may come without its letter code: a trailing digit counts as
        ' C and is kept. In the first profile the end is 101.5 at 100, a 1.5 % grade from 100 at 0;
        ' in the second, 100.9, 101.0 at 50 and 102.1 at 100 are three vertices, not one grade.
        Dim recta = Fichero("recta.plt", UtilitiesGraphicsTests.Recta)
        Dim puntos = Fichero("puntos_recta.txt", "P1 1026 1007 0", "P2 1037 1034 0", "P3 1061.2 1043.4 0")
        Dim t = vbTab
        Dim perfiles = {Fichero("cota.alz", "*ALZ", "   0.0000," & t & "  100.000C," & t & "0R", " 100.0000," & t & "  101.5," & t & "0R"),
                        Fichero("tres.alz", "*ALZ", "   0.0000," & t & "  100.9," & t & "0R", "  50.0000," & t & "  101.0," & t & "0R", " 100.0000," & t & "  102.1," & t & "0R")}
        Dim esperado = {New Double() {100.375, 100.75, 101.125}, New Double() {100.95, 101.0, 101.55}}
        For p = 0 To 1
            Dim k = p
            Proyeccion(Sub(f)
                           Calcular(f, "CLIP", recta, puntos, New List(Of String), perfiles(k))
                           Assert.Equal(3, f.Datagrid1.RowCount)
                           For i = 0 To 2
                               Assert.Equal(25.0 * (i + 1), Num(CStr(f.Datagrid1.Item(4, i).Value)), 2)
                               Assert.Equal(esperado(k)(i), Num(CStr(f.Datagrid1.Item(9, i).Value)), 3)
                           Next
                       End Sub)
        Next
    End Sub

    <Fact>
    Public Sub Proyeccion_landxml_con_mas_de_20_rasantes()
        ' Every profile of the file is offered, here 21 on the quarter circle; RAS21 rises from 200
        ' at 0 to 210 at 257.0796.
        Dim lineas As New List(Of String) From {"<?xml version=""1.0""?>", "<LandXML version=""1.2"">",
            "<Alignments name=""Prueba"">", "<Alignment name=""EJE2"" length=""157.0796"" staStart=""0"">", "<CoordGeom>",
            "<Curve rot=""cw"" length=""157.0796"" radius=""100"" dirStart=""0"" dirEnd=""100"" staStart=""0"">",
            "<Start>1000 1000</Start>", "<Center>1000 1100</Center>", "<End>1100 1100</End>", "</Curve>", "</CoordGeom>",
            "<Profile name=""EJE2"">"}
        For k = 1 To 21
            lineas.AddRange({"<ProfAlign name=""RAS" & k & """>", "<PVI>0 200</PVI>", "<PVI>257.0796 210</PVI>", "</ProfAlign>"})
        Next
        lineas.AddRange({"</Profile>", "</Alignment>", "</Alignments>", "</LandXML>"})
        Dim xml = Fichero("rasantes.xml", lineas.ToArray())
        Dim puntos = Fichero("puntos_curva.txt", "P1 1016.8508 1034.4415 0")
        Proyeccion(Sub(f)
                       Calcular(f, "LANDXML", xml, puntos, New List(Of String), xml, "EJE2", "RAS21")
                       Assert.Equal(Enumerable.Range(1, 21).Select(Function(k) "RAS" & k), matnomalza.Skip(1).Take(contaalza))
                       Assert.Equal(1, f.Datagrid1.RowCount)
                       Assert.Equal(39.27, Num(CStr(f.Datagrid1.Item(4, 0).Value)), 2)
                       Assert.Equal(201.528, Num(CStr(f.Datagrid1.Item(9, 0).Value)), 2)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Proyeccion_landxml_elige_eje_y_rasante_con_acuerdo()
        ' Two alignments and two profiles; EJE2 is the quarter circle above, RAS1 rises 4 % to a
        ' vertex at 150 (106 m), with an 80 m vertical curve, and falls to 101 m at 257.0796.
        Dim xml = Fichero("ejes.xml", "<?xml version=""1.0""?>", "<LandXML version=""1.2"">", "<Units>",
            "<Metric linearUnit=""meter"" angularUnit=""grads"" directionUnit=""grads""></Metric>", "</Units>",
            "<Alignments name=""Prueba"">",
            "<Alignment name=""EJE1"" length=""100"" staStart=""0"">", "<CoordGeom>",
            "<Line dir=""59.0334"" length=""100"" staStart=""0"">", "<Start>1000 1000</Start>", "<End>1060 1080</End>", "</Line>",
            "</CoordGeom>", "</Alignment>",
            "<Alignment name=""EJE2"" length=""157.0796"" staStart=""0"">", "<CoordGeom>",
            "<Curve rot=""cw"" length=""157.0796"" radius=""100"" dirStart=""0"" dirEnd=""100"" staStart=""0"">",
            "<Start>1000 1000</Start>", "<Center>1000 1100</Center>", "<End>1100 1100</End>", "</Curve>",
            "</CoordGeom>",
            "<Profile name=""EJE2"">",
            "<ProfAlign name=""RAS1"">", "<PVI>0 100</PVI>", "<ParaCurve length=""80"">150 106</ParaCurve>", "<PVI>257.0796 101</PVI>", "</ProfAlign>",
            "<ProfAlign name=""RAS2"">", "<PVI>0 200</PVI>", "<PVI>257.0796 210</PVI>", "</ProfAlign>",
            "</Profile>", "</Alignment>", "</Alignments>", "</LandXML>")
        Dim puntos = Fichero("puntos_curva.txt", "P1 1016.8508 1034.4415 0", "P2 1025.7538 1074.2462 0", "P3 1062.497 1090.5402 0")
        Dim textos As New List(Of String)
        Proyeccion(Sub(f)
                       Calcular(f, "LANDXML", xml, puntos, textos, xml, "EJE2", "RAS1")
                       Assert.Equal({"EJE1", "EJE2"}, matnomplan.Skip(1).Take(contaplan).ToArray())
                       Assert.Equal({"RAS1", "RAS2"}, matnomalza.Skip(1).Take(contaalza).ToArray())

                       ' Before the curve (which starts at 110) the grade line gives 100 + 0.04 pk;
                       ' at 117.810 the tangent 104.7124 drops by 7.81^2 / (2 Kv),
                       ' Kv = 80 / (-0.046693 - 0.04) = -922.8.
                       Dim esperado = {39.27, 10, 101.571, 78.54, -5, 103.142, 117.81, 2, 104.679}
                       Assert.Equal(3, f.Datagrid1.RowCount)
                       For i = 0 To 2
                           Assert.Equal(esperado(3 * i), Num(CStr(f.Datagrid1.Item(4, i).Value)), 2)
                           Assert.Equal(esperado(3 * i + 1), Num(CStr(f.Datagrid1.Item(5, i).Value)), 2)
                           Assert.Equal(esperado(3 * i + 2), Num(CStr(f.Datagrid1.Item(9, i).Value)), 2)
                       Next
                   End Sub)
    End Sub

    <Fact>
    Public Sub Proyeccion_landxml_con_41_ejes()
        ' A LandXML job of 41 alignments: every name is offered and the last one, the quarter
        ' circle above, is projected on.
        Dim lineas As New List(Of String) From {"<?xml version=""1.0""?>", "<LandXML version=""1.2"">", "<Alignments name=""Prueba"">"}
        For k = 1 To 40
            lineas.AddRange({"<Alignment name=""EJE" & k & """ length=""100"" staStart=""0"">", "<CoordGeom>",
                "<Line dir=""59.0334"" length=""100"" staStart=""0"">", "<Start>1000 1000</Start>", "<End>1060 1080</End>", "</Line>",
                "</CoordGeom>", "</Alignment>"})
        Next
        lineas.AddRange({"<Alignment name=""EJE41"" length=""157.0796"" staStart=""0"">", "<CoordGeom>",
            "<Curve rot=""cw"" length=""157.0796"" radius=""100"" dirStart=""0"" dirEnd=""100"" staStart=""0"">",
            "<Start>1000 1000</Start>", "<Center>1000 1100</Center>", "<End>1100 1100</End>", "</Curve>",
            "</CoordGeom>", "</Alignment>", "</Alignments>", "</LandXML>"})
        Dim xml = Fichero("ejes41.xml", lineas.ToArray())
        Dim puntos = Fichero("puntos_curva.txt", "P1 1016.8508 1034.4415 0")
        Proyeccion(Sub(f)
                       Calcular(f, "LANDXML", xml, puntos, New List(Of String), eje:="EJE41")
                       Assert.Equal(Enumerable.Range(1, 41).Select(Function(k) "EJE" & k), matnomplan.Skip(1).Take(contaplan))
                       Assert.Equal(1, f.Datagrid1.RowCount)
                       Assert.Equal(39.27, Num(CStr(f.Datagrid1.Item(4, 0).Value)), 2)
                       Assert.Equal(10, Num(CStr(f.Datagrid1.Item(5, 0).Value)), 2)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Proyeccion_sobre_recta_este_oeste()
        ' A straight heading due east (100 g) from (1000,1000): its slope is zero, and a point's
        ' chainage is its X less 1000, its offset 1000 less its Y (right of the axis is south).
        Proyeccion(Sub(f)
                       Dim recta = Fichero("recta_este.plt", "*PLT", "0 1000 1000 100 0 0", "100 1100 1000 100 0 0")
                       Dim puntos = Fichero("puntos_este.txt", "P1 1025 990 0", "P2 1050 1005 0", "P3 1075 998 0")
                       Comprobar(Proyectar(f, recta, puntos, Path.Combine(Carpeta, "proy_este.txt")), 25, 10, 50, -5, 75, 2)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Proyeccion_cartomap_tras_calcular_con_otra_planta()
        ' Calculated on a CARTOMAP straight east from (1000,1000), then on the straight of the CLIP
        ' tests from the same point: the second calculation projects on that straight alone,
        ' (1026,1007) at chainage 25 and 10 m to its right.
        Dim este = Fichero("este.txt", "0+000.000 1000 1000 0 100 100 0 0 0", "0+100.000 1100 1000 0 100 0 0 0 0")
        Dim recta = Fichero("recta_cartomap.txt", "0+000.000 1000 1000 0 59.0334 100 0 0 0", "0+100.000 1080 1060 0 59.0334 0 0 0 0")
        Dim puntos = Fichero("punto_cruce.txt", "P1 1026 1007 0")
        Proyeccion(Sub(f)
                       Calcular(f, "CARTOMAP", este, puntos, New List(Of String))
                       Calcular(f, "CARTOMAP", recta, puntos, New List(Of String))
                       Assert.Equal(1, f.Datagrid1.RowCount)
                       Assert.Equal(25, Num(CStr(f.Datagrid1.Item(4, 0).Value)), 2)
                       Assert.Equal(10, Num(CStr(f.Datagrid1.Item(5, 0).Value)), 2)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Proyeccion_cartomap_con_tres_clotoides_entre_rectas()
        ' Each spiral between two straights (A 100, R 200) is split in two, the second 0.001
        ' further on: the third too, the last element before the end point's straight.
        Dim planta = Fichero("tres_clotoides.txt", "0+000.000 1000 1000 0 100 100 0 0 0", "0+100.000 1100 1000 0 100 50 0 200 100",
                             "0+150.000 1150 1000 0 100 100 0 0 0", "0+250.000 1250 1000 0 100 50 0 200 100",
                             "0+300.000 1300 1000 0 100 100 0 0 0", "0+400.000 1400 1000 0 100 50 0 200 100",
                             "0+450.000 1450 1000 0 100 100 0 0 0", "0+550.000 1550 1000 0 100 0 0 0 0")
        Dim puntos = Fichero("punto_inicio.txt", "P1 1025 990 0")
        Proyeccion(Sub(f)
                       Calcular(f, "CARTOMAP", planta, puntos, New List(Of String))
                       Dim eje = DirectCast(Leer(f, "alist"), ArrayList).Cast(Of regismatplanta_proyec)().ToArray()
                       Assert.Equal({0.0, 100, 100.001, 150, 250, 250.001, 300, 400, 400.001, 450, 550}, eje.Select(Function(a) Math.Round(a.propk, 3)))
                   End Sub)
    End Sub

    ' ---------------------------------------------------------------- stake-out lists (Formlistreplan)

    ''' <summary>
    ''' Opens the stake-out list form from its icon on a CLIP plan, reads it as eligeplanta does
    ''' after its dialog, and presses Aceptar for a list in <paramref name="formato"/> every
    ''' <paramref name="intervalo"/> metres (the timer answers yes to replacing the file;
    ''' <paramref name="otro"/> answers other dialogs); then runs <paramref name="despues"/> on the
    ''' form and leaves by its exit button.
    ''' </summary>
    Private Shared Sub Listar(intervalo As String, salida As String, textos As List(Of String), Optional formato As String = "N X Y Z C",
                              Optional eje As String() = Nothing, Optional otro As Action(Of Form) = Nothing, Optional despues As Action(Of Formlistreplan) = Nothing)
        If File.Exists(salida) Then File.Delete(salida)
        Utilidad(Of Formlistreplan)(Function(m) m.utillistreplan,
            Sub(f)
                Listar(f, intervalo, salida, textos, formato, eje, otro)
                If despues IsNot Nothing Then despues(f)
                Pulsa(f.salir)
                Assert.False(f.Visible)
            End Sub)
    End Sub

    Private Shared Sub Listar(f As Formlistreplan, intervalo As String, salida As String, textos As List(Of String), formato As String,
                              eje As String(), otro As Action(Of Form))
        f.formatoini.Text = "CLIP"
        f.Checkplanta.Checked = True
        Dim planta = Fichero("recta.plt", If(eje, Recta))
        Poner(f, "nomorigentot", planta)
        f.nomplanta.Text = planta
        f.GetType().GetMethod("rut_formato_entrada_planta", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
        f.formatofin.Text = formato
        f.Checkintervalo.Checked = True
        f.interpola.Text = intervalo
        f.opcioncomasal.Checked = True
        Poner(f, "nomgentot", salida)
        f.nomgen.Text = salida
        Contestando(textos, Sub() Pulsa(f.aceptar), otro:=otro)
    End Sub

    <Fact>
    Public Sub Listado_de_replanteo_cada_20_metros()
        Dim textos As New List(Of String)
        Dim salida = Path.Combine(Carpeta, "replanteo.txt")
        Listar("20", salida, textos, despues:=Sub(f)
                                                  Assert.Equal("0.000", f.PKini.Text)
                                                  Assert.Equal("100.000", f.PKfin.Text)
                                              End Sub)

        ' Title, blank, interval, blank and the column header come first; then one station every
        ' 20 m from 0 to 100, chainage s at 1000 + 0.8 s, 1000 + 0.6 s.
        Dim lineas = File.ReadAllLines(salida).Skip(5).ToArray()
        Assert.Equal(6, lineas.Length)
        For i = 0 To 5
            Dim campos = lineas(i).Split(","c)
            Assert.Equal(CStr(i + 1), campos(0))
            Assert.Equal(1000 + 0.8 * 20 * i, Num(campos(1)), 3)
            Assert.Equal(1000 + 0.6 * 20 * i, Num(campos(2)), 3)
            Assert.Equal("PK_" & (20 * i).ToString("0.000", Globalization.CultureInfo.InvariantCulture), campos(4))
        Next
    End Sub

    <Fact>
    Public Sub Listado_con_intervalo_cero_lo_avisa_y_no_lista()
        Dim textos As New List(Of String)
        Dim salida = Path.Combine(Carpeta, "replanteo_mal.txt")
        Listar("0", salida, textos, despues:=Sub(f) Assert.Equal(Leer(f, "frase8"), textos.Last()))
        Assert.Empty(File.ReadAllLines(salida))
    End Sub

    <Fact>
    Public Sub Listado_multiple_con_las_columnas_elegidas()
        ' The multiple format writes the columns chosen in FormMultiple4 (station, chainage and
        ' radius) every 50 m along a right-hand arc of radius 100 from (1000,1000) heading east
        ' (100 g) to (1100,900).
        Dim textos As New List(Of String)
        Dim salida = Path.Combine(Carpeta, "replanteo_multiple.txt")
        Dim arco = {"*PLT", "0 1000 1000 100 100 0", "157.0796 1100 900 200 100 0"}
        Listar("50", salida, textos, "Formato Múltiple", arco,
               Sub(d)
                   Dim orden = TryCast(d, FormMultiple4)
                   If orden Is Nothing Then Return
                   orden.Combo11.SelectedItem = "Estación"
                   orden.Combo22.SelectedItem = "PK"
                   orden.Combo33.SelectedItem = "Radio"
                   orden.aceptar.PerformClick()
               End Sub)

        ' After the title block, the header names each column by what it holds (the unused
        ' slots leave trailing commas).
        Dim lineas = File.ReadAllLines(salida).Skip(4).ToArray()
        Assert.Equal("Estación,PK,Radio", lineas(0).Trim())
        Assert.Equal({"1,0.000,100.000", "2,50.000,100.000", "3,100.000,100.000", "4,150.000,100.000", "5,157.080,100.000"},
                     lineas.Skip(1).Select(Function(l) l.TrimEnd(","c)).ToArray())
    End Sub

    <Fact>
    Public Sub Listado_alzado_MDT_con_una_linea_sin_kv()
        ' A profile line may leave out its kv: the vertex at 100 has none, so it is a plain vertex
        ' and not a curve with the kv of the line before.
        Dim perfil = Fichero("perfil.mdt", "0 100 0", "50 101 500", "100 103")
        Utilidad(Of Formlistreplan)(Function(m) m.utillistreplan,
            Sub(f)
                f.formatoini.Text = "MDT"
                f.Checkalzado.Checked = True
                Poner(f, "nomorigentotalza", perfil)
                f.GetType().GetMethod("rut_formato_entrada_alzado", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                Dim alzado = DirectCast(Leer(f, "alistalza"), ArrayList).Cast(Of regismatalza)().ToArray()
                Assert.Equal({0.0, 500.0, 0.0}, alzado.Select(Function(a) a.makv))
                Pulsa(f.salir)
                Assert.False(f.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub Listado_multiple_con_inicio_negativo_en_la_malla()
        ' A straight from -120 to -20 listed on the multiples of 20: the start, already a multiple,
        ' is listed once.
        Dim textos As New List(Of String)
        Dim salida = Path.Combine(Carpeta, "replanteo_negativo.txt")
        If File.Exists(salida) Then File.Delete(salida)
        Utilidad(Of Formlistreplan)(Function(m) m.utillistreplan,
            Sub(f)
                f.multiplo.Checked = True
                Listar(f, "20", salida, textos, "N X Y Z C", {"*PLT", "-120 1000 1000 100 0 0", "-20 1100 1000 100 0 0"}, Nothing)
                Pulsa(f.salir)
            End Sub)
        Assert.Equal({"PK_-120.000", "PK_-100.000", "PK_-80.000", "PK_-60.000", "PK_-40.000", "PK_-20.000"},
                     File.ReadAllLines(salida).Skip(5).Select(Function(l) l.Split(","c)(4)).ToArray())
    End Sub

    <Fact>
    Public Sub Listado_solo_alzado_de_puntos_singulares()
        ' Profile only, singular points with Intervalo unchecked and its box empty: every vertex
        ' and curve end is listed, from the start at pk 0 (the vertex at 50 has a 10 m curve).
        Dim perfil = Fichero("perfil_singular.mdt", "0 100 0", "50 101 500 5", "100 103")
        Dim salida = Path.Combine(Carpeta, "replanteo_alzado.txt")
        If File.Exists(salida) Then File.Delete(salida)
        Utilidad(Of Formlistreplan)(Function(m) m.utillistreplan,
            Sub(f)
                f.formatoini.Text = "MDT"
                f.Checkalzado.Checked = True
                Poner(f, "nomorigentotalza", perfil)
                f.GetType().GetMethod("rut_formato_entrada_alzado", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                f.PKini.Text = "0.000"
                f.PKfin.Text = "100.000"
                f.formatofin.Text = "N X Y Z C"
                f.Checksingulares.Checked = True
                f.Checkintervalo.Checked = False
                f.opcioncomasal.Checked = True
                Poner(f, "nomgentot", salida)
                f.nomgen.Text = salida
                Contestando(New List(Of String), Sub() Pulsa(f.aceptar))
                Pulsa(f.salir)
            End Sub)
        Assert.Equal({"PK_0.000", "PK_45.000", "PK_50.000", "PK_55.000", "PK_100.000"},
                     File.ReadAllLines(salida).Skip(5).Select(Function(l) l.Split(","c)(4)).ToArray())
        ' Each with the profile's elevation: grades of 2 % and 4 %, the curve 0.025 above the vertex.
        Assert.Equal({"100.000", "100.900", "101.025", "101.200", "103.000"},
                     File.ReadAllLines(salida).Skip(5).Select(Function(l) l.Split(","c)(3)).ToArray())
    End Sub

    <Fact>
    Public Sub Listado_cartomap_tras_elegir_otra_planta()
        ' A CARTOMAP plan chosen after another one replaces it: the list follows the second, a
        ' straight north from (5000,5000), and not the first, a straight east from (1000,1000).
        Dim primera = Fichero("este.txt", "0+000.000 1000 1000 0 100 100 0 0 0", "0+100.000 1100 1000 0 100 0 0 0 0")
        Dim segunda = Fichero("norte.txt", "0+000.000 5000 5000 0 0 100 0 0 0", "0+100.000 5000 5100 0 0 0 0 0 0")
        Dim salida = Path.Combine(Carpeta, "replanteo_cartomap.txt")
        If File.Exists(salida) Then File.Delete(salida)
        Utilidad(Of Formlistreplan)(Function(m) m.utillistreplan,
            Sub(f)
                f.formatoini.Text = "CARTOMAP"
                f.Checkplanta.Checked = True
                For Each planta In {primera, segunda}
                    Poner(f, "nomorigentot", planta)
                    f.nomplanta.Text = planta
                    f.GetType().GetMethod("rut_formato_entrada_planta", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                Next
                f.formatofin.Text = "N X Y Z C"
                f.Checkintervalo.Checked = True
                f.interpola.Text = "50"
                f.opcioncomasal.Checked = True
                Poner(f, "nomgentot", salida)
                f.nomgen.Text = salida
                Contestando(New List(Of String), Sub() Pulsa(f.aceptar))
                Pulsa(f.salir)
            End Sub)
        Dim lineas = File.ReadAllLines(salida).Skip(5).Select(Function(l) l.Split(","c)).ToArray()
        Assert.Equal({5000.0, 5000.0, 5000.0}, lineas.Select(Function(c) Num(c(1))))
        Assert.Equal({5000.0, 5050.0, 5100.0}, lineas.Select(Function(c) Num(c(2))))
    End Sub

    <Fact>
    Public Sub Listado_cartomap_con_tres_clotoides_entre_rectas()
        ' Each spiral between two straights (A 100, R 200) is split in two, the first with radius 0
        ' and the second 0.001 further on with its radius: the third too, the last element before
        ' the end point's straight.
        Dim planta = Fichero("tres_clotoides.txt", "0+000.000 1000 1000 0 100 100 0 0 0", "0+100.000 1100 1000 0 100 50 0 200 100",
                             "0+150.000 1150 1000 0 100 100 0 0 0", "0+250.000 1250 1000 0 100 50 0 200 100",
                             "0+300.000 1300 1000 0 100 100 0 0 0", "0+400.000 1400 1000 0 100 50 0 200 100",
                             "0+450.000 1450 1000 0 100 100 0 0 0", "0+550.000 1550 1000 0 100 0 0 0 0")
        Utilidad(Of Formlistreplan)(Function(m) m.utillistreplan,
            Sub(f)
                f.formatoini.Text = "CARTOMAP"
                f.Checkplanta.Checked = True
                Poner(f, "nomorigentot", planta)
                f.nomplanta.Text = planta
                f.GetType().GetMethod("rut_formato_entrada_planta", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                Dim eje = DirectCast(Leer(f, "alist"), ArrayList).Cast(Of regismatNXYZC)().ToArray()
                Assert.Equal({0.0, 100, 100.001, 150, 250, 250.001, 300, 400, 400.001, 450, 550}, eje.Select(Function(a) Math.Round(a.mpunpk, 3)))
                Assert.Equal({"1", "3", "3", "1", "3", "3", "1", "3", "3", "1", "0"}, eje.Select(Function(a) a.mpuntipo))
                Assert.Equal({0.0, 0, 200, 0, 0, 200, 0, 0, 200, 0}, eje.Take(10).Select(Function(a) a.mpunradio))
                Pulsa(f.salir)
            End Sub)
    End Sub

    ' ---------------------------------------------------------------- graphics (formrepregraf)

    ''' <summary>Opens the graphics form from its icon, runs trabajo on it and leaves by its exit button.</summary>
    Friend Shared Sub Graficos(trabajo As Action(Of formrepregraf))
        Utilidad(Of formrepregraf)(Function(m) m.graficosico,
            Sub(f)
                trabajo(f)
                Pulsa(f.salir)
                Assert.False(f.Visible)
            End Sub)
    End Sub

    ''' <summary>
    ''' Shows the cartography of <paramref name="fichero"/> in plan (<paramref name="tipo"/> 0) or
    ''' in profile (1) and returns its graphic.
    ''' </summary>
    Private Shared Function Cartografia(Of T As Form)(f As formrepregraf, tipo As Integer, fichero As String) As T
        f.opcioncartografia.Checked = True
        f.formatocartograf.SelectedIndex = tipo
        nomcartotot = fichero
        f.nomcarto.Text = Path.GetFileName(fichero)
        Assert.True(f.graficcarto.Enabled)
        Pulsa(f.graficcarto)
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

    <Fact>
    Public Sub Grafico_de_cartografia_dxf_con_sus_capas()
        ' Three lines on two layers, each layer with its colour in the LAYER table, after two closed
        ' triangles: a POLYLINE (70 = 1) and an LWPOLYLINE (70 = 129) with vertex ids (91).
        Dim dxf = Fichero("carto.dxf", "0", "SECTION", "2", "TABLES", "0", "TABLE", "2", "LAYER",
                          "0", "LAYER", "2", "CASAS", "62", "1", "0", "LAYER", "2", "CAMINOS", "62", "3", "0", "ENDTAB", "0", "ENDSEC",
                          "0", "SECTION", "2", "ENTITIES", "0", "POLYLINE", "8", "CASAS", "66", "1", "70", "1",
                          "0", "VERTEX", "10", "0", "20", "0", "30", "0", "70", "0", "0", "VERTEX", "10", "9", "20", "0", "30", "0", "70", "0",
                          "0", "VERTEX", "10", "9", "20", "9", "30", "0", "70", "0", "0", "SEQEND",
                          "0", "LWPOLYLINE", "8", "CAMINOS", "90", "3", "70", "129", "10", "0", "20", "0", "91", "1", "10", "9", "20", "0", "91", "2", "10", "9", "20", "9", "91", "3",
                          "0", "LINE", "8", "CASAS", "10", "1000", "20", "1000", "30", "0", "11", "1100", "21", "1000", "31", "0",
                          "0", "LINE", "8", "CAMINOS", "10", "1000", "20", "1000", "30", "0", "11", "1050", "21", "1080", "31", "0",
                          "0", "LINE", "8", "CAMINOS", "10", "1050", "20", "1080", "30", "0", "11", "1100", "21", "1000", "31", "0",
                          "0", "ENDSEC", "0", "EOF")
        Graficos(Sub(f)
                     Dim grafico = Cartografia(Of FormgraficCartografia)(f, 0, dxf)
                     Assert.Equal({"CAMINOS", "CASAS"}, grafico.CheckList.Items.Cast(Of String)().ToArray())
                     Assert.True(grafico.CheckList.GetItemChecked(0) And grafico.CheckList.GetItemChecked(1))
                     ' The last LINE, ended by ENDSEC, is loaded too.
                     Assert.Equal(9, DirectCast(Leer(grafico, "alist"), ArrayList).Count)
                     grafico.SalirToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub Grafico_de_cartografia_a_dxf_con_un_circulo_antes_de_una_linea()
        ' A circle, which the DXF of the graphic does not write, before a line: the line is written.
        Dim dxf = Fichero("circulo.dxf", "0", "SECTION", "2", "ENTITIES",
                          "0", "CIRCLE", "8", "ARBOLES", "10", "1000", "20", "1000", "30", "0", "40", "5",
                          "0", "LINE", "8", "CAMINOS", "10", "1000", "20", "1000", "30", "0", "11", "1100", "21", "1000", "31", "0",
                          "0", "ENDSEC", "0", "EOF")
        Dim salida = Path.Combine(Carpeta, "circulo_salida.dxf")
        If File.Exists(salida) Then File.Delete(salida)
        Dim textos As New List(Of String)
        Graficos(Sub(f)
                     Dim grafico = Cartografia(Of FormgraficCartografia)(f, 0, dxf)
                     Contestando(textos, AddressOf grafico.ToolDXF.PerformClick,
                                 otro:=Sub(d)
                                           Dim nombre = TryCast(d, FormSelec_nom)
                                           If nombre Is Nothing Then Return
                                           nombre.nomasc.Text = salida
                                           nombre.aceptar.PerformClick()
                                       End Sub)
                     grafico.SalirToolStripMenuItem.PerformClick()
                 End Sub)
        Assert.Equal(1, textos.Count)
        Dim lineas = File.ReadAllLines(salida)
        Assert.Contains("CAMINOS", lineas.SkipWhile(Function(l) l.Trim() <> "ENTITIES"))
    End Sub

    <Fact>
    Public Sub Grafico_de_cartografia_kml_de_un_solo_tramo_lista_su_capa()
        ' One segment in a KML whose placemark name is closed on the next line.
        Dim kml = Fichero("tramo.kml", "<kml>", "<Placemark>", "<name>CAMINO", "</name>", "<LineString>", "<coordinates>",
                          "-3.70,40.40,0 -3.69,40.41,0 ", "</coordinates>", "</LineString>", "</Placemark>", "</kml>")
        Graficos(Sub(f)
                     Dim grafico = Cartografia(Of FormgraficCartografia)(f, 0, kml)
                     Assert.Equal({"CAMINO"}, grafico.CheckList.Items.Cast(Of String)().ToArray())
                     grafico.SalirToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub Grafico_de_cartografia_kml_sin_espacio_final_lista_su_capa()
        ' One segment whose coordinate list ends at its last point, with no space after it.
        Dim kml = Fichero("final.kml", "<kml>", "<Placemark>", "<name>CAMINO</name>", "<LineString>", "<coordinates>",
                          "-3.70,40.40,0 -3.69,40.41,0", "</coordinates>", "</LineString>", "</Placemark>", "</kml>")
        Graficos(Sub(f)
                     Dim grafico = Cartografia(Of FormgraficCartografia)(f, 0, kml)
                     Assert.Equal({"CAMINO"}, grafico.CheckList.Items.Cast(Of String)().ToArray())
                     grafico.SalirToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub Grafico_de_cartografia_en_alzado_con_desnivel_y_pendiente()
        ' A long section (.mlo: two header lines, then chainage and height) that rises 2.5 m over
        ' its first 50 m: a height difference of 2.500 m and a gradient of 5 %.
        Dim mlo = Fichero("perfil.mlo", "Longitudinal", "------------", "0 100", "50 102.5", "100 101", "150 104")
        Dim filas As New List(Of String)
        Graficos(Sub(f)
                     Dim grafico = Cartografia(Of FormgraficCartografiaAlza)(f, 1, mlo)
                     For fila = 6 To 8
                         filas.Add(CStr(grafico.graficgridalza(0, fila).Value) & " " & CStr(grafico.graficgridalza(1, fila).Value))
                     Next
                     ' After its configuration dialog hides, the graphic takes clicks again.
                     Contestando(filas, AddressOf grafico.ToolConfig.PerformClick, otro:=Sub(d) If TypeOf d Is FormCFG Then DirectCast(d, FormCFG).cancelar.PerformClick())
                     Application.RaiseIdle(EventArgs.Empty)
                     Assert.True(grafico.Enabled)
                     grafico.SalirToolStripMenuItem.PerformClick()
                 End Sub)
        Assert.Equal({"Longitud 50.000", "Desnivel 2.500", "Pendiente (%) 5.000"}, filas.ToArray())
    End Sub

    <Fact>
    Public Sub Grafico_de_cartografia_en_alzado_de_un_solo_tramo()
        ' Two points make one segment that rises 2.5 m over 50 m, read from a .mlo and from a file
        ' with a space after each comma.
        Dim mlo = Fichero("tramo.mlo", "Longitudinal", "------------", "0 100", "50 102.5")
        Dim txt = Fichero("tramo.txt", "0, 100", "50, 102.5")
        Dim filas As New List(Of String)
        Graficos(Sub(f)
                     For Each perfil In {mlo, txt}
                         Dim grafico As FormgraficCartografiaAlza = Nothing
                         Contestando(filas, Sub() grafico = Cartografia(Of FormgraficCartografiaAlza)(f, 1, perfil),
                                     otro:=Sub(d) If TypeOf d Is FormMultiple8 Then DirectCast(d, FormMultiple8).aceptar.PerformClick())
                         filas.Add(CStr(grafico.graficgridalza(1, 6).Value) & " " & CStr(grafico.graficgridalza(1, 7).Value))
                         grafico.SalirToolStripMenuItem.PerformClick()
                     Next
                 End Sub)
        Assert.Equal({"50.000 2.500", "50.000 2.500"}, filas.ToArray())
    End Sub

    <Fact>
    Public Sub Grafico_de_cartografia_en_alzado_a_dxf_sin_relacion_guardada()
        ' The profile graphic's DXF, where the ratio boxes show 0 (record 58 of the configuration
        ' holds no ratio): every coordinate is a number.
        Dim reg As New regisconfig
        Dim n = FreeFile()
        FileOpen(n, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , Len(reg))
        FileGet(n, reg, 58) : reg.ci1 = 0 : reg.ci2 = 0 : Microsoft.VisualBasic.FileSystem.FilePut(n, reg, 58)
        FileClose(n)
        Dim mlo = Fichero("dxf.mlo", "Longitudinal", "------------", "0 100", "50 102.5", "100 101")
        Dim salida = Path.Combine(Carpeta, "alzado.dxf")
        If File.Exists(salida) Then File.Delete(salida)
        Dim textos As New List(Of String)
        Dim hecho = False
        Graficos(Sub(f)
                     Dim grafico = Cartografia(Of FormgraficCartografiaAlza)(f, 1, mlo)
                     Contestando(textos, AddressOf grafico.ToolDXF.PerformClick,
                                 otro:=Sub(d)
                                           Dim dxf = TryCast(d, Formdxf_alza)
                                           If dxf Is Nothing Then Return
                                           ' Left once generar (whose message lets ticks in) has ended.
                                           If hecho Then
                                               If textos.Count > 0 Then dxf.salir.PerformClick()
                                               Return
                                           End If
                                           hecho = True
                                           Assert.Equal("0", dxf.TextrelacionHz.Text)
                                           Poner(dxf, "nomgentot", salida)
                                           dxf.nomgen.Text = "alzado.dxf"
                                           dxf.BeginInvoke(New Action(Sub() dxf.generar.PerformClick()))
                                       End Sub)
                     grafico.SalirToolStripMenuItem.PerformClick()
                 End Sub)
        Assert.Equal(1, textos.Count)
        Assert.DoesNotContain(File.ReadAllLines(salida), Function(l) l.Contains("NaN") Or l.Contains("Infinity"))
    End Sub

    <Fact>
    Public Sub Grafico_de_landxml_compactado_lo_descompacta()
        ' A LandXML file on one line is taken as compacted; the user agrees to unpack it and
        ' FormDescompactar writes one tag per line.
        Descompacta("compacto.xml", {"<?xml version=""1.0""?><LandXML version=""1.2""><Alignments name=""P"">" &
                                     "<Alignment name=""EJE1"" length=""100"" staStart=""0""><CoordGeom></CoordGeom></Alignment></Alignments></LandXML>"},
                    {"<?xml version=""1.0""?>", "<LandXML version=""1.2"">", "<Alignments name=""P"">",
                     "<Alignment name=""EJE1"" length=""100"" staStart=""0"">", "<CoordGeom>", "</CoordGeom>",
                     "</Alignment>", "</Alignments>", "</LandXML>"})
        ' A file on two lines, the first ending with an element that holds text, is unpacked to the
        ' end: each piece is written once.
        Descompacta("compacto2.xml", {"<?xml version=""1.0""?><LandXML version=""1.2""><Alignments name=""P""><Alignment name=""EJE1"" length=""100"" staStart=""0""><CoordGeom><Line><Start>1000 1000</Start>",
                                      "<End>1080 1060</End></Line></CoordGeom></Alignment></Alignments></LandXML>"},
                    {"<?xml version=""1.0""?>", "<LandXML version=""1.2"">", "<Alignments name=""P"">",
                     "<Alignment name=""EJE1"" length=""100"" staStart=""0"">", "<CoordGeom>", "<Line>", "<Start>1000 1000</Start>",
                     "<End>1080 1060</End>", "</Line>", "</CoordGeom>", "</Alignment>", "</Alignments>", "</LandXML>"})
    End Sub

    ''' <summary>Opens the LandXML file nombre in the graphics, agrees to unpack it into "des" &amp; nombre and checks what is written.</summary>
    Private Shared Sub Descompacta(nombre As String, lineas() As String, esperado() As String)
        Dim compacto = Fichero(nombre, lineas)
        Dim salida = Path.Combine(Carpeta, "des" & nombre)
        If File.Exists(salida) Then File.Delete(salida)
        Dim textos As New List(Of String)
        Dim hecho = False
        Graficos(Sub(f)
                     f.formatoeje.SelectedItem = "LANDXML"
                     nomjobtot = compacto
                     Contestando(textos, Sub() f.nomjob4.Text = nombre,
                                 otro:=Sub(d)
                                           Dim desc = TryCast(d, FormDescompactar)
                                           If desc Is Nothing Then Return
                                           ' Left once generar (whose DoEvents lets ticks in) has ended.
                                           If hecho Then
                                               If vcadena00 = "Descompactado" Then desc.salir.PerformClick()
                                               Return
                                           End If
                                           hecho = True
                                           Poner(desc, "nomfichtotout", salida)
                                           desc.nomfichout.Text = salida
                                           desc.BeginInvoke(New Action(Sub() desc.generar.PerformClick()))
                                       End Sub)
                 End Sub)

        Assert.Equal(3, textos.Count)
        Assert.Equal(esperado, File.ReadAllLines(salida))
    End Sub

    <Fact>
    Public Sub Grafico_de_landxml_lista_la_rasante_de_cada_eje()
        ' Two alignments, each with its profile: the scan of the file lists both profiles.
        Dim eje = Function(n As String) {"<Alignment name=""EJE" & n & """ length=""100"" staStart=""0"">", "<CoordGeom>", "</CoordGeom>",
                                         "<Profile name=""EJE" & n & """>", "<ProfAlign name=""RAS" & n & """>", "<PVI>0 100</PVI>", "<PVI>100 102</PVI>",
                                         "</ProfAlign>", "</Profile>", "</Alignment>"}
        Dim xml = Fichero("dos_ejes.xml", {"<?xml version=""1.0""?>", "<LandXML version=""1.2"">", "<Alignments name=""P"">"}.Concat(eje("1")).Concat(eje("2")).Concat({"</Alignments>", "</LandXML>"}).ToArray())
        Dim rasantes As String() = Nothing
        Graficos(Sub(f)
                     f.formatoeje.SelectedItem = "LANDXML"
                     nomjobtot = xml
                     f.nomjob4.Text = "dos_ejes.xml"
                     Assert.True(f.graficalza4.Enabled)
                     rasantes = Enumerable.Range(1, contaalza).Select(Function(i) matnomalza(i)).ToArray()
                 End Sub)
        Assert.Equal({"RAS1", "RAS2"}, rasantes)
    End Sub

    <Fact>
    Public Sub Grafico_de_inroads_con_41_ejes_y_sus_rasantes()
        ' An InRoads job of 41 alignments, each with its profile: the scan of the file counts them all.
        Dim eje = Function(n As Integer) {"<HorizontalAlignment name=""EJE" & n & """>", "<HorizontalElements>", "</HorizontalElements>",
                                          "</HorizontalAlignment>", "<VerticalAlignment name=""RAS" & n & """>", "</VerticalAlignment>"}
        Dim xml = Fichero("inroads41.xml", {"<?xml version=""1.0""?>", "<InRoads>"}.Concat(Enumerable.Range(1, 41).SelectMany(eje)).Concat({"</InRoads>"}).ToArray())
        Graficos(Sub(f)
                     f.formatoeje.SelectedItem = "INROADS"
                     nomjobtot = xml
                     f.nomjob4.Text = "inroads41.xml"
                     Assert.True(f.graficplan4.Enabled And f.graficalza4.Enabled)
                     Assert.Equal({41, 41}, {contaplan, contaalza})
                 End Sub)
    End Sub

    ''' <summary>Opens the point graphic of <paramref name="fichero"/> in <paramref name="formato"/>, answering its dialogs with <paramref name="otro"/>.</summary>
    Private Shared Function GraficoPuntos(f As formrepregraf, formato As String, fichero As String, otro As Action(Of Form)) As formgraficpunto
        f.opcionpuntos.Checked = True
        f.formatopun.SelectedItem = formato
        nompuntostot = fichero
        f.nompunt.Text = Path.GetFileName(fichero)
        Contestando(New List(Of String), Sub() Pulsa(f.graficpunt), otro:=otro)
        Return Application.OpenForms.OfType(Of formgraficpunto)().Single()
    End Function

    <Fact>
    Public Sub Grafico_de_puntos_dxf_con_entidades_de_otras_capas()
        ' A point on another layer and a note on another layer, each followed by an entity that is read.
        Dim pt = Function(capa As String, x As String) {"0", "POINT", "8", capa, "10", x, "20", x}
        Dim tx = Function(capa As String, t As String) {"0", "TEXT", "8", capa, "1", t}
        Dim dxf = Fichero("otras.dxf", {"0", "SECTION", "2", "TABLES", "0", "TABLE", "2", "LAYER", "0", "LAYER", "2", "PUNTO", "0", "LAYER", "2", "N_PUNTO",
                                        "0", "ENDTAB", "0", "ENDSEC", "0", "SECTION", "2", "ENTITIES"}.Concat(tx("N_PUNTO", "P1")).Concat(pt("PUNTO", "1000")).Concat(pt("CROQUIS", "0")).
                                        Concat(tx("N_PUNTO", "P2")).Concat(pt("PUNTO", "1010")).Concat(tx("NOTAS", "n")).Concat(pt("PUNTO", "1020")).Concat(tx("N_PUNTO", "P3")).
                                        Concat({"0", "ENDSEC", "0", "EOF"}).ToArray())
        Graficos(Sub(f)
                     Dim grafico = GraficoPuntos(f, "DXF", dxf, Sub(d)
                                                                 Dim capas = TryCast(d, FormCapas_DXF)
                                                                 If capas Is Nothing Then Return
                                                                 capas.Combopunto.SelectedItem = "PUNTO" : capas.ComboNP.SelectedItem = "N_PUNTO"
                                                                 capas.aceptar.PerformClick()
                                                             End Sub)
                     Assert.Equal({"P1", "P2", "P3"}, grafico.ToolComboNP.Items.Cast(Of String)())
                     grafico.SalirToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub Grafico_de_puntos_kml_lee_la_carpeta_elegida()
        ' Folder A holds a placemark named B; the user chooses folder B.
        Dim marca = Function(nombre As String, c As String) {"<Placemark>", "<name>" & nombre & "</name>", "<description>" & c & "</description>", "<Point>", "<coordinates>-3.7,40.4,0</coordinates>", "</Point>", "</Placemark>"}
        Dim kml = Fichero("carpetas.kml", {"<kml>", "<Document>", "<Folder>", "<name>A</name>"}.Concat(marca("B", "EJE")).Concat(marca("2", "EJE")).
                                          Concat({"</Folder>", "<Folder>", "<name>B</name>"}).Concat(marca("1", "BORDE")).Concat({"</Folder>", "</Document>", "</kml>"}).ToArray())
        Graficos(Sub(f)
                     Dim grafico = GraficoPuntos(f, "Google Earth", kml, Sub(d)
                                                                          Dim carpeta = TryCast(d, FormSelec_4)
                                                                          If carpeta Is Nothing Then Return
                                                                          carpeta.combobox1.SelectedItem = "B"
                                                                          carpeta.aceptar.PerformClick()
                                                                      End Sub)
                     Assert.Equal(1, grafico.ToolComboNP.Items.Count)
                     Assert.Equal("BORDE", grafico.graficgridpunt(1, 4).Value)
                     grafico.SalirToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub Grafico_de_puntos_jxl_con_un_codigo_cerrado_en_la_linea_siguiente()
        ' A JobXML point whose code ends on the next line.
        Dim jxl = Fichero("codigo.jxl", "<?xml version=""1.0""?>", "<JOBFile jobName=""obra"" xsi:schemaLocation=""http://www.trimble.com/schema/JobXML/5_3"">",
                          "<Reductions>", "<Point>", "<Name>P1</Name>", "<Code>BORDE", "</Code>", "<Grid>", "<North>4474820.5</North>",
                          "<East>441250.125</East>", "<Elevation>652.31</Elevation>", "</Grid>", "</Point>", "</Reductions>", "</JOBFile>")
        Graficos(Sub(f)
                     Dim grafico = GraficoPuntos(f, "JXL (Trimble)", jxl, Nothing)
                     Assert.Equal({"P1"}, grafico.ToolComboNP.Items.Cast(Of String)())
                     Assert.Equal("BORDE", grafico.graficgridpunt(1, 4).Value)
                     grafico.SalirToolStripMenuItem.PerformClick()
                 End Sub)
    End Sub

End Class
