''' <summary>
''' A form that shows the seven-parameter transformation result and lets the user pick which points
''' take part, ask for a recalculation, or write a text report. Load reads the parameters, the
''' number of points and the display options from shared vcadena globals, then llenar_grid fills one
''' grid row per point from the shared coordinate and residual arrays. The form talks back to its
''' caller through globals. recalcular_Click saves the check boxes into matUtiles and sets vcadena4
''' to "recalcular". salir_Click clears vcadena4 and may set vcadena6. generar_Click can only write
''' the report after eligegen_Click has stored an output path in nomsaletot.
''' </summary>
Public Class FormCalGeo_7param
    ''' <summary>
    ''' nomsaletot holds the full output path chosen in eligegen_Click. It is reset to empty on
    ''' load, and generar_Click refuses to write while it is blank.
    ''' </summary>
    Dim nomsaletot, solonombre As String
    ''' <summary>
    ''' Localized texts loaded once in Load, used as message texts and as fixed lines of the report.
    ''' </summary>
    Private frase0, frase1, frase2, frase3, frase4, frase5, frase6, frase7 As String
    Private frase8, frase9, frase10, frase11, frase12, frase13, frase14, frase15 As String
    Private frase16, frase17, frase18, frase19 As String
    ''' <summary>
    ''' Taken from vcadena1. Only the exact value "global-local" is tested; anything else gives the
    ''' swapped column layout in llenar_grid.
    ''' </summary>
    Private direccion As String
    ''' <summary>
    ''' Decimal places for coordinates, residuals and the deviation; Load forces it to 3 or 4.
    ''' </summary>
    Private decimales As Integer
    ''' <summary>
    ''' Number of points, which is also the grid row count; read from vcadena00 on load.
    ''' </summary>
    Private numfilas As Integer
    ''' <summary>
    ''' Names of image resources looked up by string. Both stay Nothing when formatover is neither 1
    ''' nor 2, so the buttons then get no background image.
    ''' </summary>
    Private AAboton, AAcarpeta As String

    ''' <summary>
    ''' Sets up skins and texts, copies the incoming parameters into the text boxes, and fills the
    ''' grid. decimales and direccion must be set before llenar_grid runs because it reads both.
    ''' </summary>
    Private Sub FormCalGeo_7param_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
        End If

        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)

        Me.BackColor = colorfons
        nomsaletot = ""
        nomfichsale.Text = ""

        Me.Text = leeretiqueta("Cal_7param", "me")
        generar.Text = leeretiqueta("Cal_7param", "generar")
        salir.Text = leeretiqueta("Cal_7param", "salir")
        grupo1.Text = leeretiqueta("Cal_7param", "grupo1")
        grupo2.Text = leeretiqueta("Cal_7param", "grupo2")
        grupo3.Text = leeretiqueta("Cal_7param", "grupo3")
        grupo4.Text = leeretiqueta("Cal_7param", "grupo4")
        Label14.Text = leeretiqueta("Cal_7param", "Label14")

        frase0 = leeretiqueta("Cal_7param", "frase0")
        frase1 = leeretiqueta("Cal_7param", "frase1")
        frase2 = leeretiqueta("Cal_7param", "frase2")
        frase3 = leeretiqueta("Cal_7param", "frase3")
        frase4 = leeretiqueta("Cal_7param", "frase4")
        frase5 = leeretiqueta("Cal_7param", "frase5")
        frase6 = leeretiqueta("Cal_7param", "frase6")
        frase7 = leeretiqueta("Cal_7param", "frase7")
        frase8 = leeretiqueta("Cal_7param", "frase8")
        frase9 = leeretiqueta("Cal_7param", "frase9")
        frase10 = leeretiqueta("Cal_7param", "frase10")
        frase11 = leeretiqueta("Cal_7param", "frase11")
        frase12 = leeretiqueta("Cal_7param", "frase12")
        frase13 = leeretiqueta("Cal_7param", "frase13")
        frase14 = leeretiqueta("Cal_7param", "frase14")
        frase15 = leeretiqueta("Cal_7param", "frase15")
        frase16 = leeretiqueta("Cal_7param", "frase16")
        frase17 = leeretiqueta("Cal_7param", "frase17")
        frase18 = leeretiqueta("Cal_7param", "frase18")
        frase19 = leeretiqueta("Cal_7param", "frase19")

        direccion = Trim(vcadena1)
        ' Val of an empty or non-numeric string gives 0 and a value such as 5 is out of range;
        ' both fall back to 3, so only an explicit 3 or 4 is kept.
        decimales = Val(vcadena2)
        If decimales <> 3 And decimales <> 4 Then decimales = 3

        numfilas = Val(vcadena00)

        ' The deviation follows the chosen precision, so Val("0.0123") shows as 0.012 with 3
        ' decimals and 0.0123 with 4.
        If decimales = 3 Then
            textdesviacion.Text = Format(Val(vcadena11), "0.000")
            rutpunto(textdesviacion.Text)
        Else
            textdesviacion.Text = Format(Val(vcadena11), "0.0000")
            rutpunto(textdesviacion.Text)
        End If

        ' First parameter set: translations get 6 decimals, rotations and the scale term get 9.
        ' Every formatted value is passed through rutpunto.
        textXde.Text = Format(Val(vcadena22), "0.000000")
        rutpunto(textXde.Text)
        textYde.Text = Format(Val(vcadena33), "0.000000")
        rutpunto(textYde.Text)
        textZde.Text = Format(Val(vcadena44), "0.000000")
        rutpunto(textZde.Text)
        textRotXde.Text = Format(Val(vcadena55), "0.000000000")
        rutpunto(textRotXde.Text)
        textRotYde.Text = Format(Val(vcadena66), "0.000000000")
        rutpunto(textRotYde.Text)
        textRotZde.Text = Format(Val(vcadena77), "0.000000000")
        rutpunto(textRotZde.Text)
        textSde.Text = Format(Val(vcadena88), "0.000000000")
        rutpunto(textSde.Text)

        ' Second parameter set, using the same formats as the first; generar_Click later writes
        ' both sets from these text boxes.
        textXa.Text = Format(Val(vcadena222), "0.000000")
        rutpunto(textXa.Text)
        textYa.Text = Format(Val(vcadena333), "0.000000")
        rutpunto(textYa.Text)
        textZa.Text = Format(Val(vcadena444), "0.000000")
        rutpunto(textZa.Text)
        textRotXa.Text = Format(Val(vcadena555), "0.000000000")
        rutpunto(textRotXa.Text)
        textRotYa.Text = Format(Val(vcadena666), "0.000000000")
        rutpunto(textRotYa.Text)
        textRotZa.Text = Format(Val(vcadena777), "0.000000000")
        rutpunto(textRotZa.Text)
        textSa.Text = Format(Val(vcadena888), "0.000000000")
        rutpunto(textSa.Text)

        llenar_grid(numfilas)

        ' The recalculate button starts disabled and greyed out. Only Datagrid1_CellContentClick
        ' enables it, so a recalculation can only be asked for after the grid has been touched.
        recalcular.Enabled = False
        recalcular.BackgroundImage = My.Resources.boto_3
        recalcular.ForeColor = Color.DarkGray
    End Sub

    ''' <summary>
    ''' Closes the form after a yes/no prompt. A reply of 6, the Yes value of MsgBoxResult, sets
    ''' vcadena6 to "crear_nuevopais_7Param"; otherwise vcadena6 is emptied.
    ''' </summary>
    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        Dim regisini As New regisCalGeo
        mensaje(frase16, "SN", frase0, respuesta)
        If respuesta = 6 Then
            vcadena6 = "crear_nuevopais_7Param"
        Else
            vcadena6 = ""
        End If

        ' vcadena4 is cleared so a closing by this button is never read as the "recalcular"
        ' request that recalcular_Click sets.
        vcadena4 = ""
        Me.Hide()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes a fixed-width text report: a title, the header data from matstring, both parameter
    ''' sets, one line per grid row, and the deviation. Values come from the text boxes and the grid
    ''' as displayed, not from the numeric arrays.
    ''' </summary>
    Private Sub generar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles generar.Click

        Dim basura As String = ""
        Dim nometiq As String
        ' This local shadows the field of the same name and is read again from vcadena00, so the
        ' report row count follows that global when the button is clicked.
        Dim numfilas As Integer = Val(vcadena00)
        Dim k As Integer
        Dim n As Integer
        Dim x, y, z, rx, ry, rz, dd As String
        Dim sx, sy, pd, px, py As String
        Dim cx, cy, cz, vx, vy, vz, sd As String
        Dim notas As String
        Dim punto As String
        Dim desv As String

        If decimales = 3 Then
            desv = Format(Val(vcadena11), "0.000")
            rutpunto(desv)
        Else
            desv = Format(Val(vcadena11), "0.0000")
            rutpunto(desv)
        End If

        ' Without a chosen file nothing is opened or written; the user only gets the frase1
        ' message.
        If Trim(nomsaletot) = "" Then
            mensaje(frase1, "A", frase0, respuesta)
            Exit Sub
        End If

        Dim nomsale As String = nomsaletot
        ' FreeFile supplies an unused file number; OpenMode.Output creates the file or truncates
        ' an existing one.
        Dim numfich As Integer = FreeFile()
        FileOpen(numfich, nomsale, OpenMode.Output)
        ' The name that halla_solo_nombre puts into basura, upper-cased, becomes the report's
        ' first line.
        halla_solo_nombre(nomsale, basura)
        nometiq = UCase$(basura)
        PrintLine(numfich, nometiq)
        nometiq = ""
        PrintLine(numfich, nometiq)
        nometiq = ""
        PrintLine(numfich, nometiq)

        nometiq = frase14 & Trim(matstring(1))
        PrintLine(numfich, nometiq)
        '---------
        nometiq = frase15 & Trim(matstring(2))
        PrintLine(numfich, nometiq)
        ' The projection block is written only when matstring(0) is "1". It reads fixed slots 3 to
        ' 16, with latitude before longitude in the array but longitude printed first.
        If matstring(0) = "1" Then
            nometiq = ""
            PrintLine(numfich, nometiq)
            nometiq = "Proyección : " & matstring(3)
            PrintLine(numfich, nometiq)
            nometiq = "HUSO : " & matstring(4)
            PrintLine(numfich, nometiq)
            nometiq = "Zona : " & matstring(5) & "  " & matstring(6)
            PrintLine(numfich, nometiq)
            nometiq = "Longitud Central : " & matstring(8)
            PrintLine(numfich, nometiq)
            nometiq = "Latitud Central : " & matstring(7)
            PrintLine(numfich, nometiq)

            nometiq = "Falso Este : " & matstring(10)
            PrintLine(numfich, nometiq)
            nometiq = "Falso Norte: " & matstring(9)
            PrintLine(numfich, nometiq)
            ' "Lambert (2SP)" has no scale factor line but gets the two standard parallels from
            ' slots 15 and 16; every other projection gets the scale factor and no parallels.
            If matstring(3) <> "Lambert (2SP)" Then
                nometiq = "Factor Escala : " & matstring(11)
                PrintLine(numfich, nometiq)
            End If
            nometiq = "Longitud Positiva : " & matstring(13)
            PrintLine(numfich, nometiq)
            nometiq = "Latitud Positiva : " & matstring(12)
            PrintLine(numfich, nometiq)
            nometiq = "Dirección Acimut : " & matstring(14)
            PrintLine(numfich, nometiq)
            If matstring(3) = "Lambert (2SP)" Then
                nometiq = "Paralelo 1 : " & matstring(15)
                PrintLine(numfich, nometiq)
            End If

            If matstring(3) = "Lambert (2SP)" Then
                nometiq = "Paralelo 2 : " & matstring(16)
                PrintLine(numfich, nometiq)
            End If

        End If

        '-----------
        nometiq = ""
        PrintLine(numfich, nometiq)
        nometiq = ""
        PrintLine(numfich, nometiq)
        nometiq = ""
        PrintLine(numfich, nometiq)
        nometiq = frase10
        PrintLine(numfich, nometiq)

        nometiq = " "
        PrintLine(numfich, nometiq)
        nometiq = " "
        PrintLine(numfich, nometiq)
        nometiq = "----  " & frase7 & "  ---------"
        PrintLine(numfich, nometiq)
        nometiq = frase6
        PrintLine(numfich, nometiq)

        ' Each field is left-padded with spaces to 15 characters. "12.345" (6 characters) gets 9
        ' spaces. Longer values are not cut, so they push later columns to the right.
        x = textXde.Text
        y = textYde.Text
        z = textZde.Text
        rx = textRotXde.Text
        ry = textRotYde.Text
        rz = textRotZde.Text
        dd = textSde.Text
        Do While Len(x) < 15
            x = " " & x
        Loop
        Do While Len(y) < 15
            y = " " & y
        Loop
        Do While Len(z) < 15
            z = " " & z
        Loop
        Do While Len(rx) < 15
            rx = " " & rx
        Loop
        Do While Len(ry) < 15
            ry = " " & ry
        Loop
        Do While Len(rz) < 15
            rz = " " & rz
        Loop
        Do While Len(dd) < 15
            dd = " " & dd
        Loop
        ' Seven 15-character fields joined by single spaces give a line of at least 111
        ' characters, lined up under the frase6 heading.
        nometiq = x & " " & y & " " & z & " " & rx & " " & ry & " " & rz & " " & dd
        PrintLine(numfich, nometiq)
        nometiq = " "
        PrintLine(numfich, nometiq)

        nometiq = "----  " & frase8 & "  ---------"
        PrintLine(numfich, nometiq)
        nometiq = frase6
        PrintLine(numfich, nometiq)

        ' The second parameter set goes through the same padding, so both rows line up under their
        ' headings.
        x = textXa.Text
        y = textYa.Text
        z = textZa.Text
        rx = textRotXa.Text
        ry = textRotYa.Text
        rz = textRotZa.Text
        dd = textSa.Text
        Do While Len(x) < 15
            x = " " & x
        Loop
        Do While Len(y) < 15
            y = " " & y
        Loop
        Do While Len(z) < 15
            z = " " & z
        Loop
        Do While Len(rx) < 15
            rx = " " & rx
        Loop
        Do While Len(ry) < 15
            ry = " " & ry
        Loop
        Do While Len(rz) < 15
            rz = " " & rz
        Loop
        Do While Len(dd) < 15
            dd = " " & dd
        Loop
        nometiq = x & " " & y & " " & z & " " & rx & " " & ry & " " & rz & " " & dd
        PrintLine(numfich, nometiq)

        nometiq = " "
        PrintLine(numfich, nometiq)
        nometiq = " "
        PrintLine(numfich, nometiq)
        nometiq = " "
        PrintLine(numfich, nometiq)
        nometiq = " "
        PrintLine(numfich, nometiq)
        nometiq = frase11
        PrintLine(numfich, nometiq)
        nometiq = " "
        PrintLine(numfich, nometiq)
        nometiq = " "
        PrintLine(numfich, nometiq)

        ' The column heading and the width of the dashed rule depend on the precision, because
        ' 4-decimal values make the point lines wider.
        If decimales = 3 Then
            nometiq = frase4
            PrintLine(numfich, nometiq)
            nometiq = "----------------------------------------------------------------------------------------------------------------------------------------------------------------------"
            PrintLine(numfich, nometiq)
        Else
            nometiq = frase5
            PrintLine(numfich, nometiq)
            nometiq = "--------------------------------------------------------------------------------------------------------------------------------------------------------------------------------"
            PrintLine(numfich, nometiq)
        End If

        ' Grid rows are zero-based, so point k sits in row k - 1. Column 1 (the check box) and
        ' columns 5, 9, 13 and 17 are not written to the report.
        For k = 1 To numfilas

            n = k - 1

            notas = Datagrid1.Item(0, n).Value
            punto = Datagrid1.Item(2, n).Value
            sx = Datagrid1.Item(3, n).Value
            sy = Datagrid1.Item(4, n).Value
            pd = Datagrid1.Item(6, n).Value
            px = Datagrid1.Item(7, n).Value
            py = Datagrid1.Item(8, n).Value
            cx = Datagrid1.Item(10, n).Value
            cy = Datagrid1.Item(11, n).Value
            cz = Datagrid1.Item(12, n).Value
            vx = Datagrid1.Item(14, n).Value
            vy = Datagrid1.Item(15, n).Value
            vz = Datagrid1.Item(16, n).Value
            sd = Datagrid1.Item(18, n).Value
            ' The name from column 0 is left-aligned to 4 characters. The coordinate columns 2 to
            ' 12 are right-aligned to 11 and the residual columns 14 to 18 to 8. Text longer than
            ' its width is kept whole.
            Do While Len(notas) < 4
                notas = notas & " "
            Loop
            Do While Len(punto) < 11
                punto = " " & punto
            Loop
            Do While Len(sx) < 11
                sx = " " & sx
            Loop
            Do While Len(sy) < 11
                sy = " " & sy
            Loop
            Do While Len(pd) < 11
                pd = " " & pd
            Loop
            Do While Len(px) < 11
                px = " " & px
            Loop
            Do While Len(py) < 11
                py = " " & py
            Loop
            Do While Len(cx) < 11
                cx = " " & cx
            Loop
            Do While Len(cy) < 11
                cy = " " & cy
            Loop
            Do While Len(cz) < 11
                cz = " " & cz
            Loop
            Do While Len(vx) < 8
                vx = " " & vx
            Loop
            Do While Len(vy) < 8
                vy = " " & vy
            Loop
            Do While Len(vz) < 8
                vz = " " & vz
            Loop
            Do While Len(sd) < 8
                sd = " " & sd
            Loop

            ' Coordinate fields are separated by two spaces and residual fields by one. Name and
            ' coordinates are set apart by four spaces.
            nometiq = notas & "    " & punto & "  " & sx & "  " & sy & "  " & pd & "  " & px & "  " & py & "  " & cx & "  " & cy & "  " & cz & " " & vx & " " & vy & " " & vz & " " & sd
            PrintLine(numfich, nometiq)
        Next k

        nometiq = " "
        PrintLine(numfich, nometiq)
        nometiq = " "
        PrintLine(numfich, nometiq)
        ' The deviation is formatted again from vcadena11 with the current precision, not taken
        ' from textdesviacion.
        nometiq = frase3 & " " & desv & " (m)"
        PrintLine(numfich, nometiq)

        ' The file is closed before the completion message, so it is fully written once the user
        ' sees frase12.
        FileClose(numfich)

        mensaje(frase12, "A", frase0, respuesta)

    End Sub

    ''' <summary>
    ''' Asks for the output file. The chosen folder becomes camino, so the next dialog opens there.
    ''' </summary>
    Private Sub eligegen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligegen.Click
        dialogosal.Reset()
        dialogosal.InitialDirectory = camino
        dialogosal.Filter = "texto(.txt)|*.txt|ascii(.asc)|*.asc|todos(*.*)|*.*"
        If dialogosal.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nomsaletot = dialogosal.FileName
            nomantmenu = nomsaletot
            ' nomantmenu is set before each helper call, and the results are read right after from
            ' solonom and solopath.
            halla_solo_nom2()
            solonombre = solonom
            nomantmenu = nomsaletot
            halla_solo_path()
            camino = solopath
            nomfichsale.Text = nomsaletot
        End If
    End Sub

    ''' <summary>
    ''' Saves the check box of every row into matUtiles and, if enough points are selected, closes
    ''' the form with vcadena4 set to "recalcular" for the caller to act on.
    ''' </summary>
    Private Sub recalcular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles recalcular.Click
        Dim x, fila, conta As Integer
        conta = 0
        For x = 1 To numfilas
            fila = x - 1
            ' matUtiles is 1-based, so grid row 0 maps to matUtiles(1).
            If Datagrid1.Item(1, fila).Value = False Then
                matUtiles(x) = False
            Else
                matUtiles(x) = True
                conta = conta + 1
            End If
        Next x

        ' At least four checked rows are required. matUtiles has already been overwritten at this
        ' point, so it keeps the new selection even when the request is refused.
        If conta < 4 Then
            mensaje(frase13, "A", frase0, respuesta)
            Exit Sub
        Else
            vcadena4 = "recalcular"
            Me.Hide()
            Me.Close()
        End If


    End Sub

    ''' <summary>
    ''' Fills one grid row per point. Coordinates come from matORIini and matDESTIini, indexed by
    ''' point number k. Residuals come from matloccalresi, indexed by c, which counts only the
    ''' points marked in matUtiles.
    ''' </summary>
    Private Sub llenar_grid(ByVal numfilas As Integer)
        ' RowCount must match numfilas before any cell is addressed by row index below.
        Datagrid1.RowCount = numfilas
        Dim k, c, n, d As Integer
        Dim nombre As String
        c = 0
        Dim col As Boolean
        Dim x, y, z, rx, ry, rz, s As String
        Dim ter, cz, vx, vy, vz, sd As String
        Dim ele1, ele2, ele3, ele4, ele5, ele6, ele7 As Double
        Dim xwgs, ywgs, zwgs, xloc, yloc, zloc As Double
        For k = 1 To numfilas
            nombre = matORIssini(k)
            If matUtiles(k) = True Then col = True Else col = False
            If col = True Then c = c + 1

            xwgs = matORIini(k, 1)
            ywgs = matORIini(k, 2)
            zwgs = matORIini(k, 3)
            xloc = matDESTIini(k, 1)
            yloc = matDESTIini(k, 2)
            zloc = matDESTIini(k, 3)
            ' Residual rows exist only for used points. With matUtiles = True, False, True, point
            ' 1 reads residual row 1, point 2 shows zeros, and point 3 reads residual row 2.
            If col = True Then ele1 = matloccalresi(c, 1) Else ele1 = 0
            If col = True Then ele2 = matloccalresi(c, 2) Else ele2 = 0
            If col = True Then ele3 = matloccalresi(c, 3) Else ele3 = 0
            If col = True Then ele4 = matloccalresi(c, 4) Else ele4 = 0
            If col = True Then ele5 = matloccalresi(c, 5) Else ele5 = 0
            If col = True Then ele6 = matloccalresi(c, 6) Else ele6 = 0
            If col = True Then ele7 = matloccalresi(c, 7) Else ele7 = 0

            ' The variable names do not match their contents: z, rx and ry hold the WGS x, y, z,
            ' while x, y and rz hold the local x, y, z.
            If decimales = 3 Then
                z = Format(xwgs, "0.000") : rutpunto(z)
                rx = Format(ywgs, "0.000") : rutpunto(rx)
                ry = Format(zwgs, "0.000") : rutpunto(ry)
                x = Format(xloc, "0.000") : rutpunto(x)
                y = Format(yloc, "0.000") : rutpunto(y)
                rz = Format(zloc, "0.000") : rutpunto(rz)
                s = Format(ele1, "0.000") : rutpunto(s)
                ter = Format(ele2, "0.000") : rutpunto(ter)
                cz = Format(ele3, "0.000") : rutpunto(cz)
                vx = Format(ele4, "0.000") : rutpunto(vx)
                vy = Format(ele5, "0.000") : rutpunto(vy)
                vz = Format(ele6, "0.000") : rutpunto(vz)
                sd = Format(ele7, "0.000") : rutpunto(sd)
            Else
                z = Format(xwgs, "0.0000") : rutpunto(z)
                rx = Format(ywgs, "0.0000") : rutpunto(rx)
                ry = Format(zwgs, "0.0000") : rutpunto(ry)
                x = Format(xloc, "0.0000") : rutpunto(x)
                y = Format(yloc, "0.0000") : rutpunto(y)
                rz = Format(zloc, "0.0000") : rutpunto(rz)
                s = Format(ele1, "0.0000") : rutpunto(s)
                ter = Format(ele2, "0.0000") : rutpunto(ter)
                cz = Format(ele3, "0.0000") : rutpunto(cz)
                vx = Format(ele4, "0.0000") : rutpunto(vx)
                vy = Format(ele5, "0.0000") : rutpunto(vy)
                vz = Format(ele6, "0.0000") : rutpunto(vz)
                sd = Format(ele7, "0.0000") : rutpunto(sd)
            End If

            n = k - 1
            Datagrid1.Item(0, n).Value = nombre
            ' "global-local" puts the WGS triple in columns 2 to 4 and the local one in 6 to 8.
            ' Any other value swaps them.
            Datagrid1.Item(1, n).Value = col
            If direccion = "global-local" Then
                Datagrid1.Item(2, n).Value = z
                Datagrid1.Item(3, n).Value = rx
                Datagrid1.Item(4, n).Value = ry

                Datagrid1.Item(6, n).Value = x
                Datagrid1.Item(7, n).Value = y
                Datagrid1.Item(8, n).Value = rz
            Else
                Datagrid1.Item(2, n).Value = x
                Datagrid1.Item(3, n).Value = y
                Datagrid1.Item(4, n).Value = rz

                Datagrid1.Item(6, n).Value = z
                Datagrid1.Item(7, n).Value = rx
                Datagrid1.Item(8, n).Value = ry
            End If

            ' The seven residual values go to columns 10 to 12, 14 to 16 and 18, the same columns
            ' generar_Click reads back.
            Datagrid1.Item(10, n).Value = s
            If col = True Then
                Datagrid1.Item(10, n).Style.BackColor = Color.LemonChiffon
            Else
                Datagrid1.Item(10, n).Style.BackColor = Color.Silver
            End If
            Datagrid1.Item(11, n).Value = ter
            Datagrid1.Item(12, n).Value = cz
            Datagrid1.Item(14, n).Value = vx
            Datagrid1.Item(15, n).Value = vy
            Datagrid1.Item(16, n).Value = vz
            Datagrid1.Item(18, n).Value = sd
            ' Used points are tinted LemonChiffon and unused ones Silver across columns 2 to 18,
            ' so the selection is visible beyond the check box column.
            For d = 2 To 18
                If col = True Then
                    Datagrid1.Item(d, n).Style.BackColor = Color.LemonChiffon
                Else
                    Datagrid1.Item(d, n).Style.BackColor = Color.Silver
                End If
            Next d
        Next k

        Datagrid1.Enabled = True
        ' After filling, the view is scrolled back to the first row.
        Datagrid1.FirstDisplayedScrollingRowIndex = 0

    End Sub

    ''' <summary>
    ''' Hover feedback: MouseMove shows boto_2 with dark red text, and MouseLeave restores the skin
    ''' picked on load with white text. The same pattern repeats for every button below.
    ''' </summary>
    Private Sub recalcular_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles recalcular.MouseLeave
        recalcular.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        recalcular.ForeColor = Color.White
    End Sub

    Private Sub recalcular_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles recalcular.MouseMove
        recalcular.BackgroundImage = My.Resources.boto_2
        recalcular.ForeColor = Color.DarkRed
    End Sub

    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    Private Sub generar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles generar.MouseLeave
        generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        generar.ForeColor = Color.White
    End Sub

    Private Sub generar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles generar.MouseMove
        generar.BackgroundImage = My.Resources.boto_2
        generar.ForeColor = Color.DarkRed
    End Sub

    Private Sub eligegen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligegen.MouseLeave
        eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligegen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligegen.MouseMove
        eligegen.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' Any click on cell content, such as toggling a check box, enables recalcular and gives it the
    ''' normal skin.
    ''' </summary>
    Private Sub Datagrid1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Datagrid1.CellContentClick
        Dim cols As Integer = e.ColumnIndex
        Dim rows As Integer = e.RowIndex
        ' RowIndex is -1 for a header click, so the guard stops an out-of-range row. Otherwise the
        ' row's column 9 cell is selected.
        If rows >= 0 Then Datagrid1.Item(9, rows).Selected = True
        recalcular.Enabled = True
        recalcular.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        recalcular.ForeColor = Color.White
    End Sub

End Class
