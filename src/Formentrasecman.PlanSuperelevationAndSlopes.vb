' Lets the user pick a plan file and edit a slope profile in a grid, with a scaled drawing of the
' profile beside the grid. Loading a slope text file parses its data lines into records 4 onward
' of the random-access file intermediate.tal. That file stays open under numfichmediotalud until
' cerrar_talud or the next load closes it, and llenar_grid_talud copies its records into
' DataGrid3. Clicks and key presses on the grid set cambiotalud, and value changes recompute the
' ratio column and redraw through Dibuja_talud, which scales the profile into ventatalud. Both
' save handlers write a two-line header and then one fixed-width line per row, the same layout the
' loader skips and reads back. Other handlers switch panels, column sets and rows of two further
' grids.
Partial Public Class Formentrasecman
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' On OK, the full path is passed through nomantmenu to halla_solo_nom2 and halla_solo_path,
    ''' the name is shown in nomplanta2, and the folder becomes the next starting folder. Dir
    ''' returns an empty string when no normal file matches, so the label is cleared and a warning
    ''' shown; camino has already been updated by then.
    ''' </summary>
    Private Sub eligeplanta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeplanta.Click
        nomplanta2tot = ""
        dialogoplanta.FileName = ""
        dialogoplanta.InitialDirectory = camino
        dialogoplanta.Filter = "MPL(.mpl)|*.mpl"
        If dialogoplanta.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nomplanta2tot = dialogoplanta.FileName
            nomantmenu = nomplanta2tot
            halla_solo_nom2()
            nomplanta2.Text = solonom
            nomantmenu = nomplanta2tot
            halla_solo_path()
            camino = solopath
            Dim re As String
            re = ""
            re = Dir(nomplanta2tot, FileAttribute.Normal)
            If re <> "" Then
            Else
                nomplanta2.Text = ""
                MsgBox("Fichero de Planta no localizado.", MsgBoxStyle.Exclamation, "Atención.")
            End If
        End If
    End Sub


    ''' <summary>
    ''' The selected row is the last one whose column 1 cell is selected, and filaactual keeps its
    ''' old value when none is. Down on the last row appends a blank row: with 5 rows and cell (1,
    ''' 4) selected, RowCount becomes 6.
    ''' </summary>
    Private Sub Datagrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Datagrid1.KeyDown
        Dim i As Integer
        Dim maximo As Integer
        maximo = Datagrid1.RowCount
        For i = 0 To maximo - 1
            If Datagrid1(1, i).Selected Then
                filaactual = i
            End If
        Next
        If e.KeyCode = Keys.Down And filaactual = Datagrid1.RowCount - 1 Then
            Datagrid1.RowCount = Datagrid1.RowCount + 1
        End If
    End Sub



    ''' <summary>
    ''' genauto and genselec each enable one of the two groups and disable the other.
    ''' </summary>
    Private Sub genauto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles genauto.Click
        Grup1Tab2.Enabled = True
        grup2Tab2.Enabled = False
    End Sub

    Private Sub genselec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles genselec.Click
        Grup1Tab2.Enabled = False
        grup2Tab2.Enabled = True
    End Sub

    ''' <summary>
    ''' When checked, only column 1 is shown and the grid narrows to 190 pixels. Otherwise columns 2
    ''' and 3 replace it at 270 pixels. Column 0 is not touched.
    ''' </summary>
    Private Sub CheckPeralte_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckPeralte.CheckedChanged
        If CheckPeralte.Checked = True Then
            DataGrid2.Columns.Item(1).Visible = True
            DataGrid2.Columns.Item(2).Visible = False
            DataGrid2.Columns.Item(3).Visible = False
            DataGrid2.Width = 190
        Else
            DataGrid2.Columns.Item(1).Visible = False
            DataGrid2.Columns.Item(2).Visible = True
            DataGrid2.Columns.Item(3).Visible = True
            DataGrid2.Width = 270

        End If

    End Sub

    Private Sub eligetalud_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligetalud.Click
        ' With unsaved edits the user may save first, and either answer closes the current slope
        ' through cerrar_talud. The FileClose below releases the intermediate file even when there
        ' were no pending edits.
        If cambiotalud = True Then
            respuesta = MsgBox("¿Desea guardar los cambios realizados?", MsgBoxStyle.YesNo, "Atención.")
            If respuesta = vbNo Then
                cerrar_talud()
            End If
            If respuesta = vbYes Then
                guardartalud.PerformClick()
                cerrar_talud()
            End If
        End If
        ' Setting RowCount to 0 and then 1 clears every row and leaves one empty row.
        DataGrid3.RowCount = 0
        DataGrid3.RowCount = 1
        FileClose(numfichmediotalud)
        nomfichtaludtot = ""
        dialogotalud.FileName = ""
        dialogotalud.InitialDirectory = caminotalud
        dialogotalud.Filter = "TALUD(.tal)|*.tal"

        If dialogotalud.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nomfichtaludtot = dialogotalud.FileName
            nomantmenu = nomfichtaludtot
            halla_solo_nom2()
            nomtalud.Text = solonom
            nomantmenu = nomfichtaludtot
            halla_solo_path()
            caminotalud = solopath

            ' The chosen folder goes into field cs2 of record 44 of dataconvert.cfg, opened with
            ' records the size of regconfig. The record is read first so its other fields are
            ' written back unchanged.
            lonregconfig = Len(regconfig)
            numfichconfig = FreeFile()
            With Me
                FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonregconfig)
                FileGet(numfichconfig, regconfig, 44)

            End With
            regconfig.cs2 = Trim(caminotalud)
            FilePut(numfichconfig, regconfig, 44)
            FileClose(numfichconfig)

            Dim respuesta1 As String

            respuesta1 = ""
            respuesta1 = Dir(nomfichtaludtot, FileAttribute.Normal)
            ' A missing file can be created: on Yes, the editing controls are enabled on the
            ' cleared grid and nothing is loaded, so the first save writes the new file. On No,
            ' only the name is cleared.
            If respuesta1 = "" Then
                respuesta = MsgBox("El Talud  " & nomtalud.Text & " No existe. ¿Desea crearlo?", MsgBoxStyle.YesNo, "Atención")
                If respuesta = vbNo Then
                    nomtalud.Text = ""
                    Exit Sub
                End If
                If respuesta = vbYes Then
                    nomtalud.Enabled = False
                    DataGrid3.Enabled = True
                    guardartalud.Enabled = True
                    guardarcomtalud.Enabled = True
                    borrartalud.Enabled = True
                    insertartalud.Enabled = True
                    añadirtalud.Enabled = True

                    Exit Sub
                End If
            End If

            ' An existing file is parsed into intermediate.tal first, then copied into the grid,
            ' which also draws the profile.
            abrir_fichero_talud()
            llenar_grid_talud()
            nomtalud.Enabled = False
            DataGrid3.Enabled = True
            guardartalud.Enabled = True
            guardarcomtalud.Enabled = True
            borrartalud.Enabled = True
            insertartalud.Enabled = True
            añadirtalud.Enabled = True
            DataGrid3.Focus()
        Else
            nomtalud.Text = ""
            DataGrid3.Enabled = False
            guardartalud.Enabled = False
            guardarcomtalud.Enabled = False
            borrartalud.Enabled = False
            insertartalud.Enabled = False
            añadirtalud.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Skips the first two lines and any empty line, then splits each remaining line into words
    ''' separated by spaces, commas or control characters, stored in order in t(1), t(2) and so on.
    ''' The first two words become THH and TVV of one record. Example: the line '   2.500
    ''' 1.000' gives t(1) = '2.500' and t(2) = '1.000'.
    ''' </summary>
    Private Sub abrir_fichero_talud()
        Dim numfich As Integer
        Dim t(6) As String
        Dim caracter As String
        Dim fila As String
        Dim fil_long As Integer
        Dim conta As Integer
        Dim loc As Integer
        Dim loc_asc As Integer
        Dim contalocal As Integer
        Dim contador As Integer
        Dim palabrafila As String
        Dim lonreggtraza As Integer
        numfich = FreeFile()
        FileOpen(numfich, nomfichtaludtot, OpenMode.Input)
        Try
        ' intermediate.tal is opened for read and write with records the size of regmediotalud and
        ' is not closed here, because llenar_grid_talud reads it next. totmediotalud starts at 3
        ' and is raised before each write, so the first data line lands in record 4.
        lonreggtraza = Len(regmediotalud)
        numfichmediotalud = FreeFile()
        FileOpen(numfichmediotalud, direccionbase & "\intermedio.tal", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonreggtraza)
        totmediotalud = 3
        Do
            fila = LineInput(numfich)
            contalocal = contalocal + 1
            'Las dos primeras filas son la cabecera del fichero
            If contalocal = 1 Or contalocal = 2 Or Len(fila) = 0 Then
            Else
                fil_long = Len(fila)
                loc = 1
                conta = 0
                palabrafila = ""
                ' Separators advance loc and jump to continua, which re-enters the loop. A
                ' non-separator starts word number conta, and continua1 appends characters until
                ' the next separator. Reaching the end of the line at any point falls through to
                ' Exit Do.
                Do
                    caracter = Mid(fila, loc, 1)
                    loc_asc = Asc(caracter)
                    If caracter = " " Or caracter = "," Or loc_asc < 33 Then
                        loc = loc + 1
                        If loc <= fil_long Then
                            GoTo continua
                        End If
                    Else
                        conta = conta + 1
continua1:
                        caracter = Mid(fila, loc, 1)
                        loc_asc = Asc(caracter)
                        If caracter = " " Or caracter = "," Or loc_asc < 33 Then
                            ' The finished word already sits in t(conta), so palabrafila is
                            ' emptied for the next word.
                            palabrafila = ""
                            GoTo continua
                        End If
                        palabrafila = palabrafila & caracter
                        t(conta) = palabrafila
                        loc = loc + 1
                        If loc <= fil_long Then GoTo continua1

                    End If
                    Exit Do
continua:
                Loop
                Dim thh As String
                Dim tvv As String
                thh = ""
                tvv = ""
                ' Each of the five word slots goes through rutina_punto by way of the shared
                ' variable palabra; only t(1) and t(2) are used afterwards.
                For contador = 1 To 5
                    palabra = t(contador)
                    rutina_punto()
                    t(contador) = palabra
                Next
                thh = Trim(t(1))
                tvv = Trim(t(2))
                totmediotalud = totmediotalud + 1
                regmediotalud.THH = Val(thh)
                regmediotalud.TVV = Val(tvv)
                FilePut(numfichmediotalud, regmediotalud, totmediotalud)
                ' Slots are cleared so that a shorter following line does not inherit words from
                ' this one.
                For contador = 1 To 5
                    t(contador) = ""
                Next
            End If
        Loop Until EOF(numfich)
        Finally
            ' Only the text file is closed; the intermediate file stays open.
            FileClose(numfich)
        End Try
    End Sub

    ''' <summary>
    ''' Copies records 4 through totmediotalud into DataGrid3, one row each, so the grid gets
    ''' totmediotalud - 3 rows. Example: a totmediotalud of 6 reads records 4, 5 and 6 into rows 0,
    ''' 1 and 2. Below 4, no data lines were read and the grid is left as it was.
    ''' </summary>
    Private Sub llenar_grid_talud()
        Dim ThH, TvV As Single
        Dim contalocal As Integer
        Dim contador As Integer
        If totmediotalud < 4 Then Exit Sub
        DataGrid3.RowCount = totmediotalud - 3
        contador = -1
        For contalocal = 4 To totmediotalud
            FileGet(numfichmediotalud, regmediotalud, contalocal)
            ThH = regmediotalud.THH
            TvV = regmediotalud.TVV
            contador = contador + 1
            DataGrid3(0, contador).Value = ThH
            DataGrid3(1, contador).Value = TvV
        Next
        activadotalud = True
        Dibuja_talud()
    End Sub

    ''' <summary>
    ''' Returns the slope panel to its idle state: one row of zeros, the editing buttons disabled
    ''' and the intermediate file closed. A blank bitmap replaces the old drawing in ventatalud.
    ''' </summary>
    Private Sub cerrar_talud()
        nomtalud.Text = ""
        nomtalud.Enabled = True
        eligetalud.Enabled = True
        DataGrid3.Enabled = False
        guardartalud.Enabled = False
        guardarcomtalud.Enabled = False
        borrartalud.Enabled = False
        insertartalud.Enabled = False
        añadirtalud.Enabled = False
        DataGrid3.RowCount = 1
        DataGrid3(0, 0).Value = "0"
        DataGrid3(1, 0).Value = "0"
        FileClose(numfichmediotalud)
        activadotalud = False
        bmp = New Bitmap(ventatalud.Width, ventatalud.Height)
        g = Graphics.FromImage(bmp)
        ventatalud.Image = bmp
    End Sub

    ''' <summary>
    ''' Recomputes column 2 for every row, not only the changed one, as ThH / TvV with four
    ''' decimals. Example: ThH 3 and TvV 2 give '1.5000'. The profile is redrawn whenever the grid
    ''' has at least one row.
    ''' </summary>
    Private Sub DataGrid3_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGrid3.CellValueChanged
        Dim pend As Single
        Dim ThH, TvV As Single
        Dim contador As Integer
        For contador = 0 To DataGrid3.RowCount - 1
            ThH = Val(DataGrid3.Item(0, contador).Value)
            TvV = Val(DataGrid3.Item(1, contador).Value)
            ' After the next check, any row with a TvV of zero, including 0 / 0, ends with a ratio
            ' of 0 instead of a division by zero.
            If ThH = 0 And TvV = 0 Then pend = 0 Else pend = ThH / TvV
            If TvV = 0 Then pend = 0
            DataGrid3.Item(2, contador).Value = Format(pend, "0.0000")
        Next
        If DataGrid3.RowCount > 0 Then
            activadotalud = True
        Else
            activadotalud = False
        End If
        If activadotalud Then Dibuja_talud()
    End Sub



    ''' <summary>
    ''' Overwrites the current slope file. Each value is formatted with three decimals, passed
    ''' through rutpunto and left-padded to at least eight characters, with three spaces between the
    ''' two. Example: 2.5 and -1 give '   2.500' and '  -1.000'. The two header lines are the two
    ''' lines abrir_fichero_talud skips when reading.
    ''' </summary>
    Private Sub guardartalud_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles guardartalud.Click
        Dim numfich As Integer
        Dim palabra As String
        Dim I, N As Integer
        Dim regconfig As regisconfig
        ' Errors in the grid selection below and after the file is closed are ignored; file
        ' errors are reported.
        On Error Resume Next
        ' Adding a row, selecting its first cell and removing that row again moves the selection
        ' off the existing rows before their values are read.
        DataGrid3.RowCount = DataGrid3.RowCount + 1
        DataGrid3.Item(0, DataGrid3.RowCount - 1).Selected = True
        DataGrid3.RowCount = DataGrid3.RowCount - 1
        On Error GoTo errorguardar
        numfich = FreeFile()
        FileOpen(numfich, nomfichtaludtot, OpenMode.Output)
        palabra = "Incr.Dist.   Incr.Cota "
        PrintLine(numfich, palabra)
        palabra = "------------------------"
        PrintLine(numfich, palabra)
        Dim th, tv As Single
        Dim texth, textv As String
        For I = 0 To DataGrid3.RowCount - 1
            th = Val(DataGrid3.Item(0, I).Value)
            tv = Val(DataGrid3.Item(1, I).Value)

            texth = Format(th, "0.000")
            textv = Format(tv, "0.000")
            rutpunto(texth)
            rutpunto(textv)
            Do Until Len(texth) >= 8
                texth = " " & texth
            Loop
            Do Until Len(textv) >= 8
                textv = " " & textv
            Loop
            palabra = texth & "   " & textv
            PrintLine(numfich, palabra)
        Next
        FileClose(numfich)
        On Error Resume Next
        MsgBox("Fichero de Talud guardado.", MsgBoxStyle.Information, "Atención.")

        ' Only a successful write clears the unsaved flag and calls generalista_taludes.
        cambiotalud = False

        generalista_taludes()
        Exit Sub
' numfich is nonzero once FreeFile has returned, so a file opened before the error is closed
' before the warning.
errorguardar:
        If numfich <> 0 Then FileClose(numfich)
        MsgBox("No se pudo guardar el fichero de Talud.", MsgBoxStyle.Exclamation, "Atención.")
    End Sub

    ''' <summary>
    ''' Writes the same format as guardartalud_Click, but first asks for a name, which becomes the
    ''' current slope file and the displayed name. Cancelling writes nothing. caminotalud and the
    ''' stored folder in dataconvert.cfg are left unchanged.
    ''' </summary>
    Private Sub guardarcomtalud_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles guardarcomtalud.Click
        Dim numfich As Integer
        Dim palabra As String
        Dim I, N As Integer
        Dim regconfig As regisconfig
        ' Errors before the file is written and after it is closed are ignored; file errors are
        ' reported.
        On Error Resume Next
        DataGrid3.RowCount = DataGrid3.RowCount + 1
        DataGrid3.Item(0, DataGrid3.RowCount - 1).Selected = True
        DataGrid3.RowCount = DataGrid3.RowCount - 1
        Dim nomantalud As String
        nomantalud = ""
        dialogoguarda.FileName = ""
        dialogoguarda.InitialDirectory = caminotalud
        dialogoguarda.Filter = "TALUD(.tal)|*.tal"
        If dialogoguarda.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nomantalud = dialogoguarda.FileName
        Else
            Exit Sub
        End If

        nomfichtaludtot = nomantalud
        nomantmenu = nomfichtaludtot
        halla_solo_nom2()
        nomtalud.Text = solonom

        On Error GoTo errorguardar
        numfich = FreeFile()
        FileOpen(numfich, nomfichtaludtot, OpenMode.Output)
        palabra = "Incr.Dist.   Incr.Cota "
        PrintLine(numfich, palabra)
        palabra = "------------------------"
        PrintLine(numfich, palabra)
        Dim th, tv As Single
        Dim texth, textv As String
        For I = 0 To DataGrid3.RowCount - 1
            th = Val(DataGrid3.Item(0, I).Value)
            tv = Val(DataGrid3.Item(1, I).Value)

            texth = Format(th, "0.000")
            textv = Format(tv, "0.000")
            rutpunto(texth)
            rutpunto(textv)
            Do Until Len(texth) >= 8
                texth = " " & texth
            Loop
            Do Until Len(textv) >= 8
                textv = " " & textv
            Loop
            palabra = texth & "   " & textv
            PrintLine(numfich, palabra)
        Next
        FileClose(numfich)
        On Error Resume Next
        MsgBox("Fichero de Talud guardado.", MsgBoxStyle.Information, "Atención.")

        cambiotalud = False

        generalista_taludes()
        Exit Sub
errorguardar:
        If numfich <> 0 Then FileClose(numfich)
        MsgBox("No se pudo guardar el fichero de Talud.", MsgBoxStyle.Exclamation, "Atención.")
    End Sub

    ''' <summary>
    ''' Builds the profile from the origin by adding each row's two values to running totals.
    ''' Example: rows (2, 1) and (3, -1) give points (0, 0), (2, 1) and (5, 0). pinta_recta reads
    ''' the xextremo and yextremo fields, pintacolor and pintatipolinea for each line.
    ''' </summary>
    Private Sub Dibuja_talud()
        Dim contador As Integer
        Dim col, ren, x, y, lon, lat, longi, latgi As Single
        ' Indices 1 to RowCount + 1 are used: index 1 is the origin and each grid row adds one
        ' point.
        Dim talud(DataGrid3.RowCount + 1, 1) As Single
        Dim xmaxx, ymaxx, xminn, yminn As Single
        ' The previous image is disposed only after the new bitmap has been assigned to
        ' ventatalud.
        Dim imagenanterior As Image = ventatalud.Image
        ' g and gmom are shared: they are released only while they still draw this box's bitmap.
        If imagenanterior Is bmp AndAlso g IsNot Nothing Then g.Dispose()
        If imagenanterior Is bmp AndAlso gmom IsNot Nothing Then gmom.Dispose()
        bmp = New Bitmap(ventatalud.Width, ventatalud.Height)
        g = Graphics.FromImage(bmp)
        ventatalud.Image = bmp
        If imagenanterior IsNot Nothing Then imagenanterior.Dispose()
        gmom = ventatalud.CreateGraphics()
        ' zoom is forced to 0, so the scale below is always recomputed from the current data.
        zoom = 0
        Dim filafin As Integer
        filafin = 1
        talud(filafin, 0) = 0
        talud(filafin, 1) = 0
        For contador = 0 To DataGrid3.RowCount - 1
            col = Val(DataGrid3.Item(0, contador).Value)
            ren = Val(DataGrid3.Item(1, contador).Value)
            filafin = filafin + 1
            longi = longi + col
            talud(filafin, 0) = longi
            latgi = latgi + ren
            talud(filafin, 1) = latgi
        Next
        ' The bounds start at 0, so the origin is always inside the window. A zero width or height
        ' is widened by 2 so that calculo_tamaño_visu_xy_talud does not divide by zero.
        xmin = 0
        xmax = 0
        ymin = 0
        ymax = 0
        Dim fila As Integer
        For fila = 1 To filafin
            x = talud(fila, 0)
            y = talud(fila, 1)
            If x < xmin Then xmin = x
            If x > xmax Then xmax = x
            If y < ymin Then ymin = y
            If y > ymax Then ymax = y
        Next
        If xmin = xmax Then xmax = xmax + 2
        If ymin = ymax Then ymax = ymax + 2
        xminn = xmin
        xmaxx = xmax
        ymaxx = ymax
        yminn = ymin
        If zoom = 0 Then
            xmin = xminn
            xmax = xmaxx
            ymin = yminn
            ymax = ymaxx
            calculo_tamaño_visu_xy_talud()
            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa
        End If
        ' A red line of type 2 marks x = 0 from ymin to ymax; the profile segments are then drawn
        ' in white.
        lon = 0
        lat = ymin
        longi = 0
        latgi = ymax
        x = lon - xmin
        y = lat - ymin
        col = x * escala + increx
        ren = y * escala + increy
        x = longi - xmin
        y = latgi - ymin
        lon = x * escala + increx
        lat = y * escala + increy
        xextremo1 = col
        yextremo1 = ren
        xextremo2 = lon
        yextremo2 = lat
        pintacolor = Color.Red
        pintatipolinea = 2
        ' Screen y grows downward, so y is mirrored against the box height with a 3-pixel offset,
        ' and points at ymin land near the bottom edge.
        yextremo1 = ventatalud.Height - yextremo1 - 3
        yextremo2 = ventatalud.Height - yextremo2 - 3
        pinta_recta()

        For fila = 1 To filafin - 1
            lon = talud(fila, 0)
            lat = talud(fila, 1)
            longi = talud(fila + 1, 0)
            latgi = talud(fila + 1, 1)
            x = lon - xmin
            y = lat - ymin
            col = x * escala + increx
            ren = y * escala + increy
            x = longi - xmin
            y = latgi - ymin
            lon = x * escala + increx
            lat = y * escala + increy
            xextremo1 = col
            yextremo1 = ren
            xextremo2 = lon
            yextremo2 = lat
            pintacolor = Color.White
            pintatipolinea = 1
            yextremo1 = ventatalud.Height - yextremo1 - 3
            yextremo2 = ventatalud.Height - yextremo2 - 3
            pinta_recta()
        Next

    End Sub

    ''' <summary>
    ''' Fits the range into ventatalud with a 20-pixel margin on every side, using the smaller axis
    ''' ratio so both axes share one scale, and centres the shorter axis. Example: a 240 x 140 box
    ''' with range 0..5 by 0..1 gives ratios 40 and 100, so escala is 40, increx 20 and increy 50.
    ''' The point (5, 0) then maps to column 220 and row 50 before the flip.
    ''' </summary>
    Private Sub calculo_tamaño_visu_xy_talud()
        Dim longx As Single
        Dim longy As Single
        Dim razonx As Single
        Dim razony As Single
        Dim longxescala, longyescala As Single
        longx = xmax - xmin
        longy = ymax - ymin
        longxescala = ventatalud.Width - 40
        longyescala = ventatalud.Height - 40

        razonx = longxescala / longx
        razony = longyescala / longy

        If razony < razonx Then escala = razony Else escala = razonx
        increx = (longxescala - (longx * escala)) / 2 + 20
        increy = (longyescala - (longy * escala)) / 2 + 20
        increxx = increx
        increyy = increy

        ' These are the world coordinates at the box edges; in the example above they are -0.5,
        ' 5.5, -1.25 and 2.25.
        xminventa = -increx / escala + xmin
        xmaxventa = ((ventatalud.Width) - increx) / escala + xmin
        yminventa = (((ventatalud.Height) - ventatalud.Height) - increy) / escala + ymin
        ymaxventa = ((ventatalud.Height) - 0 - increy) / escala + ymin

    End Sub

    Private Sub DataGrid3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid3.Click
        ' A mouse click or a key press on the grid sets the unsaved-changes flag that eligetalud checks.
        cambiotalud = True
    End Sub

    Private Sub DataGrid3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid3.KeyDown
        cambiotalud = True

    End Sub

    ''' <summary>
    ''' Removing rows, whether by the user or by lowering RowCount in code, redraws the profile.
    ''' </summary>
    Private Sub DataGrid3_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles DataGrid3.RowsRemoved
        Dibuja_talud()
    End Sub



    ''' <summary>
    ''' Removes one row by copying each later row's two values up by one and then dropping the last
    ''' row: rows A, B, C with B selected become A, C. Column 2 is not copied, because changing the
    ''' first two columns recomputes it. A lone row is reset to zeros instead, so the grid is not
    ''' emptied here.
    ''' </summary>
    Private Sub borrartalud_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles borrartalud.Click
        Dim I As Integer
        Dim maxfila As Integer
        Dim filaborrar As Integer = -1
        maxfila = DataGrid3.RowCount
        ' The row is taken from the selected cell in any column. If none is selected, nothing is
        ' deleted.
        For I = 0 To maxfila - 1
            If DataGrid3(0, I).Selected Or DataGrid3(1, I).Selected Or DataGrid3(2, I).Selected Then
                filaborrar = I
            End If
        Next
        If filaborrar < 0 Then Exit Sub
        ' Selection moves to the last row's first cell before the grid is shortened.
        DataGrid3.Item(0, DataGrid3.RowCount - 1).Selected = True
        If DataGrid3.RowCount > 1 Then
            For I = filaborrar To maxfila - 2
                DataGrid3.Item(0, I).Value = DataGrid3.Item(0, I + 1).Value
                DataGrid3.Item(1, I).Value = DataGrid3.Item(1, I + 1).Value
            Next
            If DataGrid3.RowCount > 0 Then DataGrid3.RowCount = DataGrid3.RowCount - 1
        Else
            DataGrid3.Item(0, 0).Value = "0"
            DataGrid3.Item(1, 0).Value = "0"
        End If
        Dibuja_talud()
    End Sub


End Class
