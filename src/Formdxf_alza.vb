''' <summary>
''' Writes a longitudinal profile into a DXF file chosen by the user, using two random-access files:
''' intermedioDXF.maz, whose records from 4 on are grade-line vertices with vertical-curve data, and
''' intermedioFondoDXF.fon, whose records from 4 on are terrain segments. Options are restored from
''' record 58 of dataconvert.cfg on load and saved back by generar_Click. That method copies the
''' template DXFBASE_2.dxf pair by pair, adds six layers and, at ENTITIES, emits one framed sheet
''' per chainage interval. Callers set model coordinates in xx1e to yy2e, call ESCALARHV, set cap
''' and the text fields, then call a writer that prints DXF code/value pairs.
''' </summary>
Public Class Formdxf_alza
    Dim frase0 As String
    Dim frase1 As String
    Dim frase2 As String
    Dim frase3 As String
    Dim frase4 As String
    ''' <summary>
    ''' File number of the output DXF opened in generar_Click; every writer routine prints to it, so
    ''' they may only be called while that file is open.
    ''' </summary>
    Dim numfichdxf As Integer
    ''' <summary>
    ''' Handle counter used only by the old-style POLYLINE and VERTEX writers, kept apart from
    ''' incremento.
    ''' </summary>
    Dim numverti As Integer
    Dim colocap As Integer
    ''' <summary>
    ''' Vertex count written as group 90 by INICIO_POLILINEA_2D; it must equal the number of
    ''' RUT_VERTICE_2D calls that follow, or the polyline's declared count will not match its
    ''' vertices.
    ''' </summary>
    Dim cuenta As Integer
    ''' <summary>
    ''' Running entity handle: set to 400 in generar_Click, and each added layer record and each
    ''' LINE, TEXT, LWPOLYLINE and ARC takes the next value, written with Str as group 5.
    ''' </summary>
    Dim incremento As Integer
    ''' <summary>
    ''' Layer name for the next entity, written as group 8; the polyline writers upper-case it and
    ''' turn spaces into underscores in place, so the changed name stays for later entities.
    ''' </summary>
    Dim cap As String
    Dim linea As String
    ''' <summary>
    ''' Text forms of the scaled coordinates, produced with Str and passed through rutpunto right
    ''' before each is printed.
    ''' </summary>
    Dim xx1p As String
    Dim yy1p As String
    Dim zz1p As String
    Dim xx2p As String
    Dim yy2p As String
    Dim zz2p As String
    Dim nombrecap As String
    Dim nomgentot As String
    Dim texto As String
    Dim radiop As String
    Dim anginip As String
    Dim angfinp As String
    ''' <summary>
    ''' Scaled drawing coordinates filled by ESCALAR or ESCALARHV and read by every writer; callers
    ''' often nudge them after scaling to offset text or ticks by a fixed number of drawing units.
    ''' </summary>
    Dim xx1 As Double
    Dim xx2 As Double
    Dim yy1 As Double
    Dim yy2 As Double
    Dim zz1 As Double
    Dim zz2 As Double
    ''' <summary>
    ''' Model-space inputs (chainage plus offset, height plus offset) that ESCALARHV converts into
    ''' xx1, yy1, xx2, yy2; zz1e and zz2e pass through unscaled.
    ''' </summary>
    Dim xx1e As Double
    Dim xx2e As Double
    Dim yy1e As Double
    Dim yy2e As Double
    Dim zz1e As Double
    Dim zz2e As Double
    ''' <summary>
    ''' Arc data for RUT_ARCO: radius and start and end angles, written as groups 40, 50 and 51.
    ''' </summary>
    Dim ang1 As Double
    Dim ang2 As Double
    Dim radioarc As Double
    ''' <summary>
    ''' Bulge value written as group 42 by RUT_FACTOR_ARC_2D.
    ''' </summary>
    Dim factor As Double
    ''' <summary>
    ''' Horizontal scale denominator read from TextEscala; generar_Click forces it to 1000 when the
    ''' box gives zero.
    ''' </summary>
    Dim escala As Single
    ''' <summary>
    ''' Text height written as group 40 by RUTINA_TEXTO.
    ''' </summary>
    Dim s As Single
    ''' <summary>
    ''' Text rotation in degrees; RUTINA_TEXTO writes group 50 only when it is nonzero.
    ''' </summary>
    Dim incli As Single
    ''' <summary>
    ''' Linetype name written as group 6 in the LWPOLYLINE header.
    ''' </summary>
    Dim tipolinea As String
    ''' <summary>
    ''' Denominators used by ESCALARHV: escalaH equals escala, and escalaV is escala times the
    ''' vertical/horizontal ratio, so with escala 1000 and a 10 : 1 ratio escalaV is 100 and heights
    ''' come out ten times larger than chainages.
    ''' </summary>
    Dim escalaH As Double
    Dim escalaV As Double
    Dim matdibupla(4000, 3) As Double
    Dim matdibuplatip(4000) As Integer
    ''' <summary>
    ''' Resource names for the button and folder images, chosen in the Load handler from formatover
    ''' and reused by the MouseLeave handlers to restore the normal look after a hover.
    ''' </summary>
    Dim AAboton As String
    Dim AAcarpeta As String
    ''' <summary>
    ''' Record buffer for intermedioDXF.maz; every FileGet overwrites it, and
    ''' rut_halla_cota_sobre_pendientes and the profile routines read into this same buffer, so a
    ''' caller holding a record must copy its fields out before calling them.
    ''' </summary>
    Dim regmedioalza As regismedioalza = Nothing
    Dim totmedio As Integer '<-- variable para almacenar el total de registros del fichero intermedioDXF.maz
    Dim numfichmediodxf As Integer '<-- variable para almacenar el número del fichero intermedioDXF.maz
    Dim totpunras As Integer '<-- variable para almacenar el total de puntos del archivo con desglose de puntos de la rasante
    Dim totrectas As Integer '<-- variable para almacenar el total de trammos rectos obtenidos de la rasante
    ''' <summary>
    ''' Column 1 is chainage, column 2 height, column 3 a tag: 1 for a vertex stored as is, 2 for a
    ''' point on a vertical curve; rows 1 to totpunras are valid.
    ''' </summary>
    Dim matpunras(6000, 3) As Double  '<-- matriz donde grabarmos los puntos de la rasante alzado
    Dim txjustificacion As String       '<-- Justificación del texto
    ''' <summary>
    ''' Columns: start chainage, start height, end chainage, end height, grade in percent; rows 1 to
    ''' totrectas are valid.
    ''' </summary>
    Dim mattramosrectas(1000, 5) As Double '<-- matriz donde se almacenan los tramos rectos de la rasante
    Dim lonregmediofondo As Integer '<-- variable para almacenar la longitud de registro del fichero intermedioFondoDXF.fon
    Dim numfichmediodxffondo As Integer '<-- variable para almacenar el número del fichero intermedioFondoDXF.fon
    ''' <summary>
    ''' Buffer for intermedioFondoDXF.fon: record 1 holds the record count in secx1, and records
    ''' from 4 on hold segments from secx1,secy1 to secx2,secy2. Shared by every terrain routine, so
    ''' each read replaces the previous one.
    ''' </summary>
    Dim regmediofondoalza As regisfondoalza = Nothing
    Dim totregfondo As Integer '<-- variable para almacenar los registros del archivo fondo
    ''' <summary>
    ''' Set when the vertex file total exceeds three, that is when at least one vertex follows the
    ''' three leading records; it decides whether grade line, rasante, grade labels and vertex marks
    ''' are drawn.
    ''' </summary>
    Dim existerasante As Boolean = False
    Dim existefondo As Boolean = False
    ''' <summary>
    ''' Prepares the form before it shows: picks the image set, fills captions and messages through
    ''' leeretiqueta, restores saved options from dataconvert.cfg, and hides or locks the terrain
    ''' and vertex options when the intermediate files hold no data. Generation stays disabled until
    ''' a file name is chosen.
    ''' </summary>
    Private Sub Formdxf_alza_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim registro1fich As regisconfig = New regisconfig
        Dim regcon As Integer
        Dim numfich As Integer
        ' formatover selects one of two resource sets; only the values 1 and 2 set the image names
        ' used below and by the hover handlers.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
        End If
        ' Images are looked up by resource name through the ResourceManager rather than by typed
        ' property, so the name chosen above decides which one loads.
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        BackColor = colorfons
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""
        frase4 = ""
        ' Captions and the five message texts come from leeretiqueta under the DXF_alzado section,
        ' keyed by control name; frase0 is later used as the title of every message.
        Me.Text = CStr(leeretiqueta("DXF_alzado", "me"))
        grupconvertir2.Text = CStr(leeretiqueta("DXF_alzado", "grupconvertir2"))
        grupodxf.Text = CStr(leeretiqueta("DXF_alzado", "grupodxf"))
        Label1.Text = CStr(leeretiqueta("DXF_alzado", "Label1"))
        checkterreno.Text = CStr(leeretiqueta("DXF_alzado", "checkterreno"))
        CheckVertices.Text = CStr(leeretiqueta("DXF_alzado", "checkvertices"))
        grupovisualizar.Text = CStr(leeretiqueta("DXF_alzado", "grupovisualizar"))
        grupomaxima.Text = CStr(leeretiqueta("DXF_alzado", "grupomaxima"))
        opLongitud.Text = CStr(leeretiqueta("DXF_alzado", "opLongitud"))
        opDivision.Text = CStr(leeretiqueta("DXF_alzado", "opDivision"))
        generar.Text = CStr(leeretiqueta("DXF_alzado", "generar"))
        salir.Text = CStr(leeretiqueta("DXF_alzado", "salir"))
        frase0 = CStr(leeretiqueta("DXF_alzado", "frase0"))
        frase1 = CStr(leeretiqueta("DXF_alzado", "frase1"))
        frase2 = CStr(leeretiqueta("DXF_alzado", "frase2"))
        frase3 = CStr(leeretiqueta("DXF_alzado", "frase3"))
        frase4 = CStr(leeretiqueta("DXF_alzado", "frase4"))
        ' Grid step choices for heights; the saved index in cd1 refers to this order, so index 2
        ' is "10".
        comboejey.Items.Clear()
        comboejey.Items.Add("2")
        comboejey.Items.Add("5")
        comboejey.Items.Add("10")
        comboejey.Items.Add("15")
        comboejey.Items.Add("20")
        comboejey.Items.Add("50")
        comboejey.Items.Add("100")
        comboejey.Items.Add("200")
        comboejey.Items.Add("500")
        ' Both stay off until nomgen receives text, which happens once a file is picked in
        ' eligegen_Click.
        grupodxf.Enabled = False
        generar.Enabled = False

        '<--- leemos el archivo dataconvert.cfg para modificar los datos de configuración
        regcon = Len(registro1fich)
        numfich = FreeFile()
        ' The record length passed to FileOpen is the size of regisconfig, so each record number
        ' maps to a fixed byte offset; a different length would read fields from the wrong place.
        FileOpen(numfich, direccionbase + "\" + "dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, regcon)
        '<---- leer posiciones 1
        FilePut(numfich, registro1fich, 100)
        ' Writing a default record at position 100 makes the file at least 100 records long; then
        ' a default record with ccheck1 set replaces record 1. Both overwrite whatever those
        ' positions held before record 58 is read.
        registro1fich.ccheck1 = True
        FilePut(numfich, registro1fich, 1)
        ' Record 58 holds this form's options; fields ci1 to ci7 and cd1 to cd4 map one to one
        ' onto the controls below and are written back from them in generar_Click.
        FileGet(numfich, registro1fich, 58)
        '<--- parametros de configuración
        TextrelacionHz.Text = CStr(Val(registro1fich.ci1))
        ' Val turns a blank or non-numeric stored value into 0; generar_Click later replaces a
        ' zero ratio with 10 for the horizontal part and 1 for the vertical part.
        TextrelacionV.Text = CStr(Val(registro1fich.ci2))
        If registro1fich.ci3 = 0 Then
            checkterreno.Checked = False
        Else
            checkterreno.Checked = True
        End If
        If registro1fich.ci4 = 0 Then
            CheckVertices.Checked = False
        Else
            CheckVertices.Checked = True
        End If
        If registro1fich.ci5 = 0 Then
            gridHz.Checked = False
        Else
            gridHz.Checked = True
        End If
        ' An index above the number of items falls back to index 2, the "10" step.
        If registro1fich.cd1 > comboejey.Items.Count Then
            comboejey.SelectedIndex = 2
        Else
            ' Fix drops any fractional part stored in the Double before it is used as an index.
            comboejey.SelectedIndex = Fix(registro1fich.cd1)
        End If
        ' Values below 1 or above 100 fall back to a vertical grid step of 10, matching the range
        ' the gridV control is loaded with here.
        If registro1fich.cd2 < 1 Or registro1fich.cd2 > 100 Then
            gridV.Value = 10
        Else
            gridV.Value = registro1fich.cd2
        End If
        ' ci6 = 0 selects division into a fixed number of sheets; any other value selects a fixed
        ' sheet length.
        If registro1fich.ci6 = 0 Then
            opDivision.Checked = True
        Else
            opLongitud.Checked = True
        End If
        numLongitud.Text = CStr(registro1fich.cd3)
        If registro1fich.ci7 < 1 Or registro1fich.ci7 > 100 Then
            numDivision.Value = 1
        Else
            numDivision.Value = registro1fich.ci7
        End If
        ' A zero scale, as in a freshly created record, falls back to 1:1000.
        If registro1fich.cd4 = 0 Then
            TextEscala.Text = "1000"
        Else
            TextEscala.Text = Str(registro1fich.cd4)
        End If
        ' Closed before the data files are opened, so FreeFile can hand out the same number again.
        FileClose(numfich)
        '  fin de lectura del archivo dataconvert.cfg 
        '<---- Abrimos el archivo intermedioFondoDXF.fon  ---->
        lonregmediofondo = Len(regmediofondoalza)
        numfichmediodxffondo = FreeFile()
        FileOpen(numfichmediodxffondo, direccionbase + "\" + "intermedioFondoDXF.fon", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonregmediofondo)
        ' Only record 1 is read here; its secx1 holds the count of records in the terrain file,
        ' including the three leading ones.
        FileGet(numfichmediodxffondo, regmediofondoalza, 1)
        totregfondo = regmediofondoalza.secx1
        ' A count of exactly 3 means no terrain segments, so the terrain option is unchecked and
        ' locked; generar_Click then ignores it because it tests Enabled too.
        If totregfondo = 3 Then
            checkterreno.Enabled = False
            checkterreno.Checked = False
        Else
            checkterreno.Enabled = True
        End If
        FileClose(numfichmediodxffondo)
        '<---- Abrimos el archivo intermedioDXF.maz ---->
        Dim lonregmedio As Integer = Len(regmedioalza)
        numfichmediodxf = FreeFile()
        FileOpen(numfichmediodxf, direccionbase + "\" + "intermedioDXF.maz", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonregmedio)
        ' The vertex count comes from the shared totmedioalzadxf rather than from this file, which
        ' is opened and closed here without any read.
        totmedio = totmedioalzadxf
        If totmedio > 3 Then
            existerasante = True
        Else
            existerasante = False
        End If
        ' When there is no grade line, terrain is drawn whenever it exists and vertex boxes have
        ' nothing to mark, so both checkboxes are hidden.
        If existerasante = False Then
            checkterreno.Visible = False
            CheckVertices.Visible = False
        Else
            checkterreno.Visible = True
            CheckVertices.Visible = True
        End If
        FileClose(numfichmediodxf)
    End Sub
    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        Me.Hide()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds the whole output in one pass: saves the options, derives the scales, opens the two
    ''' data files and the template, and copies the template to the output while splicing in the
    ''' layer records and all profile entities. Any run-time error jumps to label 8000, which
    ''' reports it and closes every open file, so output written so far stays in the chosen file.
    ''' </summary>
    Private Sub generar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles generar.Click
        Dim yy1b, xx1terreno, xx1min, zz1min, zz1terreno, cotabase, incrementolongi As Double
        Dim xxpun1, zzpun1, xxpun2, zzpun2 As Double
        Dim cotapk, yy1terreno, alcance, marge, margefi, pkini1, pkfinal1, desplazamiento As Double
        Dim apdxf, cotataldxf, longitu, kv, penent, pensal, kilometrotramo1, kilometrotramo2 As Double
        Dim cotainicial, cotafinal, cotabusquedarasante, cotabusquedarasante2 As Double
        Dim pkini1inter, zz1inter, pkfin1inter, zz2inter, pendiente As Double
        Dim marcoxini, marcoxfin, longitudvector, tipotambioxx1 As Double
        Dim paso As Single
        Dim orden As String
        Dim num As Integer
        Dim num1 As Single
        Dim paso2 As Single
        Dim xx1b As Double
        Dim dif1b As Single
        Dim existeporencima As Boolean
        Dim tipocambioXY As Boolean
        Dim registro1fich As regisconfig = Nothing
        Dim colocap, contigru, contipla, contifondo, contpasos, contgeneraresquema, orddib As Integer
        Dim apunta, xx1int, xx2int, tipocambioyy1, tipocambioyy1b As Integer
        Dim existeeemp As Integer
        Dim escaladoV As Integer
        Dim escalatejey As Integer
        ' Sheet boundaries: row k holds the start and end chainage of sheet k, for k from 1 to
        ' num1.
        Dim vectordistan(1000, 2) As Double
        ' This local table, not the class field of the same name, is what every loop in this
        ' method fills: column 1 chainage, column 2 height, rows 1 to apunta.
        Dim matdibupla(10000, 4) As Double
        Dim escalatexto As Integer = 5
        Dim nombrecalle As String = ""
        ' Straight sections clipped to the current sheet, with the same column layout as
        ' mattramosrectas and rows 1 to posmatrizinter.
        Dim matrasanteindividual(1000, 5) As Double
        Dim posmatrizinter As Integer = 0
        Dim totgruposterr As Integer
        ' Row k holds the first and last record numbers of the k-th run of connected terrain
        ' segments; at most 20 runs fit.
        Dim matgruposterreno(20, 2) As Integer  '<-- definición matriz de limites de los grupos del terreno
        dif1b = 0
        totgruposterr = 0
        existeporencima = False
        ' From here on any run-time error jumps to label 8000.
        On Error GoTo 8000
        '<---comprobaciones previas
        Dim lonregconsis1 As Integer = Len(registro1fich) '<-- longitud de registro del archivo dataconvert.cfg
        Dim numconsis1 As Integer = FreeFile()
        FileOpen(numconsis1, direccionbase + "\" + "dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonregconsis1)
        ' Record 58 is read first so that fields not tied to controls keep their stored values
        ' when the record is written back.
        FileGet(numconsis1, registro1fich, 58)  '<-- leyendo registro del archivo dataconvert.cfg
        ' Fix keeps only the integer part of each ratio entered.
        registro1fich.ci1 = Fix(Val(TextrelacionHz.Text))
        registro1fich.ci2 = Fix(Val(TextrelacionV.Text))
        If checkterreno.Checked = False Then
            registro1fich.ci3 = 0
        Else
            registro1fich.ci3 = 1
        End If

        If CheckVertices.Checked = False Then
            registro1fich.ci4 = 0
        Else
            registro1fich.ci4 = 1
        End If
        If gridHz.Checked = False Then
            registro1fich.ci5 = 0
        Else
            registro1fich.ci5 = 1
        End If
        ' The index, not the text, is stored; the Load handler maps it back onto the same item.
        registro1fich.cd1 = comboejey.SelectedIndex
        registro1fich.cd2 = gridV.Value
        If opDivision.Checked = True Then
            registro1fich.ci6 = 0
        Else
            registro1fich.ci6 = 1
        End If
        registro1fich.cd3 = Val(numLongitud.Text)
        registro1fich.ci7 = numDivision.Value
        registro1fich.cd4 = Val(TextEscala.Text)
        ' Saved before any check, so the options persist even if generation later stops at a
        ' message or fails.
        FilePut(numconsis1, registro1fich, 58)
        FileClose(numconsis1)
        '<-- fin comprobaciones previas
        escala = Val(TextEscala.Text)                       '<-- captura de la escala 
        If escala = 0 Then
            escala = 1000
            TextEscala.Text = "1000"
        End If
        ' Worked example: escala 1000 with a 10 : 1 ratio gives escalaH 1000 and escalaV 100, so
        ' ESCALARHV maps 1 m of chainage to 1 drawing unit and 1 m of height to 10.
        escalaH = escala
        ' A ratio of 0 (an empty box, or a record 58 that holds none) falls back to the default
        ' 10 : 1, or every height would be divided by 0.
        If Val(TextrelacionHz.Text) = 0 Then TextrelacionHz.Text = "10"
        If Val(TextrelacionV.Text) = 0 Then TextrelacionV.Text = "1"
        ' The boxes hold the ratio as horizontal over vertical, so escalaV = escala·V/Hz; with
        ' 1000, V 1 and Hz 10, escalaV is 100.
        escalaV = escala * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text))
        ' paso2 is the model length that becomes one drawing unit horizontally (1 at 1:1000, 2 at
        ' 1:2000); multiplying frame offsets by it keeps the frame the same size on paper at any
        ' scale.
        paso2 = escala / 1000
        calculadografpla = False
        ' Height step for the horizontal grid lines and their labels, taken from the combo text.
        escalatejey = Val(comboejey.Text)
        ' No output path chosen: warn and stop before any data file is opened.
        If Trim(nomgentot) = "" Then
            mensaje(frase1, "A", frase0, respuesta)
            Exit Sub
        End If
        '<-- Abrimos el archivo intermedioDXF.maz 
        Dim lonregmedio As Integer = Len(regmedioalza)
        numfichmediodxf = FreeFile()
        FileOpen(numfichmediodxf, direccionbase + "\" + "intermedioDXF.maz", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonregmedio)
        totmedio = totmedioalzadxf
        If totmedio > 3 Then
            existerasante = True
        Else
            existerasante = False
        End If
        '<---- Abrimos el archivo intermedioFondoDXF.fon  ---->
        lonregmediofondo = Len(regmediofondoalza)
        numfichmediodxffondo = FreeFile()
        FileOpen(numfichmediodxffondo, direccionbase + "\" + "intermedioFondoDXF.fon", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonregmediofondo)
        FileGet(numfichmediodxffondo, regmediofondoalza, 1)
        totregfondo = regmediofondoalza.secx1
        ' Terrain counts as present only with at least one segment record after the three leading
        ' ones.
        If totregfondo > 3 Then
            existefondo = True
        Else
            existefondo = False
        End If
        '<---- rutina que prepara tabla con los limites de los grupos con terreno
        rutgeneratabla_capasterreno(matgruposterreno, totgruposterr)
        '<-- fin rutina que prepara tabla con los limites de los grupos con terreno
        '<-----  Se abre el archivo existente para generar
        numfichdxf = FreeFile()
        ' Output mode creates the chosen file or truncates it, so any existing content is
        ' replaced.
        FileOpen(numfichdxf, nomgentot, OpenMode.Output)
        '<------  Carga archivo base de texto para incluirlo dentro del archivo maestro
        Dim archivoadxf As String = direccionbase + "\" + "DXFBASE_2.dxf"
        Dim archivoleer As Integer = FreeFile()
        ' The template is read in pairs of lines (group code, then value); every pair not handled
        ' below is copied unchanged.
        FileOpen(archivoleer, archivoadxf, OpenMode.Input)
        '<-- fin carga de DXFBASE_2.dxf
        Dim matcapas(7, 2) As String

        ' Names of the six layers added to the LAYER table; column 2 holds each layer's colour
        ' number, written as group 62.
        matcapas(1, 1) = "PENDIENTES"
        matcapas(2, 1) = "RASANTES"
        matcapas(3, 1) = "GRID"
        matcapas(4, 1) = "TEXTO"
        matcapas(5, 1) = "TERRENO"
        matcapas(6, 1) = "ESCALAS"

        matcapas(1, 2) = "7"
        matcapas(2, 2) = "7"
        matcapas(3, 2) = "10"
        matcapas(4, 2) = "7"
        matcapas(5, 2) = "3"
        matcapas(6, 2) = "8"

        ' paso is the text height in drawing units for titles and grid labels; the text placements
        ' also lower or shift labels by paso/2.
        paso = 4
        progresopun.Minimum = 0
        progresopun.Maximum = totmedio
        progresopun.Value = 0
        ' Handles of the added layers and entities continue upward from this value, one per
        ' object.
        incremento = 400
        '---- bucle trabaja con archivo base de dxf
202:
        ' Each pass reads one code/value pair, so the template must have an even number of lines;
        ' the loop ends when the template is exhausted.
        Do
            orden = LineInput(archivoleer)
            linea = LineInput(archivoleer)
            ' At the start of a table, the pair naming the table decides what happens: the listed
            ' tables jump to label 204 and are copied as they are, while LAYER receives the extra
            ' layer records.
            If Trim(orden) = "0" And Trim(linea) = "TABLE" Then
                PrintLine(numfichdxf, orden)
                PrintLine(numfichdxf, linea)
                orden = LineInput(archivoleer)
                linea = LineInput(archivoleer)
                If Trim(orden) = "2" And Trim(linea) = "VPORT" Then GoTo 204
                If Trim(orden) = "2" And Trim(linea) = "LTYPE" Then GoTo 204
                If Trim(orden) = "2" And Trim(linea) = "LAYER" Then
                    PrintLine(numfichdxf, orden)
                    PrintLine(numfichdxf, linea)
                    ' The 36 lines after the LAYER name are copied without inspection, so the
                    ' template's LAYER table header and existing records must take exactly that
                    ' many lines for the new records to land at the right place.
                    For colocap = 1 To 36
                        orden = LineInput(archivoleer)
                        PrintLine(numfichdxf, orden)
                    Next colocap
                    ' Each added layer record carries its own handle (group 5), the name from
                    ' matcapas (group 2), flags 0 (group 70), its colour (group 62) and the
                    ' Continuous linetype (group 6).
                    For colocap = 1 To 6
                        incremento = incremento + 1
                        ' Assigning numbers to the String linea converts them to text, so these
                        ' lines print the group codes.
                        linea = 0
                        PrintLine(numfichdxf, linea)
                        linea = "LAYER"
                        PrintLine(numfichdxf, linea)
                        linea = 5
                        PrintLine(numfichdxf, linea)
                        linea = Str(incremento)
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
                        linea = matcapas(colocap, 1)
                        PrintLine(numfichdxf, linea)
                        linea = 70
                        PrintLine(numfichdxf, linea)
                        linea = "0"
                        PrintLine(numfichdxf, linea)
                        linea = 62
                        PrintLine(numfichdxf, linea)
                        linea = matcapas(colocap, 2)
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
                    Next colocap
                    ' Jumps past label 204 so the LAYER pair already printed is not printed a
                    ' second time.
                    GoTo 206
                End If
                If Trim(orden) = "2" And Trim(linea) = "STYLE" Then GoTo 204
                If Trim(orden) = "2" And Trim(linea) = "VIEW" Then GoTo 204
                If Trim(orden) = "2" And Trim(linea) = "APPID" Then GoTo 204
                If Trim(orden) = "2" And Trim(linea) = "DIMSTYLE" Then GoTo 204
                If Trim(orden) = "2" And Trim(linea) = "BLOCK_RECORD" Then GoTo 204
                If Trim(orden) = "2" And Trim(linea) = "BLOCKS" Then GoTo 204
            End If
            ' Entity section reached: its header pair is copied, every profile entity is written
            ' right after it, and the jump at the end skips the generic copy at 204 so the rest of
            ' the template follows.
            If Trim(orden) = "2" And Trim(linea) = "ENTITIES" Then
                PrintLine(numfichdxf, orden)
                PrintLine(numfichdxf, linea)
                ' <----  Rutina que genera capa con pendientes
                If opLongitud.Checked = True Then
                    ' Sheet-length mode: the count is the range divided by the sheet length,
                    ' rounded up; for 0 to 1250 with 500 per sheet, num1 is 3 and the sheets are
                    ' 0-500, 500-1000 and 1000-1250, the last one short.
                    alcance = Val(numLongitud.Text)
                    ' A zero length would make the division below fail, so the run stops with a
                    ' message after closing the four open files.
                    If alcance = 0 Then
                        mensaje(frase4, "A", frase0, respuesta)
                        FileClose(archivoleer)
                        FileClose(numfichdxf)
                        FileClose(numfichmediodxf)
                        FileClose(numfichmediodxffondo)
                        Exit Sub
                    End If
                    ' Chainage range: first and last vertex when a grade line exists, otherwise
                    ' the start of the first and the end of the last terrain segment.
                    If existerasante = True Then
                        FileGet(numfichmediodxf, regmedioalza, 4)
                        marge = regmedioalza.apk
                        FileGet(numfichmediodxf, regmedioalza, totmedio)
                        margefi = regmedioalza.apk
                    End If
                    If existerasante = False And existefondo = True Then
                        FileGet(numfichmediodxffondo, regmediofondoalza, 4)
                        marge = regmediofondoalza.secx1
                        FileGet(numfichmediodxffondo, regmediofondoalza, totregfondo)
                        margefi = regmediofondoalza.secx2
                    End If
                    num1 = (margefi - marge) / alcance
                    ' Rounds up only when there is a remainder; an exact multiple keeps its count,
                    ' so 1000 with 500 per sheet gives 2 sheets.
                    If num1 <> Fix(num1) Then num1 = Fix(num1) + 1
                    vectordistan(1, 1) = marge
                    vectordistan(1, 2) = marge + alcance
                    ' With a single sheet only row 1, set above, is used.
                    If num1 > 1 Then
                        For contigru = 2 To num1 - 1
                            vectordistan(contigru, 1) = vectordistan(contigru - 1, 2)
                            vectordistan(contigru, 2) = vectordistan(contigru, 1) + alcance
                        Next contigru
                        vectordistan(num1, 1) = vectordistan(num1 - 1, 2)
                        vectordistan(num1, 2) = margefi
                    End If
                End If
                ' Division mode: num1 sheets of equal nominal length, each inner boundary rounded
                ' down either to a multiple of the vertical grid step or to a whole metre.
                If opDivision.Checked = True Then
                    num1 = numDivision.Value
                    escaladoV = gridV.Value
                    If existerasante = True Then
                        FileGet(numfichmediodxf, regmedioalza, 4)
                        marge = regmedioalza.apk
                        FileGet(numfichmediodxf, regmedioalza, totmedio)
                        margefi = regmedioalza.apk
                    End If
                    If existerasante = False And existefondo = True Then
                        FileGet(numfichmediodxffondo, regmediofondoalza, 4)
                        marge = regmediofondoalza.secx1
                        FileGet(numfichmediodxffondo, regmediofondoalza, totregfondo)
                        margefi = regmediofondoalza.secx2
                    End If
                    ' Worked example: 0 to 1000 in 3 sheets with step 20 gives alcance 333.33; the
                    ' first boundary is Fix(333.33/20)·20 = 320, the next Fix(653.33/20)·20 = 640,
                    ' and the last sheet ends at 1000.
                    alcance = (margefi - marge) / num1
                    If num1 = 1 Then
                        vectordistan(1, 1) = marge
                        vectordistan(1, 2) = margefi
                    Else
                        vectordistan(1, 1) = marge
                        ' The test divides the truncated chainage by the step: 333/20 = 16.65
                        ' exceeds 5, so the boundary snaps to the grid; a boundary under six steps
                        ' from zero keeps its whole-metre value instead.
                        If (Fix(marge + alcance) / escaladoV) > 5 Then
                            'redondeamos al múltiplo de escaladoV
                            vectordistan(1, 2) = Fix((marge + alcance) / escaladoV) * escaladoV
                        Else
                            'redondeamos marge+alcance
                            vectordistan(1, 2) = Fix(marge + alcance)
                        End If
                    End If
                    If num1 > 1 Then
                        For contigru = 2 To num1 - 1
                            vectordistan(contigru, 1) = vectordistan(contigru - 1, 2)
                            If (Fix(vectordistan(contigru, 1) + alcance) / escaladoV) > 5 Then
                                'redondeamos al múltiplo de escaladoV
                                vectordistan(contigru, 2) = Fix((vectordistan(contigru, 1) + alcance) / escaladoV) * escaladoV
                            Else
                                'redondeamos marge+alcance
                                vectordistan(contigru, 2) = Fix(vectordistan(contigru, 1) + alcance)
                            End If
                        Next contigru
                        ' In this mode the last sheet ends exactly at margefi, absorbing the
                        ' rounding of the inner boundaries.
                        vectordistan(num1, 1) = vectordistan(num1 - 1, 2)
                        vectordistan(num1, 2) = margefi
                    End If
                End If
                '<------- fin desglose de puntos de la rasante
                desplazamiento = alcance / 2 '<-- corre de la rasante a los pendientes
                '<---- rutina para detectar lo tramos rectos existentes en la rasante
                If existerasante = True Then
                    ' Order matters: rut_desglosar_rasante must fill matpunras before
                    ' rut_detectar_tramos_rectos, which looks up the heights of curve tangent
                    ' points on it.
                    Call rut_desglosar_rasante()
                    '<---- rutina que desglosa la rasante en puntos para tener mayor definición a la hora de desglosar tramos rectos
                    Call rut_detectar_tramos_rectos()
                    '<---- fin rutina que detecta tramos rectos de la rasante
                End If
                '<------  bucle para cada dibujo
                For contigru = 1 To num1
                    ' One sheet per interval; every x below gets desplazamiento added, and that
                    ' offset grows after each sheet so the sheets lie side by side.
                    pkini1 = vectordistan(contigru, 1)
                    pkfinal1 = vectordistan(contigru, 2)
                    '<---- bucle  para generar una matriz con los puntos intermedios y las cotas de los pendientes
                    apunta = 1
                    '<-- generamos el punto inicial de la matriz
                    Call rut_halla_cota_sobre_pendientes(pkini1, cotapk)
                    ' The start height comes from the straight grade lines, not the curves; if
                    ' pkini1 lies outside every vertex pair, cotapk keeps its previous value.
                    matdibupla(apunta, 1) = pkini1
                    matdibupla(apunta, 2) = cotapk
                    ' Only vertices strictly inside the sheet are added, since both ends are
                    ' interpolated separately.
                    For colocap = 4 To totmedio
                        FileGet(numfichmediodxf, regmedioalza, colocap)
                        apdxf = regmedioalza.apk
                        cotataldxf = regmedioalza.acota
                        If pkini1 < apdxf And apdxf < pkfinal1 Then
                            apunta = apunta + 1
                            matdibupla(apunta, 1) = apdxf
                            matdibupla(apunta, 2) = cotataldxf
                        End If
                    Next colocap
                    '<-- generamos el final de la matriz
                    apunta = apunta + 1
                    Call rut_halla_cota_sobre_pendientes(pkfinal1, cotapk)
                    matdibupla(apunta, 1) = pkfinal1
                    matdibupla(apunta, 2) = cotapk
                    '<---- fin  bucle  para generar una matriz con los puntos intermedios y las cotasde los pendientes
                    '<--- rutina que detecta las cotas máximas y mínimas
                    xx1min = matdibupla(1, 1)
                    zz1min = matdibupla(1, 2)
                    xx1terreno = xx1min
                    zz1terreno = zz1min
                    ' The progress bar follows the points of the current sheet.
                    progresopun.Maximum = apunta
                    For contipla = 1 To apunta
                        progresopun.Value = contipla
                        xxpun1 = matdibupla(contipla, 1)
                        zzpun1 = matdibupla(contipla, 2)
                        If xxpun1 < xx1min Then xx1min = xxpun1
                        If xxpun1 > xx1terreno Then xx1terreno = xxpun1
                        If zzpun1 < zz1min Then zz1min = zzpun1
                        If zzpun1 > zz1terreno Then zz1terreno = zzpun1
                    Next contipla
                    '<--- fin rutina que detecta las cotas máximas y mínimas

                    If (checkterreno.Checked = True And checkterreno.Enabled = True) Or (existerasante = False And existefondo = True) Then
                        ' The terrain widens the extremes only when segments exist; this block
                        ' runs when the option is checked and enabled, or when the terrain is the
                        ' only data.
                        If totregfondo > 3 Then
                            For contifondo = 1 To totgruposterr
                                xx1int = matgruposterreno(contifondo, 1)
                                xx2int = matgruposterreno(contifondo, 2)
                                ' With no grade line, the heights gathered above are only the
                                ' default 0, so the terrain height at the sheet start, when found,
                                ' replaces both extremes.
                                If existerasante = False Then
                                    Call rut_halla_cota_sobre_terreno(xx1int, xx2int, pkini1, cotapk)
                                    ' -9999 is the value rut_halla_cota_sobre_terreno leaves when
                                    ' no segment in the run covers the chainage.
                                    If cotapk <> -9999 Then
                                        zz1min = cotapk

                                        zz1terreno = cotapk
                                    End If
                                End If

                                '<-- pasamos por el punto inicial
                                Call rut_halla_cota_sobre_terreno(xx1int, xx2int, pkini1, cotapk)
                                If cotapk <> -9999 And cotapk < zz1min Then zz1min = cotapk
                                If cotapk <> -9999 And cotapk > zz1terreno Then zz1terreno = cotapk
                                '<-- pasamos por el punto final
                                Call rut_halla_cota_sobre_terreno(xx1int, xx2int, pkfinal1, cotapk)
                                If cotapk <> -9999 And cotapk < zz1min Then zz1min = cotapk
                                If cotapk <> -9999 And cotapk > zz1terreno Then zz1terreno = cotapk
                                '<--- pasamos por cada uno de las cotas del terreno
                                For colocap = 4 To totregfondo
                                    ' Every terrain segment endpoint inside the sheet widens the
                                    ' extremes, whichever run it belongs to.
                                    FileGet(numfichmediodxffondo, regmediofondoalza, colocap)
                                    xxpun1 = regmediofondoalza.secx1
                                    zzpun1 = regmediofondoalza.secy1
                                    xxpun2 = regmediofondoalza.secx2
                                    zzpun2 = regmediofondoalza.secy2
                                    If pkini1 <= xxpun1 And xxpun1 <= pkfinal1 Then
                                        If xxpun1 < xx1min Then xx1min = xxpun1
                                        If xxpun1 > xx1terreno Then xx1terreno = xxpun1
                                        If zzpun1 < zz1min Then zz1min = zzpun1
                                        If zzpun1 > zz1terreno Then zz1terreno = zzpun1
                                    End If
                                    If pkini1 <= xxpun2 And xxpun2 <= pkfinal1 Then
                                        If xxpun2 < xx1min Then xx1min = xxpun2
                                        If xxpun2 > xx1terreno Then xx1terreno = xxpun2
                                        If zzpun2 < zz1min Then zz1min = zzpun2
                                        If zzpun2 > zz1terreno Then zz1terreno = zzpun2
                                    End If
                                Next colocap

                            Next contifondo
                        End If
                    End If

                    '<---- extraemos la cota Y de pantalla de inicio de los pendientes y rasantes
                    yy1 = zz1min / escalatejey
                    ' Worked example with step 10 and escalaV 100: zz1min 123.4 floors to 120, the
                    ' lowest grid line; cotabase then becomes 120 − 10·0.1 = 119, leaving 1 m (10
                    ' drawing units) between that line and the panel top.
                    cotabase = Int(yy1) * escalatejey
                    tipocambioyy1 = cotabase
                    cotabase = cotabase - 10 * (escalaV / 1000)
                    '<---- fin extraemos la cota Y de pantalla de inicio de los pendientes y rasantes
                    yy1 = zz1terreno / escalatejey
                    ' The top grid line is one step above the highest point: 147.2 gives (14 +
                    ' 1)·10 = 150.
                    yy1b = (Int(yy1) + 1) * escalatejey
                    tipocambioyy1b = yy1b
                    ' Adding incrementolongi to a height puts cotabase at model y 400, the panel's
                    ' top edge; with cotabase 119 it is 281.
                    incrementolongi = 400 - cotabase
                    '<--- pintado rejilla
                    If gridHz.Checked = True Then
                        '<-- línea izquierda horizontal
                        xx1e = xx1min + desplazamiento
                        yy1e = 400
                        zz1e = 0
                        ESCALARHV()
                        xx2e = xx1min + desplazamiento
                        yy2e = yy1b + incrementolongi
                        zz1e = 0
                        ESCALARHV()
                        cap = "GRID"
                        RUT_RECTA()
                        '<-- línea derecha horizontal
                        xx1e = xx1terreno + desplazamiento
                        yy1e = 400
                        zz1e = 0
                        ESCALARHV()
                        xx2e = xx1terreno + desplazamiento
                        yy2e = yy1b + incrementolongi
                        zz1e = 0
                        ESCALARHV()
                        cap = "GRID"
                        RUT_RECTA()
                        ' One horizontal line per step from the floored bottom to the top; the
                        ' bounds are the Integer copies taken above.
                        For orddib = tipocambioyy1 To tipocambioyy1b Step escalatejey
                            '<-- línea izquierda vertical hacia adentro
                            xx1e = xx1min + desplazamiento
                            yy1e = orddib + incrementolongi
                            zz1e = 0
                            ESCALARHV()
                            xx2e = xx1terreno + desplazamiento
                            yy2e = orddib + incrementolongi
                            zz1e = 0
                            ESCALARHV()
                            cap = "GRID"
                            RUT_RECTA()
                            '<-- texto de grid 
                            xx1e = xx1min + desplazamiento
                            yy1e = orddib + incrementolongi
                            zz1e = 0
                            ESCALARHV()
                            ' Lowers the label by half the text height so it is centred on its
                            ' line; justification 2 right-aligns it against the grid's left edge.
                            yy1 = yy1 - (paso / 2)
                            xx1 = xx1
                            cap = "GRID"
                            incli = 0
                            s = paso
                            texto = Format(orddib, "0.000") & " "
                            txjustificacion = "2"
                            RUTINA_TEXTO()
                            '<-- texto de grid
                            xx1e = xx1terreno + desplazamiento
                            yy1e = orddib + incrementolongi
                            zz1e = 0
                            ESCALARHV()
                            yy1 = yy1 - (paso / 2)
                            xx1 = xx1
                            cap = "GRID"
                            incli = 0
                            s = paso
                            ' Right-hand labels use justification 0, so they start at the grid's
                            ' right edge.
                            texto = " " & Format(orddib, "0.000")
                            txjustificacion = "0"
                            RUTINA_TEXTO()
                        Next orddib
                    End If
                    '<--- fin pintado rejiilla
                    escaladoV = gridV.Value

                    xx1b = pkini1
                    cotapk = 0
                    ' tipocambioXY marks the first pass, the only one in which the chainage is
                    ' snapped down to the grid step.
                    tipocambioXY = True
                    '<--- dibujo rejilla verticales
                    Do
40:
                        ' Vertical grid lines: the first at pkini1 itself, then at each multiple
                        ' of gridV up to pkfinal1; each runs from the panel top up to the higher
                        ' of the rasante and terrain heights there.
                        If existerasante = True Then
                            Call rut_halla_cota_sobre_rasante(xx1b, cotapk)
                            yy1terreno = cotapk
                        End If
                        '<--- fin rutina que halla la cota de la rasante
                        If (checkterreno.Checked = True And checkterreno.Enabled = True) Or (existerasante = False And existefondo = True) Then
                            If totregfondo > 3 Then
                                For contifondo = 1 To totgruposterr
                                    xx1int = matgruposterreno(contifondo, 1)
                                    xx2int = matgruposterreno(contifondo, 2)
                                    '<-- rutina que halla la cota del terreno para cada abscisa vertical
                                    Call rut_halla_cota_sobre_terreno(xx1int, xx2int, xx1b, cotapk)
                                    If cotapk > yy1terreno Then
                                        yy1terreno = cotapk
                                    End If
                                    '<-- fin rutina que halla la cota del terreno para cada abscisa vertical
                                Next contifondo
                            End If
                        End If
                        '<-- linea vertical rejilla grid
                        xx1e = xx1b + desplazamiento
                        yy1e = yy1terreno + incrementolongi
                        zz1e = 0
                        ESCALARHV()
                        xx2e = xx1b + desplazamiento
                        yy2e = 400
                        zz1e = 0
                        ESCALARHV()
                        cap = "GRID"
                        RUT_RECTA()
                        ' Example with step 20: starting at 327.5, the first line is drawn there,
                        ' then Fix gives 327 and the snap gives 320, so the next lines fall at
                        ' 340, 360 and so on.
                        xx1b = Fix(xx1b)
                        If tipocambioXY = True Then
                            tipotambioxx1 = Fix(xx1b / escaladoV) * escaladoV
                            xx1b = tipotambioxx1
                        End If
                        tipocambioXY = False

                        ' Stops once the next step would pass the sheet end; the end itself gets a
                        ' line only when it falls on the grid.
                        If xx1b + escaladoV <= pkfinal1 Then
                            xx1b = xx1b + escaladoV
                            ' Reset so that, without a grade line, the terrain maximum starts
                            ' afresh at the next chainage.
                            yy1terreno = -999
                        Else
                            Exit Do
                        End If
                    Loop

                    '<--- rutina pintado rasantes
                    If existerasante = True Then
                        ' Two polylines follow: PENDIENTES joins the vertices with straight grade
                        ' lines, RASANTES follows the densified curves from matpunras.
                        cuenta = apunta
                        tipolinea = "Continuous"
                        cap = "PENDIENTES"
                        Call INICIO_POLILINEA_2D()
                        For contipla = 1 To apunta
                            xxpun1 = matdibupla(contipla, 1)
                            zzpun1 = matdibupla(contipla, 2)
                            xx1e = xxpun1 + desplazamiento
                            yy1e = zzpun1 + incrementolongi
                            zz1e = 0
                            ESCALARHV()
                            Call RUT_VERTICE_2D()
                        Next contipla
                        '<-- punto inicial rasante
                        apunta = 1
                        ' matdibupla is refilled for the rasante; the grade points above are no
                        ' longer needed once their polyline is written.
                        Call rut_halla_cota_sobre_rasante(pkini1, cotapk)
                        matdibupla(apunta, 1) = pkini1
                        matdibupla(apunta, 2) = cotapk
                        '<-- fin punto inicial rasante
                        For colocap = 1 To totpunras
                            apdxf = matpunras(colocap, 1)
                            cotataldxf = matpunras(colocap, 2)
                            If pkini1 < apdxf And apdxf < pkfinal1 Then
                                apunta = apunta + 1
                                matdibupla(apunta, 1) = apdxf
                                matdibupla(apunta, 2) = cotataldxf
                            End If
                        Next colocap
                        '<-- punto final rasante
                        apunta = apunta + 1
                        Call rut_halla_cota_sobre_rasante(pkfinal1, cotapk)
                        matdibupla(apunta, 1) = pkfinal1
                        matdibupla(apunta, 2) = cotapk
                        '<-- fin punto final rasante
                        cuenta = apunta
                        tipolinea = "Continuous"
                        cap = "RASANTES"
                        Call INICIO_POLILINEA_2D()

                        progresopun.Minimum = 1
                        progresopun.Maximum = apunta
                        progresopun.Value = 1
                        For contipla = 1 To apunta
                            progresopun.Value = contipla
                            Application.DoEvents()      '<-- refresco de la barra de progreso
                            xxpun1 = matdibupla(contipla, 1)
                            zzpun1 = matdibupla(contipla, 2)
                            xx1e = xxpun1 + desplazamiento
                            yy1e = zzpun1 + incrementolongi
                            zz1e = 0
                            ESCALARHV()
                            Call RUT_VERTICE_2D()
                        Next contipla
                    End If
                    '<--- rutina pintado terrenos

                    If (checkterreno.Checked = True And checkterreno.Enabled = True) Or (existerasante = False And existefondo = True) Then
                        If totregfondo > 3 Then
                            For contifondo = 1 To totgruposterr
                                xx1int = matgruposterreno(contifondo, 1)
                                xx2int = matgruposterreno(contifondo, 2)
                                ' One TERRENO polyline per connected run: the start at pkini1 when
                                ' found, the first endpoint of each segment inside the sheet, then
                                ' the end at pkfinal1 or, when the run does not reach it, the
                                ' second endpoint of the file's last segment if that lies inside.
                                apunta = 0
                                Call rut_halla_cota_sobre_terreno(xx1int, xx2int, pkini1, cotapk)
                                If cotapk = -9999 Then
                                Else
                                    apunta = apunta + 1
                                    matdibupla(apunta, 1) = pkini1
                                    matdibupla(apunta, 2) = cotapk
                                End If
42:
                                ' xx1int and xx2int are record numbers, not chainages; FileGet
                                ' walks the run's segments in file order.
                                For colocap = xx1int To xx2int
                                    FileGet(numfichmediodxffondo, regmediofondoalza, colocap)
                                    xxpun1 = regmediofondoalza.secx1
                                    zzpun1 = regmediofondoalza.secy1
                                    xxpun2 = regmediofondoalza.secx2
                                    zzpun2 = regmediofondoalza.secy2
                                    apdxf = xxpun1
                                    cotataldxf = zzpun1
                                    If pkini1 < apdxf And apdxf < pkfinal1 Then
                                        apunta = apunta + 1
                                        matdibupla(apunta, 1) = apdxf
                                        matdibupla(apunta, 2) = cotataldxf
                                    End If
                                Next colocap
                                Call rut_halla_cota_sobre_terreno(xx1int, xx2int, pkfinal1, cotapk)
                                If cotapk = -9999 Then
                                    FileGet(numfichmediodxffondo, regmediofondoalza, totregfondo)
                                    xxpun1 = regmediofondoalza.secx1
                                    zzpun1 = regmediofondoalza.secy1
                                    xxpun2 = regmediofondoalza.secx2
                                    zzpun2 = regmediofondoalza.secy2
                                    apdxf = xxpun2
                                    cotataldxf = zzpun2
                                    If pkini1 < apdxf And apdxf < pkfinal1 Then
                                        apunta = apunta + 1
                                        matdibupla(apunta, 1) = apdxf
                                        matdibupla(apunta, 2) = cotataldxf
                                    End If
                                Else
                                    apunta = apunta + 1
                                    matdibupla(apunta, 1) = pkfinal1
                                    matdibupla(apunta, 2) = cotapk
                                End If
44:
                                '<-----  fin desarrollo linea nuevos apuntes

                                cuenta = apunta
                                tipolinea = "Continuous"
                                cap = "TERRENO"
                                Call INICIO_POLILINEA_2D()
                                progresopun.Minimum = 1
                                progresopun.Maximum = apunta
                                progresopun.Value = 1
                                For contipla = 1 To apunta
                                    progresopun.Value = contipla
                                    Application.DoEvents()      '<-- refresco de la barra de progreso
                                    xxpun1 = matdibupla(contipla, 1)
                                    zzpun1 = matdibupla(contipla, 2)
                                    xx1e = xxpun1 + desplazamiento
                                    yy1e = zzpun1 + incrementolongi
                                    zz1e = 0
                                    ESCALARHV()
                                    Call RUT_VERTICE_2D()
                                Next contipla
                            Next contifondo
                        End If
                    End If

                    '<---- bucle para generar marco textos cuadros
                    txjustificacion = "0"
                    ' Frame in drawing units: 140 units left of the lowest chainage for the titles
                    ' and 20 right of the highest; longitudvector is its full width, used at the
                    ' end of the sheet to place the next one.
                    marcoxini = xx1min - (140 * paso2)
                    marcoxini = (marcoxini / escalaH) * 1000
                    marcoxfin = xx1terreno + (20 * paso2)
                    marcoxfin = (marcoxfin / escalaH) * 1000
                    longitudvector = marcoxfin - marcoxini
                    '<--- pintar marco
                    '<- lineas horizontales
                    xx1e = xx1min - (140 * paso2) + desplazamiento
                    yy1e = 400
                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1terreno + (20 * paso2) + desplazamiento
                    yy2e = 400
                    zz1e = 0
                    ESCALARHV()
                    cap = "GRID"
                    RUT_RECTA()
                    xx1e = xx1min - (140 * paso2) + desplazamiento
                    ' Vertical offsets carry the extra factor V/Hz because escalaV contains it;
                    ' 400 − 20·paso2·V/Hz thus lands exactly 20 drawing units below the panel top
                    ' at any scale and ratio.
                    yy1e = 400 - (20 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1terreno + (20 * paso2) + desplazamiento
                    yy2e = 400 - (20 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    cap = "GRID"
                    RUT_RECTA()
                    ' This row line starts 80 units left of the lowest chainage, so the leftmost
                    ' 60 units of the title column stay one merged cell for the COTAS title.
                    xx1e = xx1min - (80 * paso2) + desplazamiento
                    yy1e = 400 - (50 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1terreno + (20 * paso2) + desplazamiento
                    yy2e = 400 - (50 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    cap = "GRID"
                    RUT_RECTA()
                    '<--- calculo de la altura del rectangulo de textos según exista o no el terreno
                    If (checkterreno.Checked = False Or checkterreno.Enabled = False) And existerasante = True Then
                        ' Rows from the panel top down, in drawing units: grades 0-20, rasante
                        ' heights 20-50, terrain 50-80 when shown, cumulative distances the next
                        ' 30, chainages the last 10; existeeemp is the terrain row's height, 0 or
                        ' 30.
                        existeeemp = 0
                    Else
                        existeeemp = 30
                    End If
                    '<- panel menor izquierda
                    xx1e = xx1min - (140 * paso2) + desplazamiento
                    yy1e = 400 - ((50 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    '<--- fin panel menor izquierda
                    xx2e = xx1terreno + (20 * paso2) + desplazamiento
                    yy2e = 400 - ((50 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    cap = "GRID"
                    RUT_RECTA()
                    '<-- panel mayor izquierda
                    xx1e = xx1min - (140 * paso2) + desplazamiento
                    yy1e = 400 - ((80 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1terreno + (20 * paso2) + desplazamiento
                    yy2e = 400 - ((80 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    cap = "GRID"
                    RUT_RECTA()
                    '<-- panel franja superior
                    xx1e = xx1min - (140 * paso2) + desplazamiento
                    yy1e = 400 - ((90 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    '<--- fin panel franja superior
                    xx2e = xx1terreno + (20 * paso2) + desplazamiento
                    yy2e = 400 - ((90 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    cap = "GRID"
                    RUT_RECTA()
                    '<--- lineas verticales
                    xx1e = xx1min - (140 * paso2) + desplazamiento
                    ' Vertical dividers at 140 and 20 units left of the lowest chainage and 20
                    ' units right of the highest, each spanning the full panel height of 90 plus
                    ' the terrain row.
                    yy1e = 400
                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1min - (140 * paso2) + desplazamiento
                    yy2e = 400 - ((90 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    cap = "GRID"
                    RUT_RECTA()
                    xx1e = xx1min - (20 * paso2) + desplazamiento
                    yy1e = 400
                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1min - (20 * paso2) + desplazamiento
                    yy2e = 400 - ((90 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    cap = "GRID"
                    RUT_RECTA()
                    '<-- linea derecha
                    xx1e = xx1terreno + (20 * paso2) + desplazamiento
                    yy1e = 400
                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1terreno + (20 * paso2) + desplazamiento
                    yy2e = 400 - ((90 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    cap = "GRID"
                    RUT_RECTA()
                    '<-- linea división superior de terreno y resto
                    xx1e = xx1min - (80 * paso2) + desplazamiento
                    ' Separates the RASANTE and TERRENO cells from the COTAS cell, from 20 down to
                    ' 50 + existeeemp units.
                    yy1e = 400 - ((20 * paso2) * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1min - (80 * paso2) + desplazamiento
                    yy2e = 400 - ((50 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    cap = "GRID"
                    RUT_RECTA()
                    '<--- introducción de textos
                    '<---- titulo_1
                    xx1e = xx1min - (110 * paso2) + desplazamiento
                    ' Each title sits at the vertical middle of its row: 10 for grades, 35 for
                    ' rasante, 65 for terrain, 65 + existeeemp for distances and 85 + existeeemp
                    ' for chainages, then lowered by half its height.
                    yy1e = 400 - ((10 * paso2) * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    yy1 = yy1 - (paso / 2)
                    cap = "GRID"
                    incli = 0
                    s = paso
                    texto = "GRADIENTES Y PENDIENTES"
                    RUTINA_TEXTO()
                    '<---- fin titulo_1
                    '<---- titulo_2
                    xx1e = xx1min - (117 * paso2) + desplazamiento

                    ' The COTAS title is centred across the rasante and terrain rows, hence half
                    ' of existeeemp.
                    yy1e = 400 - ((35 + (existeeemp / 2)) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    yy1 = yy1 - (paso / 2)
                    cap = "GRID"
                    incli = 0
                    s = paso
                    texto = CStr("COTAS")
                    RUTINA_TEXTO()
                    '<---- fin titulo_2
                    '<---- titulo_3
                    xx1e = xx1min - (60 * paso2) + desplazamiento
                    yy1e = 400 - (35 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    yy1 = yy1 - (paso / 2)
                    cap = "GRID"
                    incli = 0
                    s = paso
                    texto = CStr("RASANTE")

                    RUTINA_TEXTO()
                    '<---- fin titulo_3
                    '<---- condicional para dibujar solo terreno si existe
                    If existeeemp = 0 Then GoTo 15
                    '<---- titulo_6
                    xx1e = xx1min - (60 * paso2) + desplazamiento
                    ' Reached only with a terrain row; without one the jump to label 15 skips this
                    ' title.
                    yy1e = 400 - (65 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    yy1 = yy1 - (paso / 2)
                    cap = "GRID"
                    incli = 0
                    s = paso
                    texto = CStr("TERRENO")
                    RUTINA_TEXTO()
                    '<---- fin titulo_6
15:
                    '<---- titulo_4
                    xx1e = xx1min - (117 * paso2) + desplazamiento

                    yy1e = 400 - ((65 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    yy1 = yy1 - (paso / 2)
                    cap = "GRID"
                    incli = 0
                    s = paso
                    texto = CStr("DISTANCIAS ACUMULADAS")
                    RUTINA_TEXTO()
                    '<---- fin titulo_4
                    '<---- titulo_5
                    xx1e = xx1min - (94 * paso2) + desplazamiento
                    yy1e = 400 - ((85 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                    zz1e = 0
                    ESCALARHV()
                    yy1 = yy1 - (paso / 2)
                    cap = "GRID"
                    incli = 0
                    s = paso
                    texto = CStr("KILOMETRAJE")
                    RUTINA_TEXTO()
                    '<---- fin titulo_5
                    '<<<---- fin trabajos para dibujarcuadro de texto bajo pendientes y rasantes
                    '<-----  escribir textos primer recuadro pendientes y terreno
                    dif1b = 0
                    existeporencima = False
                    tipocambioXY = True
                    escaladoV = gridV.Value
                    xx1b = pkini1

                    '<<<---- bucle pendientes
                    Do
60:
                        If existerasante = True Then
                            Call rut_halla_cota_sobre_rasante(xx1b, cotapk)
                            yy1terreno = cotapk
                            xx1e = xx1b + desplazamiento
                            ' Rasante heights are written rotated 90 degrees and right-justified
                            ' at the top of their row, so the text hangs down into the row.
                            yy1e = 400 - ((20 * paso2) * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                            zz1e = 0
                            ESCALARHV()
                            yy1 = yy1
                            ' The rotated text is moved half the title height to the right of its
                            ' grid line.
                            xx1 = xx1 + (paso / 2)
                            cap = "TEXTO"
                            incli = 90
                            s = escalatexto
                            texto = Format(cotapk, "0.000")
                            txjustificacion = "2"
                            RUTINA_TEXTO()
                        End If
                        ' The cumulative distance goes at the top of the distance row, which moves
                        ' down by existeeemp when the terrain row is present.
                        xx1e = xx1b + desplazamiento
                        yy1e = 400 - ((50 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                        zz1e = 0
                        ESCALARHV()
                        yy1 = yy1
                        xx1 = xx1 + (paso / 2)
                        cap = "TEXTO"
                        incli = 90
                        s = escalatexto
                        texto = Format(dif1b, "0.000")
                        txjustificacion = "2"
                        RUTINA_TEXTO()
                        xx1b = Fix(xx1b)
                        If tipocambioXY = True Then
                            tipotambioxx1 = Fix(xx1b / escaladoV) * escaladoV
                            xx1b = tipotambioxx1
                        End If
                        tipocambioXY = False
                        If xx1b + escaladoV <= pkfinal1 Then
                            xx1b = xx1b + escaladoV
                            ' Starting at 327.5 with step 20: after the snap the next label is at
                            ' 340 with distance 12.5, then 360 with 32.5; later steps add 20 each.
                            If dif1b = 0 Then dif1b = xx1b - pkini1 Else dif1b = dif1b + escaladoV
                        Else
                            ' When the last grid step falls short of the sheet end, one more label
                            ' is written at pkfinal1 with the remaining distance added; for the
                            ' sheet ending at margefi, existeporencima allows that extra label
                            ' only once.
                            If xx1b <> pkfinal1 And xx1b + escaladoV > pkfinal1 And pkfinal1 <> margefi Then
                                dif1b = dif1b + (pkfinal1 - xx1b)
                                xx1b = pkfinal1
                            Else
                                If xx1b <> pkfinal1 And xx1b + escaladoV > pkfinal1 And pkfinal1 = margefi And existeporencima = False Then
                                    dif1b = dif1b + (pkfinal1 - xx1b)
                                    xx1b = pkfinal1
                                    existeporencima = True
                                Else
                                    Exit Do
                                End If
                            End If
                        End If
                    Loop
                    If (checkterreno.Checked = True And checkterreno.Enabled = True) Or (existerasante = False And existefondo = True) Then
                        If totregfondo > 3 Then
                            dif1b = 0
                            existeporencima = False
                            tipocambioXY = True
                            escaladoV = gridV.Value
                            xx1b = pkini1
                            Do
70:
                                If totgruposterr > 1 Then

                                Else
                                    ' Terrain heights are labelled only for a single connected
                                    ' run, searching all segment records; a chainage without
                                    ' terrain gets no label and no snap.
                                    Call rut_halla_cota_sobre_terreno(4, totregfondo, xx1b, cotapk)
                                    yy1terreno = cotapk
                                    If yy1terreno <> -9999 Then

                                        xx1e = xx1b + desplazamiento
                                        yy1e = 400 - ((50 * paso2) * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                                        zz1e = 0
                                        ESCALARHV()
                                        yy1 = yy1
                                        xx1 = xx1 + (paso / 2)
                                        cap = "TEXTO"
                                        incli = 90
                                        s = escalatexto
                                        texto = Format(cotapk, "0.000")
                                        txjustificacion = "2"
                                        RUTINA_TEXTO()
                                        xx1b = Fix(xx1b)
                                        If tipocambioXY = True Then
                                            tipotambioxx1 = Fix(xx1b / escaladoV) * escaladoV
                                            xx1b = tipotambioxx1
                                        End If
                                    End If
                                End If
72:
                                If xx1b + escaladoV <= pkfinal1 Then
                                    xx1b = xx1b + escaladoV
                                    dif1b = dif1b + escaladoV
                                Else
                                    ' Same closing rule as the loop above: one extra label at
                                    ' pkfinal1, allowed once.
                                    If xx1b <> pkfinal1 And xx1b + escaladoV > pkfinal1 And existeporencima = False Then
                                        dif1b = dif1b + (pkfinal1 - xx1b)

                                        xx1b = pkfinal1
                                        existeporencima = True
                                    Else
                                        Exit Do
                                    End If
                                End If
                            Loop
                        End If
                    End If

                    '<-- fin escribir textos primer recuadro pendientes y terreno
                    '<-- introducimos el recuadro de información del kilometraje del cuadro

                    If pkfinal1 - pkini1 > 100 Then
                        ' Chainage labels every 100 m are written only on sheets longer than 100
                        ' m; the text for each value comes from FormatoTexto_Clip. The flag set
                        ' here makes the snap below happen.
                        tipocambioXY = True
                        '<-- texto inicial
                        FormatoTexto_Clip(pkini1, nombrecalle)
                        xx1e = pkini1 + desplazamiento
                        yy1e = 400 - ((87 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                        zz1e = 0
                        ESCALARHV()
                        yy1 = yy1
                        xx1 = xx1 + (paso / 2)
                        cap = "TEXTO"
                        incli = 0
                        s = escalatexto
                        texto = nombrecalle
                        txjustificacion = "1"
                        RUTINA_TEXTO()
                        '<-- texto final
                        FormatoTexto_Clip(pkfinal1, nombrecalle)
                        xx1e = pkfinal1 + desplazamiento
                        yy1e = 400 - ((87 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                        zz1e = 0
                        ESCALARHV()
                        yy1 = yy1
                        xx1 = xx1 + (paso / 2)
                        cap = "TEXTO"
                        incli = 0
                        s = escalatexto
                        texto = nombrecalle
                        txjustificacion = "1"
                        RUTINA_TEXTO()

                        '<-- escritura bucle de textos
                        Dim pkinterinicial As Double = pkini1 + 100
                        ' Intermediate chainage labels start 100 past the sheet start, truncated
                        ' and snapped down to the grid step: with pkini1 320 and step 20 the first
                        ' is at 420, then 520 and so on while the next stays below pkfinal1.
                        pkinterinicial = Fix(pkinterinicial)
                        If tipocambioXY = True Then
                            tipotambioxx1 = Fix(pkinterinicial / escaladoV) * escaladoV
                            pkinterinicial = tipotambioxx1
                        End If
                        Do
80:
                            FormatoTexto_Clip(pkinterinicial, nombrecalle)
                            xx1e = pkinterinicial + desplazamiento
                            yy1e = 400 - ((87 + existeeemp) * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                            zz1e = 0
                            ESCALARHV()
                            yy1 = yy1
                            xx1 = xx1 + (paso / 2)
                            cap = "TEXTO"
                            incli = 0
                            s = escalatexto
                            texto = nombrecalle
                            txjustificacion = "1"
                            RUTINA_TEXTO()
                            If pkinterinicial + 100 < pkfinal1 Then
                                pkinterinicial = pkinterinicial + 100
                            Else
                                Exit Do
                            End If
                        Loop
                        '<-- fin escritura bucle de textos
                    End If
                    '<-- fin escribir textos segundo recuadro pendientes y terreno


                    '<---- inclusion de pasos ciclicos  en la matriz de la rasante
                    '<----  Adaptación operación con matriz de tramos rectos
                    '<---- rellenar matriz de dibujo con los pasos
                    posmatrizinter = 0
                    ' Rasante heights at both sheet ends serve as the clipped endpoints of
                    ' sections that cross a sheet boundary.
                    rut_halla_cota_sobre_rasante(pkini1, cotapk)
                    cotabusquedarasante = cotapk
                    rut_halla_cota_sobre_rasante(pkfinal1, cotapk)
                    cotabusquedarasante2 = cotapk
                    For contpasos = 1 To totrectas
                        pkini1inter = mattramosrectas(contpasos, 1)
                        zz1inter = mattramosrectas(contpasos, 2)
                        pkfin1inter = mattramosrectas(contpasos, 3)
                        zz2inter = mattramosrectas(contpasos, 4)
                        pendiente = mattramosrectas(contpasos, 5)
                        '<-- Bucle del pasohorizontales
                        If pkini1inter <= pkini1 And pkini1 < pkfin1inter And pkfin1inter <= pkfinal1 Then
                            posmatrizinter = posmatrizinter + 1
                            matrasanteindividual(posmatrizinter, 1) = pkini1
                            matrasanteindividual(posmatrizinter, 2) = cotabusquedarasante
                            matrasanteindividual(posmatrizinter, 3) = pkfin1inter
                            matrasanteindividual(posmatrizinter, 4) = zz2inter
                            matrasanteindividual(posmatrizinter, 5) = pendiente
                        Else
                            If pkini1inter <= pkini1 And pkini1 < pkfin1inter And pkfinal1 < pkfin1inter Then
                                '<-- paso inicial a final interior
                                posmatrizinter = posmatrizinter + 1
                                matrasanteindividual(posmatrizinter, 1) = pkini1
                                matrasanteindividual(posmatrizinter, 2) = cotabusquedarasante
                                matrasanteindividual(posmatrizinter, 3) = pkfinal1
                                matrasanteindividual(posmatrizinter, 4) = cotabusquedarasante2
                                matrasanteindividual(posmatrizinter, 5) = pendiente
                                '<-- fin paso inicial a final interior
                            Else
                                If pkini1 < pkini1inter And pkini1inter < pkfinal1 And pkfinal1 <= pkfin1inter Then
                                    '<-- paso intermedioinf final
                                    posmatrizinter = posmatrizinter + 1
                                    matrasanteindividual(posmatrizinter, 1) = pkini1inter
                                    matrasanteindividual(posmatrizinter, 2) = zz1inter
                                    matrasanteindividual(posmatrizinter, 3) = pkfinal1
                                    matrasanteindividual(posmatrizinter, 4) = cotabusquedarasante2
                                    matrasanteindividual(posmatrizinter, 5) = pendiente
                                    '<-- fin paso intermediofinal
                                Else
                                    '<--intermedio interior
                                    If pkini1 < pkini1inter And pkini1inter < pkfinal1 And pkfin1inter < pkfinal1 Then
                                        'Paso intermedio interior
                                        posmatrizinter = posmatrizinter + 1
                                        matrasanteindividual(posmatrizinter, 1) = pkini1inter
                                        matrasanteindividual(posmatrizinter, 2) = zz1inter
                                        matrasanteindividual(posmatrizinter, 3) = pkfin1inter
                                        matrasanteindividual(posmatrizinter, 4) = zz2inter
                                        matrasanteindividual(posmatrizinter, 5) = pendiente
                                        ' Paso intermedio interior
                                    Else

                                    End If
                                End If
                            End If
                        End If
90:
                    Next contpasos
                    '<-- Fin Bucle del pasohorizontales

                    '<---- fin rellenar matriz con los pasos

                    For contpasos = 1 To posmatrizinter
                        pkini1inter = matrasanteindividual(contpasos, 1)
                        zz1inter = matrasanteindividual(contpasos, 2)
                        pkfin1inter = matrasanteindividual(contpasos, 3)
                        zz2inter = matrasanteindividual(contpasos, 4)
                        pendiente = matrasanteindividual(contpasos, 5)
                        ' The grade label is centred on the clipped part of its section, 14 units
                        ' below the panel top, in percent with two decimals.
                        xx1e = ((pkini1inter + pkfin1inter) / 2) + desplazamiento
                        yy1e = 400 - ((14 * paso2) * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))
                        zz1e = 0
                        ESCALARHV()
                        yy1 = yy1
                        xx1 = xx1 + (paso / 2)
                        cap = "TEXTO"
                        incli = 0
                        s = escalatexto
                        texto = CStr(Format(pendiente, "0.00")) & "%"
                        txjustificacion = "1"
                        RUTINA_TEXTO()
                    Next contpasos
                    '</-- Fin rutina que rellena la matriz con los datos
                    '<---- fin inclusion de pasos cicliocs en la matriz de la rasante

                    '<--- Rutina que genera en el panel del desglose de la rasante
                    For contgeneraresquema = 4 To totmedio
                        FileGet(numfichmediodxf, regmedioalza, contgeneraresquema)
                        apdxf = regmedioalza.apk
                        cotataldxf = regmedioalza.acota
                        longitu = regmedioalza.alongi
                        kv = regmedioalza.akv
                        penent = regmedioalza.apenentra
                        pensal = regmedioalza.apensale
                        kilometrotramo1 = regmedioalza.apkinitram
                        kilometrotramo2 = regmedioalza.apkfintram
                        ' Vertices without a curve (kv = 0) are skipped.
                        If kv = 0 Then GoTo saltaeseresquema
                        '<<--- linea inicial
                        If pkini1 <= kilometrotramo1 And kilometrotramo1 <= pkfinal1 Then
                            rut_halla_cota_sobre_rasante(kilometrotramo1, cotapk)
                            cotainicial = cotapk
                            xx1e = kilometrotramo1 + desplazamiento
                            yy1e = cotainicial + incrementolongi
                            zz1e = 0
                            ESCALARHV()
                            xx2e = kilometrotramo1 + desplazamiento
                            yy2e = cotainicial + incrementolongi
                            zz1e = 0
                            ESCALARHV()
                            ' Both ends are the same point; pulling them 4 units down and up makes
                            ' an 8-unit vertical tick.
                            yy1 = yy1 - 4
                            yy2 = yy2 + 4
                            cap = "PENDIENTES"
                            RUT_RECTA()
                            '<---- texto inicial
                            FormatoTexto_Clip(kilometrotramo1, nombrecalle)
                            ' texto1 joins the formatted chainage with the height to three
                            ' decimals in brackets.
                            texto1 = nombrecalle & "(" & Format(cotainicial, "0.000") & ")"
                            xx1e = kilometrotramo1 + desplazamiento
                            yy1e = cotainicial + incrementolongi
                            zz1e = 0
                            ESCALARHV()
                            yy1 = yy1 + 2
                            xx1 = xx1 + 7
                            cap = "TEXTO"
                            incli = 90
                            s = escalatexto
                            texto = texto1
                            txjustificacion = "0"
                            RUTINA_TEXTO()
                            '<<---- fin texto inicial
                        End If
                        '<<--- fin linea inicial
                        '<<--- linea final
                        If pkini1 <= kilometrotramo2 And kilometrotramo2 <= pkfinal1 Then
                            rut_halla_cota_sobre_rasante(kilometrotramo2, cotapk)
                            cotafinal = cotapk
                            xx1e = kilometrotramo2 + desplazamiento
                            yy1e = cotafinal + incrementolongi
                            zz1e = 0
                            ESCALARHV()
                            xx2e = kilometrotramo2 + desplazamiento
                            yy2e = cotafinal + incrementolongi
                            zz1e = 0
                            ESCALARHV()
                            yy1 = yy1 - 4
                            yy2 = yy2 + 4
                            cap = "PENDIENTES"
                            RUT_RECTA()
                            '<---- texto final
                            FormatoTexto_Clip(kilometrotramo2, nombrecalle)
                            texto1 = nombrecalle & "(" & Format(cotafinal, "0.000") & ")"
                            xx1e = kilometrotramo2 + desplazamiento
                            yy1e = cotafinal + incrementolongi
                            zz1e = 0
                            ESCALARHV()
                            yy1 = yy1 + 2
                            xx1 = xx1 - 2
                            cap = "TEXTO"
                            incli = 90
                            s = escalatexto
                            texto = texto1
                            txjustificacion = "0"
                            RUTINA_TEXTO()
                            '<<---- fin textofinal
                        End If
                        '<<--- fin linea final

saltaeseresquema:
                    Next contgeneraresquema
                    'Rutina para enviar información sobre panel de información de los vértices analizados
                    If CheckVertices.Checked = True Then
                        ' Vertex boxes: for each curved vertex inside the sheet, a line rises from
                        ' the vertex through the top grid line to 44 units above it, and a 55-unit
                        ' box beside it lists PK, CV, KV, L and B.
                        For contgeneraresquema = 4 To totmedio
                            FileGet(numfichmediodxf, regmedioalza, contgeneraresquema)
                            apdxf = regmedioalza.apk
                            cotataldxf = regmedioalza.acota
                            longitu = regmedioalza.alongi
                            kv = regmedioalza.akv
                            penent = regmedioalza.apenentra
                            pensal = regmedioalza.apensale
                            kilometrotramo1 = regmedioalza.apkinitram
                            kilometrotramo2 = regmedioalza.apkfintram
                            If kv = 0 Then GoTo salto03

                            If pkini1 <= apdxf And apdxf <= pkfinal1 Then
                                xx1e = apdxf + desplazamiento
                                yy1e = cotataldxf + incrementolongi
                                zz1e = 0
                                ESCALARHV()
                                xx2e = apdxf + desplazamiento
                                yy2e = yy1b + incrementolongi
                                zz1e = 0
                                ESCALARHV()
                                yy1 = yy1
                                ' yy1b is the top grid height, so after scaling the line ends 44
                                ' drawing units above the top grid line.
                                yy2 = yy2 + 6 + 38
                                cap = "PENDIENTES"
                                RUT_RECTA()
                                '<---- PK
                                FormatoTexto_Clip(apdxf, nombrecalle)
                                texto1 = "PK=" & nombrecalle
                                xx1e = apdxf + desplazamiento
                                yy1e = yy1b + incrementolongi
                                zz1e = 0
                                ESCALARHV()
                                ' The five texts are stacked from 35 units above the top grid line
                                ' down to 7 in steps of 7: PK, CV, KV, L, B.
                                yy1 = yy1 + 35
                                xx1 = xx1 + 2
                                cap = "TEXTO"
                                incli = 0
                                s = escalatexto
                                texto = texto1
                                txjustificacion = "0"
                                RUTINA_TEXTO()
                                '<---- fin PK 
                                '<---- cotas vértice
                                texto1 = "CV=" & Format(cotataldxf, "0.000")
                                xx1e = apdxf + desplazamiento
                                yy1e = yy1b + incrementolongi
                                zz1e = 0
                                ESCALARHV()
                                yy1 = yy1 + 28
                                xx1 = xx1 + 2
                                cap = "TEXTO"
                                incli = 0
                                s = escalatexto
                                texto = texto1
                                txjustificacion = "0"
                                RUTINA_TEXTO()
                                '<---- fin cotas vértice
                                '<--- kv vertical
                                texto1 = "KV=" & Format(kv, "0.000")
                                xx1e = apdxf + desplazamiento
                                yy1e = yy1b + incrementolongi
                                zz1e = 0
                                ESCALARHV()
                                yy1 = yy1 + 21
                                xx1 = xx1 + 2
                                cap = "TEXTO"
                                incli = 0
                                s = escalatexto
                                texto = texto1
                                txjustificacion = "0"
                                RUTINA_TEXTO()
                                '<---- fin KV
                                '<---- longitud circular
                                texto1 = "L=" & Format(longitu, "0.000")
                                xx1e = apdxf + desplazamiento
                                yy1e = yy1b + incrementolongi
                                zz1e = 0
                                ESCALARHV()
                                yy1 = yy1 + 14
                                xx1 = xx1 + 2
                                cap = "TEXTO"
                                incli = 0
                                s = escalatexto
                                texto = texto1
                                txjustificacion = "0"
                                RUTINA_TEXTO()
                                '<---- fin longitud circular
                                '<---- buscar punto tangencia
                                Dim tangencia As Double
                                ' B is the vertical distance between vertex and curve,
                                ' (L/2)²/(2·KV) = L²/(8·KV); with L 100 and KV 2000 it is
                                ' 2500/4000 = 0.625. kv cannot be 0 here because such vertices
                                ' were skipped.
                                tangencia = (longitu / 2) ^ 2 / (2 * kv)
                                texto1 = "B=" & Format(tangencia, "0.000")
                                xx1e = apdxf + desplazamiento
                                yy1e = yy1b + incrementolongi
                                zz1e = 0
                                ESCALARHV()
                                yy1 = yy1 + 7
                                xx1 = xx1 + 2
                                cap = "TEXTO"
                                incli = 0
                                s = escalatexto
                                texto = texto1
                                txjustificacion = "0"
                                RUTINA_TEXTO()
                                '<----- fin buscar punto tangencia
                                '<-- linea principal
                                xx1e = apdxf + desplazamiento
                                yy1e = yy1b + incrementolongi
                                zz1e = 0
                                ESCALARHV()
                                xx2e = apdxf + desplazamiento
                                yy2e = yy1b + incrementolongi
                                zz1e = 0
                                ESCALARHV()
                                '<<---- linea izquierda penatrante y saliente
                                yy1 = yy1 + 6 + 38
                                yy2 = yy2 + 6 + 38
                                xx1 = xx1
                                xx2 = xx2 + 55
                                cap = "PENDIENTES"
                                RUT_RECTA()
                                xx1e = apdxf + desplazamiento
                                yy1e = yy1b + incrementolongi
                                zz1e = 0
                                ESCALARHV()
                                xx2e = apdxf + desplazamiento
                                yy2e = yy1b + incrementolongi
                                zz1e = 0
                                ESCALARHV()
                                yy1 = yy1 + 3
                                yy2 = yy2 + 6 + 38
                                xx1 = xx1 + 55
                                xx2 = xx2 + 55
                                cap = "PENDIENTES"
                                RUT_RECTA()
                                xx1e = apdxf + desplazamiento
                                yy1e = yy1b + incrementolongi
                                zz1e = 0
                                ESCALARHV()
                                xx2e = apdxf + desplazamiento
                                yy2e = yy1b + incrementolongi
                                zz1e = 0
                                ESCALARHV()
                                yy1 = yy1 + 3
                                yy2 = yy2 + 3
                                xx1 = xx1
                                xx2 = xx2 + 55
                                cap = "PENDIENTES"
                                RUT_RECTA()
                            End If

salto03:
                        Next contgeneraresquema
                    End If


                    '<--- fin rutina que genera el panel del desglose de la rasante


                    '<---- cuadro escala tejey
                    xx1e = xx1min - (100 * paso2) + desplazamiento
                    ' Scale symbol at the upper left: a horizontal arrow from 100 to 53 units left
                    ' of the lowest chainage at 15 units up, and a vertical arrow from 15 to 62
                    ' units up, labelled with the horizontal and vertical scales.
                    yy1e = 400 + (15 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1min - (60 * paso2) + desplazamiento
                    yy2e = 400 + (15 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    cap = "ESCALAS"
                    RUT_RECTA()
                    '<-- linea perpendicular derecha
                    xx1e = xx1min - (60 * paso2) + desplazamiento
                    ' With the next two lines this forms a triangular arrowhead with a 4-unit base
                    ' and its tip 53 units left of the lowest chainage.
                    yy1e = 400 + (13 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1min - (60 * paso2) + desplazamiento
                    yy2e = 400 + (17 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    cap = "ESCALAS"
                    RUT_RECTA()
                    '<-- linea abrir derecha
                    xx1e = xx1min - (60 * paso2) + desplazamiento
                    yy1e = 400 + (13 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1min - (53 * paso2) + desplazamiento
                    yy2e = 400 + (15 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    cap = "ESCALAS"
                    RUT_RECTA()
                    '<-- linea abrir izquierda
                    xx1e = xx1min - (60 * paso2) + desplazamiento
                    yy1e = 400 + (17 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1min - (53 * paso2) + desplazamiento
                    yy2e = 400 + (15 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    cap = "ESCALAS"
                    RUT_RECTA()
                    '<-- linea vertical
                    xx1e = xx1min - (100 * paso2) + desplazamiento
                    yy1e = 400 + (15 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1min - (100 * paso2) + desplazamiento
                    yy2e = 400 + (55 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    cap = "ESCALAS"
                    RUT_RECTA()
                    '<-- lineas inclinadas
                    xx1e = xx1min - (2 * paso2) - (100 * paso2) + desplazamiento
                    ' Vertical arrowhead: a 4-unit base at 55 units up and two sides meeting at
                    ' 62.
                    yy1e = 400 + (55 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1min + (2 * paso2) - (100 * paso2) + desplazamiento
                    yy2e = 400 + (55 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    cap = "ESCALAS"
                    RUT_RECTA()
                    xx1e = xx1min - (2 * paso2) - (100 * paso2) + desplazamiento
                    yy1e = 400 + (55 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1min - (100 * paso2) + desplazamiento
                    yy2e = 400 + (62 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    cap = "ESCALAS"
                    RUT_RECTA()
                    xx1e = xx1min + (2 * paso2) - (100 * paso2) + desplazamiento
                    yy1e = 400 + (55 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    xx2e = xx1min - (100 * paso2) + desplazamiento
                    yy2e = 400 + (62 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    cap = "ESCALAS"
                    RUT_RECTA()
                    '<-- texto tejey
                    xx1e = xx1min - (90 * paso2) + desplazamiento
                    yy1e = 400 + (8 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    yy1 = yy1
                    xx1 = xx1
                    cap = "ESCALAS"
                    incli = 0
                    s = paso
                    texto = "1:" & Str(escala)
                    txjustificacion = "0"
                    RUTINA_TEXTO()
                    xx1e = xx1min - (102 * paso2) + desplazamiento
                    yy1e = 400 + (25 * paso2 * (Val(TextrelacionV.Text) / Val(TextrelacionHz.Text)))

                    zz1e = 0
                    ESCALARHV()
                    yy1 = yy1
                    xx1 = xx1
                    cap = "ESCALAS"
                    incli = 90
                    s = paso
                    ' escalaV is written as the vertical scale, so 1:1000 with a 10 : 1 ratio is
                    ' labelled with 100.
                    texto = "1:" & Str(escalaV)
                    txjustificacion = "0"
                    RUTINA_TEXTO()
                    '<---- fin cuadro escala tejey
                    '<---- preparación del desplazamiento alzado
                    desplazamiento = desplazamiento + longitudvector * paso2 * 1.5
                Next contigru
                ' Before the next sheet, the offset grows by 1.5 times the frame width in model
                ' units (longitudvector·paso2), leaving half a frame of gap; after the last sheet,
                ' control skips label 204 since the ENTITIES pair was already printed.
                GoTo 206
            End If
204:
            ' Generic copy of a pair not handled above.
            PrintLine(numfichdxf, orden)
            PrintLine(numfichdxf, linea)
206:
        Loop Until EOF(archivoleer)
        '----  fin bucle trabaja con archivo base de dxf
        FileClose(archivoleer)
        FileClose(numfichdxf)
        FileClose(numfichmediodxf)
        FileClose(numfichmediodxffondo)
        progresopun.Minimum = 0
        progresopun.Maximum = totmedio
        progresopun.Value = 0

        ' Completion message, reached only when no error occurred.
        mensaje(frase3, "A", frase0, respuesta)
        Exit Sub
8000:
        num = Err.Number
        orden = Err.Description
        ' Every error is shown to the user, and FileClose with no arguments then closes every
        ' file opened with FileOpen.
        mensaje(orden, "A", frase0, respuesta)
        FileClose()
    End Sub
    ''' <summary>
    ''' Setting nomgen.Text at the end raises nomgen_TextChanged, which enables generation;
    ''' nomgentot keeps the full path that generar_Click opens.
    ''' </summary>
    Private Sub eligegen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligegen.Click
        dialogogen.Filter = "archivos gráfico(.dxf)|*.dxf"
        If dialogogen.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomgentot = dialogogen.FileName
            nomantmenu = dialogogen.FileName
            halla_solo_nom2()
            nomgen.Text = solonom
        End If
    End Sub

    ''' <summary>
    ''' Only a non-empty name enables the controls; clearing the text later does not disable them
    ''' again.
    ''' </summary>
    Private Sub nomgen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomgen.TextChanged
        If Trim(nomgen.Text) <> "" Then
            grupodxf.Enabled = True
            generar.Enabled = True
            generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            generar.ForeColor = Color.White
        End If
    End Sub

    Private Sub eligegen_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligegen.MouseLeave
        eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    ''' <summary>
    ''' Hover image; MouseLeave restores the image chosen at load.
    ''' </summary>
    Private Sub eligegen_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligegen.MouseMove
        eligegen.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' Restores the normal look only while the button is enabled, so a disabled button keeps its
    ''' look.
    ''' </summary>
    Private Sub generar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles generar.MouseLeave
        If generar.Enabled = True Then
            generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            generar.ForeColor = Color.White
        End If
    End Sub

    Private Sub generar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles generar.MouseMove
        generar.BackgroundImage = My.Resources.boto_2
        generar.ForeColor = Color.DarkRed
    End Sub

    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub
    ''' <summary>
    ''' Uniform scaling by escala on both axes, from model metres to drawing units: at 1:500, x 250
    ''' becomes 500.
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
    ''' Chainages scale by escalaH and heights by escalaV; with 1000 and 100, chainage 250 and
    ''' height 120 become (250, 1200). It overwrites all four outputs, so callers that scale the
    ''' first point and later the second rely on the first-point inputs staying unchanged between
    ''' the calls.
    ''' </summary>
    Private Sub ESCALARHV()
        xx1 = (xx1e / escalaH) * 1000
        yy1 = (yy1e / escalaV) * 1000
        xx2 = (xx2e / escalaH) * 1000
        yy2 = (yy2e / escalaV) * 1000
        zz1 = zz1e
        zz2 = zz2e
    End Sub
    ''' <summary>
    ''' Writes a TEXT entity at xx1, yy1 on layer cap with height s, contents texto, rotation incli
    ''' and horizontal justification txjustificacion (DXF group 72: 0 left, 1 centre, 2 right). The
    ''' position is rounded to three decimals first.
    ''' </summary>
    Private Sub RUTINA_TEXTO()
        xx1 = Math.Round(xx1, 3)
        yy1 = Math.Round(yy1, 3)
        xx1p = Str(xx1)
        rutpunto(xx1p)
        yy1p = Str(yy1)
        rutpunto(yy1p)
        zz1p = Str(zz1)
        rutpunto(zz1p)
        ' Formatted text height, written as group 40 below.
        Dim paso2 As String = Str(s)
        rutpunto(paso2)
        Dim pasoincli As String = Str(incli)
        rutpunto(pasoincli)
        incremento = incremento + 1
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "TEXT"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Str(incremento)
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
        ' The same point is written as first (10/20/30) and second (11/21/31) alignment point;
        ' with a nonzero group 72 DXF readers place the text by the second point, so both must
        ' match.
        linea = 11
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = 21
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        linea = 31
        PrintLine(numfichdxf, linea)
        linea = zz1p
        PrintLine(numfichdxf, linea)
        linea = 40
        PrintLine(numfichdxf, linea)
        linea = paso2
        PrintLine(numfichdxf, linea)
        linea = 1
        PrintLine(numfichdxf, linea)
        linea = texto
        PrintLine(numfichdxf, linea)
        ' Rotation group 50 is left out for unrotated text, where the default 0 applies.
        If incli <> 0 Then
            linea = 50
            PrintLine(numfichdxf, linea)
            linea = pasoincli
            PrintLine(numfichdxf, linea)
        End If
        linea = 72
        PrintLine(numfichdxf, linea)
        linea = txjustificacion
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbText"
        PrintLine(numfichdxf, linea)
    End Sub
    ''' <summary>
    ''' Writes only the LWPOLYLINE header; exactly cuenta vertices must follow through
    ''' RUT_VERTICE_2D, and no end marker is needed. Group 70 = 0 leaves it open and group 43 = 0
    ''' gives zero constant width.
    ''' </summary>
    Private Sub INICIO_POLILINEA_2D()
        ' DEPURA_NOMBRE works on nombrecap, so the layer name is copied in and the cleaned result
        ' copied back into cap.
        nombrecap = cap
        DEPURA_NOMBRE()
        cap = nombrecap
        incremento = incremento + 1
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "LWPOLYLINE"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Str(incremento)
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
        linea = 6
        PrintLine(numfichdxf, linea)
        linea = tipolinea
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbPolyline"
        PrintLine(numfichdxf, linea)
        linea = 90
        PrintLine(numfichdxf, linea)
        linea = Str(cuenta)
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
    ''' Writes only x and y (groups 10 and 20) because LWPOLYLINE vertices are two-dimensional.
    ''' </summary>
    Private Sub RUT_VERTICE_2D()
        xx1p = Str(xx1)
        rutpunto(xx1p)
        yy1p = Str(yy1)
        rutpunto(yy1p)
        zz1p = Str(zz1)
        rutpunto(zz1p)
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
    ''' Writes a bulge (group 42) for a polyline vertex; it must come right after that vertex's
    ''' 10/20 pair to apply to it.
    ''' </summary>
    Private Sub RUT_FACTOR_ARC_2D()
        Dim factorp As String = Str(factor)
        rutpunto(factorp)
        linea = 42
        PrintLine(numfichdxf, linea)
        linea = factorp
        PrintLine(numfichdxf, linea)
    End Sub
    ''' <summary>
    ''' Old-style 3D polyline header (POLYLINE with flag 70 = 8 and group 66 = 1 announcing
    ''' following vertices); it must be followed by RUT_VERTICE calls and closed with
    ''' FINAL_POLILINEA. Its handle comes from numverti, not incremento.
    ''' </summary>
    Private Sub INICIO_POLILINEA()
        nombrecap = cap
        DEPURA_NOMBRE()
        cap = nombrecap
        numverti = numverti + 1
        Dim narverticep As String = Str(numverti)
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "POLYLINE"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = narverticep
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
    ''' One VERTEX of a 3D polyline, flag 70 = 32, with a handle from numverti and the cleaned layer
    ''' name.
    ''' </summary>
    Private Sub RUT_VERTICE()
        xx1p = Str(xx1)
        rutpunto(xx1p)
        yy1p = Str(yy1)
        rutpunto(yy1p)
        zz1p = Str(zz1)
        rutpunto(zz1p)
        numverti = numverti + 1
        Dim narverticep As String = Str(numverti)
        nombrecap = cap
        DEPURA_NOMBRE()
        cap = nombrecap
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "VERTEX"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = narverticep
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
    ''' SEQEND closing the vertex list of a POLYLINE started by INICIO_POLILINEA.
    ''' </summary>
    Private Sub FINAL_POLILINEA()
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "SEQEND"
        PrintLine(numfichdxf, linea)
    End Sub
    ''' <summary>
    ''' Writes a LINE from (xx1, yy1, zz1) to (xx2, yy2, zz2) on layer cap; all six scaled fields
    ''' must be set before the call.
    ''' </summary>
    Private Sub RUT_RECTA()
        xx1p = Str(xx1)
        rutpunto(xx1p)
        yy1p = Str(yy1)
        rutpunto(yy1p)
        zz1p = Str(zz1)
        rutpunto(zz1p)
        xx2p = Str(xx2)
        rutpunto(xx2p)
        yy2p = Str(yy2)
        rutpunto(yy2p)
        zz2p = Str(zz2)
        rutpunto(zz2p)
        incremento = incremento + 1
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "LINE"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Str(incremento)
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
    ''' Writes an ARC centred at xx1, yy1 with radius radioarc and start and end angles ang1 and
    ''' ang2, in degrees as DXF expects.
    ''' </summary>
    Private Sub RUT_ARCO()
        xx1p = Str(xx1)
        rutpunto(xx1p)
        yy1p = Str(yy1)
        rutpunto(yy1p)
        zz1p = Str(zz1)
        rutpunto(zz1p)
        radiop = Str(radioarc)
        rutpunto(radiop)
        anginip = Str(ang1)
        rutpunto(anginip)
        angfinp = Str(ang2)
        rutpunto(angfinp)
        incremento = incremento + 1

        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "ARC"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Str(incremento)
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
    ''' Upper-cases nombrecap and replaces each space with an underscore in place; "mi capa" becomes
    ''' "MI_CAPA".
    ''' </summary>
    Private Sub DEPURA_NOMBRE()
        Dim contcar As Integer
        nombrecap = UCase(nombrecap)

        For contcar = 1 To Len(nombrecap)
            If Mid(nombrecap, contcar, 1) = " " Then Mid(nombrecap, contcar, 1) = "_"
        Next
    End Sub

#Region " Rutinas"
    ''' <summary>
    ''' Height on the straight grade lines: scans consecutive vertex records 4 to totmedio, returns
    ''' a vertex height on an exact chainage match, and otherwise interpolates from the lower vertex
    ''' with its outgoing grade in percent. Example: a vertex at 100 with height 50 and outgoing
    ''' grade 2 gives 50.6 at 130. A chainage outside every pair leaves cotabus unchanged.
    ''' </summary>
    Private Sub rut_halla_cota_sobre_pendientes(ByVal pkbus As Double, ByRef cotabus As Double)
        Dim contibus As Integer
        Dim apdxf, cotataldxf, pendin, pensal, apdxffin, cotataldxffin As Double
        For contibus = 4 To totmedio - 1
            FileGet(numfichmediodxf, regmedioalza, contibus)

            apdxf = regmedioalza.apk
            cotataldxf = regmedioalza.acota
            pendin = regmedioalza.apenentra
            pensal = regmedioalza.apensale
            ' Reading the next record overwrites regmedioalza, so the current vertex's fields were
            ' copied out above.
            FileGet(numfichmediodxf, regmedioalza, contibus + 1)

            apdxffin = regmedioalza.apk
            cotataldxffin = regmedioalza.acota
            If apdxf = pkbus Then
                cotabus = cotataldxf
                Exit For
            End If
            If apdxffin = pkbus Then
                cotabus = cotataldxffin
                Exit For
            End If
            ' No Exit For here; with increasing chainages no later pair contains pkbus, so the
            ' value stands.
            If apdxf < pkbus And pkbus < apdxffin Then
                cotabus = cotataldxf + ((pkbus - apdxf) * (pensal / 100))
            End If
        Next contibus
    End Sub

    ''' <summary>
    ''' Same lookup on the densified rasante in matpunras, with each pair's grade computed from its
    ''' own two points, so heights on the curves follow the parabola piecewise. It needs
    ''' rut_desglosar_rasante to have run; with fewer than two points the loop is empty and cotabus
    ''' stays unchanged.
    ''' </summary>
    Private Sub rut_halla_cota_sobre_rasante(ByVal pkbus As Double, ByRef cotabus As Double)
        Dim contibus As Integer
        Dim apdxf, cotataldxf, pensal, apdxffin, cotataldxffin As Double
        For contibus = 1 To totpunras - 1
            apdxf = matpunras(contibus, 1)
            cotataldxf = matpunras(contibus, 2)
            apdxffin = matpunras(contibus + 1, 1)
            cotataldxffin = matpunras(contibus + 1, 2)
            ' A pair with equal chainages yields a non-finite grade, but it is never used: exact
            ' matches are caught first and no chainage lies strictly between such points.
            pensal = (cotataldxffin - cotataldxf) / (apdxffin - apdxf) * 100
            If apdxf = pkbus Then
                cotabus = cotataldxf
                Exit For
            End If
            If apdxffin = pkbus Then
                cotabus = cotataldxffin
                Exit For
            End If
            If apdxf < pkbus And pkbus < apdxffin Then
                cotabus = cotataldxf + ((pkbus - apdxf) * (pensal / 100))
            End If
        Next contibus
    End Sub

    ''' <summary>
    ''' Height on the terrain for records registroinigrupo to registrofingrupo, interpolating inside
    ''' a segment or taking an endpoint on an exact match; cotabus stays -9999 when no segment in
    ''' the range covers pkbus. Example: segment 10,100 to 20,101 gives 100.5 at chainage 15.
    ''' </summary>
    Private Sub rut_halla_cota_sobre_terreno(ByVal registroinigrupo As Integer, ByVal registrofingrupo As Integer, ByVal pkbus As Double, ByRef cotabus As Double)
        Dim contibus As Integer
        Dim apdxf, cotataldxf, pensal, apdxffin, cotataldxffin As Double
        cotabus = -9999
        For contibus = registroinigrupo To registrofingrupo
            FileGet(numfichmediodxffondo, regmediofondoalza, contibus)
            apdxf = regmediofondoalza.secx1
            cotataldxf = regmediofondoalza.secy1
            apdxffin = regmediofondoalza.secx2
            cotataldxffin = regmediofondoalza.secy2
            pensal = (cotataldxffin - cotataldxf) / (apdxffin - apdxf) * 100
            If apdxf = pkbus Then
                cotabus = cotataldxf
                Exit For
            End If
            If apdxffin = pkbus Then
                cotabus = cotataldxffin
                Exit For
            End If
            If apdxf < pkbus And pkbus < apdxffin Then
                cotabus = cotataldxf + ((pkbus - apdxf) * (pensal / 100))
            End If
        Next contibus
    End Sub

    ''' <summary>
    ''' Turns each curved vertex into 31 points on its vertical curve and each other vertex into one
    ''' point, appending them in chainage order to matpunras so the rasante can be sampled by linear
    ''' interpolation.
    ''' </summary>
    Private Sub rut_desglosar_rasante()
        'Rutina que desglosa la rasante para posteriores operaciones de desglose
        Dim matrasante(50, 2) As Double
        Dim ind1, contipa1, contpasos As Integer
        Dim coord1, coord2, dif1, dif2, aent, asal, lon, kv, kinitram, kfintram, distancia, origen1, origen2, cofin, nuevacota, dist1, difparabola As Double
        '<--- rutina que desglosa la rasante en puntos para tener mayor definición a la hora de desglosar tramos rectos
        totpunras = 0
        For ind1 = 4 To totmedio
            FileGet(numfichmediodxf, regmedioalza, ind1)
            coord2 = regmedioalza.apk
            dif2 = regmedioalza.acota
            lon = regmedioalza.alongi
            kv = regmedioalza.akv
            aent = regmedioalza.apenentra
            asal = regmedioalza.apensale
            kinitram = regmedioalza.apkfintram
            kfintram = regmedioalza.apkfintram
            ' No curve length: the vertex itself is stored, tagged 1.
            If lon = 0 Then
                coord1 = coord2
                dif1 = dif2
                totpunras = totpunras + 1
                matpunras(totpunras, 1) = coord1
                matpunras(totpunras, 2) = dif1
                matpunras(totpunras, 3) = 1
                GoTo saltoseguirdesglose1
            End If
            ' The previous vertex gives the incoming tangent; the current record is read again
            ' afterwards because this read replaced the buffer.
            If ind1 > 4 Then
                FileGet(numfichmediodxf, regmedioalza, ind1 - 1)

                coord1 = regmedioalza.apk
                dif1 = regmedioalza.acota
            End If
            FileGet(numfichmediodxf, regmedioalza, ind1)

            coord2 = regmedioalza.apk
            dif2 = regmedioalza.acota
            lon = regmedioalza.alongi
            aent = regmedioalza.apenentra
            asal = regmedioalza.apensale
            kinitram = regmedioalza.apkinitram
            kfintram = regmedioalza.apkfintram
            kv = regmedioalza.akv
            If ind1 < totmedio Then
                FileGet(numfichmediodxf, regmedioalza, ind1 + 1)

                cofin = regmedioalza.apk
                nuevacota = regmedioalza.acota
            End If

            ' origen1 is the height on the incoming tangent at the curve start kinitram, origen2
            ' the height on the outgoing tangent at the curve end kfintram.
            origen1 = dif1 + ((kinitram - coord1) * (aent / 100))
            origen2 = dif2 + ((kfintram - coord2) * (asal / 100))
            '<--- dibujar la parábola oculta
            posi = 1
            matrasante(posi, 1) = kinitram
            matrasante(posi, 2) = origen1
            ' First half: 15 equal steps from kinitram to the vertex, each the tangent height plus
            ' x²/(2·kv). Example: kinitram 200, vertex 250, kv 2000 give steps of 3.333, and at
            ' the vertex the offset is 2500/4000 = 0.625.
            dist1 = (coord2 - kinitram) / 15
            For contipa1 = 1 To 15
                difparabola = origen1 + ((contipa1 * (dist1)) * (aent / 100))
                distancia = ((contipa1 * (dist1)) ^ 2) / (2 * kv)

                posi = posi + 1
                matrasante(posi, 1) = kinitram + (contipa1 * dist1)
                matrasante(posi, 2) = difparabola + distancia
            Next contipa1
            '<--- al revés
            dist1 = (kfintram - coord2) / 15
            ' Second half: 15 steps from the vertex to kfintram on the outgoing tangent through
            ' the vertex, plus (L/2 − x)²/(2·kv), which falls to 0 at the curve end.
            For contipa1 = 1 To 15
                difparabola = dif2 + ((contipa1 * (dist1)) * (asal / 100))
                distancia = ((lon / 2) - (contipa1 * dist1)) ^ 2 / (2 * kv)
                posi = posi + 1
                matrasante(posi, 1) = coord2 + (contipa1 * dist1)
                matrasante(posi, 2) = difparabola + distancia
            Next contipa1

            '<--- fin dibujo parábola oculta

            For contpasos = 1 To posi
                ' Appends all points of this curve, tagged 2; matrasante is reused for every
                ' vertex, and posi restarts at 1 each time.
                coord1 = matrasante(contpasos, 1)
                dif1 = matrasante(contpasos, 2)
                totpunras = totpunras + 1
                matpunras(totpunras, 1) = coord1
                matpunras(totpunras, 2) = dif1
                matpunras(totpunras, 3) = 2


            Next contpasos
saltoseguirdesglose1:
        Next ind1
        '<---- fin rutina que desglosa la rasante en puntos para tener mayor definición a la hora de desglosar tramos rectos
    End Sub


    ''' <summary>
    ''' Splits the grade line into straight sections: each runs from the previous curve's end
    ''' tangent point (or the first vertex) to the next curve's start tangent point, or to the next
    ''' vertex when it has no curve. Heights at tangent points come from the densified rasante.
    ''' Example: vertices at 0 (100) and 200 (104) without curves give one section 0-200 at 2%.
    ''' </summary>
    Private Sub rut_detectar_tramos_rectos()
        Dim ind1 As Integer
        Dim coord2, dif2, aent, asal, lon, kv, kinitram, kfintram, pendiente As Double
        Dim coord01, dif01, coordgraf, difgraf, coord021, dif021, dif221, coord02, dif222, dif02 As Double
        '<-- Formateo de la rasante para que nos detecte los tramos rectos
        totrectas = 0
        FileGet(numfichmediodxf, regmedioalza, 4)
        coord2 = regmedioalza.apk
        dif2 = regmedioalza.acota
        lon = regmedioalza.alongi
        kv = regmedioalza.akv
        aent = regmedioalza.apenentra
        asal = regmedioalza.apensale
        kinitram = regmedioalza.apkinitram
        kfintram = regmedioalza.apkfintram


        coord01 = coord2
        dif01 = dif2
        coordgraf = coord2
        difgraf = dif2
        For ind1 = 5 To totmedio
            FileGet(numfichmediodxf, regmedioalza, ind1)
            coord2 = regmedioalza.apk
            dif2 = regmedioalza.acota
            lon = regmedioalza.alongi
            kv = regmedioalza.akv
            aent = regmedioalza.apenentra
            asal = regmedioalza.apensale
            kinitram = regmedioalza.apkinitram
            kfintram = regmedioalza.apkfintram
            '<-- fin traer datos de la fila
            pendiente = (dif2 - difgraf) / (coord2 - coordgraf) * 100

            ' pendiente, just computed, is the grade in percent from the previous vertex to this
            ' one; a vertex without a curve closes the current section at itself.
            If kv = 0 Then
                coord021 = coord2
                dif021 = dif2
                totrectas = totrectas + 1
                mattramosrectas(totrectas, 1) = coord01
                mattramosrectas(totrectas, 2) = dif01
                mattramosrectas(totrectas, 3) = coord021
                mattramosrectas(totrectas, 4) = dif021
                mattramosrectas(totrectas, 5) = pendiente

                coord01 = coord021
                dif01 = dif021
            Else
                If kv <> 0 Then
                    coord021 = kinitram
                    Call rut_halla_cota_sobre_rasante(coord021, dif221)
                    dif021 = dif221
                    totrectas = totrectas + 1
                    mattramosrectas(totrectas, 1) = coord01
                    mattramosrectas(totrectas, 2) = dif01
                    mattramosrectas(totrectas, 3) = coord021
                    mattramosrectas(totrectas, 4) = dif021
                    mattramosrectas(totrectas, 5) = pendiente
                    '<-- fin grabar parte recta del pk
                    coord02 = kfintram
                    ' The next section starts at the curve's end tangent point, with its height
                    ' from the rasante.
                    Call rut_halla_cota_sobre_rasante(coord02, dif222)
                    dif02 = dif222
                    coord01 = coord02
                    dif01 = dif02
                Else

                End If
            End If
            ' The previous vertex for the next grade is this vertex, even when a curve moved the
            ' section start to its end tangent point.
            coordgraf = coord2
            difgraf = dif2
        Next ind1
        '<-- fin Formateo de la rasante para que nos detecte los tramos rectos
    End Sub
    ''' <summary>
    ''' Groups terrain segments into connected runs: a segment whose start equals the previous
    ''' segment's end in both x and y extends the current run, any other starts a new one. Example:
    ''' 0,10-5,11 then 5,11-9,12 then 20,13-25,14 in records 4 to 6 give runs 4-5 and 6-6. The
    ''' matrix is passed ByVal, but an array is a reference type, so the writes reach the caller's
    ''' table.
    ''' </summary>
    Private Sub rutgeneratabla_capasterreno(ByVal mattablacapasterreno As Array, ByRef gruposterreno As Integer)
        'generamos el punto inicial
        Dim contempa As Integer
        Dim xteinicial, yteinicial, xcota, ycota, xfinter, yfinter As Double
        gruposterreno = 0
        If totregfondo > 3 Then
            FileGet(numfichmediodxffondo, regmediofondoalza, 4)
            xteinicial = regmediofondoalza.secx1
            yteinicial = regmediofondoalza.secy1
            xfinter = regmediofondoalza.secx2
            yfinter = regmediofondoalza.secy2
            xcota = xfinter
            ycota = yfinter
            gruposterreno = gruposterreno + 1
            mattablacapasterreno(gruposterreno, 1) = 4
            mattablacapasterreno(gruposterreno, 2) = 4

            For contempa = 5 To totregfondo
                FileGet(numfichmediodxffondo, regmediofondoalza, contempa)
                xteinicial = regmediofondoalza.secx1
                yteinicial = regmediofondoalza.secy1
                xfinter = regmediofondoalza.secx2
                yfinter = regmediofondoalza.secy2
                If xcota = xteinicial And ycota = yteinicial Then
                    mattablacapasterreno(gruposterreno, 2) = contempa
                    xcota = xfinter
                    ycota = yfinter
                Else
                    gruposterreno = gruposterreno + 1
                    mattablacapasterreno(gruposterreno, 1) = contempa
                    mattablacapasterreno(gruposterreno, 2) = contempa
                    xcota = xfinter
                    ycota = yfinter
                End If
            Next contempa
        End If

    End Sub


    ''' <summary>
    ''' The height-step combo only affects the horizontal grid, so its availability follows the grid
    ''' option.
    ''' </summary>
    Private Sub mostrargrid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gridHz.CheckedChanged
        If gridHz.Checked = True Then
            comboejey.Enabled = True
        Else
            comboejey.Enabled = False
        End If
    End Sub

#End Region
End Class
