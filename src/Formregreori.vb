''' <summary>
''' Lists the point records of the random-access file intermedioori.gre in Datagrid1 and, when
''' aplicaorigen is False, a per-element table from intermediocomparaitera.gre in DataGrid2, and
''' writes either table as fixed-width text to a file the user picks. Load labels the controls,
''' opens the point file on the shared numfichmedioori and fills the grids. That file stays open so
''' generar_Click can read it again, and it is closed only by salir_Click or contreitera_Click,
''' which both hide the form. Choosing a file name enables the matching export button through the
''' label's TextChanged handler. The two exits differ in the value left in vcadena1 and, for
''' contreitera, in storing the chosen decimal count in tiporep.
''' </summary>
Public Class Formregreori
    ''' <summary>
    ''' Record buffer that FileGet fills from intermedioori.gre. Its Len also sets the record length
    ''' used to open that file, so its layout must match the records on disk.
    ''' </summary>
    Dim regmedioregreori As regismedioregreori = Nothing
    ''' <summary>
    ''' Byte length of one point record, taken from Len(regmedioregreori) in llenar_listado and
    ''' passed to FileOpen as the record length.
    ''' </summary>
    Dim lonregmedioori As Integer
    ''' <summary>
    ''' File number of intermedioori.gre. It is opened in llenar_listado, read again by
    ''' generar_Click, and closed by salir_Click or contreitera_Click.
    ''' </summary>
    Dim numfichmedioori As Integer
    ''' <summary>
    ''' Last record number of the point file, read from punN of record 1. Data records run from 4 up
    ''' to this value.
    ''' </summary>
    Dim totmedioori As Integer
    ''' <summary>
    ''' Shared loop counter, used by llenar_listado, llenar_listado_compara and generarcompara_Click
    ''' for their record or row index.
    ''' </summary>
    Dim aa As Integer
    Dim numpunto As Integer
    ''' <summary>
    ''' Zero-based Datagrid1 row that is being filled. It starts at -1 and is incremented before
    ''' each write.
    ''' </summary>
    Dim numlinea As Integer
    Dim cuentalist As Integer

    ''' <summary>
    ''' Scratch values for one point record, overwritten on each pass of the reading loops.
    ''' generar_Click declares locals with some of these names, and those locals hide these fields
    ''' inside it.
    ''' </summary>
    Dim pk As Double
    Dim xxx As Double
    Dim yyy As Double
    Dim EC As Double
    Dim varianza As Double
    Dim desviacion As Double
    Dim distancia As Double
    Dim radio As Double
    Dim param As Double
    Dim acimut As Double
    ''' <summary>
    ''' Text forms of the values above after Format$ and rutpunto. They are reused as padding
    ''' buffers by both export routines.
    ''' </summary>
    Dim sstipo As String
    Dim sstipotramo As String
    Dim ssnumpunto As String
    Dim sspk As String
    Dim ssxxx As String
    Dim ssyyy As String
    Dim ssacimut As String
    Dim ssEC As String
    Dim ssvarianza As String
    Dim ssdesviacion As String
    Dim ssdistancia As String
    Dim linea As String

    Dim ssradio As String
    Dim ssparam As String

    Dim caminopun As String

    ''' <summary>
    ''' Full paths chosen in the save dialogs. An empty string means no file has been chosen, and
    ''' the export handlers then only show a message.
    ''' </summary>
    Dim nomdesviatot As String
    Dim nomcomparatot As String
    ''' <summary>
    ''' Localized texts loaded in Load: frase0 is the message title, frase1 and frase5 are dialog
    ''' filters, frase2 the no-file warning, frase3 the export header line and frase4 the finished
    ''' message.
    ''' </summary>
    Dim frase0 As String
    Dim frase1 As String
    Dim frase2 As String
    Dim frase3 As String
    Dim frase4 As String
    Dim frase5 As String
    ''' <summary>
    ''' Resource names of the normal button and folder images. formatover picks them in Load, and
    ''' the hover handlers use them to restore the normal look.
    ''' </summary>
    Dim aaboton As String
    Dim AAcarpeta As String


    ''' <summary>
    ''' Closing the window goes through the same cleanup as the exit button, so the point file is
    ''' closed and vcadena1 is cleared either way.
    ''' </summary>
    Private Sub Formregreori_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        salir.PerformClick()
    End Sub

    ''' <summary>
    ''' Chooses the image set, loads every caption from the regresion_1 section through
    ''' leeretiqueta, fills the grids and sets which buttons start enabled according to
    ''' aplicaorigen.
    ''' </summary>
    Private Sub Formregreori_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' Only the values 1 and 2 are handled. With any other value, aaboton and AAcarpeta stay
        ' Nothing, and the GetObject calls below receive Nothing.
        If formatover = 1 Then ' formamos los lexticos y archivos segun utilicemos el standard o los OEM
            aaboton = "boto-1"
            AAcarpeta = "carpeta-1"
        End If
        If formatover = 2 Then
            aaboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
        End If
        eligefichdesvia.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.BackColor = Modul_variables.colorfons
        ' Each caption comes from leeretiqueta by section and key, so a new grid column needs its
        ' own key in the regresion_1 section.
        Me.Text = leeretiqueta("regresion_1", "me")
        Datagrid1.Columns(0).HeaderText = leeretiqueta("regresion_1", "Datagrid1_0")
        Datagrid1.Columns(1).HeaderText = leeretiqueta("regresion_1", "Datagrid1_1")
        Datagrid1.Columns(2).HeaderText = leeretiqueta("regresion_1", "Datagrid1_2")
        Datagrid1.Columns(3).HeaderText = leeretiqueta("regresion_1", "Datagrid1_3")
        Datagrid1.Columns(4).HeaderText = leeretiqueta("regresion_1", "Datagrid1_4")
        Datagrid1.Columns(5).HeaderText = leeretiqueta("regresion_1", "Datagrid1_5")
        Datagrid1.Columns(6).HeaderText = leeretiqueta("regresion_1", "Datagrid1_6")
        Datagrid1.Columns(7).HeaderText = leeretiqueta("regresion_1", "Datagrid1_7")
        Datagrid1.Columns(8).HeaderText = leeretiqueta("regresion_1", "Datagrid1_8")
        Datagrid1.Columns(9).HeaderText = leeretiqueta("regresion_1", "Datagrid1_9")
        Datagrid1.Columns(10).HeaderText = leeretiqueta("regresion_1", "Datagrid1_10")

        Frame1.Text = leeretiqueta("regresion_1", "Frame1")

        generar.Text = leeretiqueta("regresion_1", "generar")
        contreitera.Text = leeretiqueta("regresion_1", "contreitera")

        salir.Text = leeretiqueta("regresion_1", "salir")
        frase0 = leeretiqueta("regresion_1", "frase0")
        frase1 = leeretiqueta("regresion_1", "frase1")
        frase2 = leeretiqueta("regresion_1", "frase2")
        frase3 = leeretiqueta("regresion_1", "frase3")
        frase4 = leeretiqueta("regresion_1", "frase4")
        frase5 = leeretiqueta("regresion_1", "frase5")
        ' The form is shown and painted before llenar_listado starts its long file read, so the
        ' progress bar is visible while the grid fills.
        Me.Show()
        Application.DoEvents()

        ' Opens intermedioori.gre and leaves it open on numfichmedioori for generar_Click. Every
        ' later path must close it through salir or contreitera.
        llenar_listado()
        ' DataGrid2 starts empty. It gets rows only when llenar_listado_compara finds a non-zero
        ' record count.
        DataGrid2.RowCount = 0
        ' Setting Checked raises CheckedChanged if the value changes. When aplicaorigen is False,
        ' that can refill DataGrid2 once before the explicit call below.
        If tiporep = 3 Then
            opdecimal3.Checked = True
        Else : opdecimal4.Checked = True
        End If
        ' The export stays disabled, with the grey boto_3 image, until nomdesviacion receives a
        ' non-blank file name.
        generar.Enabled = False
        generar.BackgroundImage = My.Resources.boto_3
        generar.ForeColor = Color.White
        ' When aplicaorigen is True, only the continue button is offered and the comparison file
        ' chooser is greyed. When it is False, the comparison table is built and the continue
        ' button is greyed instead.
        If aplicaorigen = True Then
            contreitera.Enabled = True
            contreitera.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
            contreitera.ForeColor = Color.White
            eligefichcompara.Enabled = False
            eligefichcompara.BackgroundImage = My.Resources.carpeta_3
        End If
        If aplicaorigen = False Then
            llenar_listado_compara()
            contreitera.Enabled = False
            contreitera.BackgroundImage = My.Resources.boto_3
            contreitera.ForeColor = Color.White
            eligefichcompara.Enabled = True
            eligefichcompara.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        End If
        Panel1.Focus() 'quitamos el foco
    End Sub

    ''' <summary>
    ''' Exit path. It clears vcadena1, which contreitera_Click instead sets to "continuar iterando",
    ''' closes the point file and hides the form without disposing it.
    ''' </summary>
    Private Sub salir_Click(sender As System.Object, e As System.EventArgs) Handles salir.Click
        vcadena1 = ""
        ' Closes the file opened by llenar_listado. generar_Click reads from this file number, so
        ' it must not be closed while the form can still export.
        FileClose(numfichmedioori)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Lets the user pick the destination of the point listing. Setting nomdesviacion.Text triggers
    ''' its TextChanged handler, which enables generar.
    ''' </summary>
    Private Sub eligefichdesvia_Click(sender As System.Object, e As System.EventArgs) Handles eligefichdesvia.Click
        ' The previous path is cleared first, so cancelling the dialog leaves no file chosen.
        nomdesviatot = ""
        dialogosalvadesviacion.FileName = ""
        dialogosalvadesviacion.InitialDirectory = camino
        dialogosalvadesviacion.Filter = frase1
        ' halla_solo_nom2 works from nomantmenu and returns the short name in solonom, which is
        ' why nomantmenu is set just before the call.
        If dialogosalvadesviacion.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nomdesviatot = dialogosalvadesviacion.FileName
            nomantmenu = nomdesviatot 'para grabar la configuracion del proyect
            halla_solo_nom2() 'para grabar la configuracion del proyect
            nomdesviacion.Text = solonom
        End If
    End Sub

    ''' <summary>
    ''' Writes the point listing to nomdesviatot. It reads records 4 to totmedioori again from the
    ''' still-open point file rather than from Datagrid1, then right-aligns each value in a
    ''' fixed-width column.
    ''' </summary>
    Private Sub generar_Click(sender As System.Object, e As System.EventArgs) Handles generar.Click
        ' Guard for the case where the button is enabled but no path is stored yet. Only the
        ' warning frase2 is shown and no file is touched.
        If nomdesviatot = "" Then
            mensaje(frase2, "A", frase0, respuesta)
        Else
            Dim numfichtmpdesvia As Integer
            ' OpenMode.Output creates the file or truncates an existing one, so an earlier listing
            ' with the same name is replaced.
            numfichtmpdesvia = FreeFile()
            FileOpen(numfichtmpdesvia, nomdesviatot, OpenMode.Output)
            ' These locals hide the class fields of the same names. The other ss fields used
            ' below, such as ssacimut and sstipotramo, are still the shared class fields.
            Dim linea As String
            Dim pk As Double
            Dim xxx As Double
            Dim yyy As Double
            Dim radio As Double
            Dim param As Double
            Dim sstipo As String
            Dim sspk As String
            Dim ssxxx As String
            Dim ssyyy As String
            Dim ssradio As String
            ' The first output line is the localized heading frase3, followed by one line per
            ' record.
            linea = frase3
            PrintLine(numfichtmpdesvia, linea)

            ' The progress bar counts record numbers, so for totmedioori = 10 it steps through
            ' 4..10.
            progreso2.Minimum = 4
            progreso2.Maximum = totmedioori
            progreso2.Value = 4
            ' Records 1 to 3 are skipped; record 1 holds the count in punN. The range and the
            ' coordinate offset must match llenar_listado so the file matches the grid.
            For qq = 4 To totmedioori
                progreso2.Value = qq
                Application.DoEvents()
                ' Random-mode FileGet by record number. It depends on numfichmedioori having been
                ' opened in llenar_listado and not yet closed.
                FileGet(numfichmedioori, regmedioregreori, qq)
                numpunto = regmedioregreori.punN
                pk = regmedioregreori.punpk
                xxx = regmedioregreori.punX
                yyy = regmedioregreori.punY
                EC = regmedioregreori.punErrorC
                varianza = regmedioregreori.punVarianza
                desviacion = regmedioregreori.punDesviacion
                distancia = regmedioregreori.punDistaP
                radio = regmedioregreori.punradio
                param = regmedioregreori.punparam
                acimut = regmedioregreori.punAZcorte
                sstipo = Trim(regmedioregreori.puntipo)
                sstipotramo = Trim(regmedioregreori.puntipotramo)
                ' With recortecoordenadas set, complementx and complementy are added back to the
                ' stored coordinates before they are formatted.
                If recortecoordenadas Then
                    xxx = xxx + complementx
                    yyy = yyy + complementy
                End If
                ssnumpunto = Format$(numpunto, "0")
                sspk = Format$(pk, "0.000")
                ' Each value is formatted with a fixed number of decimals and then passed to
                ' rutpunto, before the padding below measures its length.
                Call rutpunto(sspk)
                ssxxx = Format$(xxx, "0.000")
                Call rutpunto(ssxxx)
                ssyyy = Format$(yyy, "0.000")
                Call rutpunto(ssyyy)
                ssEC = Format$(EC, "0.0000")
                Call rutpunto(ssEC)
                ssvarianza = Format$(varianza, "0.0000")
                Call rutpunto(ssvarianza)
                ssdesviacion = Format$(desviacion, "0.000")
                Call rutpunto(ssdesviacion)
                ssdistancia = Format$(distancia, "0.000")
                Call rutpunto(ssdistancia)
                ssradio = Format$(radio, "0.000")
                Call rutpunto(ssradio)
                ssparam = Format$(param, "0.000")
                Call rutpunto(ssparam)
                ssacimut = Format$(acimut, "0.0000")
                Call rutpunto(ssacimut)

                ' Left padding right-aligns each field to a minimum width. Longer values are kept
                ' whole and push the later columns right; for example "12.5" padded to 9 becomes
                ' five spaces plus "12.5".
                Do While Len(ssnumpunto) < 4
                    ssnumpunto = " " + ssnumpunto
                Loop
                Do While Len(sspk) < 9
                    sspk = " " + sspk
                Loop
                Do While Len(ssxxx) < 11
                    ssxxx = " " + ssxxx
                Loop
                Do While Len(ssyyy) < 12
                    ssyyy = " " + ssyyy
                Loop
                Do While Len(ssEC) < 9
                    ssEC = " " + ssEC
                Loop
                Do While Len(ssvarianza) < 9
                    ssvarianza = " " + ssvarianza
                Loop
                Do While Len(ssdesviacion) < 9
                    ssdesviacion = " " + ssdesviacion
                Loop
                Do While Len(ssdistancia) < 9
                    ssdistancia = " " + ssdistancia
                Loop
                Do While Len(ssradio) < 9
                    ssradio = " " + ssradio
                Loop
                Do While Len(ssparam) < 9
                    ssparam = " " + ssparam
                Loop
                Do While Len(ssacimut) < 9
                    ssacimut = " " + ssacimut
                Loop
                Do While Len(sstipo) < 4
                    sstipo = " " + sstipo
                Loop
                Do While Len(sstipotramo) < 4
                    sstipotramo = " " + sstipotramo
                Loop

                ' The column order matches Datagrid1: number, pk, X, Y, acimut, radio, param,
                ' tipo, distance, deviation, tipotramo. EC and varianza are formatted above but
                ' not written.
                linea = "   " + ssnumpunto + "  " + sspk + "  " + ssxxx + "  " + ssyyy + " " + ssacimut + " " + ssradio + " " + ssparam + "  " + sstipo + "  " + ssdistancia + "  " + ssdesviacion + "     " + sstipotramo
                PrintLine(numfichtmpdesvia, linea)
            Next
            ' The bar is reset to its minimum, and the completion message frase4 is shown before
            ' the output file is closed.
            progreso2.Value = 4
            mensaje(frase4, "A", frase0, respuesta)
            FileClose(numfichtmpdesvia)
        End If
    End Sub

    ''' <summary>
    ''' Chooses the destination of the comparison table. Setting nomcompara.Text triggers its
    ''' TextChanged handler, which enables generarcompara.
    ''' </summary>
    Private Sub eligefichcompara_Click(sender As System.Object, e As System.EventArgs) Handles eligefichcompara.Click
        nomcomparatot = ""
        dialogosalvacompara.FileName = ""
        dialogosalvacompara.InitialDirectory = camino
        dialogosalvacompara.Filter = frase5
        If dialogosalvacompara.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nomcomparatot = dialogosalvacompara.FileName
            nomantmenu = nomcomparatot 'para grabar la configuracion del proyect
            halla_solo_nom2() 'para grabar la configuracion del proyect
            nomcompara.Text = solonom
        End If
    End Sub

    ''' <summary>
    ''' Writes DataGrid2 row by row to nomcomparatot, reading the already formatted cell texts, so
    ''' the decimals follow whichever option was active when the grid was last filled.
    ''' </summary>
    Private Sub generarcompara_Click(sender As System.Object, e As System.EventArgs) Handles generarcompara.Click
        Dim ssoptre1 As String
        Dim ssictl1 As String
        Dim ssIA1 As String
        Dim ssoptre2 As String
        Dim ssictl2 As String
        Dim ssIA2 As String
        ' With no path chosen, only the warning is shown.
        If nomcomparatot = "" Then
            mensaje(frase2, "A", frase0, respuesta)
        Else
            Dim numfichtmpcompara As Integer
            numfichtmpcompara = FreeFile()
            FileOpen(numfichtmpcompara, nomcomparatot, OpenMode.Output)
            ' Fixed heading line written before the rows. Changing the grid columns means changing
            ' this text to match.
            linea = "         PK     Elemento   Nºpuntos  Módulo 2  Op.rec_1   It.clo_1   It.arc_1   Op.rec_2   It.clo_2   It.arc_2   Op.rec_3   It.clo_3   It.arc_3"
            PrintLine(numfichtmpcompara, linea)

            ' Progress runs over grid row indexes, 0 to RowCount - 1.
            progreso2.Minimum = 0
            progreso2.Maximum = DataGrid2.RowCount - 1
            progreso2.Value = 0
            For aa = 0 To DataGrid2.RowCount - 1

                ' The ss fields are reused only as text buffers here. Column 1 is the element type
                ' text, and column 2 the point count, despite the buffer names.
                ssnumpunto = DataGrid2.Item(0, aa).Value
                ssvarianza = DataGrid2.Item(1, aa).Value
                ssdesviacion = DataGrid2.Item(2, aa).Value
                ssdistancia = DataGrid2.Item(3, aa).Value
                ssradio = DataGrid2.Item(4, aa).Value
                ssparam = DataGrid2.Item(5, aa).Value
                ssacimut = DataGrid2.Item(6, aa).Value
                ssoptre1 = DataGrid2.Item(7, aa).Value
                ssictl1 = DataGrid2.Item(8, aa).Value
                ssIA1 = DataGrid2.Item(9, aa).Value
                ssoptre2 = DataGrid2.Item(10, aa).Value
                ssictl2 = DataGrid2.Item(11, aa).Value
                ssIA2 = DataGrid2.Item(12, aa).Value
                ' Widths differ from generar_Click. Cell values that are Nothing have length 0 and
                ' simply become runs of spaces.
                Do While Len(ssnumpunto) < 11
                    ssnumpunto = " " + ssnumpunto
                Loop
                ' Column 1, the element type text, is padded on the right, so it is left-aligned.
                ' All other columns are right-aligned.
                Do While Len(ssvarianza) < 9
                    ssvarianza = ssvarianza + " "
                Loop
                Do While Len(ssdesviacion) < 4
                    ssdesviacion = " " + ssdesviacion
                Loop
                Do While Len(ssdistancia) < 8
                    ssdistancia = " " + ssdistancia
                Loop
                Do While Len(ssradio) < 8
                    ssradio = " " + ssradio
                Loop
                Do While Len(ssparam) < 8
                    ssparam = " " + ssparam
                Loop
                Do While Len(ssacimut) < 8
                    ssacimut = " " + ssacimut
                Loop
                Do While Len(ssoptre1) < 8
                    ssoptre1 = " " + ssoptre1
                Loop
                Do While Len(ssictl1) < 8
                    ssictl1 = " " + ssictl1
                Loop
                Do While Len(ssIA1) < 8
                    ssIA1 = " " + ssIA1
                Loop
                Do While Len(ssoptre2) < 8
                    ssoptre2 = " " + ssoptre2
                Loop
                Do While Len(ssictl2) < 8
                    ssictl2 = " " + ssictl2
                Loop
                Do While Len(ssIA2) < 8
                    ssIA2 = " " + ssIA2
                Loop
                ' Row RowCount - 2 is the blank separator that llenar_listado_compara places
                ' before the TOTAL row. For a header count of 10 there are 7 data rows (0..6), the
                ' separator at 7 and TOTAL at 8, so RowCount is 9 and row 7 is written as an
                ' underline.
                If aa <> DataGrid2.RowCount - 2 Then
                    linea = "   " + ssnumpunto + "  " + ssvarianza + "  " + ssdesviacion + "     " + ssdistancia + "  " + ssradio + "   " + ssparam + "   " + ssacimut + "   " + ssoptre1 + "   " + ssictl1 + "   " + ssIA1 + "   " + ssoptre2 + "   " + ssictl2 + "   " + ssIA2
                Else
                    linea = "     __________________________________________________________________________________________________________________________________________"
                End If
                PrintLine(numfichtmpcompara, linea)
            Next aa
            progreso2.Value = 0

            mensaje(frase4, "A", frase0, respuesta)
            FileClose(numfichtmpcompara)
        End If
    End Sub

    ''' <summary>
    ''' Continue path. It sets vcadena1 to "continuar iterando", stores the decimal choice in
    ''' tiporep as 3 or 4, closes the point file and hides the form.
    ''' </summary>
    Private Sub contreitera_Click(sender As System.Object, e As System.EventArgs) Handles contreitera.Click
        vcadena1 = "continuar iterando"
        ' Load reads tiporep to preselect the option, so the choice made here becomes the default
        ' the next time the form loads.
        If opdecimal3.Checked = True Then
            tiporep = 3
        Else : tiporep = 4
        End If
        FileClose(numfichmedioori)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Opens intermedioori.gre in random mode, reads the record count from record 1 and fills one
    ''' Datagrid1 row per record from 4 onward. The file is left open for generar_Click.
    ''' </summary>
    Private Sub llenar_listado()
        ' Len of the structure instance gives its record size in the file, which FileOpen needs to
        ' find record n at offset (n - 1) times that size.
        lonregmedioori = Len(regmedioregreori)
        numfichmedioori = FreeFile()
        ' Opened for read/write on the shared file number. A missing base folder or a file in use
        ' raises an error here before any grid row is set.
        FileOpen(numfichmedioori, direccionbase + "\intermedioori.gre", OpenMode.Random, OpenAccess.ReadWrite, , lonregmedioori)
        FileGet(numfichmedioori, regmedioregreori, 1) 'recoge el primer elemento de medios  (de punto inicial)
        ' punN of the first record holds the last record number, not a point number.
        totmedioori = regmedioregreori.punN
        ' Records 4..totmedioori give totmedioori - 3 rows; for a count of 10 that is 7 rows,
        ' indexed 0..6.
        Datagrid1.RowCount = totmedioori - 3

        numlinea = -1
        progreso2.Minimum = 4
        progreso2.Maximum = totmedioori
        progreso2.Value = 4
        ' Same range and field reads as generar_Click, which re-reads the file rather than the
        ' grid, so both must stay in step.
        For aa = 4 To totmedioori
            progreso2.Value = aa
            Application.DoEvents()
            FileGet(numfichmedioori, regmedioregreori, aa)
            numpunto = regmedioregreori.punN
            pk = regmedioregreori.punpk
            xxx = regmedioregreori.punX
            yyy = regmedioregreori.punY
            EC = regmedioregreori.punErrorC
            varianza = regmedioregreori.punVarianza
            desviacion = regmedioregreori.punDesviacion
            distancia = regmedioregreori.punDistaP
            radio = regmedioregreori.punradio
            param = regmedioregreori.punparam
            acimut = regmedioregreori.punAZcorte
            sstipo = Trim(regmedioregreori.puntipo)
            sstipotramo = Trim(regmedioregreori.puntipotramo)


            ' Coordinates are shifted back by complementx and complementy only when
            ' recortecoordenadas is set, exactly as in the export.
            If recortecoordenadas Then
                xxx = xxx + complementx
                yyy = yyy + complementy
            End If
            ssnumpunto = Format$(numpunto, "0")
            sspk = Format$(pk, "0.000")
            Call rutpunto(sspk)
            ssxxx = Format$(xxx, "0.000")
            Call rutpunto(ssxxx)
            ssyyy = Format$(yyy, "0.000")
            Call rutpunto(ssyyy)
            ssEC = Format$(EC, "0.0000")
            Call rutpunto(ssEC)
            ssvarianza = Format$(varianza, "0.0000")
            Call rutpunto(ssvarianza)
            ssdesviacion = Format$(desviacion, "0.000")
            Call rutpunto(ssdesviacion)
            ssdistancia = Format$(distancia, "0.000")
            Call rutpunto(ssdistancia)
            ssradio = Format$(radio, "0.000")
            Call rutpunto(ssradio)
            ssparam = Format$(param, "0.000")
            Call rutpunto(ssparam)
            ssacimut = Format$(acimut, "0.0000")
            Call rutpunto(ssacimut)
            ' numlinea goes 0, 1, 2, … as aa goes 4, 5, 6, …, so the row index is always aa - 4.
            numlinea = numlinea + 1
            Datagrid1.Item(0, numlinea).Value = ssnumpunto
            Datagrid1.Item(1, numlinea).Value = sspk
            Datagrid1.Item(2, numlinea).Value = ssxxx
            Datagrid1.Item(3, numlinea).Value = ssyyy
            Datagrid1.Item(4, numlinea).Value = ssacimut
            Datagrid1.Item(5, numlinea).Value = ssradio
            Datagrid1.Item(6, numlinea).Value = ssparam
            Datagrid1.Item(7, numlinea).Value = sstipo
            Datagrid1.Item(8, numlinea).Value = ssdistancia
            Datagrid1.Item(9, numlinea).Value = ssdesviacion
            Datagrid1.Item(10, numlinea).Value = sstipotramo
        Next
        progreso2.Value = 4
    End Sub
    ''' <summary>
    ''' Builds DataGrid2 from intermediocomparaitera.gre: one row per record from 4 onward, then a
    ''' blank separator row, then a TOTAL row whose iteration columns hold the root of the summed
    ''' comEC values divided by the total point count.
    ''' </summary>
    Private Sub llenar_listado_compara()
        Dim regcomparaitera As regiscomparaitera = Nothing

        Dim ssPK As String
        Dim ssNpuntos As String
        Dim ssÍA0 As String
        Dim ssÍA1 As String
        Dim ssÍA2 As String
        Dim ssÍA3 As String
        Dim ssÍA4 As String
        Dim ssÍA5 As String
        Dim ssÍA6 As String
        Dim ssÍA7 As String
        Dim ssÍA8 As String
        Dim ssÍA9 As String

        Dim ssvarE0 As String
        Dim ssvarE1 As String
        Dim ssvarE2 As String
        Dim ssvarE3 As String
        Dim ssvarE4 As String
        Dim ssvarE5 As String
        Dim ssvarE6 As String
        Dim ssvarE7 As String
        Dim ssvarE8 As String
        Dim ssvarE9 As String

        Dim dpklim As Double
        Dim ÍA0 As Double
        Dim ÍA1 As Double
        Dim ÍA2 As Double
        Dim ÍA3 As Double
        Dim ÍA4 As Double
        Dim ÍA5 As Double
        Dim ÍA6 As Double
        Dim ÍA7 As Double
        Dim ÍA8 As Double
        Dim ÍA9 As Double

        Dim varE0 As Double
        Dim varE1 As Double
        Dim varE2 As Double
        Dim varE3 As Double
        Dim varE4 As Double
        Dim varE5 As Double
        Dim varE6 As Double
        Dim varE7 As Double
        Dim varE8 As Double
        Dim varE9 As Double
        Dim acvar0 As Double
        Dim acvar1 As Double
        Dim acvar2 As Double
        Dim acvar3 As Double
        Dim acvar4 As Double
        Dim acvar5 As Double
        Dim acvar6 As Double
        Dim acvar7 As Double
        Dim acvar8 As Double
        Dim acvar9 As Double
        Dim Npuntos As Integer

        Dim lonregcomparaitera As Integer
        Dim nregcomparaitera As Integer
        Dim numfichcomparaitera As Integer
        Dim numlinea As Integer

        ' The record buffer is reset before Len, so the length is measured from an empty instance
        ' of the structure.
        regcomparaitera = Nothing
        ' Record length for random access, taken from the structure in the same way as for the
        ' point file.
        lonregcomparaitera = Len(regcomparaitera)
        numfichcomparaitera = FreeFile()
        FileOpen(numfichcomparaitera, direccionbase + "\intermediocomparaitera.gre", OpenMode.Random, OpenAccess.ReadWrite, , lonregcomparaitera)
        FileGet(numfichcomparaitera, regcomparaitera, 1) 'recoge el primer elemento de medios  (de punto inicial)
        ' In record 1, comtipo holds the last record number and compk holds the value shown in the
        ' TOTAL row's first column.
        nregcomparaitera = regcomparaitera.comtipo
        dpklim = regcomparaitera.compk
        ' With a zero count no rows are built, and DataGrid2 keeps whatever rows it already had.
        ' The file is still closed below.
        If nregcomparaitera <> 0 Then
            ' nreg - 3 data rows plus one separator and one TOTAL row.
            DataGrid2.RowCount = nregcomparaitera - 3 + 2

            numlinea = -1
            ' The accumulators are locals, so acvar0 also starts at 0 on each call even though
            ' only acvar1..acvar9 are reset explicitly.
            acvar1 = 0.0
            acvar2 = 0.0
            acvar3 = 0.0
            acvar4 = 0.0
            acvar5 = 0.0
            acvar6 = 0.0
            acvar7 = 0.0
            acvar8 = 0.0
            acvar9 = 0.0
            Npuntos = 0


            progreso2.Minimum = 4
            progreso2.Maximum = nregcomparaitera
            progreso2.Value = 4
            ' The For upper bound is evaluated once on entry, so reusing nregcomparaitera inside
            ' the loop for each record's type code does not change how many records are read.
            For aa = 4 To nregcomparaitera
                progreso2.Value = aa
                Application.DoEvents()
                FileGet(numfichcomparaitera, regcomparaitera, aa)
                pk = regcomparaitera.compk
                ' From here on, nregcomparaitera is the element type code of the current record.
                nregcomparaitera = regcomparaitera.comtipo
                numpunto = regcomparaitera.comNpuntos
                ÍA0 = regcomparaitera.comitera0
                ÍA1 = regcomparaitera.comitera1
                ÍA2 = regcomparaitera.comitera2
                ÍA3 = regcomparaitera.comitera3
                ÍA4 = regcomparaitera.comitera4
                ÍA5 = regcomparaitera.comitera5
                ÍA6 = regcomparaitera.comitera6
                ÍA7 = regcomparaitera.comitera7
                ÍA8 = regcomparaitera.comitera8
                ÍA9 = regcomparaitera.comitera9
                varE0 = regcomparaitera.comEC0
                varE1 = regcomparaitera.comEC1
                varE2 = regcomparaitera.comEC2
                varE3 = regcomparaitera.comEC3
                varE4 = regcomparaitera.comEC4
                varE5 = regcomparaitera.comEC5
                varE6 = regcomparaitera.comEC6
                varE7 = regcomparaitera.comEC7
                varE8 = regcomparaitera.comEC8
                varE9 = regcomparaitera.comEC9
                Npuntos = Npuntos + numpunto 'número total de puntos leídos y tenidos en cuenta
                ' Running sums of comEC0..comEC9 over all data records, used only for the TOTAL
                ' row.
                acvar0 = acvar0 + varE0
                acvar1 = acvar1 + varE1
                acvar2 = acvar2 + varE2
                acvar3 = acvar3 + varE3
                acvar4 = acvar4 + varE4
                acvar5 = acvar5 + varE5
                acvar6 = acvar6 + varE6
                acvar7 = acvar7 + varE7
                acvar8 = acvar8 + varE8
                acvar9 = acvar9 + varE9

                ' Codes 1 and 11 map to recta; 2, 22, 222 and 2222 to arco; 3 to clotoide. Any
                ' other code leaves sstipo as it was before.
                If nregcomparaitera = 1 Or nregcomparaitera = 11 Then
                    sstipo = "recta"
                End If
                If nregcomparaitera = 2 Or nregcomparaitera = 22 Or nregcomparaitera = 222 Or nregcomparaitera = 2222 Then
                    sstipo = "arco"
                End If
                If nregcomparaitera = 3 Then
                    sstipo = "clotoide"
                End If

                ' PK is always shown with three decimals and the point count with none. Only the
                ' ten iteration values follow the three- or four-decimal option.
                If opdecimal3.Checked = True Then
                    ssPK = Format$(pk, "0.000")
                    Call rutpunto(ssPK)
                    ssNpuntos = Format$(numpunto, "0")
                    Call rutpunto(ssNpuntos)
                    ssÍA0 = Format$(ÍA0, "0.000")
                    Call rutpunto(ssÍA0)
                    ssÍA1 = Format$(ÍA1, "0.000")
                    Call rutpunto(ssÍA1)
                    ssÍA2 = Format$(ÍA2, "0.000")
                    Call rutpunto(ssÍA2)
                    ssÍA3 = Format$(ÍA3, "0.000")
                    Call rutpunto(ssÍA3)
                    ssÍA4 = Format$(ÍA4, "0.000")
                    Call rutpunto(ssÍA4)
                    ssÍA5 = Format$(ÍA5, "0.000")
                    Call rutpunto(ssÍA5)
                    ssÍA6 = Format$(ÍA6, "0.000")
                    Call rutpunto(ssÍA6)
                    ssÍA7 = Format$(ÍA7, "0.000")
                    Call rutpunto(ssÍA7)
                    ssÍA8 = Format$(ÍA8, "0.000")
                    Call rutpunto(ssÍA8)
                    ssÍA9 = Format$(ÍA9, "0.000")
                    Call rutpunto(ssÍA9)
                Else
                    ssPK = Format$(pk, "0.000")
                    Call rutpunto(ssPK)
                    ssNpuntos = Format$(numpunto, "0")
                    Call rutpunto(ssNpuntos)
                    ssÍA0 = Format$(ÍA0, "0.0000")
                    Call rutpunto(ssÍA0)
                    ssÍA1 = Format$(ÍA1, "0.0000")
                    Call rutpunto(ssÍA1)
                    ssÍA2 = Format$(ÍA2, "0.0000")
                    Call rutpunto(ssÍA2)
                    ssÍA3 = Format$(ÍA3, "0.0000")
                    Call rutpunto(ssÍA3)
                    ssÍA4 = Format$(ÍA4, "0.0000")
                    Call rutpunto(ssÍA4)
                    ssÍA5 = Format$(ÍA5, "0.0000")
                    Call rutpunto(ssÍA5)
                    ssÍA6 = Format$(ÍA6, "0.0000")
                    Call rutpunto(ssÍA6)
                    ssÍA7 = Format$(ÍA7, "0.0000")
                    Call rutpunto(ssÍA7)
                    ssÍA8 = Format$(ÍA8, "0.0000")
                    Call rutpunto(ssÍA8)
                    ssÍA9 = Format$(ÍA9, "0.0000")
                    Call rutpunto(ssÍA9)
                End If

                ' Zero-based DataGrid2 row; data row k comes from record k + 4.
                numlinea = numlinea + 1
                DataGrid2.Item(0, numlinea).Value = ssPK
                DataGrid2.Item(1, numlinea).Value = sstipo
                DataGrid2.Item(2, numlinea).Value = ssNpuntos
                DataGrid2.Item(3, numlinea).Value = ssÍA0
                DataGrid2.Item(4, numlinea).Value = ssÍA1
                DataGrid2.Item(5, numlinea).Value = ssÍA2
                DataGrid2.Item(6, numlinea).Value = ssÍA3
                DataGrid2.Item(7, numlinea).Value = ssÍA4
                DataGrid2.Item(8, numlinea).Value = ssÍA5
                DataGrid2.Item(9, numlinea).Value = ssÍA6
                DataGrid2.Item(10, numlinea).Value = ssÍA7
                DataGrid2.Item(11, numlinea).Value = ssÍA8
                DataGrid2.Item(12, numlinea).Value = ssÍA9
            Next
            ' Moves to the separator row, which generarcompara_Click recognizes by its position,
            ' RowCount - 2.
            numlinea = numlinea + 1

            For ii As Integer = 0 To 10 'ponemos una linea separadora
                DataGrid2.Item(ii, numlinea).Value = "  "
            Next ii
            numlinea = numlinea + 1

            ' The TOTAL row shows dpklim, read from record 1 before the loop.
            ssPK = Format$(dpklim, "0.000")
            Call rutpunto(ssPK)
            ' Each total is the square root of the summed comECk divided by Npuntos. For two
            ' records with comEC0 of 4.0 and 5.0 and comNpuntos of 3 and 6, column 3 shows Sqrt(9
            ' / 9) = 1.000.
            If opdecimal3.Checked = True Then
                ssvarE0 = Format$(Math.Sqrt(acvar0 / Npuntos), "0.000")
                Call rutpunto(ssvarE0)
                ssvarE1 = Format$(Math.Sqrt(acvar1 / Npuntos), "0.000")
                Call rutpunto(ssvarE1)
                ssvarE2 = Format$(Math.Sqrt(acvar2 / Npuntos), "0.000")
                Call rutpunto(ssvarE2)
                ssvarE3 = Format$(Math.Sqrt(acvar3 / Npuntos), "0.000")
                Call rutpunto(ssvarE3)
                ssvarE4 = Format$(Math.Sqrt(acvar4 / Npuntos), "0.000")
                Call rutpunto(ssvarE4)
                ssvarE5 = Format$(Math.Sqrt(acvar5 / Npuntos), "0.000")
                Call rutpunto(ssvarE5)
                ssvarE6 = Format$(Math.Sqrt(acvar6 / Npuntos), "0.000")
                Call rutpunto(ssvarE6)
                ssvarE7 = Format$(Math.Sqrt(acvar7 / Npuntos), "0.000")
                Call rutpunto(ssvarE7)
                ssvarE8 = Format$(Math.Sqrt(acvar8 / Npuntos), "0.000")
                Call rutpunto(ssvarE8)
                ssvarE9 = Format$(Math.Sqrt(acvar9 / Npuntos), "0.000")
                Call rutpunto(ssvarE9)
            Else
                ssvarE0 = Format$(Math.Sqrt(acvar0 / Npuntos), "0.0000")
                Call rutpunto(ssvarE0)
                ssvarE1 = Format$(Math.Sqrt(acvar1 / Npuntos), "0.0000")
                Call rutpunto(ssvarE1)
                ssvarE2 = Format$(Math.Sqrt(acvar2 / Npuntos), "0.0000")
                Call rutpunto(ssvarE2)
                ssvarE3 = Format$(Math.Sqrt(acvar3 / Npuntos), "0.0000")
                Call rutpunto(ssvarE3)
                ssvarE4 = Format$(Math.Sqrt(acvar4 / Npuntos), "0.0000")
                Call rutpunto(ssvarE4)
                ssvarE5 = Format$(Math.Sqrt(acvar5 / Npuntos), "0.0000")
                Call rutpunto(ssvarE5)
                ssvarE6 = Format$(Math.Sqrt(acvar6 / Npuntos), "0.0000")
                Call rutpunto(ssvarE6)
                ssvarE7 = Format$(Math.Sqrt(acvar7 / Npuntos), "0.0000")
                Call rutpunto(ssvarE7)
                ssvarE8 = Format$(Math.Sqrt(acvar8 / Npuntos), "0.0000")
                Call rutpunto(ssvarE8)
                ssvarE9 = Format$(Math.Sqrt(acvar9 / Npuntos), "0.0000")
                Call rutpunto(ssvarE9)
            End If
            DataGrid2.Item(0, numlinea).Value = ssPK
            DataGrid2.Item(1, numlinea).Value = "TOTAL"
            ' The point total is stored as an Integer, not as formatted text; generarcompara_Click
            ' converts it to a string when it reads the cell.
            DataGrid2.Item(2, numlinea).Value = Npuntos
            DataGrid2.Item(3, numlinea).Value = ssvarE0
            DataGrid2.Item(4, numlinea).Value = ssvarE1
            DataGrid2.Item(5, numlinea).Value = ssvarE2
            DataGrid2.Item(6, numlinea).Value = ssvarE3
            DataGrid2.Item(7, numlinea).Value = ssvarE4
            DataGrid2.Item(8, numlinea).Value = ssvarE5
            DataGrid2.Item(9, numlinea).Value = ssvarE6
            DataGrid2.Item(10, numlinea).Value = ssvarE7
            DataGrid2.Item(11, numlinea).Value = ssvarE8
            DataGrid2.Item(12, numlinea).Value = ssvarE9

        End If
        ' Runs whether or not any rows were built, so the comparison file is not left open between
        ' refills.
        FileClose(numfichcomparaitera)
        progreso2.Value = 4
    End Sub

    ''' <summary>
    ''' Enables generar once a non-blank name appears. Nothing disables it again, so it stays
    ''' enabled for the life of the form.
    ''' </summary>
    Private Sub nomdesviacion_TextChanged(sender As System.Object, e As System.EventArgs) Handles nomdesviacion.TextChanged
        If Trim(nomdesviacion.Text) <> "" Then
            generar.Enabled = True
            generar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
            generar.ForeColor = Color.White
        End If
    End Sub
    ''' <summary>
    ''' Same for the comparison export: the first non-blank name enables generarcompara for good.
    ''' </summary>
    Private Sub nomcompara_TextChanged(sender As System.Object, e As System.EventArgs) Handles nomcompara.TextChanged
        If Trim(nomcompara.Text) <> "" Then
            generarcompara.Enabled = True
            generarcompara.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
            generarcompara.ForeColor = Color.White
        End If
    End Sub
    ''' <summary>
    ''' Hover pair: moving over the folder shows carpeta_2, and leaving restores the folder image
    ''' picked by formatover.
    ''' </summary>
    Private Sub eligefichdesvia_MouseLeave(sender As System.Object, e As System.EventArgs) Handles eligefichdesvia.MouseLeave
        eligefichdesvia.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligefichdesvia_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles eligefichdesvia.MouseMove
        eligefichdesvia.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' Restores the normal button look after the hover image boto_2 and the dark red text set in
    ''' salir_MouseMove.
    ''' </summary>
    Private Sub salir_MouseLeave(sender As System.Object, e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' The normal image is restored only when enabled, so a disabled button keeps the grey boto_3
    ''' set in Load.
    ''' </summary>
    Private Sub generar_MouseLeave(sender As System.Object, e As System.EventArgs) Handles generar.MouseLeave
        If generar.Enabled = True Then
            generar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
            generar.ForeColor = Color.White
        End If
    End Sub

    Private Sub generar_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles generar.MouseMove
        generar.BackgroundImage = My.Resources.boto_2
        generar.ForeColor = Color.DarkRed
    End Sub
    ''' <summary>
    ''' Moving over the form body gives focus to Panel1, so no button keeps a focus frame.
    ''' </summary>
    Private Sub Formregreori_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus() 'quitamos el foco
    End Sub

    Private Sub contreitera_MouseLeave(sender As System.Object, e As System.EventArgs) Handles contreitera.MouseLeave
        contreitera.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        contreitera.ForeColor = Color.White
    End Sub

    Private Sub contreitera_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles contreitera.MouseMove
        contreitera.BackgroundImage = My.Resources.boto_2
        contreitera.ForeColor = Color.DarkRed
    End Sub
    Private Sub eligefichcompara_MouseLeave(sender As Object, e As System.EventArgs) Handles eligefichcompara.MouseLeave
        eligefichcompara.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligefichcompara_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles eligefichcompara.MouseMove
        eligefichcompara.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub generarcompara_MouseLeave(sender As Object, e As System.EventArgs) Handles generarcompara.MouseLeave
        If generarcompara.Enabled = True Then
            generarcompara.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
            generarcompara.ForeColor = Color.White
        End If
    End Sub

    Private Sub generarcompara_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles generarcompara.MouseMove
        generarcompara.BackgroundImage = My.Resources.boto_2
        generarcompara.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' Switching decimals rebuilds the comparison grid with the new format, but only where that
    ''' grid is in use. A switch raises CheckedChanged on both options, so the rebuild can run
    ''' twice.
    ''' </summary>
    Private Sub opdecimal3_CheckedChanged(sender As Object, e As System.EventArgs) Handles opdecimal3.CheckedChanged
        If aplicaorigen = False Then
            llenar_listado_compara()
        End If
    End Sub

    ''' <summary>
    ''' Same as the three-decimal option: the grid is rebuilt from the file rather than reformatted
    ''' in place.
    ''' </summary>
    Private Sub opdecimal4_CheckedChanged(sender As Object, e As System.EventArgs) Handles opdecimal4.CheckedChanged
        If aplicaorigen = False Then
            llenar_listado_compara()
        End If
    End Sub


End Class
