''' <summary>
''' Converts a horizontal alignment stored in the random-access file intermedioDXF.mpl into a DXF
''' drawing: the alignment as one lightweight polyline, station labels with cross ticks at element
''' ends, major and minor station ticks at a fixed spacing, and an optional coordinate grid. Load
''' restores the dialog options from record 11 of dataconvert.cfg after forcing them into the ranges
''' the controls accept, and generar_Click writes them back before generating. Generation copies the
''' template DXFBASE_2.dxf pair by pair into the chosen file, adds five layers inside its LAYER
''' table and writes every entity where the template's ENTITIES section begins. The form-level
''' fields act as shared registers: a caller fills xx1e/yy1e/xx2e/yy2e, cap, texto, s and incli,
''' calls ESCALAR, then one writer routine, and the writers that open an entity (TEXT, LWPOLYLINE,
''' LINE, ARC) take their handle from incremento.
''' </summary>
Public Class Formdxf_eje
    ''' <summary>
    ''' numfichdxf is the output file number every writer prints to. cuenta is the vertex count
    ''' written into the LWPOLYLINE header and must equal the vertices written afterwards.
    ''' incremento is the running entity handle; it is set to 400 at the start of each generation,
    ''' so the five added layers get 401 to 405 and entities follow. numverti is a separate counter
    ''' used only by the 3D POLYLINE writers.
    ''' </summary>
    Dim numfichdxf, numverti, colocap, cuenta, incremento As Integer
    ''' <summary>
    ''' Text forms of the numbers the writers print, filled just before printing. cap holds the
    ''' target layer name, texto the string of the next TEXT entity, and nomgentot the full output
    ''' path picked in the file dialog.
    ''' </summary>
    Dim cap, linea, xx1p, yy1p, zz1p, xx2p, yy2p, zz2p, nombrecap, nomgentot, texto, radiop, anginip, angfinp As String
    ''' <summary>
    ''' The fields ending in e are ground coordinates set by callers; ESCALAR turns them into the
    ''' drawing coordinates xx1 to zz2 that the writers print. factor carries the arc bulge to
    ''' RUT_FACTOR_ARC_2D; radioarc, ang1 and ang2 feed RUT_ARCO.
    ''' </summary>
    Dim xx1, xx2, yy1, yy2, zz1, zz2, xx1e, xx2e, yy1e, yy2e, zz1e, zz2e, ang1, ang2, radioarc, factor As Double
    ''' <summary>
    ''' escala is the scale denominator read from textescala; s and incli are the height and the
    ''' rotation in degrees that RUTINA_TEXTO writes for the next text.
    ''' </summary>
    Dim escala, s, incli As Single
    ''' <summary>
    ''' Localized messages loaded in Load: frase0 serves as the message title, frase1 reports a
    ''' missing output name, frase2 a zero scale and frase3 the end of generation.
    ''' </summary>
    Dim frase0, frase1, frase2, frase3, frase4, frase5, frase6 As String
    ''' <summary>
    ''' Rows 1 to indice1 of matdibupla hold one station mark each: its station in column 0 and the
    ''' x, y and azimuth at that station in columns 1 to 3; matdibuplatip holds the type of element
    ''' the station fell on. The rows are filled in advance in generar_Click and later looked up by
    ''' exact station value; 4000 is the highest row index.
    ''' </summary>
    Dim matdibupla(4000, 3) As Double, matdibuplatip(4000) As Integer
    ''' <summary>
    ''' Resource names of the normal button and folder images, chosen from formatover in Load and
    ''' reused by the mouse-leave handlers to restore the normal look after a hover.
    ''' </summary>
    Dim AAboton, AAcarpeta As String

    ''' <summary>
    ''' Closing the form by any means runs salir's click handler, so vcadena3 is set to "importarNO"
    ''' however the dialog is dismissed.
    ''' </summary>
    Private Sub Formdxf_eje_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        salir.PerformClick()

    End Sub

    ''' <summary>
    ''' The lists are filled before the saved options are applied, because the stored values are
    ''' positions in these lists and are assigned straight to SelectedIndex further down.
    ''' </summary>
    Private Sub Formdxf_eje_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim regisinst As regisconfig = New regisconfig
        Dim bbb, cccnulo As Integer

        ' Only formatover values 1 and 2 choose an image set; the same names are applied again
        ' whenever the pointer leaves a button.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
        End If
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        Me.BackColor = colorfons
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""
        frase4 = ""
        ' Every caption and message comes from leeretiqueta under the section "DXF_planta", keyed
        ' by the control's name.
        Me.Text = leeretiqueta("DXF_planta", "me")
        Label10.Text = leeretiqueta("DXF_planta", "label10")
        grupodxf.Text = leeretiqueta("DXF_planta", "grupodxf")
        Label1.Text = leeretiqueta("DXF_planta", "Label1")
        Label2.Text = leeretiqueta("DXF_planta", "Label2")
        Grupodecimales.Text = leeretiqueta("DXF_planta", "Grupodecimales")
        mostrargrid.Text = leeretiqueta("DXF_planta", "mostrargrid")
        Label5.Text = leeretiqueta("DXF_planta", "Label5")
        Label3.Text = leeretiqueta("DXF_planta", "Label3")
        Label4.Text = leeretiqueta("DXF_planta", "Label4")
        generar.Text = leeretiqueta("DXF_planta", "generar")
        salir.Text = leeretiqueta("DXF_planta", "salir")
        frase0 = leeretiqueta("DXF_planta", "frase0")
        frase1 = leeretiqueta("DXF_planta", "frase1")
        frase2 = leeretiqueta("DXF_planta", "frase2")
        frase3 = leeretiqueta("DXF_planta", "frase3")
        frase4 = leeretiqueta("DXF_planta", "frase4")
        ' Six scales, so the saved index cd4 must lie in 0 to 5; the clamp below keeps it there.
        ' The chosen text is later read back with Val as the scale denominator.
        textescala.Items.Clear()
        textescala.Items.Add("2000")
        textescala.Items.Add("1000")
        textescala.Items.Add("500")
        textescala.Items.Add("250")
        textescala.Items.Add("100")
        textescala.Items.Add("50")
        textescala.Text = "1000"
        Texttamaño.Text = "1.4"
        deci3.Checked = True
        ' Six grid spacings for each axis; their indexes are saved as cd2 and cd3, which is why
        ' both are clamped to 0 to 5.
        comboejex.Items.Clear()
        comboejex.Items.Add("100")
        comboejex.Items.Add("200")
        comboejex.Items.Add("500")
        comboejex.Items.Add("1000")
        comboejex.Items.Add("2000")
        comboejex.Items.Add("5000")
        comboejey.Items.Clear()
        comboejey.Items.Add("100")
        comboejey.Items.Add("200")
        comboejey.Items.Add("500")
        comboejey.Items.Add("1000")
        comboejey.Items.Add("2000")
        comboejey.Items.Add("5000")
        comboejex.Text = "1000"
        comboejey.Text = "1000"
        'Para alinear  los puntos kilometricos
        ComboMaestras.Items.Clear()
        ' Four major and four minor station spacings, saved as indexes ci4 and ci5; the defaults
        ' set here are replaced once the saved indexes are applied.
        ComboMaestras.Items.Add("1000")
        ComboMaestras.Items.Add("500")
        ComboMaestras.Items.Add("200")
        ComboMaestras.Items.Add("100")
        ComboNormales.Items.Clear()
        ComboNormales.Items.Add("100")
        ComboNormales.Items.Add("50")
        ComboNormales.Items.Add("20")
        ComboNormales.Items.Add("10")
        ComboMaestras.Text = "100"
        ComboNormales.Text = "20"

        ' The record length is the size of regisconfig, so dataconvert.cfg is handled as
        ' fixed-size random records; record 11 holds this form's options.
        cccnulo = Len(regisinst)
        bbb = FreeFile()
        FileOpen(bbb, direccionbase & "\dataconvert.cfg", OpenMode.Random, , , cccnulo)
        ' An empty record is written at position 100 so that the file reaches at least that far
        ' and record 11 lies inside it even on a newly created file.
        FilePut(bbb, regisinst, 100)
        ' Record 1 is then rewritten with a fresh record whose ccheck1 flag is True.
        regisinst.ccheck1 = True
        FilePut(bbb, regisinst, 1)

        FileGet(bbb, regisinst, 11)

        ' Each stored value is forced into what its control accepts: flags to 0 or 1, ci4 and ci5
        ' to the four-item combos, cd2 to cd4 to the six-item lists, ci6 to 2 or 3 decimals and
        ' cd1, the text height, to above 0 and at most 4. For example a stored ci4 of 7 becomes 3
        ' and selects the spacing 100; a zero cd1 becomes 1.4.
        If regisinst.ci1 <> 0 And regisinst.ci1 <> 1 Then regisinst.ci1 = 0
        If regisinst.ci2 <> 0 And regisinst.ci2 <> 1 Then regisinst.ci2 = 0
        If regisinst.ci3 <> 0 And regisinst.ci3 <> 1 Then regisinst.ci3 = 0
        If regisinst.ci4 < 0 Or regisinst.ci4 > 3 Then regisinst.ci4 = 3
        If regisinst.ci5 < 0 Or regisinst.ci5 > 3 Then regisinst.ci5 = 2
        If regisinst.ci6 <> 2 And regisinst.ci6 <> 3 Then regisinst.ci6 = 3
        If regisinst.cd1 <= 0 Or regisinst.cd1 > 4 Then regisinst.cd1 = 1.4
        If regisinst.ci7 <> 0 And regisinst.ci7 <> 1 Then regisinst.ci7 = 0
        If regisinst.cd2 < 0 Or regisinst.cd2 > 5 Then regisinst.cd2 = 3
        If regisinst.cd3 < 0 Or regisinst.cd3 > 5 Then regisinst.cd3 = 3
        If regisinst.cd4 < 0 Or regisinst.cd4 > 5 Then regisinst.cd4 = 1

        ' The corrected record is written back, so the file keeps only values the controls can
        ' show.
        FilePut(bbb, regisinst, 11)

        If regisinst.ci1 = 1 Then Checkpkp.Checked = True Else Checkpkp.Checked = False
        If regisinst.ci2 = 1 Then Checkpkp2.Checked = True Else Checkpkp2.Checked = False
        If regisinst.ci3 = 1 Then Checkpkp3.Checked = True Else Checkpkp3.Checked = False
        ComboMaestras.SelectedIndex = regisinst.ci4
        ComboNormales.SelectedIndex = regisinst.ci5
        If regisinst.ci6 = 3 Then deci3.Checked = True Else deci2.Checked = True
        ' The height is shown as text; generar_Click reads it back with Val, both for saving and
        ' as the text height of the drawing.
        Texttamaño.Text = Str$(regisinst.cd1)
        Call rutpunto(Texttamaño.Text)
        If regisinst.ci7 = 1 Then mostrargrid.Checked = True Else mostrargrid.Checked = False
        comboejex.SelectedIndex = regisinst.cd2
        comboejey.SelectedIndex = regisinst.cd3
        textescala.SelectedIndex = regisinst.cd4

        FileClose(bbb)

        ' Generation stays disabled until an output name appears in nomgen, whose TextChanged
        ' handler enables it.
        grupodxf.Enabled = False
        generar.Enabled = False
        comboejex.Enabled = True
        comboejey.Enabled = True
        Texttamaño.Enabled = True
        Grupodecimales.Enabled = True

    End Sub
    ''' <summary>
    ''' Sets vcadena3 to "importarNO" and closes the form; FormClosed also routes through here.
    ''' </summary>
    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        vcadena3 = "importarNO"
        Me.Hide()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the options, then builds the DXF from the element records 4 to tpt of
    ''' intermedioDXF.mpl. Each record describes an element starting at its point; the next record's
    ''' station and coordinates are that element's end, which is why the element loops stop at tpt -
    ''' 1 and read record i + 1 as well. Work happens in this order: station marks located in
    ''' advance, template copy, layers, alignment polyline, end labels, major and minor ticks, grid.
    ''' </summary>
    Private Sub generar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles generar.Click

        Dim regisconfig As regisconfig = New regisconfig
        Dim fz1, fz2 As String
        Dim bbb, long1, cc, cccnulo, numbase As Integer
        Dim long2 As Double

        ' calculadografpla is cleared here, so the table of station marks is rebuilt on every run.
        calculadografpla = False
        cccnulo = Len(regisconfig)
        bbb = FreeFile()
        FileOpen(bbb, direccionbase & "\dataconvert.cfg", OpenMode.Random, , , cccnulo)

        ' The stored record is read first so that any field this form does not set keeps its saved
        ' value when the record is written back.
        FileGet(bbb, regisconfig, 11)
        If Checkpkp.Checked = True Then regisconfig.ci1 = 1 Else regisconfig.ci1 = 0
        If Checkpkp2.Checked = True Then regisconfig.ci2 = 1 Else regisconfig.ci2 = 0
        If Checkpkp3.Checked = True Then regisconfig.ci3 = 1 Else regisconfig.ci3 = 0
        regisconfig.ci4 = ComboMaestras.SelectedIndex
        regisconfig.ci5 = ComboNormales.SelectedIndex
        If deci3.Checked = True Then regisconfig.ci6 = 3 Else regisconfig.ci6 = 2
        regisconfig.cd1 = Val(Texttamaño.Text)
        If mostrargrid.Checked = True Then regisconfig.ci7 = 1 Else regisconfig.ci7 = 0
        regisconfig.cd2 = comboejex.SelectedIndex
        regisconfig.cd3 = comboejey.SelectedIndex
        regisconfig.cd4 = textescala.SelectedIndex
        FilePut(bbb, regisconfig, 11)
        FileClose(bbb)

        ' These globals drive both mark passes below. Val returns 0 for text that is not a number,
        ' and a spacing of 0 ends the stepping at the first station because the repeat tests
        ' require a spacing above 0.
        If Checkpkp2.Checked = True Then dibupkp2 = True Else dibupkp2 = False
        If Checkpkp3.Checked = True Then dibupkp3 = True Else dibupkp3 = False
        distamaestras = Val(ComboMaestras.Text)
        distanormales = Val(ComboNormales.Text)

        ' These are checked before any output file is opened, so a refused run leaves an existing
        ' output file as it was.
        If Trim(nomgentot) = "" Then
            Call mensaje(frase1, "A", frase0, respuesta)
            Exit Sub
        End If
        ' A scale of 0 is refused because ESCALAR divides every coordinate by it.
        escala = Val(textescala.Text)
        If escala = 0 Then
            Call mensaje(frase2, "A", frase0, respuesta)
            Exit Sub
        End If

        'BUCLE PARA GENERAR TRAZADO EN PLANTA

        Dim mediop As regismedioplanta = New regismedioplanta
        long1 = Len(mediop)
        cc = FreeFile()
        ' Records are sized as regismedioplanta. Elements are read from record 4 on; record tpt is
        ' only read as the end point of the last element and as a grid point.
        FileOpen(cc, direccionbase & "\intermedioDXF.mpl", OpenMode.Random, , , long1)
        Try

        Dim tpt As Integer
        tpt = totmedioplandxf

        numfichdxf = FreeFile()
        ' Output mode creates the file or empties an existing file of that name.
        FileOpen(numfichdxf, nomgentot, OpenMode.Output)

        Dim nombase As String
        nombase = direccionbase & "\DXFBASE_2.dxf"
        numbase = FreeFile()
        ' DXFBASE_2.dxf is the template whose header, tables and objects are copied into the
        ' output around the generated layers and entities.
        FileOpen(numbase, nombase, OpenMode.Input)

        Dim i, ii1, a, kii As Integer
        Dim indice1, ttt3, latra, des, decnum As Integer
        Dim pkmes1, pkmes2, pkcr1, pkcr2, pkmarca0, pkmarca1 As Double
        Dim lonzom, lontramo, parame, az, azar As Double
        Dim radio0, radio1, radio2 As Double
        Dim xpun1, ypun1, xpun2, ypun2 As Double
        Dim xantorig, yantorig, xorig, yorig As Double
        Dim xsalant, ysalant, azsalant As Double
        Dim ddd, xxx1, yyy1, xce1, yce1, xce2, yce2, cce As Double
        Dim az1, ang, aza1, aza2, dist, pro, lotot As Double
        Dim xx1tex, yy1tex, xx3tex, yy3tex, xx4tex, yy4tex As Double
        Dim alfi, angrad As Single
        Dim ddpx, textkm, textm, textdec As String
        Dim RR(5, 2) As String
        Dim pp, stexto, ppp As Single
        Dim desx, desy As Integer
        Dim pp3, pp4, pkdibu12, pkdibu, qq2 As Double
        Dim radio0dibu As Boolean
        Dim jj1, kkk1, bb3, bbbb, cq1, cq3, pki1, A1 As Integer
        Dim pk7xx1, pk9xx1, pk7yy1, pk9yy1 As Double

        ' decnum is 2 or 3 and sets both the rounding of stations and the number of decimals in
        ' every station label.
        If deci2.Checked = True Then decnum = 2
        If deci3.Checked = True Then decnum = 3

        ' Column 1 holds the five layer names added to the LAYER table, column 2 the color number
        ' written for each; index order is the order the layers are written.
        RR(1, 1) = "TRAZADO"
        RR(2, 1) = "PK_SINGULARES"
        RR(3, 1) = "GRID"
        RR(4, 1) = "PK_MAESTRAS"
        RR(5, 1) = "PK_NORMALES"

        RR(1, 2) = "7"
        RR(2, 2) = "7"
        RR(3, 2) = "7"
        RR(4, 2) = "7"
        RR(5, 2) = "7"


        ' stexto is the text height typed by the user; it is written as the TEXT height and also
        ' used as a distance when offsetting labels.
        pp = Val(Texttamaño.Text)
        stexto = pp

        ' Grid spacings along x and y; Val converts the combo text and the result is stored as an
        ' Integer.
        desx = Val(comboejex.Text)
        desy = Val(comboejey.Text)

        'PARA ALINEAR PUNTOS KILOMETRICOS
        progresopun.Minimum = 0
        ' The progress bar runs up to tpt; each pass below sets its value to the current record
        ' number.
        progresopun.Maximum = tpt
        progresopun.Value = 0

        'Matriz de dibujo maestras y normales quedan alineados los puntos kilométricos
        If calculadografpla = False Then

            If dibupkp2 = True Then
                ' dibujo maestras
                FileGet(cc, mediop, 4)
                pp3 = mediop.ppk
                FileGet(cc, mediop, tpt)
                pp4 = mediop.ppk
                ' The first mark is rounded to the major spacing. With a first station of 1234.5
                ' and spacing 100, Int gives 1234 and the floor gives 1200; a first station of 60
                ' becomes 100; a first station of 0 stays 0. The minor-spacing block only raises
                ' nonzero values below distanormales and otherwise floors to the major spacing
                ' again, so with the listed spacings it leaves a major multiple unchanged.
                pkdibu12 = Int(pp3)

                If dibupkp2 = True Then
                    If pkdibu12 < distamaestras And pkdibu12 <> 0 Then pkdibu12 = distamaestras
                    If pkdibu12 > distamaestras Then pkdibu12 = Int(pkdibu12 / distamaestras) * distamaestras
                End If

                If dibupkp3 = True Then
                    If pkdibu12 < distanormales And pkdibu12 <> 0 Then pkdibu12 = distanormales
                    If pkdibu12 > distanormales Then pkdibu12 = Int(pkdibu12 / distamaestras) * distamaestras
                End If
                pkdibu = pkdibu12
                indice1 = 0
' Each pass scans every element for the one that strictly contains pkdibu, evaluates the point
' there and appends a row to matdibupla; the label is re-entered once per station, so the work
' grows with marks times elements. A station equal to an element's start or end satisfies neither
' strict test and gets no row.
buspk_esp:
                For ii1 = 4 To tpt - 1
                    FileGet(cc, mediop, ii1)
                    ttt3 = mediop.ptipo
                    pkmes1 = mediop.ppk
                    xx1 = mediop.pxx
                    yy1 = mediop.pyy
                    az = mediop.paz
                    radio1 = mediop.pradio
                    lonzom = mediop.plongi
                    parame = mediop.pparam
                    FileGet(cc, mediop, ii1 + 1)
                    pkmes2 = mediop.ppk
                    xx2 = mediop.pxx
                    yy2 = mediop.pyy
                    ' Only the start station is rounded, to 6 decimals, before the containment
                    ' test.
                    pkmes1 = Math.Round(pkmes1, 6)

                    If pkmes1 < pkdibu And pkdibu < pkmes2 Then
                        ' For a straight, analiza_recta walks longitraz = pkdibu - pkmes1 from the
                        ' element start along az and returns xsal, ysal and azsal. With a start at
                        ' 1180 and pkdibu 1200 it walks 20 units. Zero-length elements are skipped
                        ' through excp.
                        If ttt3 = 1 Then
                            If lonzom = 0 Then GoTo excp
                            pktraz = pkmes1
                            xtraz = xx1
                            ytraz = yy1
                            aztraz = az
                            lontramo = lonzom
                            radiotraz = radio1
                            xantorig = xx1
                            yantorig = yy1
                            xorig = xx1
                            yorig = yy1
                            longitraz = pkdibu - pkmes1
                            Call analiza_recta()
                            xsalant = xsal
                            ysalant = ysal
                            azsalant = azsal
                            trazoant = "recta"
                            indice1 = indice1 + 1
                            matdibuplatip(indice1) = 1
                            matdibupla(indice1, 0) = pkdibu
                            matdibupla(indice1, 1) = xsalant
                            matdibupla(indice1, 2) = ysal
                            matdibupla(indice1, 3) = azsal
                        End If

                        ' Same as the straight case, with analiza_circulo following the arc of
                        ' radius radio1 from the element start.
                        If ttt3 = 2 Then
                            If lonzom = 0 Then GoTo excp
                            pktraz = pkmes1
                            xtraz = xx1
                            ytraz = yy1
                            aztraz = az
                            lontramo = lonzom
                            radiotraz = radio1
                            xantorig = xx1
                            yantorig = yy1
                            xorig = xx1
                            yorig = yy1
                            longitraz = pkdibu - pkmes1
                            Call analiza_circulo()
                            xsalant = xsal
                            ysalant = ysal
                            azsalant = azsal
                            trazoant = "arco"
                            indice1 = indice1 + 1
                            matdibuplatip(indice1) = 2
                            matdibupla(indice1, 0) = pkdibu
                            matdibupla(indice1, 1) = xsalant
                            matdibupla(indice1, 2) = ysal
                            matdibupla(indice1, 3) = azsal
                        End If

                        ' analiza_rep_clotoide needs the neighbouring elements: the type, radius
                        ' and parameter of the previous record and the station, coordinates,
                        ' azimuth, radius and parameter of the next one, read from records ii1 - 1
                        ' and ii1 + 1.
                        If ttt3 = 3 Then
                            If lonzom = 0 Then GoTo excp
                            pktraz = pkmes1
                            xtraz = xx1
                            ytraz = yy1
                            aztraz = az
                            lontramo = lonzom
                            radiotraz = radio1
                            paramtraz = parame
                            xantorig = xx1
                            yantorig = yy1
                            If ii1 > 4 Then
                                FileGet(cc, mediop, ii1 - 1)
                                radioanttraz = mediop.pradio
                                paramanttraz = mediop.pparam
                                If mediop.ptipo = 1 Then trazoant = "recta"
                                If mediop.ptipo = 2 Then trazoant = "arco"
                                If mediop.ptipo = 3 Then trazoant = "clotoide"
                            End If
                            FileGet(cc, mediop, ii1 + 1)
                            pkpostraz = mediop.ppk
                            radiopostraz = mediop.pradio
                            parampostraz = mediop.pparam
                            xpostraz = mediop.pxx
                            ypostraz = mediop.pyy
                            azpostraz = mediop.paz
                            ' The last element has no following element record, so the following
                            ' element is set from the previous one: after a straight it is an arc
                            ' with this element's own radius, after an arc it is a straight with
                            ' radius 0.
                            If ii1 <> tpt - 1 Then
                                If mediop.ptipo = 1 Then trazopos = "recta"
                                If mediop.ptipo = 2 Then trazopos = "arco"
                                If mediop.ptipo = 3 Then trazopos = "clotoide"
                            Else
                                If trazoant = "recta" Then
                                    trazopos = "arco"
                                    radiopostraz = radiotraz
                                    parampostraz = 0
                                End If
                                If trazoant = "arco" Then
                                    trazopos = "recta"
                                    radiopostraz = 0
                                    parampostraz = 0
                                End If
                            End If
                            xorig = xx1
                            yorig = yy1
                            longitraz = pkdibu - pkmes1
                            aztraz = az
                            radiotraz = radio1
                            paramtraz = parame
                            Call analiza_rep_clotoide()
                            xsalant = xsal
                            ysalant = ysal
                            azsalant = azsal
                            trazoant = "clotoide"
                            indice1 = indice1 + 1
                            matdibuplatip(indice1) = 3
                            matdibupla(indice1, 0) = pkdibu
                            matdibupla(indice1, 1) = xsalant
                            matdibupla(indice1, 2) = ysal
                            matdibupla(indice1, 3) = azsal
                        End If
                    End If
excp:
                Next
                ' fin localizacion maestras y normales

                If dibupkp2 = True And dibupkp3 = True Then
                    pkdibu = pkdibu + distanormales
                    If pkdibu < pp4 And distanormales > 0 Then
                        GoTo buspk_esp
                    End If
                End If

                If dibupkp2 = True And dibupkp3 = False Then
                    pkdibu = pkdibu + distamaestras
                    If pkdibu < pp4 And distamaestras > 0 Then
                        GoTo buspk_esp
                    End If
                End If

            End If

            calculadografpla = True

        End If ' fin calculadografpla

        ' Handles restart at 400 for each generation; the five layers take 401 to 405.
        incremento = 400

        ' The template is read as group-code and value pairs, two lines per turn, so its lines
        ' must stay aligned in pairs. Every pair is copied to the output unless it has already
        ' been written by a branch that jumps to ESC2.
        Do
            fz1 = LineInput(numbase)
            fz2 = LineInput(numbase)

            ' Inside a TABLE, the next pair names the table. Every table is copied unchanged
            ' except LAYER; the other names listed go to ESC1, which is also where an unlisted
            ' name ends up.
            If Trim(fz1) = "0" And Trim(fz2) = "TABLE" Then
                PrintLine(numfichdxf, fz1)
                PrintLine(numfichdxf, fz2)
                fz1 = LineInput(numbase)
                fz2 = LineInput(numbase)

                If Trim(fz1) = "2" And Trim(fz2) = "VPORT" Then GoTo ESC1
                If Trim(fz1) = "2" And Trim(fz2) = "LTYPE" Then GoTo ESC1

                ' After the LAYER pair, exactly 36 template lines are copied verbatim before the
                ' five extra layer records are inserted, so this count is tied to the content of
                ' DXFBASE_2.dxf. Each record gets a handle from incremento, the name and color
                ' from RR, flags 0, linetype Continuous, lineweight -3 and the fixed references
                ' 4AB, 2 and F written as they stand.
                If Trim(fz1) = "2" And Trim(fz2) = "LAYER" Then
                    PrintLine(numfichdxf, fz1)
                    PrintLine(numfichdxf, fz2)
                    For i = 1 To 36
                        fz1 = LineInput(numbase)
                        PrintLine(numfichdxf, fz1)
                    Next
                    For kii = 1 To 5
                        incremento = incremento + 1
                        linea = 0
                        PrintLine(numfichdxf, linea)
                        linea = "LAYER"
                        PrintLine(numfichdxf, linea)
                        linea = 5
                        PrintLine(numfichdxf, linea)
                        linea = Str$(incremento)
                        PrintLine(numfichdxf, linea)
                        linea = 102
                        PrintLine(numfichdxf, linea)

                        linea = "{ACAD_XDICTIONARY"
                        PrintLine(numfichdxf, linea)
                        linea = 360
                        PrintLine(numfichdxf, linea)
                        linea = "4AB"
                        PrintLine(numfichdxf, linea)
                        linea = 102
                        PrintLine(numfichdxf, linea)
                        linea = "}"
                        PrintLine(numfichdxf, linea)
                        linea = 330
                        PrintLine(numfichdxf, linea)
                        linea = "2"
                        PrintLine(numfichdxf, linea)
                        linea = 100
                        PrintLine(numfichdxf, linea)
                        linea = "AcDbSymbolTableRecord"
                        PrintLine(numfichdxf, linea)
                        linea = 100
                        PrintLine(numfichdxf, linea)
                        linea = "AcDbLayerTableRecord"
                        PrintLine(numfichdxf, linea)
                        linea = 2
                        PrintLine(numfichdxf, linea)
                        linea = RR(kii, 1)
                        PrintLine(numfichdxf, linea)
                        linea = 70
                        PrintLine(numfichdxf, linea)
                        linea = "0"
                        PrintLine(numfichdxf, linea)
                        linea = 62
                        PrintLine(numfichdxf, linea)
                        linea = RR(kii, 2)
                        PrintLine(numfichdxf, linea)
                        linea = 6
                        PrintLine(numfichdxf, linea)
                        linea = "Continuous"
                        PrintLine(numfichdxf, linea)
                        linea = 370
                        PrintLine(numfichdxf, linea)
                        linea = "-3"
                        PrintLine(numfichdxf, linea)
                        linea = 390
                        PrintLine(numfichdxf, linea)
                        linea = "F"
                        PrintLine(numfichdxf, linea)
                    Next

                    ' The LAYER pair and all inserted lines are already written, so the generic
                    ' copy at ESC1 is skipped.
                    GoTo ESC2
                End If

                If Trim(fz1) = "2" And Trim(fz2) = "STYLE" Then GoTo ESC1
                If Trim(fz1) = "2" And Trim(fz2) = "VIEW" Then GoTo ESC1
                If Trim(fz1) = "2" And Trim(fz2) = "APPID" Then GoTo ESC1
                If Trim(fz1) = "2" And Trim(fz2) = "DIMSTYLE" Then GoTo ESC1
                If Trim(fz1) = "2" And Trim(fz2) = "BLOCK_RECORD" Then GoTo ESC1
                If Trim(fz1) = "2" And Trim(fz2) = "BLOCKS" Then GoTo ESC1
            End If

            ' The section header is copied and all generated entities are written right after it,
            ' ahead of any entities the template itself holds.
            If Trim(fz1) = "2" And Trim(fz2) = "ENTITIES" Then

                PrintLine(numfichdxf, fz1)
                PrintLine(numfichdxf, fz2)

                'Contador del número de vertices que lleva la polilinea 2D

                cuenta = 1
                des = 0
                ' This count must equal the vertices written by the next loop, because it goes
                ' into the LWPOLYLINE header: 1 for the starting point, 1 per straight or arc,
                ' latra per clothoid and none for zero-length elements. A straight, a 57.8-long
                ' clothoid and an arc give 1 + 1 + 57 + 1 = 60.
                For i = 4 To tpt - 1
                    progresopun.Value = i
                    FileGet(cc, mediop, i)
                    ttt3 = mediop.ptipo
                    lonzom = mediop.plongi
                    If lonzom = 0 Then ttt3 = 0
                    If ttt3 = 1 Then cuenta = cuenta + 1
                    If ttt3 = 2 Then cuenta = cuenta + 1
                    If ttt3 = 3 Then
                        If lonzom <= 1 Then
                            latra = 1
                        Else
                            latra = Math.Truncate(lonzom)
                        End If
                        cuenta = cuenta + latra
                    End If
                Next
                cap = "TRAZADO"
                ' The polyline header, carrying cuenta, must be written before any vertex.
                Call INICIO_POLILINEA_2D()

                ' GENERACION TRAZADO EN 2 DIMENSIONES --------

                For i = 4 To tpt - 1
                    progresopun.Value = i
                    FileGet(cc, mediop, i)
                    ttt3 = mediop.ptipo
                    pkcr1 = mediop.ppk
                    xpun1 = mediop.pxx
                    ypun1 = mediop.pyy
                    az = mediop.paz
                    radio1 = mediop.pradio
                    lonzom = mediop.plongi
                    parame = mediop.pparam
                    FileGet(cc, mediop, i + 1)
                    pkcr2 = mediop.ppk
                    xpun2 = mediop.pxx
                    ypun2 = mediop.pyy
                    azar = mediop.paz
                    radio2 = mediop.pradio
                    'Redondeo a 2 o 3 decimales
                    If decnum = 2 Then
                        pkcr1 = Math.Round(pkcr1, 2)
                    Else
                        pkcr1 = Math.Round(pkcr1, 3)
                    End If
                    If decnum = 2 Then
                        pkcr2 = Math.Round(pkcr2, 2)
                    Else
                        pkcr2 = Math.Round(pkcr2, 3)
                    End If
                    ' The first element also writes its starting point, the polyline's first
                    ' vertex.
                    If i = 4 Then
                        xx1e = xpun1
                        yy1e = ypun1
                        zz1e = 0
                        Call ESCALAR()
                        cap = "TRAZADO"
                        colocap = 92
                        Call RUT_VERTICE_2D()
                    End If

                    ' A straight needs only its end point, since its start is the vertex already
                    ' written.
                    If ttt3 = 1 Then

                        If lonzom = 0 Then
                            GoTo excp2
                        End If
                        xx1e = xpun2
                        yy1e = ypun2
                        zz1e = 0
                        Call ESCALAR()
                        cap = "TRAZADO"
                        colocap = 92
                        Call RUT_VERTICE_2D()
                    End If

                    If ttt3 = 2 Then

                        If lonzom = 0 Then
                            GoTo excp2
                        End If
                        ' An arc is written as a bulge on the segment to its end point. ddd is the
                        ' chord, (xce2, yce2) its midpoint, (xce1, yce1) the arc point at half the
                        ' length, cce the distance between them (the sagitta), and factor = 2 *
                        ' cce / ddd is the bulge. Chord 100 with sagitta 5 gives 0.1; a half
                        ' circle gives 1.
                        ddd = Math.Sqrt((xpun2 - xpun1) ^ 2 + (ypun2 - ypun1) ^ 2)
                        xxx1 = xpun2 - xpun1
                        yyy1 = ypun2 - ypun1
                        xce2 = xpun1 + xxx1 / 2
                        yce2 = ypun1 + yyy1 / 2
                        pktraz = pkcr1
                        xtraz = xpun1
                        ytraz = ypun1
                        aztraz = az
                        longitraz = lonzom / 2
                        radiotraz = radio1
                        Call analiza_circulo()
                        xce1 = xsal
                        yce1 = ysal
                        cce = Math.Sqrt((xce1 - xce2) ^ 2 + (yce1 - yce2) ^ 2)
                        ' A zero chord is replaced by a tiny one so the division cannot fail.
                        If ddd = 0 Then
                            ddd = 0.0000000000001
                        End If
                        factor = 2 * (cce / ddd)
                        ' A positive radius negates the bulge, which makes the arc clockwise from
                        ' start to end. The bulge is written after the previous vertex, so it
                        ' applies to the segment from that vertex to this arc's end.
                        If radio1 > 0 Then factor = -factor
                        Call RUT_FACTOR_ARC_2D()
                        xx1e = xpun2
                        yy1e = ypun2
                        zz1e = 0
                        Call ESCALAR()

                        cap = "TRAZADO"
                        colocap = 92
                        Call RUT_VERTICE_2D()
                    End If

                    If ttt3 = 3 Then
                        If lonzom = 0 Then
                            GoTo excp2
                        End If
                        ' The clothoid gathers its neighbours as in the advance pass: previous
                        ' type, radius and parameter from record i - 1, next station, coordinates,
                        ' azimuth, radius and parameter from record i + 1.
                        pktraz = pkcr1
                        xtraz = xpun1
                        ytraz = ypun1
                        aztraz = az
                        lontramo = lonzom
                        radiotraz = radio1
                        paramtraz = parame

                        If i > 4 Then
                            FileGet(cc, mediop, i - 1)
                            radioanttraz = mediop.pradio
                            paramanttraz = mediop.pparam
                            If mediop.ptipo = 1 Then trazoant = "recta"
                            If mediop.ptipo = 2 Then trazoant = "arco"
                            If mediop.ptipo = 3 Then trazoant = "clotoide"
                        End If
                        FileGet(cc, mediop, i + 1)
                        pkpostraz = mediop.ppk
                        radiopostraz = mediop.pradio
                        parampostraz = mediop.pparam
                        xpostraz = mediop.pxx
                        ypostraz = mediop.pyy
                        azpostraz = mediop.paz

                        If i <> tpt - 1 Then
                            If mediop.ptipo = 1 Then trazopos = "recta"
                            If mediop.ptipo = 2 Then trazopos = "arco"
                            If mediop.ptipo = 3 Then trazopos = "clotoide"
                        Else
                            If trazoant = "recta" Then
                                trazopos = "arco"
                                radiopostraz = radiotraz
                                parampostraz = 0
                            End If
                            If trazoant = "arco" Then
                                trazopos = "recta"
                                radiopostraz = radiotraz
                                parampostraz = 0
                            End If
                        End If

                        ' When the previous radius equals this clothoid's radius and the next
                        ' radius has the opposite sign, the next element is treated as a straight.
                        If radioanttraz = radiotraz And (radioanttraz < 0 And radiopostraz > 0 Or radioanttraz > 0 And radiopostraz < 0) Then trazopos = "recta"

                        ' The clothoid becomes latra chords of equal length lotot: length 57.8
                        ' gives 57 chords of about 1.014, and length 0.6 gives one chord of 0.6.
                        ' Each point is evaluated at lotot * a from the element start, so the last
                        ' one lands at the element's end.
                        If lontramo <= 1 Then
                            latra = 1
                        Else
                            latra = Math.Truncate(lontramo)
                        End If

                        ' Generar los puntos del trazado

                        lotot = lontramo / latra
                        aztraz = az
                        radiotraz = radio1
                        paramtraz = parame
                        For a = 1 To latra
                            longitraz = lotot * a
                            Call analiza_rep_clotoide()
                            xx1e = xsal
                            yy1e = ysal
                            zz1e = 0
                            Call ESCALAR()
                            cap = "TRAZADO"
                            colocap = 92
                            Call RUT_VERTICE_2D()

                        Next
                    End If
excp2:
                Next
                ' FIN DE GENERACION TRAZADO EN 2 DIMENSIONES --------

                'Replanteo de marcas
                ' En Punto kilometrico
                If Checkpkp.Checked = True Then

                    ' Each element gets a label and tick at its end station; the first element
                    ' also gets one at its start, so every element boundary carries one. These are
                    ' written to PK_SINGULARES.
                    For i = 4 To tpt - 1
                        progresopun.Value = i

                        If i > 4 Then
                            FileGet(cc, mediop, i - 1)
                            radio0 = mediop.pradio
                        End If
                        FileGet(cc, mediop, i)
                        ttt3 = mediop.ptipo
                        pkmarca0 = mediop.ppk
                        xpun1 = mediop.pxx
                        ypun1 = mediop.pyy
                        az = mediop.paz
                        radio1 = mediop.pradio
                        lonzom = mediop.plongi
                        parame = mediop.pparam
                        FileGet(cc, mediop, i + 1) 'Buscar siguiente punto
                        pkmarca1 = mediop.ppk
                        xpun2 = mediop.pxx
                        ypun2 = mediop.pyy
                        azar = mediop.paz
                        radio2 = mediop.pradio
                        ' Stations become labels such as 12+345.678: with 3 decimals, 12345.678
                        ' formats as "12345.678", splits into "12345" and ".678", and the metres
                        ' part becomes "12+345". A station of 45.5 with 2 decimals gives
                        ' "0+045.50". The split counts characters from the end, so it does not
                        ' depend on which decimal separator Format uses.
                        If decnum = 2 Then
                            texto = Format(pkmarca0, "0.00")
                        Else
                            texto = Format(pkmarca0, "0.000")
                        End If

                        ' Separar en Kilometros y Metros
                        ddpx = texto

                        'Detectar si la longitud es entre 0 y 999 kms.
                        textkm = ""
                        If decnum = 2 Then
                            textm = Mid(ddpx, 1, Len(ddpx) - 3)
                            textdec = Mid(ddpx, Len(ddpx) - 2, 3)
                        Else
                            textm = Mid(ddpx, 1, Len(ddpx) - 4)
                            textdec = Mid(ddpx, Len(ddpx) - 3, 4)
                        End If

                        'Si es mayor de mil metros
                        If Len(textm) > 3 Then textkm = Mid(textm, 1, Len(textm) - 3) & "+" & Mid(textm, Len(textm) - 2, 3)
                        'Si es menor de mil metros
                        If Len(textm) = 3 Then textkm = "0+" & textm
                        If Len(textm) = 2 Then textkm = "0+0" & textm
                        If Len(textm) = 1 Then textkm = "0+00" & textm

                        ' A leading space is added before the label.
                        ddpx = textkm & textdec
                        texto = " " & ddpx

                        ' long2 is the label length in characters plus one; it sizes the extra
                        ' offset used when the label sits on the left of the alignment.
                        long2 = Len(texto) + 1


                        ' At the first element the label rotation is derived from az. Azimuths are
                        ' in gon, 400 per turn: az * 0.9 gives degrees from north, clockwise.
                        ' angrad is (90 - alfi) folded into 0 to 360, the angle from the x axis,
                        ' and subtracting 90 turns the text across the alignment. az = 50 gives 45
                        ' degrees, angrad 45 and rotation -45.
                        If i = 4 Then

                            alfi = az * 0.9
                            If alfi = 0 Or alfi = 360 Then angrad = 90
                            If alfi = 90 Then angrad = 0
                            If alfi = 180 Then angrad = 270
                            If alfi = 270 Then angrad = 180
                            If alfi > 0 And alfi < 90 Then angrad = 90 - alfi
                            If alfi > 90 And alfi < 180 Then angrad = 360 - (alfi - 90)
                            If alfi > 180 And alfi < 270 Then angrad = 270 - (alfi - 180)
                            If alfi > 270 And alfi < 360 Then angrad = 180 - (alfi - 270)
                            alfi = angrad - 90

                            If decnum = 2 Then
                                texto = Format(pkmarca0, "0.00")
                            Else
                                texto = Format(pkmarca0, "0.000")
                            End If

                            'Detectar si la longitud es entre 0 y 999 kms.
                            ddpx = texto
                            textkm = ""
                            If decnum = 2 Then
                                textm = Mid(ddpx, 1, Len(ddpx) - 3)
                                textdec = Mid(ddpx, Len(ddpx) - 2, 3)
                            Else
                                textm = Mid(ddpx, 1, Len(ddpx) - 4)
                                textdec = Mid(ddpx, Len(ddpx) - 3, 4)
                            End If

                            'Si es mayor de mil metros
                            If Len(textm) > 3 Then textkm = Mid(textm, 1, Len(textm) - 3) & "+" & Mid(textm, Len(textm) - 2, 3)
                            'Si es menor de mil metros
                            If Len(textm) = 3 Then textkm = "0+" & textm
                            If Len(textm) = 2 Then textkm = "0+0" & textm
                            If Len(textm) = 1 Then textkm = "0+00" & textm

                            ddpx = textkm & textdec
                            texto = " " & ddpx

                            long2 = Len(texto) + 1
                            ' At a straight start the radius of the next element is taken, so the
                            ' label side follows the curve that comes next.
                            If radio1 = 0 Then radio1 = radio2
                            ' Stepping back half a text height along the reversed azimuth centres
                            ' the label on the tick line.
                            az1 = az + 200
                            If az1 > 400 Then az1 = az1 - 400

                            xtraz = xpun1
                            ytraz = ypun1
                            aztraz = az1
                            longitraz = stexto / 2
                            Call analiza_recta()
                            xx1tex = xsal
                            yy1tex = ysal

                            ' The sign of the radius picks the side. For radius 0 or above the
                            ' label goes 33.5 to the right (az + 100). Otherwise it goes left by
                            ' 33.5 plus long2 * pro, where pro is about 0.75 of the text height
                            ' per character, so that the text, which runs away from its insertion
                            ' point, ends near the tick. Height 1.4 and " 1+200.000" give 33.5 +
                            ' 11 * 1.05 = 45.05.
                            dist = 33.5
                            If radio1 >= 0 Then
                                az1 = az + 100
                                If az1 > 400 Then az1 = az1 - 400
                                xtraz = xx1tex
                                ytraz = yy1tex
                                aztraz = az1
                                longitraz = dist
                            Else
                                pro = stexto / 1.3333333
                                ang = az - 100
                                If ang < 0 Then ang = ang + 400
                                xtraz = xx1tex
                                ytraz = yy1tex
                                aztraz = ang
                                longitraz = (dist + long2 * pro)
                            End If
                            Call analiza_recta()
                            xx1tex = xsal
                            yy1tex = ysal

                            'Colocación del texto  
                            xx1e = xx1tex
                            yy1e = yy1tex
                            zz1e = 0
                            Call ESCALAR()
                            cap = "PK_SINGULARES"
                            incli = alfi
                            s = stexto
                            Call RUTINA_TEXTO()

                            'Colocación del símbolo 
                            aza1 = az + 100
                            If aza1 >= 400 Then aza1 = aza1 - 400


                            aza2 = az - 100
                            If aza2 < 0 Then aza2 = aza2 + 400
                            If radio1 >= 0 Then
                                xtraz = xpun1
                                ytraz = ypun1
                                aztraz = aza1
                                longitraz = 33.5
                                Call analiza_recta()
                                xx3tex = xsal
                                yy3tex = ysal
                                xtraz = xpun1
                                ytraz = ypun1
                                aztraz = aza2
                                longitraz = 3.5
                                Call analiza_recta()
                                xx4tex = xsal
                                yy4tex = ysal
                            Else
                                xtraz = xpun1
                                ytraz = ypun1
                                aztraz = aza1
                                longitraz = 3.5
                                Call analiza_recta()
                                xx3tex = xsal
                                yy3tex = ysal

                                xtraz = xpun1
                                ytraz = ypun1
                                aztraz = aza2
                                longitraz = 33.5
                                Call analiza_recta()
                                xx4tex = xsal
                                yy4tex = ysal
                            End If

                            ' ESCALAR is called after each endpoint is set; each call rescales
                            ' both points from the e fields, so the second call leaves the first
                            ' point unchanged.
                            xx1e = xx3tex
                            yy1e = yy3tex
                            zz1e = 0
                            Call ESCALAR()
                            xx2e = xx4tex
                            yy2e = yy4tex
                            zz1e = 0
                            Call ESCALAR()
                            cap = "PK_SINGULARES"
                            Call RUT_RECTA()

                        End If

                        ' On the last element a straight takes the previous element's radius for
                        ' the side of its end label.
                        If i = tpt - 1 And radio1 = 0 Then radio1 = radio0
                        alfi = azar * 0.9
                        If alfi = 0 Or alfi = 360 Then angrad = 90
                        If alfi = 90 Then angrad = 0
                        If alfi = 180 Then angrad = 270
                        If alfi = 270 Then angrad = 180
                        If alfi > 0 And alfi < 90 Then angrad = 90 - alfi
                        If alfi > 90 And alfi < 180 Then angrad = 360 - (alfi - 90)
                        If alfi > 180 And alfi < 270 Then angrad = 270 - (alfi - 180)
                        If alfi > 270 And alfi < 360 Then angrad = 180 - (alfi - 270)
                        alfi = angrad - 90
                        ' Elements shorter than 0.01 get no end label.
                        If lonzom < 0.01 Then GoTo salta
                        If decnum = 2 Then
                            texto = Format(pkmarca1, "0.00")
                        Else
                            texto = Format(pkmarca1, "0.000")
                        End If

                        'Detectar si la longitud es entre 0 y 999 kms.
                        ddpx = texto
                        textkm = ""
                        If decnum = 2 Then
                            textm = Mid(ddpx, 1, Len(ddpx) - 3)
                            textdec = Mid(ddpx, Len(ddpx) - 2, 3)
                        Else
                            textm = Mid(ddpx, 1, Len(ddpx) - 4)
                            textdec = Mid(ddpx, Len(ddpx) - 3, 4)
                        End If

                        'Si es mayor de mil metros
                        If Len(textm) > 3 Then textkm = Mid(textm, 1, Len(textm) - 3) & "+" & Mid(textm, Len(textm) - 2, 3)
                        'Si es menor de mil metros
                        If Len(textm) = 3 Then textkm = "0+" & textm
                        If Len(textm) = 2 Then textkm = "0+0" & textm
                        If Len(textm) = 1 Then textkm = "0+00" & textm

                        ddpx = textkm & textdec
                        texto = " " & ddpx
                        long2 = Len(texto) + 1
                        ' A zero radius at the end point takes the element's own radius, so the
                        ' label stays on that curve's side.
                        If radio2 = 0 Then radio2 = radio1
                        az1 = azar + 200
                        If az1 > 400 Then az1 = az1 - 400

                        xtraz = xpun2
                        ytraz = ypun2
                        aztraz = az1
                        longitraz = stexto / 2
                        Call analiza_recta()
                        xx1tex = xsal
                        yy1tex = ysal

                        dist = 33.5
                        If radio2 >= 0 Then
                            az1 = azar + 100
                            If az1 > 400 Then az1 = az1 - 400
                            xtraz = xx1tex
                            ytraz = yy1tex
                            aztraz = az1
                            longitraz = dist
                        Else
                            pro = stexto / 1.3333333
                            ang = azar - 100
                            If ang < 0 Then ang = ang + 400
                            xtraz = xx1tex
                            ytraz = yy1tex
                            aztraz = ang
                            longitraz = (dist + long2 * pro)
                        End If
                        Call analiza_recta()
                        xx1tex = xsal
                        yy1tex = ysal

                        'Colocación del texto 
                        xx1e = xx1tex
                        yy1e = yy1tex
                        zz1e = 0
                        Call ESCALAR()
                        cap = "PK_SINGULARES"
                        incli = alfi
                        s = stexto
                        Call RUTINA_TEXTO()

                        'Colocación del símbolo 
                        aza1 = azar + 100
                        If aza1 >= 400 Then aza1 = aza1 - 400


                        aza2 = azar - 100
                        If aza2 < 0 Then aza2 = aza2 + 400
                        If radio2 >= 0 Then
                            xtraz = xpun2
                            ytraz = ypun2
                            aztraz = aza1
                            longitraz = 33.5
                            Call analiza_recta()
                            xx3tex = xsal
                            yy3tex = ysal
                            xtraz = xpun2
                            ytraz = ypun2
                            aztraz = aza2
                            longitraz = 3.5
                            Call analiza_recta()
                            xx4tex = xsal
                            yy4tex = ysal
                        Else
                            xtraz = xpun2
                            ytraz = ypun2
                            aztraz = aza1
                            longitraz = 3.5
                            Call analiza_recta()
                            xx3tex = xsal
                            yy3tex = ysal
                            xtraz = xpun2
                            ytraz = ypun2
                            aztraz = aza2
                            longitraz = 33.5
                            Call analiza_recta()
                            xx4tex = xsal
                            yy4tex = ysal
                        End If
                        xx1e = xx3tex
                        yy1e = yy3tex
                        zz1e = 0
                        Call ESCALAR()
                        xx2e = xx4tex
                        yy2e = yy4tex
                        zz1e = 0
                        Call ESCALAR()
                        cap = "PK_SINGULARES"
                        Call RUT_RECTA()
salta:
                    Next
                End If

                ' Replanteo maestras y normales
                If dibupkp2 = True Then

                    ' The starting station is computed exactly as in the advance pass. The same
                    ' start and the same steps give the same values, so each station can be
                    ' matched to its row in matdibupla by plain equality.
                    radio0dibu = False

                    ' dibujo maestras
                    FileGet(cc, mediop, 4)
                    pp3 = mediop.ppk
                    FileGet(cc, mediop, tpt)
                    pp4 = mediop.ppk

                    pkdibu12 = Int(pp3)

                    If dibupkp2 = True Then
                        If pkdibu12 < distamaestras And pkdibu12 <> 0 Then pkdibu12 = distamaestras
                        If pkdibu12 > distamaestras Then pkdibu12 = Int(pkdibu12 / distamaestras) * distamaestras
                    End If
                    If dibupkp3 = True Then
                        If pkdibu12 < distanormales And pkdibu12 <> 0 Then pkdibu12 = distanormales
                        If pkdibu12 > distanormales Then pkdibu12 = Int(pkdibu12 / distamaestras) * distamaestras
                    End If
                    pkdibu = pkdibu12


                    ' bucle total para dibujar puntos de maestras y normales en el grid dibujado
busppk2:
                    ' Linear search of the table; a station with no row, such as one lying exactly
                    ' on an element boundary, gets no tick and goes to conti.
                    For ii1 = 1 To indice1
                        If pkdibu = matdibupla(ii1, 0) Then
                            ttt3 = matdibuplatip(ii1)
                            xsalant = matdibupla(ii1, 1)
                            ysalant = matdibupla(ii1, 2)
                            azsalant = matdibupla(ii1, 3)
                            GoTo salalbusc2
                        End If
                    Next

                    GoTo conti

salalbusc2:
                    ' A station is major when it is a multiple of distamaestras. With spacing 100,
                    ' 1200 gives qq2 = 1200 and is major, while 1220 gives a remainder of 20 and
                    ' is minor.
                    qq2 = Int(pkdibu / distamaestras) * distamaestras
                    If pkdibu - qq2 = 0 Then
                        radio0dibu = True
                    Else
                        radio0dibu = False
                    End If
                    'MAESTROS y NORMALES
                    If radio0dibu = True Then

                        ' Only major stations get a label, always on the left of the alignment,
                        ' 18.5 plus the text length away, rotated across the alignment as for the
                        ' end labels.
                        alfi = azsalant * 0.9

                        If alfi = 0 Or alfi = 360 Then angrad = 90
                        If alfi = 90 Then angrad = 0
                        If alfi = 180 Then angrad = 270
                        If alfi = 270 Then angrad = 180

                        If alfi > 0 And alfi < 90 Then angrad = 90 - alfi
                        If alfi > 90 And alfi < 180 Then angrad = 360 - (alfi - 90)
                        If alfi > 180 And alfi < 270 Then angrad = 270 - (alfi - 180)
                        If alfi > 270 And alfi < 360 Then angrad = 180 - (alfi - 270)

                        alfi = angrad - 90

                        If decnum = 2 Then
                            texto = Format(pkdibu, "0.00")
                        Else
                            texto = Format(pkdibu, "0.000")
                        End If

                        'Detectar si la longitud es entre 0 y 999 kms.
                        ddpx = texto
                        textkm = ""
                        If decnum = 2 Then
                            textm = Mid(ddpx, 1, Len(ddpx) - 3)
                            textdec = Mid(ddpx, Len(ddpx) - 2, 3)
                        Else
                            textm = Mid(ddpx, 1, Len(ddpx) - 4)
                            textdec = Mid(ddpx, Len(ddpx) - 3, 4)
                        End If
                        'Si es mayor de mil metros
                        If Len(textm) > 3 Then textkm = Mid(textm, 1, Len(textm) - 3) & "+" & Mid(textm, Len(textm) - 2, 3)
                        'Si es menor de mil metros
                        If Len(textm) = 3 Then textkm = "0+" & textm
                        If Len(textm) = 2 Then textkm = "0+0" & textm
                        If Len(textm) = 1 Then textkm = "0+00" & textm

                        ddpx = textkm & textdec
                        texto = " " & ddpx

                        long2 = Len(texto) + 1
                        az1 = azsalant + 200
                        If az1 > 400 Then az1 = az1 - 400

                        xtraz = xsalant
                        ytraz = ysalant
                        aztraz = az1
                        longitraz = stexto / 2

                        Call analiza_recta()
                        xx1tex = xsal
                        yy1tex = ysal

                        dist = 18.5
                        pro = stexto / 1.3333333
                        ang = azsalant - 100
                        If ang < 0 Then ang = ang + 400
                        xtraz = xx1tex
                        ytraz = yy1tex
                        aztraz = ang
                        longitraz = (dist + long2 * pro)
                        Call analiza_recta()
                        xx1tex = xsal
                        yy1tex = ysal

                        'Colocación del texto 
                        xx1e = xx1tex
                        yy1e = yy1tex
                        zz1e = 0
                        Call ESCALAR()
                        cap = "PK_MAESTRAS"
                        incli = alfi
                        s = stexto
                        Call RUTINA_TEXTO()

                    End If

                    'Colocación del símbolo MAESTRAS y NORMALES
                    aza1 = azsalant + 100
                    If aza1 >= 400 Then aza1 = aza1 - 400
                    aza2 = azsalant - 100
                    If aza2 < 0 Then aza2 = aza2 + 400

                    xtraz = xsalant
                    ytraz = ysalant
                    aztraz = aza1
                    If radio0dibu = True Then
                        longitraz = 3.5
                    Else
                        longitraz = 1.5
                    End If
                    Call analiza_recta()
                    xx3tex = xsal
                    yy3tex = ysal
                    xtraz = xsalant
                    ytraz = ysalant
                    aztraz = aza2
                    If radio0dibu = True Then
                        longitraz = 18.5
                    Else
                        longitraz = 1.5
                    End If
                    Call analiza_recta()
                    xx4tex = xsal
                    yy4tex = ysal
                    xx1e = xx3tex
                    yy1e = yy3tex
                    zz1e = 0
                    Call ESCALAR()
                    xx2e = xx4tex
                    yy2e = yy4tex
                    zz1e = 0
                    Call ESCALAR()
                    If radio0dibu = True Then
                        cap = "PK_MAESTRAS"
                        Call RUT_RECTA()
                    Else
                        cap = "PK_NORMALES"
                        Call RUT_RECTA()
                    End If

conti:
                    ' The same stepping as the advance pass, so the search visits the stations
                    ' stored there in the same order.
                    If dibupkp2 = True And dibupkp3 = True Then
                        pkdibu = pkdibu + distanormales
                        If pkdibu < pp4 And distanormales > 0 Then
                            GoTo busppk2
                        End If
                    End If

                    If dibupkp2 = True And dibupkp3 = False Then
                        pkdibu = pkdibu + distamaestras
                        If pkdibu < pp4 And distamaestras > 0 Then
                            GoTo busppk2
                        End If
                    End If

                    ' Fin replanteo de maestras y normales
                End If

                ' GRID
                '***************************************************

                If mostrargrid.Checked = True Then ' FORMATO POLILINEA
                    ' The frame starts from the bounding box of all points, records 4 to tpt,
                    ' including the final point.
                    FileGet(cc, mediop, 4)
                    pk7xx1 = mediop.pxx
                    pk7yy1 = mediop.pyy

                    pk9xx1 = pk7xx1
                    pk9yy1 = pk7yy1
                    For i = 4 To tpt
                        progresopun.Value = i
                        FileGet(cc, mediop, i)
                        xpun1 = mediop.pxx
                        ypun1 = mediop.pyy
                        If xpun1 < pk7xx1 Then pk7xx1 = xpun1
                        If xpun1 > pk9xx1 Then pk9xx1 = xpun1
                        If ypun1 < pk7yy1 Then pk7yy1 = ypun1
                        If ypun1 > pk9yy1 Then pk9yy1 = ypun1
                    Next
                    ' ppp is the text height in ground units at the chosen scale: height 1.4 at
                    ' 1:1000 gives 1.4. The box is widened by 16 of these on every side to leave
                    ' room for labels.
                    ppp = stexto * escala / 1000
                    pk7xx1 = pk7xx1 - 16 * ppp
                    pk9xx1 = pk9xx1 + 16 * ppp
                    pk7yy1 = pk7yy1 - 16 * ppp
                    pk9yy1 = pk9yy1 + 16 * ppp
                    ' The grid lines lie on multiples of the spacing strictly inside the frame
                    ' start and at or below its end: a left edge of 4321.7 and right edge of
                    ' 8765.2 with spacing 1000 give cq3 = 5000 and cq1 = 8000, so lines at 5000 to
                    ' 8000. Int floors, so negative coordinates work the same way.
                    jj1 = Int(pk7xx1 / desx)
                    bb3 = jj1 * desx
                    cq3 = bb3 + desx
                    jj1 = Int(pk9xx1 / desx)
                    bb3 = jj1 * desx
                    cq1 = bb3
                    kkk1 = Int(pk7yy1 / desy)
                    bbbb = kkk1 * desy
                    pki1 = bbbb + desy
                    kkk1 = Int(pk9yy1 / desy)
                    bbbb = kkk1 * desy
                    A1 = bbbb
                    ' When the first vertical line is within two text heights of the left edge, or
                    ' the last horizontal line within two of the top edge, that edge moves out by
                    ' two heights to leave room for the labels.
                    If cq3 - pk7xx1 < 2 * stexto Then pk7xx1 = pk7xx1 - 2 * stexto
                    If pk9yy1 - A1 < 2 * stexto Then pk9yy1 = pk9yy1 + 2 * stexto
                    ' LINEAS EJE X
                    xx1e = pk7xx1
                    yy1e = pk7yy1
                    zz1e = 0
                    Call ESCALAR()
                    ' The frame is drawn as four separate LINE entities on GRID.
                    xx2e = pk7xx1
                    yy2e = pk9yy1
                    zz1e = 0
                    Call ESCALAR()
                    cap = "GRID"
                    Call RUT_RECTA()
                    xx1e = pk7xx1
                    yy1e = pk9yy1
                    zz1e = 0
                    Call ESCALAR()
                    xx2e = pk9xx1
                    yy2e = pk9yy1
                    zz1e = 0
                    Call ESCALAR()
                    cap = "GRID"
                    Call RUT_RECTA()
                    xx1e = pk9xx1
                    yy1e = pk9yy1
                    zz1e = 0
                    Call ESCALAR()
                    xx2e = pk9xx1
                    yy2e = pk7yy1
                    zz1e = 0
                    Call ESCALAR()
                    cap = "GRID"
                    Call RUT_RECTA()
                    xx1e = pk9xx1
                    yy1e = pk7yy1
                    zz1e = 0
                    Call ESCALAR()
                    xx2e = pk7xx1
                    yy2e = pk7yy1
                    zz1e = 0
                    Call ESCALAR()
                    cap = "GRID"
                    Call RUT_RECTA()

                    ' Each vertical line spans the full frame height. Its labels, drawn only when
                    ' Checkpkp is ticked, are shifted in drawing units after ESCALAR because
                    ' RUTINA_TEXTO prints xx1 and yy1 directly.
                    For i = cq3 To cq1 Step desx
                        xx1e = i
                        yy1e = pk7yy1
                        zz1e = 0
                        Call ESCALAR()

                        xx2e = i
                        yy2e = pk9yy1
                        zz1e = 0
                        Call ESCALAR()
                        cap = "GRID"
                        Call RUT_RECTA()
                        If Checkpkp.Checked = True Then
                            'ticks
                            xx1e = i
                            yy1e = pk7yy1
                            zz1e = 0
                            Call ESCALAR()

                            ' The bottom label moves left by one text height and is rotated 90
                            ' degrees; the top one also moves down eight heights so it sits inside
                            ' the frame.
                            xx1 = xx1 - stexto
                            cap = "GRID"
                            incli = 90
                            s = stexto
                            texto = Str$(i)
                            Call RUTINA_TEXTO()

                            xx1e = i
                            yy1e = pk9yy1
                            zz1e = 0
                            Call ESCALAR()

                            xx1 = xx1 - stexto
                            yy1 = yy1 - 8 * stexto
                            cap = "GRID"
                            incli = 90
                            s = stexto
                            texto = Str$(i)
                            Call RUTINA_TEXTO()
                        End If
                    Next

                    For i = pki1 To A1 Step desy
                        xx1e = pk7xx1
                        yy1e = i
                        zz1e = 0
                        Call ESCALAR()

                        xx2e = pk9xx1
                        yy2e = i
                        zz1e = 0
                        Call ESCALAR()
                        cap = "GRID"
                        Call RUT_RECTA()
                        'ticks
                        If Checkpkp.Checked = True Then
                            xx1e = pk7xx1
                            yy1e = i
                            zz1e = 0
                            Call ESCALAR()

                            ' Horizontal line labels sit one height above the line; the right-hand
                            ' one moves left eight heights to stay inside the frame.
                            yy1 = yy1 + stexto
                            cap = "GRID"
                            incli = 0
                            s = stexto
                            texto = Str$(i)
                            Call RUTINA_TEXTO()

                            xx1e = pk9xx1
                            yy1e = i
                            zz1e = 0
                            Call ESCALAR()

                            yy1 = yy1 + stexto
                            xx1 = xx1 - 8 * stexto
                            cap = "GRID"
                            incli = 0
                            s = stexto
                            texto = Str$(i)
                            Call RUTINA_TEXTO()
                        End If
                    Next
                End If

                ' The ENTITIES pair was already copied, so the generic copy is skipped.
                GoTo ESC2
            End If

' Generic copy of the current pair.
ESC1:
            PrintLine(numfichdxf, fz1)
            PrintLine(numfichdxf, fz2)
ESC2:

        Loop While Not EOF(numbase)

        ' Files are closed only after the template is exhausted, which flushes the finished DXF.
        FileClose(numbase)
        FileClose(numfichdxf)
        FileClose(cc)
        progresopun.Minimum = 0
        progresopun.Maximum = tpt
        progresopun.Value = 0

        Call mensaje(frase3, "A", frase0, respuesta)
        Catch ex As Exception
            ' Only this handler's own files are closed, and never number 0, which would close
            ' every open file: numbase is 0 until assigned, and so is numfichdxf on a first run
            ' if FreeFile fails. cc is open before the Try.
            If numbase <> 0 Then FileClose(numbase)
            If numfichdxf <> 0 Then FileClose(numfichdxf)
            FileClose(cc)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' A non-empty name enables the option group and the generate button; clearing the name does
    ''' not disable them again.
    ''' </summary>
    Private Sub nomgen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomgen.TextChanged
        If Trim(nomgen.Text) <> "" Then
            grupodxf.Enabled = True
            generar.Enabled = True

            generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            generar.ForeColor = Color.White
        End If

    End Sub

    ''' <summary>
    ''' Converts ground coordinates to drawing units at 1:escala with 1000 drawing units per ground
    ''' unit of paper: at 1:1000 a point 250 east stays 250, at 1:500 it becomes 500. Both points
    ''' are scaled on every call; z passes through unchanged.
    ''' </summary>
    Private Sub ESCALAR()
        xx1 = (xx1e / escala) * 1000
        yy1 = (yy1e / escala) * 1000
        xx2 = (xx2e / escala) * 1000
        yy2 = (yy2e / escala) * 1000
        zz1 = zz1e
        zz2 = zz2e
    End Sub

    ''' <summary>
    ''' Writes a TEXT entity on layer cap at xx1, yy1, zz1 with height s, rotation incli and string
    ''' texto. Coordinates are rounded to 3 decimals and every number passes through rutpunto before
    ''' printing.
    ''' </summary>
    Private Sub RUTINA_TEXTO()
        xx1 = Math.Round(xx1, 3)
        yy1 = Math.Round(yy1, 3)
        xx1p = (Str$(xx1))
        Call rutpunto(xx1p)
        yy1p = (Str$(yy1))
        Call rutpunto(yy1p)
        zz1p = (Str$(zz1))
        Call rutpunto(zz1p)

        Dim altitext As String
        Dim inclitext As String
        altitext = Str$(s)
        Call rutpunto(altitext)
        inclitext = Str$(incli)
        Call rutpunto(inclitext)
        incremento = incremento + 1
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "TEXT"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Str$(incremento)
        PrintLine(numfichdxf, linea)
        linea = 330
        PrintLine(numfichdxf, linea)
        linea = "1F"
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)
        linea = 8
        PrintLine(numfichdxf, linea)
        linea = cap
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbText"
        PrintLine(numfichdxf, linea)
        linea = 10
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = 20
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        linea = 30
        PrintLine(numfichdxf, linea)
        linea = zz1p
        PrintLine(numfichdxf, linea)
        linea = 40
        PrintLine(numfichdxf, linea)
        linea = altitext
        PrintLine(numfichdxf, linea)
        linea = 1
        PrintLine(numfichdxf, linea)
        linea = texto
        PrintLine(numfichdxf, linea)
        ' The rotation group 50 is written only when nonzero; without it the text lies at 0
        ' degrees.
        If incli <> 0 Then
            linea = 50
            PrintLine(numfichdxf, linea)
            linea = inclitext
            PrintLine(numfichdxf, linea)
        End If
        ' The second AcDbText marker closes the entity as the TEXT layout expects.
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbText"
        PrintLine(numfichdxf, linea)

    End Sub

    ''' <summary>
    ''' Opens the lightweight polyline on the cleaned layer name: group 90 carries cuenta, 70 = 0
    ''' leaves it open and 43 = 0 gives constant width 0. The vertices written next must number
    ''' exactly cuenta.
    ''' </summary>
    Private Sub INICIO_POLILINEA_2D()
        nombrecap = cap
        Call DEPURA_NOMBRE()
        cap = nombrecap
        incremento = incremento + 1
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "LWPOLYLINE"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Str$(incremento)
        PrintLine(numfichdxf, linea)
        linea = 330
        PrintLine(numfichdxf, linea)
        linea = "1F"
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)
        linea = 8
        PrintLine(numfichdxf, linea)
        linea = cap
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbPolyline"
        PrintLine(numfichdxf, linea)
        linea = 90
        PrintLine(numfichdxf, linea)
        linea = Str$(cuenta)
        PrintLine(numfichdxf, linea)
        linea = 70
        PrintLine(numfichdxf, linea)
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = 43
        PrintLine(numfichdxf, linea)
        linea = "0.0"
        PrintLine(numfichdxf, linea)
    End Sub

    ''' <summary>
    ''' Writes one vertex as groups 10 and 20 only; zz1 is formatted but a lightweight polyline
    ''' vertex carries no z.
    ''' </summary>
    Private Sub RUT_VERTICE_2D()
        xx1p = (Str$(xx1))
        Call rutpunto(xx1p)
        yy1p = (Str$(yy1))
        Call rutpunto(yy1p)
        zz1p = (Str$(zz1))
        Call rutpunto(zz1p)
        linea = 10
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = 20
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
    End Sub

    ''' <summary>
    ''' Writes group 42, the bulge of the segment starting at the vertex written just before; it
    ''' must be printed between that vertex and the next one.
    ''' </summary>
    Private Sub RUT_FACTOR_ARC_2D()
        Dim factorp As String
        factorp = (Str$(factor))
        Call rutpunto(factorp)
        linea = 42
        PrintLine(numfichdxf, linea)
        linea = factorp
        PrintLine(numfichdxf, linea)
    End Sub

    ''' <summary>
    ''' Opens an old-style 3D POLYLINE: 66 = 1 announces that VERTEX records follow and 70 = 8 marks
    ''' it as 3D. Its handle comes from numverti, not incremento, and the sequence must be closed
    ''' with FINAL_POLILINEA.
    ''' </summary>
    Private Sub INICIO_POLILINEA()
        nombrecap = cap
        Call DEPURA_NOMBRE()
        cap = nombrecap
        numverti = numverti + 1
        Dim numver1 As String
        numver1 = Str$(numverti)
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "POLYLINE"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = numver1
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)
        linea = 8
        PrintLine(numfichdxf, linea)
        linea = cap
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDb3dPolyline"
        PrintLine(numfichdxf, linea)
        linea = 66
        PrintLine(numfichdxf, linea)
        linea = "1"
        PrintLine(numfichdxf, linea)
        linea = 10
        PrintLine(numfichdxf, linea)
        linea = "0.0"
        PrintLine(numfichdxf, linea)
        linea = 20
        PrintLine(numfichdxf, linea)
        linea = "0.0"
        PrintLine(numfichdxf, linea)
        linea = 30
        PrintLine(numfichdxf, linea)
        linea = "0.0"
        PrintLine(numfichdxf, linea)
        linea = 70
        PrintLine(numfichdxf, linea)
        linea = "8"
        PrintLine(numfichdxf, linea)
    End Sub

    ''' <summary>
    ''' Writes one VERTEX of the 3D polyline with x, y and z, flag 32 for a 3D polyline vertex, on
    ''' the same cleaned layer; each vertex takes the next numverti value as its handle.
    ''' </summary>
    Private Sub RUT_VERTICE()
        xx1p = (Str$(xx1))
        Call rutpunto(xx1p)
        yy1p = (Str$(yy1))
        Call rutpunto(yy1p)
        zz1p = (Str$(zz1))
        Call rutpunto(zz1p)
        numverti = numverti + 1
        Dim nombrev As String
        nombrev = (Str$(numverti))
        nombrecap = cap
        Call DEPURA_NOMBRE()
        cap = nombrecap
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "VERTEX"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = nombrev
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)
        linea = 8
        PrintLine(numfichdxf, linea)
        linea = cap
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbVertex"
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDb3dPolylineVertex"
        PrintLine(numfichdxf, linea)
        linea = 10
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = 20
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        linea = 30
        PrintLine(numfichdxf, linea)
        linea = zz1p
        PrintLine(numfichdxf, linea)
        linea = 70
        PrintLine(numfichdxf, linea)
        linea = "32"
        PrintLine(numfichdxf, linea)
    End Sub

    ''' <summary>
    ''' Closes a POLYLINE vertex sequence with SEQEND.
    ''' </summary>
    Private Sub FINAL_POLILINEA()
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "SEQEND"
        PrintLine(numfichdxf, linea)
    End Sub

    ''' <summary>
    ''' Writes a LINE entity on layer cap from xx1, yy1, zz1 to xx2, yy2, zz2, each number passed
    ''' through rutpunto, with its handle from incremento.
    ''' </summary>
    Private Sub RUT_RECTA()
        xx1p = Str$(xx1)
        Call rutpunto(xx1p)
        yy1p = Str$(yy1)
        Call rutpunto(yy1p)
        zz1p = Str$(zz1)
        Call rutpunto(zz1p)
        xx2p = Str$(xx2)
        Call rutpunto(xx2p)
        yy2p = Str$(yy2)
        Call rutpunto(yy2p)
        zz2p = Str$(zz2)
        Call rutpunto(zz2p)
        incremento = incremento + 1
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "LINE"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Str$(incremento)
        PrintLine(numfichdxf, linea)
        linea = 330
        PrintLine(numfichdxf, linea)
        linea = "1F"
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)
        linea = 8
        PrintLine(numfichdxf, linea)
        linea = cap
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbLine"
        PrintLine(numfichdxf, linea)
        linea = 10
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = 20
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        linea = 30
        PrintLine(numfichdxf, linea)
        linea = zz1p
        PrintLine(numfichdxf, linea)
        linea = 11
        PrintLine(numfichdxf, linea)
        linea = xx2p
        PrintLine(numfichdxf, linea)
        linea = 21
        PrintLine(numfichdxf, linea)
        linea = yy2p
        PrintLine(numfichdxf, linea)
        linea = 31
        PrintLine(numfichdxf, linea)
        linea = zz2p
        PrintLine(numfichdxf, linea)

    End Sub

    ''' <summary>
    ''' Writes an ARC entity: centre from xx1, yy1, zz1, radius radioarc and start and end angles
    ''' ang1 and ang2 as groups 50 and 51.
    ''' </summary>
    Private Sub RUT_ARCO()
        xx1p = (Str$(xx1))
        Call rutpunto(xx1p)
        yy1p = (Str$(yy1))
        Call rutpunto(yy1p)
        zz1p = (Str$(zz1))
        Call rutpunto(zz1p)
        radiop = (Str$(radioarc))
        Call rutpunto(radiop)
        anginip = (Str$(ang1))
        Call rutpunto(anginip)
        angfinp = (Str$(ang2))
        Call rutpunto(angfinp)
        incremento = incremento + 1
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "ARC"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Str$(incremento)
        PrintLine(numfichdxf, linea)
        linea = 330
        PrintLine(numfichdxf, linea)
        linea = "1F"
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)
        linea = 8
        PrintLine(numfichdxf, linea)
        linea = cap
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbCircle"
        PrintLine(numfichdxf, linea)
        linea = 10
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = 20
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        linea = 30
        PrintLine(numfichdxf, linea)
        linea = zz1p
        PrintLine(numfichdxf, linea)
        linea = 40
        PrintLine(numfichdxf, linea)
        linea = radiop
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbArc"
        PrintLine(numfichdxf, linea)
        linea = 50
        PrintLine(numfichdxf, linea)
        linea = anginip
        PrintLine(numfichdxf, linea)
        linea = 51
        PrintLine(numfichdxf, linea)
        linea = angfinp
        PrintLine(numfichdxf, linea)
    End Sub

    ''' <summary>
    ''' Upper-cases nombrecap and turns each space into an underscore, so "pk maestras" becomes
    ''' "PK_MAESTRAS"; callers copy cap in and back out around the call.
    ''' </summary>
    Private Sub DEPURA_NOMBRE()
        Dim i As Integer
        nombrecap = UCase(nombrecap)
        For i = 1 To Len(nombrecap)
            If Mid$(nombrecap, i, 1) = " " Then Mid$(nombrecap, i, 1) = "_"
        Next i
    End Sub

    ''' <summary>
    ''' The full path goes to nomgentot, used for writing, and to nomantmenu; halla_solo_nom2
    ''' provides solonom, the name shown in nomgen, whose change enables generation.
    ''' </summary>
    Private Sub eligegen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligegen.Click
        dialogogen.Filter = "archivos gráfico(.dxf)|*.dxf"
        If dialogogen.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomgentot = dialogogen.FileName
            nomantmenu = dialogogen.FileName
            Call halla_solo_nom2()
            nomgen.Text = solonom
        End If

    End Sub

    ''' <summary>
    ''' The grid spacing combos are usable only while the grid is to be drawn.
    ''' </summary>
    Private Sub mostrargrid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mostrargrid.CheckedChanged
        If Me.mostrargrid.Checked = False Then
            comboejex.Enabled = False
            comboejey.Enabled = False
        Else
            comboejex.Enabled = True
            comboejey.Enabled = True
        End If

    End Sub

    Private Sub mostrartexto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Restores the normal folder image chosen in Load.
    ''' </summary>
    Private Sub eligegen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligegen.MouseLeave
        eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)

    End Sub

    ''' <summary>
    ''' Hover image for the folder button.
    ''' </summary>
    Private Sub eligegen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligegen.MouseMove
        eligegen.BackgroundImage = My.Resources.carpeta_2

    End Sub

    ''' <summary>
    ''' The normal look is restored only while the button is enabled.
    ''' </summary>
    Private Sub generar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles generar.MouseLeave
        If generar.Enabled = True Then
            generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            generar.ForeColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Hover look for the generate button.
    ''' </summary>
    Private Sub generar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles generar.MouseMove
        generar.BackgroundImage = My.Resources.boto_2
        generar.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' Restores the normal exit button image and text color.
    ''' </summary>
    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White

    End Sub


    ''' <summary>
    ''' Hover look for the exit button.
    ''' </summary>
    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove

        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed

    End Sub


    ''' <summary>
    ''' Hover highlight for the decimal options, applied only while they are enabled.
    ''' </summary>
    Private Sub deci2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles deci2.MouseLeave
        If deci2.Enabled = True Then deci2.ForeColor = Color.White
    End Sub

    Private Sub deci2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles deci2.MouseMove
        If deci2.Enabled = True Then deci2.ForeColor = Color.Orange
    End Sub

    Private Sub deci3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles deci3.MouseLeave
        If deci3.Enabled = True Then deci3.ForeColor = Color.White
    End Sub

    Private Sub deci3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles deci3.MouseMove
        If deci3.Enabled = True Then deci3.ForeColor = Color.Orange
    End Sub

    ''' <summary>
    ''' Moving over the form's background gives the focus to Panel1.
    ''' </summary>
    Private Sub Formdxf_eje_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub


    ''' <summary>
    ''' Minor marks are drawn only inside the major-mark passes, so turning off major marks also
    ''' disables and clears the minor option.
    ''' </summary>
    Private Sub Checkpkp2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Checkpkp2.Checked = True Then Checkpkp3.Enabled = True
        If Checkpkp2.Checked = False Then
            Checkpkp3.Enabled = False
            Checkpkp3.Checked = False
        End If
    End Sub
End Class
