' Edits two two-column grids of number pairs: DataGrid3 gets row insertion and appending, while
' Datagrid4 is loaded from, saved to and drawn from a .cun text file. Loading starts in
' eligecuneta_Click, which picks the file and stores its folder in record 44 of dataconvert.cfg.
' abrir_fichero_cuneta then copies each data line into the random-access file intermedio.cun from
' record 4 on, and llenar_grid_cuneta reads those records back into the grid. That intermediate
' file stays open under numfichmediocun until cerrar_cuneta or the next load closes it. Grid
' clicks and keys set cambiocuneta, the save handlers clear it, and a set flag makes the next load
' ask to save first.
Imports System.IO.File
Imports System.IO.StreamReader
Imports System.Math
Partial Public Class Formentrasecman
    Inherits System.Windows.Forms.Form

    Private Sub insertartalud_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles insertartalud.Click
        Dim j As Integer
        Dim i As Integer
        Dim total As Integer
        total = DataGrid3.RowCount
        ' Picks the insertion row from the selection in column 1; with several selected rows the
        ' last one wins, and with none filaactual keeps whatever value it already held.
        For j = 0 To total - 1
            If DataGrid3.Item(1, j).Selected = True Then
                filaactual = j
            End If
        Next
        DataGrid3.RowCount = DataGrid3.RowCount + 1
        DataGrid3.Item(0, DataGrid3.RowCount - 1).Selected = True

        ' Walks from the old last row upward so each value is copied into the row below before it
        ' is overwritten. For example, with 3 rows and filaactual = 1, rows 2 and 1 move to 3 and
        ' 2, and row 1 becomes 0, 0.
        For j = total - 1 To filaactual Step -1
            DataGrid3.Item(0, j + 1).Value = DataGrid3.Item(0, j).Value
            DataGrid3.Item(1, j + 1).Value = DataGrid3.Item(1, j).Value
        Next
        DataGrid3.Item(0, filaactual).Value = "0"
        DataGrid3.Item(1, filaactual).Value = "0"
        DataGrid3.Item(0, filaactual).Selected = True
        Call Dibuja_talud()
    End Sub

    Private Sub añadirtalud_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles añadirtalud.Click
        Dim ult0 As Single
        Dim ult1 As Single
        ' Adds a row, selects a cell in it and removes it again, so the grid keeps its row count
        ' before the last row's values are read.
        DataGrid3.RowCount = DataGrid3.RowCount + 1
        DataGrid3.Item(0, DataGrid3.RowCount - 1).Selected = True

        DataGrid3.RowCount = DataGrid3.RowCount - 1

        ult0 = Val(DataGrid3.Item(0, DataGrid3.RowCount - 1).Value)
        ult1 = Val(DataGrid3.Item(1, DataGrid3.RowCount - 1).Value)
        ' A blank 0, 0 row is appended only when the current last row holds some nonzero value, so
        ' repeated clicks leave at most one trailing zero row.
        If ult0 <> 0 Or ult1 <> 0 Then
            DataGrid3.RowCount = DataGrid3.RowCount + 1
            DataGrid3.Item(0, DataGrid3.RowCount - 1).Selected = True
            DataGrid3.Item(0, DataGrid3.RowCount - 1).Value = "0"
            DataGrid3.Item(1, DataGrid3.RowCount - 1).Value = "0"


        End If
    End Sub
    Private Sub eligecuneta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligecuneta.Click
        Dim nada As String
        ' Unsaved ditch edits are resolved first. Yes saves through the save button's handler
        ' before closing, and both answers go through cerrar_cuneta, which also closes the
        ' intermediate file.
        If cambiocuneta = True Then
            respuesta = MsgBox("¿Desea guardar los cambios realizados?", MsgBoxStyle.YesNo, "Atención.")
            If respuesta = vbNo Then
                Call cerrar_cuneta()
            End If
            If respuesta = vbYes Then
                guardarcuneta.PerformClick()
                Call cerrar_cuneta()
            End If
        End If

        ' Setting RowCount to 0 and then 1 clears every row, leaving a single empty row for the
        ' new file.
        Datagrid4.RowCount = 0
        Datagrid4.RowCount = 1
        FileClose(numfichmediocun)
        nomfichcuntot = ""



        dialogocuneta.FileName = ""
        dialogocuneta.InitialDirectory = caminocuneta
        dialogocuneta.Filter = "CUNETA(.cun)|*.cun"

        If dialogocuneta.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nomfichcuntot = dialogocuneta.FileName

            ' halla_solo_nom2 and halla_solo_path both read nomantmenu and return through the
            ' shared solonom and solopath, so nomantmenu must be set before each call.
            nomantmenu = nomfichcuntot
            halla_solo_nom2()
            nomcuneta.Text = solonom

            nomantmenu = nomfichcuntot
            halla_solo_path()
            caminocuneta = solopath


            ' Record 44 of the random-access configuration file is read, has only its cs3 field
            ' replaced with the chosen folder, and is written back, so its other fields are kept.
            lonregconfig = Len(regconfig)
            numfichconfig = FreeFile()
            FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)

            FileGet(numfichconfig, regconfig, 44)

            regconfig.cs3 = Trim(caminocuneta)

            FilePut(numfichconfig, regconfig, 44)
            FileClose(numfichconfig)

            nada = ""

            ' Dir returns an empty string when the path matches no file, so a new file name is
            ' caught here.
            nada = Dir(nomfichcuntot)
            If nada = "" Then
                respuesta = MsgBox("La Cuneta  " & nomcuneta.Text & " No existe. ¿Desea crearla?", MsgBoxStyle.YesNo, "Atención")
                If respuesta = vbNo Then
                    nomcuneta.Text = ""
                    Return
                End If
                ' When the file is created this way, the editing controls are enabled but nothing
                ' is read from disk; the grid keeps its one empty row until the save button writes
                ' the file.
                If respuesta = vbYes Then
                    nomcuneta.Enabled = False
                    Datagrid4.Enabled = True
                    guardarcuneta.Enabled = True
                    guardarcomcuneta.Enabled = True
                    borrarcuneta.Enabled = True
                    insertarcuneta.Enabled = True
                    añadircuneta.Enabled = True
                    Return
                End If
            End If

            Call abrir_fichero_cuneta()
            Call llenar_grid_cuneta()
            nomcuneta.Enabled = False
            Datagrid4.Enabled = True
            guardarcuneta.Enabled = True
            guardarcomcuneta.Enabled = True
            borrarcuneta.Enabled = True
            insertarcuneta.Enabled = True
            añadircuneta.Enabled = True

            Datagrid4.Focus()

        Else
            nomcuneta.Text = ""
            Datagrid4.Enabled = False
            guardarcuneta.Enabled = False
            guardarcomcuneta.Enabled = False
            borrarcuneta.Enabled = False
            insertarcuneta.Enabled = False
            añadircuneta.Enabled = False
        End If


    End Sub
    Private Sub abrir_fichero_cuneta()
        Dim i As Integer
        Dim j As Integer
        Dim nomfich As Integer
        Dim l As String
        Dim car As String
        Dim letra As Integer
        Dim linea As String
        Dim va As Integer
        Dim largo As Integer
        Dim lon As Integer
        Dim palcomp(6) As String
        ' The .cun text file is opened for reading and intermedio.cun for random access, with the
        ' record length taken from regmediocuneta so every FilePut lands on a record boundary.
        nomfich = FreeFile()
        FileOpen(nomfich, nomfichcuntot, OpenMode.Input)
        Try
        lon = Len(regmediocuneta)
        numfichmediocun = FreeFile()
        FileOpen(numfichmediocun, direccionbase & "\intermedio.cun", OpenMode.Random, OpenAccess.ReadWrite, , lon)
        ' Records 1 to 3 are not written here. Each data line is pre-incremented, so the first one
        ' goes to record 4; a file with a header, a dash line and two data lines ends with
        ' totmediocuneta = 5.
        totmediocuneta = 3
        Do
            linea = LineInput(nomfich)
            i = i + 1


            ' The first two lines are the header and dash line that the save handlers write, and
            ' empty lines are skipped as well.
            If i = 1 Or i = 2 Or Len(linea) = 0 Then
            Else
                largo = Len(linea)
                letra = 1
                j = 0
                l = ""
                ' Splits the line into tokens at spaces, commas and any character with code below
                ' 33. GoTo 10 returns to the top of this loop to skip separators, and GoTo 14
                ' keeps adding characters to the current token; palcomp(j) holds token j, counted
                ' from 1.
                Do
                    car = Mid(linea, letra, 1)
                    va = Asc(car)
                    If car = " " Or car = "," Or va < 33 Then
                        letra = letra + 1
                        If letra <= largo Then
                            GoTo 10
                        Else
                            Exit Do
                        End If
                    Else
                        j = j + 1
14:
                        car = Mid(linea, letra, 1)
                        va = Asc(car)
                        If car = " " Or car = "," Or va < 33 Then
                            l = ""
                            GoTo 10
                        Else
                            l = l + car
                            palcomp(j) = l
                            letra = letra + 1
                            If letra <= largo Then
                                GoTo 14
                            Else
                                Exit Do
                            End If
                        End If
                    End If
10:
                Loop

                Dim cha As String
                Dim chh As String
                cha = ""
                chh = ""

                ' Each of the first five tokens goes through rutina_punto by way of the shared
                ' palabra variable, and the processed text is stored back in palcomp.
                For k As Integer = 1 To 5
                    palabra = palcomp(k)
                    rutina_punto()
                    palcomp(k) = palabra
                Next


                cha = Trim(palcomp(1))
                chh = Trim(palcomp(2))


                totmediocuneta = totmediocuneta + 1

                ' Only the first two tokens are kept, as CHH and CVV. Val reads the leading number
                ' and returns 0 for a missing token.
                regmediocuneta.CHH = Val(cha)
                regmediocuneta.CVV = Val(chh)


                FilePut(numfichmediocun, regmediocuneta, totmediocuneta)

                ' Tokens are cleared so a shorter following line cannot reuse values from this
                ' one.
                For k As Integer = 1 To 5
                    palcomp(k) = ""
                Next k
            End If

        Loop While Not EOF(nomfich)
        Finally
            ' Only the input text file is closed here. intermedio.cun stays open so
            ' llenar_grid_cuneta and later loads can use numfichmediocun.
            FileClose(nomfich)
        End Try

    End Sub
    Private Sub llenar_grid_cuneta()
        Dim CHH As Single
        Dim CVV As Single
        ' With no data records, the method returns without changing the grid or drawing.
        If totmediocuneta < 4 Then
            Exit Sub
        End If


        ' Record i fills grid row i - 4, so totmediocuneta = 5 gives two rows, from records 4 and
        ' 5.
        Datagrid4.RowCount = totmediocuneta - 3
        Dim rowIndex = -1
        For i = 4 To totmediocuneta
            FileGet(numfichmediocun, regmediocuneta, i)


            CHH = regmediocuneta.CHH
            CVV = regmediocuneta.CVV


            rowIndex += 1
            Datagrid4.Item(0, rowIndex).Value = CHH
            Datagrid4.Item(1, rowIndex).Value = CVV
        Next

        activadocuneta = True
        Call Dibuja_cuneta()
    End Sub
    ''' <summary>
    ''' Resets the ditch editor to its empty state with one 0, 0 row, closes the intermediate file
    ''' and shows a new blank bitmap in ventacuneta.
    ''' </summary>
    Private Sub cerrar_cuneta()

        nomcuneta.Text = ""
        nomcuneta.Enabled = True
        eligecuneta.Enabled = True
        Datagrid4.Enabled = False
        guardarcuneta.Enabled = False
        guardarcomcuneta.Enabled = False
        borrarcuneta.Enabled = False
        insertarcuneta.Enabled = False
        añadircuneta.Enabled = False
        Datagrid4.RowCount = 1
        Datagrid4.Item(0, 0).Value = "0"
        Datagrid4.Item(1, 0).Value = "0"

        FileClose(numfichmediocun)
        activadocuneta = False

        bmp = New System.Drawing.Bitmap(ventacuneta.Width, ventacuneta.Height)
        g = Graphics.FromImage(bmp)
        ventacuneta.Image = bmp
    End Sub
    Private Sub Datagrid4_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Datagrid4.CellValueChanged
        Dim i As Integer
        Dim ch As Single
        Dim cv As Single
        Dim total As Integer
        total = Datagrid4.RowCount

        For i = 0 To total - 1
            ch = Val(Datagrid4.Item(0, i).Value)
            cv = Val(Datagrid4.Item(1, i).Value)
        Next i

        ' RowCount is never negative, so any grid with rows redraws the profile after each cell
        ' change.
        If total > 0 Then
            activadocuneta = True
        Else
            activadocuneta = False
        End If

        If activadocuneta = True Then
            Call Dibuja_cuneta()
        End If
    End Sub
    Private Sub guardarcuneta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles guardarcuneta.Click
        Dim i As Integer
        Dim nomfich As Integer
        Dim cadena As String
        Dim cha As Single
        Dim chh As String
        Dim cv As Single
        Dim cvv As String
        Dim pcha As String
        Dim pchh As String
        Dim pcv As String
        Dim pcvv As String
        Dim tot As Integer
        Dim regcuneta(3) As Single
        Dim lonregcuneta As Integer
        Dim numficcuneta As Integer
        Dim regconfig As regisconfig


        ' With On Error Resume Next every failing step is skipped. Err is cleared just before the
        ' file is opened, so a nonzero Err.Number after FileClose reports an error during writing;
        ' errors in the grid steps above that point are not reported.
        On Error Resume Next
        Datagrid4.RowCount = Datagrid4.RowCount + 1
        Datagrid4.Item(0, Datagrid4.RowCount - 1).Selected = True
        Datagrid4.RowCount = Datagrid4.RowCount - 1

        nomfich = FreeFile()
        Err.Clear()
        FileOpen(nomfich, nomfichcuntot, OpenMode.Output)


        ' These two lines are the header that abrir_fichero_cuneta skips on reading.
        cadena = "Incr.Dist.    Incr.Cota "
        PrintLine(nomfich, cadena)
        cadena = "------------------------"
        PrintLine(nomfich, cadena)

        tot = Datagrid4.RowCount

        For i = 0 To tot - 1
            cha = Val(Datagrid4.Item(0, i).Value)
            cv = Val(Datagrid4.Item(1, i).Value)
            pcha = Format(cha, "0.000")
            pcv = Format(cv, "0.000")
            rutpunto(pcha)
            rutpunto(pcv)
            ' Each value is formatted with three decimals and left-padded with spaces to at least
            ' 8 characters, so 1.5 is written as "   1.500" and the two columns line up.
            Do
                If Len(pcha) >= 8 Then
                    Exit Do
                End If
                pcha = " " + pcha
            Loop
            Do
                If Len(pcv) >= 8 Then
                    Exit Do
                End If
                pcv = " " + pcv
            Loop
            cadena = pcha + "    " + pcv
            PrintLine(nomfich, cadena)


        Next i
        FileClose(nomfich)
        If Err.Number <> 0 Then
            MsgBox("No se pudo guardar el fichero de Cuneta. " & Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Atención.")
            Exit Sub
        End If
        MsgBox("Fichero de Cuneta guardado.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Atención.")
        cambiocuneta = False
        ' cambiocuneta is cleared only after a successful write, so a failed save still counts as
        ' unsaved.
        Call generalista_cunetas()
    End Sub
    ''' <summary>
    ''' Writes the same format as guardarcuneta_Click, but to a name chosen in a save dialog that
    ''' becomes the current file. caminocuneta and the configuration record are left unchanged, and
    ''' a cancelled dialog exits before anything is modified.
    ''' </summary>
    Private Sub guardarcomcuneta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles guardarcomcuneta.Click
        Dim i As Integer
        Dim nomfichcun As Integer
        Dim cadena As String
        Dim cha As Single
        Dim chh As String
        Dim cv As Single
        Dim cvv As String
        Dim pcha As String
        Dim pchh As String
        Dim pcv As String
        Dim pcvv As String
        Dim tot As Integer
        Dim regcuneta(3) As Single
        Dim lonregcuneta As Integer
        Dim numficcuneta As Integer
        Dim regconfig As regisconfig
        Dim texto As String


        On Error Resume Next
        Datagrid4.RowCount = Datagrid4.RowCount + 1
        Datagrid4.Item(0, Datagrid4.RowCount - 1).Selected = True
        Datagrid4.RowCount = Datagrid4.RowCount - 1

        texto = ""
        dialogoguarda.FileName = ""
        dialogoguarda.InitialDirectory = caminocuneta
        dialogoguarda.Filter = "CUNETA(.cun)|*.cun"

        If dialogoguarda.ShowDialog() = Windows.Forms.DialogResult.OK Then
            texto = dialogoguarda.FileName
        Else
            Exit Sub
        End If
        nomfichcuntot = texto
        nomantmenu = nomfichcuntot
        halla_solo_nom2()
        nomcuneta.Text = solonom

        nomfichcun = FreeFile()
        Err.Clear()
        FileOpen(nomfichcun, nomfichcuntot, OpenMode.Output)


        cadena = "Incr.Dist.    Incr.Cota "
        PrintLine(nomfichcun, cadena)
        cadena = "------------------------"
        PrintLine(nomfichcun, cadena)

        tot = Datagrid4.RowCount

        For i = 0 To tot - 1
            cha = Val(Datagrid4.Item(0, i).Value)
            cv = Val(Datagrid4.Item(1, i).Value)
            pcha = Format(cha, "0.000")
            pcv = Format(cv, "0.000")
            rutpunto(pcha)
            rutpunto(pcv)
            Do
                If Len(pcha) >= 8 Then
                    Exit Do
                End If
                pcha = " " + pcha
            Loop
            Do
                If Len(pcv) >= 8 Then
                    Exit Do
                End If
                pcv = " " + pcv
            Loop
            cadena = pcha + "    " + pcv
            PrintLine(nomfichcun, cadena)


        Next i
        FileClose(nomfichcun)
        If Err.Number <> 0 Then
            MsgBox("No se pudo guardar el fichero de Cuneta. " & Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Atención.")
            Exit Sub
        End If
        MsgBox("Fichero de Talud guardado.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Atención.")
        cambiocuneta = False
        Call generalista_cunetas()
    End Sub
    Private Sub Dibuja_cuneta()
        Dim i As Integer
        Dim xpla As Single
        Dim ypla As Single
        Dim xpla2 As Single
        Dim ypla2 As Single
        Dim x1 As Single
        Dim x2 As Single
        Dim y1 As Single
        Dim y2 As Single


        ' Point 1 is the origin and each grid row adds one point after it.
        Dim ch(Datagrid4.RowCount + 1, 1) As Single
        Dim chh As Single
        Dim chhh As Single
        Dim cv As Single
        Dim cvv As Single
        Dim cvvv As Single

        ' The old image is disposed only after the new bitmap has been assigned to ventacuneta, so
        ' the picture box never points at a disposed image.
        Dim imagenprevia As System.Drawing.Image = ventacuneta.Image
        ' g and gmom are shared: they are released only while they still draw this box's bitmap.
        If imagenprevia Is bmp AndAlso g IsNot Nothing Then g.Dispose()
        If imagenprevia Is bmp AndAlso gmom IsNot Nothing Then gmom.Dispose()
        bmp = New System.Drawing.Bitmap(ventacuneta.Width, ventacuneta.Height)
        g = Graphics.FromImage(bmp)
        ventacuneta.Image = bmp
        If imagenprevia IsNot Nothing Then imagenprevia.Dispose()
        gmom = ventacuneta.CreateGraphics()
        ' zoom is set to 0 here, so the full-extent branch below always runs and recomputes the
        ' scale.
        zoom = 0

        i = 1
        ch(i, 0) = 0
        ch(i, 1) = 0

        For posi As Integer = 0 To Datagrid4.RowCount - 1
            chh = Val(Datagrid4.Item(0, posi).Value)
            cvv = Val(Datagrid4.Item(1, posi).Value)

            i = i + 1
            chhh = chhh + chh
            ch(i, 0) = chhh
            cvvv = cvvv + cvv
            ch(i, 1) = cvvv
        Next

        ' The extents start at 0 rather than at the first point, so the origin always lies inside
        ' the drawn area.
        xmin = 0
        xmax = 0
        ymin = 0
        ymax = 0

        For posi As Integer = 1 To i
            chh = ch(posi, 0)
            cvv = ch(posi, 1)
            If chh < xmin Then
                xmin = chh
            End If
            If chh > xmax Then
                xmax = chh
            End If


            If cvv < ymin Then
                ymin = cvv
            End If
            If cvv > ymax Then
                ymax = cvv
            End If
        Next

        ' A flat or empty profile would give zero width or height and a division by zero in the
        ' scale calculation, so 2 units are added to that axis.
        If xmin = xmax Then
            xmax = xmax + 2
        End If
        If ymin = ymax Then
            ymax = ymax + 2
        End If

        Dim xmin1 As Single
        Dim xmax1 As Single
        Dim ymin1 As Single
        Dim ymax1 As Single


        xmin1 = xmin
        xmax1 = xmax
        ymin1 = ymin
        ymax1 = ymax


        If zoom = 0 Then
            xmin = xmin1
            xmax = xmax1
            ymin = ymin1
            ymax = ymax1
            Call calculo_tamaño_visu_xy_cuneta()

            xminfijo = xminventa
            xmaxfijo = xmaxventa
            yminfijo = yminventa
            ymaxfijo = ymaxventa

        End If

        ' Draws a red vertical line at x = 0 over the full height range, marking the origin's
        ' position.
        x1 = 0
        y1 = ymin1
        x2 = 0
        y2 = ymax1

        xpla = x1 - xmin
        ypla = y1 - ymin
        xextremo1 = xpla * escala + increx
        yextremo1 = ypla * escala + increy

        xpla = x2 - xmin
        ypla = y2 - ymin
        xextremo2 = xpla * escala + increx
        yextremo2 = ypla * escala + increy
        pintacolor = Color.Red
        pintatipolinea = 2
        ' Screen y grows downward, so heights are flipped against the box height with a 3-pixel
        ' margin.
        yextremo1 = ventacuneta.Height - yextremo1 - 3
        yextremo2 = ventacuneta.Height - yextremo2 - 3
        pinta_recta()

        For posi As Integer = 1 To i - 1


            x1 = ch(posi, 0)
            y1 = ch(posi, 1)
            x2 = ch(posi + 1, 0)
            y2 = ch(posi + 1, 1)
            xpla = x1 - xmin
            ypla = y1 - ymin
            xextremo1 = xpla * escala + increx
            yextremo1 = ypla * escala + increy


            xpla = x2 - xmin
            ypla = y2 - ymin
            xextremo2 = xpla * escala + increx
            yextremo2 = ypla * escala + increy
            pintacolor = Color.White
            pintatipolinea = 1
            yextremo1 = ventacuneta.Height - yextremo1 - 3
            yextremo2 = ventacuneta.Height - yextremo2 - 3
            pinta_recta()
        Next

    End Sub
    ''' <summary>
    ''' Fits xmin..xmax and ymin..ymax into the box minus a 20-pixel margin on each side, using the
    ''' smaller axis scale for both so the shape keeps its proportions, and centers it. For a 440 x
    ''' 240 box and extents of 3 by 0.5: wx = 400, wy = 200, escx ≈ 133.3 and escy = 400, so escala
    ''' ≈ 133.3, increx = 20 and increy ≈ 86.7.
    ''' </summary>
    Private Sub calculo_tamaño_visu_xy_cuneta()
        Dim ampx
        Dim ampy
        Dim escx
        Dim escy
        Dim wx
        Dim wy
        ampx = xmax - xmin
        ampy = ymax - ymin
        wx = ventacuneta.Width - 40
        wy = ventacuneta.Height - 40

        escx = wx / ampx
        escy = wy / ampy
        If escy < escx Then
            escala = escy
        Else
            escala = escx
        End If
        increx = ((wx - (ampx * escala)) / 2) + 20
        increy = ((wy - (ampy * escala)) / 2) + 20
        increxx = increx
        increyy = increy


        ' Converts the box edges back to data coordinates, giving the visible window that
        ' Dibuja_cuneta stores as the fixed extents.
        xminventa = ((0 - increx) / escala) + xmin
        xmaxventa = ((ventacuneta.Width - increx) / escala) + xmin
        yminventa = ((ventacuneta.Height - ventacuneta.Height) - increy) / escala + ymin
        ymaxventa = ((ventacuneta.Height - 0) - increy) / escala + ymin


    End Sub
    Private Sub Datagrid4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Datagrid4.Click
        ' Any click or key press in the grid marks the file as changed, even when no value is
        ' edited.
        cambiocuneta = True
    End Sub
    Private Sub Datagrid4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Datagrid4.KeyDown
        cambiocuneta = True
    End Sub
    Private Sub Datagrid4_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles Datagrid4.RowsRemoved
        Call Dibuja_cuneta()
    End Sub
    Private Sub borrarcuneta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles borrarcuneta.Click
        Dim j As Integer
        Dim i As Integer
        Dim total As Integer
        Dim filaborrar As Integer = -1
        total = Datagrid4.RowCount
        ' The row to delete is the last one with a selected cell in either column; with nothing
        ' selected the click does nothing.
        For j = 0 To total - 1
            If Datagrid4.Item(0, j).Selected = True Or Datagrid4.Item(1, j).Selected = True Then
                filaborrar = j
            End If
        Next
        If filaborrar < 0 Then Exit Sub
        Datagrid4.Item(0, Datagrid4.RowCount - 1).Selected = True
        ' Rows below filaborrar move up one and the last row is dropped. A single remaining row is
        ' reset to zeros instead, so the grid always keeps one row.
        If Datagrid4.RowCount > 1 Then
            For j = filaborrar To total - 2
                Datagrid4.Item(0, j).Value = Datagrid4.Item(0, j + 1).Value
                Datagrid4.Item(1, j).Value = Datagrid4.Item(1, j + 1).Value
            Next
            If Datagrid4.RowCount > 0 Then
                Datagrid4.RowCount = Datagrid4.RowCount - 1
            End If
        Else
            Datagrid4.Item(0, 0).Value = "0"
            Datagrid4.Item(1, 0).Value = "0"
        End If
        Call Dibuja_cuneta()
    End Sub

End Class
