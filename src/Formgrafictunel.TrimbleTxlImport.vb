' Imports a Trimble TXL job into the tunnel form. After a first pass detects the file version, the
' text is read forward once: the vertical alignment goes into a random-access intermediate file,
' then each vertex gets a station interval and grade, then the template positioning list is read
' and the grade-line elevation is computed at each listed station, and finally template records
' are processed. Because the reader never rewinds, the file must hold the vertical alignment, then
' the template positioning, then the template records, in that order. calcula_cota_rasante needs
' the intermediate file still open and matalzalim already filled. procesa_verticeRXL appends into
' shared string fields that the caller clears first.
Option Explicit On
Option Infer On

Partial Public Class Formgrafictunel
    Inherits System.Windows.Forms.Form

#Region "variables usuario"


#End Region

#Region "rutinas"

    ''' <summary>
    ''' On each early failure, all three files are closed, the status labels are blanked, a message
    ''' is shown and rutina_salir is called.
    ''' </summary>
    Private Sub modelo_trimble_TXL()
        Dim regalzamedio1 As New regismedioalza
        Dim regalzamedio As New regismedioalza

        Dim regalzasecc As regismediosecctunel
        Dim reg1, reg2, reg3, reg4, reg5 As Double
        Dim j As Integer
        Dim texto1 As String
        Dim texto2 As String
        Dim texto3 As String
        Dim i As Integer

        Dim proceso As Boolean
        Dim proces2 As Boolean
        Dim control As Boolean
        Dim d1, d2, longitudes As Double
        Dim pkinittram, pkfintram As Double
        Dim pendisale As Double
        Dim pkini, pkfin As Double
        Dim longitud As Integer

        Dim longitud2 As Integer

        ' version stays 1 unless some line trims to exactly "<Surface>". The file is then closed
        ' and reopened so the main read starts again from the top.
        version = 1
        'Detecta la versión del archivo
        numfichasc = FreeFile()
        FileOpen(numfichasc, nomjobTOT, OpenMode.Input)

        While Not EOF(numfichasc)
            lineatxt = LineInput(numfichasc)
            If Trim(lineatxt) = "<Surface>" Then
                version = 2
            End If
        End While
        FileClose(numfichasc)

        numfichasc = FreeFile()
        FileOpen(numfichasc, nomjobTOT, OpenMode.Input)

        ' Both random files use the byte length of their record structure as the record length, so
        ' record numbers passed to FilePut and FileGet line up with that layout.
        longitud = Len(regalzamedio)
        numfichmedioalza = FreeFile()
        FileOpen(numfichmedioalza, direccionbase & "\intermediotunel.alm", OpenMode.Random, OpenAccess.ReadWrite, , longitud)
        longitud2 = Len(regalzasecc)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, direccionbase & "\intermedio.sem", OpenMode.Random, OpenAccess.ReadWrite, , longitud2)
        ' Vertices are stored from record 4 onward, and totmedioalza always holds the number of
        ' the last record written. With n vertices it ends at 3 + n.
        totmedioalza = 3

        nlistpk = 0
        proceso = False

        convereje.proceso.Text = frase8
        repregraf.proceso.Text = frase8

        While Not EOF(numfichasc)
            lineatxt = LineInput(numfichasc)
            ' Matching is by case-insensitive substring. "</VerticalAlignment>" does not contain
            ' "<VerticalAlignment>", so the closing tag cannot re-enter the loop.
            If InStr(1, lineatxt, "<VerticalAlignment>", CompareMethod.Text) Then
                control = True
            End If
            Do While control
                ' proceso turns True only after a line beyond the opening tag has been read. That
                ' is the only test used below to decide that no vertical alignment was found.
                proceso = True
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                Else
                    control = False
                    Exit Do
                End If
                If InStr(1, lineatxt, "<VerticalPoint>", CompareMethod.Text) Then
                    ' The parser routines append characters to these shared strings, so they must
                    ' be emptied before each vertex, or values from consecutive vertices would run
                    ' together.
                    pkstr = ""
                    cotastr = ""
                    longitudstr = ""
                    pkinitramstr = ""
                    cotainitramstr = ""
                    pkfintramstr = ""
                    cotafintramstr = ""
                    pendientrastr = ""
                    pendisalstr = ""
                    kvstr = ""
                    procesa_verticeRXL()
                    totmedioalza = totmedioalza + 1
                    ' A plain intersection point is stored with zero length and zero grades. A
                    ' zero alongi is what later code uses to tell points from parabolas.
                    regalzamedio.apk = Val(pkstr)
                    regalzamedio.acota = Val(cotastr)
                    regalzamedio.alongi = 0
                    regalzamedio.apenentra = 0
                    regalzamedio.apensale = 0
                    regalzamedio.apkinitram = 0
                    regalzamedio.apkfintram = 0
                    regalzamedio.columna1 = ""
                    regalzamedio.columna2 = ""
                    regalzamedio.columna3 = ""
                    regalzamedio.columna6 = ""
                    FilePut(numfichmedioalza, regalzamedio, totmedioalza)
                End If
                If InStr(1, lineatxt, "<VerticalParabola>", CompareMethod.Text) Then
                    pkstr = ""
                    cotastr = ""
                    longitudstr = ""
                    pkinitramstr = ""
                    cotainitramstr = ""
                    pkfintramstr = ""
                    cotafintramstr = ""
                    pendientrastr = ""
                    pendisalstr = ""
                    kvstr = ""
                    procesa_acuerdoRXL()
                    totmedioalza = totmedioalza + 1
                    regalzamedio.apk = Val(pkstr)
                    regalzamedio.acota = Val(cotastr)
                    regalzamedio.alongi = Val(longitudstr)
                    regalzamedio.apenentra = Val(pendientrastr)
                    regalzamedio.apensale = Val(pendisalstr)
                    regalzamedio.apkinitram = Val(pkinitramstr)
                    regalzamedio.apkfintram = Val(pkfintramstr)
                    regalzamedio.columna1 = ""
                    regalzamedio.columna2 = ""
                    regalzamedio.columna3 = ""
                    regalzamedio.columna6 = ""
                    FilePut(numfichmedioalza, regalzamedio, totmedioalza)
                End If
                If InStr(1, lineatxt, "</VerticalAlignment>", CompareMethod.Text) Then
                    control = False
                    ' On the closing tag the last vertex is read back. If it is a plain point, its
                    ' interval collapses to its own station. Exit While leaves the reader just
                    ' past the alignment, ready for the template scan.
                    FileGet(numfichmedioalza, regalzamedio1, totmedioalza)
                    regalzamedio = regalzamedio1
                    pk = regalzamedio.apk
                    reg1 = regalzamedio.alongi
                    If reg1 = 0 Then
                        regalzamedio.apkinitram = pk
                        regalzamedio.apkfintram = pk
                        FilePut(numfichmedioalza, regalzamedio, totmedioalza)
                    End If
                    Exit While
                End If
            Loop
        End While

        If proceso = False Then
            FileClose(numfichasc)
            FileClose(numfichmedioalza)
            FileClose(numfichmedio)
            convereje.proceso.Text = " "
            repregraf.proceso.Text = " "

            MsgBox(frase9, MsgBoxStyle.Information, frase0)
            rutina_salir()
        Else


            ' Gives each vertex except the last the station interval it governs, using its
            ' neighbours. A parabola covers pk − L/2 to pk + L/2. A plain point runs from the end
            ' of the previous curve (or its own pk) to the start of the next curve (or the next
            ' pk). Example: a point at 1000, between a curve at 800 with L = 100 and a curve at
            ' 1300 with L = 200, gets 850 to 1200.
            For i = 4 To totmedioalza - 1
                If i > 4 Then

                    FileGet(numfichmedioalza, regalzamedio1, i - 1)
                    regalzamedio = regalzamedio1
                    reg3 = regalzamedio.apk
                    reg1 = regalzamedio.alongi
                    reg4 = regalzamedio.apkfintram

                End If
                FileGet(numfichmedioalza, regalzamedio1, i + 1)
                regalzamedio = regalzamedio1
                reg5 = regalzamedio.apk
                reg2 = regalzamedio.alongi
                d2 = regalzamedio.acota

                FileGet(numfichmedioalza, regalzamedio1, i - 1)
                regalzamedio = regalzamedio1
                reg3 = regalzamedio.apk
                reg1 = regalzamedio.alongi
                FileGet(numfichmedioalza, regalzamedio, i)
                pk = regalzamedio.apk
                d1 = regalzamedio.acota
                longitudes = regalzamedio.alongi
                ' The first vertex has no predecessor, so its interval starts at its own station.
                If i = 4 Then
                    pkfintram = pk
                    If reg2 = 0 Then
                        pkinittram = reg5
                    End If
                    If reg2 <> 0 Then
                        pkinittram = reg5 - reg2 / 2
                    End If
                End If

                If i <> 4 Then
                    If longitudes = 0 Then
                        If reg1 = 0 Then
                            pkfintram = pk
                        End If
                        If reg1 <> 0 Then
                            pkfintram = reg3 + reg1 / 2
                        End If
                        If reg2 = 0 Then
                            pkinittram = reg5
                        End If
                        If reg2 <> 0 Then
                            pkinittram = reg5 - reg2 / 2
                        End If
                    End If
                    If longitudes <> 0 Then
                        pkfintram = pk - longitudes / 2
                        pkinittram = pk + longitudes / 2
                    End If
                End If


                FileGet(numfichmedioalza, regalzamedio, i)
                If longitudes = 0 Then
                    ' For a plain point, the outgoing grade in percent is the elevation change to
                    ' the next vertex over the station distance. For example, 100 to 102 between
                    ' stations 1000 and 1200 gives 1. Parabolas keep the grades read from the
                    ' file.
                    pendisale = (d2 - d1) * 100 / (reg5 - pk)
                    regalzamedio.apensale = pendisale
                End If
                ' Here pkfintram holds the interval start and pkinittram the interval end, so they
                ' go into apkinitram and apkfintram in that order.
                regalzamedio.apkinitram = pkfintram
                regalzamedio.apkfintram = pkinittram
                FilePut(numfichmedioalza, regalzamedio, i)
            Next
            ' The last vertex's interval runs from the start value left by the final loop pass up
            ' to its own station.
            FileGet(numfichmedioalza, regalzamedio, totmedioalza)
            regalzamedio.apkinitram = pkinittram
            regalzamedio.apkfintram = regalzamedio.apk
            FilePut(numfichmedioalza, regalzamedio, totmedioalza)


            convereje.proceso.Text = frase10
            repregraf.proceso.Text = frase10

            'busca plantilla
            proceso = False

            While Not EOF(numfichasc)
                lineatxt = LineInput(numfichasc)
                ' The tag is matched without its closing ">", so it is found even when attributes
                ' follow the name.
                If InStr(1, lineatxt, "<TemplatePositioning", CompareMethod.Text) Then
                    proces2 = True
                End If
                Do While proces2
                    proceso = True
                    If Not EOF(numfichasc) Then
                        lineatxt = LineInput(numfichasc)
                    Else
                        proces2 = False
                        Exit Do
                    End If
                    If InStr(1, lineatxt, "<ApplyTemplate>", CompareMethod.Text) Then
                        texto1 = ""
                        texto2 = ""
                        texto3 = ""
                        ' Version 1 entries carry only two fields, so the fixed text "[---]" is
                        ' stored as the third.
                        If version = 1 Then
                            procesa_listpkseccion(texto1, texto2)
                            texto3 = "[---]"
                        End If

                        If version = 2 Then
                            procesa_listpkseccion_ver2(texto1, texto2, texto3)
                        End If
                        ' Lists are 1-based. matlistpk column 1 gets the station, and column 2 is
                        ' filled later with the elevation. matlistplantilla holds the two trimmed
                        ' names for that station.
                        nlistpk = nlistpk + 1
                        matlistpk(nlistpk, 1) = Val(texto1)
                        matlistplantilla(nlistpk, 1) = Trim(texto2)
                        matlistplantilla(nlistpk, 2) = Trim(texto3)

                    End If
                    If InStr(1, lineatxt, "</TemplatePositioning>", CompareMethod.Text) Then
                        proces2 = False
                        Exit While
                    End If
                Loop
            End While

            If proceso = False Then
                FileClose(numfichasc)
                FileClose(numfichmedioalza)
                FileClose(numfichmedio)
                convereje.proceso.Text = " "
                repregraf.proceso.Text = " "

                MsgBox(frase11, MsgBoxStyle.Information, frase0)

                rutina_salir()
                Exit Sub
            End If

            convereje.proceso.Text = frase12
            repregraf.proceso.Text = frase12
            ' The interval bounds are copied into matalzalim, which calcula_cota_rasante scans.
            ' This copy, and the alza file staying open, must both be in place before the
            ' elevation loop; the file is closed only after it.
            For i = 4 To totmedioalza
                'traslado matalzalim
                FileGet(numfichmedioalza, regalzamedio, i)
                pkini = regalzamedio.apkinitram
                pkfin = regalzamedio.apkfintram
                matalzalim(i, 0) = pkini
                matalzalim(i, 1) = pkfin
            Next
            For j = 1 To nlistpk
                pkbus = matlistpk(j, 1)
                calcula_cota_rasante()
                matlistpk(j, 2) = cotaseccion
            Next
            FileClose(numfichmedioalza)


            convereje.proceso.Text = frase13
            repregraf.proceso.Text = frase13

            proces2 = False
            cuenta = 3
            While Not EOF(numfichasc)
                lineatxt = LineInput(numfichasc)
                ' Each line holding <TemplateRecord> hands the reader to the version-specific
                ' routine. Continue While then resumes the outer scan with the next line.
                If InStr(1, lineatxt, "<TemplateRecord>", CompareMethod.Text) Then
                    proces2 = True
                Else
                    proces2 = False
                End If
                Do While proces2
                    If Not EOF(numfichasc) Then
                        If version = 1 Then
                            procesa_plantilla()
                        End If
                        If version = 2 Then
                            procesa_plantilla_ver2()
                        End If
                        Continue While
                    Else
                        proces2 = False
                        Exit Do
                    End If
                Loop
            End While

            FileClose(numfichasc)
            convereje.proceso.Text = frase7
            repregraf.proceso.Text = frase7
            ToolComboPK.Items.Clear()

            posimat = 0
            ' The combo gets one entry per listed station, in list order. The trackbar range 0 to
            ' nlistpk − 1 maps each slider position onto a list entry before the first profile is
            ' shown.
            For j = 1 To nlistpk
                pk = matlistpk(j, 1)
                ToolComboPK.Items.Add(pk)
            Next
            convereje.proceso.Text = " "
            repregraf.proceso.Text = " "

            TrackBar1.Minimum = 0
            TrackBar1.Maximum = nlistpk - 1
            ToolPrimerPerfil.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Computes the grade-line elevation at station pkbus into cotaseccion, from the intermediate
    ''' vertex records and the matalzalim intervals. It gives 9999 when no vertex is stored or pkbus
    ''' lies outside the first-to-last vertex stations.
    ''' </summary>
    Private Sub calcula_cota_rasante()
        Dim pk0 As Double
        Dim i As Integer
        Dim rasante0, d1, pcentrada, pcsalida As Double
        Dim B As Double
        Dim longitud As Double
        Dim D0 As Boolean
        Dim control As Boolean
        Dim pkini As Double
        Dim pkfin As Double
        Dim d2, dx, v2 As Double
        Dim pk2 As Double
        Dim pendiente As Double
        Dim sd, sy, snol, dparabola As Double
        Dim regalzamedio1 As New regismedioalza

        Dim regalzamedio As New regismedioalza
        D0 = True
        control = False
        If totmedioalza > 3 Then
            FileGet(numfichmedioalza, regalzamedio1, 4)
            regalzamedio = regalzamedio1
            pk0 = regalzamedio.apk
        End If
        If totmedioalza > 3 Then
            FileGet(numfichmedioalza, regalzamedio1, totmedioalza)
            regalzamedio = regalzamedio1
            pk2 = regalzamedio.apk
        End If
        If totmedioalza <= 3 Then
            cotaseccion = 9999
        Else
            If pkbus < pk0 Or pkbus > pk2 Then
                control = True
                If D0 Then
                    cotaseccion = 9999
                Else
                    cotaseccion = 8888
                End If
            End If

            ' The first record whose stored interval contains pkbus is used. Its data is reread
            ' from the file, because matalzalim only holds the bounds.
            For i = 4 To totmedioalza
                pkini = matalzalim(i, 0)
                pkfin = matalzalim(i, 1)
                If pkini <= pkbus And pkbus <= pkfin Then
                    FileGet(numfichmedioalza, regalzamedio1, i)
                    regalzamedio = regalzamedio1
                    dx = regalzamedio.apk
                    rasante0 = regalzamedio.acota
                    longitud = regalzamedio.alongi
                    pcentrada = regalzamedio.apenentra
                    pcsalida = regalzamedio.apensale
                    pkini = regalzamedio.apkinitram
                    pkfin = regalzamedio.apkfintram

                    If longitud = 0 Then
                        B = 0
                    Else
                        ' B only separates curves from points here. Its value feeds no later
                        ' formula.
                        B = longitud / (pcsalida - pcentrada)
                    End If

                    If pkini <= pkbus And pkbus <= pkfin Then

                        ' An interval that has shrunk to a single station returns the vertex
                        ' elevation unchanged.
                        If pkini = pkbus And pkfin = pkbus Then
                            cotaseccion = rasante0
                            Exit Sub
                        End If


                        If B = 0 And pkbus >= pkini And pkbus <= pkfin Then
                            ' For a point, the elevation grows linearly from the vertex with the
                            ' outgoing grade. Example: a vertex at 1000 with elevation 100 and
                            ' grade 1%, evaluated at pkbus 1100, gives 100 + 100 × 0.01 = 101.
                            cotaseccion = rasante0 + (pkbus - dx) * (pcsalida / 100)
                            Exit Sub
                        End If

                        If B <> 0 Then


                            ' For a parabola, elevation = start elevation + entry grade × xp +
                            ' xp²/(2K), where K = L / ((exit − entry)/100) and xp is the distance
                            ' from the curve start. Example: PIV 1000 at 100, L = 200, grades 2%
                            ' and −2%, pkbus 1000. Then K = −5000, xp = 100, sy = 2, sd = −1 and
                            ' snol = 98, giving 99.
                            xp = pkbus - pkini
                            sy = xp * (pcentrada / 100)
                            dparabola = longitud / ((pcsalida - pcentrada) / 100)
                            sd = (xp * xp) / (2 * dparabola)
                            ' v2 is never assigned in this routine, so it keeps its default of
                            ' zero. snol is then the curve-start elevation: PIV elevation minus
                            ' the entry grade times half the length.
                            snol = rasante0 - (pcentrada / 100) * (longitud / 2) + v2 * (longitud / 2)
                            cotaseccion = snol + sy + sd
                            Exit Sub
                        End If
                    End If
                    Exit For
                End If
            Next i

            ' This is reached only after Exit For. When a next vertex exists and pkbus falls
            ' between this record's end and that vertex's start, the elevation is interpolated
            ' linearly between the two vertex elevations.
            If i < totmedioalza Then

                FileGet(numfichmedioalza, regalzamedio1, i + 1)
                regalzamedio = regalzamedio1
                d2 = regalzamedio.apk
                d1 = regalzamedio.acota
                pkini = regalzamedio.apkinitram

                If pkfin <= pkbus And pkbus <= pkini Then
                    pendiente = (d1 - rasante0) / (d2 - dx)
                    cotaseccion = rasante0 + pendiente * (pkbus - dx)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Parses one vertical point block. It fills pkstr and cotastr from the Station and Elevation
    ''' tags that follow an IntersectionPoint tag, and stops at the block's closing tag or at end of
    ''' file.
    ''' </summary>
    Private Sub procesa_verticeRXL()
        Dim posicion As Integer
        ' The first line after the opening tag is discarded unconditionally before scanning
        ' begins.
        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
        Do
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then
                    Continue Do
                End If
            Else
                Exit Do
            End If
            ' Station and Elevation are expected on the two lines right after IntersectionPoint.
            ' Each value is taken from just past its tag, adding 9 and 11 characters, up to the
            ' next "<" or the end of the line.
            posicion = InStr(1, lineatxt, "<IntersectionPoint>", CompareMethod.Text)
            If posicion <> 0 Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicion = InStr(1, lineatxt, "<Station>", CompareMethod.Text)
                posicion = posicion + 9
                While posicion <= Len(lineatxt) AndAlso Mid(lineatxt, posicion, 1) <> "<"
                    pkstr &= Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                posicion = InStr(1, lineatxt, "<Elevation>", CompareMethod.Text)
                posicion = posicion + 11
                While posicion <= Len(lineatxt) AndAlso Mid(lineatxt, posicion, 1) <> "<"
                    cotastr &= Mid(lineatxt, posicion, 1)
                    posicion = posicion + 1
                End While
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            ' On return, the caller's lineatxt holds this closing line, which matches none of the
            ' caller's other tag tests.
            posicion = InStr(1, lineatxt, "</VerticalPoint", CompareMethod.Text)
            If posicion <> 0 Then
                Exit Do
            End If
        Loop
    End Sub

#End Region

End Class
