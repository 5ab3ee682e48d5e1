' Imports one surface of a road cross-section export, read line by line as XML text, into the
' random-access file intermedio.mse so the form can step through it station by station. If the
' export has at most two lines, it is first rewritten one tag per line, because the parser expects
' each point's data on fixed following lines. The surface names found are offered in the
' selec_secc dialog. The chosen surface's points are then grouped by station, each group is given
' a header record and sorted by offset, and the result is written back from record 4. ToolComboPK,
' localpk and TrackBar1 are then filled from the headers, and the first profile is requested.
Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

    Private Sub modelo_INROADS()

        Dim p As Integer
        Dim pkmax As Double
        Dim seccionact As String
        Dim seccionmuestra() As String
        Dim pkunico(), pkmuestra(), coticb(), distamuestra() As Double
        Dim secnumpunt(,) As Integer
        Dim puntos() As Integer
        Dim cota, anchura As Double
        Dim dista2 As String
        Dim seccionmues As String
        Dim s, temp As Integer
        Dim incr As Double
        Dim regmedio As regismedioalza
        Dim nomjobsalid As String
        Dim numfichmoment As Integer
        Dim numnind As Integer
        Dim dato As Integer
        Dim z, i, j, k, i3, j3, k3, l, z3, numpun As Integer

        ' Working arrays are used from index 1 up and sized for 15000 entries; secnumpunt row 0
        ' holds the first index of a station group and row 1 holds the last.
        ReDim pkunico(15000)
        ReDim pkmuestra(15000)
        ReDim distamuestra(15000)
        ReDim coticb(15000)
        ReDim seccionmuestra(15000)
        ReDim puntos(15000)
        ReDim secnumpunt(1, 15000)


        '*************************************
        ' reducir el archivo a la ultima version
        '***************************************
        Dim nlineas As Integer
        Dim fichTemporal As Integer

        ' Counts lines only to tell a compacted export, all on one or two lines, from one already
        ' laid out a tag per line.
        nlineas = 0
        numfichasc = FreeFile()
        FileOpen(numfichasc, nomjobtot, OpenMode.Input)
        Do While Not EOF(numfichasc)
            lineatxt = LineInput(numfichasc)
            nlineas = nlineas + 1
        Loop
        'cerrar fichero 
        FileClose(numfichasc)

        If nlineas <= 2 Then
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomjobtot, OpenMode.Input)
            fichTemporal = FreeFile()
            ' Splits the file into descompactado.xml with one tag per line, so the later reads of
            ' the offsetPoint and station lines find them right after their StationOffsetPoint
            ' line.
            FileOpen(fichTemporal, direccionbase & "\descompactado.xml", OpenMode.Output)

            While Not EOF(numfichasc)

                lineatxt = LineInput(numfichasc)
                Dim nfcorchete As Integer = 0
                Dim nfcorchetecierre As Integer = 0
                ' k2 is the 1-based position where the search for the next "<" starts; it moves
                ' past each written tag, and the code jumps back to punto3 to look for the next
                ' one.
                Dim k2 As Integer = 1
                cuenta = 0
                z = Len(lineatxt)
punto3:
                i = k2
                While i <= z
                    ' Compares character codes. Only text from a "<" through the next ">" is
                    ' written, so any text between tags is dropped.
                    If Val(Asc(Mid(lineatxt, i, 1))) = Asc("<") Then
                        nfcorchete = i
                        Exit While
                    End If
                    i = i + 1
                End While
                ' No further "<" on the line: the rest is text after the last tag.
                If nfcorchete < k2 Then Continue While

                For i3 = nfcorchete + 1 To z
                    If Val(Asc(Mid(lineatxt, i3, 1))) = Asc(">") Then
                        nfcorchetecierre = i3
                        dista2 = Mid(lineatxt, nfcorchete, nfcorchetecierre - nfcorchete + 1)
                        PrintLine(fichTemporal, dista2)

                        ' When the ">" is the last character, the For loop ends and the next input
                        ' line is read.
                        If nfcorchetecierre < z Then
                            k2 = nfcorchetecierre + 1
                            GoTo punto3
                        End If
                    End If

                Next i3

            End While
            'cerrar fichero 
            FileClose(numfichasc)
            FileClose(fichTemporal)
            ' Every later pass reads nomjobsalid, which is either the split copy or the original
            ' file.
            nomjobsalid = direccionbase & "\descompactado.xml"
        Else
            nomjobsalid = nomjobtot
        End If


        '***************************************
        'Fin reducir el archivo a la ultima version
        '************************************

        formconvereje.proceso.Text = frase40
        formrepregraf.proceso.Text = frase40

        numfichasc = FreeFile()
        contasecc = 0
        posicio = 0
        'abrir el archivo de Carreteras
        FileOpen(numfichasc, nomjobsalid, OpenMode.Input)
        While Not EOF(numfichasc)
            lineatxt = LineInput(numfichasc)
            ' First pass: collects the distinct surfaceName values into matnomsecc, counted by
            ' contasecc, for the selection dialog. A point with no surfaceName adds "sin_nombre"
            ' without the duplicate check.
            p = InStr(1, lineatxt, "<StationOffsetPoint ", 1)
            If p <> 0 Then
                posicio = InStr(1, lineatxt, "surfaceName", 1)
                If posicio = 0 Then
                    seccionact = "sin_nombre"
                Else
                    ' surfaceName is 11 characters long, so +13 skips the name, "=" and the
                    ' opening quote.
                    posicio = posicio + 13
                    seccionact = ""
                    While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                        seccionact = seccionact + Mid(lineatxt, posicio, 1)
                        posicio = posicio + 1
                    End While
                    For i = 1 To contasecc
                        If matnomsecc(i) = seccionact Then
                            ' A name already listed skips the append and goes to the next line.
                            GoTo 999
                        End If
                    Next
                End If
                contasecc = contasecc + 1
                matnomsecc(contasecc) = seccionact
            End If
999:
        End While
        'cerrar fichero 
        FileClose(numfichasc)

        '---------------------------------------------------------------------------
        '       formulario selección sección  
        '---------------------------------------------------------------------------
        selec_secc.ShowDialog()
        ' vcadena1 carries the surface picked in selec_secc. An empty choice sets finalizar and
        ' ends the import.
        nom1 = Trim(vcadena1)
        '---------------------------------------------------------------------------
        '       rutina que no deja continuar sin elegir una sección  
        '---------------------------------------------------------------------------
        If Trim(nom1) = "" Then
            mensaje(frase32, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        '---------------------------------------------------------------------------
        '       abrir archivos para buscar medios alzados y momentos 
        '---------------------------------------------------------------------------
        'Abrir fichero 
        numfichasc = FreeFile()
        FileOpen(numfichasc, nomjobsalid, OpenMode.Input)
        ' Both scratch files use the byte length of regmediosecc as their record length, so
        ' FilePut and FileGet address whole records by number.
        Dim lr As Integer = Len(regmediosecc)
        numfichmediosecc = FreeFile()
        FileOpen(numfichmediosecc, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , lr)
        Dim limom As Integer = Len(regmediosecc)
        numfichmoment = FreeFile()
        FileOpen(numfichmoment, direccionbase & "\moment.mse", OpenMode.Random, OpenAccess.ReadWrite, , lr)
        '---------------------------------------------------------------------------
        '       buscamos puntos medios alzados 
        '---------------------------------------------------------------------------
        formconvereje.proceso.Text = frase17
        formrepregraf.proceso.Text = frase17
        ' Records 1 to 3 are never written here; the first point goes to record 4 because numnind
        ' is incremented before each FilePut.
        numnind = 3
        ' localizar los elementos "StationOffsetPoint" y "surfaceName" apareados 
        While Not EOF(numfichasc)
            lineatxt = LineInput(numfichasc)
            p = InStr(1, lineatxt, "<StationOffsetPoint", 1)
            s = InStr(1, lineatxt, "surfaceName", 1)
            ' Matches only the chosen surface. The quote sits at s+12 because "surfaceName=" takes
            ' 12 characters starting at s, so the quoted name must follow exactly.
            If p <> 0 And s <> 0 AndAlso Mid(lineatxt, s + 12, Len(nom1) + 2) = Chr(34) & nom1 & Chr(34) Then
                pkstr = ""
                codicstr = ""
                distastr = ""
                cotastr = ""
                ' Each offset (21, 13, 11, 17) is the attribute name plus =". For example,
                ' offsetAlignmentName has 19 characters, so its value starts 21 after the match.
                ' The value runs to a double quote or to the end of the line.
                posicio = InStr(1, lineatxt, "offsetAlignmentName", 1)
                posicio = posicio + 21
                While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                    codicstr = codicstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While

                posicio = InStr(1, lineatxt, "firstOffset", 1)
                posicio = posicio + 13
                While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                    distastr = distastr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                End While
                ' The expected layout after a matching StationOffsetPoint line is the offsetPoint
                ' line with elevation, two lines that are ignored, then the station line with
                ' internalStation. Each read is guarded by EOF, so a truncated file leaves the
                ' missing strings empty and Val returns 0.
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                    p = InStr(1, lineatxt, "offsetPoint", 1)
                    If p <> 0 Then
                        posicio = InStr(1, lineatxt, "elevation", 1)
                        posicio = posicio + 11
                        While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                            cotastr = cotastr + Mid(lineatxt, posicio, 1)
                            posicio = posicio + 1
                        End While
                    End If
                End If
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                    p = InStr(1, lineatxt, "station", 1)
                    If p <> 0 Then
                        posicio = InStr(1, lineatxt, "internalStation", 1)
                        posicio = posicio + 17
                        While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                            pkstr = pkstr + Mid(lineatxt, posicio, 1)
                            posicio = posicio + 1
                        End While
                    End If
                End If

                numnind = numnind + 1


                regmediosecc.sepk = Val(pkstr)
                regmediosecc.secota = Val(cotastr)
                ' senumpun is 0 for every point record; later code relies on this to tell points
                ' from the station headers, which carry a nonzero count.
                regmediosecc.senumpun = 0
                regmediosecc.sedista = Val(distastr)
                regmediosecc.secodig = codicstr
                FilePut(numfichmediosecc, regmediosecc, numnind)
            End If

        End While
        'cerrar fichero 
        FileClose(numfichasc)

        '*******************************************

        i = 0
        ' Builds pkunico, the distinct stations in order of first appearance, by a linear search
        ' of those already kept. With records 10, 10, 20, 10 it holds 10, 20.
        FileGet(numfichmediosecc, regmediosecc, 4)
        pk = regmediosecc.sepk
        i = i + 1
        pkunico(i) = pk
        For j = 5 To numnind
            FileGet(numfichmediosecc, regmediosecc, j)
            pk = regmediosecc.sepk
            For z3 = 1 To i
                If pk = pkunico(z3) Then GoTo salto3
            Next z3
            i = i + 1
            pkunico(i) = pk
salto3:
        Next j
        '------------------------------------------------------
        'ESTO ES PARA ELIMINAR RETROCESOS Y REPETICIONES
        'ORDENA LOS PKs DE MENOTA MAYOR
        '-----------------------------------------------------*
        l = 0
        ' l counts adjacent pairs that go backwards. Any such pair makes mensaje ask the user
        ' whether to reorder.
        For j = 1 To i - 1
            If pkunico(j) > pkunico(j + 1) Then l = l + 1
        Next j


        If Not (l = 0) Then
            mensaje(frase39, "SN", frase0, respuesta)
        End If


        ' Only when respuesta equals 6 are the stations bubble-sorted ascending. The sort repeats
        ' passes until one makes no swap.
        If respuesta = 6 Then
            Do
                l = 0
                For j = 1 To i - 1
                    If pkunico(j) > pkunico(j + 1) Then
                        l = l + 1
                        pk = pkunico(j)
                        pkunico(j) = pkunico(j + 1)
                        pkunico(j + 1) = pk
                    End If
                Next j
            Loop Until l = 0
        End If
        ' Loads records 1 to numnind into parallel arrays whose index equals the record number.
        For j = 1 To numnind
            FileGet(numfichmediosecc, regmediosecc, j)
            pk = regmediosecc.sepk
            cota = regmediosecc.secota
            dista = regmediosecc.sedista
            seccionmues = regmediosecc.secodig
            numpun = regmediosecc.senumpun
            pkmuestra(j) = pk
            coticb(j) = cota
            distamuestra(j) = dista
            seccionmuestra(j) = seccionmues
            puntos(j) = numpun
        Next j

        k3 = 3

        ' Regroups the points in moment.mse from record 4. For each distinct station in pkunico
        ' order, it copies every matching record in its original order. Duplicates are kept, and
        ' the record count is unchanged.
        For j = 1 To i
            pkbus = pkunico(j)
            For j3 = 4 To numnind
                pk = pkmuestra(j3)
                cota = coticb(j3)
                dista = distamuestra(j3)
                seccionmues = seccionmuestra(j3)
                numpun = puntos(j3)
                If pk = pkbus Then
                    k3 = k3 + 1
                    regmediosecc.sepk = pk
                    regmediosecc.secota = cota
                    regmediosecc.sedista = dista
                    regmediosecc.secodig = seccionmues
                    regmediosecc.senumpun = numpun
                    FilePut(numfichmoment, regmediosecc, k3)
                End If
            Next j3
        Next j
        ' Copies the regrouped records, including records 1 to 3 of moment.mse, back over
        ' intermedio.mse. The arrays are then reused for the output list, indexed by z3.
        For j = 1 To k3
            FileGet(numfichmoment, regmediosecc, j)
            FilePut(numfichmediosecc, regmediosecc, j)
        Next j
        numnind = k3
        dato = -1


        j = 4
        pkbus = 0
        i = 1
        p = 4
        k3 = 3
        cotaseccion = 0
        z3 = 0
        FileGet(numfichmediosecc, regmediosecc, 4)
        pk = regmediosecc.sepk
        cota = regmediosecc.secota
        numpun = regmediosecc.senumpun
        dista = regmediosecc.sedista
        seccionmues = regmediosecc.secodig
        ' cotaseccion takes the elevation of the first record only when its offset is 0, and is
        ' reset to 0 at each new station.
        If dista = 0 Then
            cotaseccion = cota
        End If
        pkbus = pk
        ' Walks the grouped records. i counts the points of the current station, starting at
        ' record p. Each finished group is emitted as a header entry (station, elevation 9999,
        ' puntos = i, offset 0, empty name) followed by its points. Example: stations 10, 10, 20
        ' give header(10, count 2), point, point, header(20, count 1), point, so z3 = 5.
        Do
            j = j + 1
            If j > numnind Then Exit Do
            FileGet(numfichmediosecc, regmediosecc, j)
            pk = regmediosecc.sepk
            cota = regmediosecc.secota
            numpun = regmediosecc.senumpun
            dista = regmediosecc.sedista
            seccionmues = regmediosecc.secodig

            If pk = pkbus Then
                i = i + 1
                ' The last record closes the final group, emitting records p to numnind.
                If j = numnind Then
                    z3 = z3 + 1
                    pkmuestra(z3) = pkbus
                    coticb(z3) = 9999
                    puntos(z3) = i
                    distamuestra(z3) = 0
                    seccionmuestra(z3) = ""
                    For j3 = p To numnind
                        FileGet(numfichmediosecc, regmediosecc, j3)
                        pk = regmediosecc.sepk
                        cota = regmediosecc.secota
                        numpun = regmediosecc.senumpun
                        dista = regmediosecc.sedista
                        seccionmues = regmediosecc.secodig
                        z3 = z3 + 1
                        pkmuestra(z3) = pk
                        coticb(z3) = cota
                        puntos(z3) = numpun
                        distamuestra(z3) = dista
                        seccionmuestra(z3) = seccionmues
                    Next j3
                    Exit Do
                End If
            ElseIf Not pk = pkbus Then
                ' On a station change, records p to j-1 are emitted. j is then set to l-1, so the
                ' next pass rereads record l as the first point of the new station, which makes i
                ' equal 1 for it.
                pkmax = pk
                l = j
                z3 = z3 + 1
                pkmuestra(z3) = pkbus
                coticb(z3) = 9999
                puntos(z3) = i
                distamuestra(z3) = 0
                seccionmuestra(z3) = ""
                For j3 = p To j - 1
                    FileGet(numfichmediosecc, regmediosecc, j3)
                    pk = regmediosecc.sepk
                    cota = regmediosecc.secota
                    numpun = regmediosecc.senumpun
                    dista = regmediosecc.sedista
                    seccionmues = regmediosecc.secodig
                    z3 = z3 + 1
                    pkmuestra(z3) = pk
                    coticb(z3) = cota
                    puntos(z3) = numpun
                    distamuestra(z3) = dista
                    seccionmuestra(z3) = seccionmues
                Next j3
                j = l - 1
                p = l
                pkbus = pkmax
                i = 0
                cotaseccion = 0
            End If
        Loop
        ' Builds the index ranges of each group from the output list, using the nonzero puntos of
        ' headers as boundaries; the last range ends at z3. In the example above, the ranges are
        ' (1, 3) and (4, 5).
        j = 1
        l = 0
        If Not puntos(j) = 0 Then p = j
        Do
            If (j + 1 = z3) Then
                l = l + 1
                secnumpunt(0, l) = p
                secnumpunt(1, l) = j + 1
                Exit Do
            End If
            j = j + 1
            If Not puntos(j) = 0 Then
                l = l + 1
                secnumpunt(0, l) = p
                secnumpunt(1, l) = j - 1
                p = j
            End If
        Loop
        ' Sorts each group's points, not its header (p starts one past it), by increasing offset
        ' with a bubble sort. pkmax, incr, anchura, temp and seccionact serve only as swap
        ' temporaries, and GoTo 1 repeats until a pass makes no swap.
        For j = 1 To l
            p = secnumpunt(0, j) + 1
            i = secnumpunt(1, j)
1:
            k = 0
            For i3 = p To i - 1
                If distamuestra(i3) > distamuestra(i3 + 1) Then
                    pkmax = pkmuestra(i3)
                    incr = coticb(i3)
                    anchura = distamuestra(i3)
                    temp = puntos(i3)
                    seccionact = seccionmuestra(i3)
                    pkmuestra(i3) = pkmuestra(i3 + 1)
                    coticb(i3) = coticb(i3 + 1)
                    distamuestra(i3) = distamuestra(i3 + 1)
                    puntos(i3) = puntos(i3 + 1)
                    seccionmuestra(i3) = seccionmuestra(i3 + 1)
                    pkmuestra(i3 + 1) = pkmax
                    coticb(i3 + 1) = incr
                    distamuestra(i3 + 1) = anchura
                    puntos(i3 + 1) = temp
                    seccionmuestra(i3 + 1) = seccionact
                    k = 1
                End If
            Next i3
            If k = 1 Then GoTo 1
        Next j

        'esto guarda los resultados y los devuelve al archivo

        For j = 1 To z3
            regmediosecc.sepk = pkmuestra(j)
            regmediosecc.secota = coticb(j)
            regmediosecc.senumpun = puntos(j)
            regmediosecc.sedista = distamuestra(j)
            regmediosecc.secodig = seccionmuestra(j)
            ' The final layout from record 4 is each station header followed by its points across
            ' the section in offset order. numnind then marks the last record.
            FilePut(numfichmediosecc, regmediosecc, j + 3)
        Next j
        numnind = z3 + 3
        FileClose(numfichmoment)
        ' intermedio.mse stays open and is shared through numfichmedio; only moment.mse is closed
        ' here.
        numfichmedio = numfichmediosecc
        formconvereje.proceso.Text = frase18
        formrepregraf.proceso.Text = frase18
        ToolComboPK.Items.Clear()
        posimat = 0
        For j = 4 To numnind
            FileGet(numfichmediosecc, regmediosecc, j)
            pk = regmediosecc.sepk
            cotarasan = regmediosecc.secota
            numpun = regmediosecc.senumpun
            ' Only headers have a nonzero count, so the combo lists one entry per station. localpk
            ' keeps the header's record number, station, elevation (9999) and point count for each
            ' one.
            If numpun <> 0 Then
                ToolComboPK.Items.Add(pk)
                posimat = posimat + 1
                localpk(posimat, 0) = j
                localpk(posimat, 1) = pk
                localpk(posimat, 2) = cotarasan
                localpk(posimat, 3) = numpun
            End If
        Next j
        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "
        TrackBar1.Minimum = 0
        ' Gives TrackBar1 one position per station, 0 to posimat-1, matching the order of the
        ' localpk rows.
        TrackBar1.Maximum = posimat - 1

        ' Raises the ToolPrimerPerfil click, so the form moves on to the first profile once the
        ' data is ready.
        ToolPrimerPerfil.PerformClick()

    End Sub


End Class
