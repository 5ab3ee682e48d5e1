Imports System.Threading

Public Class FormgraficCartografiaAlza
    ''' <summary>
    ''' Localized texts read in Load: frase0 is the title of every message box, frase8 to frase14
    ''' label the side grid rows, and frase2, frase5, frase6 and frase7 are used by the listing
    ''' export.
    ''' </summary>
    Dim frase0 As String
    Dim frase1 As String
    Dim frase2 As String
    Dim frase3 As String
    Dim frase4 As String
    Dim frase5 As String
    Dim frase6 As String
    Dim frase7 As String
    Dim frase8 As String
    Dim frase9 As String
    Dim frase10 As String
    Dim frase11 As String
    Dim frase12 As String
    Dim frase13 As String
    Dim frase14 As String

    ''' <summary>
    ''' Resource names chosen in Load from formatover; AAcaptura and AAcaptura2 are swapped on the
    ''' snap button each time ToolCaptura_Click toggles capturar.
    ''' </summary>
    Dim AAboton As String
    Dim AAlupamenos As String
    Dim AAlupamas As String
    Dim AAlupaventa As String
    Dim AAlupatot As String
    Dim AAmano As String
    Dim AAconfigura As String
    Dim AADXF As String
    Dim AAcartolongi As String
    Dim AAmedir As String
    Dim AAfichero As String
    Dim AAcaptura As String
    Dim AAcaptura2 As String

    ''' <summary>
    ''' File number shared by modelo_TXT_ASC_multiple and ToolLongitudinal_Click; each takes a fresh
    ''' number from FreeFile before opening.
    ''' </summary>
    Dim numfichasc As Integer
    Dim posicio As Integer

    Dim valorrueda As Integer
    Dim valorruedaant As Integer

    Dim nomfondotot As String


    Dim alist As New ArrayList
    ''' <summary>
    ''' Segment list built by the two loaders: entry k is a regisfondo "recta" from point k to point
    ''' k+1, so N points give N-1 entries and consecutive entries share an end. The drawing,
    ''' snapping, grid and both exports all read from it.
    ''' </summary>
    Dim alistLongi As New ArrayList

    ''' <summary>
    ''' Set from record 14 of the configuration on each redraw; while False the segments are neither
    ''' drawn nor offered as snap targets.
    ''' </summary>
    Dim verlongitudinal As Boolean
    ''' <summary>
    ''' Vertical exaggeration factor: the fit routines set escalay = escalax / relacionejes, so 0.1
    ''' makes one unit of height ten times as tall as one unit of horizontal distance.
    ''' </summary>
    Dim relacionejes As Double

    ''' <summary>
    ''' World values at the origin of the transform: a point x is drawn at pixel (x - xmin) *
    ''' escalax + increx, and y likewise from ymin.
    ''' </summary>
    Dim ymin As Double
    Dim ymax As Double
    Dim xmin As Double
    Dim xmax As Double

    ''' <summary>
    ''' World extent actually covered by the picture box after a calculo_ routine, margins included;
    ''' the zoom branches copy it into the *fijo window when the result is accepted.
    ''' </summary>
    Dim xminventa As Double
    Dim xmaxventa As Double
    Dim yminventa As Double
    Dim ymaxventa As Double

    ''' <summary>
    ''' Full-data extent, saved when the data is first measured and restored by zoom code 0.
    ''' </summary>
    Dim xminalza As Double
    Dim xmaxalza As Double
    Dim yminalza As Double
    Dim ymaxalza As Double

    ''' <summary>
    ''' Pixel offsets added after scaling; the fit routines centre the data with them, the wheel
    ''' zoom sets them to 0, and increxx/increyy keep a copy.
    ''' </summary>
    Dim increx As Double
    Dim increy As Double
    Dim increxx As Double
    Dim increyy As Double

    ''' <summary>
    ''' Current visible world window; zoom in and out, the wheel zoom and the grid all start from
    ''' these four values.
    ''' </summary>
    Dim xminfijo As Double
    Dim yminfijo As Double
    Dim xmaxfijo As Double
    Dim ymaxfijo As Double

    Dim escala As Double
    Dim escalatot As Double

    Dim escalax As Double
    Dim escalay As Double
    Dim escalatotx As Double
    Dim escalatoty As Double
    Dim escalaantx As Double
    Dim escalaanty As Double

    Dim totmedio As Integer = 0

    ''' <summary>
    ''' Extent of every segment from rut_calculamaxmin_fondo; all four at zero is taken as "not
    ''' measured yet".
    ''' </summary>
    Dim xminfondo As Double
    Dim yminfondo As Double
    Dim xmaxfondo As Double
    Dim ymaxfondo As Double

    ''' <summary>
    ''' Copied back into zoom by code 7 before the refit.
    ''' </summary>
    Dim zoomant As Integer

    ''' <summary>
    ''' Two-step mouse state: 1010 waits for the first corner of a zoom window and 2010 for the
    ''' second; 1012 waits for the first measuring point and 2012 measures from a fixed point; 0 is
    ''' idle.
    ''' </summary>
    Dim accionmom As Integer
    ''' <summary>
    ''' World coordinates of the fixed point (cxx2mom, cyy2mom) and of the moving or second point
    ''' (cxx3mom, cyy3mom) of the current window or measurement.
    ''' </summary>
    Dim cxx2mom As Double
    Dim cyy2mom As Double
    Dim cxx3mom As Double
    Dim cyy3mom As Double

    ''' <summary>
    ''' Toggled by ToolCaptura; when True, measuring points and the idle cursor snap to the nearest
    ''' segment end in reach.
    ''' </summary>
    Dim capturar As Boolean = False
    ''' <summary>
    ''' Straight-line length of the measuring leg from the fixed point to the cursor, recomputed on
    ''' every move and written to ToolInfo4 when the next point is clicked.
    ''' </summary>
    Dim distanciamedida As Double

    ''' <summary>
    ''' Snap radius in pixels, used both for the square around the cursor and for the distance test
    ''' in rut_buscarextremo_trazoeje_trazofondo.
    ''' </summary>
    Dim Npixels As Integer = 20

    Dim activaruedamouse As Boolean

    ''' <summary>
    ''' Only its record length is used, to open intermedioDXF.maz in ToolDXF_Click.
    ''' </summary>
    Dim regmedioalza As New regismedioalza

    ''' <summary>
    ''' Sets images, texts and the nine-row side grid, then reads the profile file named nomcartotot
    ''' only when llamarepregrafcarto is True. The reader is chosen from termin: "mlo" uses
    ''' modelo_mlo and anything else uses the multi-column text reader. Both loaders end by drawing
    ''' the full view.
    ''' </summary>
    Private Sub FormgraficCartografiaAlza_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim regi As New regisconfig

        ' Only formatover values 1 and 2 assign resource names; with any other value the AA names
        ' stay unset when the images are looked up below.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAfichero = "dataconvert-1"
            AAlupamenos = "lupamenos-1"
            AAlupamas = "lupamas-1"
            AAlupatot = "lupatot-1"
            AAlupaventa = "lupaventa-1"
            AAmano = "mano-1"
            AAconfigura = "configura-1"
            AADXF = "dxf-11"
            AAcartolongi = "editor_curva-1"
            AAmedir = "medir-1"
            AAcaptura = "seleccio_punt-1"
            AAcaptura2 = "seleccio_punt-2"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAfichero = "dataconvert-OEM"
            AAlupamenos = "lupamenos-OEM"
            AAlupamas = "lupamas-OEM"
            AAlupatot = "lupatot-OEM"
            AAlupaventa = "lupaventa-OEM"
            AAmano = "mano-OEM"
            AAconfigura = "configura-OEM"
            AADXF = "dxf-OEM"
            AAcartolongi = "editor_curva-OEM"
            AAmedir = "medir-OEM"
            AAcaptura = "seleccio_punt-OEM"
            AAcaptura2 = "seleccio_punt-2"
        End If

        ' The four profile-step buttons share the AAboton background, and the icons of the other
        ' buttons come from the chosen resource set.
        ToolFichero.Image = My.Resources.ResourceManager.GetObject(AAfichero)
        ToolPrimerPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolMenosPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolMasPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolUltimoPerfil.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ToolZoomMenos.Image = My.Resources.ResourceManager.GetObject(AAlupamenos)
        ToolZoomMas.Image = My.Resources.ResourceManager.GetObject(AAlupamas)
        ToolZoomTot.Image = My.Resources.ResourceManager.GetObject(AAlupatot)
        ToolZoomVentana.Image = My.Resources.ResourceManager.GetObject(AAlupaventa)
        ToolConfig.Image = My.Resources.ResourceManager.GetObject(AAconfigura)
        ToolDXF.Image = My.Resources.ResourceManager.GetObject(AADXF)
        ToolMedir.Image = My.Resources.ResourceManager.GetObject(AAmedir)
        ToolLongitudinal.Image = My.Resources.ResourceManager.GetObject(AAcartolongi)

        Me.BackColor = colorfons
        TrackBar1.BackColor = colorfons

        ' From here to the end of Load, any error, including one raised inside the profile
        ' loading, is reported and then resumes at the next statement instead of stopping the form.
        On Error GoTo errorcarga
        ' Each text is first set to an empty string, so if its label read fails and Resume Next
        ' skips the assignment, it holds "" rather than Nothing.
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""
        frase4 = ""
        frase5 = ""
        frase6 = ""
        frase7 = ""
        frase8 = ""
        frase9 = ""
        frase10 = ""
        frase11 = ""
        frase12 = ""
        frase13 = ""
        frase14 = ""

        Me.Text = leeretiqueta("grafic_cartografiaAlzado", "me")
        ToolFichero.ToolTipText = leeretiqueta("grafic_cartografia", "ToolFichero")
        SalirToolStripMenuItem.Text = leeretiqueta("grafic_cartografia", "SalirTool")
        ToolComboPK.ToolTipText = leeretiqueta("grafic_cartografiaAlzado", "ToolComboPK")
        ToolPrimerPerfil.ToolTipText = leeretiqueta("grafic_cartografiaAlzado", "ToolPrimerPerfil")
        ToolMenosPerfil.ToolTipText = leeretiqueta("grafic_cartografiaAlzado", "ToolMenosPerfil")
        ToolMasPerfil.ToolTipText = leeretiqueta("grafic_cartografiaAlzado", "ToolMasPerfil")
        ToolUltimoPerfil.ToolTipText = leeretiqueta("grafic_cartografiaAlzado", "ToolUltimoPerfil")
        ToolZoomMenos.ToolTipText = leeretiqueta("grafic_cartografiaAlzado", "ToolZoomMenos")
        ToolZoomMas.ToolTipText = leeretiqueta("grafic_cartografiaAlzado", "ToolZoomMas")
        ToolZoomTot.ToolTipText = leeretiqueta("grafic_cartografiaAlzado", "ToolZoomTot")
        ToolZoomVentana.ToolTipText = leeretiqueta("grafic_cartografiaAlzado", "ToolZoomVentana")
        ToolMedir.ToolTipText = leeretiqueta("grafic_cartografiaAlzado", "ToolMedir")
        ToolCaptura.ToolTipText = leeretiqueta("grafic_cartografiaAlzado", "ToolCaptura")
        ToolLongitudinal.ToolTipText = leeretiqueta("grafic_cartografiaAlzado", "ToolLongitudinal")
        ToolDXF.ToolTipText = leeretiqueta("grafic_cartografiaAlzado", "ToolDXF")
        ToolConfig.ToolTipText = leeretiqueta("grafic_cartografiaAlzado", "ToolConfig")

        frase0 = leeretiqueta("grafic_cartografiaAlzado", "frase0")
        frase1 = leeretiqueta("grafic_cartografiaAlzado", "frase1")
        frase2 = leeretiqueta("grafic_cartografiaAlzado", "frase2")
        frase3 = leeretiqueta("grafic_cartografiaAlzado", "frase3")
        frase4 = leeretiqueta("grafic_cartografiaAlzado", "frase4")
        frase5 = leeretiqueta("grafic_cartografiaAlzado", "frase5")
        frase6 = leeretiqueta("grafic_cartografiaAlzado", "frase6")
        frase7 = leeretiqueta("grafic_cartografiaAlzado", "frase7")
        frase8 = leeretiqueta("grafic_cartografiaAlzado", "frase8")
        frase9 = leeretiqueta("grafic_cartografiaAlzado", "frase9")
        frase10 = leeretiqueta("grafic_cartografiaAlzado", "frase10")
        frase11 = leeretiqueta("grafic_cartografiaAlzado", "frase11")
        frase12 = leeretiqueta("grafic_cartografiaAlzado", "frase12")
        frase13 = leeretiqueta("grafic_cartografiaAlzado", "frase13")
        frase14 = leeretiqueta("grafic_cartografiaAlzado", "frase14")


        ' The graficalza2 and graficalza3 items on the convereje and repregraf forms are disabled
        ' while this form is loaded.
        convereje.graficalza2.Enabled = False
        convereje.graficalza3.Enabled = False
        repregraf.graficalza2.Enabled = False
        repregraf.graficalza3.Enabled = False

        Dim columna As Integer
        Dim fila As Integer

        ' Layout: rows 0 and 3 are dark-gray headings (frase8, frase9). Rows 1–2 and 4–5 carry the
        ' frase10/frase11 labels for the start and end of the selected segment. Rows 6–8 are
        ' labelled frase12 to frase14. Column 1 of every row except the headings is blue on
        ' lavender and receives the numbers from actualiza_lista_datos.
        graficgridalza.RowCount = 9

        fila = 0
        columna = 0
        graficgridalza(columna, fila).Value = frase8
        graficgridalza(columna, fila).Style.BackColor = Color.DarkGray
        fila = 0
        columna = 1
        graficgridalza(columna, fila).Style.BackColor = Color.DarkGray

        fila = 1
        columna = 0
        graficgridalza(columna, fila).Value = frase10
        graficgridalza(columna, fila).Style.BackColor = Color.LightGray
        fila = 1
        columna = 1
        graficgridalza(columna, fila).Style.BackColor = Color.Lavender
        graficgridalza(columna, fila).Style.ForeColor = Color.Blue

        fila = 2
        columna = 0
        graficgridalza(columna, fila).Value = frase11
        graficgridalza(columna, fila).Style.BackColor = Color.LightGray
        fila = 2
        columna = 1
        graficgridalza(columna, fila).Style.BackColor = Color.Lavender
        graficgridalza(columna, fila).Style.ForeColor = Color.Blue

        fila = 3
        columna = 0
        graficgridalza(columna, fila).Value = frase9
        graficgridalza(columna, fila).Style.BackColor = Color.DarkGray
        fila = 3
        columna = 1
        graficgridalza(columna, fila).Style.BackColor = Color.DarkGray

        fila = 4
        columna = 0
        graficgridalza(columna, fila).Value = frase10
        graficgridalza(columna, fila).Style.BackColor = Color.LightGray
        fila = 4
        columna = 1
        graficgridalza(columna, fila).Style.BackColor = Color.Lavender
        graficgridalza(columna, fila).Style.ForeColor = Color.Blue
        fila = 5
        columna = 0
        graficgridalza(columna, fila).Value = frase11
        graficgridalza(columna, fila).Style.BackColor = Color.LightGray
        fila = 5
        columna = 1
        graficgridalza(columna, fila).Style.BackColor = Color.Lavender
        graficgridalza(columna, fila).Style.ForeColor = Color.Blue

        fila = 6
        columna = 0
        graficgridalza(columna, fila).Value = frase12
        graficgridalza(columna, fila).Style.BackColor = Color.DarkGray
        fila = 6
        columna = 1
        graficgridalza(columna, fila).Style.BackColor = Color.Lavender
        graficgridalza(columna, fila).Style.ForeColor = Color.Blue
        fila = 7
        columna = 0
        graficgridalza(columna, fila).Value = frase13
        graficgridalza(columna, fila).Style.BackColor = Color.DarkGray
        fila = 7
        columna = 1
        graficgridalza(columna, fila).Style.BackColor = Color.Lavender
        graficgridalza(columna, fila).Style.ForeColor = Color.Blue
        fila = 8
        columna = 0
        graficgridalza(columna, fila).Value = frase14
        graficgridalza(columna, fila).Style.BackColor = Color.DarkGray
        fila = 8
        columna = 1
        graficgridalza(columna, fila).Style.BackColor = Color.Lavender
        graficgridalza(columna, fila).Style.ForeColor = Color.Blue

        ' Lets the form paint its toolbar and grid before the file is read and drawn.
        Application.DoEvents()

        ' zoom 0 makes the first drawing fit the whole profile. nomantmenu gets the file name just
        ' before halla_terminacion, and termin is then read to pick the reader.
        zoom = 0
        valorrueda = 0
        nomfondotot = nomcartotot
        nomantmenu = nomfondotot
        halla_terminacion()
        Dim espa As String = termin
        If llamarepregrafcarto = True Then
            If termin = "mlo" Then
                modelo_mlo()
            Else
                modelo_TXT_ASC_multiple()
            End If
        End If

        ' The four measuring readouts start hidden; ToolMedir_Click shows them and
        ' rut_deshabilitar_acciones hides them again.
        ToolText1.Visible = False
        ToolInfo1.Visible = False
        ToolInfo1.Text = ""
        ToolText2.Visible = False
        ToolInfo2.Visible = False
        ToolInfo2.Text = ""
        ToolText3.Visible = False
        ToolInfo3.Visible = False
        ToolInfo3.Text = ""
        ToolText4.Visible = False
        ToolInfo4.Visible = False
        ToolInfo4.Text = ""
        dinamicDist.Text = ""
        dinamicDist.Visible = False
        ' Keeps normal flow from falling into the error label below.
        Exit Sub

errorcarga:
        ' Shows the error text under the frase0 title, then Resume Next continues with the
        ' statement after the one that failed.
        mensaje(Err.Description, "A", frase0, respuesta)
        Resume Next

    End Sub

    Private Sub SalirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalirToolStripMenuItem.Click
        rut_salir()
    End Sub

    ''' <summary>
    ''' Reads the two-column format that ToolLongitudinal_Click writes. The first two lines are
    ''' skipped, each later line is split into fields, and field 1 becomes the horizontal value
    ''' while field 2 becomes the height. Consecutive points then become segments, the combo box
    ''' gets one entry per point, and the view is drawn at full extent. Points go into rows 1 to
    ''' 10000 of tabladorig.
    ''' </summary>
    Private Sub modelo_mlo()
        Dim regifondo As New regisfondo
        Dim numele As Integer
        Dim iiii As Integer
        Dim aaaa(10) As String
        Dim cadena As String
        Dim longitud As Double
        Dim cuenta1 As Integer
        Dim tabladorig(10000, 1) As Double
        Dim numfiorig As Integer
        Dim cuentafi As Integer
        Dim aaa As Integer
        Dim letra As String
        Dim cuenta2 As Integer
        Dim j As Integer
        Dim asc1 As Integer
        Dim cuenta As Integer
        Dim resulphp As String
        Dim X0 As Double
        Dim Y0 As Double
        Dim X1 As Double
        Dim Y1 As Double

        ' An empty file name loads nothing; alistLongi stays empty, so dibuja_alzado exits without
        ' drawing.
        If Trim(nomfondotot) = "" Then
        Else
            numfiorig = FreeFile()
            FileOpen(numfiorig, nomfondotot, OpenMode.Input)
            cuentafi = 0
            numele = 0
            j = 0
            aaa = 0
            iiii = 0
            Try
            Do
                cadena = LineInput(numfiorig)
                iiii = iiii + 1
                If iiii < 3 Then
                    Continue Do
                End If
                longitud = Len(cadena)
                cuenta1 = 1
                cuenta2 = 0
                resulphp = ""
                ' Field splitter: cuenta1 is the 1-based character position and cuenta2 the field
                ' number. The outer loop skips spaces, commas and control characters. On the first
                ' other character the PRUETRA loop appends characters to resulphp and stores the
                ' growing text in aaaa(cuenta2), and a separator resets resulphp and returns to
                ' skipping. Example: "  12.5, 3" gives aaaa(1) = "12.5" and aaaa(2) = "3", and the
                ' loop exits once cuenta1 passes the length, 9.
                Do
                    letra = Mid(cadena, cuenta1, 1)
                    asc1 = Asc(letra)
                    If letra = " " Or letra = "," Or asc1 < 33 Then
                        cuenta1 = cuenta1 + 1
                        If cuenta1 <= longitud Then Continue Do
                    Else
                        cuenta2 = cuenta2 + 1
PRUETRA:
                        letra = Mid(cadena, cuenta1, 1)
                        asc1 = Asc(letra)
                        If letra = " " Or letra = "," Or asc1 < 33 Then
                            resulphp = ""
                            Continue Do
                        Else
                            resulphp = resulphp + letra
                            aaaa(cuenta2) = resulphp
                            cuenta1 = cuenta1 + 1
                        End If
                        If cuenta1 <= longitud Then
                            GoTo PRUETRA
                        End If
                    End If
                    Exit Do
                Loop
                ' Each field passes through rutina_punto through the shared variable palabra and
                ' is written back before Val reads it; Val reads only a period as a decimal
                ' separator.
                For cuenta = 1 To 10
                    palabra = aaaa(cuenta)
                    rutina_punto()
                    aaaa(cuenta) = palabra
                Next cuenta
                ' Points are numbered from 1, so row 0 of tabladorig is never filled and cuentafi
                ' ends equal to the point count.
                cuentafi = cuentafi + 1
                tabladorig(cuentafi, 0) = Val(aaaa(1))
                tabladorig(cuentafi, 1) = Val(aaaa(2))
                ' Fields are cleared after each line, so a shorter next line cannot inherit
                ' values; a missing field then reads as Val("") = 0.
                For cuenta = 1 To 10
                    aaaa(cuenta) = ""
                Next cuenta
            Loop While Not EOF(numfiorig)
            Finally
                ' The Finally block closes the file even when a read or parse step throws.
                FileClose(numfiorig)
            End Try
            ' Clears the status text.
            ToolProceso1.Text = " "
            ' Segments are built only when there are two or more points.
            If cuentafi > 1 Then

                ' Segment k runs from point k to point k+1, with z set to 0 and fixed width and
                ' colour numbers.
                For cuenta = 1 To cuentafi - 1
                    X0 = tabladorig(cuenta, 0)
                    Y0 = tabladorig(cuenta, 1)
                    X1 = tabladorig(cuenta + 1, 0)
                    Y1 = tabladorig(cuenta + 1, 1)


                    regifondo.ftipo = "recta"
                    regifondo.fx1 = X0
                    regifondo.fy1 = Y0
                    regifondo.fz1 = 0
                    regifondo.fx2 = X1
                    regifondo.fy2 = Y1
                    regifondo.fz2 = 0
                    regifondo.fgrosor = 15
                    regifondo.ftexto = ""
                    regifondo.fnumcolor = 30
                    alistLongi.Add(regifondo)

                Next cuenta

            End If

            ' One combo entry per point, rounded to 3 decimals, so the combo holds one more entry
            ' than there are segments; SelectedIndexChanged maps the last entry to the last
            ' segment.
            ToolComboPK.Items.Clear()
            For cuenta = 1 To cuentafi
                X0 = tabladorig(cuenta, 0)
                Y0 = tabladorig(cuenta, 1)

                Dim tt As Double = X0
                tt = Math.Round(tt, 3)
                ToolComboPK.Items.Add(tt)
            Next cuenta

            ' The track bar range matches the combo indexes, so its Value and SelectedIndex can be
            ' copied into each other directly.
            TrackBar1.Minimum = 0
            TrackBar1.Maximum = cuentafi - 1

            ' Selecting index 0 raises SelectedIndexChanged, which fills the grid and draws with
            ' the current window before zoom is reset and the full view drawn below.
            ToolComboPK.SelectedIndex = 0

            zoom = 0

            dibuja_alzado()
        End If
    End Sub

    ''' <summary>
    ''' Reads a delimited text file whose separator, number of lines to skip and column meanings
    ''' come from the FormMultiple8 dialog. Each kept line fills one row of tabladorig with PK, Z, X
    ''' and Y. When the first two PK values are zero and X is present, PK is rebuilt as cumulative
    ''' horizontal distance. The segments plot PK horizontally and Z vertically, and up to 3000
    ''' points are stored.
    ''' </summary>
    Private Sub modelo_TXT_ASC_multiple()
        Dim regfondo As New regisfondo

        Dim ttt As Integer

        Dim figu As Integer

        Dim numele As Integer

        Dim aaaa(9) As String
        Dim nombre As String

        Dim cuenta As Integer
        Dim cuenta1 As Integer
        Dim cuenta2 As Integer
        Dim asc1 As Integer

        Dim tabladorig(3000, 3) As Double

        Dim espa As String
        Dim cadena As String
        Dim terminac As String

        Dim letra As String

        Dim resulphp As String
        Dim cuentafi As Integer

        Dim longitud As Integer

        Dim tipodatos(10) As String

        Dim Xdato As Double
        Dim Ydato As Double

        Dim PKdato As Double    ' PK de la curva
        Dim Zdato As Double

        Dim NPdato As Integer

        Dim X0 As Double
        Dim Y0 As Double
        Dim X1 As Double
        Dim Y1 As Double

        ' Inputs for FormMultiple8: the file name and the mode text; the dialog answers through
        ' vcadena2 (separator name), vcadena3 (lines to skip) and tipodatosal (column roles).
        vcadena1 = nomcartotot
        vcadena2 = ""
        vcadena3 = "modalidad_2"
        FormMultiple8.ShowDialog()

        ' When the dialog leaves finalizar True, the flag is reset and the form closes through the
        ' exit menu item without reading the file.
        If finalizar = True Then
            finalizar = False
            SalirToolStripMenuItem.PerformClick()
            Exit Sub
        End If

        ' Only the roles of the first five columns are copied, so columns 6 to 9 are split but
        ' never assigned to a value.
        tipodatos(1) = tipodatosal(1)
        tipodatos(2) = tipodatosal(2)
        tipodatos(3) = tipodatosal(3)
        tipodatos(4) = tipodatosal(4)
        tipodatos(5) = tipodatosal(5)

        ' terminac selects the splitting rules below ("espacios", "tab" or "comas"), and figu is
        ' the number of leading lines to skip.
        espa = vcadena2
        figu = Val(vcadena3)
        terminac = espa

        numfichasc = FreeFile()
        FileOpen(numfichasc, nomcartotot, OpenMode.Input)
        ttt = 0
        numele = 0
        cuentafi = 0

        Try
        Do
            For cuenta = 1 To 9
                aaaa(cuenta) = ""
            Next cuenta
            cadena = LineInput(numfichasc)
            nombre = Trim(cadena)
            numele = numele + 1
            ' numele counts every line read, so the first figu lines are skipped whatever they
            ' contain.
            If numele <= figu Then Continue Do
            If nombre = "" Then Continue Do
            ' Only lines starting with a minus sign, a period, a slash or a digit (character codes
            ' 45 to 57) are read as data; headings and comments are skipped.
            If Asc(Mid(nombre, 1, 1)) < 45 Or Asc(Mid(nombre, 1, 1)) > 57 Then Continue Do

            longitud = Len(cadena)
            If longitud = 0 Then
                Exit Do
            End If
            ' Same field splitter as in modelo_mlo, with the separator set chosen by terminac.
            cuenta1 = 1
            cuenta2 = 0
            resulphp = ""
            Do
                letra = Mid(cadena, cuenta1, 1)
                asc1 = Asc(letra)
                ' Space and tab modes treat any character below code 33 as a separator. Comma mode
                ' skips commas, spaces and control characters between fields, and a space or
                ' control character still ends a field.
                If (terminac = "espacios" Or terminac = "tab") And (letra = " " Or asc1 < 33) Then
                    cuenta1 = cuenta1 + 1
                    If cuenta1 <= longitud Then Continue Do
                ElseIf terminac = "comas" And (letra = "," Or letra = " " Or asc1 < 33) Then
                    cuenta1 = cuenta1 + 1
                    If cuenta1 <= longitud Then Continue Do
                Else
                    cuenta2 = cuenta2 + 1
PRUETRA:
                    letra = Mid(cadena, cuenta1, 1)
                    asc1 = Asc(letra)
                    If (terminac = "espacios" Or terminac = "tab") And (letra = " " Or asc1 < 33) Then
                        resulphp = ""
                        Continue Do
                    ElseIf terminac = "comas" And (letra = " " Or letra = "," Or asc1 < 33) Then
                        resulphp = ""
                        Continue Do
                    Else
                        resulphp = resulphp + letra
                        aaaa(cuenta2) = resulphp
                        cuenta1 = cuenta1 + 1
                    End If
                    If cuenta1 <= longitud Then GoTo PRUETRA
                End If
                Exit Do
            Loop

            Dim aa1 As String = ""

            ' X, Y and Z are reset on every line, so a line lacking those columns gives 0. NPdato
            ' and PKdato are not reset, so without a PK column PKdato keeps its first value, 0.
            Xdato = 0
            Ydato = 0
            Zdato = 0

            ' Each field is handed to rutpunto before the Val conversions below.
            For cuenta = 1 To 9
                rutpunto(aaaa(cuenta))
            Next cuenta

            ' Example: roles NP, X, Y, Z and the line "7 100.0 200.0 35.2" give NP 7, X 100, Y 200
            ' and Z 35.2, and PK stays as it was.
            For cuenta = 1 To 5
                If tipodatos(cuenta) = "NP" Then NPdato = Val(aaaa(cuenta))
                If tipodatos(cuenta) = "X" Then Xdato = Val(aaaa(cuenta))
                If tipodatos(cuenta) = "Y" Then Ydato = Val(aaaa(cuenta))
                If tipodatos(cuenta) = "Z" Then Zdato = Val(aaaa(cuenta))
                If tipodatos(cuenta) = "PK" Then PKdato = Val(aaaa(cuenta))

            Next cuenta
            ' Row layout: column 0 PK, column 1 Z, column 2 X, column 3 Y.
            cuentafi = cuentafi + 1
            ' Poner puntos de fondo y asignar
            tabladorig(cuentafi, 0) = PKdato
            tabladorig(cuentafi, 1) = Zdato
            tabladorig(cuentafi, 2) = Xdato
            tabladorig(cuentafi, 3) = Ydato

        Loop While Not EOF(numfichasc)
        Finally
            FileClose(numfichasc)
        End Try

        If cuentafi > 1 Then

            ' Zero PK on the first two points with non-zero X is taken to mean the file has no PK.
            ' PK is then the running sum of plan distances from point 1. Example: (100,200),
            ' (103,204), (109,212) give steps of 5 and 10, so PK is 0, 5 and 15.
            If tabladorig(1, 0) = 0 And tabladorig(2, 0) = 0 And tabladorig(1, 2) <> 0 And tabladorig(2, 2) <> 0 Then
                X0 = tabladorig(1, 2)
                Y0 = tabladorig(1, 3)
                For cuenta = 2 To cuentafi
                    X1 = tabladorig(cuenta, 2)
                    Y1 = tabladorig(cuenta, 3)
                    dista = Math.Sqrt((X1 - X0) ^ 2 + (Y1 - Y0) ^ 2)
                    tabladorig(cuenta, 0) = tabladorig(cuenta - 1, 0) + dista
                    X0 = X1
                    Y0 = Y1
                Next
            End If
        End If

        ' Segments join consecutive points in (PK, Z), so the drawing shows height against PK.
        If cuentafi > 1 Then
            For cuenta = 1 To cuentafi - 1
                X0 = tabladorig(cuenta, 0)
                Y0 = tabladorig(cuenta, 1)
                X1 = tabladorig(cuenta + 1, 0)
                Y1 = tabladorig(cuenta + 1, 1)

                regfondo.ftipo = "recta"
                regfondo.fx1 = X0
                regfondo.fy1 = Y0
                regfondo.fz1 = 0
                regfondo.fx2 = X1
                regfondo.fy2 = Y1
                regfondo.fz2 = 0
                regfondo.fgrosor = 15
                regfondo.ftexto = ""
                regfondo.fnumcolor = 30
                alistLongi.Add(regfondo)

            Next cuenta
        End If

        ' Combo entries are the rounded PK of each point; dibuja_alzado compares them with segment
        ' starts to pick the highlighted one.
        ToolComboPK.Items.Clear()
        For cuenta = 1 To cuentafi
            X0 = tabladorig(cuenta, 0)
            Y0 = tabladorig(cuenta, 1)

            Dim tt As Double = X0
            tt = Math.Round(tt, 3)
            ToolComboPK.Items.Add(tt)
        Next cuenta

        TrackBar1.Minimum = 0
        TrackBar1.Maximum = cuentafi - 1

        ToolComboPK.SelectedIndex = 0

        zoom = 0

        dibuja_alzado()

    End Sub

    ''' <summary>
    ''' zoom 10 matches no branch in dibuja_alzado, so redraws caused by dragging the bar keep the
    ''' current window; Select gives the bar keyboard focus.
    ''' </summary>
    Private Sub TrackBar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackBar1.MouseMove
        zoom = 10
        TrackBar1.Select()
    End Sub

    ''' <summary>
    ''' Moving the bar only changes the combo index; the combo handler does the grid update and the
    ''' drawing.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Dim posi As Integer = TrackBar1.Value

        ToolComboPK.SelectedIndex = posi

    End Sub

    ''' <summary>
    ''' Shows the segment starting at the selected point. The last point has no segment of its own,
    ''' so its index (equal to the segment count) is moved back to the last segment. Slope is a
    ''' percentage: from (100, 20) to (150, 21.5) gives 1.5 * 100 / 50 = 3. zoom 10 redraws with the
    ''' window unchanged, and the track bar is moved to match.
    ''' </summary>
    Private Sub ToolComboPK_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolComboPK.SelectedIndexChanged
        Dim posi As Integer = ToolComboPK.SelectedIndex
        If posi = alistLongi.Count Then posi = posi - 1
        Dim regisfon As regisfondo = CType(alistLongi(posi), regisfondo)


        Dim xx1 As Double
        Dim xx2 As Double
        Dim yy1 As Double
        Dim yy2 As Double

        xx1 = regisfon.fx1
        yy1 = regisfon.fy1
        xx2 = regisfon.fx2
        yy2 = regisfon.fy2

        Dim difx As Double
        Dim dify As Double
        Dim pendiente As Double

        difx = xx2 - xx1
        dify = yy2 - yy1
        pendiente = dify * 100 / difx

        actualiza_lista_datos(xx1, yy1, xx2, yy2, difx, dify, pendiente)

        zoom = 10
        dibuja_alzado()
        TrackBar1.Value = ToolComboPK.SelectedIndex

    End Sub

    ''' <summary>
    ''' Lays out the outer box VentaFondo, the track bar panel under it and the side grid to its
    ''' right. The drawing box ventaalza is inset 53 pixels left and 25 top, which leaves room for
    ''' the grid labels. The profile is then refitted to the new size.
    ''' </summary>
    Private Sub FormgraficCartografiaAlza_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        VentaFondo.Top = 44
        VentaFondo.Left = 12
        VentaFondo.Width = Me.Width - 12 - 4 - graficgridalza.Width - 25
        VentaFondo.Height = Me.Height - 120 - 25

        Panel3.Top = VentaFondo.Top + VentaFondo.Height - 1
        Panel3.Left = 12
        Panel3.Width = VentaFondo.Width
        Panel3.Height = 31

        TrackBar1.Left = 0
        TrackBar1.Top = 0
        TrackBar1.Width = Panel3.Width - 2

        graficgridalza.Top = 44
        graficgridalza.Left = 12 + VentaFondo.Width + 3

        ventaalza.Width = VentaFondo.Width - 62
        ventaalza.Height = VentaFondo.Height - 54
        ventaalza.Top = VentaFondo.Top + 25
        ventaalza.Left = VentaFondo.Left + 53

        zoom = 0

        dibuja_alzado()

    End Sub

    ''' <summary>
    ''' Redraws everything in one order. Fresh bitmaps are created, settings are read from records
    ''' 12 to 14 of dataconvert.cfg, and the first extent is set up. The zoom code then picks the
    ''' window, after which the grid and labels, the frame and the segments are drawn, and finally
    ''' the transient overlays. Callers set zoom just before calling; codes 0 to 7 each have a
    ''' branch, and any other value such as 10 keeps the window.
    ''' </summary>
    Private Sub dibuja_alzado()
        Dim regis2 As regisconfig
        Dim colorfondov As Color
        Dim colorgridrefv As Color
        Dim colorejes As Color
        Dim lvquieto As Color
        Dim c_rueda As Integer
        Dim c_rueda_ant As Integer
        Dim cperili As Double
        Dim ajuste As Double
        Dim j As Double
        Dim k As Double
        Dim l As Double
        Dim m As Double
        Dim aux1 As Single
        Dim aux2 As Single
        Dim CCC1 As Single
        Dim RRR1 As Single
        Dim x2 As Double
        Dim y2 As Double
        Dim xx1 As Double
        Dim yy1 As Double

        Dim PPKK As Double
        Dim PKdato As Double

        Dim cuenta As Integer
        Dim buffer As Integer
        Dim xfor As Double
        Dim yfor As Double
        Dim color_gridejes As Color
        Dim colorgrida As Color

        Dim aaa As Double
        Dim bbb As Double
        Dim XXX As Double

        Dim RRR As Single
        Dim CCC As Single

        Dim rr As Double
        Dim cc As Double

        Dim rrr2 As Single
        Dim ccc2 As Single

        Dim ltx As Double
        Dim lty As Double

        Dim xgrida As Double
        Dim index As Integer

        Dim X0 As Single
        Dim Y0 As Single
        Dim X1 As Single
        Dim Y1 As Single

        Dim recta As regisfondo

        ' A zero-sized box, as when the form is minimized, exits before any Bitmap is made,
        ' because a Bitmap needs a positive width and height.
        If ventaalza.Width = 0 Or ventaalza.Height = 0 Then Exit Sub

        ' These bitmaps clear both picture boxes even when the extent checks below exit before
        ' anything is drawn, and the drawing further down goes onto them.
        rut_nuevos_lienzos()

        ' The configuration file is opened for random access with records the size of regisconfig.
        Dim longitud As Integer
        longitud = Len(regis2)
        buffer = FreeFile()
        FileOpen(buffer, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longitud)


        FilePut(buffer, regis2, 100)
        regis2.ccheck1 = True

        FilePut(buffer, regis2, 1)

        ' Record 12: grid on or off, manual grid spacing in x and y, and the number of divisions
        ' the automatic grid aims for across (cd3) and up (cd4).
        FileGet(buffer, regis2, 12)
        activagrida = regis2.ccheck1
        gridxa = regis2.cd1
        gridya = regis2.cd2
        c_rueda = regis2.cd3
        c_rueda_ant = regis2.cd4

        ' Record 13: automatic grid flag and four colours stored as ARGB integers.
        FileGet(buffer, regis2, 13)
        autogrida = regis2.ccheck1
        colorfondov = System.Drawing.Color.FromArgb(regis2.cd1)
        colorgridrefv = System.Drawing.Color.FromArgb(regis2.cd2)
        colorgrida = System.Drawing.Color.FromArgb(regis2.cd3)
        color_gridejes = System.Drawing.Color.FromArgb(regis2.cd4)

        ' Record 14: axis and grid line colour, the two numbers whose ratio gives relacionejes,
        ' the colour of unselected segments, segment visibility (ci1 = 1) and a style index passed
        ' to pinta_recta_fondo.
        FileGet(buffer, regis2, 14)
        colorejes = System.Drawing.Color.FromArgb(regis2.cd1)
        ajuste = regis2.cd2
        cperili = regis2.cd3
        lvquieto = System.Drawing.Color.FromArgb(regis2.cd4)
        If regis2.ci1 = 1 Then
            verlongitudinal = True
        Else
            verlongitudinal = False
        End If

        index = regis2.ci2
        ' FileClose takes a list of file numbers, so the single number goes in a one-element
        ' array.
        Dim tabla(0) As Integer
        tabla(0) = buffer
        FileClose(tabla)

        ' Example: cperili 1 and ajuste 10 give 0.1, which draws heights ten times larger than
        ' horizontal distances.
        relacionejes = cperili / ajuste

        ' When the background colour equals a grid colour the lines would not show, so a fixed
        ' contrasting palette replaces all five colours.
        If colorfondov = colorgrida Or colorfondov = colorgridrefv Then
            colorfondov = Color.Black
            colorgridrefv = System.Drawing.Color.Lime
            colorgrida = System.Drawing.Color.Red
            color_gridejes = System.Drawing.Color.Magenta
            colorejes = Color.Gray

        End If

        ' The first drawing after loading, recognized by xmin and ymin both at zero, measures the
        ' segments once and keeps the result as the full extent for zoom code 0.
        If alistLongi.Count <> 0 And xmin = 0 And ymin = 0 Then
            If xminfondo = 0 And yminfondo = 0 And xmaxfondo = 0 And ymaxfondo = 0 Then
                rut_calculamaxmin_fondo()
            End If
            xmin = xminfondo
            xmax = xmaxfondo
            ymin = yminfondo
            ymax = ymaxfondo

            xminalza = xmin
            xmaxalza = xmax
            yminalza = ymin
            ymaxalza = ymax

        End If

        ' Without an extent or segments nothing more is drawn; the bitmaps made above leave the
        ' boxes blank.
        If xmin = 0 And xmax = 0 And ymin = 0 And ymax = 0 Then Exit Sub
        If alistLongi.Count = 0 Then Exit Sub

        ventaalza.BackColor = colorfondov

        ' Graphics objects drawn straight onto the controls for the rubber band, the measuring
        ' line and the snap squares; a Refresh of the control erases what they drew, and they are
        ' replaced on each redraw.
        If gmom IsNot Nothing Then gmom.Dispose()
        gmom = ventaalza.CreateGraphics

        If gmom2 IsNot Nothing Then gmom2.Dispose()
        gmom2 = VentaFondo.CreateGraphics

        ' Code 0 fits the full extent with 50-pixel margins, keeps it as the visible window, and
        ' saves its scales as the full-view scales.
        If zoom = 0 Then

            xmin = xminalza
            xmax = xmaxalza
            ymin = yminalza
            ymax = ymaxalza
            calculo_tamaño_visu_xy()

            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa

            escalatotx = escalax
            escalatoty = escalay

        End If

        ' Zoom in: a quarter of the window is cut from each side. Example: x 0–400 becomes
        ' 100–300, and the refit then adds its margins. The old window, scales and offsets are
        ' saved first so that a too-narrow result can be undone.
        If zoom = 1 Then
            x2 = xmin
            y2 = ymin
            xx1 = xmax
            yy1 = ymax

            escalaantx = escalax
            escalaanty = escalay
            Dim increantx As Double = increx
            Dim increanty As Double = increy

            ltx = (xmaxfijo - xminfijo) / 4
            lty = (ymaxfijo - yminfijo) / 4
            xmin = xminfijo + ltx
            xmax = xmaxfijo - ltx
            ymin = yminfijo + lty
            ymax = ymaxfijo - lty

            calculo_tamaño_proporcional_xy()
            ' A result narrower than 0.005 units on either axis is rejected, and the previous
            ' window, scales and offsets are restored.
            If xmaxventa - xminventa > 0.005 And ymaxventa - yminventa > 0.005 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = x2
                ymin = y2
                xmax = xx1
                ymax = yy1
                escalax = escalaantx
                escalay = escalaanty
                increx = increantx
                increy = increanty
                increxx = increx
                increyy = increy
            End If
        End If

        ' Zoom out: each side moves out by 1/400 of the window, so 0–400 becomes -1 to 401. The
        ' refit's 50-pixel margins are added on top, so each click widens the view by more than
        ' that.
        If zoom = 2 Then

            ' A non-positive scale leaves the view as it is.
            If escalax <= 0 Or escalay <= 0 Then
            Else
                ltx = (xmaxfijo - xminfijo) / 400
                lty = (ymaxfijo - yminfijo) / 400

                xmin = xminfijo - ltx
                xmax = xmaxfijo + ltx
                ymin = yminfijo - lty
                ymax = ymaxfijo + lty

                calculo_tamaño_proporcional_xy()

                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            End If

        End If

        ' Window zoom to the corners stored by ventaalza_MouseDown, fitted without margins; a
        ' result 0.01 units wide or less on either axis is rejected and the previous state
        ' restored.
        If zoom = 3 Then
            x2 = xmin
            y2 = ymin
            xx1 = xmax
            yy1 = ymax

            escalaantx = escalax
            escalaanty = escalay
            Dim increantx As Double = increx
            Dim increanty As Double = increy

            xmin = cxxmin
            xmax = cxxmax
            ymin = cyymin
            ymax = cyymax

            calculo_tamaño_escalarelativa_xy()

            If xmaxventa - xminventa > 0.01 And ymaxventa - yminventa > 0.01 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = x2
                ymin = y2
                xmax = xx1
                ymax = yy1
                escalax = escalaantx
                escalay = escalaanty
                increx = increantx
                increy = increanty
                increxx = increx
                increyy = increy
            End If
        End If

        ' Pan: the window moves by xxxx2, yyyy2 world units from the mouse handlers, and scales
        ' and offsets stay as they are.
        If zoom = 4 Then
            xmin = xmin + xxxx2
            xmax = xmax + xxxx2
            ymin = ymin + yyyy2
            ymax = ymax + yyyy2

            calculo_tamaño_proporcional_xy_desplazamiento()

            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa

        End If

        ' Wheel zoom in: each window edge moves halfway toward the cursor and both scales double,
        ' with the offsets set to 0. The point under the cursor keeps its screen position.
        ' Example: window 0–400 with the cursor at 100 becomes 50–250.
        If zoom = 5 Then

            x2 = xmin
            y2 = ymin
            xx1 = xmax
            yy1 = ymax

            escalaantx = escalax
            escalaanty = escalay

            j = (coordenadax - xminfijo) / 2
            xmin = coordenadax - j
            j = (xmaxfijo - coordenadax) / 2
            xmax = coordenadax + j

            k = (coordenaday - yminfijo) / 2
            ymin = coordenaday - k
            k = (ymaxfijo - coordenaday) / 2
            ymax = coordenaday + k

            escalax = escalax * 2
            escalay = escalay * 2

            calculo_tamaño_rueda_xy()
            If xmaxventa - xminventa > 0.005 And ymaxventa - yminventa > 0.005 Then
                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            Else
                xmin = x2
                ymin = y2
                xmax = xx1
                ymax = yy1
                escalax = escalaantx
                escalay = escalaanty
            End If
        End If

        ' Wheel zoom out, the reverse of code 5: edges move twice as far from the cursor and
        ' scales halve, so 50–250 with the cursor at 100 becomes 0–400.
        If zoom = 6 Then

            If escalax <= 0 Or escalay <= 0 Then
            Else
                l = (coordenadax - xminfijo) * 2
                xmin = coordenadax - l
                l = (xmaxfijo - coordenadax) * 2
                xmax = coordenadax + l

                m = (coordenaday - yminfijo) * 2
                ymin = coordenaday - m
                m = (ymaxfijo - coordenaday) * 2
                ymax = coordenaday + m

                escalax = escalax / 2
                escalay = escalay / 2

                calculo_tamaño_rueda_xy()

                xminfijo = xminventa
                xmaxfijo = xmaxventa
                yminfijo = yminventa
                ymaxfijo = ymaxventa
            End If

        End If

        ' Refit the current xmin..xmax window with margins, after putting zoomant back into zoom.
        If zoom = 7 Then

            zoom = zoomant
            calculo_tamaño_proporcional_xy()

            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa

        End If

        ' Grid: vertical lines at multiples of xgrida and horizontal lines at multiples of yxy
        ' across the visible window, each with a value label, spaced either automatically or by
        ' the configured spacings.
        If activagrida = True Then

            Dim Xmas As Double
            Dim Ymas As Double
            Dim yxy As Double

            Xmas = xmaxfijo - xminfijo
            Ymas = ymaxfijo - yminfijo

            Dim yyy As Single

            If autogrida = True Then

                ' Aims for about c_rueda divisions across the width and snaps the spacing to a
                ' 1-2-5 series. Example: a 2400 wide view with c_rueda 10 gives 240, which snaps
                ' to 200. Values above 1000 are cut down to whole thousands, so 2750 becomes 2000.
                ' A division count of 0 draws no grid.
                If c_rueda = 0 Or c_rueda_ant = 0 Then GoTo A2
                aux1 = Xmas / c_rueda
                If aux1 > 1000 Then
                    aux1 = Fix(aux1 / 1000)
                    aux1 = aux1 * 1000
                ElseIf aux1 < 1000 And aux1 >= 100 Then
                    If aux1 < 130 Then aux1 = 100
                    If aux1 >= 130 And aux1 <= 300 Then aux1 = 200
                    If aux1 > 300 And aux1 < 800 Then aux1 = 500
                    If aux1 >= 800 Then aux1 = 1000
                ElseIf aux1 < 100 And aux1 >= 10 Then
                    If aux1 < 13 Then aux1 = 10
                    If aux1 >= 13 And aux1 <= 30 Then aux1 = 20
                    If aux1 > 30 And aux1 < 80 Then aux1 = 50
                    If aux1 >= 80 Then aux1 = 100
                ElseIf aux1 < 10 And aux1 >= 1 Then
                    If aux1 < 1.3 Then aux1 = 1
                    If aux1 >= 1.3 And aux1 <= 3 Then aux1 = 2
                    If aux1 > 3 And aux1 < 8 Then aux1 = 5
                    If aux1 >= 8 Then aux1 = 10
                ElseIf aux1 < 1 And aux1 >= 0.1 Then
                    If aux1 < 0.13 Then aux1 = 0.1
                    If aux1 >= 0.13 And aux1 <= 0.3 Then aux1 = 0.2
                    If aux1 > 0.3 And aux1 < 0.8 Then aux1 = 0.5
                    If aux1 >= 0.8 Then aux1 = 1
                ElseIf aux1 < 0.1 Then
                    If aux1 < 0.013 Then aux1 = 0.01
                    If aux1 >= 0.013 And aux1 <= 0.03 Then aux1 = 0.02
                    If aux1 > 0.03 And aux1 < 0.08 Then aux1 = 0.05
                    If aux1 >= 0.08 Then aux1 = 0.1
                Else
                    GoTo A2
                End If

                ' First grid position: the window start cut down to a multiple of the spacing. The
                ' loop adds one spacing before drawing, so with xminfijo 1234 and spacing 200 it
                ' starts at 1200 and first draws 1400.
                aaa = Fix(xminfijo / aux1)
                aaa = Fix(aaa * aux1)
                xgrida = aux1

                ' Same snapping for the vertical spacing, aiming for c_rueda_ant divisions of the
                ' window height.
                aux2 = Ymas / c_rueda_ant
                If aux2 > 1000 Then
                    aux2 = Fix(aux2 / 1000)
                    aux2 = aux2 * 1000
                ElseIf aux2 < 1000 And aux2 >= 100 Then
                    If aux2 < 130 Then aux2 = 100
                    If aux2 >= 130 And aux2 <= 300 Then aux2 = 200
                    If aux2 > 300 And aux2 < 800 Then aux2 = 500
                    If aux2 >= 800 Then aux2 = 1000
                ElseIf aux2 < 100 And aux2 >= 10 Then
                    If aux2 < 13 Then aux2 = 10
                    If aux2 >= 13 And aux2 <= 30 Then aux2 = 20
                    If aux2 > 30 And aux2 < 80 Then aux2 = 50
                    If aux2 >= 80 Then aux2 = 100
                ElseIf aux2 < 10 And aux2 >= 1 Then
                    If aux2 < 1.3 Then aux2 = 1
                    If aux2 >= 1.3 And aux2 <= 3 Then aux2 = 2
                    If aux2 > 3 And aux2 < 8 Then aux2 = 5
                    If aux2 >= 8 Then aux2 = 10
                ElseIf aux2 < 1 And aux2 >= 0.1 Then
                    If aux2 < 0.13 Then aux2 = 0.1
                    If aux2 >= 0.13 And aux2 <= 0.3 Then aux2 = 0.2
                    If aux2 > 0.3 And aux2 < 0.8 Then aux2 = 0.5
                    If aux2 >= 0.8 Then aux2 = 1
                ElseIf aux2 < 0.1 Then
                    If aux2 < 0.013 Then aux2 = 0.01
                    If aux2 >= 0.013 And aux2 <= 0.03 Then aux2 = 0.02
                    If aux2 > 0.03 And aux2 < 0.08 Then aux2 = 0.05
                    If aux2 >= 0.08 Then aux2 = 0.1
                Else
                    GoTo A2
                End If

                bbb = Fix(yminfijo / aux2)
                bbb = Fix(bbb * aux2)
                yxy = aux2
            Else
                ' Manual spacing: the start is moved one spacing below the truncated multiple.
                ' With xminfijo 1234 and spacing 100 it starts at 1100, skips 1200 because it is
                ' below 1234, and first draws 1300. A spacing of 0 compares equal to Nothing and
                ' draws no lines.
                If gridxa <> Nothing Then
                    xgrida = gridxa
                    yyy = Fix(xminfijo / xgrida)
                    aaa = (yyy - 1) * xgrida
                    XXX = Fix(aaa / xgrida)
                    aaa = XXX * xgrida

                End If
                If gridya <> Nothing Then
                    yxy = gridya
                    yyy = Fix(yminfijo / yxy)
                    bbb = (yyy - 1) * yxy
                    XXX = Fix(bbb / yxy)
                    bbb = XXX * yxy

                End If
            End If
            ' Each vertical line runs from the bottom to the top of the window; both ends are
            ' converted to pixels and flipped, because pixel y grows downward.
            If xgrida <> Nothing Then
                While 1 = 1
                    aaa = aaa + xgrida
                    If aaa < xminfijo Then Continue While
                    If aaa >= xmaxfijo Then Exit While

                    xfor = aaa
                    yfor = yminfijo
                    xx1 = aaa
                    yy1 = ymaxfijo

                    rr = xfor - xmin
                    cc = yfor - ymin

                    CCC = (rr) * escalax + increx
                    RRR = (cc) * escalay + increy
                    rr = xx1 - xmin
                    cc = yy1 - ymin
                    CCC1 = (rr) * escalax + increx
                    RRR1 = (cc) * escalay + increy
                    xextremo1 = CCC
                    yextremo1 = RRR
                    xextremo2 = CCC1
                    yextremo2 = RRR1

                    X0 = CCC
                    Y0 = RRR

                    X1 = CCC1
                    Y1 = RRR1

                    pintacolor = colorejes
                    pintatipolinea = 1
                    ' Pixel y is measured from the top, so the upward value is subtracted from the
                    ' box height.
                    yextremo1 = ventaalza.Height - yextremo1
                    yextremo2 = ventaalza.Height - yextremo2

                    pinta_recta()

                    FormatoTexto_Clip(xfor, cadenatext)

                    ' The label is shifted left by four pixels per character and placed 45 pixels
                    ' below the line's bottom end.
                    X0 = X0 - Len(cadenatext) * 4 + 60
                    Y0 = ventaalza.Height - Y0 + 27 + 18

                    Y1 = ventaalza.Height - Y1 + 27 + 18
                    pinta_texto22(X0, Y0, X1, Y1, 10)

                End While
            End If

            ' Horizontal lines use a 3-pixel downward offset, the same one the mouse handlers use.
            ' A line is drawn only when it lies more than 30 pixels above the bottom edge, while
            ' its value label, rounded to 3 decimals, is drawn every time.
            If yxy <> Nothing Then
                While 1 = 1
                    bbb = bbb + yxy
                    If bbb < yminfijo Then Continue While
                    If bbb >= ymaxfijo Then Exit While


                    xfor = xminfijo
                    yfor = bbb
                    xx1 = xmaxfijo
                    yy1 = bbb

                    rr = xfor - xmin
                    cc = yfor - ymin

                    CCC = (rr) * escalax + increx
                    RRR = (cc) * escalay + increy
                    rr = xx1 - xmin
                    cc = yy1 - ymin
                    CCC1 = (rr) * escalax + increx
                    RRR1 = (cc) * escalay + increy
                    xextremo1 = CCC
                    yextremo1 = RRR
                    xextremo2 = CCC1
                    yextremo2 = RRR1

                    X0 = CCC
                    Y0 = RRR

                    X1 = CCC1
                    Y1 = RRR1

                    pintacolor = colorejes
                    pintatipolinea = 1
                    xextremo1 = xextremo1
                    xextremo2 = xextremo2
                    yextremo1 = ventaalza.Height - yextremo1 - 3
                    yextremo2 = ventaalza.Height - yextremo2 - 3
                    If yextremo1 < ventaalza.Height - 30 Then
                        pinta_recta()
                    End If
                    cadenatext = " " & Str(Math.Round(bbb, 3))
                    Y0 = ventaalza.Height - Y0 + 27 + 2

                    Y1 = ventaalza.Height - Y1 + 27 + 2
                    pinta_texto22(X0, Y0, X1, Y1, 10)

                End While
            End If
        End If

' Frame around the drawing box, reached also by the jump when the automatic spacing finds no
' usable value.
A2:
        If activagrida = True Then
            pintacolor = colorejes
            pintatipolinea = 1
            xextremo1 = 0
            yextremo1 = 0
            xextremo2 = 0
            yextremo2 = ventaalza.Height
            pinta_recta()

            xextremo1 = 0
            yextremo1 = ventaalza.Height - 3
            xextremo2 = ventaalza.Width - 3
            yextremo2 = ventaalza.Height - 3
            pinta_recta()

            xextremo1 = ventaalza.Width - 3
            yextremo1 = ventaalza.Height
            xextremo2 = ventaalza.Width - 3
            yextremo2 = 0
            pinta_recta()

            xextremo1 = ventaalza.Width - 3
            yextremo1 = 0
            xextremo2 = 0
            yextremo2 = 0
            pinta_recta()

        End If

        ' The selected combo value passes through rutina_punto and Val to give PPKK. A segment
        ' whose start rounds to the same value at 3 decimals is drawn in the highlight colour with
        ' line type 111. The last combo entry is an end point, so no segment starts there and
        ' nothing is highlighted for it.
        palabra = ToolComboPK.Text
        rutina_punto()
        PPKK = Val(palabra)


        If alistLongi.Count <> 0 And verlongitudinal = True Then

            For cuenta = 0 To alistLongi.Count - 1
                recta = alistLongi(cuenta)
                x2 = recta.fx1
                y2 = recta.fy1
                xx1 = recta.fx2
                yy1 = recta.fy2

                PKdato = x2

                rr = x2 - xmin
                cc = y2 - ymin

                ' World to pixel: with xmin 100, escalax 2 and increx 50, x = 130 maps to (130 -
                ' 100) * 2 + 50 = 110.
                rrr2 = (rr) * escalax + increx
                ccc2 = (cc) * escalay + increy

                rr = xx1 - xmin
                cc = yy1 - ymin

                Dim rrr3 As Single
                Dim ccc3 As Single
                rrr3 = (rr) * escalax + increx
                ccc3 = (cc) * escalay + increy

                xextremo1 = rrr2
                yextremo1 = ccc2
                xextremo2 = rrr3
                yextremo2 = ccc3

                pintatipolinea = 1
                pintacolor = lvquieto

                If Math.Round(PPKK, 3) = Math.Round(PKdato, 3) Then
                    pintacolor = color_gridejes
                    pintatipolinea = 111
                Else
                    pintacolor = lvquieto
                    pintatipolinea = 1
                End If

                ' Flipped with the same 3-pixel offset that the mouse handlers remove with Height
                ' - e.Y - 3, so drawn points and picked points agree.
                yextremo1 = ventaalza.Height - yextremo1 - 3
                yextremo2 = ventaalza.Height - yextremo2 - 3
                pinta_recta_fondo(index)


            Next cuenta

        End If

        ' The overlays go on after the base drawing, otherwise the redraw would wipe an open
        ' rubber band or measuring line.
        rut_dibuja_NoPermanentes()

    End Sub

    ''' <summary>
    ''' Gives both picture boxes new bitmaps and releases the previous bitmaps and their Graphics.
    ''' </summary>
    Private Sub rut_nuevos_lienzos()
        ' The old images are taken before the new bitmaps are assigned and disposed only after the
        ' boxes point to the new ones.
        Dim imagant As Image = ventaalza.Image
        Dim imagant2 As Image = VentaFondo.Image

        If g IsNot Nothing Then g.Dispose()
        bmp = New Bitmap(ventaalza.Width, ventaalza.Height)
        g = Graphics.FromImage(bmp)
        ventaalza.Image = bmp

        If g2 IsNot Nothing Then g2.Dispose()
        bmp2 = New Bitmap(VentaFondo.Width, VentaFondo.Height)
        g2 = Graphics.FromImage(bmp2)
        VentaFondo.Image = bmp2

        If imagant IsNot Nothing Then imagant.Dispose()
        If imagant2 IsNot Nothing Then imagant2.Dispose()
    End Sub

    Private Sub FormgraficCartografiaAlza_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub

    ''' <summary>
    ''' Ignored while panning. e.Location is tested against the box bounds, and the zoom centres on
    ''' coordenadax/coordenaday from the last MouseMove over the box.
    ''' </summary>
    Private Sub formgraficCartografiaAlza_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        If accion = 1009 Then Exit Sub
        If e.Location.X > ventaalza.Left And e.Location.X < ventaalza.Left + ventaalza.Width And e.Location.Y > ventaalza.Top And e.Location.Y < ventaalza.Top + ventaalza.Height Then
            If e.Delta > 0 Then
                zoom = 5
                dibuja_alzado()
            End If
            If e.Delta < 0 Then
                zoom = 6
                dibuja_alzado()
            End If
        End If
    End Sub

    ''' <summary>
    ''' zoom 7 is set before the index change. When the index really changes, SelectedIndexChanged
    ''' replaces it with 10 and draws; when it does not change, 7 stays until the next dibuja_alzado
    ''' call.
    ''' </summary>
    Private Sub ToolPrimerPerfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolPrimerPerfil.Click
        Panel1.Focus()
        zoom = 7
        ToolComboPK.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Stops at the first entry instead of wrapping.
    ''' </summary>
    Private Sub ToolMenosPerfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolMenosPerfil.Click
        Panel1.Focus()
        zoom = 7
        Dim posi As Integer = ToolComboPK.SelectedIndex
        If posi > 0 Then ToolComboPK.SelectedIndex = posi - 1
    End Sub

    ''' <summary>
    ''' Stops at the last entry, the final end point.
    ''' </summary>
    Private Sub ToolMasPerfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolMasPerfil.Click
        Panel1.Focus()
        zoom = 7
        Dim total As Integer = ToolComboPK.Items.Count
        Dim posi As Integer = ToolComboPK.SelectedIndex
        If posi < total - 1 Then ToolComboPK.SelectedIndex = posi + 1

    End Sub

    Private Sub ToolUltimoPerfil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolUltimoPerfil.Click
        Panel1.Focus()
        zoom = 7
        Dim total As Integer = ToolComboPK.Items.Count
        ToolComboPK.SelectedIndex = total - 1
    End Sub

    Private Sub ToolZoomMenos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolZoomMenos.Click
        Panel1.Focus()
        zoom = 2
        dibuja_alzado()
    End Sub

    Private Sub ToolZoomMas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolZoomMas.Click
        Panel1.Focus()
        zoom = 1
        dibuja_alzado()
    End Sub

    Private Sub ToolZoomTot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolZoomTot.Click
        Panel1.Focus()
        ' Also clears the pan state and cursor before the full-extent redraw.
        accion = 0
        ventaalza.Cursor = Cursors.Default
        zoom = 0
        dibuja_alzado()
    End Sub

    ''' <summary>
    ''' Only arms the two-click window; the zoom 3 branch runs when ventaalza_MouseDown receives the
    ''' second corner.
    ''' </summary>
    Private Sub ToolZoomVentana_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolZoomVentana.Click
        Panel1.Focus()
        zoom = 3
        accionmom = 1010
        ventaalza.Cursor = Cursors.Cross
    End Sub

    ''' <summary>
    ''' The dialog gets the "alzado" mode in vcadena4; the redraw afterwards reads the configuration
    ''' records again.
    ''' </summary>
    Private Sub ToolConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolConfig.Click
        Dim form20 As New FormCFG

        Panel1.Focus()
        vcadena4 = "alzado"
        form20.ShowDialog()
        form20.Dispose()
        dibuja_alzado()
    End Sub

    ''' <summary>
    ''' Positions come from coordenadax/coordenaday, which the last MouseMove converted to world
    ''' units, not from e. The left button advances the window or measuring state, the right button
    ''' ends a measurement, and the middle button starts panning.
    ''' </summary>
    Private Sub ventaalza_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaalza.MouseDown

        If Windows.Forms.Control.MouseButtons = System.Windows.Forms.MouseButtons.Left Then
            If accionmom = 1010 Then
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2010
                Exit Sub
            End If
            If accionmom = 2010 Then
                cxx3mom = coordenadax
                cyy3mom = coordenaday

                ' Corners are sorted, so the window is valid whichever direction the user dragged.
                If cxx2mom < cxx3mom Then
                    cxxmin = cxx2mom
                    cxxmax = cxx3mom
                Else
                    cxxmin = cxx3mom
                    cxxmax = cxx2mom
                End If

                If cyy2mom < cyy3mom Then
                    cyymin = cyy2mom
                    cyymax = cyy3mom
                Else
                    cyymin = cyy3mom
                    cyymax = cyy2mom
                End If

                accionmom = 0


                zoom = 3

                ventaalza.Cursor = Cursors.Default
                dibuja_alzado()
                Exit Sub
            End If
            ' First measuring point, moved onto a segment end when snapping is on and one is in
            ' reach; 99999 in both outputs means none was found.
            If accionmom = 1012 Then
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012
                If capturar = True Then
                    Dim XextREM As Double
                    Dim YextREM As Double
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, XextREM, YextREM)
                    If XextREM <> 99999 And YextREM <> 99999 Then
                        cxx2mom = XextREM
                        cyy2mom = YextREM
                    End If
                End If
                ToolProceso1.Text = "Señalar segundo punto"
                Exit Sub
            End If
            ' Every later click closes the current leg, writes its length to ToolInfo4 and starts
            ' a new leg from the clicked point; accionmom stays 2012, so measurements chain until
            ' the right button.
            If accionmom = 2012 Then
                ToolInfo4.Text = Format(distanciamedida, "0.000")
                dinamicDist.Visible = False
                cxx2mom = coordenadax
                cyy2mom = coordenaday
                accionmom = 2012
                If capturar = True Then
                    Dim XextREM As Double
                    Dim YextREM As Double
                    rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, XextREM, YextREM)
                    If XextREM <> 99999 And YextREM <> 99999 Then
                        cxx2mom = XextREM
                        cyy2mom = YextREM
                    End If
                End If
                ToolProceso1.Text = "Señalar siguiente punto"
                ventaalza.Refresh()
                Exit Sub

            End If

        End If
        If Windows.Forms.Control.MouseButtons = System.Windows.Forms.MouseButtons.Right Then
            rut_deshabilitar_acciones()
        End If
        ' Pan anchor: the world point under the cursor when the middle button goes down.
        If Windows.Forms.Control.MouseButtons = System.Windows.Forms.MouseButtons.Middle Then
            accion = 1009
            cxx4 = coordenadax
            cyy4 = coordenaday
            ventaalza.Cursor = Cursors.Hand
        End If


    End Sub

    ''' <summary>
    ''' Tracks whether the cursor is over the drawing box.
    ''' </summary>
    Private Sub ventaalza_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ventaalza.MouseEnter
        activaruedamouse = True
    End Sub

    Private Sub ventaalza_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ventaalza.MouseLeave
        activaruedamouse = False
    End Sub

    ''' <summary>
    ''' Updates the coordinate readout and serves the pan, the rubber band, the measuring line and
    ''' the idle snap marker, depending on accion and accionmom.
    ''' </summary>
    Private Sub ventaalza_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaalza.MouseMove
        ventaalza.Select()
        ' While the middle button is held, the window moves by the anchor minus the cursor's world
        ' position, so the grabbed point follows the cursor. The box is disabled while DoEvents
        ' runs and the view redraws, so its own mouse events are not handled in between. If the
        ' button is already up, one final shift is applied and panning ends.
        If accion = 1009 Then
            If Windows.Forms.Control.MouseButtons = System.Windows.Forms.MouseButtons.Middle Then
                ventaalza.Enabled = False
                coordenadax = (e.X - increx) / escalax + xmin
                coordenaday = (ventaalza.Height - e.Y - 3 - increy) / escalay + ymin
                Application.DoEvents()
                cxx3 = coordenadax
                cyy3 = coordenaday
                xxxx2 = cxx4 - cxx3
                yyyy2 = (cyy4 - cyy3)
                zoom = 4
                dibuja_alzado()
                ventaalza.Enabled = True
                ventaalza.Refresh()
            Else
                cxx3 = coordenadax
                cyy3 = coordenaday

                xxxx2 = cxx4 - cxx3
                yyyy2 = (cyy4 - cyy3)
                cxx4 = cxx3
                cyy4 = cyy3

                ventaalza.Cursor = Cursors.Cross
                accion = 0
                zoom = 4
                dibuja_alzado()

                ventaalza.Refresh()
            End If
        End If

        If accion <> 1009 Then

            ' Pixel to world, the inverse of the drawing formula. With increx 50, escalax 2 and
            ' xmin 100, e.X = 110 gives 130. Before anything is drawn, the offsets, scale and
            ' origin are all zero, and the coordinate is shown as 0.
            If increx = 0 And escala = 0 And xmin = 0 Then
                coordenadax = 0
            Else
                coordenadax = (e.X - increx) / escalax + xmin
            End If
            If increy = 0 And escala = 0 And ymin = 0 Then
                coordenaday = 0
            Else
                coordenaday = (ventaalza.Height - e.Y - 3 - increy) / escalay + ymin
            End If
            ' Both values are formatted to 3 decimals and handed to rutpunto before display.
            Dim ton As String
            ton = Format(coordenadax, "##0.000")
            rutpunto(ton)
            Dim ton2 As String
            ton2 = (Format(coordenaday, "##0.000"))
            rutpunto(ton2)
            ToolCoordenadas.Text = ton & "  ,  " & ton2

            Application.DoEvents()
        End If
        ' Rubber band: both corners converted to pixels and sorted, because DrawRectangle needs a
        ' positive width and height. Refresh first erases the previous band, and the pen is kept
        ' in pmom so rut_dibuja_NoPermanentes can redraw the band.
        If accionmom = 2010 Then
            Dim pp As New Pen(Color.Blue, 1)
            Dim xt1 As Single
            Dim yt1 As Single
            Dim xt2 As Single
            Dim yt2 As Single
            Dim anc As Single
            Dim alt As Single
            Dim aux1 As Single


            cxx3mom = coordenadax
            cyy3mom = coordenaday

            xt1 = (cxx2mom - xmin) * escalax + increx
            yt1 = -((cyy2mom - ymin) * escalay + increy + 3 - ventaalza.Height)

            xt2 = (cxx3mom - xmin) * escalax + increx
            yt2 = -((cyy3mom - ymin) * escalay + increy + 3 - ventaalza.Height)

            If xt2 < xt1 Then
                aux1 = xt2
                xt2 = xt1
                xt1 = aux1
            End If
            If yt2 < yt1 Then
                aux1 = yt2
                yt2 = yt1
                yt1 = aux1
            End If

            alt = yt2 - yt1
            anc = xt2 - xt1

            ventaalza.Refresh()
            If pmom IsNot Nothing Then pmom.Dispose()
            pmom = pp
            gmom.DrawRectangle(pp, xt1, yt1, anc, alt)
        End If
        ' Before the first point, a segment end in reach is marked with a red square, the system
        ' cursor is moved onto it using fixed offsets from the form and box positions, and the
        ' thread pauses 500 ms.
        If accionmom = 1012 Then
            Dim pp As New Pen(Color.Orange, 1)
            Dim ppmag As New Pen(Color.Red, 1)
            ventaalza.Refresh()

            cxx3mom = coordenadax
            cyy3mom = coordenaday

            If capturar = True Then
                Dim xExtR As Double
                Dim yExtr As Double

                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, xExtR, yExtr)


                If xExtR <> 99999 And yExtr <> 99999 Then


                    Dim xt1 As Single
                    Dim yt1 As Single
                    Dim anc As Single
                    Dim alt As Single

                    xt1 = (xExtR - xmin) * escalax + increx
                    yt1 = -((yExtr - ymin) * escalay + increy + 3 - ventaalza.Height)

                    If xt1 - Npixels < e.X And e.X < xt1 + Npixels And yt1 - Npixels < e.Y And e.Y < yt1 + Npixels Then
                        Dim cspi As Point = New Point(Me.Left + xt1 + ventaalza.Left + 8, Me.Top + yt1 + ventaalza.Top + 25 + 5)
                        Cursor.Position = cspi

                        xt1 = xt1 - 6
                        yt1 = yt1 - 6
                        anc = 12
                        alt = 12
                        gmom.DrawRectangle(ppmag, xt1, yt1, anc, alt)

                        cxx3mom = xExtR
                        cyy3mom = yExtr

                        Thread.Sleep(500)
                    End If
                End If


            End If
            ' Neither pen is kept here; in the 2012 branch the orange pen is kept as pmom instead.
            pp.Dispose()
            ppmag.Dispose()

        End If
        ' Live measuring leg from the fixed point to the cursor, or to a snapped end, with width,
        ' height, slope and length shown.
        If accionmom = 2012 Then
            Dim pp As New Pen(Color.Orange, 1)
            Dim ppmag As New Pen(Color.Red, 1)
            ventaalza.Refresh()

            cxx3mom = coordenadax
            cyy3mom = coordenaday

            If capturar = True Then
                Dim xExtR As Double
                Dim yExtr As Double

                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, xExtR, yExtr)


                If xExtR <> 99999 And yExtr <> 99999 Then


                    Dim xt1 As Single
                    Dim yt1 As Single
                    Dim anc As Single
                    Dim alt As Single

                    xt1 = (xExtR - xmin) * escalax + increx
                    yt1 = -((yExtr - ymin) * escalay + increy + 3 - ventaalza.Height)

                    If xt1 - Npixels < e.X And e.X < xt1 + Npixels And yt1 - Npixels < e.Y And e.Y < yt1 + Npixels Then

                        xt1 = xt1 - 6
                        yt1 = yt1 - 6
                        anc = 12
                        alt = 12
                        gmom.DrawRectangle(ppmag, xt1, yt1, anc, alt)

                        cxx3mom = xExtR
                        cyy3mom = yExtr
                    End If
                End If

            End If

            ' Pixel ends of the leg, computed with the same transform as the drawing.
            Dim xt1_1 As Single
            Dim yt1_1 As Single
            Dim xt2_1 As Single
            Dim yt2_1 As Single
            Dim anc1 As Single
            Dim alt1 As Single
            Dim pendiente As Double


            xt1_1 = (cxx2mom - xmin) * escalax + increx
            yt1_1 = -((cyy2mom - ymin) * escalay + increy + 3 - ventaalza.Height)

            xt2_1 = (cxx3mom - xmin) * escalax + increx
            yt2_1 = -((cyy3mom - ymin) * escalay + increy + 3 - ventaalza.Height)

            ' The width is made positive, so the slope sign follows the elevation change whichever
            ' way the user measures. Example: 50 across and -1.5 up gives -3. A zero width becomes
            ' 0.00001, and large slopes are clamped on both sides.
            alt1 = cyy3mom - cyy2mom
            anc1 = cxx3mom - cxx2mom
            If anc1 = 0 Then anc1 = 0.00001
            If anc1 < 0 Then anc1 = -anc1
            pendiente = 100 * alt1 / anc1
            If pendiente > 999999 Then pendiente = 999999.999
            If pendiente < -999999 Then pendiente = -999999.999

            ' Plain distance in world units: 50 across and -1.5 up give about 50.022.
            distanciamedida = Math.Sqrt((cxx2mom - cxx3mom) ^ 2 + (cyy2mom - cyy3mom) ^ 2)

            If pmom IsNot Nothing Then pmom.Dispose()
            pmom = pp
            gmom.DrawLine(pp, xt1_1, yt1_1, xt2_1, yt2_1)
            ToolInfo1.Text = Format(anc1, "0.000")
            ToolInfo2.Text = Format(alt1, "0.000")
            ToolInfo3.Text = Format(pendiente, "0.000")

            ' The running distance follows the cursor, 20 pixels past the leg's end.
            If distanciamedida <> 0 Then
                dinamicDist.Visible = True
                dinamicDist.Text = "dist: " & Format(distanciamedida, "0.000")
                dinamicDist.Top = yt2_1 + ventaalza.Top + 20
                dinamicDist.Left = xt2_1 + ventaalza.Left + 20
            End If
            ppmag.Dispose()

        End If

        ' Idle hover: with snapping on, a segment end in reach gets a red square and a label with
        ' its coordinates; otherwise the label is hidden.
        If accion = 0 And accionmom = 0 Then
            If capturar = True Then
                Dim pp As New Pen(Color.Red, 1)
                ventaalza.Refresh()

                Dim xExtR As Double
                Dim yExtr As Double

                rut_buscarextremo_trazoeje_trazofondo(coordenadax, coordenaday, xExtR, yExtr)


                If xExtR <> 99999 And yExtr <> 99999 Then


                    Dim xt1 As Single
                    Dim yt1 As Single
                    Dim anc As Single
                    Dim alt As Single

                    xt1 = (xExtR - xmin) * escalax + increx
                    yt1 = -((yExtr - ymin) * escalay + increy + 3 - ventaalza.Height)

                    If xt1 - Npixels < e.X And e.X < xt1 + Npixels And yt1 - Npixels < e.Y And e.Y < yt1 + Npixels Then

                        Dim xxx As Single
                        Dim yyy As Single

                        xxx = xt1 - 6
                        yyy = yt1 - 6
                        anc = 12
                        alt = 12
                        gmom.DrawRectangle(pp, xxx, yyy, anc, alt)
                        dinamicDist.Visible = True
                        dinamicDist.Text = Format(xExtR, "0.000") & " , " & Format(yExtr, "0.000")
                        dinamicDist.Top = yt1 + ventaalza.Top + 10
                        dinamicDist.Left = xt1 + ventaalza.Left + 10

                    Else
                        dinamicDist.Visible = False

                    End If

                Else
                    dinamicDist.Visible = False


                End If
                pp.Dispose()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Releasing the middle button applies the last pan step, moves the anchor to the release
    ''' point, resets the pan state and redraws the overlays.
    ''' </summary>
    Private Sub ventaalza_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaalza.MouseUp
        If accion = 1009 Then
            coordenadax = (e.X - increx) / escalax + xmin
            coordenaday = (ventaalza.Height - e.Y - 3 - increy) / escalay + ymin

            cxx3 = coordenadax
            cyy3 = coordenaday

            xxxx2 = cxx4 - cxx3
            yyyy2 = (cyy4 - cyy3)
            cxx4 = cxx3
            cyy4 = cyy3

            zoom = 4
            dibuja_alzado()

            ventaalza.Cursor = Cursors.Cross
            accion = 0
            ventaalza.Refresh()
            rut_dibuja_NoPermanentes()
            ventaalza.Select()

        End If
    End Sub

    ''' <summary>
    ''' A double click with the middle button returns to the full view.
    ''' </summary>
    Private Sub ventaalza_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ventaalza.MouseDoubleClick
        If e.Button <> System.Windows.Forms.MouseButtons.Middle Then Exit Sub

        Panel1.Focus()
        accion = 0
        zoom = 0
        dibuja_alzado()

        ventaalza.Cursor = Cursors.Cross

    End Sub


    ''' <summary>
    ''' Finds the extent of every segment start and end. An end coordinate equal to 0 is skipped, so
    ''' a zero end value never widens the extent. A flat profile gets one unit above and below, so
    ''' the vertical span is never zero. Example: every height 35.2 gives 34.2 to 36.2. The list
    ''' must hold at least one segment, because entry 0 seeds the extremes.
    ''' </summary>
    Private Sub rut_calculamaxmin_fondo()
        Dim regfondo As regisfondo
        Dim ssx1 As Double
        Dim ssy1 As Double

        Dim ssx2 As Double
        Dim ssy2 As Double

        Dim cuenta As Integer

        regfondo = CType(alistLongi(0), regisfondo)

        xminfondo = regfondo.fx1
        yminfondo = regfondo.fy1
        xmaxfondo = regfondo.fx1
        ymaxfondo = regfondo.fy1

        For cuenta = 0 To alistLongi.Count - 1
            regfondo = CType(alistLongi(cuenta), regisfondo)
            ssx1 = regfondo.fx1
            ssy1 = regfondo.fy1
            ssx2 = regfondo.fx2
            ssy2 = regfondo.fy2

            If ssx1 < xminfondo Then
                xminfondo = ssx1
            End If
            If ssx2 <> 0 And ssx2 < xminfondo Then
                xminfondo = ssx2
            End If

            If ssy1 < yminfondo Then
                yminfondo = ssy1
            End If
            If ssy2 <> 0 And ssy2 < yminfondo Then
                yminfondo = ssy2
            End If

            If ssx1 > xmaxfondo Then
                xmaxfondo = ssx1
            End If
            If ssx2 <> 0 And ssx2 > xmaxfondo Then
                xmaxfondo = ssx2
            End If

            If ssy1 > ymaxfondo Then
                ymaxfondo = ssy1
            End If
            If ssy2 <> 0 And ssy2 > ymaxfondo Then
                ymaxfondo = ssy2
            End If
        Next cuenta

        xmin = xminfondo
        ymin = yminfondo
        xmax = xmaxfondo
        ymax = ymaxfondo

        If ymin = ymax Then
            ymin = ymin - 1
            ymax = ymax + 1
        End If

        xminalza = xmin
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax

    End Sub

    ''' <summary>
    ''' Fit with a 50-pixel margin on every side, using the smaller of the horizontal scale and the
    ''' vertical scale adjusted by relacionejes, then centring. Example: box 600 x 400, x 0–1000, y
    ''' 30–40, relacionejes 0.1 gives calex 0.5 and caley 3. Then escalax 0.5, escalay 5, increx 50
    ''' and increy 175, and the box covers x from -100 to 1100.
    ''' </summary>
    Private Sub calculo_tamaño_visu_xy()
        ' obtener escalas en x e y
        Dim difx As Object
        Dim dify As Object

        Dim calex As Object
        Dim caley As Object

        difx = xmax - xmin
        dify = ymax - ymin

        calex = (Me.ventaalza.Width - 100) / difx
        caley = ((Me.ventaalza.Height - 100) / dify) * relacionejes

        If caley < calex Then
            escala = caley
        Else
            escala = calex
        End If
        escalax = escala
        escalay = escala / relacionejes

        'obtener las incrementales
        increx = ((Me.ventaalza.Width - 100) - difx * escalax) / 2 + 50
        increy = ((Me.ventaalza.Height - 100) - dify * escalay) / 2 + 50

        increxx = increx
        increyy = increy

        xminventa = ((0 - increx) / escalax) + xmin
        xmaxventa = ((Me.ventaalza.Width - increx) / escalax) + xmin
        ' yminventa is the world height at the bottom edge, where the upward pixel value is 0.
        yminventa = ((Me.ventaalza.Height - Me.ventaalza.Height) - increy) / escalay + ymin
        ymaxventa = ((Me.ventaalza.Height - 0) - increy) / escalay + ymin

    End Sub

    ''' <summary>
    ''' Same fit as calculo_tamaño_visu_xy, except that a zero width or height leaves the current
    ''' transform unchanged.
    ''' </summary>
    Private Sub calculo_tamaño_proporcional_xy()
        ' obtener escalas en x e y
        Dim difx As Object
        Dim dify As Object

        Dim calex As Object
        Dim caley As Object

        difx = xmax - xmin
        dify = ymax - ymin

        If difx = 0 Or dify = 0 Then Exit Sub
        calex = (ventaalza.Width - 100) / difx
        caley = ((ventaalza.Height - 100) / dify) * relacionejes
        If caley < calex Then
            escala = caley
        Else
            escala = calex
        End If
        escalax = escala
        escalay = escala / relacionejes
        increy = ((ventaalza.Height - 100) - dify * escalay) / 2 + 50
        increx = ((ventaalza.Width - 100) - difx * escalax) / 2 + 50

        increxx = increx
        increyy = increy

        xminventa = ((0 - increx) / escalax) + xmin
        xmaxventa = ((ventaalza.Width - increx) / escalax) + xmin
        yminventa = ((ventaalza.Height - ventaalza.Height) - increy) / escalay + ymin
        ymaxventa = (ventaalza.Height - increy) / escalay + ymin
    End Sub

    ''' <summary>
    ''' Fit with no margin: the chosen window fills the box along its limiting axis and is centred
    ''' along the other.
    ''' </summary>
    Private Sub calculo_tamaño_escalarelativa_xy()
        Dim anchif As Double
        Dim altif As Double
        Dim anch As Double
        Dim alt As Double

        Dim calex As Double
        Dim caley As Double

        anchif = xmax - xmin
        altif = ymax - ymin
        anch = ventaalza.Width
        alt = ventaalza.Height

        calex = anch / anchif
        caley = (alt / altif) * relacionejes
        If caley < calex Then
            escala = caley
        Else
            escala = calex
        End If
        escalax = escala
        escalay = escala / relacionejes
        increy = (alt - altif * escalay) / 2
        increx = (anch - anchif * escalax) / 2
        increxx = increx
        increyy = increy

        xminventa = ((0 - increx) / escalax) + xmin
        xmaxventa = ((ventaalza.Width - increx) / escalax) + xmin
        yminventa = ((ventaalza.Height - ventaalza.Height) - increy) / escalay + ymin
        ymaxventa = ((ventaalza.Height - increy) / escalay) + ymin

    End Sub


    ''' <summary>
    ''' Used for panning: scales and offsets stay, and only the visible extent is recomputed from
    ''' the shifted xmin and ymin.
    ''' </summary>
    Private Sub calculo_tamaño_proporcional_xy_desplazamiento()
        increxx = increx
        increyy = increy

        xminventa = ((0 - increx) / escalax) + xmin
        xmaxventa = ((ventaalza.Width - increx) / escalax) + xmin
        yminventa = ((ventaalza.Height - ventaalza.Height) - increy) / escalay + ymin
        ymaxventa = ((ventaalza.Height - increy) / escalay) + ymin
    End Sub

    ''' <summary>
    ''' Used for wheel zoom after the caller has set the scales: the offsets become 0, so xmin lies
    ''' at pixel 0 and ymin at the bottom edge.
    ''' </summary>
    Private Sub calculo_tamaño_rueda_xy()
        increx = 0
        increy = 0
        increxx = increx
        increyy = increy

        xminventa = ((0 - increx) / escalax) + xmin
        xmaxventa = ((ventaalza.Width - increx) / escalax) + xmin
        yminventa = ((ventaalza.Height - ventaalza.Height) - increy) / escalay + ymin
        ymaxventa = ((ventaalza.Height - increy) / escalay) + ymin

    End Sub

    ''' <summary>
    ''' Draws the rubber band or the measuring line again after a redraw, from the stored points and
    ''' the pen kept in pmom. In measuring mode the leg is recomputed to the last cursor position
    ''' and all four readouts are refreshed.
    ''' </summary>
    Private Sub rut_dibuja_NoPermanentes()
        Dim xt1 As Single
        Dim yt1 As Single
        Dim xt2 As Single
        Dim yt2 As Single
        Dim anc As Single
        Dim alt As Single
        Dim aux1 As Single
        Dim pendiente As Double
        If accionmom = 2010 Then

            xt1 = (cxx2mom - xmin) * escalax + increx
            yt1 = -((cyy2mom - ymin) * escalay + increy + 3 - ventaalza.Height)

            xt2 = (cxx3mom - xmin) * escalax + increx
            yt2 = -((cyy3mom - ymin) * escalay + increy + 3 - ventaalza.Height)

            If xt2 < xt1 Then
                aux1 = xt2
                xt2 = xt1
                xt1 = aux1
            End If
            If yt2 < yt1 Then
                aux1 = yt2
                yt2 = yt1
                yt1 = aux1
            End If

            alt = yt2 - yt1
            anc = xt2 - xt1

            ventaalza.Refresh()
            gmom.DrawRectangle(pmom, xt1, yt1, anc, alt)
        End If
        If accionmom = 2012 Then
            cxx3mom = coordenadax
            cyy3mom = coordenaday


            xt1 = (cxx2mom - xmin) * escalax + increx
            yt1 = -((cyy2mom - ymin) * escalay + increy + 3 - ventaalza.Height)

            xt2 = (cxx3mom - xmin) * escalax + increx
            yt2 = -((cyy3mom - ymin) * escalay + increy + 3 - ventaalza.Height)

            alt = cyy3mom - cyy2mom
            anc = cxx3mom - cxx2mom
            ' A zero width becomes 0.00001 and the width is made positive, as in the live handler,
            ' so the slope keeps the sign of the height change.
            If anc = 0 Then anc = 0.00001
            If anc < 0 Then anc = -anc
            pendiente = 100 * alt / anc
            If pendiente > 999999 Then pendiente = 999999.999
            If pendiente < -999999 Then pendiente = -999999.999
            distanciamedida = Math.Sqrt((cxx2mom - cxx3mom) ^ 2 + (cyy2mom - cyy3mom) ^ 2)
            ventaalza.Refresh()

            gmom.DrawLine(pmom, xt1, yt1, xt2, yt2)
            ToolInfo1.Text = Format(anc, "0.000")
            ToolInfo2.Text = Format(alt, "0.000")
            ToolInfo3.Text = Format(pendiente, "0.000")
            ToolInfo4.Text = Format(distanciamedida, "0.000")

        End If

    End Sub

    ''' <summary>
    ''' Returns the segment end nearest to the given world point, or 99999 in both outputs when none
    ''' is in reach. Every start and end is checked, and the first of equal distances is kept. The
    ''' world distance becomes pixels through escala alone, so with escala 0.5 an end 30 units away
    ''' is 15 pixels off and snaps with Npixels 20.
    ''' </summary>
    Private Sub rut_buscarextremo_trazoeje_trazofondo(ByVal coordenadax As Double, ByVal coordenaday As Double, ByRef Xextrem As Double, ByRef Yextrem As Double)
        Dim distancia As Double
        Dim distanciam As Double
        Dim recta As regisfondo
        Dim cuenta As Integer
        Dim lugarf As Integer
        Dim extref As String = ""
        Dim Xf1 As Double
        Dim Yf1 As Double
        Dim Xf2 As Double
        Dim Yf2 As Double

        Xextrem = 99999
        Yextrem = 99999
        distancia = 99999
        distanciam = 99999
        lugarf = 0
        Dim lugarUA As Integer = -1

        ' With segments hidden or absent, no candidate is recorded and extref stays empty.
        If alistLongi.Count <> 0 And verlongitudinal = True Then

            For cuenta = 0 To alistLongi.Count - 1
                recta = alistLongi(cuenta)
                Xf1 = recta.fx1
                Yf1 = recta.fy1
                Xf2 = recta.fx2
                Yf2 = recta.fy2

                distancia = Math.Sqrt((coordenadax - Xf1) ^ 2 + (coordenaday - Yf1) ^ 2)

                If distancia < distanciam Then
                    distanciam = distancia
                    lugarUA = cuenta
                    extref = "fondo1"
                End If

                distancia = Math.Sqrt((coordenadax - Xf2) ^ 2 + (coordenaday - Yf2) ^ 2)
                If distancia < distanciam Then
                    distanciam = distancia
                    lugarUA = cuenta
                    extref = "fondo2"
                End If

            Next cuenta

        End If

        ' Even when the test passes, Xextrem and Yextrem stay 99999 unless extref names which end
        ' of which segment was nearest.
        If escala * Math.Abs(distanciam) < Npixels Then

            If extref = "fondo1" Then
                recta = alistLongi(lugarUA)
                Xextrem = recta.fx1
                Yextrem = recta.fy1
            End If
            If extref = "fondo2" Then
                recta = alistLongi(lugarUA)
                Xextrem = recta.fx2
                Yextrem = recta.fy2
            End If

        Else
            Xextrem = 99999
            Yextrem = 99999
        End If


    End Sub

    ''' <summary>
    ''' Only an active measurement is cancelled; an armed window zoom keeps its state.
    ''' </summary>
    Private Sub rut_deshabilitar_acciones()
        If accionmom = 2012 Then
            accionmom = 0
            dinamicDist.Visible = False
            ToolProceso1.Text = ""
            ToolText1.Visible = False
            ToolInfo1.Visible = False
            ToolInfo1.Text = ""
            ToolText2.Visible = False
            ToolInfo2.Visible = False
            ToolInfo2.Text = ""
            ToolText3.Visible = False
            ToolInfo3.Visible = False
            ToolInfo3.Text = ""
            ToolText4.Visible = False
            ToolInfo4.Visible = False
            ToolInfo4.Text = ""

            ventaalza.Cursor = Cursors.Default
            ventaalza.Refresh()

        End If



    End Sub


    Private Sub rut_salir()
        Me.Hide()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the selected segment's start, end, differences and slope, each to 3 decimals, into
    ''' column 1 of the rows prepared in Load, and deselects the top-left cell.
    ''' </summary>
    Private Sub actualiza_lista_datos(ByVal xx1 As Double, ByVal yy1 As Double, ByVal xx2 As Double, ByVal yy2 As Double, ByVal difx As Double, ByVal dify As Double, ByVal pendiente As Double)

        Dim columna As Integer
        Dim fila As Integer

        fila = 0
        columna = 0
        graficgridalza(columna, fila).Selected = False
        fila = 1
        columna = 1
        graficgridalza(columna, fila).Value = Format(xx1, "0.000")
        fila = 2
        columna = 1
        graficgridalza(columna, fila).Value = Format(yy1, "0.000")

        fila = 4
        columna = 1
        graficgridalza(columna, fila).Value = Format(xx2, "0.000")
        fila = 5
        columna = 1
        graficgridalza(columna, fila).Value = Format(yy2, "0.000")

        fila = 6
        columna = 1
        graficgridalza(columna, fila).Value = Format(difx, "0.000")
        fila = 7
        columna = 1
        graficgridalza(columna, fila).Value = Format(dify, "0.000")

        fila = 8
        columna = 1
        graficgridalza(columna, fila).Value = Format(pendiente, "0.000")

    End Sub

    ''' <summary>
    ''' Arms measuring: the next left click on the box sets the first point, and the four readouts
    ''' are shown empty.
    ''' </summary>
    Private Sub ToolMedir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolMedir.Click
        Panel1.Focus()
        accionmom = 1012
        ventaalza.Cursor = Cursors.Cross
        ToolProceso1.Text = "Señalar primer punto"
        ToolText1.Visible = True
        ToolInfo1.Visible = True
        ToolInfo1.Text = ""
        ToolText2.Visible = True
        ToolInfo2.Visible = True
        ToolInfo2.Text = ""
        ToolText3.Visible = True
        ToolInfo3.Visible = True
        ToolInfo3.Text = ""
        ToolText4.Visible = True
        ToolInfo4.Visible = True
        ToolInfo4.Text = ""

    End Sub

    ''' <summary>
    ''' Each click flips snapping and shows the matching icon.
    ''' </summary>
    Private Sub ToolCaptura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolCaptura.Click

        If capturar = False Then
            capturar = True
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura2)
        Else
            capturar = False
            ToolCaptura.Image = My.Resources.ResourceManager.GetObject(AAcaptura)
        End If

    End Sub

    ''' <summary>
    ''' Writes the segments to intermedioFondoDXF.fon and then shows the Formdxf_alza dialog.
    ''' intermedioDXF.maz is opened and closed with no record written, and totmedioalzadxf is set to
    ''' 3.
    ''' </summary>
    Private Sub ToolDXF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolDXF.Click
        Dim generdx As New Formdxf_alza

        Dim lenguaje As Integer
        Dim buffer As Integer

        Dim regisalza As New regisfondoalza

        Dim longi As Integer
        Dim buffer3 As Integer
        Dim listnum(0) As Integer
        Dim numelm As Integer
        Dim tramoeimp As Integer
        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double

        Panel1.Focus()

        lenguaje = Len(regmedioalza)
        buffer = FreeFile()
        FileOpen(buffer, direccionbase & "\intermedioDXF.maz", OpenMode.Random, OpenAccess.ReadWrite, , lenguaje)

        totmedioalzadxf = 3

        listnum(0) = buffer
        FileClose(listnum)

        longi = Len(regisalza)
        buffer3 = FreeFile()
        FileOpen(buffer3, direccionbase & "\intermedioFondoDXF.fon", OpenMode.Random, OpenAccess.ReadWrite, , longi)

        ' Record 1 first holds 3; segments go into records 4 onward, and record 1 is then
        ' rewritten with the number of the last record used. Example: five segments fill records 4
        ' to 8 and record 1 holds 8, while an empty list leaves 3.
        regisalza.secx1 = 3
        FilePut(buffer3, regisalza, 1)
        If alistLongi.Count = 0 Then GoTo rag
        numelm = 3
        Dim recta As regisfondo
        For tramoeimp = 0 To alistLongi.Count - 1
            recta = alistLongi(tramoeimp)
            x1 = recta.fx1
            y1 = recta.fy1
            x2 = recta.fx2
            y2 = recta.fy2

            numelm = numelm + 1
            regisalza.secx1 = x1
            regisalza.secy1 = y1
            regisalza.secx2 = x2
            regisalza.secy2 = y2
            FilePut(buffer3, regisalza, numelm)
        Next tramoeimp

        FileGet(buffer3, regisalza, 1)
        regisalza.secx1 = numelm
        FilePut(buffer3, regisalza, 1)
rag:
        ' The second file is closed on both paths, including the jump taken with no segments.
        ReDim listnum(0)
        listnum(0) = buffer3
        FileClose(listnum)


        generdx.ShowDialog()


    End Sub

    ''' <summary>
    ''' Writes the profile as a two-column text listing in the format modelo_mlo reads back. The
    ''' file name comes from the FormSelec_nom dialog, and the output starts with two header lines.
    ''' Each segment start goes on its own line and the last segment's end is added, so N segments
    ''' give N+1 rows.
    ''' </summary>
    Private Sub ToolLongitudinal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolLongitudinal.Click
        Dim regfondo As regisfondo
        Dim espa As String
        Dim XX0 As Double
        Dim XX1 As Double
        Dim Y0 As Double
        Dim Y1 As Double
        Dim cuenta As Integer

        nomantmenu = nomcartotot
        halla_solo_path()
        espa = solopath
        vcadena1 = "  " & frase6
        vcadena2 = frase2
        vcadena3 = espa
        vcadena4 = "Cartografía longitudinal(.mlo)|*.mlo"
        vcadena5 = "generar"
        FormSelec_nom.ShowDialog()
        ' Nothing is written when the dialog reports cancel, and an empty name only shows the
        ' frase7 message.
        If vcadena00 = "cancelar" Then Exit Sub

        espa = Trim(vcadena4)
        Dim nombre As String
        nombre = Trim(vcadena3)

        ' Generar lista alzado
        If Trim(nombre) = "" Then
            mensaje(frase7, "A", frase0, respuesta)
            Exit Sub
        End If


        ' Output mode replaces any existing file of that name.
        numfichasc = FreeFile()
        FileOpen(numfichasc, nombre, OpenMode.Output)
        Dim valX As String
        Dim valY As String
        Dim PK As String

        PK = "  PK        Cota"

        PrintLine(numfichasc, PK)

        PK = "-------------------------"
        PrintLine(numfichasc, PK)

        For cuenta = 0 To alistLongi.Count - 1
            regfondo = CType(alistLongi(cuenta), regisfondo)
            XX0 = regfondo.fx1
            Y0 = regfondo.fy1
            XX1 = regfondo.fx2
            Y1 = regfondo.fy2
            ' Values are written to 3 decimals and left-padded to 9 characters, with two spaces
            ' between them. Example: 1234.5 and 35.2 give " 1234.500     35.200".
            valX = Format(XX0, "0.000")
            rutpunto(valX)
            valY = Format(Y0, "0.000")
            rutpunto(valY)
            While Len(valX) < 9
                valX = " " & valX
            End While
            While Len(valY) < 9
                valY = " " & valY
            End While
            PK = valX & "  " & valY
            PrintLine(numfichasc, PK)
            ' The final segment also writes its end point, which no following segment starts from.
            If cuenta = alistLongi.Count - 1 Then
                valX = Format(XX1, "0.000")
                rutpunto(valX)
                valY = Format(Y1, "0.000")
                rutpunto(valY)
                While Len(valX) < 9
                    valX = " " & valX
                End While
                While Len(valY) < 9
                    valY = " " & valY
                End While
                PK = valX & "  " & valY
                PrintLine(numfichasc, PK)
            End If
        Next cuenta

        FileClose(numfichasc)

        mensaje(frase5, "A", frase0, respuesta)

        ' Resets the progress bar and status text and hides the bar.
        ToolProgres1.Value = ToolProgres1.Minimum
        ToolProceso1.Text = ""
        ToolProgres1.Visible = False

    End Sub


End Class
