' Edits a code file (*.cod) whose first two lines are a header and whose other lines are
' comma-separated entries of five fields. abrir_fichero_codigo parses the chosen file into the
' random-access scratch file intermedio.cod, from record 4 up to totmedio. llenar_grid shows those
' records as grid rows 0..totregistro, and insertar, editar and borrar change them through the
' shared buffer regmediocodigo. guardar and guardarcomo rewrite the code file from the scratch
' records with fixed field widths. Records 48 and 43 of dataconvert.cfg hold two text indicators
' and the last code folder, and cerrar and salir close every open file.
Imports System.IO
Imports OpenNETCF.Desktop.Communication
Public Class FormCFG_3

#Region "declaro varibles"

    ' Recorro el fichiero de codigo para capturar los datos
    ' Tengo que mostrar en pantalla los datos

    Dim totmedio As Integer
    ''' <summary>
    ''' Index of the last grid row, equal to totmedio minus 4 after llenar_grid, or -1 when there
    ''' are no rows, which makes editar and borrar return at once. totmedio, above it, is the number
    ''' of the last scratch record in use: entries start at record 4, so 3 means empty, and three
    ''' entries fill records 4, 5 and 6 with totmedio 6.
    ''' </summary>
    Dim totregistro As Integer
    ''' <summary>
    ''' File number of intermedio.cod, set by abrir_fichero_codigo and left open. Every scratch
    ''' FileGet and FilePut uses it until the argument-less FileClose in cerrar or salir closes it.
    ''' </summary>
    Dim numfichmedio As Integer
    ''' <summary>
    ''' Grid row picked by editar or borrar; its scratch record is registroselec + 4. If no row is
    ''' selected in column 0, it keeps its previous value.
    ''' </summary>
    Dim registroselec As Integer

    ''' <summary>
    ''' The one buffer record shared by every scratch read and write. Each method fills it or reads
    ''' it right after its own FileGet, so what it holds between calls carries no meaning.
    ''' </summary>
    Dim regmediocodigo As New regismediocodigo

    ''' <summary>
    ''' Set by any edit, by aceptar and by the two indicator boxes, and cleared by a completed save
    ''' and by cerrar. While it is set, salir and cerrar offer to save.
    ''' </summary>
    Dim cambios As Boolean
    ''' <summary>
    ''' True between editar and the next insertar, cancelar or cerrar. While it is set, insertar
    ''' rewrites the selected record instead of appending one.
    ''' </summary>
    Dim modoeditar As Boolean

    ''' <summary>
    ''' Full path of the open code file. guardar writes back to it, while guardarcomo and importar
    ''' replace it.
    ''' </summary>
    Dim nomfichcodtot As String
    ''' <summary>
    ''' Folder offered by the open dialog, read from and stored in cs2 of config record 43.
    ''' </summary>
    Dim caminocod As String

    '*******************************************************************
    '*  Fichero configuración
    '*******************************************************************
    Dim lonregconfig As Integer
    ''' <summary>
    ''' File number and record length for dataconvert.cfg used by eligefichcod and aceptar; the
    ''' other methods use locals of their own for the same file.
    ''' </summary>
    Dim numfichconfig As Integer
    ''' <summary>
    ''' Buffer for config records; its record length sets how dataconvert.cfg is addressed.
    ''' </summary>
    Dim regconfig As New regisconfig


    ''' <summary>
    ''' Filled by genera_tabla_color. Rows 1 to 47 pair a value passed to Color.FromArgb (column 0)
    ''' with the number typed in Textcolor (column 1); row 0 is unused.
    ''' </summary>
    Dim tablacolor(47, 1) As Integer

    ' Declara frases multy-idioma
    Dim frase0 As String
    ''' <summary>
    ''' Texts filled from leeretiqueta in Load. frase0 is the title of every mensaje call, frase1
    ''' and frase2 are the normal captions of insertar and Grupo2, frase3 and frase4 replace them in
    ''' edit mode, and frase7 is the first header line of every code file written here.
    ''' </summary>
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
    ''' Resource names for the enabled button, folder and picker images, chosen in Load from
    ''' formatover. They are fetched by name through ResourceManager.GetObject wherever the enabled
    ''' look is restored.
    ''' </summary>
    Dim AAboton As String
    Dim AAcarpeta As String
    Dim AAcolorlineas As String
    Dim AAtipolineas As String
    ''' <summary>
    ''' Guards the link between salir and FormClosed, so that each path does salir's work once and
    ''' Close is called at most once.
    ''' </summary>
    Dim cerrando As Boolean

#End Region

    ''' <summary>
    ''' Closing from the window frame is routed through salir, so the save prompt and FileClose
    ''' still run. cerrando is set first, so salir does not call Close again.
    ''' </summary>
    Private Sub FormCFG_3_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If Not cerrando Then
            cerrando = True
            salir.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Sets captions from leeretiqueta, builds the colour table and reads the indicators and the
    ''' code folder from dataconvert.cfg. It then leaves the form in its no-file state, where only
    ''' the file picker, Grupo1 and importar can be used.
    ''' </summary>
    Private Sub FormCFG_3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim campos(50) As String
        Dim registro, reglon As String
        Dim cont, letra As Integer
        Dim numfichetot As Integer
        Dim longreg As Integer
        Dim fichero_tipolinea As String
        Dim reg As regisconfig

        ' formatover picks which set of resource names the buttons use; with any other value the
        ' four names stay unset.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
            AAcolorlineas = "colorlineas-1"
            AAtipolineas = "tipolineas-1"
        End If

        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
            AAcolorlineas = "colorlineas-OEM"
            AAtipolineas = "tipolineas-OEM"
        End If

        aceptar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
        importar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
        salir.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)

        eligefichcod.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAcarpeta)

        Me.BackColor = colorfons

        ' From here to the end of Load a failing statement is skipped, and execution goes on with
        ' the next one.
        On Error Resume Next

        'Cargar variables con Frases
        frase0 = ""
        frase1 = ""
        frase2 = "" = frase3 = ""
        frase4 = ""
        frase5 = ""
        frase6 = ""
        frase7 = ""
        frase8 = ""
        frase9 = ""
        frase10 = "" = frase11 = ""
        frase12 = ""
        frase13 = ""
        frase14 = ""

        ' Each caption is looked up by the form key CFG_3 and the control's key.
        Me.Text = leeretiqueta("CFG_3", "me")
        Frame1.Text = leeretiqueta("CFG_3", "Frame1")
        cerrar.Text = leeretiqueta("CFG_3", "cerrar")

        Grupo1.Text = leeretiqueta("CFG_3", "Grupo1")
        Label6.Text = leeretiqueta("CFG_3", "Label6")
        Label5.Text = leeretiqueta("CFG_3", "Label5")
        aceptar.Text = leeretiqueta("CFG_3", "aceptar")

        Grupo2.Text = leeretiqueta("CFG_3", "Grupo2")
        Label1.Text = leeretiqueta("CFG_3", "Label1")
        Label2.Text = leeretiqueta("CFG_3", "Label2")
        Label3.Text = leeretiqueta("CFG_3", "Label3")
        Label4.Text = leeretiqueta("CFG_3", "Label4")
        Labellon.Text = leeretiqueta("CFG_3", "Labellon")
        insertar.Text = leeretiqueta("CFG_3", "insertar")
        cancelar.Text = leeretiqueta("CFG_3", "cancelar")

        ' In order, the five grid columns hold tcodigo, tcapa, ttiplinea, tcolor and tbloc. These
        ' match the Item(0..4, row) writes in llenar_grid and the reads in editar.
        Datagrid1.Columns(0).HeaderText = leeretiqueta("CFG_3", "Datagrid1_0")
        Datagrid1.Columns(1).HeaderText = leeretiqueta("CFG_3", "Datagrid1_1")
        Datagrid1.Columns(2).HeaderText = leeretiqueta("CFG_3", "Datagrid1_2")
        Datagrid1.Columns(3).HeaderText = leeretiqueta("CFG_3", "Datagrid1_3")
        Datagrid1.Columns(4).HeaderText = leeretiqueta("CFG_3", "Datagrid1_4")

        importar.Text = leeretiqueta("CFG_3", "importar")
        editar.Text = leeretiqueta("CFG_3", "editar")
        borrar.Text = leeretiqueta("CFG_3", "borrar")
        guardar.Text = leeretiqueta("CFG_3", "guardar")
        guardarcomo.Text = leeretiqueta("CFG_3", "guardarcomo")
        salir.Text = leeretiqueta("CFG_3", "salir")


        frase0 = leeretiqueta("CFG_3", "frase0")
        frase1 = leeretiqueta("CFG_3", "frase1")
        frase2 = leeretiqueta("CFG_3", "frase2")
        frase3 = leeretiqueta("CFG_3", "frase3")
        frase4 = leeretiqueta("CFG_3", "frase4")
        frase5 = leeretiqueta("CFG_3", "frase5")
        frase6 = leeretiqueta("CFG_3", "frase6")
        frase7 = leeretiqueta("CFG_3", "frase7")
        frase8 = leeretiqueta("CFG_3", "frase8")
        frase9 = leeretiqueta("CFG_3", "frase9")
        frase10 = leeretiqueta("CFG_3", "frase10")
        frase11 = leeretiqueta("CFG_3", "frase11")
        frase12 = leeretiqueta("CFG_3", "frase12")
        frase13 = leeretiqueta("CFG_3", "frase13")
        frase14 = leeretiqueta("CFG_3", "frase14")


        ' Must run before elige_color is used, because that handler only searches tablacolor.
        genera_tabla_color()

        ' The record length comes from the regisconfig structure, so FileGet and FilePut address
        ' whole records by number.
        longreg = Len(reg)
        numfichetot = FreeFile()

        ' Fichero configuración
        FileOpen(numfichetot, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longreg)
        ' Record 48 holds the two indicators in cs1 and cs2. An empty one, or one whose first
        ' character is Chr(0), gets a default and is written back at once.
        FileGet(numfichetot, reg, 48)

        If Trim(reg.cs1) = "" Or Asc(reg.cs1) = 0 Then
            reg.cs1 = "-I"
            FilePut(numfichetot, reg, 48)
        End If

        If Trim(reg.cs2) = "" Or Asc(reg.cs2) = 0 Then
            reg.cs2 = "-F"
            FilePut(numfichetot, reg, 48)
        End If

        ' Assigning these boxes fires their TextChanged handlers, which uppercase the text, prefix
        ' '-' and set cambios. That is why cambios is cleared at the end of Load.
        Textcodini.Text = UCase(Trim(reg.cs1))
        Textcodfin.Text = UCase(Trim(reg.cs2))


        ' cs2 of record 43 is the folder last chosen in eligefichcod.
        FileGet(numfichetot, reg, 43)
        caminocod = Trim(reg.cs2)

        FileClose(numfichetot)

        ' No-file state: everything that needs an open scratch file stays disabled until
        ' eligefichcod or importar opens one.
        Grupo1.Enabled = True
        nomcod.Enabled = True
        eligefichcod.Enabled = True

        cerrar.Enabled = False

        Grupo2.Enabled = False

        elige_tipolin.BackgroundImage = My.Resources.Resources.tipolineas_3
        elige_color.BackgroundImage = My.Resources.Resources.colorlineas_3

        Datagrid1.Enabled = False

        editar.Enabled = False
        editar.BackgroundImage = My.Resources.Resources.boto_3
        editar.ForeColor = Color.DarkRed

        borrar.Enabled = False
        borrar.BackgroundImage = My.Resources.Resources.boto_3
        borrar.ForeColor = Color.DarkRed

        guardar.Enabled = False
        guardar.BackgroundImage = My.Resources.Resources.boto_3
        guardar.ForeColor = Color.DarkRed

        guardarcomo.Enabled = False
        guardarcomo.BackgroundImage = My.Resources.Resources.boto_3
        guardarcomo.ForeColor = Color.DarkRed

        cancelar.Enabled = False

        importar.Enabled = True

        cambios = False

    End Sub

    ''' <summary>
    ''' Lets the user pick a code file and stores its folder in config record 43. If the file does
    ''' not exist, it offers to create it. It then loads the file into the scratch file and switches
    ''' the form to its editing state.
    ''' </summary>
    Private Sub eligefichcod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligefichcod.Click

        Dim nomfichcod As String

        ' Cleared first, so a cancelled dialog leaves no path from an earlier choice.
        nomfichcodtot = ""

        dialogocod.FileName = ""
        dialogocod.InitialDirectory = caminocod
        dialogocod.Filter = "CODIGO(.cod)|*.cod"

        If dialogocod.ShowDialog() = DialogResult.OK Then
            nomfichcodtot = dialogocod.FileName

            ' Each helper is called right after nomantmenu is set to the chosen path, and its
            ' result is taken from solonom or solopath.
            nomantmenu = nomfichcodtot

            halla_solo_nom2()

            nomcod.Text = solonom
            nomantmenu = nomfichcodtot

            halla_solo_path()

            caminocod = solopath

            '  grabar en el reg config

            lonregconfig = Len(regconfig)
            numfichconfig = FreeFile()
            ' Record 43 is read first, so its cs1 and other fields are written back unchanged.
            FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
            FileGet(numfichconfig, regconfig, 43)
            regconfig.cs2 = Trim(caminocod)
            FilePut(numfichconfig, regconfig, 43)
            FileClose(numfichconfig)


            ' imprimir fichero si no existe
            nomfichcod = "" ' variable file puede dar error
            ' Dir returns an empty string when no file matches the path; that is how a missing
            ' file is detected.
            nomfichcod = Dir(nomfichcodtot)

            If nomfichcod = "" Then

                Dim mens1, mens2 As String
                mens1 = frase5 & nomcod.Text & frase6
                mens2 = "SN"
                mensaje(mens1, mens2, frase0, respuesta)

                ' A reply of 7 clears the name and leaves the form as it was. A reply of 6 creates
                ' the file with only the two header lines, so abrir_fichero_codigo then finds no
                ' entries and the grid starts empty.
                If respuesta = 7 Then
                    nomcod.Text = ""
                    Exit Sub
                End If

                If respuesta = 6 Then
                    Dim numfichecod As Integer
                    Dim regvar1 As String
                    numfichecod = FreeFile()
                    FileOpen(numfichecod, nomfichcodtot, OpenMode.Output)
                    regvar1 = frase7
                    PrintLine(numfichecod, regvar1)
                    regvar1 = "-----------------------------------------------------------------"
                    PrintLine(numfichecod, regvar1)
                    FileClose(numfichecod)
                End If
            End If

            '  abrir fichero generico
            abrir_fichero_codigo()

            ' Pasó la info al griu
            llenar_grid()

            ' Editing state: the file picker and importar stay locked until cerrar, so only one
            ' code file is open at a time.
            Grupo1.Enabled = True
            nomcod.Enabled = False
            eligefichcod.Enabled = False

            eligefichcod.BackgroundImage = My.Resources.Resources.carpeta_3

            cerrar.Enabled = True
            cerrar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            cerrar.ForeColor = Color.White

            Grupo2.Enabled = True

            insertar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            insertar.ForeColor = Color.White

            elige_tipolin.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAtipolineas)
            elige_color.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAcolorlineas)

            Datagrid1.Enabled = True

            editar.Enabled = True
            editar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            editar.ForeColor = Color.White

            borrar.Enabled = True
            borrar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            borrar.ForeColor = Color.White

            guardar.Enabled = True
            guardar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            guardar.ForeColor = Color.White

            guardarcomo.Enabled = True
            guardarcomo.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            guardarcomo.ForeColor = Color.White

            cancelar.Enabled = False

            importar.Enabled = False
            importar.BackgroundImage = My.Resources.Resources.boto_3
        End If

    End Sub

    ''' <summary>
    ''' Offers to save when cambios is set, then closes every open file number, because FileClose
    ''' with no argument closes them all. Finally it closes the form unless FormClosed already did.
    ''' </summary>
    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click

        If cambios = True Then
            Dim mens1, mens2 As String
            mens1 = frase8
            mens2 = "SN"
            mensaje(mens1, mens2, frase0, respuesta)
            ' PerformClick runs guardar before this handler goes on. The code file is therefore
            ' written before FileClose closes the scratch file it reads from.
            If respuesta = 6 Then guardar.PerformClick()
        End If

        ' tancar fitxer codis
        FileClose()

        If Not cerrando Then
            cerrando = True
            Close()
        End If

    End Sub

    ''' <summary>
    ''' Appends a new entry after the last scratch record or, while modoeditar is set, overwrites
    ''' the record of the row being edited. Both paths refresh the grid afterwards.
    ''' </summary>
    Private Sub insertar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles insertar.Click

        If modoeditar = False Then
            Dim cod, capa, tlinea, color, bloc As String

            cambios = True

            cod = Trim(Textcodigo.Text)
            ' sustituye_espacios is applied only to the code and tcapa values, the same two fields
            ' that abrir_fichero_codigo passes through it.
            sustituye_espacios(cod)
            capa = Trim(Textcapa.Text)
            sustituye_espacios(capa)
            tlinea = Trim(Texttiplinea.Text)
            color = Trim(Textcolor.Text)
            bloc = Trim(Textbloc.Text)

            ' Val reads the leading number: '16' is refused, '15' passes, and text that is not a
            ' number counts as 0 and passes. When appending, only these two limits are checked.
            If Val(tlinea) > 15 Then
                Dim mens1, mens2 As String
                mens1 = frase9
                mens2 = "A"
                mensaje(mens1, mens2, frase0, respuesta)
                Exit Sub
            End If

            If Val(color) > 255 Then
                Dim mens1, mens2 As String
                mens1 = frase10
                mens2 = "A"
                mensaje(mens1, mens2, frase0, respuesta)
                Exit Sub
            End If

            ' The new entry goes to record totmedio + 1. With entries in 4..6 it lands in record
            ' 7, and totmedio becomes 7.
            totmedio = totmedio + 1
            regmediocodigo.tcodigo = cod
            regmediocodigo.tcapa = capa
            regmediocodigo.ttiplinea = tlinea
            regmediocodigo.tcolor = color
            regmediocodigo.tbloc = bloc
            FilePut(numfichmedio, regmediocodigo, totmedio)

            ' llenar_grid reloads every row from the scratch file and selects the last one, which
            ' is the new entry.
            llenar_grid()


            Textcodigo.Text = ""
            Textcapa.Text = ""
            Texttiplinea.Text = ""
            Textcolor.Text = ""
            Textbloc.Text = ""
            Textcodigo.Focus()
        Else
            cambios = True

            Dim cod, capa, tlinea, col, bloc As String

            cod = Trim(Textcodigo.Text)
            sustituye_espacios(cod)
            capa = Trim(Textcapa.Text)
            sustituye_espacios(capa)
            tlinea = Trim(Texttiplinea.Text)
            col = Trim(Textcolor.Text)
            bloc = Trim(Textbloc.Text)

            ' In edit mode an empty code or tcapa value is refused as well, before the numeric
            ' limits are checked.
            If Trim(cod) = "" Then
                Dim mens1, mens2 As String
                mens1 = frase11
                mens2 = "A"
                mensaje(mens1, mens2, frase0, respuesta)
                Exit Sub
            End If

            If Trim(capa) = "" Then
                Dim mens1, mens2 As String
                mens1 = frase12
                mens2 = "A"
                mensaje(mens1, mens2, frase0, respuesta)
                Exit Sub
            End If

            If Val(tlinea) > 15 Then
                Dim mens1, mens2 As String
                mens1 = frase9
                mens2 = "A"
                mensaje(mens1, mens2, frase0, respuesta)
                Exit Sub
            End If

            If Val(col) > 255 Then
                Dim mens1, mens2 As String
                mens1 = frase10
                mens2 = "A"
                mensaje(mens1, mens2, frase0, respuesta)
                Exit Sub
            End If


            regmediocodigo.tcodigo = cod
            regmediocodigo.tcapa = capa
            regmediocodigo.ttiplinea = tlinea
            regmediocodigo.tcolor = col
            regmediocodigo.tbloc = bloc

            ' Grid row n lives in scratch record n + 4, so editing row 0 rewrites record 4.
            ' totmedio does not change.
            FilePut(numfichmedio, regmediocodigo, registroselec + 4)

            Textcodigo.Text = ""
            Textcapa.Text = ""
            Texttiplinea.Text = ""
            Textcolor.Text = ""
            Textbloc.Text = ""

            Textcodigo.ForeColor = Color.Black
            Textcapa.ForeColor = Color.Black
            Texttiplinea.ForeColor = Color.Black
            Textcolor.ForeColor = Color.Black
            Textbloc.ForeColor = Color.Black

            llenar_grid()

            ' Leaving edit mode restores the normal captions and re-enables the grid that editar
            ' locked.
            modoeditar = False

            insertar.Text = frase1
            Grupo2.Text = frase2


            cancelar.Enabled = False

            Datagrid1.Enabled = True

            Textcodigo.Focus()
        End If


    End Sub

    ''' <summary>
    ''' Writes the indicators to config record 48, then rewrites the whole code file: the two header
    ''' lines, then one fixed-width line per scratch record from 4 to totmedio.
    ''' </summary>
    Private Sub guardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles guardar.Click

        Dim reg1 As regisconfig
        Dim numficho As Integer
        Dim registro As String
        Dim longreg As Integer
        Dim reglon As String
        Dim cont, numfichecod As Integer

        ' Errors do not stop this method, but for the code file's opening, checked below;
        ' execution continues at the next statement.
        On Error Resume Next

        ' guardar indicador I i F en el reg1
        longreg = Len(reg1)
        numficho = FreeFile()

        FileOpen(numficho, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longreg)
        ' The record is read first, so its other fields are written back unchanged.
        FileGet(numficho, reg1, 48)

        reg1.cs1 = UCase(Trim(Textcodini.Text))
        reg1.cs2 = UCase(Trim(Textcodfin.Text))

        FilePut(numficho, reg1, 48)

        FileClose(numficho)

        'Hasta aqui ha grabado en el reg 1 los indicadores I i F

        ' Abrir fichero de codigos para salvarlo
        numfichecod = FreeFile()
        ' Cleared so that the check below sees only an error raised by this FileOpen.
        Err.Clear()
        ' OpenMode.Output empties the file before writing, so the saved file holds exactly the
        ' current scratch entries.
        FileOpen(numfichecod, nomfichcodtot, OpenMode.Output)
        ' A code file that cannot be opened for writing (read-only or locked) is reported, and
        ' nothing is saved: cambios stays set.
        If Err.Number <> 0 Then
            mensaje(Err.Description, "A", frase0, respuesta)
            Exit Sub
        End If

        registro = frase7
        PrintLine(numfichecod, registro)

        registro = "-----------------------------------------------------------------"
        PrintLine(numfichecod, registro)

        ' The loop below covers records 4..totmedio. With totmedio 3 it does not run, and the file
        ' holds only the header.
        Dim codi, capa, tipolin, color, bloc As String
        '  "123456780123456789012345678901234123456780123456789012" pos esterisc
        ' recorre regmediocodigo y los salva
        For cont = 4 To totmedio

            FileGet(numfichmedio, regmediocodigo, cont)

            codi = Trim(regmediocodigo.tcodigo)
            capa = Trim(regmediocodigo.tcapa)
            tipolin = Trim(regmediocodigo.ttiplinea)
            color = Trim(regmediocodigo.tcolor)
            bloc = Trim(regmediocodigo.tbloc)

            ' Formatear las variables para presentarlas a cod -> 8 posiciones
            '  Pasar a 25 posiciones la capa
            ' Pasar a 3 posiciones el tipo de línea 
            ' pasar el color a tres posiciones
            Do While Len(codi) < 8 : codi = " " & codi : Loop
            Do While Len(capa) < 25 : capa = capa & " " : Loop

            Do While Len(tipolin) < 3 : tipolin = " " & tipolin : Loop
            Do While Len(color) < 3 : color = " " & color : Loop

            ' Example: tcodigo '12', tcapa 'MURO', ttiplinea '3', tcolor '7', tbloc 'B1' give six
            ' spaces and '12', then ' , ', 'MURO' plus 21 spaces, ' ,   ', two spaces and '3', '
            ' , ', two spaces and '7', ' , ' and 'B1'. Mid cuts longer values to 8, 25, 3, 3 and
            ' 10 characters, so a 30-character tcapa keeps its first 25.
            reglon = Mid(codi, 1, 8) & " , " & Mid(capa, 1, 25) & " ,   " & Mid(tipolin, 1, 3) & "   , " & Mid(color, 1, 3) & " , " & Mid(bloc, 1, 10)

            PrintLine(numfichecod, reglon)

        Next

        ' tancar fitxer codis
        FileClose(numfichecod)

        ' informar que se guardo el fichero y en que carpeta se a guardado y su nombre
        mensaje(frase13, "A", frase0, respuesta)

        cambios = False

    End Sub

    ''' <summary>
    ''' Asks for a new path, makes it the current code file and writes the same content as guardar.
    ''' Later guardar calls write to this new path.
    ''' </summary>
    Private Sub guardarcomo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles guardarcomo.Click

        ' save file
        Dim nomfich As String
        dialogoguarda.FileName = ""
        ' Starts in camino, not in caminocod, which the open dialog uses.
        dialogoguarda.InitialDirectory = camino

        dialogoguarda.Filter = "CODIGO(.cod)|*.cod"

        nomfich = ""

        ' Cancelling leaves the current file, its name and cambios untouched.
        If dialogoguarda.ShowDialog() = DialogResult.OK Then nomfich = dialogoguarda.FileName Else Exit Sub

        nomfichcodtot = nomfich

        nomantmenu = nomfichcodtot

        halla_solo_nom2()

        nomcod.Text = solonom


        Dim reg1 As regisconfig
        Dim numficho, longreg, numfichecod, cont As Integer
        Dim registro As String

        ' guardar indicador I i F en el reg1
        longreg = Len(reg1)
        numficho = FreeFile()

        FileOpen(numficho, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longreg)
        ' As in guardar, the record is read first so its other fields survive.
        FileGet(numficho, reg1, 48)

        reg1.cs1 = UCase(Trim(Textcodini.Text))
        reg1.cs2 = UCase(Trim(Textcodfin.Text))

        FilePut(numficho, reg1, 48)

        FileClose(numficho)

        'Hasta aqui ha grabado en el reg 1 los indicadores I i F

        ' Abrir fichero de codigos para salvarlo
        numfichecod = FreeFile()
        Try
            FileOpen(numfichecod, nomfichcodtot, OpenMode.Output)
        Catch ex As Exception
            ' As in guardar, a code file that cannot be opened for writing (read-only or locked) is
            ' reported, and nothing is saved: cambios stays set.
            mensaje(ex.Message, "A", frase0, respuesta)
            Exit Sub
        End Try

        registro = frase7
        PrintLine(numfichecod, registro)


        registro = "-----------------------------------------------------------------"
        PrintLine(numfichecod, registro)

        Dim codi, capa, tipolin, color, bloc As String
        '  "123456780123456789012345678901234123456780123456789012" pos esterisc
        ' recorre regmediocodigo y los salva
        For cont = 4 To totmedio

            FileGet(numfichmedio, regmediocodigo, cont)


            codi = Trim(regmediocodigo.tcodigo)
            capa = Trim(regmediocodigo.tcapa)
            tipolin = Trim(regmediocodigo.ttiplinea)
            color = Trim(regmediocodigo.tcolor)
            bloc = Trim(regmediocodigo.tbloc)


            ' Formatear las variables para presentarlas a cod -> 8 posiciones
            '  Pasar a 25 posiciones la capa
            ' Pasar a 3 posiciones el tipo de línea 
            ' pasar el color a tres posiciones
            Do While Len(codi) < 8 : codi = " " & codi : Loop
            Do While Len(capa) < 25 : capa = capa & " " : Loop

            Do While Len(tipolin) < 3 : tipolin = " " & tipolin : Loop
            Do While Len(color) < 3 : color = " " & color : Loop

            Dim reglon As String
            ' The layout is the same as guardar's, so files from either save path are read back
            ' the same way by abrir_fichero_codigo.
            reglon = Mid(codi, 1, 8) & " , " & Mid(capa, 1, 25) & " ,   " & Mid(tipolin, 1, 3) & "   , " & Mid(color, 1, 3) & " , " & Mid(bloc, 1, 10)

            PrintLine(numfichecod, reglon)

        Next

        ' tancar fitxer codis
        FileClose(numfichecod)

        mensaje(frase13, "A", frase0, respuesta)

        cambios = False

    End Sub

    ''' <summary>
    ''' Copies the selected grid row into the five entry boxes, colours them red and enters edit
    ''' mode. The next insertar writes back to that row's record, and cancelar abandons the edit.
    ''' </summary>
    Private Sub editar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editar.Click


        ' totregistro is -1 when the grid is empty, so there is no row to edit.
        If totregistro = -1 Then Exit Sub

        ' Scans every row. If several are selected the last one wins; if none is, registroselec
        ' keeps the value from the previous editar or borrar.
        For i As Integer = 0 To totregistro
            If Datagrid1.Item(0, i).Selected Then registroselec = i
        Next i

        Textcodigo.Text = Datagrid1.Item(0, registroselec).Value
        Textcapa.Text = Datagrid1.Item(1, registroselec).Value
        Texttiplinea.Text = Datagrid1.Item(2, registroselec).Value
        Textcolor.Text = Datagrid1.Item(3, registroselec).Value
        Textbloc.Text = Datagrid1.Item(4, registroselec).Value

        ' poner los titulos en color rojo
        Textcodigo.ForeColor = Color.Red
        Textcapa.ForeColor = Color.Red
        Texttiplinea.ForeColor = Color.Red
        Textcolor.ForeColor = Color.Red
        Textbloc.ForeColor = Color.Red

        modoeditar = True

        Grupo2.Text = frase3
        insertar.Text = frase4
        cancelar.Enabled = True

        cancelar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Color.White

        Textcodigo.Focus()

        ' The grid is locked so the selection cannot change while registroselec points at the
        ' edited row.
        Datagrid1.Enabled = False

    End Sub

    ''' <summary>
    ''' Leaves edit mode without writing anything. It clears the boxes, restores captions and
    ''' colours and re-enables the grid; scratch records are untouched.
    ''' </summary>
    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click

        Textcodigo.Text = ""
        Textcapa.Text = ""
        Texttiplinea.Text = ""
        Textcolor.Text = ""
        Textbloc.Text = ""

        Textcodigo.ForeColor = Color.Black
        Textcapa.ForeColor = Color.Black
        Texttiplinea.ForeColor = Color.Black
        Textcolor.ForeColor = Color.Black
        Textbloc.ForeColor = Color.Black

        modoeditar = False

        insertar.Text = frase1
        Grupo2.Text = frase2

        cancelar.Enabled = False

        cancelar.BackgroundImage = My.Resources.Resources.boto_3

        Datagrid1.Enabled = True
        Textcodigo.Focus()

    End Sub

    ''' <summary>
    ''' Removes the selected entry by moving every later scratch record down one place and lowering
    ''' totmedio. The code file on disk changes only on the next save.
    ''' </summary>
    Private Sub borrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles borrar.Click

        Dim cont As Integer

        Dim cod, capa, tline, col, bloc As String


        If totregistro = -1 Then Exit Sub

        cambios = True

        For i As Integer = 0 To totregistro
            If Datagrid1.Item(0, i).Selected Then registroselec = i
        Next i


        ' Row n is record n + 4, so this tests for the last record. That case only needs totmedio
        ' lowered; the old contents stay beyond totmedio, where every loop stops.
        If registroselec + 4 = totmedio Then
            'Registro es el último?
            totmedio = totmedio - 1     ' Sólo restamos 1 al valor de totmedio
            llenar_grid()

        Else

            'Registro no es el último?
            For cont = registroselec + 4 + 1 To totmedio

                ' Example: with totmedio 7 and row 1 selected (record 5), records 6 and 7 are
                ' copied to 5 and 6, and totmedio becomes 6.
                FileGet(numfichmedio, regmediocodigo, cont)

                cod = Trim(regmediocodigo.tcodigo)
                capa = Trim(regmediocodigo.tcapa)
                tline = Trim(regmediocodigo.ttiplinea)
                col = Trim(regmediocodigo.tcolor)
                bloc = Trim(regmediocodigo.tbloc)

                regmediocodigo.tcodigo = cod
                regmediocodigo.tcapa = capa
                regmediocodigo.ttiplinea = tline
                regmediocodigo.tcolor = col
                regmediocodigo.tbloc = bloc

                FilePut(numfichmedio, regmediocodigo, cont - 1)
            Next
            totmedio = totmedio - 1
            llenar_grid()
            Textcodigo.Focus()

        End If


    End Sub

    ''' <summary>
    ''' Converts a text file into a code file. Each source line is filtered and written after the
    ''' standard header to the destination path. The destination then becomes the open code file, as
    ''' in eligefichcod.
    ''' </summary>
    Private Sub importar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles importar.Click

        Dim selcod As New selec_cod
        selcod.ShowDialog()

        Dim caminec, camineg As String
        Dim numfichectotal, numfichegirotal, longrg As Integer
        Dim reg, reg1, letra, letra1 As String

        ' The selec_cod dialog leaves the source path in vcadena1 and the destination in vcadena2.
        ' If either is empty, nothing is imported.
        caminec = Trim(vcadena1)
        camineg = Trim(vcadena2)

        If camineg = "" Or caminec = "" Then Exit Sub

        numfichectotal = FreeFile()

        FileOpen(numfichectotal, caminec, OpenMode.Input)

        numfichegirotal = FreeFile()

        ' OpenMode.Output replaces any existing destination file.
        FileOpen(numfichegirotal, camineg, OpenMode.Output)
        reg1 = frase7
        PrintLine(numfichegirotal, reg1)
        reg1 = "-----------------------------------------------------------------"
        PrintLine(numfichegirotal, reg1)


        Do
            reg = LineInput(numfichectotal)
            longrg = Len(reg)
            reg1 = ""
            letra1 = ""

            ' Only characters with codes 32 to 122 are kept, so tabs and other control characters
            ' are dropped. An empty field between two commas gets '0'. Example: '12,,7,' becomes
            ' '12,0,7,', and the trimming step below turns it into '12,0,7'.
            For i As Integer = 1 To longrg
                letra = Mid(reg, i, 1)
                If Asc(letra) > 31 And Asc(letra) < 123 Then
                    If letra <> "," Then
                        reg1 &= letra
                        letra1 = letra
                    ElseIf letra = "," And letra1 <> "," Then
                        reg1 &= letra
                        letra1 = letra
                    ElseIf letra = "," And letra1 = "," Then
                        reg1 = reg1 & "0" & letra
                        letra1 = letra
                    End If
                End If
            Next i

            sustituye_espacios(reg1)
            ' The final character of any result longer than two characters is dropped, such as the
            ' trailing comma in the example above.
            If Len(reg1) > 2 Then reg1 = Mid(reg1, 1, Len(reg1) - 1)
            PrintLine(numfichegirotal, reg1)

        Loop While Not EOF(numfichectotal)

        FileClose(numfichectotal)
        FileClose(numfichegirotal)

        ' From here the destination is treated like a file picked in eligefichcod. Its folder,
        ' however, goes to camino and is not stored in the config file.
        nomfichcodtot = camineg

        nomantmenu = nomfichcodtot

        halla_solo_nom2()

        nomcod.Text = solonom


        nomantmenu = nomfichcodtot

        halla_solo_path()

        camino = solopath

        ' abrir fichero generico
        abrir_fichero_codigo()

        ' Pasó la info al griu
        llenar_grid()

        Grupo1.Enabled = True
        nomcod.Enabled = False
        eligefichcod.Enabled = False

        eligefichcod.BackgroundImage = My.Resources.Resources.carpeta_3

        cerrar.Enabled = True
        cerrar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)

        Grupo2.Enabled = True

        insertar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
        insertar.ForeColor = Color.White

        elige_tipolin.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAtipolineas)
        elige_color.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAcolorlineas)

        Datagrid1.Enabled = True

        editar.Enabled = True
        editar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
        editar.ForeColor = Color.White

        borrar.Enabled = True
        borrar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
        borrar.ForeColor = Color.White

        guardar.Enabled = True
        guardar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
        guardar.ForeColor = Color.White

        guardarcomo.Enabled = True
        guardarcomo.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
        guardarcomo.ForeColor = Color.White

        cancelar.Enabled = False

        importar.Enabled = False
        importar.BackgroundImage = My.Resources.Resources.boto_3

    End Sub

    ''' <summary>
    ''' Offers to save, closes every open file and empties the grid. It then rereads the indicators
    ''' and returns the form to the no-file state that Load sets up.
    ''' </summary>
    Private Sub cerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cerrar.Click

        If cambios = True Then
            Dim mens1, mens2 As String
            mens1 = frase14
            mens2 = "SN"
            mensaje(mens1, mens2, frase0, respuesta)
            ' PerformClick runs guardar before the files are closed below.
            If respuesta = 6 Then guardar.PerformClick()
        End If

        ' tancar fitxer codis
        FileClose()

        nomcod.Text = ""
        insertar.Text = frase1
        Grupo2.Text = frase2
        modoeditar = False

        ' Cleared here, because the code file is closed and llenar_grid does not run.
        Datagrid1.RowCount = 0
        cambios = False

        '  leer el reg1 allí estan los indicadores I i F

        Dim longreg As Integer
        Dim reg1 As regisconfig
        Dim numficho As Integer

        longreg = Len(reg1)
        numficho = FreeFile()

        FileOpen(numficho, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longreg)

        FileGet(numficho, reg1, 48)

        ' controlar que en el parámetro cs1 hay el indicador l_minima
        ' controlar que en el parámetro cs2 hay el indicador l_maxima

        If Trim(reg1.cs1) = "" Or Asc(reg1.cs1) = 0 Then
            ' An empty indicator is stored as 'I' or 'F' without a dash. When it is shown, the
            ' TextChanged handler adds the '-'.
            reg1.cs1 = "I"
            FilePut(numficho, reg1, 48)
        End If

        If Trim(reg1.cs2) = "" Or Asc(reg1.cs2) = 0 Then
            reg1.cs2 = "F"
            FilePut(numficho, reg1, 48)
        End If

        Textcodini.Text = UCase(Trim(reg1.cs1))
        Textcodfin.Text = UCase(Trim(reg1.cs2))

        ' tancar fitxer config
        FileClose(numficho)

        Grupo1.Enabled = True
        nomcod.Enabled = True
        eligefichcod.Enabled = True

        eligefichcod.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAcarpeta)

        cerrar.Enabled = False

        cerrar.BackgroundImage = My.Resources.Resources.boto_3

        Grupo2.Enabled = False

        insertar.BackgroundImage = My.Resources.Resources.boto_3

        elige_tipolin.BackgroundImage = My.Resources.Resources.tipolineas_3
        elige_color.BackgroundImage = My.Resources.Resources.colorlineas_3

        Datagrid1.Enabled = False

        editar.Enabled = False
        editar.BackgroundImage = My.Resources.Resources.boto_3
        editar.ForeColor = Color.DarkRed

        borrar.Enabled = False
        borrar.BackgroundImage = My.Resources.Resources.boto_3
        borrar.ForeColor = Color.DarkRed

        guardar.Enabled = False
        guardar.BackgroundImage = My.Resources.Resources.boto_3
        guardar.ForeColor = Color.DarkRed

        guardarcomo.Enabled = False
        guardarcomo.BackgroundImage = My.Resources.Resources.boto_3
        guardarcomo.ForeColor = Color.DarkRed

        cancelar.Enabled = False

        importar.Enabled = True
        importar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)

        ' This is the empty state llenar_grid would set, so editar and borrar return at once until
        ' a file is opened again.
        totregistro = -1
        totmedio = 3

    End Sub

    ''' <summary>
    ''' Stores the two indicator boxes in config record 48 at once, reading the record first so its
    ''' other fields survive. cambios is set, so leaving still offers to save.
    ''' </summary>
    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click
        '  lectura regibes y pasar a regisconfig
        lonregconfig = Len(regconfig)
        numfichconfig = FreeFile()
        FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
        FileGet(numfichconfig, regconfig, 48)
        regconfig.cs1 = UCase(Trim(Textcodini.Text))
        regconfig.cs2 = UCase(Trim(Textcodfin.Text))
        FilePut(numfichconfig, regconfig, 48)
        FileClose(numfichconfig)

        cambios = True
    End Sub


    ''' <summary>
    ''' Passes the current value to vent_tipolinea through vcadena4, and takes back whatever
    ''' vcadena4 holds when that window closes.
    ''' </summary>
    Private Sub elige_tipolin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles elige_tipolin.Click

        Dim ventana As New vent_tipolinea
        vcadena4 = Texttiplinea.Text
        ventana.ShowDialog()
        Texttiplinea.Text = vcadena4

    End Sub


    ''' <summary>
    ''' Opens the colour dialog on the colour that tablacolor pairs with the number in Textcolor. It
    ''' then writes back the number paired with the chosen colour.
    ''' </summary>
    Private Sub elige_color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles elige_color.Click

        Dim indx_renglon As Integer
        Dim indcolor As Integer
        Dim cual_color As Integer

        ' This default is used when Textcolor's number is not in the table; it is also the value
        ' the table pairs with 7.
        indcolor = -16777216
        cual_color = Val(Textcolor.Text)

        ' Every row is checked, so when a number appears twice the last matching row wins.
        For indx_renglon = 1 To 47
            If tablacolor(indx_renglon, 1) = cual_color Then indcolor = tablacolor(indx_renglon, 0)
        Next

        dialogocolor.Color = System.Drawing.Color.FromArgb(indcolor)
        dialogocolor.AllowFullOpen = False
        dialogocolor.AnyColor = True
        dialogocolor.FullOpen = False
        dialogocolor.ShowHelp = True
        dialogocolor.SolidColorOnly = True

        If dialogocolor.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim micolor, micolor2 As System.Drawing.Color
            Dim numcolor As Integer
            micolor = dialogocolor.Color
            micolor2 = dialogocolor.Color
            numcolor = micolor2.ToArgb()

            ' A colour found in no row leaves cual_color at the number read from Textcolor, so
            ' Textcolor keeps its value. As above, the last matching row wins.
            For indx_renglon = 1 To 47
                If tablacolor(indx_renglon, 0) = numcolor Then
                    cual_color = tablacolor(indx_renglon, 1)
                End If
            Next indx_renglon
            ' Str puts a space before a non-negative number, giving ' 7' for 7; insertar trims it
            ' off.
            Textcolor.Text = Str(cual_color)
        End If

    End Sub

    ''' <summary>
    ''' When the box loses focus and its text does not start with '-', a '-' is put in front.
    ''' </summary>
    Private Sub Textcodini_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Textcodini.LostFocus
        If Mid(Textcodini.Text, 1, 1) <> "-" Then
            Textcodini.Text = "-" & Textcodini.Text
        End If
    End Sub

    ''' <summary>
    ''' Every change sets cambios, enables guardar, uppercases and trims the text and prefixes '-'.
    ''' Example: typing 'a' in an empty box leaves '-A'.
    ''' </summary>
    Private Sub Textcodini_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Textcodini.TextChanged

        cambios = True
        guardar.Enabled = True
        guardar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
        guardar.ForeColor = Color.White

        Dim cod01 As String

        Textcodini.Text = UCase(Trim(Textcodini.Text))
        cod01 = Trim(Textcodini.Text)

        If Mid(cod01, 1, 1) <> "-" Then Textcodini.Text = "-" & cod01

        ' Rewriting Text moves the caret, so it is put back at the end and typing carries on after
        ' the last character.
        Textcodini.SelectionStart = Len(Textcodini.Text)

    End Sub

    ''' <summary>
    ''' Same rule as for Textcodini.
    ''' </summary>
    Private Sub Textcodfin_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Textcodfin.LostFocus
        If Mid(Textcodfin.Text, 1, 1) <> "-" Then
            Textcodfin.Text = "-" & Textcodfin.Text
        End If
    End Sub

    ''' <summary>
    ''' Same handling as Textcodini_TextChanged, applied to the second indicator.
    ''' </summary>
    Private Sub Textcodfin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Textcodfin.TextChanged

        cambios = True
        guardar.Enabled = True
        guardar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
        guardar.ForeColor = Color.White

        Dim cod01 As String

        Textcodfin.Text = UCase(Trim(Textcodfin.Text))
        cod01 = Trim(Textcodfin.Text)

        If Mid(cod01, 1, 1) <> "-" Then Textcodfin.Text = "-" & cod01

        Textcodfin.SelectionStart = Len(Textcodfin.Text)

    End Sub

    ''' <summary>
    ''' Enter moves focus through the entry boxes in field order and finally to insertar, so an
    ''' entry can be typed without the mouse.
    ''' </summary>
    Private Sub Textcodigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textcodigo.KeyPress
        If e.KeyChar = ChrW(13) Then Textcapa.Focus()
    End Sub

    Private Sub Textcapa_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textcapa.KeyPress
        If e.KeyChar = ChrW(13) Then Texttiplinea.Focus()
    End Sub

    Private Sub Texttiplinea_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Texttiplinea.KeyPress
        If e.KeyChar = ChrW(13) Then Textcolor.Focus()
    End Sub

    Private Sub Textcolor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textcolor.KeyPress
        If e.KeyChar = ChrW(13) Then Textbloc.Focus()
    End Sub

    Private Sub Textbloc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Textbloc.KeyPress
        If e.KeyChar = ChrW(13) Then insertar.Focus()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch records 4..totmedio, one row per record. It sets totregistro
    ''' to the last row index and selects that row.
    ''' </summary>
    Private Sub llenar_grid()

        ' tot el registro es mayor de 3? si no ho és surtir de la subrutina

        Dim cont As Integer

        Dim cod As String
        Dim capa As String
        Dim tline As String
        Dim col As String
        Dim bloc As String

        ' With no records the grid is emptied and totregistro set to -1, so editar and borrar do
        ' nothing.
        If totmedio < 4 Then
            Datagrid1.RowCount = 0
            totregistro = -1
            Exit Sub ' Ferho de l'utima linea de codi
        End If

        ' Example: totmedio 6 gives three rows, 0 to 2, filled from records 4, 5 and 6.
        Datagrid1.RowCount = totmedio - 3

        totregistro = -1

        ' llegeix el fitxer mig i va fent
        ' va recorrent el sigle codigo

        For cont = 4 To totmedio

            ' Each record is read into the shared buffer and copied out at once, before the next
            ' FileGet overwrites it.
            FileGet(numfichmedio, regmediocodigo, cont)
            '  "123456780123456789012345678901234123456780123456789012" pos esterisc


            cod = Trim(regmediocodigo.tcodigo)
            capa = Trim(regmediocodigo.tcapa)
            tline = Trim(regmediocodigo.ttiplinea)
            col = Trim(regmediocodigo.tcolor)
            bloc = Trim(regmediocodigo.tbloc)

            ' A block field holding Chr(0), or only the spaces of an empty block, is shown as empty.
            If Asc(Mid(bloc & Chr(0), 1, 1)) = 0 Then bloc = ""

            totregistro = totregistro + 1
            Datagrid1.Item(0, totregistro).Value = cod
            Datagrid1.Item(1, totregistro).Value = capa
            Datagrid1.Item(2, totregistro).Value = tline
            Datagrid1.Item(3, totregistro).Value = col
            Datagrid1.Item(4, totregistro).Value = bloc
        Next
        ' With the last row selected, editar or borrar straight after a refresh acts on the last
        ' entry unless the user picks another row.
        Datagrid1.Item(0, totregistro).Selected = True
    End Sub

    ''' <summary>
    ''' Reads the code file line by line and splits each entry into fields at commas and control
    ''' characters. Each field goes through rutina_punto by way of the shared palabra. The result is
    ''' appended to intermedio.cod from record 4, and totmedio ends at the last record written.
    ''' </summary>
    Private Sub abrir_fichero_codigo()

        ' validar que vienen en primer y segundo lugar las variables FREE not 

        ' l_minima y l_maxima

        ' hasta que respuesta devuelve false lee el Codigo
        ' y las posiciones 0 y 1 las deja libres para guardar las variables l_minima
        ' y l_maxima.
        ' con el valor de codigo deducimos el campo capa, tipo de línea, color y bloc
        ' tomamos en entrada la capa valida hasta que caracter espacio 
        ' tomamos en entrada el tipo de línea valida hasta que caracter espacio
        ' tomamos en entrada el color valida hasta que caracter espacio
        ' tomamos en entrada el bloc resto hasta que caracter espacio

        Dim codi(10) As String

        '  "123456780123456789012345678901234123456780123456789012" pos esterisc

        Dim cont As Integer
        Dim longt As Integer
        Dim letra As String
        Dim reg, reg6 As String
        Dim linea As Integer
        Dim totalcampos As Integer

        ' abrir el fichero codigo.cod

        Dim numfichetot As Integer
        numfichetot = FreeFile()
        FileOpen(numfichetot, nomfichcodtot, OpenMode.Input)

        ' Abrir el fichero intermedio.cod

        Dim longreg As Integer
        longreg = Len(regmediocodigo)
        numfichmedio = FreeFile()
        ' The scratch file is reopened on every load and overwritten from record 4 upward;
        ' anything beyond the new totmedio is ignored.
        FileOpen(numfichmedio, direccionbase & "\intermedio.cod", OpenMode.Random, OpenAccess.ReadWrite, , longreg)

        ' Records 1 to 3 are never used; entries start at 4.
        totmedio = 3

        Do
            reg = LineInput(numfichetot)
            linea = linea + 1

            ' The first two lines are the header written by every save, by import and by the
            ' new-file path. They are skipped, so a code file without that header loses its first
            ' two entries. A blank line holds no code and is skipped too.
            If linea = 1 Or linea = 2 Or reg = "" Then Continue Do

            longt = Len(reg)
            cont = 1

            totalcampos = 0
            Dim corta As String

            corta = ""
            Do
                letra = Mid(reg, cont, 1)
                ' The outer loop skips separators, meaning commas and codes below 32; the inner
                ' loop collects one field up to the next separator. Runs of separators collapse,
                ' so an empty field moves later fields down one place. Example: 'A , B,,C' gives
                ' codi(1) 'A ', codi(2) ' B' and codi(3) 'C'.
                If letra = "," Or Asc(letra) < 32 Then
                    cont = cont + 1
                    If cont <= longt Then Continue Do
                Else
                    totalcampos = totalcampos + 1
                    Dim otro_campo As Boolean = False
                    Do
                        letra = Mid(reg, cont, 1)
                        If letra = "," Or Asc(letra) < 32 Then
                            corta = ""
                            otro_campo = True
                            Exit Do
                        End If
                        corta = corta + letra
                        ' codi(totalcampos) is rewritten after each character, so it always holds
                        ' the field read so far. corta is reset at each separator.
                        codi(totalcampos) = corta
                        cont = cont + 1
                    Loop While cont <= longt
                    If otro_campo Then Continue Do
                End If
                Exit Do
            Loop

            reg6 = ""
            Dim reg2 As String = ""
            Dim capa, col, bloc As String

            ' rutina_punto works on the shared variable palabra, so each field is copied into it
            ' and the result copied back.
            For cont = 1 To 5

                palabra = codi(cont)
                rutina_punto()
                ' palabra,error,algun punto ha dado ASCII SHIFT PLUS

                codi(cont) = palabra
            Next


            ' ************************************************************************************************************************

            reg6 = ""
            reg2 = ""
            col = ""
            capa = ""
            bloc = ""

            ' Fields map in order to tcodigo, tcapa, ttiplinea, tcolor and tbloc. The locals col
            ' and capa carry the third and fourth fields respectively.
            reg6 = Trim(codi(1))
            sustituye_espacios(reg6)
            reg2 = Trim(codi(2))
            sustituye_espacios(reg2)
            col = Trim(codi(3))
            capa = Trim(codi(4))
            bloc = Trim(codi(5))

            totmedio = totmedio + 1
            regmediocodigo.tcodigo = reg6
            regmediocodigo.tcapa = reg2
            regmediocodigo.ttiplinea = col
            regmediocodigo.tcolor = capa
            regmediocodigo.tbloc = bloc

            FilePut(numfichmedio, regmediocodigo, totmedio)

            ' Cleared so a line with fewer fields does not keep values from the line before.
            For cont = 1 To 10
                codi(cont) = ""
            Next

        Loop While Not EOF(numfichetot)

        ' Only the code file is closed here. intermedio.cod stays open under numfichmedio for the
        ' editing methods.
        FileClose(numfichetot)

    End Sub

    ''' <summary>
    ''' Fills rows 1 to 47 of tablacolor, each pairing a Color.ToArgb value in column 0 with the
    ''' number kept in Textcolor in column 1. Both lookups in elige_color walk every row in order.
    ''' </summary>
    Private Sub genera_tabla_color()

        tablacolor(1, 0) = -32640
        tablacolor(1, 1) = 11

        tablacolor(2, 0) = -65536
        tablacolor(2, 1) = 10

        tablacolor(3, 0) = -8372160
        tablacolor(3, 1) = 25

        tablacolor(4, 0) = -8388608
        tablacolor(4, 1) = 14

        tablacolor(5, 0) = -12582912
        tablacolor(5, 1) = 16

        tablacolor(6, 0) = -16777216
        tablacolor(6, 1) = 7

        tablacolor(7, 0) = -128
        tablacolor(7, 1) = 51

        tablacolor(8, 0) = -256
        tablacolor(8, 1) = 50

        tablacolor(9, 0) = -32704
        tablacolor(9, 1) = 30

        tablacolor(10, 0) = -32768
        tablacolor(10, 1) = 40

        tablacolor(11, 0) = -8372224
        tablacolor(11, 1) = 32

        tablacolor(12, 0) = -8355840
        tablacolor(12, 1) = 54

        tablacolor(13, 0) = -8323200
        tablacolor(13, 1) = 71

        tablacolor(14, 0) = -8323328
        tablacolor(14, 1) = 70

        tablacolor(15, 0) = -16711936
        tablacolor(15, 1) = 90

        tablacolor(16, 0) = -16744448
        tablacolor(16, 1) = 84

        tablacolor(17, 0) = -16760832
        tablacolor(17, 1) = 106

        tablacolor(18, 0) = -8355776
        tablacolor(18, 1) = 52

        tablacolor(19, 0) = -16711808
        tablacolor(19, 1) = 110

        tablacolor(20, 0) = -16711872
        tablacolor(20, 1) = 100

        tablacolor(21, 0) = -16744320
        tablacolor(21, 1) = 124

        tablacolor(22, 0) = -16744384
        tablacolor(22, 1) = 122

        tablacolor(23, 0) = -16760768
        tablacolor(23, 1) = 116

        tablacolor(24, 0) = -8355712
        tablacolor(24, 1) = 253

        tablacolor(25, 0) = -8323073
        tablacolor(25, 1) = 131

        tablacolor(26, 0) = -16711681
        tablacolor(26, 1) = 130

        tablacolor(27, 0) = -16760704
        tablacolor(27, 1) = 154

        tablacolor(28, 0) = -16776961
        tablacolor(28, 1) = 160

        tablacolor(29, 0) = -16777088
        tablacolor(29, 1) = 184

        tablacolor(30, 0) = -12550016
        tablacolor(30, 1) = 134

        tablacolor(31, 0) = -16744193
        tablacolor(31, 1) = 140

        tablacolor(32, 0) = -16744256
        tablacolor(32, 1) = 150

        tablacolor(33, 0) = -8355585
        tablacolor(33, 1) = 171

        tablacolor(34, 0) = -16777056
        tablacolor(34, 1) = 172

        tablacolor(35, 0) = -16777152
        tablacolor(35, 1) = 176

        tablacolor(36, 0) = -4144960
        tablacolor(36, 1) = 255

        tablacolor(37, 0) = -32576
        tablacolor(37, 1) = 211

        tablacolor(38, 0) = -8355648
        tablacolor(38, 1) = 161

        tablacolor(39, 0) = -8388544
        tablacolor(39, 1) = 234

        tablacolor(40, 0) = -8388480
        tablacolor(40, 1) = 214

        tablacolor(41, 0) = -12582848
        tablacolor(41, 1) = 236

        tablacolor(42, 0) = -12582848
        tablacolor(42, 1) = 246

        tablacolor(43, 0) = -32513
        tablacolor(43, 1) = 221

        tablacolor(44, 0) = -65281
        tablacolor(44, 1) = 210

        tablacolor(45, 0) = -65408
        tablacolor(45, 1) = 230

        tablacolor(46, 0) = -8388353
        tablacolor(46, 1) = 190

        tablacolor(47, 0) = -12582784
        tablacolor(47, 1) = 194


    End Sub

    Private Sub eligefichcod_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligefichcod.MouseLeave
        eligefichcod.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligefichcod_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligefichcod.MouseMove
        eligefichcod.BackgroundImage = My.Resources.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' Hover images: MouseMove shows the boto_2 image with dark red text, and MouseLeave restores
    ''' the normal look only while the button is enabled. A disabled button therefore keeps the
    ''' boto_3 image it was given when disabled.
    ''' </summary>
    Private Sub cerrar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cerrar.MouseLeave
        If cerrar.Enabled = True Then
            cerrar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            cerrar.ForeColor = Color.White
        End If
    End Sub

    Private Sub cerrar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cerrar.MouseMove
        cerrar.BackgroundImage = My.Resources.Resources.boto_2
        cerrar.ForeColor = Color.DarkRed
    End Sub

    Private Sub importar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles importar.MouseLeave
        If importar.Enabled = True Then
            importar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            importar.ForeColor = Color.White
        End If
    End Sub

    Private Sub importar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles importar.MouseMove
        importar.BackgroundImage = My.Resources.Resources.boto_2
        importar.ForeColor = Color.DarkRed
    End Sub

    Private Sub aceptar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
        aceptar.ForeColor = Color.White
    End Sub

    Private Sub aceptar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        aceptar.BackgroundImage = My.Resources.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        If cancelar.Enabled = True Then
            cancelar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            cancelar.ForeColor = Color.White
        End If
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

    Private Sub insertar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles insertar.MouseLeave
        If insertar.Enabled = True Then
            insertar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            insertar.ForeColor = Color.White
        End If
    End Sub

    Private Sub insertar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles insertar.MouseMove
        insertar.BackgroundImage = My.Resources.Resources.boto_2
        insertar.ForeColor = Color.DarkRed
    End Sub

    Private Sub salir_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    Private Sub editar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editar.MouseLeave
        If editar.Enabled = True Then
            editar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            editar.ForeColor = Color.White
        End If
    End Sub

    Private Sub editar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles editar.MouseMove
        editar.BackgroundImage = My.Resources.Resources.boto_2
        editar.ForeColor = Color.DarkRed
    End Sub

    Private Sub borrar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles borrar.MouseLeave
        If borrar.Enabled = True Then
            borrar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            borrar.ForeColor = Color.White
        End If
    End Sub

    Private Sub borrar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles borrar.MouseMove
        borrar.BackgroundImage = My.Resources.Resources.boto_2
        borrar.ForeColor = Color.DarkRed
    End Sub

    Private Sub guardar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles guardar.MouseLeave
        If guardar.Enabled = True Then
            guardar.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            guardar.ForeColor = Color.White
        End If
    End Sub

    Private Sub guardar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles guardar.MouseMove
        guardar.BackgroundImage = My.Resources.Resources.boto_2
        guardar.ForeColor = Color.DarkRed
    End Sub

    Private Sub guardarcomo_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles guardarcomo.MouseLeave
        If guardarcomo.Enabled = True Then
            guardarcomo.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAboton)
            guardarcomo.ForeColor = Color.White
        End If
    End Sub

    Private Sub guardarcomo_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles guardarcomo.MouseMove
        guardarcomo.BackgroundImage = My.Resources.Resources.boto_2
        guardarcomo.ForeColor = Color.DarkRed
    End Sub

    Private Sub elige_tipolin_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles elige_tipolin.MouseLeave
        elige_tipolin.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAtipolineas)
    End Sub

    Private Sub elige_tipolin_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles elige_tipolin.MouseMove
        elige_tipolin.BackgroundImage = My.Resources.Resources.tipolineas_2
    End Sub

    ''' <summary>
    ''' Moving the mouse over the form gives focus to Panel1, taking it away from any text box,
    ''' whose LostFocus handler then runs.
    ''' </summary>
    Private Sub FormCFG_3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Panel1.Focus()
    End Sub

    Private Sub elige_color_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles elige_color.MouseLeave
        elige_color.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject(AAcolorlineas)
    End Sub

    Private Sub elige_color_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles elige_color.MouseMove
        elige_color.BackgroundImage = My.Resources.Resources.colorlineas_2
    End Sub

End Class
