' Handles editing of two grids on this form. Datagrid4 holds ditch rows of two values, where zero
' rows can be inserted or appended. Datagrid7 holds medians and is backed by a .med text file.
' Choosing a file saves pending changes, stores the folder in record 45 of dataconvert.cfg, parses
' the text into numbered records of an open random-access intermediate file, and fills the grid
' from those records. Saving writes a two-line header and then one space-separated, padded line
' per row, the layout the parser skips and splits, while the cambiomediana flag decides whether a
' save prompt appears.
Partial Public Class Formentrasecman
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inserts a zero row above the selected row of Datagrid4 by shifting that row and every row
    ''' below it down one place, then redraws the ditch.
    ''' </summary>
    Private Sub insertarcuneta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles insertarcuneta.Click
        Dim i, totalfilas As Integer
        ' The row count is taken before the grid grows, so the shift loop below starts from the
        ' old last row.
        totalfilas = Datagrid4.RowCount
        For i = 0 To totalfilas - 1
            ' When several cells in column 1 are selected the last one wins; if none is selected,
            ' filaactual keeps whatever value it already held.
            If (Datagrid4.Item(1, i).Selected = True) Then filaactual = i
        Next
        ' Growing the grid first makes room for the shift, and selecting a cell in the new row
        ' moves the selection off the cell being edited.
        Datagrid4.RowCount = Datagrid4.RowCount + 1
        Datagrid4.Item(0, Datagrid4.RowCount - 1).Selected = True

        ' Copies bottom-up so no value is overwritten before it is moved. Example: 3 rows with row
        ' 1 selected grow to 4, row 3 takes row 2, row 2 takes row 1, and row 1 is then set to
        ' zeros.
        For i = totalfilas - 1 To filaactual Step -1
            Datagrid4.Item(0, i + 1).Value = Datagrid4.Item(0, i).Value
            Datagrid4.Item(1, i + 1).Value = Datagrid4.Item(1, i).Value
        Next i
        Datagrid4.Item(0, filaactual).Value = "0"
        Datagrid4.Item(1, filaactual).Value = "0"
        Datagrid4.Item(0, filaactual).Selected = True
        Dibuja_cuneta()
    End Sub
    ''' <summary>
    ''' Appends a zero row to Datagrid4 only when the current last row is not already all zero, so
    ''' repeated clicks add at most one blank row.
    ''' </summary>
    Private Sub añadircuneta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles añadircuneta.Click
        Dim n, p As Single
        ' Growing and shrinking the grid by one row only moves the selection, so the cell being
        ' edited loses the selection before its value is read.
        Datagrid4.RowCount = Datagrid4.RowCount + 1
        Datagrid4.Item(0, Datagrid4.RowCount - 1).Selected = True
        Datagrid4.RowCount = Datagrid4.RowCount - 1
        ' Val reads an empty or non-numeric cell as 0, so such a row counts as all zero and blocks
        ' the append.
        n = Val(Datagrid4.Item(0, Datagrid4.RowCount - 1).Value)
        p = Val(Datagrid4.Item(1, Datagrid4.RowCount - 1).Value)
        If Not (n = 0) Or Not (p = 0) Then
            Datagrid4.RowCount = Datagrid4.RowCount + 1
            Datagrid4.Item(0, Datagrid4.RowCount - 1).Selected = True
            Datagrid4.Item(0, Datagrid4.RowCount - 1).Value = "0"
            Datagrid4.Item(1, Datagrid4.RowCount - 1).Value = "0"
        End If

    End Sub
    Private Sub eligemediana_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligemediana.Click
        ' With unsaved changes, Yes runs the save button's handler first; both answers end in
        ' cerrar_mediana, which resets the controls and closes the intermediate file.
        If (cambiomediana = True) Then
            respuesta = MsgBox("¿Desea guardar los cambios realizados?", MsgBoxStyle.YesNo, "Atención.")
            If (respuesta = vbNo) Then
                cerrar_mediana()
            End If
            If (respuesta = vbYes) Then
                Call guardarmediana.PerformClick()
                cerrar_mediana()
            End If
        End If
        ' The grid and the intermediate file are reset before the dialog even when no save prompt
        ' appeared.
        Datagrid7.RowCount = 0
        Datagrid7.RowCount = 1
        FileClose(numfichmediomedi)
        nomfichmeditot = ""
        dialogomediana.FileName = ""
        dialogomediana.InitialDirectory = caminomediana
        dialogomediana.Filter = "MEDIANA(.med)|*.med"
        If dialogomediana.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim ext As String
            nomfichmeditot = dialogomediana.FileName
            ' halla_solo_nom2 and halla_solo_path both take the full path from nomantmenu, leaving
            ' the bare name in solonom and the folder in solopath.
            nomantmenu = nomfichmeditot
            Call halla_solo_nom2()
            nommediana.Text = solonom

            nomantmenu = nomfichmeditot
            Call halla_solo_path()
            caminomediana = solopath
            ' Record 45 of the random-access config file keeps the median folder in cs2; reading
            ' the record first preserves its other fields when it is written back, and the next
            ' dialog opens in that folder.
            lonregconfig = Len(regconfig)
            numfichconfig = FreeFile()
            FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
            FileGet(numfichconfig, regconfig, 45)
            regconfig.cs2 = Trim(caminomediana)
            FilePut(numfichconfig, regconfig, 45)
            FileClose(numfichconfig)
            ext = ""
            ' Dir returns an empty string when the path does not exist.
            ext = Dir(nomfichmeditot, vbNormal)
            If ext = "" Then
                respuesta = MsgBox("El archivo de Medianas  " & nommediana.Text & " No existe. ¿Desea crearlo?", MsgBoxStyle.YesNo, "Atención")
                If (respuesta = vbNo) Then
                    nommediana.Text = ""
                    Exit Sub
                End If
                ' A new file starts with an empty grid enabled for editing; nothing is written to
                ' disk until it is saved.
                If (respuesta = vbYes) Then
                    nommediana.Enabled = False
                    Datagrid7.Enabled = True
                    guardarmediana.Enabled = True
                    guardarcommediana.Enabled = True
                    borrarmediana.Enabled = True
                    insertarmediana.Enabled = True
                    añadirmediana.Enabled = True
                    Exit Sub
                End If
            End If

            ' Parsing must come first, because it fills the intermediate file and totmediomediana,
            ' which llenar_grid_mediana reads back.
            Call abrir_fichero_mediana()
            Call llenar_grid_mediana()
            nommediana.Enabled = False
            Datagrid7.Enabled = True
            guardarmediana.Enabled = True
            guardarcommediana.Enabled = True
            borrarmediana.Enabled = True
            insertarmediana.Enabled = True
            añadirmediana.Enabled = True
            Datagrid7.Focus()
        Else
            ' Cancelling the dialog leaves the median editor disabled with no file chosen.
            nommediana.Text = ""
            Datagrid7.Enabled = False
            guardarmediana.Enabled = False
            guardarcommediana.Enabled = False
            borrarmediana.Enabled = False
            insertarmediana.Enabled = False
            añadirmediana.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Converts the .med text file into records of intermedio.med, whose record length is that of
    ''' regmediomediana. The handle numfichmediomedi stays open after return for llenar_grid_mediana
    ''' and is closed by cerrar_mediana or the next file choice.
    ''' </summary>
    Private Sub abrir_fichero_mediana()
        Dim letra As String
        Dim codigo As Integer
        Dim i, k As Integer
        Dim datos(30) As String
        Dim posicion As Integer
        Dim linea As String
        Dim longua As Integer
        Dim numfichtot As Integer
        Dim lonregmed As Integer
        numfichtot = FreeFile()
        FileOpen(numfichtot, nomfichmeditot, OpenMode.Input)
        Try
        lonregmed = Len(regmediomediana)
        numfichmediomedi = FreeFile()
        FileOpen(numfichmediomedi, direccionbase & "\intermedio.med", OpenMode.Random, OpenAccess.ReadWrite, , lonregmed)
        ' Data records start at number 4, so after parsing N data lines the count is N + 3.
        totmediomediana = 3
        Do
            linea = LineInput(numfichtot)
            k = k + 1
            ' The first two lines are the header and dash line that guardarmediana writes; blank
            ' lines are skipped too.
            If (k = 1) Or (k = 2) Or Len(linea) = 0 Then Continue Do
            longua = Len(linea)
            Dim c As Integer
            Dim cadena As String
            i = 1
            posicion = 0
            cadena = ""
            ' Splits the line on spaces, commas and any character below code 33, with runs of
            ' separators counting as one. Example: "M1  Cuneta_Fija,0.50 2.00 X" gives datos(1) to
            ' datos(5) = "M1", "Cuneta_Fija", "0.50", "2.00", "X".
            Do
                letra = Mid(linea, i, 1)
                codigo = Asc(letra)
                If (letra = " ") Or (letra = ",") Or (codigo < 33) Then
                    i = i + 1
                Else
                    posicion = posicion + 1
                    Do
                        letra = Mid(linea, i, 1)
                        codigo = Asc(letra)
                        If (letra = " ") Or (letra = ",") Or (codigo < 33) Then
                            cadena = ""
                            Exit Do
                        End If
                        cadena = cadena & letra
                        ' datos(posicion) is rewritten after each character, so it always holds
                        ' the token built so far.
                        datos(posicion) = cadena
                        i = i + 1
                    Loop While i <= longua
                End If
            Loop While i <= longua
            Dim n1, n2, n3, n4, n5, n6 As String
            n1 = "" : n6 = "" : n3 = "" : n4 = "" : n5 = "" : n2 = ""

            ' Each of the six fields passes through rutina_punto by way of the shared palabra
            ' variable.
            For c = 1 To 6
                palabra = datos(c)
                Call rutina_punto()
                datos(c) = palabra
            Next
            ' Fields on the line are name, type, depth, axis distance, inclination and position in
            ' that order; n6 and n2 hold type and position despite their numbering.
            n1 = Trim(datos(1))
            n6 = Trim(datos(2))
            n3 = Trim(datos(3))
            n4 = Trim(datos(4))
            n5 = Trim(datos(5))
            n2 = Trim(datos(6))
            totmediomediana = totmediomediana + 1
            regmediomediana.Mnom = n1
            regmediomediana.Mtipo = n6
            regmediomediana.Mprofundidad = n3
            regmediomediana.Mdisteje = n4
            regmediomediana.Minclina = n5
            regmediomediana.Mposicun = n2
            FilePut(numfichmediomedi, regmediomediana, totmediomediana)
            ' Clearing the six slots keeps a short line from inheriting fields of the line before
            ' it, so missing fields are stored as empty strings.
            For c = 1 To 6
                datos(c) = ""
            Next
        Loop Until EOF(numfichtot) = True
        Finally
            ' Only the text file is closed here.
            FileClose(numfichtot)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds Datagrid7 from records 4 to totmediomediana of the intermediate file, one row per
    ''' record; totmediomediana = 6 gives three rows from records 4, 5 and 6.
    ''' </summary>
    Private Sub llenar_grid_mediana()
        Dim n1, n6, n3, n4, n5, n2 As String
        Dim x As Integer
        Dim filau As Integer
        Dim t2, t6 As DataGridViewComboBoxColumn
        Dim objDGVC As DataGridViewCell
        ' A value below 4 means no record was stored, and the grid is left as it is.
        If totmediomediana < 4 Then Exit Sub
        Datagrid7.RowCount = totmediomediana - 3
        filau = -1
        For x = 4 To totmediomediana
            FileGet(numfichmediomedi, regmediomediana, x)
            n1 = Trim(regmediomediana.Mnom)
            n2 = Trim(regmediomediana.Mtipo)
            n3 = Trim(regmediomediana.Mprofundidad)
            n4 = Trim(regmediomediana.Mdisteje)
            n5 = Trim(regmediomediana.Minclina)
            n6 = Trim(regmediomediana.Mposicun)
            filau = filau + 1
            t2 = Datagrid7.Columns(1)
            ' The type must match one of three exact strings to set the column 1 combo, and any
            ' other text leaves that cell empty; column 5 takes Superior or Inferior from the
            ' position field.
            If n2 = "Punto_Bajo" Then Datagrid7.Item(1, filau).Value = t2.Items(0)
            If n2 = "Cuneta_Fija" Then Datagrid7.Item(1, filau).Value = t2.Items(1)
            If n2 = "Cuneta_Variable" Then Datagrid7.Item(1, filau).Value = t2.Items(2)
            t6 = Datagrid7.Columns(5)
            If n2 = "Cuneta_Variable" Then Datagrid7.Item(5, filau).ReadOnly = False
            If n6 = "Superior" Then Datagrid7.Item(5, filau).Value = t6.Items(0)
            If n6 = "Inferior" Then Datagrid7.Item(5, filau).Value = t6.Items(1)
            Datagrid7.Item(0, filau).Value = n1
            Datagrid7.Item(2, filau).Value = n3
            ' An X in depth, axis distance or inclination is shown grey and read-only, and
            ' guardarmediana writes it back as X instead of a number.
            If n3 = "X" Then
                Datagrid7.Item(2, filau).Style.ForeColor = Color.Gray
                Datagrid7.Item(2, filau).ReadOnly = True
                Datagrid7.Item(2, filau).Style.SelectionForeColor = Color.Gray
                Datagrid7.Item(2, filau).Style.BackColor = Color.Gray
                Datagrid7.Item(2, filau).Style.SelectionBackColor = Color.Gray
            End If
            Datagrid7.Item(3, filau).Value = n4
            If n4 = "X" Then
                Datagrid7.Item(3, filau).Style.ForeColor = Color.Gray
                Datagrid7.Item(3, filau).ReadOnly = True
                Datagrid7.Item(3, filau).Style.SelectionForeColor = Color.Gray
                Datagrid7.Item(3, filau).Style.BackColor = Color.Gray
                Datagrid7.Item(3, filau).Style.SelectionBackColor = Color.Gray
            End If
            Datagrid7.Item(4, filau).Value = n5
            If n5 = "X" Then
                Datagrid7.Item(4, filau).Style.ForeColor = Color.Gray
                Datagrid7.Item(4, filau).ReadOnly = True
                Datagrid7.Item(4, filau).Style.SelectionForeColor = Color.Gray
                Datagrid7.Item(4, filau).Style.BackColor = Color.Gray
                Datagrid7.Item(4, filau).Style.SelectionBackColor = Color.Gray
            End If
            ' Column 5 is editable only for Cuneta_Variable; for the other two types it is cleared
            ' and greyed, so a stored position is not shown and is saved as empty.
            If n2 = "Punto_Bajo" Or n2 = "Cuneta_Fija" Then
                Datagrid7.Item(5, filau).ReadOnly = True
                Datagrid7.Item(5, filau).Value = ""
                objDGVC = Datagrid7.Item(5, filau)
                objDGVC.Style.BackColor = Color.Gray
                objDGVC.Style.SelectionBackColor = Color.Gray
            End If
            If n2 = "Cuneta_Variable" Then
                Datagrid7.Item(5, filau).ReadOnly = False
                objDGVC = Datagrid7.Item(5, filau)
                objDGVC.Style.BackColor = Color.White
                objDGVC.Style.SelectionBackColor = Color.White
            End If
        Next

    End Sub
    ''' <summary>
    ''' Returns the median editor to its no-file state: one row of zeros, editing buttons off, the
    ''' intermediate file closed and activadomediana cleared.
    ''' </summary>
    Private Sub cerrar_mediana()

        nommediana.Text = ""
        nommediana.Enabled = True
        eligemediana.Enabled = True
        Datagrid7.Enabled = False
        guardarmediana.Enabled = False
        guardarcommediana.Enabled = False
        borrarmediana.Enabled = False
        insertarmediana.Enabled = False
        añadirmediana.Enabled = False
        Datagrid7.RowCount = 0
        Datagrid7.RowCount = 1
        Datagrid7.Item(0, 0).Value = "0"
        Datagrid7.Item(2, 0).Value = "0"
        Datagrid7.Item(3, 0).Value = "0"
        Datagrid7.Item(4, 0).Value = "0"
        FileClose(numfichmediomedi)
        activadomediana = False
    End Sub
    ''' <summary>
    ''' Rewrites the whole .med file from Datagrid7 in the layout abrir_fichero_mediana reads.
    ''' </summary>
    Private Sub guardarmediana_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles guardarmediana.Click
        Dim linea As String
        Dim filas, x As Integer
        Dim c1, c6, c3, c4, c5, c2 As String
        Dim numerfich As Integer
        Dim regconfig As New regisconfig
        ' Errors in the grid selection below are ignored. From the file on, a failing step jumps
        ' to errorguardar, so the confirmation message only shows when the whole file was written.
        On Error Resume Next
        Datagrid7.RowCount = Datagrid7.RowCount + 1
        Datagrid7.Item(0, Datagrid7.RowCount - 1).Selected = True
        Datagrid7.RowCount = Datagrid7.RowCount - 1
        On Error GoTo errorguardar
        numerfich = FreeFile()
        ' Output mode truncates an existing file.
        FileOpen(numerfich, nomfichmeditot, OpenMode.Output)
        ' These two lines are the ones the reader skips by position.
        linea = "Nombre       Tipo          Profun. Dist.Eje Incli.Cun. Pos.Cun.Fija"
        PrintLine(numerfich, linea)
        linea = "-------------------------------------------------------------------"
        PrintLine(numerfich, linea)
        filas = Datagrid7.RowCount
        For x = 0 To filas - 1

            Dim p1, p6, p3, p4, p5, p2 As String


            c1 = Datagrid7.Item(0, x).Value
            c6 = Datagrid7.Item(1, x).Value
            c3 = Datagrid7.Item(2, x).Value
            c4 = Datagrid7.Item(3, x).Value
            c5 = Datagrid7.Item(4, x).Value
            c2 = Datagrid7.Item(5, x).Value
            p1 = Trim(c1)
            p6 = Trim(c6)
            ' X passes through unchanged; any other content is formatted with two decimals, so an
            ' empty or non-numeric cell is written as 0.00.
            If Trim(c3) = "X" Then
                p3 = Trim(c3)
            Else
                p3 = Format(Val(c3), "0.00")
                Call rutpunto(p3)
            End If
            If Trim(c4) = "X" Then
                p4 = Trim(c4)
            Else
                p4 = Format(Val(c4), "0.00")
                Call rutpunto(p4)
            End If
            If Trim(c5) = "X" Then
                p5 = Trim(c5)
            Else
                p5 = Format(Val(c5), "0.00")
                Call rutpunto(p5)
            End If
            p2 = Trim(c2)
            ' Name, type and position go through sustituye_espacios before padding; the reader
            ' splits on spaces, so a value with an inner space would be read back as two fields.
            Call sustituye_espacios(p1)
            Call sustituye_espacios(p6)
            Call sustituye_espacios(p2)
10:         If Len(p1) < 10 Then p1 = p1 & " " : GoTo 10

20:         If Len(p6) < 15 Then p6 = p6 & " " : GoTo 20

30:         If Len(p3) < 6 Then p3 = " " & p3 : GoTo 30

40:         If Len(p4) < 8 Then p4 = " " & p4 : GoTo 40

50:         If Len(p5) < 8 Then p5 = " " & p5 : GoTo 50

60:         If Len(p2) < 11 Then p2 = " " & p2 : GoTo 60
            ' The labelled loops above set minimum widths without cutting longer values: name and
            ' type are padded on the right to 10 and 15, the numbers on the left to 6, 8 and 8,
            ' and position on the left to 11. Example: "0.50" becomes two spaces plus "0.50".
            linea = p1 & " " & p6 & " " & p3 & " " & p4 & " " & p5 & " " & p2

            PrintLine(numerfich, linea)

        Next
        FileClose(numerfich)
        MsgBox("Fichero de Medianas guardado.", MsgBoxStyle.Information, "Atención.")
        ' With the flag cleared, the next file choice does not ask to save.
        cambiomediana = False
        Exit Sub
' Any failure from opening the file onward lands here; the file is closed and cambiomediana stays
' set, so the save prompt still appears later.
errorguardar:
        If numerfich <> 0 Then FileClose(numerfich)
        MsgBox("No se pudo guardar el fichero de Medianas.", MsgBoxStyle.Critical, "Atención.")
    End Sub

End Class
