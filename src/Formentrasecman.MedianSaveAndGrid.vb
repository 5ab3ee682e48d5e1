' Runs the six-column section grid Datagrid7, with name, type, depth, distance, incline and
' position columns, and saves it as a fixed-width .med text file. When a cell edit ends, the row's
' type decides which of columns 2 to 5 are editable, and which are locked, greyed and set to "X"
' (or emptied for column 5); the save routine writes those "X" marks through unchanged. Insert and
' delete move rows by copying each cell's value, ReadOnly flag and four colours, because rows are
' only added or removed at the end through RowCount. The handlers share filaactualM as the working
' row, totfilasgrid7 as the last seen row count, and cambiomediana as the unsaved-changes flag,
' which clicks and key presses set and a successful save clears.
Partial Public Class Formentrasecman
    Inherits System.Windows.Forms.Form

#Region "MEDIANA"
    
    ''' <summary>
    ''' Asks for a file name, then writes a header and one aligned line per grid row. On Error
    ''' Resume Next lets every failing statement be skipped, so the only error check is the one
    ''' after FileClose.
    ''' </summary>
    Private Sub guardarcommediana_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles guardarcommediana.Click
        Dim tratalinea, fichtrabajo As String
        Dim j, k, numfila As Integer
        Dim registromediana As New regisconfig

        'ponemos esto por si quitamos el icono de error.
        On Error Resume Next
        
        'para forzar que se cierre la ultima fila sino queda en copy y da error
        Datagrid7.RowCount = Datagrid7.RowCount + 1
        Datagrid7.Item(0, Datagrid7.RowCount - 1).Selected = True
        Datagrid7.RowCount = Datagrid7.RowCount - 1 '    es el numero de secciones
        
        'selecciona el fichero a guardar
        fichtrabajo = "" : dialogoguarda.FileName = ""
        ' The dialog starts in caminomediana and lists only *.med files.
        dialogoguarda.InitialDirectory = caminomediana
        dialogoguarda.Filter = "MEDIANA(.med)|*.med"
        If dialogoguarda.ShowDialog() = Windows.Forms.DialogResult.OK Then
            fichtrabajo = dialogoguarda.FileName
        Else
            ' Cancelling the dialog leaves the file name, the label and cambiomediana as they
            ' were.
            Exit Sub
        End If

        ' Both names take the chosen path. The label then shows solonom as it stands after
        ' halla_solo_nom2 returns.
        nomfichmeditot = fichtrabajo
        nomantmenu = nomfichmeditot
        halla_solo_nom2()
        
        nommediana.Text = solonom

        'ficheros
        numfila = FreeFile()
        ' Err.Clear comes just before FileOpen, so the check after FileClose reports only errors
        ' from opening, writing or closing. If FileOpen fails, each PrintLine also fails silently
        ' and the message box still reports the failure.
        Err.Clear()
        ' Output mode creates the file or replaces an existing one; -1 keeps the default record
        ' length.
        FileOpen(numfila, nomfichmeditot, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' The header's column widths follow the padding below: 10 and 15 characters
        ' left-justified, then 6, 8, 8 and 11 right-justified, with one space between columns.
        tratalinea = "Nombre       Tipo          Profun. Dist.Eje Incli.Cun. Pos.Cun.Fija"
        PrintLine(numfila, tratalinea)
        tratalinea = "-------------------------------------------------------------------"
        PrintLine(numfila, tratalinea)

        ' k is read after the temporary extra row has been removed, so only real sections are
        ' written.
        k = Datagrid7.RowCount

        For j = 0 To k - 1
            Dim tiponombre, tiposecc, profundidad, distancia, inclina, poscuneta, punbajo As String
            tiponombre = CStr(Datagrid7.Item(0, j).Value)
            tiposecc = CStr(Datagrid7.Item(1, j).Value)
            profundidad = CStr(Datagrid7.Item(2, j).Value)
            distancia = CStr(Datagrid7.Item(3, j).Value)
            inclina = CStr(Datagrid7.Item(4, j).Value)
            poscuneta = CStr(Datagrid7.Item(5, j).Value)
               
            ' Name and type are trimmed. Padding them later gives fixed widths whatever spacing
            ' was typed.
            tratalinea = Trim(tiponombre)
            punbajo = Trim(tiposecc)

            ' "X" marks a column that CellEndEdit locked for this section type and is written
            ' unchanged. Any other text goes through Val and then Format with two decimals:
            ' "3.456" gives "3.46", and empty or non-numeric text gives "0.00". The result is then
            ' passed to rutpunto.
            If Trim(profundidad) = "X" Then
                profundidad = Trim(profundidad)
            Else
                profundidad = Format(Val(profundidad), "0.00")
                rutpunto(profundidad)
            End If

            If Trim(distancia) = "X" Then
                distancia = Trim(distancia)
            Else
                distancia = Format(Val(distancia), "0.00")
                rutpunto(distancia)
            End If

            If Trim(inclina) = "X" Then
                inclina = Trim(inclina)
            Else
                inclina = Format(Val(inclina), "0.00")
                rutpunto(inclina)
            End If

            ' The position column is only trimmed, not read as a number, so any text in it is
            ' kept.
            poscuneta = Trim(poscuneta)

            ' Name, type and position go through sustituye_espacios after trimming and before
            ' padding, so the padding spaces are added afterwards.
            sustituye_espacios(tratalinea)
            sustituye_espacios(punbajo)
            sustituye_espacios(poscuneta)
            
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '   ALINEAMOS LAS COLUMNAS
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Do
                ' Each loop adds one space at a time until the width is reached. Values that are
                ' already longer are not cut, so their columns shift to the right on that line.
                If Len(tratalinea) < 10 Then
                    tratalinea = tratalinea & " "
                Else
                    Exit Do
                End If
            Loop
            Do
                If Len(punbajo) < 15 Then
                    punbajo = punbajo & " "
                Else
                    Exit Do
                End If
            Loop
            Do
                If Len(profundidad) < 6 Then
                    profundidad = " " & profundidad
                Else
                    Exit Do
                End If
            Loop
            Do
                If Len(distancia) < 8 Then
                    distancia = " " & distancia
                Else
                    Exit Do
                End If
            Loop
            Do
                If Len(inclina) < 8 Then
                    inclina = " " & inclina
                Else
                    Exit Do
                End If
            Loop
            Do
                If Len(poscuneta) < 11 Then
                    poscuneta = " " & poscuneta
                Else
                    Exit Do
                End If
            Loop
            
            ' Example: name "M1", type "Punto Bajo", depth "1.5", distance "2" and incline "X"
            ' become "M1" plus 8 spaces, "Punto Bajo" plus 5 spaces, "  1.50", "    2.00" and "
            ' X". The empty position becomes 11 spaces, all joined by single spaces.
            tratalinea = tratalinea & " " & punbajo & " " & profundidad & " " & distancia & " " & inclina & " " & poscuneta
            PrintLine(numfila, tratalinea)
            
        Next

        ' If any statement since Err.Clear failed, the user sees an error and cambiomediana keeps
        ' its value.
        FileClose(numfila)
        If Err.Number <> 0 Then
            MsgBox("No se pudo guardar el fichero de Medianas.", MsgBoxStyle.Critical, "Atención.")
            Exit Sub
        End If
        MsgBox("Fichero de Medianas guardado.", MsgBoxStyle.Information, "Atención.")
        ' The unsaved-changes flag is cleared only when the whole file was written without error.
        cambiomediana = False

    End Sub

    ''' <summary>
    ''' Sets filaactualM to the row whose type cell (column 1) is selected. It also refreshes
    ''' totfilasgrid7.
    ''' </summary>
    Private Sub Datagrid7_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Datagrid7.CellClick
        Dim j As Integer
        Dim opuntobajo As String

        ' Replaces -1 with 0 so that the read from the grid that follows uses a valid row index.
        If filaactualM = -1 Then filaactualM = 0
        opuntobajo = Datagrid7.Item(1, filaactualM).Value

        totfilasgrid7 = Datagrid7.RowCount

        ' If several type cells are selected, the last one wins. If none is selected, filaactualM
        ' keeps its earlier value.
        For j = 0 To totfilasgrid7 - 1
            If Datagrid7.Item(1, j).Selected = True Then
                filaactualM = j
            End If
        Next j

    End Sub

    ''' <summary>
    ''' Applies the editing rules of the row's section type to columns 2 to 5 whenever any cell of
    ''' that row leaves edit mode. Locked cells hold "X" or an empty value, and the save routine
    ''' writes that "X" unchanged.
    ''' </summary>
    Private Sub Datagrid7_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Datagrid7.CellEndEdit

        Dim seccionescogida As String
        Dim almacencelda As DataGridViewCell

        filaactualM = e.RowIndex

        ' All four columns are unlocked first. For a type that matches none of the three cases
        ' below, the row stays fully editable, and its colours and values are left as they were.
        Datagrid7.Item(2, filaactualM).ReadOnly = False
        Datagrid7.Item(3, filaactualM).ReadOnly = False
        Datagrid7.Item(4, filaactualM).ReadOnly = False
        Datagrid7.Item(5, filaactualM).ReadOnly = False

        ' The row handled is filaactualM, taken from e.RowIndex of the event.
        seccionescogida = Datagrid7.Item(1, filaactualM).Value

        ' Punto Bajo: depth and distance become editable, and any "X" in them is cleared so a
        ' number can be typed. Incline is forced to "X", and position is emptied; both are locked
        ' and greyed.
        If Trim(seccionescogida) = "Punto Bajo" Then

            If Datagrid7.Item(2, filaactualM).Value = "X" Then
                Datagrid7.Item(2, filaactualM).Value = ""
            End If

            Datagrid7.Item(2, filaactualM).ReadOnly = False
            almacencelda = Datagrid7.Item(2, filaactualM)
            almacencelda.Style.ForeColor = Color.Black
            almacencelda.Style.SelectionForeColor = Color.Black
            almacencelda.Style.BackColor = Color.White
            almacencelda.Style.SelectionBackColor = Color.White

            If Datagrid7.Item(3, filaactualM).Value = "X" Then
                Datagrid7.Item(3, filaactualM).Value = ""
            End If

            Datagrid7.Item(3, filaactualM).ReadOnly = False
            almacencelda = Datagrid7.Item(3, filaactualM)
            almacencelda.Style.ForeColor = Color.Black
            almacencelda.Style.SelectionForeColor = Color.Black
            almacencelda.Style.BackColor = Color.White
            almacencelda.Style.SelectionBackColor = Color.White

            ' With incline locked at "X", the saved line shows "X" in the incline column for this
            ' type.
            Datagrid7.Item(4, filaactualM).Value = "X"
            Datagrid7.Item(4, filaactualM).ReadOnly = True
            almacencelda = Datagrid7.Item(4, filaactualM)
            almacencelda.Style.ForeColor = Color.LightSlateGray
            almacencelda.Style.SelectionForeColor = Color.Gray
            almacencelda.Style.BackColor = Color.Gray
            almacencelda.Style.SelectionBackColor = Color.Gray

            Datagrid7.Item(5, filaactualM).ReadOnly = True
            Datagrid7.Item(5, filaactualM).Value = ""
            almacencelda = Datagrid7.Item(5, filaactualM)
            almacencelda.Style.BackColor = Color.Gray
            almacencelda.Style.SelectionBackColor = Color.Gray

        End If

        ' Cuneta Fija: depth and distance are forced to "X" and locked, incline becomes editable
        ' after any "X" is cleared, and position is emptied and locked.
        If Trim(seccionescogida) = "Cuneta Fija" Then

            Datagrid7.Item(2, filaactualM).Value = "X"
            Datagrid7.Item(2, filaactualM).ReadOnly = True
            almacencelda = Datagrid7.Item(2, filaactualM)
            almacencelda.Style.ForeColor = Color.Gray
            almacencelda.Style.SelectionForeColor = Color.Gray
            almacencelda.Style.BackColor = Color.Gray
            almacencelda.Style.SelectionBackColor = Color.Gray

            Datagrid7.Item(3, filaactualM).Value = "X"
            Datagrid7.Item(3, filaactualM).ReadOnly = True
            almacencelda = Datagrid7.Item(3, filaactualM)
            almacencelda.Style.ForeColor = Color.Gray
            almacencelda.Style.SelectionForeColor = Color.Gray
            almacencelda.Style.BackColor = Color.Gray
            almacencelda.Style.SelectionBackColor = Color.Gray

            If Datagrid7.Item(4, filaactualM).Value = "X" Then
                Datagrid7.Item(4, filaactualM).Value = ""
            End If
            Datagrid7.Item(4, filaactualM).ReadOnly = False
            almacencelda = Datagrid7.Item(4, filaactualM)
            almacencelda.Style.ForeColor = Color.Black
            almacencelda.Style.SelectionForeColor = Color.Black
            almacencelda.Style.BackColor = Color.White
            almacencelda.Style.SelectionBackColor = Color.White

            Datagrid7.Item(5, filaactualM).ReadOnly = True
            Datagrid7.Item(5, filaactualM).Value = ""
            almacencelda = Datagrid7.Item(5, filaactualM)
            almacencelda.Style.BackColor = Color.Gray
            almacencelda.Style.SelectionBackColor = Color.Gray

        End If


        ' Cuneta Variable: only depth is forced to "X" and locked. Distance and incline are
        ' editable after any "X" is cleared.
        If Trim(seccionescogida) = "Cuneta Variable" Then

            Datagrid7.Item(2, filaactualM).Value = "X"
            Datagrid7.Item(2, filaactualM).ReadOnly = True
            almacencelda = Datagrid7.Item(2, filaactualM)
            almacencelda.Style.ForeColor = Color.Gray
            almacencelda.Style.SelectionForeColor = Color.Gray
            almacencelda.Style.BackColor = Color.Gray
            almacencelda.Style.SelectionBackColor = Color.Gray

            If Datagrid7.Item(3, filaactualM).Value = "X" Then
                Datagrid7.Item(3, filaactualM).Value = ""
            End If
            Datagrid7.Item(3, filaactualM).ReadOnly = False
            almacencelda = Datagrid7.Item(3, filaactualM)
            almacencelda.Style.ForeColor = Color.Black
            almacencelda.Style.SelectionForeColor = Color.Black
            almacencelda.Style.BackColor = Color.White
            almacencelda.Style.SelectionBackColor = Color.White

            If Datagrid7.Item(4, filaactualM).Value = "X" Then
                Datagrid7.Item(4, filaactualM).Value = ""
            End If
            Datagrid7.Item(4, filaactualM).ReadOnly = False
            almacencelda = Datagrid7.Item(4, filaactualM)
            almacencelda.Style.ForeColor = Color.Black
            almacencelda.Style.SelectionForeColor = Color.Black
            almacencelda.Style.BackColor = Color.White
            almacencelda.Style.SelectionBackColor = Color.White

            ' Position is editable only for this type, and whatever value it already holds is
            ' kept. Only its background colours are reset here.
            Datagrid7.Item(5, filaactualM).ReadOnly = False
            almacencelda = Datagrid7.Item(5, filaactualM)
            almacencelda.Style.BackColor = Color.White
            almacencelda.Style.SelectionBackColor = Color.White

        End If


    End Sub

    ''' <summary>
    ''' Any click or key press in the grid counts as a change. The flag is not checked here, and the
    ''' save routine clears it.
    ''' </summary>
    Private Sub Datagrid7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Datagrid7.Click
        cambiomediana = True
    End Sub

    Private Sub Datagrid7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Datagrid7.KeyDown
        cambiomediana = True
    End Sub

    ''' <summary>
    ''' totfilasgrid7 is refreshed whenever the grid is resized or the user adds a row.
    ''' </summary>
    Private Sub Datagrid7_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Datagrid7.SizeChanged
        totfilasgrid7 = Datagrid7.RowCount
    End Sub

    Private Sub Datagrid7_UserAddedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles Datagrid7.UserAddedRow
        totfilasgrid7 = Datagrid7.RowCount
    End Sub

    ''' <summary>
    ''' Deletes the row that holds a selected cell. It copies each lower row one place up, then
    ''' drops the last row through RowCount.
    ''' </summary>
    Private Sub borrarmediana_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles borrarmediana.Click
        Dim j, k As Integer
        Dim numfilas As Integer = Datagrid7.RowCount
        Dim filaborrar As Integer = -1

        ' The row is taken from the selected cell in any column. If none is selected, nothing is
        ' deleted.
        For j = 0 To numfilas - 1
            For k = 0 To 5
                ' A selection in any of the six columns counts, and the lowest selected row wins.
                If Datagrid7.Item(k, j).Selected = True Then filaborrar = j
            Next k
        Next j
        If filaborrar < 0 Then Exit Sub
        filaactualM = filaborrar
        ' Selection moves to the last row before the shifting starts.
        Datagrid7.Item(0, Datagrid7.RowCount - 1).Selected = True

        'ademas si rowcount>1, desplazamos todas las filas hacia arriba (las de abajo)
        If Datagrid7.RowCount > 1 Then
            ' Example: rows A, B, C with B selected (index 1). Only k=1 runs, and row 1 takes C's
            ' value, ReadOnly flag and four colours. RowCount then goes from 3 to 2, leaving A, C.
            ' When the last row is deleted, the loop does not run and only the drop removes it.
            ' Other style properties are not copied.
            For k = filaactualM To numfilas - 2
                Datagrid7.Item(0, k).Value = Datagrid7.Item(0, k + 1).Value
                Datagrid7.Item(0, k).ReadOnly = Datagrid7.Item(0, k + 1).ReadOnly
                Datagrid7.Item(0, k).Style.ForeColor = Datagrid7.Item(0, k + 1).Style.ForeColor
                Datagrid7.Item(0, k).Style.SelectionForeColor = Datagrid7.Item(0, k + 1).Style.SelectionForeColor
                Datagrid7.Item(0, k).Style.BackColor = Datagrid7.Item(0, k + 1).Style.BackColor
                Datagrid7.Item(0, k).Style.SelectionBackColor = Datagrid7.Item(0, k + 1).Style.SelectionBackColor


                Datagrid7.Item(1, k).Value = Datagrid7.Item(1, k + 1).Value
                Datagrid7.Item(1, k).ReadOnly = Datagrid7.Item(1, k + 1).ReadOnly
                Datagrid7.Item(1, k).Style.ForeColor = Datagrid7.Item(1, k + 1).Style.ForeColor
                Datagrid7.Item(1, k).Style.SelectionForeColor = Datagrid7.Item(1, k + 1).Style.SelectionForeColor
                Datagrid7.Item(1, k).Style.BackColor = Datagrid7.Item(1, k + 1).Style.BackColor
                Datagrid7.Item(1, k).Style.SelectionBackColor = Datagrid7.Item(1, k + 1).Style.SelectionBackColor

                Datagrid7.Item(2, k).Value = Datagrid7.Item(2, k + 1).Value
                Datagrid7.Item(2, k).ReadOnly = Datagrid7.Item(2, k + 1).ReadOnly
                Datagrid7.Item(2, k).Style.ForeColor = Datagrid7.Item(2, k + 1).Style.ForeColor
                Datagrid7.Item(2, k).Style.SelectionForeColor = Datagrid7.Item(2, k + 1).Style.SelectionForeColor
                Datagrid7.Item(2, k).Style.BackColor = Datagrid7.Item(2, k + 1).Style.BackColor
                Datagrid7.Item(2, k).Style.SelectionBackColor = Datagrid7.Item(2, k + 1).Style.SelectionBackColor

                Datagrid7.Item(3, k).Value = Datagrid7.Item(3, k + 1).Value
                Datagrid7.Item(3, k).ReadOnly = Datagrid7.Item(3, k + 1).ReadOnly
                Datagrid7.Item(3, k).Style.ForeColor = Datagrid7.Item(3, k + 1).Style.ForeColor
                Datagrid7.Item(3, k).Style.SelectionForeColor = Datagrid7.Item(3, k + 1).Style.SelectionForeColor
                Datagrid7.Item(3, k).Style.BackColor = Datagrid7.Item(3, k + 1).Style.BackColor
                Datagrid7.Item(3, k).Style.SelectionBackColor = Datagrid7.Item(3, k + 1).Style.SelectionBackColor

                Datagrid7.Item(4, k).Value = Datagrid7.Item(4, k + 1).Value
                Datagrid7.Item(4, k).ReadOnly = Datagrid7.Item(4, k + 1).ReadOnly
                Datagrid7.Item(4, k).Style.ForeColor = Datagrid7.Item(4, k + 1).Style.ForeColor
                Datagrid7.Item(4, k).Style.SelectionForeColor = Datagrid7.Item(4, k + 1).Style.SelectionForeColor
                Datagrid7.Item(4, k).Style.BackColor = Datagrid7.Item(4, k + 1).Style.BackColor
                Datagrid7.Item(4, k).Style.SelectionBackColor = Datagrid7.Item(4, k + 1).Style.SelectionBackColor

                Datagrid7.Item(5, k).Value = Datagrid7.Item(5, k + 1).Value
                Datagrid7.Item(5, k).ReadOnly = Datagrid7.Item(5, k + 1).ReadOnly
                Datagrid7.Item(5, k).Style.ForeColor = Datagrid7.Item(5, k + 1).Style.ForeColor
                Datagrid7.Item(5, k).Style.SelectionForeColor = Datagrid7.Item(5, k + 1).Style.SelectionForeColor
                Datagrid7.Item(5, k).Style.BackColor = Datagrid7.Item(5, k + 1).Style.BackColor
                Datagrid7.Item(5, k).Style.SelectionBackColor = Datagrid7.Item(5, k + 1).Style.SelectionBackColor
            Next

            ' Dropping the last row removes what is now a duplicate of the row above it.
            If Datagrid7.RowCount > 0 Then
                Datagrid7.RowCount = Datagrid7.RowCount - 1
            End If
        Else
            'en vez de borrar la ultima fila se actualiza
            Datagrid7.RowCount = 0
            ' With a single row, the grid is reset to one fresh empty row instead of being
            ' emptied, and filaactualM goes back to 0.
            Datagrid7.RowCount = 1
            filaactualM = 0
        End If


    End Sub

    ''' <summary>
    ''' Inserts an empty row at the selected position by shifting the rows below it down one place.
    ''' </summary>
    Private Sub insertarmediana_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles insertarmediana.Click

        Dim i, k, final As Integer
        Dim numfilas As Integer = Datagrid7.RowCount

        For i = 0 To numfilas - 1
            ' Only a selected cell in column 1 sets the position. If none is selected, the earlier
            ' filaactualM is used.
            If Datagrid7.Item(1, i).Selected = True Then
                filaactualM = i
            End If
        Next i

        'añadimos una fila mas (1) (la suma de 2 es para que funcione toda y no pierda la primera)
        Datagrid7.RowCount = Datagrid7.RowCount + 2
        ' The new last row is selected before the shifting starts.
        Datagrid7.Item(0, Datagrid7.RowCount - 1).Selected = True

        ' Two rows are added because row numfilas receives the shifted last row. The other new
        ' row, final, stays untouched and is used as the empty row copied into the gap.
        final = Datagrid7.RowCount - 1

        'desplazamos todas las filas desde la ultima fila hasta la seleccionada, hacia abajo
        For k = numfilas - 1 To filaactualM Step -1

            ' The copy runs from the bottom up, so each row is moved before the row above it
            ' overwrites it. Each move copies the value, ReadOnly flag and four colours.
            Datagrid7.Item(0, k + 1).Value = Datagrid7.Item(0, k).Value
            Datagrid7.Item(0, k + 1).ReadOnly = Datagrid7.Item(0, k).ReadOnly
            Datagrid7.Item(0, k + 1).Style.ForeColor = Datagrid7.Item(0, k).Style.ForeColor
            Datagrid7.Item(0, k + 1).Style.SelectionForeColor = Datagrid7.Item(0, k).Style.SelectionForeColor
            Datagrid7.Item(0, k + 1).Style.BackColor = Datagrid7.Item(0, k).Style.BackColor
            Datagrid7.Item(0, k + 1).Style.SelectionBackColor = Datagrid7.Item(0, k).Style.SelectionBackColor

            Datagrid7.Item(1, k + 1).Value = Datagrid7.Item(1, k).Value
            Datagrid7.Item(1, k + 1).ReadOnly = Datagrid7.Item(1, k).ReadOnly
            Datagrid7.Item(1, k + 1).Style.ForeColor = Datagrid7.Item(1, k).Style.ForeColor
            Datagrid7.Item(1, k + 1).Style.SelectionForeColor = Datagrid7.Item(1, k).Style.SelectionForeColor
            Datagrid7.Item(1, k + 1).Style.BackColor = Datagrid7.Item(1, k).Style.BackColor
            Datagrid7.Item(1, k + 1).Style.SelectionBackColor = Datagrid7.Item(1, k).Style.SelectionBackColor

            Datagrid7.Item(2, k + 1).Value = Datagrid7.Item(2, k).Value
            Datagrid7.Item(2, k + 1).ReadOnly = Datagrid7.Item(2, k).ReadOnly
            Datagrid7.Item(2, k + 1).Style.ForeColor = Datagrid7.Item(2, k).Style.ForeColor
            Datagrid7.Item(2, k + 1).Style.SelectionForeColor = Datagrid7.Item(2, k).Style.SelectionForeColor
            Datagrid7.Item(2, k + 1).Style.BackColor = Datagrid7.Item(2, k).Style.BackColor
            Datagrid7.Item(2, k + 1).Style.SelectionBackColor = Datagrid7.Item(2, k).Style.SelectionBackColor

            Datagrid7.Item(3, k + 1).Value = Datagrid7.Item(3, k).Value
            Datagrid7.Item(3, k + 1).ReadOnly = Datagrid7.Item(3, k).ReadOnly
            Datagrid7.Item(3, k + 1).Style.ForeColor = Datagrid7.Item(3, k).Style.ForeColor
            Datagrid7.Item(3, k + 1).Style.SelectionForeColor = Datagrid7.Item(3, k).Style.SelectionForeColor
            Datagrid7.Item(3, k + 1).Style.BackColor = Datagrid7.Item(3, k).Style.BackColor
            Datagrid7.Item(3, k + 1).Style.SelectionBackColor = Datagrid7.Item(3, k).Style.SelectionBackColor

            Datagrid7.Item(4, k + 1).Value = Datagrid7.Item(4, k).Value
            Datagrid7.Item(4, k + 1).ReadOnly = Datagrid7.Item(4, k).ReadOnly
            Datagrid7.Item(4, k + 1).Style.ForeColor = Datagrid7.Item(4, k).Style.ForeColor
            Datagrid7.Item(4, k + 1).Style.SelectionForeColor = Datagrid7.Item(4, k).Style.SelectionForeColor
            Datagrid7.Item(4, k + 1).Style.BackColor = Datagrid7.Item(4, k).Style.BackColor
            Datagrid7.Item(4, k + 1).Style.SelectionBackColor = Datagrid7.Item(4, k).Style.SelectionBackColor

            Datagrid7.Item(5, k + 1).Value = Datagrid7.Item(5, k).Value
            Datagrid7.Item(5, k + 1).ReadOnly = Datagrid7.Item(5, k).ReadOnly
            Datagrid7.Item(5, k + 1).Style.ForeColor = Datagrid7.Item(5, k).Style.ForeColor
            Datagrid7.Item(5, k + 1).Style.SelectionForeColor = Datagrid7.Item(5, k).Style.SelectionForeColor
            Datagrid7.Item(5, k + 1).Style.BackColor = Datagrid7.Item(5, k).Style.BackColor
            Datagrid7.Item(5, k + 1).Style.SelectionBackColor = Datagrid7.Item(5, k).Style.SelectionBackColor

        Next

        'Se inserta fila en blanco
        Datagrid7.Item(0, filaactualM).Value = Datagrid7.Item(0, final).Value
        ' Along with the value copied just above, the selected row takes the ReadOnly flag and
        ' colours of the empty row final. This resets it to a fresh row with no type rules
        ' applied.
        Datagrid7.Item(0, filaactualM).ReadOnly = Datagrid7.Item(0, final).ReadOnly
        Datagrid7.Item(0, filaactualM).Style.ForeColor = Datagrid7.Item(0, final).Style.ForeColor
        Datagrid7.Item(0, filaactualM).Style.SelectionForeColor = Datagrid7.Item(0, final).Style.SelectionForeColor
        Datagrid7.Item(0, filaactualM).Style.BackColor = Datagrid7.Item(0, final).Style.BackColor
        Datagrid7.Item(0, filaactualM).Style.SelectionBackColor = Datagrid7.Item(0, final).Style.SelectionBackColor

        Datagrid7.Item(1, filaactualM).Value = Datagrid7.Item(1, final).Value
        Datagrid7.Item(1, filaactualM).ReadOnly = Datagrid7.Item(1, final).ReadOnly
        Datagrid7.Item(1, filaactualM).Style.ForeColor = Datagrid7.Item(1, final).Style.ForeColor
        Datagrid7.Item(1, filaactualM).Style.SelectionForeColor = Datagrid7.Item(1, final).Style.SelectionForeColor
        Datagrid7.Item(1, filaactualM).Style.BackColor = Datagrid7.Item(1, final).Style.BackColor
        Datagrid7.Item(1, filaactualM).Style.SelectionBackColor = Datagrid7.Item(1, final).Style.SelectionBackColor

        Datagrid7.Item(2, filaactualM).Value = Datagrid7.Item(2, final).Value
        Datagrid7.Item(2, filaactualM).ReadOnly = Datagrid7.Item(2, final).ReadOnly
        Datagrid7.Item(2, filaactualM).Style.ForeColor = Datagrid7.Item(2, final).Style.ForeColor
        Datagrid7.Item(2, filaactualM).Style.SelectionForeColor = Datagrid7.Item(2, final).Style.SelectionForeColor
        Datagrid7.Item(2, filaactualM).Style.BackColor = Datagrid7.Item(2, final).Style.BackColor
        Datagrid7.Item(2, filaactualM).Style.SelectionBackColor = Datagrid7.Item(2, final).Style.SelectionBackColor

        Datagrid7.Item(3, filaactualM).Value = Datagrid7.Item(3, final).Value
        Datagrid7.Item(3, filaactualM).ReadOnly = Datagrid7.Item(3, final).ReadOnly
        Datagrid7.Item(3, filaactualM).Style.ForeColor = Datagrid7.Item(3, final).Style.ForeColor
        Datagrid7.Item(3, filaactualM).Style.SelectionForeColor = Datagrid7.Item(3, final).Style.SelectionForeColor
        Datagrid7.Item(3, filaactualM).Style.BackColor = Datagrid7.Item(3, final).Style.BackColor
        Datagrid7.Item(3, filaactualM).Style.SelectionBackColor = Datagrid7.Item(3, final).Style.SelectionBackColor

        Datagrid7.Item(4, filaactualM).Value = Datagrid7.Item(4, final).Value
        Datagrid7.Item(4, filaactualM).ReadOnly = Datagrid7.Item(4, final).ReadOnly
        Datagrid7.Item(4, filaactualM).Style.ForeColor = Datagrid7.Item(4, final).Style.ForeColor
        Datagrid7.Item(4, filaactualM).Style.SelectionForeColor = Datagrid7.Item(4, final).Style.SelectionForeColor
        Datagrid7.Item(4, filaactualM).Style.BackColor = Datagrid7.Item(4, final).Style.BackColor
        Datagrid7.Item(4, filaactualM).Style.SelectionBackColor = Datagrid7.Item(4, final).Style.SelectionBackColor

        ' Example: rows A, B, C with B selected become A, B, B, C plus an empty row at final
        ' (index 4). Row 1 is then overwritten with that empty row, and the final RowCount
        ' decrease removes the spare, leaving A, empty, B, C.
        Datagrid7.Item(5, filaactualM).Value = Datagrid7.Item(5, final).Value
        Datagrid7.Item(5, filaactualM).ReadOnly = Datagrid7.Item(5, final).ReadOnly
        Datagrid7.Item(5, filaactualM).Style.ForeColor = Datagrid7.Item(5, final).Style.ForeColor
        Datagrid7.Item(5, filaactualM).Style.SelectionForeColor = Datagrid7.Item(5, final).Style.SelectionForeColor
        Datagrid7.Item(5, filaactualM).Style.BackColor = Datagrid7.Item(5, final).Style.BackColor
        Datagrid7.Item(5, filaactualM).Style.SelectionBackColor = Datagrid7.Item(5, final).Style.SelectionBackColor

        'quitamos la ultima fila que estaba vacia
        Datagrid7.RowCount = Datagrid7.RowCount - 1

    End Sub

#End Region

End Class
