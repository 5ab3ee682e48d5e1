Imports System.IO
Imports System.Xml.Linq

''' <summary>
''' Point conversion (formconverpuntos) through the form's own code, behind the licence as a user
''' without key has it: pick the formats, pick the point file in the file dialog, accept its column
''' layout (FormMultiple8), convert, and read the output file back.
''' </summary>
Public Class PointConversionTests
    ''' <summary>
    ''' Four points as name, easting, northing, elevation and code, with two points on each of two
    ''' codes. The tests build their counts on this: 12 DXF texts are 4 points × 3 texts, and the
    ''' LandXML check expects P2 as "4474835.25 441262.75 652.88", which is northing first.
    ''' </summary>
    Private Shared ReadOnly Puntos As String() = {
        "P1 441250.125 4474820.500 652.310 EJE",
        "P2 441262.750 4474835.250 652.880 EJE",
        "P3 441275.000 4474850.000 653.415 BORDE",
        "P4 441290.375 4474866.625 654.020 BORDE"}
    ''' <summary>
    ''' Path that Responde types into the next file dialog. Each test sets it just before the click
    ''' that opens that dialog, because Responde reads it only when the dialog is already showing.
    ''' </summary>
    Private Shared ruta As String
    ''' <summary>
    ''' Collects, in the order met, the lines from the bad-lines list and the "name1 name2" pairs
    ''' from the repeated-points dialog. Cierra empties it after each test.
    ''' </summary>
    Private Shared lista As New List(Of String)
    ''' <summary>
    ''' When True, Responde cancels the bad-lines list instead of continuing. Cierra sets it back to
    ''' False.
    ''' </summary>
    Private Shared cancelaLista As Boolean
    ''' <summary>
    ''' When True, Responde deletes the second of two repeated points instead of keeping both.
    ''' Cierra sets it back to False.
    ''' </summary>
    Private Shared eliminaRepetido As Boolean
    ''' <summary>
    ''' Rows of the GPS points grid, each row as an array of its cell texts in column order. Cierra
    ''' empties it.
    ''' </summary>
    Private Shared gps As New List(Of String())

    ''' <summary>
    ''' Answers the modal windows as a user would: the file dialog gets the path typed in and Open
    ''' or Save; the column layout and the output layout dialogs keep their first layout; a message
    ''' is accepted; the list of bad lines is noted and continued (or cancelled); the repeated
    ''' points dialog keeps both points (or deletes the second); the start's warning is closed.
    ''' </summary>
    Private Shared Sub Responde(sender As Object, e As EventArgs)
        ' Works on a copy of OpenForms, because clicking a button can close a form and change the
        ' collection while it is being walked.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' Forms that are loaded but hidden get no answer.
            If Not f.Visible Then
                Continue For
            ElseIf TypeOf f Is Formmsgbox Then
                DirectCast(f, Formmsgbox).boton1.PerformClick()
            ElseIf TypeOf f Is FormMultiple8 Then
                DirectCast(f, FormMultiple8).aceptar.PerformClick()
            ElseIf TypeOf f Is FormMultiple10 Then
                DirectCast(f, FormMultiple10).aceptar.PerformClick()
            ElseIf TypeOf f Is Formpuntos_GPS Then
                Dim filtro = DirectCast(f, Formpuntos_GPS)
                ' Each grid row is flattened to its cell texts. The GPS test then reads column 1
                ' as the point name and column 4 as the longitude, whose last letter gives the
                ' hemisphere.
                gps.AddRange(filtro.Datagrid1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToArray()))
                ' The rows are copied before the click, so they are kept even though the dialog is
                ' cancelled.
                filtro.cancelar.PerformClick()
            ElseIf TypeOf f Is Formerrores_pun_2 Then
                Dim errores = DirectCast(f, Formerrores_pun_2)
                lista.AddRange(errores.List1.Items.Cast(Of String))
                ' lista gets the shown bad lines before the choice is made, so the test sees them
                ' whether the conversion goes on or is cancelled.
                If cancelaLista Then errores.cancelar.PerformClick() Else errores.continuar.PerformClick()
            ElseIf TypeOf f Is Formerrores_pun Then
                Dim repetidos = DirectCast(f, Formerrores_pun)
                ' The two names shown side by side become one entry. The repeated-P2 test expects
                ' "P2 P2".
                lista.Add(repetidos.textnom1.Text & " " & repetidos.textnom2.Text)
                If eliminaRepetido Then repetidos.eliminar.PerformClick() Else repetidos.continuar.PerformClick()
            ElseIf f.GetType().FullName.EndsWith("+DialogForm") Then
                Controles(Of ComboBox)(f).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = ruta
                ' The first button labelled Open or Save is pressed, whichever the dialog has.
                Controles(Of Button)(f).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
            ElseIf f.GetType().FullName.EndsWith("+MessageBoxForm") Then
                ' The first button that Controles yields is pressed, so the result depends on its
                ' depth-first order.
                Controles(Of Button)(f).First().PerformClick()
            Else
                ' Visible windows that need no answer, such as the menu or the conversion form,
                ' are passed over, and the search goes on.
                Continue For
            End If
            ' At most one window is answered per tick. A dialog opened by this click is answered
            ' on a later tick.
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' Yields every descendant of type T. For each child, the child's own descendants come first
    ''' and then the child itself. A control with no children gives an empty sequence.
    ''' </summary>
    Private Shared Function Controles(Of T As Control)(padre As Control) As IEnumerable(Of T)
        ' Each child adds its subtree, then a one-element array if it is a T, or an empty array if
        ' it is not.
        Return padre.Controls.Cast(Of Control)().SelectMany(Function(c) Controles(Of T)(c).Concat(If(TypeOf c Is T, {DirectCast(c, T)}, {})))
    End Function

    ''' <summary>
    ''' Each call makes a fresh, uniquely named temporary folder. Output names such as obra.xml or
    ''' obra.asc therefore never meet files left by another test.
    ''' </summary>
    Private Shared Function Carpeta() As String
        Dim nueva As String = Path.Combine(Path.GetTempPath(), "puntos_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(nueva)
        Return nueva
    End Function

    ''' <summary>
    ''' Converts entrada from ASCII to the output format as a user does, from the main menu's icon:
    ''' formats, input file (the output name follows it, with the format's extension), Convert;
    ''' then what follows is done on the form, and Exit.
    ''' </summary>
    Private Shared Sub Convierte(entrada As String, salida As String, Optional duplicados As Boolean = False, Optional despues As Action(Of formconverpuntos) = Nothing, Optional formato As String = "ASCII")
        ' Responde runs on every tick. Ticks keep firing while a modal dialog runs its own message
        ' loop, which is how the modal windows get answered.
        Dim reloj As New Timer With {.Interval = 150}
        AddHandler reloj.Tick, AddressOf Responde
        reloj.Start()
        Programa.Arrancar()
        ' The conversion form is reached through the menu's point-conversion icon, and the steps
        ' below are run on it.
        Programa.DesdeMenu(Of formconverpuntos)(Programa.Menu.converpuntosico,
            Sub(f)
                ' Both formats are chosen by their item text. salida holds the output format's
                ' name, such as "LandXML" or "DXF", not a file path.
                f.formatoini.SelectedItem = formato
                f.formatogen.SelectedItem = salida
                ' ruta must hold the input before eligeasc is pressed, because the file dialog
                ' that opens reads it through Responde.
                ruta = entrada
                Pulsa(f.eligeasc)
                ' The repeated-points check is set after the file is picked and before the
                ' conversion.
                f.duplicacionpun.Checked = duplicados
                Pulsa(f.conversion)
                ' despues runs while the form is still open, after the first conversion. Tests use
                ' it to open the graphic or to convert again with a code table.
                If despues IsNot Nothing Then despues(f)
                Pulsa(f.salir)
            End Sub)
        reloj.Stop()
    End Sub

    ''' <summary>
    ''' Each test calls this in its Finally, so the shared fields start clean for the next test even
    ''' after a failed assertion.
    ''' </summary>
    Private Shared Sub Cierra()
        Data_Convert.My.MyProject.Forms.formconverpuntos.Close()
        lista.Clear()
        gps.Clear()
        cancelaLista = False
        eliminaRepetido = False
    End Sub

    ''' <summary>The DXF file as group code / value pairs.</summary>
    Private Shared Function Pares(fichero As String) As List(Of KeyValuePair(Of String, String))
        ' DXF text alternates a group-code line and a value line.
        Dim lineas = File.ReadAllLines(fichero)
        Return Enumerable.Range(0, lineas.Length \ 2).Select(Function(i) New KeyValuePair(Of String, String)(lineas(2 * i).Trim(), lineas(2 * i + 1).Trim())).ToList()
    End Function

    <Fact>
    Public Sub UnFicheroAsciiSaleEnLandxmlYEnAscii()
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "obra.txt")
        File.WriteAllLines(entrada, Puntos)
        Try
            ' The output name follows the input: obra.txt becomes obra.xml in the same folder.
            Convierte(entrada, "LandXML")
            Dim ns As XNamespace = "http://www.landxml.org/schema/LandXML-1.0"
            ' The elements are looked up in the LandXML namespace. A lookup without that namespace
            ' would find no CgPoint.
            Dim cg = XDocument.Load(Path.Combine(dir, "obra.xml")).Descendants(ns + "CgPoint").ToList()
            Assert.Equal({"P1", "P2", "P3", "P4"}, cg.Select(Function(p) p.@name))
            Assert.Equal({"EJE", "EJE", "BORDE", "BORDE"}, cg.Select(Function(p) p.@code))
            ' LandXML points are northing, easting, elevation.
            Assert.Equal("4474835.25 441262.75 652.88", cg(1).Value)

            ' The same input is converted a second time, now to obra.asc.
            Convierte(entrada, "ASCII")
            ' Skip(1) drops the line that comes before the points: a 4-point file has 5 lines.
            ' Splitting with RemoveEmptyEntries copes with columns padded by several spaces.
            Dim filas = File.ReadAllLines(Path.Combine(dir, "obra.asc")).Skip(1).Select(Function(l) l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).ToList()
            Assert.Equal(4, filas.Count)
            ' Row 2 is P3, in the input's order. The ASCII output keeps three decimals, while the
            ' LandXML values above lost their trailing zeros.
            Assert.Equal({"P3", "441275.000", "4474850.000", "653.415", "BORDE"}, filas(2))
        Finally
            Cierra()
        End Try
    End Sub

    <Fact>
    Public Sub LaSalidaDxfTieneUnPuntoPorPuntoConSusTextos()
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "obra.txt")
        File.WriteAllLines(entrada, Puntos)
        Try
            Convierte(entrada, "DXF")
            Dim dxf = Pares(Path.Combine(dir, "obra.dxf"))
            ' Each pair ("0", "POINT") starts one point entity, so its index marks where that
            ' point begins.
            Dim inicios = Enumerable.Range(0, dxf.Count).Where(Function(i) dxf(i).Key = "0" AndAlso dxf(i).Value = "POINT").ToList()
            Assert.Equal(4, inicios.Count)
            ' From the start of the second point, the first code 10 is P2's X (easting) and the
            ' first code 20 is its Y (northing).
            Assert.Equal("441262.75", dxf.Skip(inicios(1)).First(Function(p) p.Key = "10").Value)
            Assert.Equal("4474835.25", dxf.Skip(inicios(1)).First(Function(p) p.Key = "20").Value)
            ' Each point carries its code, elevation and number as texts, on layers the table declares.
            Assert.Equal(12, dxf.Where(Function(p) p.Key = "0" AndAlso p.Value = "TEXT").Count())
            Assert.Contains("P2", dxf.Where(Function(p) p.Key = "1").Select(Function(p) p.Value))
            ' The values of group code 2 hold the table names, and the four layer names must be
            ' among them.
            Dim capas = dxf.Where(Function(p) p.Key = "2").Select(Function(p) p.Value).ToList()
            Assert.True({"PUNTO", "CODIGO", "COTA", "N_PUNTO"}.All(Function(c) capas.Contains(c)))
            ' The last pair's value is EOF only if the file was written to its end.
            Assert.Equal("EOF", dxf.Last().Value)
        Finally
            Cierra()
        End Try
    End Sub

    <Fact>
    Public Sub UnaLineaSinCoordenadasLlegaALaListaDeErrores()
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "obra.txt")
        ' The bad line goes after P2. The lista check expects only that line.
        File.WriteAllLines(entrada, Puntos.Take(2).Concat({"P9 sin coordenadas"}).Concat(Puntos.Skip(2)))
        Try
            ' The bad-lines list will be cancelled, so the conversion is expected to write
            ' nothing.
            cancelaLista = True
            Convierte(entrada, "LandXML")
            Assert.Equal({"P9 sin coordenadas"}, lista)
            ' Cancelled in the list: no file is written.
            Assert.False(File.Exists(Path.Combine(dir, "obra.xml")))
        Finally
            Cierra()
        End Try
    End Sub

    <Fact>
    Public Sub UnLandxmlConComillasSimplesSaleEnAscii()
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "obra.xml")
        ' Attributes in single quotes. Each point holds northing, easting, elevation, and the
        ' ASCII output puts easting first.
        File.WriteAllLines(entrada, {"<?xml version='1.0'?>", "<LandXML>", "<CgPoints>",
                                     "<CgPoint name='P1' code='EJE'>4474820.500 441250.125 652.310</CgPoint>",
                                     "<CgPoint name='P2' code='BORDE'>4474835.250 441262.750 652.880</CgPoint>",
                                     "</CgPoints>", "</LandXML>"})
        Try
            Convierte(entrada, "ASCII", formato:="LandXML")
            Dim filas = File.ReadAllLines(Path.Combine(dir, "obra.asc")).Skip(1).Select(Function(l) l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).ToList()
            ' Row 1 is P2: easting, northing, elevation and code.
            Assert.Equal({"P2", "441262.750", "4474835.250", "652.880", "BORDE"}, filas(1))
        Finally
            Cierra()
        End Try
    End Sub

    <Fact>
    Public Sub UnPuntoRepetidoSeOfreceYSeElimina()
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "obra.txt")
        ' A fifth line repeats P2's name and coordinates with a different code.
        File.WriteAllLines(entrada, Puntos.Concat({"P2 441262.750 4474835.250 652.880 EJE"}))
        Try
            eliminaRepetido = True
            ' duplicados checks duplicacionpun. Checking it is what brings up the repeated-points
            ' dialog.
            Convierte(entrada, "LandXML", duplicados:=True)
            ' Distinct makes the check hold however many times the dialog was answered.
            Assert.Equal({"P2 P2"}, lista.Distinct())
            Dim ns As XNamespace = "http://www.landxml.org/schema/LandXML-1.0"
            ' Four CgPoints remain out of five lines, because the second P2 was deleted.
            Assert.Equal(4, XDocument.Load(Path.Combine(dir, "obra.xml")).Descendants(ns + "CgPoint").Count())
        Finally
            Cierra()
        End Try
    End Sub

    ' GPS points near Greenwich (ddmm.mmmm): a west longitude below one degree stays west, and one
    ' below ten minutes does not stop the reading of the file.
    <Fact>
    Public Sub LosPuntosGpsJuntoAGreenwichSeLeenConSuHemisferio()
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "campo.gps")
        ' Builds an 18-field tab-separated GPS line. Field 6 is the latitude "3928.5" (39°28.5'),
        ' and field 7 is the longitude in ddmm.mmmm: "-22.5" is 0°22.5' west, "5.25" is 0°5.25'
        ' east (below ten minutes), and "-342.0" is 3°42' west.
        Dim linea = Function(n As String, lon As String) String.Join(vbTab, {"1", "2", n, n, "RTK", "01/01/2020", "3928.5", lon, "50.0", "2.0", "1.5", "12", "x", "0.005", "0.005", "EJE", "x", "RTK Fijo"})
        File.WriteAllLines(entrada, {linea("G1", "-22.5"), linea("G2", "5.25"), linea("G3", "-342.0")})
        Try
            Convierte(entrada, "LandXML")
            ' Column 1 of each grid row holds the point name, in the file's order.
            Assert.Equal({"G1", "G2", "G3"}, gps.Select(Function(r) r(1)))
            ' The hemisphere letter follows the sign of the longitude: "O" for the two negative
            ' values and "E" for the positive one.
            Assert.Equal({"O", "E", "O"}, gps.Select(Function(r) r(4).Substring(r(4).Length - 1)))
        Finally
            Cierra()
        End Try
    End Sub

    <Fact>
    Public Sub ElGraficoDePuntosMuestraLosPuntosConvertidos()
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "obra.txt")
        File.WriteAllLines(entrada, Puntos)
        Try
            Convierte(entrada, "ASCII", despues:=Sub(f)
                                                    Pulsa(f.graficpunt)
                                                    ' Single also checks that exactly one graphic window
                                                    ' is open.
                                                    Dim grafico = Application.OpenForms.OfType(Of formgraficpunto)().Single()
                                                    ' The point selector lists the four names in the
                                                    ' input's order.
                                                    Assert.Equal({"P1", "P2", "P3", "P4"}, grafico.ToolComboNP.Items.Cast(Of String))
                                                    ' Selecting index 2 picks P3, and the grid shows its
                                                    ' easting and code.
                                                    grafico.ToolComboNP.SelectedIndex = 2
                                                    Assert.Equal("441275.000", grafico.graficgridpunt(1, 1).Value)
                                                    Assert.Equal("BORDE", grafico.graficgridpunt(1, 4).Value)
                                                    grafico.Close()
                                                End Sub)
        Finally
            Cierra()
        End Try
    End Sub

    <Fact>
    Public Sub ElDxfDelGraficoConTablaDeCodigosLlegaAlFinal()
        ' The input, a code table and the graphic's DXF output all go in the same fresh folder.
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "obra.txt"), tabla = Path.Combine(dir, "obra.cod"), salida = Path.Combine(dir, "grafico.dxf")
        File.WriteAllLines(entrada, Puntos)
        ' EJE has no block; BORDE's block ARBOL has no file, and the user goes on without it. A blank line is skipped.
        File.WriteAllLines(tabla, {"Tabla", "codigo,capa,tipo,color,bloque", "EJE,EJES,1,1", "", "BORDE,BORDES,1,2,ARBOL"})
        Try
            Convierte(entrada, "ASCII", despues:=Sub(f)
                                                    Pulsa(f.graficpunt)
                                                    Dim grafico = Application.OpenForms.OfType(Of formgraficpunto)().Single()
                                                    ' DesdeMenu is given a Sub that clicks the graphic's
                                                    ' export item in place of a menu icon, and the
                                                    ' export form is then filled in.
                                                    Programa.DesdeMenu(Of Formdxf_pun)(Sub() Pulsa(grafico.ExportarDXFtoolMenu),
                                                        Sub(d)
                                                            ' ruta changes before each click that opens a
                                                            ' dialog, because Responde types whatever ruta holds
                                                            ' when the dialog shows.
                                                            ruta = salida : Pulsa(d.eligegen)
                                                            ' The codes box is checked before the table is
                                                            ' chosen.
                                                            d.Checkcodigos.Checked = True
                                                            ruta = tabla : Pulsa(d.eligetablacod)
                                                            Pulsa(d.generar)
                                                        End Sub)
                                                    grafico.Close()
                                                End Sub)
            Dim dxf = Pares(salida)
            Assert.Equal("EOF", dxf.Last().Value)
            ' No INSERT appears: EJE has no block, and ARBOL has no file.
            Assert.DoesNotContain(dxf, Function(p) p.Key = "0" AndAlso p.Value = "INSERT")

            ' The conversion's own DXF, made again with the same table.
            Convierte(entrada, "DXF", despues:=Sub(f)
                                                  ' This runs after Convierte's own conversion: the
                                                  ' codes box is checked, the table is picked, and the
                                                  ' form converts again.
                                                  f.Checkcodigos.Checked = True
                                                  ruta = tabla : Pulsa(f.eligetablacod)
                                                  Pulsa(f.conversion)
                                              End Sub)
            ' The second conversion writes over obra.dxf, so the checks below read the run with
            ' the table.
            dxf = Pares(Path.Combine(dir, "obra.dxf"))
            Assert.Equal("EOF", dxf.Last().Value)
            Assert.DoesNotContain(dxf, Function(p) p.Key = "0" AndAlso p.Value = "INSERT")
        Finally
            Cierra()
        End Try
    End Sub
    ' An ASCII file that already ends in .asc, converted to ASCII, goes to name-N.asc: the input stays as it was.
    <Fact>
    Public Sub UnAsciiPuntoAscNoSobrescribeLaEntrada()
        ' The input already ends in .asc, the same extension as the ASCII output.
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "obra.asc")
        File.WriteAllLines(entrada, Puntos)
        Try
            Convierte(entrada, "ASCII")
            ' The input keeps its four lines, unchanged.
            Assert.Equal(Puntos, File.ReadAllLines(entrada))
            ' The output goes to obra-N.asc: 4 points plus the first line makes 5.
            Assert.Equal(5, File.ReadAllLines(Path.Combine(dir, "obra-N.asc")).Length)
        Finally
            Cierra()
        End Try
    End Sub

    ' A LandXML point without code takes no code from the point before it.
    <Fact>
    Public Sub UnPuntoLandxmlSinCodigoQuedaSinCodigo()
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "obra.xml")
        ' Doubled quotes in the source become plain double quotes in the file. The second point
        ' has no code attribute.
        File.WriteAllLines(entrada, {"<?xml version=""1.0""?>", "<LandXML>", "<CgPoints>",
                                     "<CgPoint name=""P1"" code=""EJE"">4474820.500 441250.125 652.310</CgPoint>",
                                     "<CgPoint name=""P2"">4474835.250 441262.750 652.880</CgPoint>",
                                     "</CgPoints>", "</LandXML>"})
        Try
            Convierte(entrada, "ASCII", formato:="LandXML")
            Dim filas = File.ReadAllLines(Path.Combine(dir, "obra.asc")).Skip(1).Select(Function(l) l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).ToList()
            ' P2's row has four fields. A code taken from P1 would have made five.
            Assert.Equal({"P2", "441262.750", "4474835.250", "652.880"}, filas(1))
        Finally
            Cierra()
        End Try
    End Sub

    ' A code with an ampersand makes a LandXML file that an XML reader opens, and it comes back the same.
    <Fact>
    Public Sub UnCodigoConAmpersandSaleEnUnLandxmlValido()
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "obra.txt")
        ' The code holds an ampersand. XDocument.Load below only succeeds if it was written
        ' escaped.
        File.WriteAllLines(entrada, {"P1 441250.125 4474820.500 652.310 A&B"})
        Try
            ' The point graphic of the LandXML shows the code as it was.
            Convierte(entrada, "LandXML", despues:=Sub(f)
                                                      Pulsa(f.graficpunt)
                                                      ' The graphic grid shows the code as "A&B", not in
                                                      ' its escaped form.
                                                      Assert.Equal("A&B", Application.OpenForms.OfType(Of formgraficpunto)().Single().graficgridpunt(1, 4).Value)
                                                      Application.OpenForms.OfType(Of formgraficpunto)().Single().Close()
                                                  End Sub)
            Dim ns As XNamespace = "http://www.landxml.org/schema/LandXML-1.0"
            Assert.Equal("A&B", XDocument.Load(Path.Combine(dir, "obra.xml")).Descendants(ns + "CgPoint").Single().@code)
            Convierte(Path.Combine(dir, "obra.xml"), "ASCII", formato:="LandXML")
            Assert.EndsWith(" A&B", File.ReadAllLines(Path.Combine(dir, "obra.asc"))(1))
        Finally
            Cierra()
        End Try
    End Sub

    ' A point file whose name has an ampersand makes a JXL job and a Google Earth file that an XML
    ' reader opens, with that name and an accented point name and code as they were.
    <Fact>
    Public Sub UnNombreConAmpersandSaleEnUnJxlYUnKmlValidos()
        ' Both the file name and the point carry characters that XML must escape or encode.
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "R&D.txt")
        File.WriteAllLines(entrada, {"Pé1 441250.125 4474820.500 652.310 Cañería"})
        ' The country and datum offered are accepted.
        Dim datum As New Timer With {.Interval = 150}
        ' Accepts the country and datum selector as offered. It only starts at the Google Earth
        ' step and is stopped in Finally.
        AddHandler datum.Tick, Sub()
                                   Dim s = Application.OpenForms.OfType(Of FormSelec_PaisDatum)().FirstOrDefault(Function(x) x.Visible)
                                   If s IsNot Nothing Then s.aceptar.PerformClick()
                               End Sub
        Try
            Convierte(entrada, "JXL (Trimble)")
            ' The JXL extension is not assumed: the output is the only other file in the folder
            ' that matches R&D.*.
            Dim jxl = XDocument.Load(Directory.GetFiles(dir, "R&D.*").Single(Function(f) f <> entrada))
            ' jobName comes from the input file's name, without its extension.
            Assert.Equal("R&D", jxl.Root.@jobName)
            Assert.Equal({"Pé1", "Cañería"}, {jxl.Descendants("PointRecord").Single().<Name>.Value, jxl.Descendants("PointRecord").Single().<Code>.Value})
            datum.Start()
            Convierte(entrada, "Google Earth")
            Dim ns As XNamespace = "http://www.opengis.net/kml/2.2"
            Dim kml = XDocument.Load(Path.Combine(dir, "R&D.kml"))
            ' StartsWith allows text after the file name in the document name.
            Assert.StartsWith("R&D", kml.Root.Element(ns + "Document").Element(ns + "name").Value)
            Assert.Equal("Pé1", kml.Descendants(ns + "Placemark").Single().Element(ns + "name").Value)
        Finally
            datum.Stop()
            Cierra()
        End Try
    End Sub

    ' A blank line in the code table does not stop the DXF before its end.
    <Fact>
    Public Sub UnaLineaEnBlancoEnLaTablaDeCodigosNoCortaElDxf()
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "obra.txt"), tabla = Path.Combine(dir, "obra.cod")
        File.WriteAllLines(entrada, Puntos)
        File.WriteAllLines(tabla, {"Tabla", "codigo,capa,tipo,color,bloque", "EJE,EJES,1,1", "", "BORDE,BORDES,1,2"})
        Try
            Convierte(entrada, "DXF", despues:=Sub(f)
                                                  f.Checkcodigos.Checked = True
                                                  ruta = tabla : Pulsa(f.eligetablacod)
                                                  Pulsa(f.conversion)
                                              End Sub)
            Assert.Equal("EOF", Pares(Path.Combine(dir, "obra.dxf")).Last().Value)
        Finally
            Cierra()
        End Try
    End Sub
    ' A Google Earth point given as longitude,latitude, with no height, keeps its latitude.
    <Fact>
    Public Sub UnPuntoKmlSinAlturaConservaSuLatitud()
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "obra.kml")
        ' Builds one Placemark with code EJE and the coordinate text c.
        Dim marca = Function(c As String) {"<Placemark>", "<description>EJE</description>", "<Point>", "<coordinates>" & c & "</coordinates>", "</Point>", "</Placemark>"}
        ' Both points have the same longitude and latitude. The first has height 0 and the second
        ' has none.
        File.WriteAllLines(entrada, {"<kml>", "<Document>", "<Folder>", "<name>Obra</name>"}.Concat(marca("-3.7,40.4,0")).Concat(marca("-3.7,40.4")).Concat({"</Folder>", "</Document>", "</kml>"}))
        ' The folder to read is the first one offered.
        Dim carpetaKml As New Timer With {.Interval = 150}
        AddHandler carpetaKml.Tick, Sub()
                                        ' The folder selector is accepted with its first folder.
                                        Dim s = Application.OpenForms.OfType(Of FormSelec_4)().FirstOrDefault(Function(x) x.Visible)
                                        If s IsNot Nothing Then s.aceptar.PerformClick()
                                    End Sub
        carpetaKml.Start()
        Try
            Convierte(entrada, "ASCII", formato:="Google Earth")
            Dim filas = File.ReadAllLines(Path.Combine(dir, "obra.asc")).Skip(1).Select(Function(l) l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).ToList()
            Assert.Equal(2, filas.Count)
            ' Columns 1 and 2 of both rows must match, so the point without height keeps the same
            ' coordinates.
            Assert.Equal(filas(0).Skip(1).Take(2), filas(1).Skip(1).Take(2))
        Finally
            carpetaKml.Stop()
            Cierra()
        End Try
    End Sub
    ' A DXF background in the point graphic: a closed POLYLINE and a closed LWPOLYLINE, with its own
    ' colour and a bulge on its first vertex, are each drawn whole, back to their first vertex.
    <Fact>
    Public Sub UnFondoDxfConPolilineasCerradasSeCargaEntero()
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "obra.txt"), dxf = Path.Combine(dir, "fondo.dxf")
        File.WriteAllLines(entrada, Puntos)
        ' A closed POLYLINE (66=1, 70=1) with vertices (0,0), (10,0), (10,10), then a closed
        ' LWPOLYLINE with colour 3, three vertices from (20,0) and a 0.5 bulge on that first
        ' vertex.
        File.WriteAllLines(dxf, {"0", "SECTION", "2", "ENTITIES", "0", "POLYLINE", "8", "0", "66", "1", "70", "1",
                                 "0", "VERTEX", "8", "0", "10", "0", "20", "0", "30", "0", "70", "0", "0", "VERTEX", "8", "0", "10", "10", "20", "0", "30", "0", "70", "0",
                                 "0", "VERTEX", "8", "0", "10", "10", "20", "10", "30", "0", "70", "0", "0", "SEQEND",
                                 "0", "LWPOLYLINE", "8", "0", "62", "3", "90", "3", "70", "1", "10", "20", "20", "0", "42", "0.5", "10", "30", "20", "0", "10", "30", "20", "10",
                                 "0", "ENDSEC", "0", "EOF"})
        Dim eligeFondo As New Timer With {.Interval = 150}
        AddHandler eligeFondo.Tick, Sub()
                                        Dim s = Application.OpenForms.OfType(Of FormSelec_nom)().FirstOrDefault(Function(x) x.Visible)
                                        If s Is Nothing Then Exit Sub
                                        ' The timer stops before the clicks, so the selection
                                        ' window is handled once even if it is still visible on a
                                        ' later tick.
                                        eligeFondo.Stop()
                                        ' eligeasc opens the file dialog, which Responde fills
                                        ' with ruta, here the DXF.
                                        Pulsa(s.eligeasc)
                                        Pulsa(s.aceptar)
                                    End Sub
        Try
            Convierte(entrada, "ASCII", despues:=Sub(f)
                                                    Pulsa(f.graficpunt)
                                                    Dim grafico = Application.OpenForms.OfType(Of formgraficpunto)().Single()
                                                    ruta = dxf
                                                    eligeFondo.Start()
                                                    Pulsa(grafico.ImportarCartografíaDeFondoToolStripMenuItem)
                                                    ' Reads the graphic's private alist field by
                                                    ' reflection. Each regisfondo is one segment, x1,y1
                                                    ' x2,y2 and colour.
                                                    Dim fondo = DirectCast(GetType(formgraficpunto).GetField("alist", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(grafico), ArrayList)
                                                    ' Each polyline gives three segments, the third
                                                    ' going back to its first vertex. The POLYLINE has
                                                    ' colour 0 because it has no code 62, and the
                                                    ' LWPOLYLINE has colour 3.
                                                    Assert.Equal({"0,0 10,0 0", "10,0 10,10 0", "10,10 0,0 0", "20,0 30,0 3", "30,0 30,10 3", "30,10 20,0 3"},
                                                                 fondo.Cast(Of regisfondo)().Select(Function(r) r.fx1 & "," & r.fy1 & " " & r.fx2 & "," & r.fy2 & " " & r.fnumcolor))
                                                    grafico.Close()
                                                End Sub)
        Finally
            eligeFondo.Stop()
            Cierra()
        End Try
    End Sub
    ' A LandXML point without name takes no name from the point before it.
    <Fact>
    Public Sub UnPuntoLandxmlSinNombreNoTomaElDelAnterior()
        Dim dir = Carpeta(), entrada = Path.Combine(dir, "obra.xml")
        File.WriteAllLines(entrada, {"<?xml version=""1.0""?>", "<LandXML>", "<CgPoints>",
                                     "<CgPoint name=""P1"" code=""EJE"">4474820.500 441250.125 652.310</CgPoint>",
                                     "<CgPoint code=""BORDE"">4474835.250 441262.750 652.880</CgPoint>",
                                     "</CgPoints>", "</LandXML>"})
        Try
            Convierte(entrada, "ASCII", formato:="LandXML")
            Dim fila = File.ReadAllLines(Path.Combine(dir, "obra.asc"))(2).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            ' The row starts at the easting, with no name field, so P1's name was not carried
            ' over.
            Assert.Equal({"441262.750", "4474835.250", "652.880", "BORDE"}, fila)
        Finally
            Cierra()
        End Try
    End Sub
End Class
