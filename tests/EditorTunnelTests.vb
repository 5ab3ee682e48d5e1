Imports System.IO
Imports System.Xml.Linq

''' <summary>
''' Axis editors (Form5iconos) and tunnels (Form2iconos): each job started from its menu icon as a
''' user does, in an edition that has them, and left by its own exit. The program's dialogs
''' (messages, name prompts, file dialogs) are answered from a timer.
''' </summary>
Public Class EditorTunnelTests
    Implements IDisposable
    Private ReadOnly carpeta As String = Path.Combine(Path.GetTempPath(), "dc_editor")
    Private ReadOnly mensajes As New List(Of String)
    Private nombre As String = ""
    Private fichero As String = ""
    Private responderNo As Boolean
    ''' <summary>The file type the file dialog is set to (1 = first), when not 0.</summary>
    Private filtro As Integer
    Private WithEvents reloj As New Timer With {.Interval = 200}

    Public Sub New()
        Programa.Arrancar()
        If Directory.Exists(carpeta) Then Directory.Delete(carpeta, True)
        Directory.CreateDirectory(carpeta)
        ' The folders the user last chose: record 39 (tunnel templates) and 41 (axes).
        Dim reg As New regisconfig
        Dim n = FreeFile()
        FileOpen(n, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , Len(reg))
        FileGet(n, reg, 39) : reg.cs3 = carpeta : Microsoft.VisualBasic.FileSystem.FilePut(n, reg, 39)
        FileGet(n, reg, 41) : reg.cs3 = carpeta.Replace("/", "\") & "\" : Microsoft.VisualBasic.FileSystem.FilePut(n, reg, 41)
        FileClose(n)
        reloj.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        reloj.Stop()
    End Sub

    ' Answers whatever modal window is up: the first button of a message, the name prompts, and
    ' the file dialog (file name typed, then Save/Open).
    Private Sub reloj_Tick(sender As Object, e As EventArgs) Handles reloj.Tick
        For Each f As Form In Application.OpenForms
            If Not f.Visible Then Continue For
            If TypeOf f Is Formmsgbox Then
                Dim m = DirectCast(f, Formmsgbox)
                mensajes.Add(m.texto.Text)
                If responderNo And m.boton2.Visible Then m.boton2.PerformClick() Else m.boton1.PerformClick()
            ElseIf TypeOf f Is FormSelec_1 Then
                DirectCast(f, FormSelec_1).textentrada.Text = nombre
                DirectCast(f, FormSelec_1).aceptar.PerformClick()
            ElseIf TypeOf f Is FormSelec_2 Then
                DirectCast(f, FormSelec_2).textentrada.Text = nombre
                DirectCast(f, FormSelec_2).aceptar.PerformClick()
            ElseIf TypeOf f Is formBusqueda_entradaUnica Then
                Dim b = DirectCast(f, formBusqueda_entradaUnica)
                b.Checkplan.Checked = True
                b.listplan.SelectedIndex = 0
                b.aceptar.PerformClick()
            ElseIf TypeOf f Is FormSelec_4 Then
                DirectCast(f, FormSelec_4).aceptar.PerformClick()
            ElseIf f.Modal AndAlso f.GetType().FullName.Contains("CommonDialog") Then
                For Each c As Control In f.Controls
                    If filtro > 0 AndAlso c.GetType() Is GetType(ComboBox) AndAlso DirectCast(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList Then DirectCast(c, ComboBox).SelectedIndex = filtro - 1
                Next
                For Each c As Control In f.Controls
                    If c.GetType() Is GetType(ComboBox) AndAlso DirectCast(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = fichero
                Next
                For Each c As Control In f.Controls
                    If TypeOf c Is Button AndAlso (c.Text = "Save" Or c.Text = "Open" Or c.Text = "OK") Then DirectCast(c, Button).PerformClick()
                Next
            Else
                Continue For
            End If
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' Opens the tunnel menu as the main menu's icon does in an edition with tunnels; the job runs
    ''' on it, and the menu is left by its return icon.
    ''' </summary>
    Private Shared Sub Tuneles(trabajo As Action(Of Form2iconos))
        Programa.DesdeMenu(Of Form2iconos)(Sub() Data_Convert.My.MyProject.Forms.Form2iconos.ShowDialog(),
            Sub(m)
                trabajo(m)
                Pulsa(m.retorno)
                Assert.False(m.Visible)
            End Sub)
    End Sub

    ''' <summary>The same with the axis editors' menu, in an edition with editors.</summary>
    Private Shared Sub Editores(trabajo As Action(Of Form5iconos))
        Programa.DesdeMenu(Of Form5iconos)(Sub() Data_Convert.My.MyProject.Forms.Form5iconos.ShowDialog(),
            Sub(m)
                trabajo(m)
                Pulsa(m.retorno)
                Assert.False(m.Visible)
            End Sub)
    End Sub

    Private Shared Function Celda(g As DataGridView, col As Integer, fila As Integer) As Double
        Return Val(Replace(g(col, fila).Value, ",", "."))
    End Function

    Private Shared Function Lineas(archivo As String, Optional cabecera As Integer = 1) As String()()
        Return File.ReadAllLines(archivo).Skip(cabecera).Select(Function(l) l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).ToArray()
    End Function

    ' Plan: start point, straight, clothoid, arc, clothoid, straight entered, saved, opened again,
    ' the first straight lengthened and the change saved on leaving.
    <Fact>
    Public Sub EjeEnPlantaEntradoGuardadoEditadoYLeido()
        fichero = Path.Combine(carpeta, "eje1.mpl")
        Editores(Sub(m) Programa.DesdeMenu(Of formentraejeman)(m.utilediplantaico,
            Sub(f)
                Pulsa(f.NuevoToolStripMenuItem)
                f.oppkini.Checked = True
                f.Textpk.Text = "0" : f.Textx.Text = "1000" : f.Texty.Text = "2000" : f.Textacimut.Text = "50"
                Pulsa(f.insertar)
                f.oprecta.Checked = True : f.Textlon.Text = "100" : Pulsa(f.insertar)
                ' The editor then offers a clothoid, an arc of its radius, a clothoid back and a straight.
                Assert.True(f.opcloto.Checked)
                f.Textrad.Text = "300" : f.Textclot.Text = "150" : Pulsa(f.insertar)
                Assert.True(f.opcircu.Checked)
                f.Textlon.Text = "80" : Pulsa(f.insertar)
                Pulsa(f.insertar)
                Assert.True(f.oprecta.Checked)
                f.Textlon.Text = "120" : Pulsa(f.insertar)

                Dim g = f.Datagrid1
                Assert.Equal(6, g.RowCount)
                ' Straight of 100 at 50 grads (45 degrees); clothoid length A²/R = 75; the arc starts
                ' turned by L/2R = 0.125 rad = 7.9577 grads and turns 80/300 rad = 16.9765 grads more.
                Assert.Equal(1070.7107, Celda(g, 2, 1), 3)
                Assert.Equal(75, Celda(g, 5, 1), 3)
                Assert.Equal(57.9577, Celda(g, 4, 2), 3)
                Assert.Equal(74.9343, Celda(g, 4, 3), 3)
                Assert.Equal(450, Celda(g, 1, 5), 3)

                Pulsa(f.GuardarToolStripMenuItem)
                Dim l = Lineas(fichero)
                Assert.Equal({"p.i", "rec", "clo", "cir", "clo", "rec", "p.f"}, l.Select(Function(c) c(0)).ToArray())
                Assert.Equal("1381.865876", l(6)(2))

                Pulsa(f.NuevoToolStripMenuItem)
                Pulsa(f.AbrirToolStripMenuItem)
                Assert.Equal(6, g.RowCount)
                g.CurrentCell = g(0, 0)
                Pulsa(f.ToolEditar)
                f.Textlon.Text = "150" : Pulsa(f.insertar)
                Assert.Equal(150, Celda(g, 1, 1), 3)
                Assert.Equal(500, Celda(g, 1, 5), 3)
                Pulsa(f.SalirToolStripMenuItem)
                Assert.False(f.Visible)
            End Sub))
        Assert.Equal("500.000000", Lineas(fichero)(6)(1))
    End Sub

    ' A plan whose only element is deleted keeps its start point, and is saved as that point alone,
    ' by Save and by Save As.
    <Fact>
    Public Sub EjeConSoloElPuntoInicialSeGuarda()
        fichero = Path.Combine(carpeta, "eje_ini.mpl")
        Dim otro = Path.Combine(carpeta, "eje_ini2.mpl")
        Editores(Sub(m) Programa.DesdeMenu(Of formentraejeman)(m.utilediplantaico,
            Sub(f)
                Pulsa(f.NuevoToolStripMenuItem)
                f.oppkini.Checked = True
                f.Textpk.Text = "0" : f.Textx.Text = "1000" : f.Texty.Text = "2000" : f.Textacimut.Text = "50"
                Pulsa(f.insertar)
                f.oprecta.Checked = True : f.Textlon.Text = "100" : Pulsa(f.insertar)
                Pulsa(f.GuardarToolStripMenuItem)
                f.Datagrid1.CurrentCell = f.Datagrid1(0, 0)
                Pulsa(f.ToolBorrar)
                Assert.Equal(1, f.Datagrid1.RowCount)
                Pulsa(f.GuardarToolStripMenuItem)
                fichero = otro
                Pulsa(f.GuardarComoToolStripMenuItem)
                Pulsa(f.SalirToolStripMenuItem)
                Assert.False(f.Visible)
            End Sub))
        For Each guardado As String()() In {Lineas(Path.Combine(carpeta, "eje_ini.mpl")), Lineas(otro)}
            Assert.Equal({"p.i", "p.f"}, guardado.Select(Function(c) c(0)).ToArray())
            Assert.Equal("1000.000000", guardado(1)(2))
        Next
    End Sub

    ' A plan exported as LandXML under a name with "&" is still XML, with that name.
    <Fact>
    Public Sub EjeExportadoALandxmlConAmpersandEnElNombre()
        Dim xml = Path.Combine(carpeta, "eje&1.xml")
        fichero = xml
        Editores(Sub(m) Programa.DesdeMenu(Of formentraejeman)(m.utilediplantaico,
            Sub(f)
                Pulsa(f.NuevoToolStripMenuItem)
                f.oppkini.Checked = True
                f.Textpk.Text = "0" : f.Textx.Text = "1000" : f.Texty.Text = "2000" : f.Textacimut.Text = "50"
                Pulsa(f.insertar)
                f.oprecta.Checked = True : f.Textlon.Text = "100" : Pulsa(f.insertar)
                f.opcircu.Checked = True : f.Textrad.Text = "300" : f.Textlon.Text = "80" : Pulsa(f.insertar)
                f.oprecta.Checked = True : f.Textlon.Text = "120" : Pulsa(f.insertar)
                f.dialogoguarda.FilterIndex = 5
                Pulsa(f.ExportarToolStripMenuItem)
                fichero = Path.Combine(carpeta, "eje_amp.mpl")
                Pulsa(f.SalirToolStripMenuItem)
            End Sub))
        Dim ns As XNamespace = "http://www.landxml.org/schema/LandXML-1.0"
        Assert.Equal("eje&1", XDocument.Load(xml).Descendants(ns + "Alignment").Single().@name)
    End Sub

    ' InRoads gives each arc the angle it turns: 30 grads across north (380 to 10), and 250 grads
    ' for a hairpin.
    <Fact>
    Public Sub EjeExportadoAInroadsDaElAnguloDeCadaArco()
        Dim xml = Path.Combine(carpeta, "eje_n.xml")
        fichero = xml
        Editores(Sub(m) Programa.DesdeMenu(Of formentraejeman)(m.utilediplantaico,
            Sub(f)
                Pulsa(f.NuevoToolStripMenuItem)
                f.oppkini.Checked = True
                f.Textpk.Text = "0" : f.Textx.Text = "1000" : f.Texty.Text = "2000" : f.Textacimut.Text = "380"
                Pulsa(f.insertar)
                f.oprecta.Checked = True : f.Textlon.Text = "100" : Pulsa(f.insertar)
                f.opcircu.Checked = True : f.Textrad.Text = "200" : f.Textlon.Text = "94.247780" : Pulsa(f.insertar)
                f.oprecta.Checked = True : f.Textlon.Text = "100" : Pulsa(f.insertar)
                f.opcircu.Checked = True : f.Textrad.Text = "100" : f.Textlon.Text = "392.699082" : Pulsa(f.insertar)
                f.oprecta.Checked = True : f.Textlon.Text = "100" : Pulsa(f.insertar)
                f.dialogoguarda.FilterIndex = 3
                Pulsa(f.ExportarToolStripMenuItem)
                fichero = Path.Combine(carpeta, "eje_n.mpl")
                Pulsa(f.SalirToolStripMenuItem)
            End Sub))
        Dim arcos = XDocument.Load(xml).Descendants().Where(Function(x) x.Name.LocalName = "HorizontalCircle").Select(Function(x) Val(x.@delta) * 200 / Math.PI).ToArray()
        Assert.Equal(2, arcos.Length)
        Assert.Equal(30, arcos(0), 3)
        Assert.Equal(250, arcos(1), 3)
    End Sub

    ' After a clothoid, asking for another one is questioned; the Yes puts a short straight
    ' between them, which the next click inserts.
    <Fact>
    Public Sub ClotoideTrasClotoideSeAvisa()
        fichero = Path.Combine(carpeta, "eje2.mpl")
        Editores(Sub(m) Programa.DesdeMenu(Of formentraejeman)(m.utilediplantaico,
            Sub(f)
                Pulsa(f.NuevoToolStripMenuItem)
                f.oppkini.Checked = True
                f.Textpk.Text = "0" : f.Textx.Text = "0" : f.Texty.Text = "0" : f.Textacimut.Text = "0"
                Pulsa(f.insertar)
                f.oprecta.Checked = True : f.Textlon.Text = "50" : Pulsa(f.insertar)
                f.Textrad.Text = "200" : f.Textclot.Text = "100" : Pulsa(f.insertar)
                mensajes.Clear()
                f.opcloto.Checked = True
                Assert.Equal({leeretiqueta("edit_planta", "frase15")}, mensajes.ToArray())
                Assert.Equal("0.001", f.Textlon.Text)
                Pulsa(f.insertar)
                Assert.Equal(4, f.Datagrid1.RowCount)
                Assert.Equal("Recta", f.Datagrid1(0, 2).Value)
                Assert.Equal(0.001, Celda(f.Datagrid1, 5, 2), 4)
                Pulsa(f.SalirToolStripMenuItem)
                Assert.False(f.Visible)
            End Sub))
    End Sub

    ' An MDT plan of one point is refused, and its files are closed again: the next import reads.
    <Fact>
    Public Sub TrasUnaPlantaMdtDeUnPuntoLaSiguienteSeImporta()
        Dim corta = Path.Combine(carpeta, "corta.eje"), buena = Path.Combine(carpeta, "buena.eje")
        File.WriteAllText(corta, "0.000 1000.000 2000.000 50.000 0.000 0.000")
        File.WriteAllLines(buena, {"0.000 1000.000 2000.000 50.000 0.000 0.000", "100.000 1070.710678 2070.710678 50.000 0.000 0.000", "250.000 1176.776695 2176.776695 50.000 0.000 0.000"})
        filtro = 4
        responderNo = True
        Editores(Sub(m) Programa.DesdeMenu(Of formentraejeman)(m.utilediplantaico,
            Sub(f)
                fichero = corta : Pulsa(f.ImportarToolStripMenuItem)
                fichero = buena : Pulsa(f.ImportarToolStripMenuItem)
                Assert.Equal(3, f.Datagrid1.RowCount)
                Assert.Equal(150, Celda(f.Datagrid1, 5, 1), 3)
                Pulsa(f.SalirToolStripMenuItem)
            End Sub))
    End Sub

    ' A Google Earth path whose coordinates end without a space keeps its last point, and a point
    ' without height keeps its latitude.
    <Fact>
    Public Sub UnaLineaDeGoogleEarthConservaSuUltimoPunto()
        Dim kml = Path.Combine(carpeta, "eje.kml")
        File.WriteAllLines(kml, {"<?xml version=""1.0"" encoding=""UTF-8""?>", "<kml xmlns=""http://www.opengis.net/kml/2.2"">", "<Document>", "<Folder>", "<name>Ejes</name>",
            "<Placemark>", "<name>Eje</name>", "<LineString>", "<coordinates>", vbTab & "-3.700000,40.400000 -3.699000,40.400000,0 -3.698000,40.401000,0", "</coordinates>",
            "</LineString>", "</Placemark>", "</Folder>", "</Document>", "</kml>"})
        filtro = 6
        responderNo = True
        ' Profile and section counts as a search in another job leaves them: the path search of
        ' Google Earth files clears them.
        contaalza = 2 : contasecc = 1
        Editores(Sub(m) Programa.DesdeMenu(Of formentraejeman)(m.utilediplantaico,
            Sub(f)
                fichero = kml : Pulsa(f.ImportarToolStripMenuItem)
                Assert.Equal(3, f.Datagrid1.RowCount)
                Assert.InRange(Celda(f.Datagrid1, 3, 0), 4400000, 4500000)
                Pulsa(f.SalirToolStripMenuItem)
            End Sub))
    End Sub

    ' A LandXML straight whose coded Start and End hold their points on the tag's own line.
    <Fact>
    Public Sub UnaRectaLandxmlConStartCodeEnSuLineaSeImporta()
        Dim xml = Path.Combine(carpeta, "eje_code.xml")
        File.WriteAllLines(xml, {"<?xml version=""1.0""?>", "<LandXML xmlns=""http://www.landxml.org/schema/LandXML-1.0"">", "<Units>",
            "<Metric linearUnit=""meter"" angularUnit=""grads""/>", "</Units>", "<Alignments>", "<Alignment name=""Eje"" length=""100"" staStart=""0"">", "<CoordGeom>",
            "        <Line length=""100"" dir=""50"" staStart=""0"">", "          <Start code=""a"">2000 1000 0</Start>", "          <End code=""b"">2070.710678 1070.710678 0</End>",
            "        </Line>", "</CoordGeom>", "</Alignment>", "</Alignments>", "</LandXML>"})
        filtro = 5
        responderNo = True
        ' finalizar as a failed import in another job leaves it: the LandXML search clears it.
        finalizar = True
        Editores(Sub(m) Programa.DesdeMenu(Of formentraejeman)(m.utilediplantaico,
            Sub(f)
                fichero = xml : Pulsa(f.ImportarToolStripMenuItem)
                Assert.Equal({1000, 2000}, {Celda(f.Datagrid1, 2, 0), Celda(f.Datagrid1, 3, 0)})
                Pulsa(f.SalirToolStripMenuItem)
            End Sub))
    End Sub

    ' Profile: grades between vertices and the vertical curve of each vertex (length kv·Δi).
    <Fact>
    Public Sub AlzadoConRasantesYAcuerdosGuardado()
        fichero = Path.Combine(carpeta, "alz1.maz")
        Editores(Sub(m) Programa.DesdeMenu(Of formentraalzaman)(m.utiledialzadoico,
            Sub(f)
                Pulsa(f.NuevoToolStripMenuItem)
                For Each v In {"0|100|0", "200|104|5000", "500|98|4000", "700|102|0"}
                    Dim d = v.Split("|"c)
                    f.TextPk.Text = d(0) : f.Textcota.Text = d(1) : f.Textkv.Text = d(2)
                    Pulsa(f.insertar)
                Next
                Dim g = f.Datagrid1
                Assert.Equal(4, g.RowCount)
                ' Grades +2 %, -2 %, +2 %; curves 5000·0.04 = 200 (100 to 300) and 4000·0.04 = 160.
                Assert.Equal(2, Celda(g, 5, 0), 4)
                Assert.Equal(-2, Celda(g, 5, 1), 4)
                Assert.Equal(200, Math.Abs(Celda(g, 3, 1)), 4)
                Assert.Equal(100, Celda(g, 6, 1), 4)
                Assert.Equal(300, Celda(g, 7, 1), 4)
                Assert.Equal(160, Math.Abs(Celda(g, 3, 2)), 4)
                Assert.Equal("", g(8, 1).Value)
                Pulsa(f.GuardarToolStripMenuItem)
                Dim l = Lineas(fichero)
                Assert.Equal(4, l.Length)
                Assert.Equal({"200.000000", "104.0000"}, l(1).Take(2).ToArray())
                Pulsa(f.SalirToolStripMenuItem)
                Assert.False(f.Visible)
            End Sub))
    End Sub

    ' A CLIP profile whose elevations come without their letter is imported whole, to the
    ' last digit: three vertices, not one grade.
    <Fact>
    Public Sub AlzadoClipConCotasSinLetraImportado()
        fichero = Path.Combine(carpeta, "tres.alz")
        File.WriteAllLines(fichero, {"*ALZ", "   0.0000," & vbTab & "  100.9," & vbTab & "0R", "  50.0000," & vbTab & "  101.0," & vbTab & "0R", " 100.0000," & vbTab & "  102.1," & vbTab & "0R"})
        Editores(Sub(m) Programa.DesdeMenu(Of formentraalzaman)(m.utiledialzadoico,
            Sub(f)
                f.dialogoalza.FilterIndex = 1
                Pulsa(f.ImportarToolStripMenuItem)
                Dim g = f.Datagrid1
                Assert.Equal({100.9, 101.0, 102.1}, Enumerable.Range(0, g.RowCount).Select(Function(i) Celda(g, 1, i)).ToArray())
                fichero = Path.Combine(carpeta, "tres.maz")
                Pulsa(f.SalirToolStripMenuItem)
            End Sub))
    End Sub

    ' A new plan saved into another folder of the user's: the profile editor's New then saves
    ' into that folder (the one record 41 keeps), not into the one the plan was started from.
    <Fact>
    Public Sub AlzadoNuevoVaALaCarpetaDelEjeGuardado()
        Dim ejes = Directory.CreateDirectory(Path.Combine(carpeta, "ejes")).FullName
        fichero = Path.Combine(ejes, "ejeB.mpl")
        Editores(Sub(m)
                     Programa.DesdeMenu(Of formentraejeman)(m.utilediplantaico,
                        Sub(f)
                            Pulsa(f.NuevoToolStripMenuItem)
                            f.oppkini.Checked = True
                            f.Textpk.Text = "0" : f.Textx.Text = "0" : f.Texty.Text = "0" : f.Textacimut.Text = "0"
                            Pulsa(f.insertar)
                            f.oprecta.Checked = True : f.Textlon.Text = "100" : Pulsa(f.insertar)
                            Pulsa(f.GuardarToolStripMenuItem)
                            Pulsa(f.SalirToolStripMenuItem)
                        End Sub)
                     fichero = "alzB.maz"
                     Programa.DesdeMenu(Of formentraalzaman)(m.utiledialzadoico,
                        Sub(f)
                            Pulsa(f.NuevoToolStripMenuItem)
                            f.TextPk.Text = "0" : f.Textcota.Text = "100" : f.Textkv.Text = "0" : Pulsa(f.insertar)
                            f.TextPk.Text = "100" : f.Textcota.Text = "102" : Pulsa(f.insertar)
                            Pulsa(f.GuardarToolStripMenuItem)
                            Pulsa(f.SalirToolStripMenuItem)
                        End Sub)
                 End Sub)
        Assert.True(File.Exists(Path.Combine(ejes, "ejeB.mpl")))
        Assert.True(File.Exists(Path.Combine(ejes, "alzB.maz")))
    End Sub

    ' A vertical curve running past the next vertex does not join it: its row is marked.
    <Fact>
    Public Sub AcuerdoQueSolapaSeMarca()
        fichero = Path.Combine(carpeta, "alz2.maz")
        Editores(Sub(m) Programa.DesdeMenu(Of formentraalzaman)(m.utiledialzadoico,
            Sub(f)
                Pulsa(f.NuevoToolStripMenuItem)
                For Each v In {"0|100|0", "200|104|20000", "500|98|0"}
                    Dim d = v.Split("|"c)
                    f.TextPk.Text = d(0) : f.Textcota.Text = d(1) : f.Textkv.Text = d(2)
                    Pulsa(f.insertar)
                Next
                Assert.Equal(leeretiqueta("edit_alzado", "frase6"), f.Datagrid1(8, 1).Value)
                Assert.Equal(Drawing.Color.Magenta, f.Datagrid1(7, 1).Style.ForeColor)
                Pulsa(f.SalirToolStripMenuItem)
                Assert.False(f.Visible)
            End Sub))
    End Sub

    ' The only point deleted and the deletion undone: the point is back, and the profile goes on
    ' from it.
    <Fact>
    Public Sub AlzadoDeUnPuntoBorradoYRecuperado()
        fichero = Path.Combine(carpeta, "alz3.maz")
        Editores(Sub(m) Programa.DesdeMenu(Of formentraalzaman)(m.utiledialzadoico,
            Sub(f)
                Pulsa(f.NuevoToolStripMenuItem)
                f.TextPk.Text = "0" : f.Textcota.Text = "100" : f.Textkv.Text = "0" : Pulsa(f.insertar)
                f.Datagrid1(0, 0).Selected = True
                Pulsa(f.ToolBorrar)
                Pulsa(f.ToolDeshacer)
                f.TextPk.Text = "200" : f.Textcota.Text = "104" : Pulsa(f.insertar)
                Assert.Equal(2, f.Datagrid1.RowCount)
                Assert.Equal(2, Celda(f.Datagrid1, 5, 0), 4)
                Pulsa(f.GuardarToolStripMenuItem)
                Assert.Equal(2, Lineas(fichero).Length)
                Pulsa(f.SalirToolStripMenuItem)
                Assert.False(f.Visible)
            End Sub))
    End Sub

    ' A tunnel section drawn clockwise and saved; once the sections form is left, the tunnel
    ' menu's assignment icon opens the assignment form, where the section is given two chainage
    ' ranges; both files read back.
    <Fact>
    Public Sub SeccionDefinidaAsignadaADosTramosYGuardada()
        Tuneles(Sub(m)
                    Programa.DesdeMenu(Of Formsecctunel)(m.tunelseccionesico,
                        Sub(s)
                            nombre = "BOVEDA"
                            Pulsa(s.nuevoSec)
                            For Each v In {"Punto I|-5|0|0|0|0", "Línea HV|0|3|0|0|0", "Arc CA|0|3|0|200|0", "Línea HV|0|-3|0|0|0", "Línea HV|-10|0|0|0|0"}
                                Dim d = v.Split("|"c)
                                s.Combo2.Text = d(0) : s.TextH.Text = d(1) : s.TextV.Text = d(2) : s.TextP.Text = d(3) : s.TextAng.Text = d(4) : s.TextR.Text = d(5)
                                Pulsa(s.Boton1)
                            Next
                            Pulsa(s.guardar)
                            Pulsa(s.salir)
                            Assert.False(s.Visible)
                        End Sub)
                    Programa.DesdeMenu(Of Formasignasec)(m.tunelasignacionesico,
                        Sub(a)
                            nombre = "TUNEL1"
                            Pulsa(a.nuevoAsign)
                            For Each v In {"0|100", "150|300"}
                                a.Textpkini.Text = v.Split("|"c)(0) : a.Textpkfin.Text = v.Split("|"c)(1) : a.Combosec.Text = "BOVEDA"
                                Pulsa(a.Boton1)
                            Next
                            Pulsa(a.guardar)
                            Pulsa(a.salir)
                            Assert.False(a.Visible)
                        End Sub)
                End Sub)
        Dim sec = Lineas(Path.Combine(carpeta, "BOVEDA.sec"))
        Assert.Equal(5, sec.Length)
        Assert.Equal({"Arc", "CA", "0.000", "3.000", "0.000", "200.0000"}, sec(2).Take(6).ToArray())
        ' A block (chainage, 0, row count, section) and the section's rows at each range end.
        Assert.True(File.Exists(Path.Combine(carpeta, "TUNEL1.mtu")), "the assignment form did not open")
        Dim mtu = Lineas(Path.Combine(carpeta, "TUNEL1.mtu"), 0).Where(Function(c) c.Length = 4).ToArray()
        Assert.Equal({"0.000", "100.000", "150.000", "300.000"}, mtu.Select(Function(c) c(0)).ToArray())
        Assert.All(mtu, Sub(c) Assert.Equal({"5", "BOVEDA"}, c.Skip(2).ToArray()))
    End Sub

    ' A decimal comma below one is kept, as a point, when the row is added.
    <Fact>
    Public Sub ComaDecimalMenorQueUnoSeConserva()
        Tuneles(Sub(m) Programa.DesdeMenu(Of Formsecctunel)(m.tunelseccionesico,
            Sub(s)
                nombre = "COMA"
                Pulsa(s.nuevoSec)
                s.Combo2.Text = "Punto I" : s.TextH.Text = "0,5" : s.TextV.Text = "0" : s.TextP.Text = "0" : s.TextAng.Text = "0" : s.TextR.Text = "0"
                Pulsa(s.Boton1)
                Pulsa(s.guardar)
                Pulsa(s.salir)
            End Sub))
        Assert.Equal("0.500", Lineas(Path.Combine(carpeta, "COMA.sec"))(0)(2))
    End Sub

    ' A range that starts inside the previous one, or ends before it starts, is refused.
    <Fact>
    Public Sub TramoQueNoSigueAlAnteriorSeRechaza()
        Tuneles(Sub(m) Programa.DesdeMenu(Of Formasignasec)(m.tunelasignacionesico,
            Sub(a)
                nombre = "TUNEL2"
                Pulsa(a.nuevoAsign)
                For Each v In {"0|100", "80|200", "300|250"}
                    a.Textpkini.Text = v.Split("|"c)(0) : a.Textpkfin.Text = v.Split("|"c)(1)
                    Pulsa(a.Boton1)
                Next
                Assert.Equal("100.000", a.grid1(1, 0).Value)
                Assert.Equal("", a.grid1(0, 1).Value)
                Assert.Equal(2, mensajes.Count)
                Assert.StartsWith(leeretiqueta("Asign_sec", "frase5"), mensajes(0))
                Assert.Equal(leeretiqueta("Asign_sec", "frase16"), mensajes(1))
                responderNo = True
                Pulsa(a.salir)
                Assert.False(a.Visible)
            End Sub))
    End Sub

    ' A range with no section (None, or none chosen) is saved as a block without rows, in either
    ' assignment format, and the save is reported.
    <Fact>
    Public Sub TramoSinSeccionSeGuarda()
        File.WriteAllLines(Path.Combine(carpeta, "CAPAS.sec"), {"CAPAS_V2", "      [A]         1",
            "        Punto I    -5.000       0.000     0.000      0.0000     0.000 No"})
        Tuneles(Sub(m) Programa.DesdeMenu(Of Formasignasec)(m.tunelasignacionesico,
            Sub(a)
                nombre = "SINSEC1"
                Pulsa(a.nuevoAsign)
                For Each v In {"0|100|None", "150|300|"}
                    a.Textpkini.Text = v.Split("|"c)(0) : a.Textpkfin.Text = v.Split("|"c)(1) : a.Combosec.Text = v.Split("|"c)(2)
                    Pulsa(a.Boton1)
                Next
                Pulsa(a.guardar)
                nombre = "SINSEC2"
                Pulsa(a.nuevoAsign)
                a.Textpkini.Text = "0" : a.Combosec.Text = "CAPAS"
                a.ChecklistCap.SetItemChecked(0, True)
                Pulsa(a.Boton1)
                a.Textpkini.Text = "100"
                Pulsa(a.Boton1)
                Pulsa(a.guardar)
                Pulsa(a.salir)
            End Sub))
        Assert.Equal({"0.000|0|None", "100.000|0|None", "150.000|0", "300.000|0"},
                     Lineas(Path.Combine(carpeta, "SINSEC1.mtu"), 0).Select(Function(c) String.Join("|", c.Where(Function(x, i) i <> 1))).ToArray())
        Dim v2 = File.ReadAllLines(Path.Combine(carpeta, "SINSEC2.mtu")).Select(Function(l) l.Trim()).ToArray()
        Assert.Contains("100.000      0.0000         0", v2)
        Assert.Contains("[[CAPAS]]", v2)
        Assert.Equal(2, mensajes.Where(Function(t) t = leeretiqueta("Asign_sec", "frase9")).Count())
    End Sub

    ' An assignment of one range whose start and end are equal is a single block: it opens with its
    ' row, and a range added to it is saved after it.
    <Fact>
    Public Sub TramoDeUnSoloPkSeAbreConSuFila()
        File.WriteAllLines(Path.Combine(carpeta, "ARCO.sec"), {"ARCO",
            "        Punto I    -5.000       0.000     0.000      0.0000     0.000 No"})
        Tuneles(Sub(m) Programa.DesdeMenu(Of Formasignasec)(m.tunelasignacionesico,
            Sub(a)
                nombre = "UNPK"
                Pulsa(a.nuevoAsign)
                a.Textpkini.Text = "250" : a.Textpkfin.Text = "250" : a.Combosec.Text = "ARCO"
                Pulsa(a.Boton1)
                Pulsa(a.guardar)
                a.ListAsign.SelectedIndex = -1
                a.ListAsign.SelectedIndex = a.ListAsign.Items.IndexOf("UNPK")
                Assert.Equal({"250.000", "250.000", "ARCO"}, {a.grid1(0, 0).Value, a.grid1(1, 0).Value, a.grid1(2, 0).Value})
                a.Textpkini.Text = "300" : a.Textpkfin.Text = "400" : a.Combosec.Text = "ARCO"
                Pulsa(a.Boton1)
                Pulsa(a.guardar)
                Pulsa(a.salir)
            End Sub))
        Assert.Equal({"250.000", "300.000", "400.000"}, Lineas(Path.Combine(carpeta, "UNPK.mtu"), 0).Where(Function(c) c.Length = 4).Select(Function(c) c(0)).ToArray())
    End Sub

    ' Eliminar confirmed with no assignment picked deletes nothing, and the assignments stay.
    <Fact>
    Public Sub EliminarSinAsignacionElegidaNoBorraNada()
        File.WriteAllText(Path.Combine(carpeta, "QUEDA.mtu"), "")
        Tuneles(Sub(m) Programa.DesdeMenu(Of Formasignasec)(m.tunelasignacionesico,
            Sub(a)
                Assert.Equal(-1, a.ListAsign.SelectedIndex)
                Pulsa(a.eliminarAsign)
                Assert.Equal({"QUEDA"}, a.ListAsign.Items.Cast(Of String)().ToArray())
                Pulsa(a.salir)
            End Sub))
        Assert.True(File.Exists(Path.Combine(carpeta, "QUEDA.mtu")))
        Assert.Equal({leeretiqueta("Asign_sec", "frase13")}, mensajes.ToArray())
    End Sub

    ' The open assignment, once deleted, is not written back by Guardar.
    <Fact>
    Public Sub EliminarLaAsignacionAbiertaNoLaGuardaDeNuevo()
        File.WriteAllLines(Path.Combine(carpeta, "ARCO.sec"), {"ARCO",
            "        Punto I    -5.000       0.000     0.000      0.0000     0.000 No"})
        Tuneles(Sub(m) Programa.DesdeMenu(Of Formasignasec)(m.tunelasignacionesico,
            Sub(a)
                nombre = "BORRA"
                Pulsa(a.nuevoAsign)
                a.Textpkini.Text = "0" : a.Textpkfin.Text = "100" : a.Combosec.Text = "ARCO"
                Pulsa(a.Boton1)
                Pulsa(a.guardar)
                a.ListAsign.SelectedIndex = a.ListAsign.Items.IndexOf("BORRA")
                Pulsa(a.eliminarAsign)
                Pulsa(a.guardar)
                Pulsa(a.salir)
            End Sub))
        Assert.False(File.Exists(Path.Combine(carpeta, "BORRA.mtu")))
    End Sub

    ' A layered section, whose file ends in an empty line, given with a layer to a range after one
    ' of a flat section of a two-letter name: the assignment is saved, and a line of fewer fields
    ' than the one before it without the other's values.
    <Fact>
    Public Sub SeccionesDeAmbosFormatosSeGuardan()
        File.WriteAllLines(Path.Combine(carpeta, "S1.sec"), {"S1",
            "        Punto I    -5.000       0.000     0.000      0.0000     0.000 SI",
            "        Arc CA      0.000       3.000     0.000    200.0000     0.000"})
        File.WriteAllLines(Path.Combine(carpeta, "CAPAS.sec"), {"CAPAS_V2", "      [A]         1",
            "        Punto I    -5.000       0.000     0.000      0.0000     0.000 No", ""})
        Tuneles(Sub(m) Programa.DesdeMenu(Of Formasignasec)(m.tunelasignacionesico,
            Sub(a)
                nombre = "AMBOS"
                Pulsa(a.nuevoAsign)
                a.Textpkini.Text = "0" : a.Textpkfin.Text = "0" : a.Combosec.Text = "S1"
                Pulsa(a.Boton1)
                a.Textpkini.Text = "100" : a.Textpkfin.Text = "100" : a.Combosec.Text = "CAPAS"
                a.ChecklistCap.SetItemChecked(0, True)
                Pulsa(a.Boton1)
                Pulsa(a.guardar)
                Pulsa(a.salir)
            End Sub))
        Dim l = Lineas(Path.Combine(carpeta, "AMBOS.mtu"), 0)
        Assert.Equal({"100.000", "[A]", "Punto"}, l.Skip(3).Select(Function(c) c(0)).ToArray())
        Assert.DoesNotContain("SI", l(2))
    End Sub

    ' A folder with no sections chosen: the section list is emptied, and no section of the folder
    ' before is offered.
    <Fact>
    Public Sub CarpetaSinSeccionesVaciaLaLista()
        File.WriteAllLines(Path.Combine(carpeta, "ARCO.sec"), {"ARCO"})
        Dim vacia = Directory.CreateDirectory(Path.Combine(carpeta, "vacia")).FullName
        Tuneles(Sub(m) Programa.DesdeMenu(Of Formasignasec)(m.tunelasignacionesico,
            Sub(a)
                Assert.Equal({"None", "ARCO"}, a.Combosec.Items.Cast(Of String)().ToArray())
                direccionplantillas = vacia
                Pulsa(a.eligecarpeta)
                Assert.Equal(vacia, a.carpetaselec.Text)
                Assert.Empty(a.Combosec.Items)
                Pulsa(a.salir)
            End Sub))
    End Sub

    ' A new assignment, of sections or of rotations, another one renamed, or a new section, named
    ' like an existing one: the user is asked, and answering No keeps the existing one as it was.
    <Fact>
    Public Sub NuevaAsignacionConNombreExistenteNoLaVacia()
        For Each ext In {".mtu", ".rot", ".sec"}
            File.WriteAllText(Path.Combine(carpeta, "HAY" & ext), "datos")
            File.WriteAllText(Path.Combine(carpeta, "OTRA" & ext), "")
        Next
        nombre = "HAY"
        responderNo = True
        Tuneles(Sub(m)
                    Programa.DesdeMenu(Of Formasignasec)(m.tunelasignacionesico,
                        Sub(a)
                            Pulsa(a.nuevoAsign)
                            a.ListAsign.SelectedIndex = a.ListAsign.Items.IndexOf("OTRA")
                            Pulsa(a.renomAsign)
                        End Sub)
                    Programa.DesdeMenu(Of FormasignaRot)(m.tunelrotacionesico,
                        Sub(r)
                            Pulsa(r.nuevoAsign)
                            r.ListAsign.SelectedIndex = r.ListAsign.Items.IndexOf("OTRA")
                            Pulsa(r.renomAsign)
                        End Sub)
                    Programa.DesdeMenu(Of Formsecctunel)(m.tunelseccionesico, Sub(s) Pulsa(s.nuevoSec))
                End Sub)
        Assert.Equal({"datos", "datos", "datos"}, {".mtu", ".rot", ".sec"}.Select(Function(x) File.ReadAllText(Path.Combine(carpeta, "HAY" & x))))
        Assert.Equal(Enumerable.Repeat(leeretiqueta("Mallas", "frase8"), 5), mensajes)
    End Sub

    ' An arc whose end lies farther than its diameter cannot be drawn: the user is told.
    <Fact>
    Public Sub ArcoMasCortoQueSuCuerdaSeAvisa()
        Tuneles(Sub(m) Programa.DesdeMenu(Of Formsecctunel)(m.tunelseccionesico,
            Sub(s)
                nombre = "MALA"
                Pulsa(s.nuevoSec)
                mensajes.Clear()
                For Each v In {"Punto I|0|0|0", "Arc FR|20|0|5"}
                    Dim d = v.Split("|"c)
                    s.Combo2.Text = d(0) : s.TextH.Text = d(1) : s.TextV.Text = d(2) : s.TextR.Text = d(3)
                    Pulsa(s.Boton1)
                Next
                Assert.Contains(leeretiqueta("edit_secciones_tunel", "frase15"), mensajes)
                Pulsa(s.salir)
                Assert.False(s.Visible)
            End Sub))
    End Sub

    ' Rotations along the axis: two rows saved to a new .rot file.
    <Fact>
    Public Sub RotacionesAsignadasYGuardadas()
        Tuneles(Sub(m) Programa.DesdeMenu(Of FormasignaRot)(m.tunelrotacionesico,
            Sub(r)
                nombre = "ROT1"
                Pulsa(r.nuevoAsign)
                For Each v In {"0|1.5|0.2|0", "200|-2|0|0.1"}
                    Dim d = v.Split("|"c)
                    r.Textpk.Text = d(0) : r.Textrotacion.Text = d(1) : r.TextdistejeH.Text = d(2) : r.TextdistejeV.Text = d(3)
                    Pulsa(r.Boton1)
                Next
                Pulsa(r.guardar)
                Pulsa(r.salir)
                Assert.False(r.Visible)
            End Sub))
        Assert.Equal({"0.000  1.500  0.200  0.000", "200.000  -2.000  0.000  0.100"},
                     File.ReadAllLines(Path.Combine(carpeta, "ROT1.rot")).Select(Function(x) String.Join("  ", x.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))).ToArray())
    End Sub

    ' Every row deleted and the file saved: the rotations file is written again, empty.
    <Fact>
    Public Sub RotacionesBorradasTodasSeGuardanVacias()
        Tuneles(Sub(m) Programa.DesdeMenu(Of FormasignaRot)(m.tunelrotacionesico,
            Sub(r)
                nombre = "ROT2"
                Pulsa(r.nuevoAsign)
                r.Textpk.Text = "0" : r.Textrotacion.Text = "1.5" : r.TextdistejeH.Text = "0.2" : r.TextdistejeV.Text = "0"
                Pulsa(r.Boton1)
                Pulsa(r.guardar)
                r.grid1.ClearSelection()
                r.grid1(0, 0).Selected = True
                Pulsa(r.borrar)
                Pulsa(r.guardar)
                Pulsa(r.salir)
                Assert.False(r.Visible)
            End Sub))
        Assert.Empty(File.ReadAllLines(Path.Combine(carpeta, "ROT2.rot")))
    End Sub

    ' A Geodimeter 3D profile of two points, a curve and two points is imported whole, and the
    ' point before the curve grades to the curve's start: (104 - 102) / (200 - 100) = 2 %.
    <Fact>
    Public Sub AlzadoGeodimeter3DImportadoEnteroConSuRasanteAntesDelAcuerdo()
        ' The file dialog adds the filter's ending #2 to the typed name.
        fichero = Path.Combine(carpeta, "perfil")
        File.WriteAllLines(fichero & "#2", {"15=perfil", "80=0", "39=100", "80=100", "39=102", "80=200", "39=104", "84=0.0001", "80=300", "39=104", "80=400", "39=104", "80=500", "39=106"})
        filtro = 12
        Editores(Sub(m) Programa.DesdeMenu(Of formentraalzaman)(m.utiledialzadoico,
            Sub(f)
                f.dialogoalza.FilterIndex = 12
                Pulsa(f.ImportarToolStripMenuItem)
                Dim g = f.Datagrid1
                Assert.Equal({0, 100, 250, 400, 500}, Enumerable.Range(0, g.RowCount).Select(Function(i) Celda(g, 0, i)).ToArray())
                Assert.Equal(2, Celda(g, 5, 1), 4)
                fichero = Path.Combine(carpeta, "perfil.maz")
                Pulsa(f.SalirToolStripMenuItem)
            End Sub))
    End Sub

    ' A vertex whose elevation equals the end of the curve before it, at another station (a level
    ' grade after the curve), is exported to Geodimeter 3D too, and the curve's code 84 comes
    ' from its kv.
    <Fact>
    Public Sub AlzadoExportadoAGeodimeter3DConservaElVerticeTrasUnaRasanteLlana()
        fichero = Path.Combine(carpeta, "llano.maz")
        Editores(Sub(m) Programa.DesdeMenu(Of formentraalzaman)(m.utiledialzadoico,
            Sub(f)
                Pulsa(f.NuevoToolStripMenuItem)
                For Each v In {"0|100|0", "200|104|5000", "500|104|0", "700|108|0"}
                    Dim d = v.Split("|"c)
                    f.TextPk.Text = d(0) : f.Textcota.Text = d(1) : f.Textkv.Text = d(2)
                    Pulsa(f.insertar)
                Next
                fichero = Path.Combine(carpeta, "llano") : filtro = 11
                Pulsa(f.ExportarToolStripMenuItem)
                filtro = 0
                Pulsa(f.SalirToolStripMenuItem)
            End Sub))
        Assert.Contains("80=500.0000", File.ReadAllLines(Path.Combine(carpeta, "llano#2")))
        Assert.Contains("84=-0.000100000", File.ReadAllLines(Path.Combine(carpeta, "llano#2")))
    End Sub

    ' A LandXML file with two alignments, each with its own profile: the second profile is listed
    ' too, and the one picked is imported.
    <Fact>
    Public Sub AlzadoDelSegundoEjeLandxmlImportado()
        fichero = Path.Combine(carpeta, "dos_ejes.xml")
        Dim lineas As New List(Of String) From {"<?xml version=""1.0""?>", "<LandXML xmlns=""http://www.landxml.org/schema/LandXML-1.0"">", "<Alignments>"}
        For Each eje In {New String() {"EJE1", "RAS1", "100"}, New String() {"EJE2", "RAS2", "200"}}
            lineas.AddRange({"<Alignment name=""" & eje(0) & """ length=""100"" staStart=""0"">", "<Profile name=""" & eje(0) & """>", "<ProfAlign name=""" & eje(1) & """>",
                "<PVI>0 " & eje(2) & "</PVI>", "<PVI>50 " & (CInt(eje(2)) + 5) & "</PVI>", "<PVI>100 " & (CInt(eje(2)) + 2) & "</PVI>", "</ProfAlign>", "</Profile>", "</Alignment>"})
        Next
        lineas.AddRange({"</Alignments>", "</LandXML>"})
        File.WriteAllLines(fichero, lineas)
        filtro = 5
        ' The search dialog is answered here (the second profile); every other window as usual.
        reloj.Stop()
        Dim busca As New Timer With {.Interval = 100}
        AddHandler busca.Tick, Sub()
                                   Dim b = Application.OpenForms.OfType(Of formBusqueda_entradaUnica)().FirstOrDefault(Function(x) x.Visible)
                                   If b Is Nothing Then reloj_Tick(Nothing, EventArgs.Empty) : Return
                                   b.Checkalza.Checked = True
                                   b.listalza.SelectedIndex = 1
                                   b.aceptar.PerformClick()
                               End Sub
        busca.Start()
        Try
            Editores(Sub(m) Programa.DesdeMenu(Of formentraalzaman)(m.utiledialzadoico,
                Sub(f)
                    Pulsa(f.ImportarToolStripMenuItem)
                    Dim g = f.Datagrid1
                    Assert.Equal({200.0, 205.0, 202.0}, Enumerable.Range(0, g.RowCount).Select(Function(i) Celda(g, 1, i)).ToArray())
                    fichero = Path.Combine(carpeta, "dos_ejes.maz")
                    Pulsa(f.SalirToolStripMenuItem)
                End Sub))
        Finally
            busca.Stop()
            reloj.Start()
        End Try
    End Sub

    ' A PK equal to the previous vertex's gives no grade: such a point is not added, nor is such an
    ' edit made.
    <Fact>
    Public Sub PkIgualAlAnteriorNoSeAnadeNiSeEdita()
        fichero = Path.Combine(carpeta, "alz5.maz")
        Editores(Sub(m) Programa.DesdeMenu(Of formentraalzaman)(m.utiledialzadoico,
            Sub(f)
                Pulsa(f.NuevoToolStripMenuItem)
                For Each v In {"0|100|0", "200|104|0", "200|106|0"}
                    Dim d = v.Split("|"c)
                    f.TextPk.Text = d(0) : f.Textcota.Text = d(1) : f.Textkv.Text = d(2)
                    Pulsa(f.insertar)
                Next
                Assert.Equal(2, f.Datagrid1.RowCount)
                f.Datagrid1(0, 1).Selected = True
                Pulsa(f.ToolEditar)
                f.TextPk.Text = "0" : Pulsa(f.insertar)
                Pulsa(f.cancelar)
                Assert.Equal(2, Celda(f.Datagrid1, 5, 0), 4)
                Pulsa(f.GuardarToolStripMenuItem)
                Pulsa(f.SalirToolStripMenuItem)
                Assert.False(f.Visible)
            End Sub))
    End Sub

    ' A vertex edited after an undo: what was undone can no longer be redone.
    <Fact>
    Public Sub EdicionTrasDeshacerNoDejaRehacer()
        fichero = Path.Combine(carpeta, "alz6.maz")
        Editores(Sub(m) Programa.DesdeMenu(Of formentraalzaman)(m.utiledialzadoico,
            Sub(f)
                Pulsa(f.NuevoToolStripMenuItem)
                For Each v In {"0|100|0", "200|104|0", "500|98|0"}
                    Dim d = v.Split("|"c)
                    f.TextPk.Text = d(0) : f.Textcota.Text = d(1) : f.Textkv.Text = d(2)
                    Pulsa(f.insertar)
                Next
                Pulsa(f.ToolDeshacer)
                f.Datagrid1(0, 1).Selected = True
                Pulsa(f.ToolEditar)
                f.Textcota.Text = "106" : Pulsa(f.insertar)
                ' Mono runs the click of a disabled tool button: pressed only as a user can.
                If f.ToolRehacer.Enabled Then Pulsa(f.ToolRehacer)
                Assert.Equal(2, f.Datagrid1.RowCount)
                Assert.Equal(106, Celda(f.Datagrid1, 1, 1), 4)
                Pulsa(f.GuardarToolStripMenuItem)
                Pulsa(f.SalirToolStripMenuItem)
                Assert.False(f.Visible)
            End Sub))
    End Sub

    ' A profile file with a blank line opens whole; a first vertex whose stretch does not start at
    ' its own chainage is marked in the start column.
    <Fact>
    Public Sub AlzadoConLineaEnBlancoSeAbreYMarcaSuInicio()
        fichero = Path.Combine(carpeta, "alz7.maz")
        File.WriteAllLines(fichero, {"cabecera",
            "      0.000000    100.0000      0.0000      0.0000      0.000000     2.000000     10.0000    200.0000",
            "",
            "    200.000000    104.0000      0.0000      0.0000      2.000000     0.000000    200.0000    200.0000"})
        Editores(Sub(m) Programa.DesdeMenu(Of formentraalzaman)(m.utiledialzadoico,
            Sub(f)
                Pulsa(f.AbrirToolStripMenuItem)
                Dim g = f.Datagrid1
                Assert.Equal(2, g.RowCount)
                Assert.Equal(Drawing.Color.Magenta, g(6, 0).Style.ForeColor)
                Assert.Equal("", g(8, 0).Value)
                Pulsa(f.SalirToolStripMenuItem)
            End Sub))
    End Sub

    ' A plan file that ends with an empty line opens.
    <Fact>
    Public Sub EjeConLineaVaciaAlFinalSeAbre()
        fichero = Path.Combine(carpeta, "eje_vacia.mpl")
        File.WriteAllLines(fichero, {"eje", "p.i 0.000000 1000.000000 2000.000000 50.0000000000 0.000000 0.00000 0.000000",
            "rec 0.000000 1000.000000 2000.000000 50.0000000000 100.000000 0.00000 0.000000",
            "p.f 100.000000 1070.710678 2070.710678 50.0000000000 0.000000 0.00000 0.000000", ""})
        Editores(Sub(m) Programa.DesdeMenu(Of formentraejeman)(m.utilediplantaico,
            Sub(f)
                Pulsa(f.AbrirToolStripMenuItem)
                Assert.Equal(2, f.Datagrid1.RowCount)
                Assert.Equal(100, Celda(f.Datagrid1, 5, 0), 3)
                Pulsa(f.SalirToolStripMenuItem)
            End Sub))
    End Sub

    ' The parameter of a clothoid that ends the plan edited: its length becomes A²/R.
    <Fact>
    Public Sub ClotoideFinalEditadaTomaSuNuevaLongitud()
        fichero = Path.Combine(carpeta, "eje_clo.mpl")
        Editores(Sub(m) Programa.DesdeMenu(Of formentraejeman)(m.utilediplantaico,
            Sub(f)
                Pulsa(f.NuevoToolStripMenuItem)
                f.oppkini.Checked = True
                f.Textpk.Text = "0" : f.Textx.Text = "1000" : f.Texty.Text = "2000" : f.Textacimut.Text = "50"
                Pulsa(f.insertar)
                f.oprecta.Checked = True : f.Textlon.Text = "100" : Pulsa(f.insertar)
                f.Textrad.Text = "300" : f.Textclot.Text = "150" : Pulsa(f.insertar)
                Dim g = f.Datagrid1
                g.CurrentCell = g(0, 1)
                Pulsa(f.ToolEditar)
                f.Textclot.Text = "180" : Pulsa(f.insertar)
                Assert.Equal(108, Celda(g, 5, 1), 3)
                Pulsa(f.SalirToolStripMenuItem)
            End Sub))
    End Sub

    ' A plan file that ends with an empty line is read by the tunnel assignment, which shows its
    ' first and last chainage.
    <Fact>
    Public Sub EjeConLineaVaciaAlFinalSeLeeEnLaAsignacion()
        fichero = Path.Combine(carpeta, "eje_asig.mpl")
        File.WriteAllLines(fichero, {"eje", "p.i 0.000000 1000.000000 2000.000000 50.0000000000 0.000000 0.00000 0.000000",
            "rec 0.000000 1000.000000 2000.000000 50.0000000000 100.000000 0.00000 0.000000",
            "p.f 100.000000 1070.710678 2070.710678 50.0000000000 0.000000 0.00000 0.000000", ""})
        Tuneles(Sub(m) Programa.DesdeMenu(Of Formasignasec)(m.tunelasignacionesico,
            Sub(a)
                Pulsa(a.eligeplanta)
                Assert.Equal("0.000", a.textpkmin.Text)
                Assert.Equal("100.000", a.textpkmax.Text)
                Pulsa(a.salir)
            End Sub))
    End Sub

    ' An InRoads plan whose closing line, arc, Start and End tags are indented otherwise is imported
    ' whole.
    <Fact>
    Public Sub PlantaInroadsConOtraSangriaSeImporta()
        Dim xml = Path.Combine(carpeta, "sangria.xml")
        fichero = xml
        Editores(Sub(m) Programa.DesdeMenu(Of formentraejeman)(m.utilediplantaico,
            Sub(f)
                Pulsa(f.NuevoToolStripMenuItem)
                f.oppkini.Checked = True
                f.Textpk.Text = "0" : f.Textx.Text = "1000" : f.Texty.Text = "2000" : f.Textacimut.Text = "50"
                Pulsa(f.insertar)
                f.oprecta.Checked = True : f.Textlon.Text = "100" : Pulsa(f.insertar)
                f.opcircu.Checked = True : f.Textrad.Text = "200" : f.Textlon.Text = "100" : Pulsa(f.insertar)
                f.dialogoguarda.FilterIndex = 3
                Pulsa(f.ExportarToolStripMenuItem)
                fichero = Path.Combine(carpeta, "sangria.mpl")
                Pulsa(f.SalirToolStripMenuItem)
            End Sub))
        File.WriteAllText(xml, File.ReadAllText(xml).Replace("          </", vbTab & "</").Replace("        </Horizontal", vbTab & "</Horizontal"))
        filtro = 3
        responderNo = True
        Editores(Sub(m) Programa.DesdeMenu(Of formentraejeman)(m.utilediplantaico,
            Sub(f)
                fichero = xml : Pulsa(f.ImportarToolStripMenuItem)
                Assert.Equal(3, f.Datagrid1.RowCount)
                Assert.Equal(200, Celda(f.Datagrid1, 6, 1), 3)
                Pulsa(f.SalirToolStripMenuItem)
            End Sub))
    End Sub

    ' An empty plan imported by the reader of each file type named (its place in the file dialog):
    ' the reader reports it instead of leaving the editor as if it had been read.
    <Fact>
    Public Sub UnaPlantaVaciaImportadaEnElEditorSeAvisa()
        responderNo = True
        Try
            For Each caso In {Tuple.Create(8, "eje.txt"), Tuple.Create(3, "eje.asc")}
                filtro = caso.Item1
                fichero = Path.Combine(carpeta, caso.Item2)
                File.WriteAllText(fichero, "")
                Editores(Sub(m) Programa.DesdeMenu(Of formentraejeman)(m.utilediplantaico,
                    Sub(f)
                        mensajes.Clear()
                        Pulsa(f.ImportarToolStripMenuItem)
                        Assert.NotEmpty(mensajes)
                        Pulsa(f.SalirToolStripMenuItem)
                    End Sub))
            Next
        Finally
            ' The editor leaves finalizar as the failed import set it; a profile graphic would read it.
            finalizar = False
        End Try
    End Sub

    ' The same with an empty profile imported into the profile editor.
    <Fact>
    Public Sub UnAlzadoVacioImportadoEnElEditorSeAvisa()
        responderNo = True
        filtro = 7
        fichero = Path.Combine(carpeta, "eje.txt")
        File.WriteAllText(fichero, "")
        Try
            Editores(Sub(m) Programa.DesdeMenu(Of formentraalzaman)(m.utiledialzadoico,
                Sub(f)
                    mensajes.Clear()
                    Pulsa(f.ImportarToolStripMenuItem)
                    Assert.NotEmpty(mensajes)
                    Pulsa(f.SalirToolStripMenuItem)
                End Sub))
        Finally
            finalizar = False
        End Try
    End Sub

    ' A deletion after an undo: what was undone leaves the undo history, so undoing back from the
    ' deletion stops at the first point, and the profile goes on from it.
    <Fact>
    Public Sub BorradoTrasDeshacerNoDejaDeshacerLoDeshecho()
        fichero = Path.Combine(carpeta, "alz8.maz")
        Editores(Sub(m) Programa.DesdeMenu(Of formentraalzaman)(m.utiledialzadoico,
            Sub(f)
                Pulsa(f.NuevoToolStripMenuItem)
                For Each v In {"0|100|0", "200|104|0", "500|98|0"}
                    Dim d = v.Split("|"c)
                    f.TextPk.Text = d(0) : f.Textcota.Text = d(1) : f.Textkv.Text = d(2)
                    Pulsa(f.insertar)
                Next
                Pulsa(f.ToolDeshacer)
                f.Datagrid1(0, 1).Selected = True
                Pulsa(f.ToolBorrar)
                ' Mono runs the click of a disabled tool button: pressed only as a user can.
                For i = 1 To 3
                    If f.ToolDeshacer.Enabled Then Pulsa(f.ToolDeshacer)
                Next
                f.TextPk.Text = "200" : f.Textcota.Text = "104" : Pulsa(f.insertar)
                Assert.Equal(2, f.Datagrid1.RowCount)
                Assert.Equal(2, Celda(f.Datagrid1, 5, 0), 4)
                Pulsa(f.SalirToolStripMenuItem)
            End Sub))
    End Sub

    ' A Google Earth file whose first folder holds a path named like the second folder: choosing
    ' that folder imports its own path, not the first folder's.
    <Fact>
    Public Sub GoogleEarthImportaLaCarpetaElegidaNoUnaMarcaDeSuNombre()
        Dim marca = Function(n As String, c As String) {"<Placemark>", "<name>" & n & "</name>", "<LineString>", "<coordinates>", c, "</coordinates>", "</LineString>", "</Placemark>"}
        fichero = Path.Combine(carpeta, "carpetas.kml")
        File.WriteAllLines(fichero, {"<kml>", "<Document>", "<Folder>", "<name>A</name>"}.Concat(marca("B", "-3.7,40.4,0 -3.699,40.4,0")).Concat(marca("C", "-3.7,40.4,0 -3.699,40.4,0")).
            Concat({"</Folder>", "<Folder>", "<name>B</name>"}).Concat(marca("Eje", "-3.7,40.4,0 -3.699,40.4,0 -3.698,40.401,0")).Concat({"</Folder>", "</Document>", "</kml>"}))
        filtro = 6
        responderNo = True
        ' The search dialog is answered here (the second folder, B); every other window as usual.
        reloj.Stop()
        Dim busca As New Timer With {.Interval = 100}
        AddHandler busca.Tick, Sub()
                                   Dim b = Application.OpenForms.OfType(Of formBusqueda_entradaUnica)().FirstOrDefault(Function(x) x.Visible)
                                   If b Is Nothing Then reloj_Tick(Nothing, EventArgs.Empty) : Return
                                   b.Checkplan.Checked = True
                                   b.listplan.SelectedIndex = 1
                                   b.aceptar.PerformClick()
                               End Sub
        busca.Start()
        Try
            Editores(Sub(m) Programa.DesdeMenu(Of formentraejeman)(m.utilediplantaico,
                Sub(f)
                    Pulsa(f.ImportarToolStripMenuItem)
                    Assert.Equal(3, f.Datagrid1.RowCount)
                    Pulsa(f.SalirToolStripMenuItem)
                End Sub))
        Finally
            busca.Stop()
            reloj.Start()
        End Try
    End Sub
End Class
