' Loads a road-alignment editing form and reads a plan alignment file into a random-access working
' file. The Load handler picks a set of toolbar icons and fills captions, grid headers and the
' shared frase messages from the "edit_planta" label section. It also fills two hidden label/colon
' info grids and resets the edit, view-scale and background-extent state. abrir_fichero_planta
' splits each text line of the file named by nomplanta2tot into tokens and stores one fixed-length
' regmedioplan record per element, starting at record 4. It then patches the final record's
' azimuth from an analysis of the element before it, and hands the working file to the parameter
' routines.
Imports System.Math
Imports Microsoft.VisualBasic.PowerPacks
Partial Public Class formentraejeman
    Inherits System.Windows.Forms.Form

    Private Sub formentraejeman_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim col, fila As Integer, colu As Color


        ' formatover chooses the icon set; for any value other than 1 or 2 the AA names keep
        ' whatever they held before.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAfichero = "dataconvert-1"
            AAeditar = "llapis-1"
            AAborrar = "editor_creu-1"
            AAconfigura = "configura-1"
            AADXF = "dxf-11"
            AAcartolongi = "editor_curva-1"
            AAdeshacer = "undo-1"
            AArehacer = "do-1"
            AAmedir = "medir-1"
            AAcaptura = "seleccio_punt-1"
            AAcaptura2 = "seleccio_punt-2"
        End If


        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAfichero = "dataconvert-OEM"
            AAeditar = "llapis_OK-OEM"
            AAborrar = "editor_creu-OEM"
            AAconfigura = "configura-OEM"
            AADXF = "dxf-OEM"
            AAcartolongi = "editor_curva-OEM"
            AAdeshacer = "undo-OEM"
            AArehacer = "do-OEM"
            AAmedir = "medir-OEM"
            AAcaptura = "seleccio_punt-OEM"
            AAcaptura2 = "seleccio_punt-2"
        End If
        ' ResourceManager.GetObject returns Nothing for a name it does not find, so a missing icon
        ' leaves the button without an image instead of raising.
        ToolFichero.Image = My.Resources.ResourceManager.GetObject(AAfichero)
        ToolEditar.Image = My.Resources.ResourceManager.GetObject(AAeditar)
        ToolBorrar.Image = My.Resources.ResourceManager.GetObject(AAborrar)
        ToolConfig.Image = My.Resources.ResourceManager.GetObject(AAconfigura)
        ToolDXF.Image = My.Resources.ResourceManager.GetObject(AADXF)
        ToolCartoLongi.Image = My.Resources.ResourceManager.GetObject(AAcartolongi)
        ToolDeshacer.Image = My.Resources.ResourceManager.GetObject(AAdeshacer)
        ToolRehacer.Image = My.Resources.ResourceManager.GetObject(AArehacer)

        Me.BackColor = colorfons
        frase0 = "" : frase1 = "" : frase2 = "" : frase3 = "" : frase4 = "" : frase5 = "" : frase6 = "" : frase7 = "" : frase8 = "" : frase9 = ""
        frase10 = "" : frase11 = "" : frase12 = "" : frase13 = "" : frase14 = "" : frase15 = "" : frase16 = "" : frase17 = ""

        ' leeretiqueta is called with the fixed section "edit_planta" and a key per control, so
        ' adding a translated control needs a matching key in that section.
        Me.Text = leeretiqueta("edit_planta", "me")
        grupo3.Text = leeretiqueta("edit_planta", "Grupo3")
        Label5.Text = leeretiqueta("edit_planta", "Label5")
        Grupo2.Text = leeretiqueta("edit_planta", "Grupo2")
        oppkini.Text = leeretiqueta("edit_planta", "oppkini")
        oprecta.Text = leeretiqueta("edit_planta", "oprecta")
        opcircu.Text = leeretiqueta("edit_planta", "opcircu")
        opcloto.Text = leeretiqueta("edit_planta", "opcloto")
        oplon.Text = leeretiqueta("edit_planta", "oplon")
        oppksal.Text = leeretiqueta("edit_planta", "oppksal")
        Label1.Text = leeretiqueta("edit_planta", "Label1")
        Label2.Text = leeretiqueta("edit_planta", "Label2")
        Label3.Text = leeretiqueta("edit_planta", "Label3")
        Label4.Text = leeretiqueta("edit_planta", "Label4")
        Labellon.Text = leeretiqueta("edit_planta", "Labellon")
        Label6.Text = leeretiqueta("edit_planta", "Label6")
        Label7.Text = leeretiqueta("edit_planta", "Label7")
        insertar.Text = leeretiqueta("edit_planta", "insertar")
        cancelar.Text = leeretiqueta("edit_planta", "cancelar")
        ' Columns are addressed by index 0 to 7, so Datagrid1 must already have at least eight
        ' columns when the form loads.
        Datagrid1.Columns(0).HeaderText = leeretiqueta("edit_planta", "Datagrid1_0")
        Datagrid1.Columns(1).HeaderText = leeretiqueta("edit_planta", "Datagrid1_1")
        Datagrid1.Columns(2).HeaderText = leeretiqueta("edit_planta", "Datagrid1_2")
        Datagrid1.Columns(3).HeaderText = leeretiqueta("edit_planta", "Datagrid1_3")
        Datagrid1.Columns(4).HeaderText = leeretiqueta("edit_planta", "Datagrid1_4")
        Datagrid1.Columns(5).HeaderText = leeretiqueta("edit_planta", "Datagrid1_5")
        Datagrid1.Columns(6).HeaderText = leeretiqueta("edit_planta", "Datagrid1_6")
        Datagrid1.Columns(7).HeaderText = leeretiqueta("edit_planta", "Datagrid1_7")
        ToolFichero.ToolTipText = leeretiqueta("edit_planta", "ToolFichero")
        NuevoToolStripMenuItem.Text = leeretiqueta("edit_planta", "NuevoTool")
        AbrirToolStripMenuItem.Text = leeretiqueta("edit_planta", "AbrirTool")
        GuardarToolStripMenuItem.Text = leeretiqueta("edit_planta", "GuardarTool")
        GuardarComoToolStripMenuItem.Text = leeretiqueta("edit_planta", "GuardarComoTool")
        ImportarToolStripMenuItem.Text = leeretiqueta("edit_planta", "ImportarTool")
        ExportarToolStripMenuItem.Text = leeretiqueta("edit_planta", "ExportarTool")
        SalirToolStripMenuItem.Text = leeretiqueta("edit_planta", "SalirTool")
        ToolEditar.ToolTipText = leeretiqueta("edit_planta", "ToolEditar")
        ToolBorrar.ToolTipText = leeretiqueta("edit_planta", "ToolBorrar")
        ToolDXF.ToolTipText = leeretiqueta("edit_planta", "ToolDXF")
        ImportarCartografíaDeFondoToolStripMenuItem.Text = leeretiqueta("edit_planta", "ImportarCartoTool")
        ExportarDXFtoolMenu.Text = leeretiqueta("edit_planta", "ExportarCartoTool")
        ToolConfig.ToolTipText = leeretiqueta("edit_planta", "ToolConfig")
        ToolCartoLongi.ToolTipText = leeretiqueta("edit_planta", "ToolCartoLongi")

        ' These messages are read once here and used throughout the form; frase33 and frase32
        ' label the first info grid, and frase1, frase2 and frase3 set captions just below.
        frase0 = leeretiqueta("edit_planta", "frase0")
        frase1 = leeretiqueta("edit_planta", "frase1")
        frase2 = leeretiqueta("edit_planta", "frase2")
        frase3 = leeretiqueta("edit_planta", "frase3")
        frase4 = leeretiqueta("edit_planta", "frase4")
        frase5 = leeretiqueta("edit_planta", "frase5")
        frase6 = leeretiqueta("edit_planta", "frase6")
        frase7 = leeretiqueta("edit_planta", "frase7")
        frase8 = leeretiqueta("edit_planta", "frase8")
        frase9 = leeretiqueta("edit_planta", "frase9")
        frase10 = leeretiqueta("edit_planta", "frase10")
        frase11 = leeretiqueta("edit_planta", "frase11")
        frase12 = leeretiqueta("edit_planta", "frase12")
        frase13 = leeretiqueta("edit_planta", "frase13")
        frase14 = leeretiqueta("edit_planta", "frase14")
        frase15 = leeretiqueta("edit_planta", "frase15")
        frase16 = leeretiqueta("edit_planta", "frase16")
        frase17 = leeretiqueta("edit_planta", "frase17")
        frase18 = leeretiqueta("edit_planta", "frase18")
        frase19 = leeretiqueta("edit_planta", "frase19")
        frase20 = leeretiqueta("edit_planta", "frase20")
        frase21 = leeretiqueta("edit_planta", "frase21")
        frase22 = leeretiqueta("edit_planta", "frase22")
        frase23 = leeretiqueta("edit_planta", "frase23")
        frase24 = leeretiqueta("edit_planta", "frase24")
        frase25 = leeretiqueta("edit_planta", "frase25")
        frase26 = leeretiqueta("edit_planta", "frase26")
        frase27 = leeretiqueta("edit_planta", "frase27")
        frase28 = leeretiqueta("edit_planta", "frase28")
        frase29 = leeretiqueta("edit_planta", "frase29")
        frase30 = leeretiqueta("edit_planta", "frase30")
        frase31 = leeretiqueta("edit_planta", "frase31")
        frase32 = leeretiqueta("edit_planta", "frase32")
        frase33 = leeretiqueta("edit_planta", "frase33")
        ' RowCount is set before any cell is written, because the indexer takes (column, row) and
        ' writing row 4 needs five rows to exist.
        graficgridcarto.RowCount = 5 'limitar número de fila y columna

        ' Column 0 holds a space-padded caption and column 1 a colon separator; the grid starts
        ' hidden.
        fila = 0 : col = 0 : graficgridcarto(col, fila).Value = " " & frase33
        fila = 0 : col = 1 : graficgridcarto(col, fila).Value = ":"
        fila = 1 : col = 0 : graficgridcarto(col, fila).Value = " " & frase32
        fila = 1 : col = 1 : graficgridcarto(col, fila).Value = ":"
        fila = 2 : col = 0 : graficgridcarto(col, fila).Value = " X      "
        fila = 2 : col = 1 : graficgridcarto(col, fila).Value = ":"
        fila = 3 : col = 0 : graficgridcarto(col, fila).Value = " Y      "
        fila = 3 : col = 1 : graficgridcarto(col, fila).Value = ":"
        fila = 4 : col = 0 : graficgridcarto(col, fila).Value = " Z      "
        fila = 4 : col = 1 : graficgridcarto(col, fila).Value = ":"
        graficgridcarto.ClearSelection()
        graficgridcarto.Visible = False

        ' Seven rows: type, PK, X, Y, azimuth, radius and parameter of an alignment element.
        graficgridEje.RowCount = 7 'limitar número de fila y columna
        fila = 0 : col = 0 : graficgridEje(col, fila).Value = " Tipo   "
        fila = 0 : col = 1 : graficgridEje(col, fila).Value = ":"
        fila = 1 : col = 0 : graficgridEje(col, fila).Value = " PK     "
        fila = 1 : col = 1 : graficgridEje(col, fila).Value = ":"
        fila = 2 : col = 0 : graficgridEje(col, fila).Value = " X      "
        fila = 2 : col = 1 : graficgridEje(col, fila).Value = ":"
        fila = 3 : col = 0 : graficgridEje(col, fila).Value = " Y      "
        fila = 3 : col = 1 : graficgridEje(col, fila).Value = ":"
        fila = 4 : col = 0 : graficgridEje(col, fila).Value = " Acimut "
        fila = 4 : col = 1 : graficgridEje(col, fila).Value = ":"
        fila = 5 : col = 0 : graficgridEje(col, fila).Value = " Radio  "
        fila = 5 : col = 1 : graficgridEje(col, fila).Value = ":"
        fila = 6 : col = 0 : graficgridEje(col, fila).Value = " Param. "
        fila = 6 : col = 1 : graficgridEje(col, fila).Value = ":"
        graficgridEje.ClearSelection()
        graficgridEje.Visible = False
        Grupo2.Text = frase2
        insertar.Text = frase1
        ' The form opens with the element group, the data grid and Cancel disabled.
        Grupo2.Enabled = False
        Datagrid1.Enabled = False
        cancelar.Enabled = False
        Call color_casillas()
        ' totmedio = 3 matches the value abrir_fichero_planta starts from, where the first data
        ' record is written at slot 4.
        modoeditar = False : cambios = False : totregistro = -1 : totmedio = 3
        oplon.Checked = True : Labellon.Text = frase3
        ' The view transform starts with zero offsets and scale 1, and the background extents
        ' start at zero.
        increx = 0 : xmin = 0 : increy = 0 : ymin = 0 : escala = 1
        xminfondo = 0 : xmaxfondo = 0 : yminfondo = 0 : ymaxfondo = 0
        ' sep takes the current culture's decimal separator, for example "," under a Spanish
        ' culture and "." under an English one.
        salirclosed = False : directodobleclick = False : sep = Application.CurrentCulture.NumberFormat.NumberDecimalSeparator

        ToolText1.Visible = False : ToolInfo1.Visible = False : ToolInfo1.Text = ""
        ToolText2.Visible = False : ToolInfo2.Visible = False : ToolInfo2.Text = ""
        ToolText3.Visible = False : ToolInfo3.Visible = False : ToolInfo3.Text = ""
        ToolText4.Visible = False : ToolInfo4.Visible = False : ToolInfo4.Text = ""
        dinamicDist.Text = "" : dinamicDist.Visible = False
        ' gmom is created once from ventaplan at load time, so later drawing through it targets
        ' that control's surface.
        gmom = ventaplan.CreateGraphics
        ' These styles are applied to the form itself, not to ventaplan.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)

    End Sub

    ''' <summary>
    ''' Reads the alignment text file into intermediate.mpl, fixes up the final record, then calls
    ''' rutpasa_fich_array_parametros and rut_calcula_parametros in that order; all communication
    ''' goes through shared variables and the open working file.
    ''' </summary>
    Private Sub abrir_fichero_planta()
        Dim longcarto As Double, corteradio As Integer
        Dim cp(10) As String, car As String, col As Integer, i As Integer, j As Integer, f As String, n As Integer
        Dim numfich As Integer, linea As String, cont As Integer, rec As Integer, redt As Integer
        Dim pkini As Double, aziacu As Double
        Dim tipo As Integer, xx As Double, yy As Double, az As Double, [long] As Double, radio As Double, parametro As Double, dist As Double

        ' A blank file name returns before any file is opened or any state is changed.
        If Trim(nomplanta2tot) = "" Then

            Exit Sub

        End If

        'abrir fichero_ en nomplanta2tot
        numfich = FreeFile() : FileOpen(numfich, nomplanta2tot, OpenMode.Input)

        ' Each record slot is Len(regmedioplan) bytes, so record n sits at byte offset (n - 1)
        ' times that length.
        lonregmedio = Len(regmedioplan)
        numfichmedio = FreeFile() 'obtenido número de fichero disponible
        'abrir un fichero random con datos regmedio
        FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lonregmedio)
        ' Record 1 gets ppk = 9; records 2 and 3 are not written here, and data begins at record 4
        ' because totmedio is raised before each put.
        regmedioplan.ppk = 9
        FilePut(numfichmedio, regmedioplan, 1)
        totmedio = 3
        rec = 0 : cont = 0 : redt = 0 : i = 0
        ' Shows the frase10 progress text on both convereje and repregraf.
        convereje.proceso.Text = frase10
        repregraf.proceso.Text = frase10
        Try
        Do While Not EOF(numfich)

            linea = LineInput(numfich) : i = i + 1
            ' i counts every line read, so the first two lines are always skipped, and blank lines
            ' after them are skipped too.
            If i < 3 Or Len(linea) = 0 Then
            Else

                ' Splits the line into tokens cp(1), cp(2)... For example "rec 0.0 100,200" gives
                ' cp(1) = "rec", cp(2) = "0.0", cp(3) = "100", cp(4) = "200".
                longcarto = Len(linea) : j = 1 : col = 0 : car = ""
                Do
                    ' Empty lines are skipped above, since Mid would return an empty string there
                    ' and Asc raises on it.
                    f = Mid(linea, j, 1) : corteradio = Asc(f)
                    ' A separator is a space, a comma or any character with code below 33, such as
                    ' a tab or a control character.
                    If f = " " Or f = "," Or corteradio < 33 Then
                        j = j + 1 : If j <= longcarto Then Continue Do Else Exit Do
                    Else
                        col = col + 1
                        While True
                            f = Mid(linea, j, 1) : corteradio = Asc(f)
                            If f = " " Or f = "," Or corteradio < 33 Then
                                ' Returns to the outer loop without advancing j, so the outer
                                ' branch sees the separator and steps past it; car is reset so the
                                ' next token starts empty.
                                car = "" : Continue Do
                            End If
                            car = car & f : cp(col) = car
                            j = j + 1 : If j <= longcarto Then Continue While Else Exit While
                        End While
                        ' Reaching the end of the line inside a token ends the whole line.
                        Exit Do
                    End If
                Loop
                ' rutina_punto works on the shared palabra variable, so each of the ten slots,
                ' empty ones included, goes out through palabra and the rewritten value is copied
                ' back.
                For n = 1 To 10
                    palabra = cp(n) : Call rutina_punto() : cp(n) = palabra
                Next
                ' An unrecognized keyword leaves tipo at the previous line's value, or at 0 before
                ' any match, since tipo is not reset per line.
                If Trim(cp(1)) = "rec" Then tipo = 1
                If Trim(cp(1)) = "cir" Then tipo = 2
                If Trim(cp(1)) = "clo" Then tipo = 3
                regmedioplan.ptipo = tipo
                ' Val always reads a period as the decimal point and stops at the first character
                ' it cannot use, so Val("12.5m") gives 12.5 and an empty token gives 0.
                regmedioplan.ppk = Val(cp(2))
                regmedioplan.pxx = Val(cp(3))
                regmedioplan.pyy = Val(cp(4))
                regmedioplan.paz = Val(cp(5))
                regmedioplan.plongi = Val(cp(6))
                regmedioplan.pradio = Val(cp(7))
                regmedioplan.pparam = Val(cp(8))
                ' Raised before the put: the first data line goes to record 4, the second to
                ' record 5, and so on.
                totmedio = totmedio + 1
                FilePut(numfichmedio, regmedioplan, totmedio)
                ' Clearing the slots keeps a short line from inheriting tokens left over from a
                ' longer previous line.
                For n = 1 To 10
                    cp(n) = ""
                Next
            End If
        Loop
        Catch
            ' Closes the input file, then rethrows so the caller sees the original exception.
            FileClose(numfich)
            Throw
        End Try

        '***************
        FileGet(numfichmedio, regmedioplan, totmedio)
        regmedioplan.ptipo = 5
        FilePut(numfichmedio, regmedioplan, totmedio)
        ' Record totmedio - 1 is the element before the last one; its start point, PK, azimuth,
        ' length and radius drive the analysis below.
        FileGet(numfichmedio, regmedioplan, totmedio - 1) 'leer ultimo valor +1

        tipo = regmedioplan.ptipo : pkini = regmedioplan.ppk : xx = regmedioplan.pxx : yy = regmedioplan.pyy

        longcarto = regmedioplan.plongi : aziacu = regmedioplan.paz : radio = regmedioplan.pradio : parametro = regmedioplan.pparam

        ' For a straight element the start values go into the shared pktraz, xtraz, ytraz, aztraz
        ' and longitraz; analiza_recta returns through xsal, ysal and azsal, and only azsal is
        ' stored, as the paz of the final record.
        If tipo = 1 Then

            pktraz = pkini : xtraz = xx : ytraz = yy : aztraz = aziacu : longitraz = longcarto
            Call analiza_recta() : [long] = xsal : az = ysal : dist = azsal

            FileGet(numfichmedio, regmedioplan, totmedio)
            regmedioplan.paz = dist 'mod el dato azimut
            FilePut(numfichmedio, regmedioplan, totmedio)
        End If
        ' A circular element also passes radiotraz; for type 3 or any other type the final record
        ' keeps the azimuth read from the file.
        If tipo = 2 Then
            pktraz = pkini : xtraz = xx : ytraz = yy : aztraz = aziacu : longitraz = longcarto : radiotraz = radio
            Call analiza_circulo() : [long] = xsal : az = ysal : dist = azsal

            FileGet(numfichmedio, regmedioplan, totmedio)
            regmedioplan.paz = dist 'mod el dato azimut
            FilePut(numfichmedio, regmedioplan, totmedio)
        End If
        ' FileClose takes an array of file numbers; only the input file is in it, and numfichmedio
        ' is not closed here.
        Dim ct(0) As Integer
        ct(0) = numfich
        ' Both routines run after the final record has been patched, so they read the updated type
        ' and azimuth.
        FileClose(ct) : Call rutpasa_fich_array_parametros() 'leer todo el fichero y pasar a nueva estructura
        Call rut_calcula_parametros() 'rutina que calcula longi, azimut y parametros desde nueva estructura

    End Sub
End Class
