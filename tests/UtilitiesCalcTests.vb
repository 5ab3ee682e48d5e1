Imports System.IO
Imports System.Reflection

''' <summary>
''' Utilities I (Form3iconos): geodesic calculation (FormCalculaGeodesica), topographic calculation
''' of a field book (FormCalTop), raw data (FormDatosCDCI) and RINEX conversion (FormRinex with the
''' converter's stand-in). Items of the type lists are chosen by position (frase20 geocentric,
''' frase19 geodetic, frase18 projected), so the tests do not depend on the language file.
''' </summary>
Public Class UtilitiesCalcTests

    ' Station E1 and two readings to the east and to the south, 100 gon apart, level sights.
    Private Const Libreta As String =
        "<JOBFile><FieldBook>" & vbLf &
        "<UnitsRecord ID=""1"">" & vbLf & "<DistanceUnits>Metres</DistanceUnits>" & vbLf & "<PressureUnits>MilliBar</PressureUnits>" & vbLf & "</UnitsRecord>" & vbLf &
        "<PointRecord ID=""2"">" & vbLf & "<Name>E1</Name>" & vbLf & "<Classification>Control</Classification>" & vbLf &
        "<Grid>" & vbLf & "<North>4427757.219</North>" & vbLf & "<East>500000.000</East>" & vbLf & "<Elevation>650.000</Elevation>" & vbLf & "</Grid>" & vbLf & "</PointRecord>" & vbLf &
        "<StationRecord ID=""3"">" & vbLf & "<StationName>E1</StationName>" & vbLf & "<TheodoliteHeight>1.500</TheodoliteHeight>" & vbLf & "</StationRecord>" & vbLf &
        "<TargetRecord ID=""4"">" & vbLf & "<PrismConstant>0</PrismConstant>" & vbLf & "<TargetHeight>1.500</TargetHeight>" & vbLf & "</TargetRecord>" & vbLf &
        "<PointRecord ID=""5"">" & vbLf & "<Name>P1</Name>" & vbLf & "<Code>PT</Code>" & vbLf & "<Classification>Normal</Classification>" & vbLf &
        "<Circle>" & vbLf & "<HorizontalCircle>90</HorizontalCircle>" & vbLf & "<VerticalCircle>90</VerticalCircle>" & vbLf & "<EDMDistance>100.000</EDMDistance>" & vbLf & "</Circle>" & vbLf &
        "<Pressure>1013.25</Pressure>" & vbLf & "<Temperature>20</Temperature>" & vbLf & "</PointRecord>" & vbLf &
        "<PointRecord ID=""6"">" & vbLf & "<Name>P2</Name>" & vbLf & "<Code>PT</Code>" & vbLf & "<Classification>Normal</Classification>" & vbLf &
        "<Circle>" & vbLf & "<HorizontalCircle>180</HorizontalCircle>" & vbLf & "<VerticalCircle>90</VerticalCircle>" & vbLf & "<EDMDistance>50.000</EDMDistance>" & vbLf & "</Circle>" & vbLf &
        "<Pressure>1013.25</Pressure>" & vbLf & "<Temperature>20</Temperature>" & vbLf & "</PointRecord>" & vbLf &
        "</FieldBook></JOBFile>" & vbLf

    Private mensajes As New List(Of String)

    ''' <summary>
    ''' Answers the program's modal dialogs while a test runs: each message (Formmsgbox) is noted
    ''' and accepted; the RINEX parameters and the converter's folder are filled in and accepted.
    ''' </summary>
    Private Function Contestador(Optional ByVal carpetaConvertidor As String = "") As Timer
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If Not f.Visible Then Continue For
                                       If TypeOf f Is Formmsgbox Then
                                           mensajes.Add(DirectCast(f, Formmsgbox).texto.Text)
                                           DirectCast(f, Formmsgbox).boton1.PerformClick()
                                           Exit For
                                       ElseIf TypeOf f Is FormparamRinex Then
                                           DirectCast(f, FormparamRinex).textObserver.Text = "Topografo"
                                           DirectCast(f, FormparamRinex).aceptar.PerformClick()
                                           Exit For
                                       ElseIf TypeOf f Is FormSelec_Path Then
                                           DirectCast(f, FormSelec_Path).textcarpeta.Text = carpetaConvertidor
                                           DirectCast(f, FormSelec_Path).aceptar.PerformClick()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        reloj.Start()
        Return reloj
    End Function

    ' The file dialogs cannot be answered here: the file a dialog would return is put where the
    ' form keeps it, and the form's own routine that follows the dialog is run.
    Private Shared Sub Privado(ByVal o As Object, ByVal nombre As String, ByVal valor As Object)
        o.GetType().GetField(nombre, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(o, valor)
    End Sub
    Private Shared Sub Ejecuta(ByVal o As Object, ByVal nombre As String)
        o.GetType().GetMethod(nombre, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the geodesic calculation as a user does, from the icons of the main menu and of
    ''' Utilities (the form is then a modal dialog), does the job on it and leaves with its Salir
    ''' and the menu's return.
    ''' </summary>
    Private Shared Sub Geodesica(ByVal trabajo As Action(Of FormCalculaGeodesica))
        Programa.Arrancar()
        Utilidad(Of FormCalculaGeodesica)(Function(m) m.utilcalgeo,
            Sub(f)
                trabajo(f)
                Pulsa(f.salir)
            End Sub)
    End Sub

    ' Source and target coordinate types; the load may have restored the last ones used.
    Private Shared Sub Tipos(ByVal f As FormCalculaGeodesica, ByVal origen As Integer, ByVal destino As Integer)
        Dim nombres = f.Combo1.Items.Cast(Of Object)().ToArray()
        f.Combo1.SelectedIndex = -1
        f.Combo2.SelectedIndex = -1
        f.Combo1.SelectedItem = nombres(origen)
        f.Combo2.SelectedItem = nombres(destino)
    End Sub

    Private Shared Sub PuntoGeodesico(ByVal f As FormCalculaGeodesica, ByVal lon() As String, ByVal este As String, ByVal lat() As String, ByVal h As String)
        f.Combogrados1.SelectedIndex = 0
        f.textgradolon1.Text = lon(0) : f.textminlon1.Text = lon(1) : f.textseglon1.Text = lon(2) : f.comboLon1.Text = este
        f.textgradolat1.Text = lat(0) : f.textminlat1.Text = lat(1) : f.TextSeglat1.Text = lat(2) : f.comboLat1.Text = "N"
        f.TextHelip1.Text = h
    End Sub

    ''' <summary>
    ''' The Ordnance Survey's worked example (A guide to coordinate systems in Great Britain): 52°39'27.2531"N
    ''' 1°43'4.5177"E on Airy 1830 is E 651409.903, N 313177.270 on the National Grid; and back.
    ''' Then, geodetic to geocentric on the ellipsoid the form offers for it, Internacional 1924:
    ''' X 3875489.011, Y 116235.124, Z 5047619.757 (on Airy 1830, the country's, it would be
    ''' 3874923.874, 116218.175, 5047148.570; worked out apart from the program); and back.
    ''' </summary>
    <Fact>
    Public Sub Geodesica_geograficas_a_proyectadas_y_vuelta_en_un_mismo_datum()
        Geodesica(Sub(f)
                      f.CheckDatum.Checked = False
                      f.ComboPais.SelectedItem = "Reino Unido"
                      Tipos(f, 1, 2)
                      Assert.Equal("Airy 1830", f.ComboElipso2.Text)
                      PuntoGeodesico(f, {"1", "43", "4.5177"}, "E", {"52", "39", "27.2531"}, "0")
                      f.calcula_Iz_De.PerformClick()
                      Assert.Equal("651409.903", f.textX2p.Text)
                      Assert.Equal("313177.270", f.textY2p.Text)

                      PuntoGeodesico(f, {"", "", ""}, "E", {"", "", ""}, "")
                      f.calcula_De_Iz.PerformClick()
                      Assert.Equal({1.0, 43.0, 52.0, 39.0}, {Val(f.textgradolon1.Text), Val(f.textminlon1.Text), Val(f.textgradolat1.Text), Val(f.textminlat1.Text)})
                      Assert.InRange(Val(f.textseglon1.Text), 4.5176, 4.5178)
                      Assert.InRange(Val(f.TextSeglat1.Text), 27.253, 27.2532)

                      Tipos(f, 1, 0)
                      Dim elipsoide = {f.ComboElipso1, f.ComboElipso2}.Single(Function(c) c.Enabled)
                      elipsoide.SelectedItem = "Internacional 1924"
                      PuntoGeodesico(f, {"1", "43", "4.5177"}, "E", {"52", "39", "27.2531"}, "0")
                      f.calcula_Iz_De.PerformClick()
                      Assert.Equal({"3875489.011", "116235.124", "5047619.757"}, {f.TextXecef2.Text, f.TextYecef2.Text, f.TextZecef2.Text})

                      PuntoGeodesico(f, {"", "", ""}, "E", {"", "", ""}, "")
                      f.calcula_De_Iz.PerformClick()
                      Assert.Equal({1.0, 43.0, 52.0, 39.0}, {Val(f.textgradolon1.Text), Val(f.textminlon1.Text), Val(f.textgradolat1.Text), Val(f.textminlat1.Text)})
                      Assert.InRange(Val(f.textseglon1.Text), 4.5176, 4.5178)
                      Assert.InRange(Val(f.TextSeglat1.Text), 27.253, 27.2532)
                      Assert.InRange(Val(f.TextHelip1.Text), -0.001, 0.001)
                  End Sub)
    End Sub

    ''' <summary>
    ''' In English the geodetic type reads "Geodetic": the worked example's projected coordinates
    ''' still go back to geodetic ones.
    ''' </summary>
    <Fact>
    Public Sub Geodesica_en_ingles_de_proyectadas_a_geograficas()
        idioma = "ingles"
        Try
            Geodesica(Sub(f)
                          f.CheckDatum.Checked = False
                          f.ComboPais.SelectedItem = "Reino Unido"
                          Tipos(f, 1, 2)
                          PuntoGeodesico(f, {"1", "43", "4.5177"}, "E", {"52", "39", "27.2531"}, "0")
                          f.calcula_Iz_De.PerformClick()
                          PuntoGeodesico(f, {"", "", ""}, "E", {"", "", ""}, "")
                          f.calcula_De_Iz.PerformClick()
                          Assert.Equal({1.0, 43.0, 52.0, 39.0}, {Val(f.textgradolon1.Text), Val(f.textminlon1.Text), Val(f.textgradolat1.Text), Val(f.textminlat1.Text)})
                      End Sub)
        Finally
            idioma = "español"
        End Try
    End Sub

    ''' <summary>
    ''' With a datum change the WGS84 point goes through the geocentric shift of the row (ED50:
    ''' +87 +98 +121 m from WGS84) and the local ellipsoid: 40°N 3°W, h 0 is E 500102.379,
    ''' N 4427963.136, h -72.918 on ED50 zone 30 (worked out apart from the program).
    ''' </summary>
    <Fact>
    Public Sub Geodesica_cambio_de_datum_aplica_la_traslacion_del_datum()
        Geodesica(Sub(f)
                      f.CheckDatum.Checked = True
                      f.ComboPais.SelectedItem = "Europa"
                      f.ComboDatum.SelectedItem = "30/ED50"
                      f.ComboGeoide.SelectedIndex = 0
                      Tipos(f, 1, 2)
                      PuntoGeodesico(f, {"3", "0", "0"}, "W", {"40", "0", "0"}, "0")
                      f.calcula_Iz_De.PerformClick()
                      Assert.Equal("500102.379", f.textX2p.Text)
                      Assert.Equal("4427963.136", f.textY2p.Text)
                      Assert.Equal("-72.918", f.textZ2p.Text)
                  End Sub)
    End Sub

    ''' <summary>
    ''' Undulations come from the geoid grid beside the program (Geoides\EGM96.asc, 721 rows of 1441
    ''' values from 90°N and 0°E): with a grid of 50 m the orthometric height is h - 50. A missing
    ''' file is reported.
    ''' </summary>
    <Fact>
    Public Sub Geodesica_ondulacion_del_geoide_y_falta_del_fichero()
        Programa.Arrancar()
        Dim respuestas = Contestador()
        Dim carpeta = direccionbase & "/Geoides"
        Try
            Geodesica(Sub(f)
                          f.CheckDatum.Checked = True
                          f.ComboPais.SelectedItem = "Europa"
                          f.ComboDatum.SelectedItem = "30/ETRS89"
                          f.ComboGeoide.SelectedItem = "EGM96"
                          Tipos(f, 1, 2)
                          PuntoGeodesico(f, {"3", "0", "0"}, "W", {"40", "0", "0"}, "100")
                          f.calcula_Iz_De.PerformClick()
                          Assert.Contains("EGM96.asc", mensajes.Single())

                          Directory.CreateDirectory(carpeta)
                          Dim fila As String = String.Join(" ", Enumerable.Repeat("50.0", 1441))
                          File.WriteAllLines(carpeta & "/EGM96.asc", Enumerable.Repeat(fila, 202))
                          f.calcula_Iz_De.PerformClick()
                          Assert.Equal("50.000", f.textNN1g.Text)
                          Assert.Equal("50.000", f.textZelip1.Text)
                          Assert.Equal("500000.000", f.textX2p.Text)
                      End Sub)
        Finally
            If Directory.Exists(carpeta) Then Directory.Delete(carpeta, True)
            respuestas.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' From geocentric coordinates no earlier step gives the point's orthometric height: with a
    ''' grid of 50 m, WGS84 X 4886078.814, Y -256068.540, Z 4078049.851 (40°N 3°W, h 100 on
    ''' GRS80) is h 100 on ETRS89, undulation 50 and orthometric height 50 (not from a height an
    ''' earlier calculation left). The geoid is set back to none.
    ''' </summary>
    <Fact>
    Public Sub Geodesica_ondulacion_del_geoide_desde_geocentricas()
        Programa.Arrancar()
        Dim carpeta = direccionbase & "/Geoides"
        Try
            Directory.CreateDirectory(carpeta)
            Dim fila As String = String.Join(" ", Enumerable.Repeat("50.0", 1441))
            File.WriteAllLines(carpeta & "/EGM96.asc", Enumerable.Repeat(fila, 202))
            Geodesica(Sub(f)
                          f.CheckDatum.Checked = True
                          f.ComboPais.SelectedItem = "Europa"
                          f.ComboDatum.SelectedItem = "30/ETRS89"
                          f.ComboGeoide.SelectedItem = "EGM96"
                          Tipos(f, 0, 1)
                          f.TextXecef1.Text = "4886078.814"
                          f.TextYecef1.Text = "-256068.540"
                          f.TextZecef1.Text = "4078049.851"
                          f.calcula_Iz_De.PerformClick()
                          Assert.InRange(Val(f.textHelip2.Text), 99.999, 100.001)
                          Assert.Equal({"50.000", "50.000"}, {f.textNN2g.Text, f.textZelip2.Text})
                          f.ComboGeoide.SelectedIndex = 0
                      End Sub)
        Finally
            If Directory.Exists(carpeta) Then Directory.Delete(carpeta, True)
        End Try
    End Sub

    ''' <summary>
    ''' A longitude past 360° is reported and set to 360, and a longitude far from the zone's central
    ''' meridian is reported too; nothing is computed.
    ''' </summary>
    <Fact>
    Public Sub Geodesica_longitud_mayor_de_360_se_avisa()
        Dim respuestas = Contestador()
        Try
            Geodesica(Sub(f)
                          f.CheckDatum.Checked = False
                          f.ComboPais.SelectedItem = "Reino Unido"
                          Tipos(f, 1, 2)
                          PuntoGeodesico(f, {"400", "0", "0"}, "E", {"52", "0", "0"}, "0")
                          f.calcula_Iz_De.PerformClick()
                          Assert.Equal(2, mensajes.Count)
                          Assert.Equal("360", f.textgradolon1.Text)
                          Assert.Equal("", f.textX2p.Text)
                      End Sub)
        Finally
            respuestas.Stop()
        End Try
    End Sub

    ''' <summary>A step of a geodesic job: the dialog it expects, and what the user does in it.</summary>
    Private Shared Function Paso(Of T As Form)(ByVal accion As Action(Of T)) As KeyValuePair(Of Type, Action(Of Form))
        Return New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(d) accion(DirectCast(d, T)))
    End Function

    ''' <summary>The step in which the user names the country PaisPrueba (FormSelec_1).</summary>
    Private Shared Function PaisPrueba() As KeyValuePair(Of Type, Action(Of Form))
        Return Paso(Of FormSelec_1)(Sub(d)
                                        d.textentrada.Text = "PaisPrueba"
                                        d.aceptar.PerformClick()
                                    End Sub)
    End Function

    ''' <summary>
    ''' Answers the dialog in front as a user does: the next step's dialog gets that step, and a
    ''' message (Formmsgbox) is noted and answered with its first button (Aceptar, or Sí). The answer
    ''' runs once the tick is over, so the dialogs it opens are answered too.
    ''' </summary>
    Private Function Dialogos(ByVal ParamArray pasos() As KeyValuePair(Of Type, Action(Of Form))) As Timer
        Dim cola As New Queue(Of KeyValuePair(Of Type, Action(Of Form)))(pasos)
        Dim pendiente As Boolean = False
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick, Sub()
                                   If pendiente Then Exit Sub
                                   Dim d = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso x.Enabled)
                                   Dim accion As Action(Of Form) = Nothing
                                   If d Is Nothing Then
                                       Exit Sub
                                   ElseIf cola.Count > 0 AndAlso cola.Peek().Key Is d.GetType() Then
                                       accion = cola.Dequeue().Value
                                   ElseIf TypeOf d Is Formmsgbox Then
                                       accion = Sub(m)
                                                    mensajes.Add(DirectCast(m, Formmsgbox).texto.Text)
                                                    DirectCast(m, Formmsgbox).boton1.PerformClick()
                                                End Sub
                                   Else
                                       Exit Sub
                                   End If
                                   pendiente = True
                                   d.BeginInvoke(Sub()
                                                     pendiente = False
                                                     ' Mono drops what a call posted with BeginInvoke throws.
                                                     Try
                                                         accion(d)
                                                     Catch ex As Exception
                                                         Programa.Falla(ex)
                                                     End Try
                                                 End Sub)
                               End Sub
        reloj.Start()
        Return reloj
    End Function

    ''' <summary>
    ''' An ellipsoid the user adds (from the country editor, FormAñadir_Elipso: ElipPrueba, a 6378200 m,
    ''' 1/f 298.3) is the one a calculation uses: geocentric X 4852710.884, Y -312758.399,
    ''' Z 4114491.645 on it is 40°25'30.123"N 3°41'15.456"W, h 650.000 (on WGS84 it would be
    ''' 40°25'30.214", h 714.198; worked out apart from the program). Then it is deleted.
    ''' Elipsoide2.tab is put back.
    ''' </summary>
    <Fact>
    Public Sub Geodesica_un_elipsoide_del_usuario_se_usa_en_el_calculo()
        Programa.Arrancar()
        Dim tabla = direccionbase & "/Elipsoide2.tab"
        Dim antes = File.ReadAllBytes(tabla)
        Dim respuestas = Dialogos(
            PaisPrueba(),
            Paso(Of FormEditCalGeo)(Sub(d)
                                        d.EditElipsoide.PerformClick()
                                        d.cancelar.PerformClick()
                                    End Sub),
            Paso(Of FormAñadir_Elipso)(Sub(d)
                                          d.textNomElip.Text = "ElipPrueba"
                                          d.textAlocal.Text = "6378200"
                                          d.textachatalocal.Text = "298.3"
                                          d.guardar.PerformClick()
                                          If d.Visible Then d.cancelar.PerformClick()
                                      End Sub),
            PaisPrueba(),
            Paso(Of FormEditCalGeo)(Sub(d)
                                        d.comboElipL.SelectedItem = "ElipPrueba"
                                        d.menuElipEliminar.PerformClick()
                                        Assert.DoesNotContain("ElipPrueba", d.comboElipL.Items.Cast(Of String)())
                                        d.cancelar.PerformClick()
                                    End Sub))
        Try
            Geodesica(Sub(f)
                          f.CheckDatum.Checked = True
                          f.EditPais.PerformClick()
                          f.CheckDatum.Checked = False
                          Tipos(f, 0, 1)
                          f.ComboElipso2.SelectedItem = "ElipPrueba"
                          f.TextXecef1.Text = "4852710.884"
                          f.TextYecef1.Text = "-312758.399"
                          f.TextZecef1.Text = "4114491.645"
                          f.calcula_Iz_De.PerformClick()
                          Assert.Equal({3.0, 41.0, 40.0, 25.0}, {Val(f.Textgradolon2.Text), Val(f.textminlon2.Text), Val(f.textgradolat2.Text), Val(f.textminlat2.Text)})
                          Assert.Equal({"W", "N"}, {f.comboLon2.Text, f.comboLat2.Text})
                          Assert.InRange(Val(f.textseglon2.Text), 15.4559, 15.4561)
                          Assert.InRange(Val(f.textSeglat2.Text), 30.1229, 30.1231)
                          Assert.InRange(Val(f.textHelip2.Text), 649.999, 650.001)

                          ' The user's ellipsoid is deleted in the editor, which reads the table again without it.
                          f.CheckDatum.Checked = True
                          f.EditPais.PerformClick()
                      End Sub)
        Finally
            respuestas.Stop()
            File.WriteAllBytes(tabla, antes)
        End Try
    End Sub

    ''' <summary>
    ''' A country the user adds (PaisPrueba: Transversal Mercator on Internacional 1924, central
    ''' meridian 3°W, k 0.9996, E0 500000 m, no datum shift) is listed after the separator and
    ''' computes: 40°N 2°W is E 585364.321, N 4428311.985 (worked out apart from the program); then
    ''' it is deleted, and Geodesica2.tab holds again what it held. On the way, the editor tells
    ''' what is missing: the ellipsoid, then the projection, then the datum.
    ''' </summary>
    <Fact>
    Public Sub Geodesica_un_pais_del_usuario_se_anade_y_se_elimina()
        Programa.Arrancar()
        Dim tabla = direccionbase & "/Geodesica2.tab"
        Dim antes = File.ReadAllBytes(tabla)
        Dim respuestas = Dialogos(
            PaisPrueba(),
            Paso(Of FormEditCalGeo)(Sub(d)
                                        d.guardar.PerformClick()
                                        d.comboElipL.SelectedItem = "Internacional 1924"
                                        d.guardar.PerformClick()
                                        d.textZona.Text = "30"
                                        d.textLonCentral.Text = "03º 00' 00.00000"""
                                        d.comboLongitud.SelectedItem = "W"
                                        d.textLadCentral.Text = "00º 00' 00.00000"""
                                        d.textFalsoE.Text = "500000"
                                        d.textFalsoN.Text = "0"
                                        d.textFacEscala.Text = "0.9996"
                                        d.comboMetodo.SelectedIndex = 1
                                        d.guardar.PerformClick()
                                        d.comboMetodo.SelectedIndex = 0
                                        d.guardar.PerformClick()
                                        If d.Visible Then d.cancelar.PerformClick()
                                    End Sub),
            Paso(Of FormBorrar_PaisDatum)(Sub(d)
                                              d.todos.PerformClick()
                                              d.borrar.PerformClick()
                                              If d.Visible Then d.salir.PerformClick()
                                          End Sub))
        Try
            Geodesica(Sub(f)
                          f.CheckDatum.Checked = True
                          f.menuPais_añadir.PerformClick()
                          Assert.Equal({"Faltan datos del elipsoide.", "Faltan datos de la proyección.", "Faltan datos del dátum.", "Datos guardados."}, mensajes)
                          Assert.Equal("PaisPrueba", f.ComboPais.Text)
                          Assert.StartsWith("-----", CStr(f.ComboPais.Items(f.ComboPais.SelectedIndex - 1)))

                          f.CheckDatum.Checked = False
                          Tipos(f, 1, 2)
                          PuntoGeodesico(f, {"2", "0", "0"}, "W", {"40", "0", "0"}, "0")
                          f.calcula_Iz_De.PerformClick()
                          Assert.Equal({"585364.321", "4428311.985"}, {f.textX2p.Text, f.textY2p.Text})

                          f.menuPais_eliminar.PerformClick()
                          Assert.DoesNotContain("PaisPrueba", f.ComboPais.Items.Cast(Of String)())
                          Assert.Equal(antes, File.ReadAllBytes(tabla).Take(antes.Length))
                      End Sub)
        Finally
            respuestas.Stop()
            File.WriteAllBytes(tabla, antes)
        End Try
    End Sub

    ''' <summary>
    ''' A user's country whose stored datum holds a null character inside it (zone 30, "ED50", a
    ''' null, "X"; and zone 31, "ED50") is listed without the null; the entry checked in the delete
    ''' dialog leaves Geodesica2.tab, and the other stays.
    ''' </summary>
    <Fact>
    Public Sub Geodesica_se_elimina_la_zona_cuyo_datum_guarda_un_caracter_nulo()
        Programa.Arrancar()
        Dim tabla = direccionbase & "/Geodesica2.tab"
        Dim antes = File.ReadAllBytes(tabla)
        Dim listados As String() = Nothing
        Dim respuestas = Dialogos(
            Paso(Of FormBorrar_PaisDatum)(Sub(d)
                                              listados = d.CheckList.Items.Cast(Of String)().ToArray()
                                              d.CheckList.SetItemChecked(0, True)
                                              d.borrar.PerformClick()
                                              If d.Visible Then d.salir.PerformClick()
                                          End Sub))
        Try
            Dim r As New regisCalGeo, n = FreeFile(), total As Integer
            FileOpen(n, tabla, OpenMode.Random, OpenAccess.ReadWrite, , Len(r))
            FileGet(n, r, 1)
            total = CInt(Val(r.cgPais))
            For Each datum In {"30|ED50" & Chr(0) & "X", "31|ED50"}
                total += 1
                Microsoft.VisualBasic.FileSystem.FilePut(n, New regisCalGeo With {.cgPais = "PaisPrueba", .cgProyeccion = "Transversal Mercator", .cgElipsoide = "Internacional 1924",
                                                 .cgZona = datum.Split("|"c)(0), .cgDDatum = datum.Split("|"c)(1)}, total)
            Next
            r.cgPais = CStr(total)
            Microsoft.VisualBasic.FileSystem.FilePut(n, r, 1)
            FileClose(n)
            Geodesica(Sub(f)
                          f.CheckDatum.Checked = True
                          f.ComboPais.SelectedItem = "PaisPrueba"
                          f.menuPais_eliminar.PerformClick()
                      End Sub)
            Assert.Equal({"30/ED50X", "31/ED50"}, listados)
            n = FreeFile()
            FileOpen(n, tabla, OpenMode.Random, OpenAccess.ReadWrite, , Len(r))
            FileGet(n, r, 1)
            Dim quedan = CInt(Val(r.cgPais))
            FileGet(n, r, total - 1)
            FileClose(n)
            Assert.Equal(total - 1, quedan)
            Assert.Equal("31", Trim(r.cgZona))
        Finally
            respuestas.Stop()
            File.WriteAllBytes(tabla, antes)
        End Try
    End Sub

    ''' <summary>A step that answers Mono's file dialog with the file a user types in it.</summary>
    Private Shared Function Archivo(ByVal ruta As String) As KeyValuePair(Of Type, Action(Of Form))
        Return New KeyValuePair(Of Type, Action(Of Form))(GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic),
            Sub(d)
                Dim todos As Func(Of Control, IEnumerable(Of Control)) = Nothing
                todos = Function(c) c.Controls.Cast(Of Control)().SelectMany(Function(h) todos(h).Concat({h}))
                todos(d).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = ruta
                todos(d).OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
            End Sub)
    End Function

    ''' <summary>
    ''' Files (Ficheros tab) as well: the worked example's point and 51°15'N 1°30'W, h 100, go from
    ''' geodetic to geocentric on the ellipsoid the form offers for it, Internacional 1924 (on Airy
    ''' 1830, the country's, P1 would be 3874923.874, 116218.175, 5047148.570; worked out apart
    ''' from the program).
    ''' </summary>
    <Fact>
    Public Sub Geodesica_fichero_de_geodesicas_a_geocentricas_en_el_elipsoide_ofrecido()
        Programa.Arrancar()
        Dim entrada = direccionbase & "/geodesicas_prueba.txt", salida = direccionbase & "/geocentricas_prueba.txt"
        ' A file left there would make the save dialog ask before overwriting it.
        File.Delete(salida)
        File.WriteAllLines(entrada, {"P1 1.717921583 52.657570306 0.000", "P2 -1.500000000 51.250000000 100.000"})
        Dim respuestas = Dialogos(Archivo(entrada), Paso(Of FormMultiple5)(Sub(d) d.aceptar.PerformClick()),
                                  Archivo(salida), Paso(Of FormMultiple6)(Sub(d) d.aceptar.PerformClick()))
        Try
            Geodesica(Sub(f)
                          f.TabControl1.SelectedIndex = 1
                          f.checkDatumArchi.Checked = False
                          f.ComboPaisArchi.SelectedItem = "Reino Unido"
                          f.combo1Archi.SelectedIndex = 1
                          f.combo2Archi.SelectedItem = f.combo1Archi.Items(0)
                          Dim elipsoide = {f.ComboElipso1Archi, f.ComboElipso2Archi}.Single(Function(c) c.Enabled)
                          elipsoide.SelectedItem = "Internacional 1924"
                          Pulsa(f.eligeentra)
                          Pulsa(f.eligesal)
                          Pulsa(f.FFgenerar)
                      End Sub)
            Assert.Equal({"P1   3875489.011   116235.124   5047619.757", "P2   3999261.705   -104724.353   4951175.070"}, File.ReadAllLines(salida))
        Finally
            respuestas.Stop()
            File.Delete(entrada)
            File.Delete(salida)
        End Try
    End Sub

    ''' <summary>
    ''' Seven parameters from files (Ficheros tab) of more than 200 common points: 210 WGS84
    ''' geocentric points and the same points moved by +100, -50, +30 m give a pure translation of
    ''' 100, 50 and 30 m each way (no rotation, no scale). The results dialog is left without
    ''' saving a country.
    ''' </summary>
    <Fact>
    Public Sub Geodesica_siete_parametros_con_mas_de_200_puntos()
        Programa.Arrancar()
        Dim origen = direccionbase & "/siete_origen.txt", destino = direccionbase & "/siete_destino.txt"
        Dim puntos = Enumerable.Range(1, 210)
        File.WriteAllLines(origen, puntos.Select(Function(i) String.Format(Globalization.CultureInfo.InvariantCulture, "P{0} {1:0.000} {2:0.000} {3:0.000}",
                                                                           i, 4886078.814 + (i Mod 15) * 1000, -256068.54 + (i \ 15) * 1000, 4078049.851 + (i Mod 7) * 500)))
        File.WriteAllLines(destino, puntos.Select(Function(i) String.Format(Globalization.CultureInfo.InvariantCulture, "P{0} {1:0.000} {2:0.000} {3:0.000}",
                                                                            i, 4886178.814 + (i Mod 15) * 1000, -256118.54 + (i \ 15) * 1000, 4078079.851 + (i Mod 7) * 500)))
        Dim traslaciones As String() = Nothing
        Dim respuestas = Dialogos(Archivo(origen), Paso(Of FormMultiple5)(Sub(d) d.aceptar.PerformClick()),
                                  Archivo(destino), Paso(Of FormMultiple5)(Sub(d) d.aceptar.PerformClick()),
                                  Paso(Of FormCalGeo_7param)(Sub(d)
                                                                 traslaciones = {d.textXde.Text, d.textYde.Text, d.textZde.Text, d.textXa.Text, d.textYa.Text, d.textZa.Text}
                                                                 d.salir.PerformClick()
                                                             End Sub),
                                  Paso(Of Formmsgbox)(Sub(m) m.boton2.PerformClick()))
        Try
            Geodesica(Sub(f)
                          f.TabControl1.SelectedIndex = 1
                          f.checkDatumArchi.Checked = True
                          f.ComboPaisArchi.SelectedItem = "Europa"
                          f.Check7Param.Checked = True
                          f.combo1Archi.SelectedIndex = 0
                          f.combo2Archi.SelectedIndex = 0
                          f.comboModoArchi.SelectedItem = "Global"
                          Pulsa(f.eligeentra)
                          Pulsa(f.eligesal)
                          Pulsa(f.Calcular_7param)
                          f.Check7Param.Checked = False
                      End Sub)
            Assert.NotNull(traslaciones)
            Assert.Equal({100.0, 50.0, 30.0, 100.0, 50.0, 30.0}, traslaciones.Select(Function(t) Math.Round(Math.Abs(Val(t)), 3)))
        Finally
            respuestas.Stop()
            File.Delete(origen)
            File.Delete(destino)
        End Try
    End Sub

    ''' <summary>
    ''' In English too, a geodetic destination file is read: 12 points as longitude, latitude and h
    ''' on WGS84, and the same points moved by +100, -50, +30 m in X, Y, Z given on GRS80 (the
    ''' ellipsoid of Europa 30/ETRS89), give that translation each way.
    ''' </summary>
    <Fact>
    Public Sub Geodesica_siete_parametros_en_ingles_con_destino_en_geodesicas()
        Programa.Arrancar()
        Dim origen = direccionbase & "/siete_origen_gb.txt", destino = direccionbase & "/siete_destino_gb.txt"
        Dim puntos = Enumerable.Range(1, 12)
        Dim x = Function(i As Integer) 4886078.814 + (i Mod 4) * 1000
        Dim y = Function(i As Integer) -256068.54 + (i \ 4) * 1000
        Dim z = Function(i As Integer) 4078049.851 + (i Mod 3) * 500
        ' Geocentric to geodetic, iterated, on an ellipsoid of a = 6378137 m and 1/f = inversa.
        Dim geodesicas As Func(Of Double, Double, Double, Double, String) =
            Function(gx, gy, gz, inversa)
                Dim a = 6378137.0, e2 = (2 - 1 / inversa) / inversa
                Dim p = Math.Sqrt(gx * gx + gy * gy), lat = Math.Atan2(gz, p * (1 - e2)), h = 0.0
                For k = 1 To 10
                    Dim n = a / Math.Sqrt(1 - e2 * Math.Sin(lat) ^ 2)
                    h = p / Math.Cos(lat) - n
                    lat = Math.Atan2(gz, p * (1 - e2 * n / (n + h)))
                Next
                Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0:0.0000000000} {1:0.0000000000} {2:0.0000}", Math.Atan2(gy, gx) * 180 / Math.PI, lat * 180 / Math.PI, h)
            End Function
        File.WriteAllLines(origen, puntos.Select(Function(i) "P" & i & " " & geodesicas(x(i), y(i), z(i), 298.257223563)))
        File.WriteAllLines(destino, puntos.Select(Function(i) "P" & i & " " & geodesicas(x(i) + 100, y(i) - 50, z(i) + 30, 298.257222101)))
        Dim traslaciones As String() = Nothing
        Dim respuestas = Dialogos(Archivo(origen), Paso(Of FormMultiple5)(Sub(d) d.aceptar.PerformClick()),
                                  Archivo(destino), Paso(Of FormMultiple5)(Sub(d) d.aceptar.PerformClick()),
                                  Paso(Of FormCalGeo_7param)(Sub(d)
                                                                 traslaciones = {d.textXde.Text, d.textYde.Text, d.textZde.Text, d.textXa.Text, d.textYa.Text, d.textZa.Text}
                                                                 d.salir.PerformClick()
                                                             End Sub),
                                  Paso(Of Formmsgbox)(Sub(m) m.boton2.PerformClick()))
        ' The language is chosen as a user does, in Configuration.
        Dim idiomaIngles = Sub(ingles As Boolean)
                               Programa.DesdeMenu(Of Form4iconos)(Programa.Menu.configuracionico,
                                   Sub(m)
                                       Programa.DesdeMenu(Of FormIdiomaCFG)(m.confidiomaico,
                                           Sub(d)
                                               If ingles Then d.opcioningles.Checked = True Else d.opcionespañol.Checked = True
                                               d.salir.PerformClick()
                                           End Sub)
                                       Pulsa(m.retorno)
                                   End Sub)
                           End Sub
        Try
            idiomaIngles(True)
            Geodesica(Sub(f)
                          Assert.Equal("Geodetic", CStr(f.combo1Archi.Items(1)))
                          f.TabControl1.SelectedIndex = 1
                          f.checkDatumArchi.Checked = True
                          f.ComboPaisArchi.SelectedItem = "Europa"
                          f.ComboDatumArchi.SelectedItem = "30/ETRS89"
                          f.ComboGeoideArchi.SelectedIndex = 0
                          f.Check7Param.Checked = True
                          f.comboModoArchi.SelectedItem = "Global"
                          f.combo1Archi.SelectedIndex = 1
                          f.combo2Archi.SelectedIndex = 1
                          Pulsa(f.eligeentra)
                          Pulsa(f.eligesal)
                          Pulsa(f.Calcular_7param)
                          f.Check7Param.Checked = False
                      End Sub)
            Assert.NotNull(traslaciones)
            Assert.Equal({100.0, 50.0, 30.0, 100.0, 50.0, 30.0}, traslaciones.Select(Function(t) Math.Round(Math.Abs(Val(t)), 2)))
        Finally
            idiomaIngles(False)
            respuestas.Stop()
            File.Delete(origen)
            File.Delete(destino)
        End Try
    End Sub

    ''' <summary>
    ''' Degrees and decimal minutes typed with a decimal comma: the worked example's point,
    ''' 1°43,075295'E 52°39,4542183'N, is still E 651409.903, N 313177.270.
    ''' </summary>
    <Fact>
    Public Sub Geodesica_minutos_decimales_con_coma()
        Geodesica(Sub(f)
                      f.CheckDatum.Checked = False
                      f.ComboPais.SelectedItem = "Reino Unido"
                      Tipos(f, 1, 2)
                      PuntoGeodesico(f, {"", "", ""}, "E", {"", "", ""}, "0")
                      f.Combogrados1.SelectedIndex = 1
                      f.textgradolon1.Text = "1" : f.textminlon1.Text = "43,075295"
                      f.textgradolat1.Text = "52" : f.textminlat1.Text = "39,4542183"
                      f.calcula_Iz_De.PerformClick()
                      Assert.Equal({"651409.903", "313177.270"}, {f.textX2p.Text, f.textY2p.Text})
                      f.Combogrados1.SelectedIndex = 0
                  End Sub)
    End Sub

    ''' <summary>
    ''' A geocentric point on the 180° meridian (Y 0, X negative) has longitude 180°, not 0°.
    ''' </summary>
    <Fact>
    Public Sub Geodesica_geocentricas_en_el_meridiano_180()
        Geodesica(Sub(f)
                      f.CheckDatum.Checked = False
                      ' No geoid: the form may start on UTM with EGM96, whose grid is not here.
                      f.ComboGeoide.SelectedIndex = 0
                      Tipos(f, 0, 1)
                      Dim elipsoide = {f.ComboElipso1, f.ComboElipso2}.Single(Function(c) c.Enabled)
                      elipsoide.SelectedItem = "Internacional 1924"
                      f.TextXecef1.Text = "-4500000"
                      f.TextYecef1.Text = "0"
                      f.TextZecef1.Text = "4500000"
                      f.calcula_Iz_De.PerformClick()
                      Assert.Equal(180.0, Val(f.Textgradolon2.Text))
                      Assert.Equal({0.0, 0.0}, {Val(f.textminlon2.Text), Val(f.textseglon2.Text)})
                  End Sub)
    End Sub

    ''' <summary>
    ''' A JobXML field book is reduced on the chosen datum and each reading gives the coordinates
    ''' of its point: P1, 100 m level at 100 gon from E1, is 100 m east of it.
    ''' </summary>
    <Fact>
    Public Sub CalculoTopografico_libreta_JobXML_a_coordenadas()
        Programa.Arrancar()
        Dim fichero = direccionbase & "/libreta_prueba.jxl"
        File.WriteAllText(fichero, Libreta)
        Utilidad(Of FormCalTop)(Function(m) m.UtilCalTopo,
            Sub(f)
                f.Combo1.SelectedIndex = 1
                f.TabControl1.SelectedIndex = 1
                f.ComboPais.SelectedItem = "Europa"
                f.ComboDatum.SelectedItem = "30/ED50"
                Privado(f, "nomfichACU", fichero)
                Privado(f, "terminacion", "jxl")
                Pulsa(f.calculaReduccionArchivo)
                Assert.Equal(2, f.GridPunt.RowCount)
                Assert.Equal({"E1", "P2", "50.0000"}, {CStr(f.GridPunt(1, 1).Value), CStr(f.GridPunt(2, 1).Value), CStr(f.GridPunt(19, 1).Value)})

                f.GridPunt.CurrentCell = f.GridPunt(2, 0)
                f.Coordenadas.PerformClick()
                Assert.True(f.gridCoordenadas.Visible)
                Assert.Equal({"P1", "500100.000", "4427757.219", "650.000"},
                             {CStr(f.gridCoordenadas(0, 1).Value), CStr(f.gridCoordenadas(1, 1).Value), CStr(f.gridCoordenadas(2, 1).Value), CStr(f.gridCoordenadas(3, 1).Value)})

                ' The context menu changes a value of the reading and everything is recalculated.
                f.GridPunt.CurrentCell = f.GridPunt(2, 1)
                f.NuevoValor.Text = "P9"
                f.SoloEste.PerformClick()
                Assert.Equal("P9", CStr(f.GridPunt(2, 1).Value))
                Pulsa(f.salir)
                Assert.False(f.Visible)
            End Sub)
    End Sub

    ''' <summary>
    ''' Calculator tab: the station is given in the Datos dialog (FormEntra_ReduccionElip, with no
    ''' geoid); Calcular then reduces the reading: 100 m at 100 gon, level, is 100 m on the horizon.
    ''' </summary>
    <Fact>
    Public Sub CalculoTopografico_calculadora_tras_los_datos_de_la_estacion()
        Programa.Arrancar()
        Dim datos As New Timer With {.Interval = 100}
        AddHandler datos.Tick, Sub()
                                   Dim d = Application.OpenForms.OfType(Of FormEntra_ReduccionElip)().FirstOrDefault(Function(x) x.Visible)
                                   If d Is Nothing Then Exit Sub
                                   d.textX2p.Text = "500000" : d.textY2p.Text = "4000000" : d.textZ2p.Text = "100"
                                   d.ComboGeoide.SelectedIndex = 0
                                   d.aceptar.PerformClick()
                               End Sub
        datos.Start()
        Try
            Utilidad(Of FormCalTop)(Function(m) m.UtilCalTopo,
                Sub(f)
                    f.Combo1.SelectedIndex = 1
                    f.TabControl1.SelectedIndex = 0
                    f.form1txtDistGeom.Text = "100" : f.form1txtAngleVert.Text = "100"
                    f.form1txtHighInstru.Text = "1.5" : f.txtHighPrisma.Text = "1.5"
                    Pulsa(f.entradatos)
                    f.GridResultados(0, 4).Value = True
                    Pulsa(f.calculaReduccion)
                    Assert.Equal(100.0, CDbl(f.GridResultados(3, 4).Value), 4)
                    Pulsa(f.salir)
                    Assert.False(f.Visible)
                End Sub)
        Finally
            datos.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' A JobXML field book cut short after an opening tag (its last line is "&lt;Name&gt;P2") is
    ''' read up to its end: the complete reading, P1, is reduced.
    ''' </summary>
    <Fact>
    Public Sub CalculoTopografico_libreta_JobXML_cortada_tras_una_etiqueta()
        ReduceLibreta("libreta_cortada.jxl", Libreta.Substring(0, Libreta.IndexOf("<Name>P2") + Len("<Name>P2")),
            Sub(f)
                Assert.Equal(1, f.GridPunt.RowCount)
                Assert.Equal("P1", CStr(f.GridPunt(2, 0).Value))
            End Sub)
    End Sub

    ''' <summary>
    ''' P1 read from E1 in both faces, near zero: 0.004 gon in face left, 199.999 gon in face right
    ''' (399.999 reduced to face left). The station's mean direction in the summary is 0.0015 gon.
    ''' </summary>
    <Fact>
    Public Sub CalculoTopografico_libreta_JobXML_en_ambas_caras_cerca_de_cero()
        ReduceLibreta("libreta_caras.jxl", Libreta.Replace("<HorizontalCircle>90<", "<HorizontalCircle>0.0036<").Replace("<Name>P2<", "<Name>P1<") _
            .Replace("<HorizontalCircle>180</HorizontalCircle>" & vbLf & "<VerticalCircle>90<", "<HorizontalCircle>179.9991</HorizontalCircle>" & vbLf & "<VerticalCircle>270<") _
            .Replace("<EDMDistance>50.000<", "<EDMDistance>100.000<"),
            Sub(f)
                Assert.Equal(2, f.GridPunt.RowCount)
                Assert.Equal(1, f.GridEst.RowCount)
                Assert.Equal({"E1", "P1", "0.0015"}, {CStr(f.GridEst(0, 0).Value), CStr(f.GridEst(1, 0).Value), CStr(f.GridEst(5, 0).Value)})
            End Sub)
    End Sub

    ''' <summary>Reduces the field book texto from the topographic calculation's file tab, then checks it.</summary>
    Private Shared Sub ReduceLibreta(nombre As String, texto As String, comprueba As Action(Of FormCalTop))
        Programa.Arrancar()
        Dim fichero = direccionbase & "/" & nombre
        File.WriteAllText(fichero, texto)
        Try
            Utilidad(Of FormCalTop)(Function(m) m.UtilCalTopo,
                Sub(f)
                    f.Combo1.SelectedIndex = 1
                    f.TabControl1.SelectedIndex = 1
                    f.ComboPais.SelectedItem = "Europa"
                    f.ComboDatum.SelectedItem = "30/ED50"
                    Privado(f, "nomfichACU", fichero)
                    Privado(f, "terminacion", "jxl")
                    Pulsa(f.calculaReduccionArchivo)
                    comprueba(f)
                    Pulsa(f.salir)
                    Assert.False(f.Visible)
                End Sub)
        Finally
            File.Delete(fichero)
        End Try
    End Sub

    ''' <summary>The raw readings of a field book fill both grids and are saved in the full format.</summary>
    <Fact>
    Public Sub DatosBrutos_libreta_a_rejillas_y_fichero()
        Programa.Arrancar()
        Dim respuestas = Contestador()
        Dim fichero = direccionbase & "/libreta_prueba.jxl"
        Dim salida = direccionbase & "/brutos_prueba.asc"
        File.WriteAllText(fichero, Libreta)
        Try
            Utilidad(Of FormDatosCDCI)(Function(m) m.utilBrutosCDCI,
                Sub(f)
                    Privado(f, "nomfichACU", fichero)
                    Ejecuta(f, "ejecutar_lista_procesos_JXL")
                    Assert.Equal(2, f.GridPunt.RowCount)
                    Assert.Equal(2, f.GridEst.RowCount)
                    Assert.Equal({"E1", "P1", "100.0000"}, {CStr(f.GridPunt(1, 0).Value), CStr(f.GridPunt(2, 0).Value), CStr(f.GridPunt(9, 0).Value)})

                    Privado(f, "nomfichSalva", salida)
                    f.dialogoSalva.FilterIndex = 1
                    Ejecuta(f, "imprimir")
                    ' The summary format: the same table alone.
                    Privado(f, "nomfichSalva", salida & ".res")
                    f.dialogoSalva.FilterIndex = 2
                    Ejecuta(f, "imprimir")
                    Pulsa(f.salir)
                    Assert.False(f.Visible)
                End Sub)
        Finally
            respuestas.Stop()
        End Try
        Dim lineas = File.ReadAllLines(salida)
        Assert.Contains(lineas, Function(l) l.Contains("E1") And l.Contains("P2") And l.Contains("50.0000"))
        ' In both formats each value of the summary's first row stands under its own name of the header line.
        For Each tabla In {lineas, File.ReadAllLines(salida & ".res")}
            Dim nombres = Text.RegularExpressions.Regex.Matches(tabla(0), "\S+( \S+)*"), valores = Text.RegularExpressions.Regex.Matches(tabla(2), "\S+")
            Assert.Equal(11, nombres.Count)
            Assert.Equal(nombres(0).Index, valores(0).Index)
            For i = 0 To 10
                Assert.InRange(valores(i).Index, nombres(i).Index, If(i = 10, 999, nombres(i + 1).Index - valores(i).Length))
            Next
        Next
    End Sub

    ''' <summary>The scale factor K outside 0.99 to 1.01 is reported and set to the nearest limit.</summary>
    <Fact>
    Public Sub DatosBrutos_factor_K_fuera_de_limites_se_avisa()
        Programa.Arrancar()
        Dim respuestas = Contestador()
        Try
            Utilidad(Of FormDatosCDCI)(Function(m) m.utilBrutosCDCI,
                Sub(f)
                    f.textK.Text = "1.05"
                    f.aplicar.Enabled = True
                    Pulsa(f.aplicar)
                    Assert.Equal(1, mensajes.Count)
                    Assert.Equal("1.01", f.textK.Text)
                    Pulsa(f.salir)
                    Assert.False(f.Visible)
                End Sub)
        Finally
            respuestas.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' A point read on both sides of 0 gon, at 359.99 and 0.03 degrees (399.9889 and 0.0333 gon),
    ''' is averaged on the circle: 0.0111 gon, not half a circle away.
    ''' </summary>
    <Fact>
    Public Sub DatosBrutos_lecturas_a_ambos_lados_de_cero_se_promedian_en_el_circulo()
        Programa.Arrancar()
        Dim respuestas = Contestador()
        Dim fichero = direccionbase & "/libreta_cero.jxl"
        File.WriteAllText(fichero, Libreta.Replace("<HorizontalCircle>90<", "<HorizontalCircle>359.99<").Replace("<Name>P2<", "<Name>P1<").Replace("<HorizontalCircle>180<", "<HorizontalCircle>0.03<"))
        Try
            Utilidad(Of FormDatosCDCI)(Function(m) m.utilBrutosCDCI,
                Sub(f)
                    Privado(f, "nomfichACU", fichero)
                    Ejecuta(f, "ejecutar_lista_procesos_JXL")
                    Assert.Equal(1, f.GridEst.RowCount)
                    Assert.Equal("0.0111", CStr(f.GridEst(5, 0).Value))
                    Pulsa(f.salir)
                    Assert.False(f.Visible)
                End Sub)
        Finally
            respuestas.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' Each selected receiver file goes through the converter (the stand-in beside the program),
    ''' with the parameters of FormparamRinex; the converter's folder is asked for when the one
    ''' remembered does not hold it, and the observation files are listed.
    ''' </summary>
    <Fact>
    Public Sub Rinex_ficheros_del_receptor_a_observaciones()
        Programa.Arrancar()
        Dim origen = direccionbase & "/rinex_origen", destino = direccionbase & "/rinex_destino"
        For Each carpeta In {origen, destino}
            If Directory.Exists(carpeta) Then Directory.Delete(carpeta, True)
            Directory.CreateDirectory(carpeta)
        Next
        File.WriteAllText(origen & "/site0010.r27", "raw")
        File.WriteAllText(origen & "/site0020.r27", "raw")
        Dim reg As New regisconfig
        Dim n As Integer = FreeFile()
        FileOpen(n, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , Len(reg))
        FileGet(n, reg, 60)
        reg.cs1 = origen : reg.cs2 = destino : reg.cs3 = direccionbase & "/no_existe/"
        Microsoft.VisualBasic.FileSystem.FilePut(n, reg, 60)
        FileClose(n)

        Dim respuestas = Contestador(direccionbase)
        Try
            Utilidad(Of FormRinex)(Function(m) m.utilRinex,
                Sub(f)
                    Assert.Equal(2, f.Datagrid1.RowCount)
                    Pulsa(f.marcarTodos)
                    Pulsa(f.Convertir)
                    Assert.Equal(2, mensajes.Count)
                    Assert.Equal(2, f.DataGrid2.RowCount)
                    Pulsa(f.salir)
                    Assert.False(f.Visible)
                End Sub)
        Finally
            respuestas.Stop()
        End Try
        Dim obs = Directory.GetFiles(destino, "site0010.*").Single()
        Assert.Matches("\.\d\do$", obs)
        Assert.Contains(File.ReadAllLines(obs), Function(l) l.StartsWith("Topografo") And l.EndsWith("OBSERVER / AGENCY"))
    End Sub

    ''' <summary>More than 400 receiver files in the source folder are all listed.</summary>
    <Fact>
    Public Sub Rinex_mas_de_400_ficheros_del_receptor_se_listan()
        Programa.Arrancar()
        Dim origen = direccionbase & "/rinex_muchos"
        If Directory.Exists(origen) Then Directory.Delete(origen, True)
        Directory.CreateDirectory(origen)
        For i = 1 To 401
            File.WriteAllText(origen & "/site" & i.ToString("0000") & ".r27", "raw")
        Next
        Dim reg As New regisconfig
        Dim n As Integer = FreeFile()
        FileOpen(n, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , Len(reg))
        FileGet(n, reg, 60)
        reg.cs1 = origen
        Microsoft.VisualBasic.FileSystem.FilePut(n, reg, 60)
        FileClose(n)

        Utilidad(Of FormRinex)(Function(m) m.utilRinex,
            Sub(f)
                Assert.Equal(401, f.Datagrid1.RowCount)
                Pulsa(f.salir)
                Assert.False(f.Visible)
            End Sub)
    End Sub

    ''' <summary>
    ''' A latitude typed in the country editor as degrees and the degree sign alone, 45º, is
    ''' completed as 45º 00' 00.00000" when the box is left; a standard parallel, also a latitude,
    ''' keeps at most 90º.
    ''' </summary>
    <Fact>
    Public Sub Geodesica_una_latitud_solo_en_grados_se_completa_con_ceros()
        Programa.Arrancar()
        Dim leidos As New List(Of String)
        Dim respuestas = Dialogos(
            PaisPrueba(),
            Paso(Of FormEditCalGeo)(Sub(d)
                                        For Each caja In {Tuple.Create(d.textLadCentral, "45º"), Tuple.Create(d.textParalelo12sp, "95")}
                                            caja.Item1.Text = caja.Item2
                                            d.GetType().GetMethod(caja.Item1.Name & "_LostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(d, {caja.Item1, EventArgs.Empty})
                                            leidos.Add(caja.Item1.Text)
                                        Next
                                        d.cancelar.PerformClick()
                                    End Sub))
        Try
            Geodesica(Sub(f)
                          f.CheckDatum.Checked = True
                          f.EditPais.PerformClick()
                      End Sub)
        Finally
            respuestas.Stop()
        End Try
        Assert.Equal({"45º 00' 00.00000""", "90º 00' 00.00000"""}, leidos)
    End Sub

End Class
