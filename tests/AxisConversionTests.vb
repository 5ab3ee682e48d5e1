Imports System.IO
Imports System.Reflection
Imports System.Xml.Linq

''' <summary>
''' Axis conversion (formconvereje) through the form's own code, behind the licence as a user
''' without key has it. The axis: straight 100, clothoid A 100, arc R 200 (80 m), clothoid A 100,
''' straight 120, arc R -300 (60 m), straight 90, from (1000, 2000) at 50 gon; its profile has
''' two vertical curves.
''' </summary>
Public Class AxisConversionTests
    Private Const Planta As String =
        "DATACONVERT  eje de prueba" & vbCrLf &
        "p.i     0.000000    1000.000000    2000.000000  50.0000000000       0.000000        0.00000       0.000000" & vbCrLf &
        "rec     0.000000    1000.000000    2000.000000  50.0000000000     100.000000        0.00000       0.000000" & vbCrLf &
        "clo   100.000000    1070.710678    2070.710678  50.0000000000      50.000000      200.00000     100.000000" & vbCrLf &
        "cir   150.000000    1107.482310    2104.539319  57.9577471546      80.000000      200.00000       0.000000" & vbCrLf &
        "clo   230.000000    1178.675518    2139.847217  83.4225380493      50.000000      200.00000     100.000000" & vbCrLf &
        "rec   280.000000    1227.859642    2148.647884  91.3802852039     120.000000        0.00000       0.000000" & vbCrLf &
        "cir   400.000000    1346.761362    2164.846065  91.3802852039      60.000000     -300.00000       0.000000" & vbCrLf &
        "rec   460.000000    1405.009461    2178.816565  78.6478897565      90.000000        0.00000       0.000000" & vbCrLf &
        "p.f   550.000000    1489.994601    2208.439631  78.6478897565       0.000000        0.00000       0.000000"
    Private Const Alzado As String =
        "       0.00000    100.0000      0.0000      0.0000       0.000000     2.000000       0.0000     120.0000" & vbCrLf &
        "     150.00000    103.0000  -2000.0000     60.0000       2.000000    -1.000000     120.0000     180.0000" & vbCrLf &
        "     350.00000    101.0000   2500.0000     50.0000      -1.000000     1.000000     325.0000     375.0000" & vbCrLf &
        "     550.00000    103.0000      0.0000      0.0000       1.000000     0.000000     375.0000     550.0000"
    ''' <summary>Points of that axis every 5 m, as a surveyor would take them ("X Y").</summary>
    Private Const Puntos As String =
        "1000.000 2000.000;1003.536 2003.536;1007.071 2007.071;1010.607 2010.607;1014.142 2014.142;" &
        "1017.678 2017.678;1021.213 2021.213;1024.749 2024.749;1028.284 2028.284;1031.820 2031.820;" &
        "1035.355 2035.355;1038.891 2038.891;1042.426 2042.426;1045.962 2045.962;1049.497 2049.497;" &
        "1053.033 2053.033;1056.569 2056.569;1060.104 2060.104;1063.640 2063.640;1067.175 2067.175;" &
        "1070.711 2070.711;1074.248 2074.245;1077.794 2077.770;1081.357 2081.277;1084.947 2084.758;" &
        "1088.571 2088.202;1092.238 2091.601;1095.955 2094.945;1099.731 2098.223;1103.571 2101.425;" &
        "1107.482 2104.539;1111.469 2107.557;1115.530 2110.474;1119.662 2113.288;1123.864 2115.998;" &
        "1128.132 2118.603;1132.464 2121.100;1136.856 2123.488;1141.308 2125.765;1145.814 2127.930;" &
        "1150.374 2129.982;1154.983 2131.919;1159.639 2133.741;1164.340 2135.446;1169.081 2137.032;" &
        "1173.861 2138.500;1178.676 2139.847;1183.522 2141.076;1188.395 2142.196;1193.289 2143.217;" &
        "1198.201 2144.153;1203.126 2145.016;1208.061 2145.816;1213.005 2146.567;1217.953 2147.282;" &
        "1222.906 2147.971;1227.860 2148.648;1232.814 2149.323;1237.768 2149.998;1242.722 2150.673;" &
        "1247.677 2151.348;1252.631 2152.023;1257.585 2152.697;1262.539 2153.372;1267.494 2154.047;" &
        "1272.448 2154.722;1277.402 2155.397;1282.356 2156.072;1287.311 2156.747;1292.265 2157.422;" &
        "1297.219 2158.097;1302.173 2158.772;1307.127 2159.447;1312.082 2160.122;1317.036 2160.797;" &
        "1321.990 2161.471;1326.944 2162.146;1331.899 2162.821;1336.853 2163.496;1341.807 2164.171;" &
        "1346.761 2164.846;1351.710 2165.562;1356.646 2166.361;1361.567 2167.241;1366.474 2168.204;" &
        "1371.363 2169.248;1376.235 2170.374;1381.087 2171.581;1385.919 2172.868;1390.728 2174.235;" &
        "1395.514 2175.683;1400.275 2177.210;1405.009 2178.817;1409.731 2180.462;1414.452 2182.108;" &
        "1419.174 2183.754;1423.895 2185.399;1428.616 2187.045;1433.338 2188.691;1438.059 2190.337;" &
        "1442.781 2191.982;1447.502 2193.628;1452.223 2195.274;1456.945 2196.920;1461.666 2198.565;" &
        "1466.388 2200.211;1471.109 2201.857;1475.830 2203.502;1480.552 2205.148;1485.273 2206.794;" &
        "1489.995 2208.440"
    ''' <summary>Sections of that axis: three coded points every 100 m.</summary>
    Private Shared ReadOnly Secciones As String = String.Join(vbCrLf, {100, 200, 300, 400, 500}.Select(
        Function(pk) pk & ".000 0.000 3" & vbCrLf & "   -4.000 100.000 C1" & vbCrLf & "   0.000 100.100 C0" & vbCrLf & "   4.000 100.000 C1"))
    Private Shared errores As New List(Of String), mensajes As New List(Of String)

    ''' <summary>
    ''' Answers the program's modal windows as a user would: a message is accepted; the plan error
    ''' list is noted and its conversion cancelled; the profile error list is passed over with
    ''' Continuar (closed unanswered, it would act on whatever answer an earlier list was given);
    ''' the start's warning (no configuration file) is closed. The axis conversion form, modal
    ''' from the menu, is the job's.
    ''' </summary>
    Private Shared Sub Responde(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms
            If TypeOf f Is Formmsgbox Then
                mensajes.Add(DirectCast(f, Formmsgbox).texto.Text)
                DirectCast(f, Formmsgbox).boton1.PerformClick()
                Exit For
            ElseIf TypeOf f Is formerrores_plan Then
                errores.Add(valtipo & " " & valpkini)
                DirectCast(f, formerrores_plan).cancelar.PerformClick()
                Exit For
            ElseIf TypeOf f Is formerrores_alza Then
                DirectCast(f, formerrores_alza).continuar.PerformClick()
                Exit For
            ElseIf f.Modal AndAlso Not TypeOf f Is formclave AndAlso Not TypeOf f Is formconvereje Then
                f.Close()
                Exit For
            End If
        Next
    End Sub

    Private Shared Function Carpeta() As String
        Dim nueva As String = Path.Combine(Path.GetTempPath(), "ejes_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(nueva)
        Return nueva
    End Function

    Private Shared Sub Fija(f As formconvereje, campo As String, valor As String)
        GetType(formconvereje).GetField(campo, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, valor)
    End Sub

    ''' <summary>
    ''' Opens axis conversion from the main menu's icon as a user does, with the answering timer
    ''' running; the job runs on the form, which is left through its own exit (salir).
    ''' </summary>
    Private Shared Sub DesdeMenu(trabajo As Action(Of formconvereje))
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, AddressOf Responde
        reloj.Start()
        Try
            Programa.Arrancar()
            Programa.DesdeMenu(Of formconvereje)(Programa.Menu.converejesico,
                Sub(f)
                    trabajo(f)
                    Pulsa(f.salir)
                End Sub)
        Finally
            reloj.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' Picks the formats and the plan and profile files (the names the file dialogs leave) and
    ''' clicks Convert (what is given as antes is done on the form just before).
    ''' </summary>
    Private Shared Sub Convierte(ini As String, fin As String, planta As String, alzado As String, Optional seccion As String = "", Optional antes As Action(Of formconvereje) = Nothing)
        DesdeMenu(
            Sub(f)
                f.nomplanta.Text = ""
                f.nomalzado.Text = ""
                f.nomseccion.Text = ""
                f.formatoini.SelectedItem = ini
                f.formatofin.SelectedItem = fin
                Fija(f, "nomplantatot", planta)
                f.Checkplanta.Checked = planta <> ""
                f.nomplanta.Text = Path.GetFileName(planta)
                Fija(f, "nomalzadotot", alzado)
                f.Checkalzado.Checked = True
                f.nomalzado.Text = Path.GetFileName(alzado)
                Fija(f, "nomsecciontot", seccion)
                f.Checkseccion.Checked = seccion <> ""
                f.nomseccion.Text = Path.GetFileName(seccion)
                If antes IsNot Nothing Then antes(f)
                Pulsa(f.conversion)
            End Sub)
    End Sub

    ''' <summary>The numbers of each line of a text file, the first word (type) dropped.</summary>
    Private Shared Function Numeros(fichero As String) As List(Of Double())
        Dim filas As New List(Of Double())
        For Each linea In File.ReadAllLines(fichero)
            Dim c = linea.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If c.Length > 2 AndAlso IsNumeric(c(1)) Then filas.Add(c.Skip(If(IsNumeric(c(0)), 0, 1)).Select(Function(v) Val(v)).ToArray())
        Next
        Return filas
    End Function

    <Fact>
    Public Sub PlantaYAlzadoSalenEnMdtYLandxmlYSeLeenDeVuelta()
        Dim raiz As String = Carpeta(), dirMdt As String = Path.Combine(raiz, "mdt"), dirXml As String = Path.Combine(raiz, "xml")
        Directory.CreateDirectory(dirMdt)
        Directory.CreateDirectory(dirXml)
        For Each sub1 As String In {dirMdt, dirXml}
            File.WriteAllText(Path.Combine(sub1, "eje.mpl"), Planta)
            File.WriteAllText(Path.Combine(sub1, "eje.maz"), Alzado)
        Next
        Convierte("DATACONVERT", "MDT", Path.Combine(dirMdt, "eje.mpl"), Path.Combine(dirMdt, "eje.maz"))
        Convierte("DATACONVERT", "LANDXML", Path.Combine(dirXml, "eje.mpl"), Path.Combine(dirXml, "eje.maz"))

        ' MDT plan: pk, X, Y, azimuth, parameter, radius per element start.
        Dim eje = Numeros(Path.Combine(dirMdt, "eje.eje"))
        Assert.Equal(8, eje.Count)
        Assert.Equal({150, 1107.48231, 2104.539318, 200}, {eje(2)(0), eje(2)(1), eje(2)(2), eje(2)(5)})
        Assert.Equal(-300, eje(5)(5))
        ' LandXML: the transitions and both arcs.
        Dim ns As XNamespace = "http://www.landxml.org/schema/LandXML-1.0"
        Dim geo = XDocument.Load(Path.Combine(dirXml, "eje.xml")).Descendants(ns + "CoordGeom").Elements().ToList()
        Assert.Equal({"Line", "Spiral", "Curve", "Spiral", "Line", "Curve", "Line"}, geo.Select(Function(g) g.Name.LocalName))
        Assert.Equal(100, Val(geo(1).@constant))
        Assert.Equal(200, Val(geo(2).@radius))
        Assert.Equal("ccw", geo(5).@rot)

        ' Read back: the MDT files converted to DATACONVERT give the first axis again.
        Dim dirVuelta As String = Path.Combine(raiz, "vuelta")
        Directory.CreateDirectory(dirVuelta)
        File.Copy(Path.Combine(dirMdt, "eje.eje"), Path.Combine(dirVuelta, "eje.eje"))
        File.Copy(Path.Combine(dirMdt, "eje.ras"), Path.Combine(dirVuelta, "eje.ras"))
        Convierte("MDT", "DATACONVERT", Path.Combine(dirVuelta, "eje.eje"), Path.Combine(dirVuelta, "eje.ras"))
        Dim ida = Numeros(Path.Combine(dirMdt, "eje.mpl")), vuelta = Numeros(Path.Combine(dirVuelta, "eje.mpl"))
        Assert.Equal(ida.Count, vuelta.Count)
        For i = 0 To ida.Count - 1
            For k = 0 To 6
                Assert.Equal(ida(i)(k), vuelta(i)(k), 3)
            Next
        Next
        Assert.Equal(150, Numeros(Path.Combine(dirVuelta, "eje.maz"))(1)(0))
    End Sub

    <Fact>
    Public Sub LaSalidaDataconvertLeidaComoDataconvertDaElMismoEje()
        Dim raiz As String = Carpeta(), dirA As String = Path.Combine(raiz, "a"), dirB As String = Path.Combine(raiz, "b"), dirC As String = Path.Combine(raiz, "c")
        For Each sub1 As String In {dirA, dirB, dirC}
            Directory.CreateDirectory(sub1)
        Next
        File.WriteAllText(Path.Combine(dirA, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(dirA, "eje.maz"), Alzado)
        Convierte("DATACONVERT", "MDT", Path.Combine(dirA, "eje.mpl"), Path.Combine(dirA, "eje.maz"))
        File.Copy(Path.Combine(dirA, "eje.eje"), Path.Combine(dirB, "eje.eje"))
        File.Copy(Path.Combine(dirA, "eje.ras"), Path.Combine(dirB, "eje.ras"))
        Convierte("MDT", "DATACONVERT", Path.Combine(dirB, "eje.eje"), Path.Combine(dirB, "eje.ras"))
        File.Copy(Path.Combine(dirB, "eje.mpl"), Path.Combine(dirC, "eje.mpl"))
        File.Copy(Path.Combine(dirB, "eje.maz"), Path.Combine(dirC, "eje.maz"))
        Convierte("DATACONVERT", "MDT", Path.Combine(dirC, "eje.mpl"), Path.Combine(dirC, "eje.maz"))
        Assert.Equal(File.ReadAllLines(Path.Combine(dirA, "eje.eje")).Skip(2), File.ReadAllLines(Path.Combine(dirC, "eje.eje")).Skip(2))
        Assert.Equal(File.ReadAllLines(Path.Combine(dirA, "eje.ras")), File.ReadAllLines(Path.Combine(dirC, "eje.ras")))
    End Sub

    <Fact>
    Public Sub UnElementoQueNoEnlazaLlegaALaListaDeErroresDePlanta()
        Dim raiz As String = Carpeta()
        ' The arc starts half a metre east of where the clothoid before it ends.
        File.WriteAllText(Path.Combine(raiz, "eje.mpl"), Planta.Replace("cir   150.000000    1107.482310", "cir   150.000000    1107.982310"))
        File.WriteAllText(Path.Combine(raiz, "eje.maz"), Alzado)
        errores.Clear()
        Convierte("DATACONVERT", "MDT", Path.Combine(raiz, "eje.mpl"), Path.Combine(raiz, "eje.maz"))
        Assert.Equal({"clotoide 100"}, errores)
        Assert.False(File.Exists(Path.Combine(raiz, "eje.eje")))
    End Sub

    ''' <summary>
    ''' The plan leaves as HTRAZADO whole: one row per element and one for the axis end, each with
    ''' the P.K., length, X, Y and azimuth of its start, and the radius of an arc or the parameter
    ''' of a clothoid; the run ends with the end-of-conversion message. Blank lines at the end of
    ''' the plan file add no row.
    ''' </summary>
    <Fact>
    Public Sub LaPlantaSaleEnHtrazadoConTodosSusElementos()
        Dim raiz As String = Carpeta()
        File.WriteAllText(Path.Combine(raiz, "eje.mpl"), Planta & vbCrLf & vbCrLf & vbCrLf)
        File.WriteAllText(Path.Combine(raiz, "eje.maz"), Alzado)
        ' No longer working file left by an earlier conversion: its records would lie past this plan's.
        File.Delete(Path.Combine(Application.StartupPath, "intermedio.mpl"))
        mensajes.Clear()
        Convierte("DATACONVERT", "HTRAZADO", Path.Combine(raiz, "eje.mpl"), Path.Combine(raiz, "eje.maz"))
        Assert.Equal({leeretiqueta("conver_ejes", "frase100")}, mensajes)
        Dim filas = File.ReadAllLines(Path.Combine(raiz, "eje_pl.sal")).Select(Function(l) l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).Where(Function(c) c.Length = 8).ToList()
        Assert.Equal({"RECTA", "CLOT.", "CIRC.", "CLOT.", "RECTA", "CIRC.", "RECTA", "RECTA"}, filas.Select(Function(c) c(1)))
        Dim entrada = Numeros(Path.Combine(raiz, "eje.mpl")).Skip(1).ToList()
        For i = 0 To 7
            ' P.K., length, X, Y (to the millimetre) and azimuth (to 4 decimals)
            Dim e = entrada(i)
            Assert.Equal({e(0), e(4), e(1), e(2), e(3)}.Select(Function(v, k) Math.Round(v, If(k = 4, 4, 3))), filas(i).Skip(2).Take(5).Select(Function(v) Val(v)))
        Next
        ' The arcs' radii with their sign; the clothoids' parameter (signed by their turn).
        Assert.Equal({100.0, 200, 100, 0, -300, 0}, filas.Skip(1).Take(6).Select(Function(c) If(c(1) = "CLOT.", Math.Abs(Val(c(7))), Val(c(7)))))
    End Sub

    ''' <summary>
    ''' The regression axis is offered only to the licensed edition, so its reader is called as
    ''' conversion_primera_fase calls it; the axis then leaves as DATACONVERT.
    ''' </summary>
    <Fact>
    Public Sub ElEjeDeRegresionSeAjustaALosPuntos()
        Dim raiz As String = Carpeta(), nombre As String = Path.Combine(raiz, "puntos.txt")
        File.WriteAllText(nombre, "X Y" & vbCrLf & Puntos.Replace(";", vbCrLf))
        DesdeMenu(
            Sub(f)
                f.nomplanta.Text = ""
                f.formatofin.SelectedItem = "DATACONVERT"
                Fija(f, "nomplantatot", nombre)
                f.Checkplanta.Checked = True
                f.Checkalzado.Checked = False
                f.Checkseccion.Checked = False
                f.nomplanta.Text = "puntos.txt"
                For Each paso In {"entra_eje_regresion", "comprobacion_planta", "conversion_segunda_fase"}
                    GetType(formconvereje).GetMethod(paso, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                Next
            End Sub)
        Dim lineas = File.ReadAllLines(Path.Combine(raiz, "puntos.mpl")).Skip(2).ToList()
        Assert.Equal({"rec", "clo", "cir", "clo", "rec", "cir", "rec", "p.f"}, lineas.Select(Function(l) l.Substring(0, 3)))
        Dim ejes = Numeros(Path.Combine(raiz, "puntos.mpl"))
        Assert.InRange(ejes(3)(5), 198, 202)
        Assert.InRange(ejes(6)(5), -303, -297)
        Assert.InRange(ejes(8)(0), 549, 551)
    End Sub

    ''' <summary>
    ''' PROTOPO sections leave and come back whole: the last section is closed by the final "PK"
    ''' line, and a point without code does not take the point count of its section as code.
    ''' </summary>
    <Fact>
    Public Sub LasSeccionesProtopoVuelvenTodasYSinCodigoPrestado()
        Dim ida As String = Carpeta(), vuelta As String = Carpeta()
        File.WriteAllText(Path.Combine(ida, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(ida, "eje.maz"), Alzado)
        File.WriteAllText(Path.Combine(ida, "eje.mse"), Secciones)
        Convierte("DATACONVERT", "PROTOPO", Path.Combine(ida, "eje.mpl"), Path.Combine(ida, "eje.maz"), Path.Combine(ida, "eje.mse"))
        For Each nombre In {"eje.asc", "eje.dat", "eje_se.txt"}
            File.Copy(Path.Combine(ida, nombre), Path.Combine(vuelta, nombre))
        Next
        Convierte("PROTOPO", "DATACONVERT", Path.Combine(vuelta, "eje.asc"), Path.Combine(vuelta, "eje.dat"), Path.Combine(vuelta, "eje_se.txt"))
        Dim filas = File.ReadAllLines(Path.Combine(vuelta, "eje_se.mse")).Select(Function(l) l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).ToList()
        Assert.Equal({100.0, 200, 300, 400, 500}, filas.Where(Function(c) c.Length = 3 AndAlso c(2) = "3").Select(Function(c) Val(c(0))))
        Assert.Equal(15, filas.Where(Function(c) c.Length = 2).Count())
    End Sub

    ''' <summary>
    ''' A PROTOPO .plt plan whose clothoid lines carry no radius, with a clothoid between arcs that
    ''' turn opposite ways (R 200, then R -300): that clothoid takes the radius of the arc whose
    ''' A²/R is its length (A 100 over 33.333 m: R -300). The closing straight's line, written
    ''' without radius and parameter, takes none from the arc's line before it.
    ''' </summary>
    <Fact>
    Public Sub UnaClotoideProtopoEntreArcosDeSignoContrarioTomaElRadioDeSuLongitud()
        Dim raiz As String = Carpeta()
        File.WriteAllLines(Path.Combine(raiz, "eje.plt"), {"*PLT1", "EJE PLANTA",
            "0.000 1000.000000 2000.000000 50.0000000000 0.000 0.000",
            "100.000 1070.710678 2070.710678 50.0000000000 0.000 0.000",
            "150.000 1107.482310 2104.539319 57.9577471546 0.000 100.000",
            "230.000 1178.675518 2139.847217 83.4225380493 200.000 0.000",
            "263.333333 1210.716269 2149.023088 79.8857615361 0.000 100.000",
            "323.333333 1265.508724 2173.226453 67.1533660888 -300.000 0.000",
            "413.333333 1343.792757 2217.629270 67.1533660888"})
        Convierte("PROTOPO", "DATACONVERT", Path.Combine(raiz, "eje.plt"), "", antes:=Sub(f) f.Checkalzado.Checked = False)
        Dim lineas = File.ReadAllLines(Path.Combine(raiz, "eje.mpl")).Skip(2).ToList()
        Assert.Equal({"rec", "clo", "cir", "clo", "cir", "rec", "p.f"}, lineas.Select(Function(l) l.Substring(0, 3)))
        Assert.Equal({0.0, 200, 200, -300, -300, 0}, Numeros(Path.Combine(raiz, "eje.mpl")).Skip(1).Take(6).Select(Function(c) c(5)))
    End Sub

    ''' <summary>
    ''' PROTOPO sections whose header and point lines start with spaces read whole: each station
    ''' keeps its last digit and each point its code.
    ''' </summary>
    <Fact>
    Public Sub LasSeccionesProtopoConLineasSangradasSeLeenEnteras()
        Dim ida As String = Carpeta(), vuelta As String = Carpeta()
        File.WriteAllText(Path.Combine(ida, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(ida, "eje.maz"), Alzado)
        Convierte("DATACONVERT", "PROTOPO", Path.Combine(ida, "eje.mpl"), Path.Combine(ida, "eje.maz"))
        For Each nombre In {"eje.asc", "eje.dat"}
            File.Copy(Path.Combine(ida, nombre), Path.Combine(vuelta, nombre))
        Next
        File.WriteAllLines(Path.Combine(vuelta, "secc.txt"), {" PK 150.5", "  -4.000 100.000 C1", "  0.000 100.100 C0", "  4.000 100.000 C1",
                                                              " PK 250.5", "  -4.000 101.000 C1", "  0.000 101.100 C0", "  4.000 101.000 C1", " PK"})
        Convierte("PROTOPO", "DATACONVERT", Path.Combine(vuelta, "eje.asc"), Path.Combine(vuelta, "eje.dat"), Path.Combine(vuelta, "secc.txt"))
        Dim filas = File.ReadAllLines(Path.Combine(vuelta, "secc.mse")).Select(Function(l) l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).ToList()
        Assert.Equal({150.5, 250.5}, filas.Where(Function(c) c.Length = 3 AndAlso c(2) = "3").Select(Function(c) Val(c(0))))
        Assert.Equal({"C1", "C0", "C1", "C1", "C0", "C1"}, filas.Where(Function(c) c.Length = 3 AndAlso c(2) <> "3").Select(Function(c) c(2)))
    End Sub

    ''' <summary>
    ''' Sections with too few data are reported; the profile working file is closed again, so the
    ''' next conversion opens it.
    ''' </summary>
    <Fact>
    Public Sub TrasUnasSeccionesSinDatosLaSiguienteConversionSigue()
        Dim mala As String = Carpeta(), buena As String = Carpeta()
        File.WriteAllText(Path.Combine(mala, "eje.ras"), "0.000 100.000 0.000 100.000 0.000 100.000 0.000 0.000" & vbCrLf & "550.000 111.000 550.000 111.000 550.000 111.000 2.000 0.000")
        File.WriteAllText(Path.Combine(mala, "eje.sc1"), "# sin secciones" & vbCrLf & "#")
        mensajes.Clear()
        Convierte("ISPOL", "MDT", "", Path.Combine(mala, "eje.ras"), Path.Combine(mala, "eje.sc1"))
        Assert.Contains(mensajes, Function(m) m.EndsWith("eje.sc1"))
        File.WriteAllText(Path.Combine(buena, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(buena, "eje.maz"), Alzado)
        Convierte("DATACONVERT", "MDT", Path.Combine(buena, "eje.mpl"), Path.Combine(buena, "eje.maz"))
        Assert.Equal(4, File.ReadAllLines(Path.Combine(buena, "eje.ras")).Count(Function(l) l.Trim() <> ""))
    End Sub

    ''' <summary>
    ''' A SIERRASOFT plan whose straights are written without their radius and parameter reads
    ''' as the same axis: a straight does not take them from the element before it.
    ''' </summary>
    <Fact>
    Public Sub UnaRectaSierrasoftSinRadioNiParametroNoLosTomaDelElementoAnterior()
        Dim ida As String = Carpeta(), entera As String = Carpeta(), corta As String = Carpeta()
        File.WriteAllText(Path.Combine(ida, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(ida, "eje.maz"), Alzado)
        Convierte("DATACONVERT", "SIERRASOFT", Path.Combine(ida, "eje.mpl"), Path.Combine(ida, "eje.maz"))
        Dim gdx As String = File.ReadAllText(Path.Combine(ida, "eje_pl.gdx"))
        File.WriteAllText(Path.Combine(entera, "eje_pl.gdx"), gdx)
        File.WriteAllText(Path.Combine(corta, "eje_pl.gdx"), gdx.Replace(",0.000,0.000;", ";"))
        For Each sub1 As String In {entera, corta}
            File.Copy(Path.Combine(ida, "eje_az.gdx"), Path.Combine(sub1, "eje_az.gdx"))
            Convierte("SIERRASOFT", "DATACONVERT", Path.Combine(sub1, "eje_pl.gdx"), Path.Combine(sub1, "eje_az.gdx"))
        Next
        Dim filas = Numeros(Path.Combine(corta, "eje_pl.mpl"))
        Assert.Equal(9, filas.Count)
        Assert.Equal(File.ReadAllLines(Path.Combine(entera, "eje_pl.mpl")), File.ReadAllLines(Path.Combine(corta, "eje_pl.mpl")))
    End Sub

    ''' <summary>
    ''' A SIERRASOFT profile converted alone, with a row of more values than a row holds: the
    ''' user is told, as with a plan.
    ''' </summary>
    <Fact>
    Public Sub UnAlzadoSierrasoftSoloConDemasiadosValoresSeAvisa()
        Dim raiz As String = Carpeta()
        File.WriteAllText(Path.Combine(raiz, "eje_az.gdx"), "  VERTICAL_ALIGNMENT" & vbCrLf & "    0,0.000,100.000,0.000,1,2,3,4,5,6;" & vbCrLf & "  END VERTICAL_ALIGNMENT")
        mensajes.Clear()
        Convierte("SIERRASOFT", "DATACONVERT", "", Path.Combine(raiz, "eje_az.gdx"))
        Assert.Contains(leeretiqueta("conver_ejes", "frase24"), mensajes)
    End Sub

    ''' <summary>
    ''' A plan that can no longer be read, by the InRoads and by the MDT reader, is reported, and
    ''' nothing is written from the working files of the conversion before.
    ''' </summary>
    <Fact>
    Public Sub UnaPlantaInroadsQueNoSePuedeLeerSeAvisaYNoSeConvierte()
        Dim antes As String = Carpeta()
        File.WriteAllText(Path.Combine(antes, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(antes, "eje.maz"), Alzado)
        For Each caso As String() In {New String() {"INROADS", "eje.xml", "eje.xml"}, New String() {"MDT", "eje.eje", "eje.ras"}}
            Dim raiz As String = Carpeta(), nombre = caso(1)
            Convierte("DATACONVERT", "MDT", Path.Combine(antes, "eje.mpl"), Path.Combine(antes, "eje.maz"))
            mensajes.Clear()
            Convierte(caso(0), "DATACONVERT", Path.Combine(raiz, nombre), Path.Combine(raiz, caso(2)))
            Assert.Contains(mensajes, Function(m) m.Contains(nombre))
            Assert.DoesNotContain(leeretiqueta("conver_ejes", "frase100"), mensajes)
            Assert.Empty(Directory.GetFiles(raiz))
        Next
    End Sub

    ''' <summary>InRoads sections on one line are unpacked first; the progress line says so.</summary>
    <Fact>
    Public Sub SeccionesInroadsCompactadasSeDesempaquetanConSuTexto()
        Dim ida As String = Carpeta(), vuelta As String = Carpeta(), textos As New List(Of String)
        File.WriteAllText(Path.Combine(ida, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(ida, "eje.maz"), Alzado)
        File.WriteAllText(Path.Combine(ida, "eje.mse"), Secciones)
        Convierte("DATACONVERT", "INROADS", Path.Combine(ida, "eje.mpl"), Path.Combine(ida, "eje.maz"), Path.Combine(ida, "eje.mse"))
        File.Copy(Path.Combine(ida, "eje.xml"), Path.Combine(vuelta, "eje.xml"))
        File.WriteAllText(Path.Combine(vuelta, "secc.xml"), File.ReadAllText(Path.Combine(ida, "eje.xml")).Replace(vbCr, "").Replace(vbLf, ""))
        Convierte("INROADS", "DATACONVERT", Path.Combine(vuelta, "eje.xml"), Path.Combine(vuelta, "eje.xml"), Path.Combine(vuelta, "secc.xml"),
                  Sub(f) AddHandler f.proceso.TextChanged, Sub() textos.Add(f.proceso.Text))
        Assert.Contains(leeretiqueta("descompactar", "frase2"), textos)
        Assert.Contains(leeretiqueta("descompactar", "frase3"), textos)
        Assert.Equal(5, File.ReadAllLines(Path.Combine(vuelta, "secc.mse")).Count(Function(l) l.Trim().EndsWith(" 3")))
    End Sub

    ''' <summary>
    ''' InRoads sections whose edge points carry a code of three words leave with each point's own
    ''' code: the centre point after an edge takes none of the edge's words.
    ''' </summary>
    <Fact>
    Public Sub LasSeccionesInroadsConCodigosDeTresPalabrasNoLasPrestan()
        Dim ida As String = Carpeta(), vuelta As String = Carpeta()
        File.WriteAllText(Path.Combine(ida, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(ida, "eje.maz"), Alzado)
        File.WriteAllText(Path.Combine(ida, "eje.mse"), Secciones)
        Convierte("DATACONVERT", "INROADS", Path.Combine(ida, "eje.mpl"), Path.Combine(ida, "eje.maz"), Path.Combine(ida, "eje.mse"))
        File.Copy(Path.Combine(ida, "eje.xml"), Path.Combine(vuelta, "eje.xml"))
        File.WriteAllText(Path.Combine(vuelta, "secc.xml"), File.ReadAllText(Path.Combine(ida, "eje.xml")).Replace("C1", "BORDE DE CALZADA"))
        Convierte("INROADS", "DATACONVERT", "", Path.Combine(vuelta, "eje.xml"), Path.Combine(vuelta, "secc.xml"))
        Dim filas = File.ReadAllLines(Path.Combine(vuelta, "secc.mse")).Select(Function(l) l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).ToList()
        Assert.Equal(Enumerable.Range(0, 5).SelectMany(Function(k) {"BORDE DE CALZADA", "C0", "BORDE DE CALZADA"}), filas.Where(Function(c) c.Length > 2 AndAlso c(2) <> "3").Select(Function(c) String.Join(" ", c.Skip(2))))
    End Sub

    ''' <summary>An InRoads plan whose closing arc tags are indented otherwise reads as the same axis.</summary>
    <Fact>
    Public Sub UnArcoInroadsConOtraSangriaSeLeeIgual()
        Dim ida As String = Carpeta(), vuelta As String = Carpeta()
        File.WriteAllText(Path.Combine(ida, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(ida, "eje.maz"), Alzado)
        Convierte("DATACONVERT", "INROADS", Path.Combine(ida, "eje.mpl"), Path.Combine(ida, "eje.maz"))
        File.WriteAllText(Path.Combine(vuelta, "eje.xml"), File.ReadAllText(Path.Combine(ida, "eje.xml")).Replace("        </HorizontalCircle>", vbTab & "</HorizontalCircle>"))
        Convierte("INROADS", "DATACONVERT", Path.Combine(vuelta, "eje.xml"), Path.Combine(vuelta, "eje.xml"))
        Assert.Equal({200.0, -300}, Numeros(Path.Combine(vuelta, "eje.mpl")).Where(Function(c) c(5) <> 0 AndAlso c(6) = 0).Select(Function(c) c(5)))
    End Sub

    ''' <summary>
    ''' A profile of a single grade written to InRoads keeps its two points when read back, in the
    ''' profile graphic and in the conversion: no point is added at station 0, elevation 0.
    ''' </summary>
    <Fact>
    Public Sub UnAlzadoInroadsDeUnaSolaRasanteSeLeeConSusDosPuntos()
        Dim ida As String = Carpeta(), vuelta As String = Carpeta(), pks As Double() = Nothing
        File.WriteAllText(Path.Combine(ida, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(ida, "eje.maz"),
            "       0.00000    100.0000      0.0000      0.0000       0.000000     2.000000       0.0000     550.0000" & vbCrLf &
            "     550.00000    111.0000      0.0000      0.0000       2.000000     0.000000     550.0000     550.0000")
        ' Once converted, the InRoads file is left with its one grade (the closing element of no
        ' length dropped) and its profile graphic read (the form stays, and with it this handler,
        ' for the conversion back).
        Convierte("DATACONVERT", "INROADS", Path.Combine(ida, "eje.mpl"), Path.Combine(ida, "eje.maz"),
                  antes:=Sub(f) AddHandler f.conversion.Click,
                                    Sub()
                                        If pks IsNot Nothing Then Return
                                        Dim xml As String = Path.Combine(ida, "eje.xml")
                                        File.WriteAllText(xml, Text.RegularExpressions.Regex.Replace(File.ReadAllText(xml),
                                            " *<VerticalLine style=""Eje"" length=""0\.000000"".*?</VerticalLine>\r?\n", "", Text.RegularExpressions.RegexOptions.Singleline))
                                        Pulsa(f.graficalza4)
                                        Dim g = Application.OpenForms.OfType(Of Formgraficalza)().Single()
                                        pks = g.ToolComboPK.Items.Cast(Of Double)().ToArray()
                                        g.SalirToolStripMenuItem.PerformClick()
                                    End Sub)
        Assert.Equal(1, Text.RegularExpressions.Regex.Matches(File.ReadAllText(Path.Combine(ida, "eje.xml")), "<VerticalLine ").Count)
        File.Copy(Path.Combine(ida, "eje.xml"), Path.Combine(vuelta, "eje.xml"))
        Convierte("INROADS", "DATACONVERT", Path.Combine(vuelta, "eje.xml"), Path.Combine(vuelta, "eje.xml"))
        Assert.Equal({0.0, 550}, pks)
        Assert.Equal({0.0, 550}, Numeros(Path.Combine(vuelta, "eje.maz")).Select(Function(c) c(0)))
    End Sub

    ''' <summary>
    ''' In the section calculator, a file chosen for comparison is not the copy's destination: a
    ''' copy started with no destination chosen leaves that file as it was.
    ''' </summary>
    <Fact>
    Public Sub CopiaSinDestinoNoEscribeEnElFicheroComparado()
        Dim raiz As String = Carpeta(), elegido As String = ""
        File.WriteAllLines(Path.Combine(raiz, "a.txt"), {"1", "2", "3", "4", "5"})
        File.WriteAllText(Path.Combine(raiz, "b.txt"), "comparado" & vbCrLf)
        camino = raiz
        ' The file dialogs get the name in elegido; any other window in front is closed.
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick, Sub()
                                   For Each w As Form In Application.OpenForms
                                       If Not w.Visible OrElse Not w.Modal OrElse TypeOf w Is formconvereje OrElse TypeOf w Is formclave Then Continue For
                                       If w.GetType().FullName.Contains("CommonDialog") Then
                                           For Each c As Control In w.Controls
                                               If c.GetType() Is GetType(ComboBox) AndAlso DirectCast(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = elegido
                                           Next
                                           For Each c As Control In w.Controls
                                               If TypeOf c Is Button AndAlso c.Text = "Open" Then DirectCast(c, Button).PerformClick()
                                           Next
                                       Else
                                           w.Close()
                                       End If
                                       Exit For
                                   Next
                               End Sub
        reloj.Start()
        Try
            Programa.Arrancar()
            Programa.DesdeMenu(Of formconvereje)(Programa.Menu.converejesico,
                Sub(f)
                    Pulsa(f.Button1)
                    Dim c = Application.OpenForms.OfType(Of formcalc_tram)().Single()
                    Try
                        elegido = Path.Combine(raiz, "a.txt") : Pulsa(c.Button1)
                        elegido = Path.Combine(raiz, "b.txt") : Pulsa(c.elige2)
                        c.nlineas.Text = "0" : c.copiaNlineas.Text = "3"
                        ' With no destination chosen the copy stops with an error.
                        Try
                            Pulsa(c.duplicar)
                        Catch ex As Exception
                        End Try
                    Finally
                        c.Close()
                    End Try
                    Pulsa(f.salir)
                End Sub)
        Finally
            reloj.Stop()
        End Try
        Assert.Equal("comparado" & vbCrLf, File.ReadAllText(Path.Combine(raiz, "b.txt")))
    End Sub

    ''' ISPOL sections whose file ends with a blank line are read whole; with CLIP as target, a
    ''' section with points on the right only numbers its own codes and not those of the sections
    ''' before it.
    ''' </summary>
    <Fact>
    Public Sub LasSeccionesIspolConLineaEnBlancoSeConviertenYNumeranSoloSusPuntos()
        Dim raiz As String = Carpeta()
        File.WriteAllText(Path.Combine(raiz, "eje.ras"), "0.000 100.000 0.000 100.000 0.000 100.000 0.000 0.000" & vbCrLf & "550.000 111.000 550.000 111.000 550.000 111.000 2.000 0.000")
        File.WriteAllText(Path.Combine(raiz, "eje.sc1"), "100.000 -4.000 100.000 1.00 0.000 100.100 1.00 4.000 100.000 1.00" & vbCrLf & "200.000 2.000 100.000 1.00 4.000 100.000 1.00" & vbCrLf & vbCrLf)
        For Each fin As String In {"MDT", "CLIP"}
            mensajes.Clear()
            Convierte("ISPOL", fin, "", Path.Combine(raiz, "eje.ras"), Path.Combine(raiz, "eje.sc1"), Sub(f) vcadena4 = "igual")
            Assert.Equal(leeretiqueta("conver_ejes", "frase100"), mensajes.Last())
        Next
        Assert.Equal(7, File.ReadAllLines(Path.Combine(raiz, "eje.tra")).Count(Function(l) l.Trim() <> ""))
        ' CLIP codes, points from right to left: numbered per section and side.
        Dim codigos = File.ReadAllLines(Path.Combine(raiz, "eje.trv")).Select(Function(l) l.Split(","c)).Where(Function(c) c.Length = 3 AndAlso c(2).Trim() <> "")
        Assert.Equal({"1.0001", "1.0000", "1.0000", "1.0000", "1.0001"}, codigos.Select(Function(c) c(2).Trim()))
    End Sub

    ''' <summary>
    ''' An MDT or PROTOPO profile whose last vertex is written without kv and length reads as the
    ''' same profile: that vertex does not take them from the line before it.
    ''' </summary>
    <Fact>
    Public Sub UnVerticeSinKvNiLongitudNoLosTomaDelAnterior()
        For Each caso As String() In {({"MDT", "ras", "0.000 100.000 0.000 0.000 0.000" & vbCrLf & "150.000 103.000 -2000.000 60.000 0.000" & vbCrLf & "550.000 111.000", " 0.000 0.000 0.000"}),
                                      ({"PROTOPO", "dat", "1 0.000 100.000 2.000000 0.000 0.000" & vbCrLf & "2 150.000 103.000 2.000000 60.000 -2400.000" & vbCrLf & "3 550.000 101.000 -0.500000", " 0.000 0.000"})}
            Dim entera As String = Carpeta(), corta As String = Carpeta()
            File.WriteAllText(Path.Combine(entera, "eje." & caso(1)), caso(2) & caso(3))
            File.WriteAllText(Path.Combine(corta, "eje." & caso(1)), caso(2))
            For Each sub1 As String In {entera, corta}
                Convierte(caso(0), "DATACONVERT", "", Path.Combine(sub1, "eje." & caso(1)))
            Next
            Assert.Equal(3, Numeros(Path.Combine(corta, "eje.maz")).Count)
            Assert.Equal(File.ReadAllLines(Path.Combine(entera, "eje.maz")), File.ReadAllLines(Path.Combine(corta, "eje.maz")))
        Next
    End Sub

    ''' Sections with an empty line between two of them leave as LandXML all five, one CrossSect
    ''' each.
    ''' </summary>
    <Fact>
    Public Sub LasSeccionesConUnaLineaVaciaSalenTodasEnLandxml()
        Dim raiz As String = Carpeta()
        File.WriteAllText(Path.Combine(raiz, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(raiz, "eje.maz"), Alzado)
        File.WriteAllText(Path.Combine(raiz, "eje.mse"), Secciones.Replace(vbCrLf & "300.000", vbCrLf & vbCrLf & "300.000"))
        Convierte("DATACONVERT", "LANDXML", Path.Combine(raiz, "eje.mpl"), Path.Combine(raiz, "eje.maz"), Path.Combine(raiz, "eje.mse"))
        Dim ns As XNamespace = "http://www.landxml.org/schema/LandXML-1.0"
        Assert.Equal({100.0, 200, 300, 400, 500}, XDocument.Load(Path.Combine(raiz, "eje.xml")).Descendants(ns + "CrossSect").Select(Function(c) Val(c.@sta)))
    End Sub

    ''' <summary>A section's first point without a code leaves as CLIP without one.</summary>
    <Fact>
    Public Sub UnPrimerPuntoSinCodigoSaleSinCodigoEnClip()
        Dim raiz As String = Carpeta()
        File.WriteAllText(Path.Combine(raiz, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(raiz, "eje.maz"), Alzado)
        File.WriteAllText(Path.Combine(raiz, "eje.mse"), Secciones.Replace("   -4.000 100.000 C1", "   -4.000 100.000"))
        Convierte("DATACONVERT", "CLIP", Path.Combine(raiz, "eje.mpl"), Path.Combine(raiz, "eje.maz"), Path.Combine(raiz, "eje.mse"))
        Dim codigos = File.ReadAllLines(Path.Combine(raiz, "eje.trv")).Select(Function(l) l.Split(","c)).Where(Function(c) c.Length = 3).Select(Function(c) c(2).Trim())
        Assert.Equal(Enumerable.Range(0, 5).SelectMany(Function(k) {"", "C0", "C1"}), codigos)
    End Sub

    ''' <summary>
    ''' A section with its points on one side only, kept as it is when the check asks, still
    ''' leaves as LandXML with the others.
    ''' </summary>
    <Fact>
    Public Sub UnaSeccionDeUnSoloLadoQueSeDejaComoEstaSaleEnLandxml()
        Dim raiz As String = Carpeta()
        File.WriteAllText(Path.Combine(raiz, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(raiz, "eje.maz"), Alzado)
        File.WriteAllText(Path.Combine(raiz, "eje.mse"), Secciones.Replace("300.000 0.000 3" & vbCrLf & "   -4.000 100.000 C1" & vbCrLf & "   0.000 100.100 C0", "300.000 0.000 2" & vbCrLf & "   2.000 100.050 C0"))
        ' The user keeps the one-sided section as it is (second option).
        Dim aviso = Data_Convert.My.MyProject.Forms.Formerrores_sec
        Dim deja As EventHandler = Sub()
                                       If Not aviso.Visible Then Return
                                       aviso.opcion2.Checked = True
                                       aviso.continuar.PerformClick()
                                   End Sub
        AddHandler aviso.VisibleChanged, deja
        Try
            Convierte("DATACONVERT", "LANDXML", Path.Combine(raiz, "eje.mpl"), Path.Combine(raiz, "eje.maz"), Path.Combine(raiz, "eje.mse"))
        Finally
            RemoveHandler aviso.VisibleChanged, deja
        End Try
        Dim ns As XNamespace = "http://www.landxml.org/schema/LandXML-1.0"
        Assert.Equal({100.0, 200, 300, 400, 500}, XDocument.Load(Path.Combine(raiz, "eje.xml")).Descendants(ns + "CrossSect").Select(Function(c) Val(c.@sta)))
    End Sub

    ''' <summary>
    ''' Sections whose last one counts more points than follow it: the check that fails on them is
    ''' reported and the conversion stops, as it says.
    ''' </summary>
    <Fact>
    Public Sub UnaSeccionConMasPuntosDeLosQueTieneParaLaConversion()
        Dim raiz As String = Carpeta()
        File.WriteAllText(Path.Combine(raiz, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(raiz, "eje.maz"), Alzado)
        File.WriteAllText(Path.Combine(raiz, "eje.mse"), Secciones.Replace("500.000 0.000 3", "500.000 0.000 4"))
        ' No section working file left by an earlier conversion: its records would lie past these.
        File.Delete(Path.Combine(Application.StartupPath, "intermedio.mse"))
        mensajes.Clear()
        Convierte("DATACONVERT", "LANDXML", Path.Combine(raiz, "eje.mpl"), Path.Combine(raiz, "eje.maz"), Path.Combine(raiz, "eje.mse"))
        Assert.Contains(leeretiqueta("conver_ejes", "frase7"), mensajes)
        Assert.DoesNotContain(leeretiqueta("conver_ejes", "frase100"), mensajes)
        Assert.False(File.Exists(Path.Combine(raiz, "eje.xml")))
    End Sub

    ''' <summary>
    ''' A profile converted alone from a file that cannot be read, by the MXROAD reader and by the
    ''' readers built like it, is reported, and nothing is written.
    ''' </summary>
    <Fact>
    Public Sub UnAlzadoSoloQueNoSePuedeLeerSeAvisaYNoSeConvierte()
        For Each caso As String() In {New String() {"MXROAD", "eje.txt"}, New String() {"MDT", "eje.ras"}, New String() {"HTRAZADO", "eje_al.sal"}, New String() {"ISPOL", "eje.ras"}, New String() {"CLIP", "eje.alz"}}
            Dim raiz As String = Carpeta()
            mensajes.Clear()
            Convierte(caso(0), "DATACONVERT", "", Path.Combine(raiz, caso(1)))
            Assert.Contains(mensajes, Function(m) m.Contains(caso(1)))
            Assert.DoesNotContain(leeretiqueta("conver_ejes", "frase100"), mensajes)
            Assert.Empty(Directory.GetFiles(raiz))
        Next
    End Sub

    ''' <summary>
    ''' A plan whose first line lacks its header (PROTOPO, CLIP), and a plan or profile of one point
    ''' (PROTOPO, MXROAD), is reported and nothing is converted: no end-of-conversion message, no
    ''' file written beside it, and the file read is not left open.
    ''' </summary>
    <Fact>
    Public Sub UnFicheroSinCabeceraODeUnPuntoSeAvisaYNoQuedaAbierto()
        Dim punto As String = "0.000 1000.000000 2000.000000 50.0000000000 0.000 0.000"
        For Each caso As String() In {New String() {"PROTOPO", "eje.plt", "EJE PLANTA" & vbCrLf & punto}, New String() {"CLIP", "eje.plt", "EJE PLANTA" & vbCrLf & punto},
                                      New String() {"PROTOPO", "eje.plt", "*PLT1" & vbCrLf & "EJE PLANTA" & vbCrLf & punto},
                                      New String() {"MXROAD", "eje.txt", "10 1000.000000 2000.000000 1.000 0.000 50.0000000000 0.000 0 0 ST 0"},
                                      New String() {"PROTOPO", "eje.per", "1 0.000 100.000 0.000 0.000 0.000"},
                                      New String() {"MXROAD", "eje.alz", String.Join("", {"1", "0", "0", "100.000", "0.000", "0.000000", "0.000", "0", "IP"}.Select(Function(c) c.PadLeft(12))).Trim()}}
            Dim raiz As String = Carpeta(), fichero As String = Path.Combine(raiz, caso(1)), planta As Boolean = Not {"eje.per", "eje.alz"}.Contains(caso(1))
            File.WriteAllText(fichero, caso(2))
            mensajes.Clear()
            Convierte(caso(0), "DATACONVERT", If(planta, fichero, ""), If(planta, "", fichero), antes:=Sub(f) f.Checkalzado.Checked = Not planta)
            Assert.NotEmpty(mensajes)
            Assert.DoesNotContain(leeretiqueta("conver_ejes", "frase100"), mensajes)
            Assert.Equal({fichero}, Directory.GetFiles(raiz))
            File.Open(fichero, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Opens the graphics utility from the main menu's icons as a user does, set to axes in the
    ''' given format, and runs trabajo on it, the program's messages noted and accepted meanwhile.
    ''' The format is left at DATACONVERT: it is shared with axis conversion.
    ''' </summary>
    Private Shared Sub Graficos(formato As String, trabajo As Action(Of formrepregraf))
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   Dim m = Application.OpenForms.OfType(Of Formmsgbox)().FirstOrDefault(Function(x) x.Visible)
                                   If m IsNot Nothing Then mensajes.Add(m.texto.Text) : m.boton1.PerformClick()
                               End Sub
        mensajes.Clear()
        reloj.Start()
        Try
            Programa.Arrancar()
            UtilitiesGraphicsTests.Graficos(
                Sub(r)
                    r.opcionejes.Checked = True
                    r.formatoeje.SelectedItem = formato
                    Try
                        trabajo(r)
                    Finally
                        r.formatoeje.SelectedItem = "DATACONVERT"
                    End Try
                End Sub)
        Finally
            reloj.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' An empty profile drawn from the graphics utility, by the reader of each format named: the
    ''' reader reports it and tells the graphic, which gives its notice of a file it cannot draw
    ''' (the key named).
    ''' </summary>
    <Fact>
    Public Sub UnAlzadoVacioSeAvisaEnSuGrafico()
        For Each caso As String() In {New String() {"CLIP", "eje.alz", "frase16"}, New String() {"MDT", "eje.ras", "frase18"},
                                      New String() {"ISPOL", "eje.ras", "frase18"}, New String() {"CARTOMAP", "eje.txt", "frase18"},
                                      New String() {"HTRAZADO", "eje.sal", "frase18"}, New String() {"PROTOPO", "eje.per", "frase18"},
                                      New String() {"SIERRASOFT", "eje.gdx", "frase18"}, New String() {"GEODIMETER CU-ROAD 3D", "eje#2", "frase18"},
                                      New String() {"SPECTRA PRECISION FOCUS2", "eje.txt", "frase18"}}
            Dim fichero As String = Path.Combine(Carpeta(), caso(1))
            File.WriteAllText(fichero, "")
            ' Not as a failed import in an editor may leave it.
            finalizar = False
            Graficos(caso(0),
                Sub(r)
                    nomalzado2tot = fichero
                    r.Checkal.Checked = True
                    r.nomalzado2.Text = ""
                    r.nomalzado2.Text = caso(1)
                    Pulsa(r.graficalza2)
                    Application.DoEvents()
                    For Each ventana In Application.OpenForms.OfType(Of Formgraficalza)().ToArray()
                        Pulsa(ventana.SalirToolStripMenuItem)
                    Next
                    Application.DoEvents()
                End Sub)
            Assert.Contains(leeretiqueta("grafic_alzado", caso(2)), mensajes)
        Next
    End Sub

    ''' <summary>
    ''' An empty plan drawn from the graphics utility, by the reader of each format named: the
    ''' reader reports it and the plan graphic closes, instead of staying open with nothing read.
    ''' </summary>
    <Fact>
    Public Sub UnaPlantaVaciaSeAvisaYSuGraficoSeCierra()
        For Each caso As String() In {New String() {"PROTOPO", "eje.plt"}, New String() {"MDT", "eje.eje"},
                                      New String() {"CLIP", "eje.plt"}, New String() {"ISPOL", "eje.ali"},
                                      New String() {"CARTOMAP", "eje.txt"}, New String() {"HTRAZADO", "eje.sal"},
                                      New String() {"SIERRASOFT", "eje.gdx"}, New String() {"GEODIMETER CU-ROAD 3D", "eje#1"}}
            Dim fichero As String = Path.Combine(Carpeta(), caso(1))
            File.WriteAllText(fichero, "")
            Graficos(caso(0),
                Sub(r)
                    nomplanta2tot = fichero
                    r.Checkpl.Checked = True
                    r.nomplanta2.Text = ""
                    r.nomplanta2.Text = caso(1)
                    Pulsa(r.graficplan2)
                    Application.DoEvents()
                End Sub)
            Assert.Empty(Application.OpenForms.OfType(Of formgraficplan)())
            Assert.NotEmpty(mensajes)
        Next
    End Sub

    ''' <summary>
    ''' An MXROAD plan turning left from a circle of radius 600 through a clothoid of 50 m into one
    ''' of radius 300 leaves as DATACONVERT with that clothoid's parameter, √(50 · 600).
    ''' </summary>
    <Fact>
    Public Sub UnaClotoideMxroadEntreDosCirculosAIzquierdaTomaSuParametro()
        Dim raiz As String = Carpeta()
        File.WriteAllLines(Path.Combine(raiz, "eje.txt"), {
            "10 1000.000000 2000.000000 1.000 0.000 50.0000000000 0.000 0 0 ST 0",
            "10 1070.710678 2070.710678 1.000 100.000 50.0000000000 -600.000 0 0 PC 0",
            "10 1110.946856 2115.185963 1.000 160.000 43.6338022763 0.000 0 0 CS 0",
            "10 1140.378496 2155.565425 1.000 210.000 35.6760551217 -300.000 0 0 PC 0",
            "10 1159.321059 2190.762163 1.000 250.000 27.1877914902 0.000 0 0 ST 0"})
        Convierte("MXROAD", "DATACONVERT", Path.Combine(raiz, "eje.txt"), "", "", Sub(f) f.Checkalzado.Checked = False)
        Dim clotoide = Numeros(Path.Combine(raiz, "eje.mpl"))(3)
        Assert.Equal({160, -300, Math.Round(Math.Sqrt(50 * 600), 3)}, {clotoide(0), clotoide(5), clotoide(6)}.Select(Function(v) Math.Round(v, 3)))
    End Sub

    ''' <summary>
    ''' MXROAD sections on a profile whose first grade is level take their elevation from it.
    ''' </summary>
    <Fact>
    Public Sub LasSeccionesMxroadEnUnAlzadoQueEmpiezaLlanoTomanSuCota()
        Dim raiz As String = Carpeta()
        Dim vertice = Function(campos As String()) String.Join("", campos.Select(Function(c) c.PadLeft(12))).Trim()
        File.WriteAllLines(Path.Combine(raiz, "eje.alz"), {
            vertice({"1", "0", "0", "100.000", "0.000", "0.000000", "0.000", "0", "IP"}),
            vertice({"2", "0", "0", "100.000", "250.000", "0.000000", "0.000", "0", "IP"})})
        Dim secciones As New List(Of String) From {"1", "2", "3", "4", "5", "6", "7"}
        For Each estacion As String In {"100.000", "200.000"}
            secciones.AddRange({"D 0 0 3", "P.K. " & estacion, "1 0 0 99.900 -4.000 C1", "2 0 0 100.000 0.000 C0", "3 0 0 99.900 4.000 C1"})
        Next
        File.WriteAllLines(Path.Combine(raiz, "eje.sec"), secciones)
        Convierte("MXROAD", "DATACONVERT", "", Path.Combine(raiz, "eje.alz"), Path.Combine(raiz, "eje.sec"))
        Dim filas = File.ReadAllLines(Path.Combine(raiz, "eje.mse")).Select(Function(l) l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).Where(Function(c) c.Length = 3 AndAlso c(2) = "3").ToList()
        Assert.Equal({100.0, 200}, filas.Select(Function(c) Val(c(0))))
        Assert.Equal({100.0, 100}, filas.Select(Function(c) Val(c(1))))
    End Sub

    ''' <summary>
    ''' An MXROAD profile line without a vertex code, after a vertex coded VX, does not take that
    ''' code: no vertical curve is made of the two, and every vertex leaves as it was read.
    ''' </summary>
    <Fact>
    Public Sub UnVerticeMxroadSinCodigoNoTomaElDelAnterior()
        Dim raiz As String = Carpeta()
        Dim vertice = Function(campos As String()) String.Join("", campos.Select(Function(c) c.PadLeft(14))).Trim()
        File.WriteAllLines(Path.Combine(raiz, "eje.alz"), {
            vertice({"1", "0", "0", "100.000", "0.000", "0.030000", "0.000", "0", "IP"}),
            vertice({"2", "0", "0", "103.000", "100.000", "-0.010000", "0.000", "0", "VX"}),
            vertice({"3", "0", "0", "102.000", "200.000", "0.020000", "0.000", "0"}),
            vertice({"4", "0", "0", "104.000", "300.000", "0.000000", "0.000", "0", "IP"})})
        Convierte("MXROAD", "DATACONVERT", "", Path.Combine(raiz, "eje.alz"))
        Assert.Equal({0.0, 100, 200, 300}, Numeros(Path.Combine(raiz, "eje.maz")).Select(Function(c) c(0)))
    End Sub

    ''' <summary>
    ''' Sections with a point at elevation 8888, the value the readers leave out, leave with that
    ''' point's station counting only the points it keeps, so the next station still reads as one:
    ''' from MXROAD to DATACONVERT, and from DATACONVERT to LandXML with every station.
    ''' </summary>
    <Fact>
    Public Sub UnPuntoDeSeccionACota8888SaleDeLaCuentaDeSuSeccion()
        Dim raiz As String = Carpeta()
        Dim vertice = Function(campos As String()) String.Join("", campos.Select(Function(c) c.PadLeft(12))).Trim()
        File.WriteAllLines(Path.Combine(raiz, "eje.alz"), {
            vertice({"1", "0", "0", "100.000", "0.000", "0.000000", "0.000", "0", "IP"}),
            vertice({"2", "0", "0", "100.000", "250.000", "0.000000", "0.000", "0", "IP"})})
        Dim secciones As New List(Of String) From {"1", "2", "3", "4", "5", "6", "7"}
        For Each estacion As String In {"100.000", "200.000"}
            secciones.AddRange({"D 0 0 3", "P.K. " & estacion, "1 0 0 99.900 -4.000 C1", "2 0 0 " & If(estacion = "100.000", "8888.000", "100.000") & " 0.000 C0", "3 0 0 99.900 4.000 C1"})
        Next
        File.WriteAllLines(Path.Combine(raiz, "eje.sec"), secciones)
        Convierte("MXROAD", "DATACONVERT", "", Path.Combine(raiz, "eje.alz"), Path.Combine(raiz, "eje.sec"))
        Dim filas = File.ReadAllLines(Path.Combine(raiz, "eje.mse")).Select(Function(l) l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).Where(Function(c) c.Length = 3)
        ' A station line ends in its point count, a point line in its code; the section check puts a
        ' centre point (code C) in the station that lost its own.
        Assert.Equal({"100 3", "-4 C1", "0 C", "4 C1", "200 3", "-4 C1", "0 C0", "4 C1"}, filas.Select(Function(c) Val(c(0)) & " " & c(2)))

        Dim dc As String = Carpeta()
        File.WriteAllText(Path.Combine(dc, "eje.mpl"), Planta)
        File.WriteAllText(Path.Combine(dc, "eje.maz"), Alzado)
        File.WriteAllText(Path.Combine(dc, "eje.mse"), AxisConversionTests.Secciones.Replace("100.000 0.000 3" & vbCrLf & "   -4.000 100.000 C1" & vbCrLf & "   0.000 100.100", "100.000 0.000 3" & vbCrLf & "   -4.000 100.000 C1" & vbCrLf & "   0.000 8888.000"))
        Convierte("DATACONVERT", "LANDXML", Path.Combine(dc, "eje.mpl"), Path.Combine(dc, "eje.maz"), Path.Combine(dc, "eje.mse"))
        Dim ns As XNamespace = "http://www.landxml.org/schema/LandXML-1.0"
        Assert.Equal({100.0, 200, 300, 400, 500}, XDocument.Load(Path.Combine(dc, "eje.xml")).Descendants(ns + "CrossSect").Select(Function(c) Val(c.@sta)))
    End Sub

    ''' A plan that opens with an arc, and whose file ends with a blank line, leaves as SPECTRA
    ''' PRECISION FOCUS2 whole: the short straight put in front of it does not push the last
    ''' element out.
    ''' </summary>
    <Fact>
    Public Sub UnaPlantaQueEmpiezaEnArcoSaleEnFocus2ConTodosSusElementos()
        Dim raiz As String = Carpeta()
        Dim lineas = Planta.Split({vbCrLf}, StringSplitOptions.None).ToList()
        lineas(1) = "p.i   150.000000    1107.482310    2104.539319  57.9577471546       0.000000        0.00000       0.000000"
        lineas.RemoveRange(2, 2)
        File.WriteAllText(Path.Combine(raiz, "eje.mpl"), String.Join(vbCrLf, lineas) & vbCrLf & vbCrLf)
        File.WriteAllText(Path.Combine(raiz, "eje.maz"), Alzado)
        Convierte("DATACONVERT", "SPECTRA PRECISION FOCUS2", Path.Combine(raiz, "eje.mpl"), Path.Combine(raiz, "eje.maz"))
        Assert.Equal({"START", "STRAIGHT", "ARC", "SPIRAL", "STRAIGHT", "ARC", "STRAIGHT"},
                     File.ReadAllLines(Path.Combine(raiz, "eje.hf2")).Select(Function(l) l.Split(" "c)(0)))
        ' As HTRAZADO, too, the blank line is skipped.
        Convierte("DATACONVERT", "HTRAZADO", Path.Combine(raiz, "eje.mpl"), Path.Combine(raiz, "eje.maz"))
        Assert.Equal({"CIRC.", "CLOT.", "RECTA", "CIRC.", "RECTA", "RECTA"}, File.ReadAllLines(Path.Combine(raiz, "eje_pl.sal")).Select(Function(l) l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).Where(Function(c) c.Length = 8).Select(Function(c) c(1)))
    End Sub

    ''' <summary>
    ''' A plan that ends in a clothoid leaves as SPECTRA PRECISION FOCUS2 whole: the end point
    ''' (p.f) is not taken for a straight after the clothoid.
    ''' </summary>
    <Fact>
    Public Sub UnaPlantaQueAcabaEnClotoideSaleEnFocus2()
        Dim raiz As String = Carpeta()
        Dim lineas = Planta.Split({vbCrLf}, StringSplitOptions.None).Take(4).ToList()
        lineas.Add("p.f   150.000000    1107.482310    2104.539319  57.9577471546       0.000000        0.00000       0.000000")
        File.WriteAllText(Path.Combine(raiz, "eje.mpl"), String.Join(vbCrLf, lineas))
        File.WriteAllText(Path.Combine(raiz, "eje.maz"), Alzado)
        mensajes.Clear()
        Convierte("DATACONVERT", "SPECTRA PRECISION FOCUS2", Path.Combine(raiz, "eje.mpl"), Path.Combine(raiz, "eje.maz"))
        Assert.DoesNotContain(leeretiqueta("conver_ejes", "frase92"), mensajes)
        Assert.Equal({"START", "STRAIGHT", "SPIRAL"},
                     File.ReadAllLines(Path.Combine(raiz, "eje.hf2")).Select(Function(l) l.Split(" "c)(0)))
    End Sub

    ''' <summary>
    ''' A Geodimeter 3D profile of two points, a curve and two points leaves as DATACONVERT whole,
    ''' with the grade before the curve.
    ''' </summary>
    <Fact>
    Public Sub UnAlzadoGeodimeter3DSaleEnteroConSuRasanteAntesDelAcuerdo()
        Dim raiz As String = Carpeta()
        File.WriteAllLines(Path.Combine(raiz, "perfil#2"), {"15=perfil", "80=0", "39=100", "80=100", "39=102", "80=200", "39=104", "84=0.0001", "80=300", "39=104", "80=400", "39=104", "80=500", "39=106"})
        Convierte("GEODIMETER CU-ROAD 3D", "DATACONVERT", "", Path.Combine(raiz, "perfil#2"))
        Dim filas = Numeros(Path.Combine(raiz, "perfil#2.maz"))
        Assert.Equal({0.0, 100, 250, 400, 500}, filas.Select(Function(c) c(0)))
        Assert.Equal(2, filas(1)(5), 4)
    End Sub

    ''' <summary>
    ''' ISPOL sections of the chosen set, named with a space, leave as MDT without a section at
    ''' chainage 0 made of the set's name line.
    ''' </summary>
    <Fact>
    Public Sub LasSeccionesIspolDeUnConjuntoConEspacioSalenSinSuNombre()
        Dim raiz As String = Carpeta()
        File.WriteAllText(Path.Combine(raiz, "eje.ras"), "0.000 100.000 0.000 100.000 0.000 100.000 0.000 0.000" & vbCrLf & "550.000 111.000 550.000 111.000 550.000 111.000 2.000 0.000")
        File.WriteAllText(Path.Combine(raiz, "eje.sc1"), "EJE 1" & vbCrLf & "100.000 -4.000 100.000 1.00 4.000 100.000 1.00" & vbCrLf & "EJE 2" & vbCrLf & "200.000 2.000 100.000 1.00")
        Convierte("ISPOL", "MDT", "", Path.Combine(raiz, "eje.ras"), Path.Combine(raiz, "eje.sc1"),
                  Sub(f)
                      vcadena1 = "EJE 1" : vcadena4 = "igual"
                  End Sub)
        Assert.Equal({100.0, 100}, Numeros(Path.Combine(raiz, "eje.tra")).Select(Function(c) c(0)))
    End Sub

    ''' <summary>
    ''' A Trimble RXL section whose sides start 3.5 m each side of the axis leaves as DATACONVERT
    ''' with the right side's first point too, and its header counts it.
    ''' </summary>
    <Fact>
    Public Sub UnaSeccionRxlConLadosQueEmpiezanApartadosSaleEntera()
        Dim raiz As String = Carpeta()
        Dim lineas As New List(Of String) From {"<TrimbleRoad>", "<VerticalAlignment>"}
        For Each estacion In {"0", "100"}
            lineas.AddRange({"<VerticalPoint>", "<Point>", "<IntersectionPoint>", "<Station>" & estacion & "</Station>", "<Elevation>100</Elevation>", "</IntersectionPoint>", "</VerticalPoint>"})
        Next
        lineas.AddRange({"</VerticalAlignment>", "<TemplatePositioning>", "<ApplyTemplates>", "<Station>50</Station>", "<LeftSide>", "<Type>T</Type>", "<Name>0010XI</Name>", "</LeftSide>",
                         "<RightSide>", "<Type>T</Type>", "<Name>0020XD</Name>", "</RightSide>", "</ApplyTemplates>", "</TemplatePositioning>"})
        For Each lado In {"0010XI", "0020XD"}
            lineas.AddRange({"<TemplateRecord>", "<Name>" & lado & "</Name>"})
            For Each tramo In {"3.5 -0.07", "2 -1"}
                lineas.AddRange({"<DistanceAndVerticalDistance>", "<HorizontalDistance>" & tramo.Split(" "c)(0) & "</HorizontalDistance>", "<VerticalDistance>" & tramo.Split(" "c)(1) & "</VerticalDistance>", "</DistanceAndVerticalDistance>"})
            Next
            lineas.Add("</TemplateRecord>")
        Next
        lineas.Add("</TrimbleRoad>")
        File.WriteAllLines(Path.Combine(raiz, "via.rxl"), lineas)
        Convierte("TRIMBLE ROADS (RXL)", "DATACONVERT", "", Path.Combine(raiz, "via.rxl"), Path.Combine(raiz, "via.rxl"), Sub(f) f.nomEjeUnic.Text = "via.rxl")
        Dim filas = File.ReadAllLines(Path.Combine(raiz, "via.mse")).Select(Function(l) l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).Where(Function(c) c.Length > 0).ToList()
        Assert.Equal("5", filas(0)(2))
        Assert.Equal({-5.5, -3.5, 0, 3.5, 5.5}, filas.Skip(1).Select(Function(c) Val(c(0))))
    End Sub
End Class
