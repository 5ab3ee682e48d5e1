' Converts up to three text exports of a road design (plan alignment, vertical profile and cross
' sections) into fixed-length random files intermedio.mpl, .maz and .mse, each paired with a
' padded text listing intermedio2.*, all in direccionbase. Each block runs only when its check box
' is ticked and its path is not blank. Each block tokenises lines on spaces, commas and control
' characters, passes the fields through rutpunto, writes record 1 with 9 in its station field and
' stores data from record 4 on. The plan block derives element lengths and spiral parameters from
' neighbouring records, and the profile block merges curve start and end pairs into vertices and
' gives each vertex a station range. The section block then reopens intermedio.maz, using
' totmedioalza from the profile block, to give each station an elevation, so the profile must be
' converted first.
Option Strict Off
Option Explicit On
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Blocks run in a fixed order: plan, profile, section. A block that ends with one data record
    ''' or none (it &lt;= 4) shows frase29, sets finalizar and leaves the whole method, so the later
    ''' blocks do not run.
    ''' </summary>
    Private Sub entra_mxroad()
        Dim depk1, depk2, longie, d1, d2, d5, d6, cota1, cota2, pk0, distarec As Double
        Dim distcota As String
        Dim pk3, pk4 As Double
        Dim coma, xxm, aso, az_log2, cota00, radiotxt, paramtxt As String
        Dim ii, a1, a3, lpr As Integer
        Dim carac, numaux, textpost As String
        Dim j1, j2, jj1, jj2 As Integer
        Dim rep3, prog, variac, rep0 As Double
        Dim rep, cota0, cota3, cota4, cota5, cota6, xx0, xx, yy As Double
        Dim tippe, snuevo As Double
        Dim fila, columna As String
        Dim snuevo1, af As Double
        Dim it, pkpl0 As Integer
        Dim minilong As Double
        Dim int1 As Double
        Dim dw1, dw2, ii1 As Double
        Dim dText As String
        Dim Rec0 As regismedioplanta
        Dim numfic As Integer
        Dim linea1() As String
        Dim linea As String
        Dim L As Integer
        Dim xi, xf As Double
        'procesar tipo clotoide
        Dim AZ_log1, longiTan, rx, ry, rz, jdja As Double
        Dim AZ_log11, rx_prev As Double
        Dim abund, coordx As String
        Dim PRECOTAPK As Double
        Dim coordy, distancia As String
        Dim PKTERR, pkcorre As String
        Dim PKINITRAMO, pktramo As Double
        Dim varicota, varioaux, varioaux3, varioaux4 As Double
        Dim totaljey As Double
        Dim dist_en As Double
        Dim aso1, jdevj As Integer
        Dim numfic2 As Integer
        Dim point(20) As String
        Dim diamet_aux As Double
        Dim diam As Double
        Dim sw_ramp, l1 As Boolean
        Dim varoent3, varoent4, vve4 As Double
        Dim pk_aux As Double
        Dim azi111 As Double
        Dim compv4, compv3, vvann02 As Double
        Dim v2, y1, y2, VCA, CL, CP As Double
        ' Set before the plan block, so the profile and section blocks run with it even when
        ' that block is skipped.
        On Error GoTo L5
        If Checkplanta.Checked = True And Not Trim(nomplantatot) = "" Then
            ReDim linea1(11)
            'FICHERO DE DEVIACION
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomplantatot, OpenMode.Input)
            Rec0 = New regismedioplanta
            ' The record length is the size of one regismedioplanta, so FilePut and FileGet
            ' address whole records by number.
            L = Len(Rec0)
            'fichero binario medioplanta
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random,
            OpenAccess.ReadWrite, OpenShare.Default, L)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mpl", OpenMode.Output)
            ' Only record 1 gets this marker. Records 2 and 3 are never written, and data starts
            ' at record 4 because it starts at 3 and is raised before each FilePut.
            Rec0.ppk = 9
            FilePut(numfichmedio, Rec0, 1)
            it = 3
            jj2 = 0
            fila = ""
            proceso.Text = frase8
            proceso.BackColor = colorfase1
            Do
55:             For jj1 = 1 To 11
                    linea1(jj1) = ""
                Next
                textpost = LineInput(numfichasc)
                ' A line whose first five characters read as 0, such as a header or a blank line,
                ' is skipped. 999 ends the read. Continue Do goes to the Loop Until test, so
                ' reaching EOF still stops the loop.
                If Val(Mid(textpost, 1, 5)) = 0 Then Continue Do
                If Val(Mid(textpost, 1, 5)) = 999 Then Exit Do
                jj2 = jj2 + 1
                a1 = Len(textpost)
                If a1 = 0 Then Exit Do
                ii = 1
                lpr = 0
                carac = ""
                ' Tokeniser: the outer part steps over separators (space, comma, any code below
                ' 33), and the inner part adds characters to carac and stores the growing token in
                ' linea1(lpr). At the next separator carac is reset and control jumps back to
                ' 1024. Example: "12, 100.5  PT" gives linea1(1)="12", (2)="100.5", (3)="PT".
                Do While ii <= a1
1024:               numaux = Mid(textpost, ii, 1)
                    minilong = Asc(numaux)
                    If numaux = " " Or numaux = "," Or minilong < 33 Then
                        ii = ii + 1
                        If ii > a1 Then Exit Do
                        GoTo 1024
                    End If
                    lpr = lpr + 1
                    Do While ii <= a1
                        numaux = Mid(textpost, ii, 1)
                        minilong = Asc(numaux)
                        If numaux = " " Or numaux = "," Or minilong < 33 Then
                            carac = ""
                            GoTo 1024
                        End If
                        carac = carac + numaux
                        linea1(lpr) = carac
                        ii = ii + 1
                        If ii > a1 Then Exit Do
                    Loop
                    Exit Do
                Loop
                'RECONOCIMIENTO DE LOS PUNTOS DECIMALES
34:             xx0 = 0
                cota4 = 0
                cota5 = 0
                xx = 0
                yy = 0
                snuevo1 = 0
                dText = ""
                longie = 0
                rutpunto(linea1(1))
                rutpunto(linea1(2))
                rutpunto(linea1(3))
                rutpunto(linea1(4))
                rutpunto(linea1(5))
                rutpunto(linea1(6))
                rutpunto(linea1(7))
                rutpunto(linea1(8))
                rutpunto(linea1(9))
                rutpunto(linea1(10))
                rutpunto(linea1(11))
                'Asignar variables con los datos de las lineas
                pkpl0 = Val(linea1(1))
                cota4 = Val(linea1(2))
                cota5 = Val(linea1(3))
                cota6 = Val(linea1(4))
                xx0 = Val(linea1(5))
                xx = Val(linea1(6))
                yy = Val(linea1(7))
                snuevo = Val(linea1(8))
                ii1 = Val(linea1(9))
                dText = linea1(10)
                af = Val(linea1(11))

                'Comprobaciones para saber si asignar pk=0, cota=0 porcen=0
                If cota4 = 0 And cota5 = 0 And cota6 = 0 And
                xx0 = 0 And xx = 0 Then jj2 = jj2 - 1 : Continue Do

                ' The element type comes from the prefix of field 10: PBT, ST or PT gives 1; PBC,
                ' SC, PC, PRC or PCC gives 2; TS, CS or SS gives 3. Any other code stays 0. The
                ' tests run in this order, so a later match replaces an earlier one.
                tippe = 0
                If Mid(dText, 1, 3) = "PBT" Or Mid(dText, 1, 2) = "ST" Or Mid(dText, 1, 2) = "PT" Then tippe = 1
                If Mid(dText, 1, 3) = "PBC" Or Mid(dText, 1, 2) = "SC" Or Mid(dText, 1, 2) = "PC" Or Mid(dText, 1, 3) = "PRC" Or Mid(dText, 1, 3) = "PCC" Then tippe = 2
                If Mid(dText, 1, 2) = "TS" Or Mid(dText, 1, 2) = "CS" Or Mid(dText, 1, 2) = "SS" Then tippe = 3

                it = it + 1
                Rec0.ppk = xx0
                Rec0.pxx = cota4
                Rec0.pyy = cota5
                Rec0.paz = xx
                Rec0.pradio = yy
                ' snuevo1 was cleared above, so every record is stored with parameter 0. The
                ' correction pass below fills it in for spirals.
                Rec0.pparam = snuevo1  'Parametro clotoide
                Rec0.ptipo = tippe   '0 sin tipo, 1 recta, 2 circulo, 3 clotoide
                FilePut(numfichmedio, Rec0, it)
            Loop Until EOF(numfichasc)
            '.VALORES DE LONGITUDES......................
66:         If it > 3 Then
                progreso1.Minimum = 4
                progreso1.Maximum = it
                progreso1.Value = 4
            End If
            proceso.Text = frase10
            proceso.BackColor = colorfase1
            ' Length pass: each record's plongi is the next record's station minus its own.
            ' Stations 100 and 150.5 give 50.5. The last record has no successor and gets 0.
            For j2 = 4 To it
                progreso1.Value = j2
                FileGet(numfichmedio, Rec0, j2)
                depk1 = Rec0.ppk
                cota1 = Rec0.pxx
                cota2 = Rec0.pyy
                distarec = Rec0.paz
                snuevo = Rec0.pradio
                snuevo1 = Rec0.pparam
                tippe = Rec0.ptipo
                If j2 <> it Then
                    FileGet(numfichmedio, Rec0, j2 + 1)
                    depk2 = Rec0.ppk
                    longie = depk2 - depk1
                End If
                If j2 = it Then longie = 0
                FileGet(numfichmedio, Rec0, j2)
                Rec0.plongi = longie
                FilePut(numfichmedio, Rec0, j2)
            Next
            If it > 3 Then
                progreso1.Minimum = 4
                progreso1.Maximum = it
                progreso1.Value = 4
            End If
            'CORRECCION DE PARAMETROS
            For j2 = 5 To it - 1
                progreso1.Value = j2
                FileGet(numfichmedio, Rec0, j2 - 1)
                d1 = Rec0.pradio
                jj1 = Rec0.ptipo
                FileGet(numfichmedio, Rec0, j2 + 1)
                d2 = Rec0.pradio
                jdja = Rec0.ptipo
                FileGet(numfichmedio, Rec0, j2)
                snuevo = Rec0.pradio
                snuevo1 = Rec0.pparam
                tippe = Rec0.ptipo
                longiTan = Rec0.plongi
                ' Line, spiral, circle: A = sqrt(|R*L|) with the following circle's radius, which
                ' the spiral also takes. R 400 and L 100 give A = 200.
                If jj1 = 1 And tippe = 3 And jdja = 2 Then
                    AZ_log1 = d2 * longiTan
                    If AZ_log1 < 0 Then AZ_log1 = AZ_log1 * (-1)
                    snuevo1 = Math.Sqrt(AZ_log1)
                    Rec0.pradio = d2
                End If
                ' Circle, spiral, line: the same formula using the preceding circle's radius.
                If jj1 = 2 And tippe = 3 And jdja = 1 Then
                    AZ_log1 = d1 * longiTan
                    If AZ_log1 < 0 Then AZ_log1 = AZ_log1 * (-1)
                    snuevo1 = Math.Sqrt(AZ_log1)
                    Rec0.pradio = d1
                End If
                ' Circle, spiral, circle: the spiral takes whichever radius is smaller in
                ' magnitude.
                If jj1 = 2 And tippe = 3 And jdja = 2 Then
                    'VAMOS A VER SI HAY QUE TOMA UN VALOR DEL RADIO AL ENTRAR Y SALIR EN LA RECTA DE VUELTA
                    If Math.Abs(d1) < Math.Abs(d2) Then
                        snuevo = d1
                    Else
                        snuevo = d2
                    End If
                    Rec0.pradio = snuevo

                    ' Same-sign radii: rz = L*ry/(rx-ry) and A = sqrt(rz*rx), where rx is the
                    ' larger magnitude. d1 200, d2 500 and L 60 give rz = 60*200/300 = 40 and A =
                    ' sqrt(20000) ≈ 141.42. With equal radii neither test passes, and the
                    ' parameter stays as read.
                    If (d1 < 0 And d2 < 0) Or (d1 > 0 And d2 > 0) Then
                        If Math.Abs(snuevo) < Math.Abs(d2) Then
                            rx = Math.Abs(d2)
                            ry = Math.Abs(snuevo)
                            rz = ((longiTan * ry) / (rx - ry))
                            snuevo1 = Math.Sqrt(rz * rx)
                        End If
                        If Math.Abs(snuevo) < Math.Abs(d1) Then
                            rx = Math.Abs(d1)
                            ry = Math.Abs(snuevo)
                            rz = ((longiTan * ry) / (rx - ry))
                            snuevo1 = Math.Sqrt(rz * rx)
                        End If
                    End If
                    ' Opposite-sign radii use A = sqrt(|L*R|) with the smaller radius.
                    If (d1 < 0 And d2 > 0) Or (d1 > 0 And d2 < 0) Then
                        AZ_log1 = longiTan * snuevo
                        If AZ_log1 < 0 Then AZ_log1 = AZ_log1 * (-1)
                        snuevo1 = Math.Sqrt(AZ_log1)

                    End If
                End If
                ' A spiral between a circle and another spiral takes the circle's radius before
                ' it. The spiral-spiral-circle case below takes the radius after it.
                If jj1 = 2 And tippe = 3 And jdja = 3 Then
                    AZ_log1 = d1 * longiTan
                    If AZ_log1 < 0 Then AZ_log1 = AZ_log1 * (-1)
                    snuevo1 = Math.Sqrt(AZ_log1)
                    Rec0.pradio = d1
                End If
                If jj1 = 3 And tippe = 3 And jdja = 2 Then
                    AZ_log1 = d2 * longiTan
                    If AZ_log1 < 0 Then AZ_log1 = AZ_log1 * (-1)
                    snuevo1 = Math.Sqrt(AZ_log1)
                    Rec0.pradio = d2
                End If
                Rec0.pparam = snuevo1
                FilePut(numfichmedio, Rec0, j2)
            Next
            ' it <= 4 means one data record or none.
            If it <= 4 Then mensaje(frase29 & nomplanta.Text, "A", frase0, respuesta) : finalizar = True : FileClose(numfichasc, numfichasc2, numfichmedio) : Exit Sub
            If Not it <= 4 Then
                verplanta2.Enabled = True
                graficplan2.Enabled = True
                If it > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = it
                    progreso1.Value = 4
                End If
                linea = frase11
                PrintLine(numfichasc2, linea)
                proceso.Text = frase12
                proceso.BackColor = colorfase1
                ' Listing pass: for each element it writes type, station, X, Y, azimuth, length,
                ' radius and parameter.
                For j2 = 4 To it
                    progreso1.Value = j2
                    FileGet(numfichmedio, Rec0, j2)
                    cota0 = Rec0.ppk
                    cota3 = Rec0.pxx
                    cota4 = Rec0.pyy
                    distarec = Rec0.paz
                    snuevo = Rec0.pradio
                    snuevo1 = Rec0.pparam
                    longie = Rec0.plongi
                    tippe = Rec0.ptipo
                    If Not j2 = it Then
                        ' A zero length on a record before the last is worked out again from the
                        ' next station.
                        If longie = 0 Then
                            FileGet(numfichmedio, Rec0, j2 + 1)
                            pk0 = Rec0.ppk
                            longie = pk0 - cota0
                        End If
                    End If
                    'IMPRIME
                    If j2 = it Then
                        longie = 0
                        tippe = 0
                        snuevo = 0
                        snuevo1 = 0
                    End If
ptoimr:             'IMPRIMIMOS EN ASCI
                    'TIPO, PK, X, Y, AZIMUT, LONGITUD, RADIO, PARAMETRO
                    coma = Format(cota0, "0.000000") : rutpunto(coma)
                    xxm = Format(cota3, "0.000000") : rutpunto(xxm)
                    aso = Format(cota4, "0.000000") : rutpunto(aso)
                    az_log2 = Format(distarec, "0.0000000000") : rutpunto(az_log2)
                    radiotxt = Format(snuevo, "0.00000") : rutpunto(radiotxt)
                    paramtxt = Format(snuevo1, "0.000000") : rutpunto(paramtxt)
                    cota00 = Format(longie, "0.000000") : rutpunto(cota00)
                    If tippe = 0 Then fila = "   "
                    If tippe = 1 Then fila = "rec"
                    If tippe = 2 Then fila = "cir"
                    If tippe = 3 Then fila = "clo"
                    If j2 = it Then fila = "p.f"
                    ' Each field is padded on the left to a fixed width (12, 14, 14, 14, 11, 12,
                    ' 12) so the columns line up.
                    Do While Len(coma) < 12
                        coma = " " & coma
                    Loop
                    Do While Len(xxm) < 14
                        xxm = " " & xxm
                    Loop
                    Do While Len(aso) < 14
                        aso = " " & aso
                    Loop
                    Do While Len(az_log2) < 14
                        az_log2 = " " & az_log2
                    Loop
                    Do While Len(radiotxt) < 11
                        radiotxt = " " & radiotxt
                    Loop
                    Do While Len(paramtxt) < 12
                        paramtxt = " " & paramtxt
                    Loop
                    Do While Len(cota00) < 12
                        cota00 = " " & cota00
                    Loop
                    ' Before the first element, a "p.i" line repeats its station, X, Y and azimuth
                    ' with zero length, radius and parameter.
                    If j2 = 4 Then
                        textpost = "p.i " & coma & " " & xxm & " " & aso & " " & az_log2 & "     0.000000     0.00000     0.000000"
                        PrintLine(numfichasc2, textpost)
                    End If
                    textpost = fila & " " & coma & " " & xxm & " " & aso & " " & az_log2 & " " & cota00 & " " & radiotxt & " " & paramtxt
                    PrintLine(numfichasc2, textpost)
                Next
            End If
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
        End If
        proceso.Text = ""
        proceso.BackColor = colorfase0
        '......................estudio medioalzado.....................
        'FICHERO DE DEVIACION MEDIA ALZADO
        ReDim linea1(20)
        If Checkalzado.Checked = True And Not Trim(nomalzadotot) = "" Then
            Dim Z0 As regismedioalza
            Z0 = New regismedioalza
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomalzadotot, OpenMode.Input)
            L = Len(Z0)
            'fichero binario medioalzada
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.maz", OpenMode.Random,
            OpenAccess.ReadWrite, OpenShare.Default, L)
            'CREA UN FICHERO ASCII PARA LEER
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.maz", OpenMode.Output)
            Z0.apk = 9
            FilePut(numfichmedio, Z0, 1)
            it = 3
            jj2 = 0
            proceso.Text = frase13
            proceso.BackColor = colorfase1
            Do
3055:           For jj1 = 1 To 20
                    linea1(jj1) = ""
                Next
                textpost = Trim(LineInput(numfichasc))
                jj2 = jj2 + 1
                a1 = Len(textpost)
                ' Filters in order: blank lines, lines shorter than 96 characters and lines not
                ' starting with a digit (codes 48 to 57) are skipped. A 999 in the first five
                ' characters ends the read.
                If Trim(textpost) = "" Or Len(textpost) = 0 Then Continue Do
                If Len(textpost) < 96 Then Continue Do
                If Asc(Mid(Trim(textpost), 1, 1)) < 48 Or
                Asc(Mid(Trim(textpost), 1, 1)) > 57 Then Continue Do
                If Val(Mid(textpost, 1, 5)) = 999 Then Exit Do
                ii = 1
                lpr = 0
                carac = ""
                Do While ii <= a1
3024:               numaux = Mid(textpost, ii, 1)
                    minilong = Asc(numaux)
                    If numaux = " " Or numaux = "," Or minilong < 33 Then
                        ii = ii + 1
                        If ii > a1 Then Exit Do
                        GoTo 3024
                    End If
                    lpr = lpr + 1
                    Do While ii <= a1
                        numaux = Mid(textpost, ii, 1)
                        minilong = Asc(numaux)
                        If numaux = " " Or numaux = "," Or minilong < 33 Then
                            carac = ""
                            GoTo 3024
                        End If
                        carac = carac + numaux
                        linea1(lpr) = carac
                        ii = ii + 1
                        If ii > a1 Then Exit Do
                    Loop
                    Exit Do
                Loop
                ' Asignar variables con los datos de las lineas
                pk3 = 0
                cota3 = 0
                rep = 0
                compv3 = 0
                compv4 = 0
                AZ_log11 = 0
                rx_prev = 0
                'RECONOCIMIENTO DE LOS PUNTOS DECIMALES
                For jj1 = 1 To 10
                    rutpunto(linea1(jj1))
                Next
                'CONTAMOS LOS PUNTOS DEL FICHERO y asiganos valores
                it = it + 1
                Z0.apk = Val(linea1(5))
                Z0.acota = Val(linea1(4))
                Z0.akv = Val(linea1(7))
                Z0.alongi = 0
                Z0.apenentra = 0
                Z0.apensale = Val(linea1(6))
                Z0.apkinitram = 0
                Z0.apkfintram = 0
                Z0.columna1 = linea1(9)
                Z0.columna2 = ""
                Z0.columna3 = ""
                FilePut(numfichmedio, Z0, it)
                'fin de leer una linea
            Loop Until EOF(numfichasc)
3066:
            ' Smoothing pass: a vertex whose grades in and out, each (Δelevation/Δstation)*100,
            ' agree to two decimals and whose akv is 0 lies on a straight grade and is removed.
            ' Stations 0, 100, 200 with elevations 10, 11, 12 give 1.00 both ways, so the middle
            ' one goes.
            For j2 = 5 To it - 1
                FileGet(numfichmedio, Z0, j2 - 1)
                d5 = Z0.apk
                d1 = Z0.acota
                FileGet(numfichmedio, Z0, j2)
                pk3 = Z0.apk
                cota3 = Z0.acota
                rep = Z0.akv
                FileGet(numfichmedio, Z0, j2 + 1)
                d6 = Z0.apk
                d2 = Z0.acota
                rep3 = (cota3 - d1) / (pk3 - d5) * 100
                prog = (d2 - cota3) / (d6 - pk3) * 100
                If Math.Round(rep3, 2) = Math.Round(prog, 2) And rep = 0 Then
                    ' Removal shifts every later record down one slot. it shrinks by one, and j2
                    ' is stepped back so the record now in slot j2 is tested against its new
                    ' neighbours.
                    For jdevj = j2 + 1 To it
                        FileGet(numfichmedio, Z0, jdevj)
                        FilePut(numfichmedio, Z0, jdevj - 1)
                    Next
                    it = it - 1
                    j2 = j2 - 1
                    Continue For
                End If
            Next
            'fin de suavizacion
            proceso.Text = frase15
            proceso.BackColor = colorfase1
            ' Vertex pass: it reads the previous, current and next records' station, elevation and
            ' leaving grade, plus the current and next codes. The grades are stored times 100 when
            ' a record is rewritten.
            For j2 = 4 To it - 1
                FileGet(numfichmedio, Z0, j2 - 1)
                d5 = Z0.apk
                d1 = Z0.acota
                varoent3 = Z0.apensale
                FileGet(numfichmedio, Z0, j2)
                pk3 = Z0.apk
                cota3 = Z0.acota
                varoent4 = Z0.apensale
                fila = Trim(Z0.columna1)
                FileGet(numfichmedio, Z0, j2 + 1)
                d6 = Z0.apk
                d2 = Z0.acota
                vve4 = Z0.apensale
                columna = Trim(Z0.columna1)
                'correcion primer dato y entrada
                If j2 = 4 Then
                    FileGet(numfichmedio, Z0, j2)
                    Z0.apk = pk3
                    Z0.acota = cota3
                    Z0.alongi = 0
                    Z0.apenentra = 0
                    Z0.apensale = varoent4 * 100
                    Z0.apkinitram = 0
                    Z0.apkfintram = 0
                    FilePut(numfichmedio, Z0, j2)
                End If
                If Not j2 = 4 Then
                    'conserva pk
                    If fila = "PC" Or fila = "VX" Or fila = "VM" Or
                    fila = "PCC" Or fila = "PRC" Or fila = "VMX" Or fila = "PBC" Then
                        If columna = "PT" Or columna = "PAC" Or columna = "VX" Or columna = "VM" Or
                        columna = "PCC" Or columna = "PRC" Then
                            ' The curve length is the distance to the end record, the vertex moves
                            ' to the midpoint and its elevation is projected along the entering
                            ' grade. PC at 1000, elevation 50, grade 0.02 and PT at 1200, grade
                            ' -0.01 give length 200, station 1100, elevation 52, grades 2 and -1.
                            rep = d6 - pk3
                            rep0 = rep / 2
                            pk3 = rep0 + pk3    'pk
                            cota3 = cota3 + (rep0 * varoent4)        'cota
                            FileGet(numfichmedio, Z0, j2)
                            Z0.apk = pk3
                            Z0.acota = cota3
                            Z0.alongi = rep
                            Z0.apenentra = varoent4 * 100
                            Z0.apensale = vve4 * 100
                            Z0.apkinitram = 0
                            Z0.apkfintram = 0
                            FilePut(numfichmedio, Z0, j2)
                            variac = vve4 * 100
                            ' The end record at j2+1 is removed by shifting the later ones down.
                            For jdevj = j2 + 2 To it
                                FileGet(numfichmedio, Z0, jdevj)
                                FilePut(numfichmedio, Z0, jdevj - 1)
                            Next
                            it = it - 1
                        End If
                    End If
                    ' A TT vertex gets no curve length. Its entering grade is the previous
                    ' record's leaving grade as read, and its own leaving grade is scaled by 100.
                    If fila = "TT" Then
                        rep = 0
                        cota1 = varoent3
                        varoent4 = varoent4
                        FileGet(numfichmedio, Z0, j2)
                        Z0.apk = pk3
                        Z0.acota = cota3
                        Z0.alongi = rep
                        Z0.apenentra = cota1
                        Z0.apensale = varoent4 * 100
                        Z0.apkinitram = 0
                        Z0.apkfintram = 0
                        FilePut(numfichmedio, Z0, j2)
                        variac = varoent4 * 100
                    End If
                End If

                ' The For bound was fixed when the loop began, so after merges have shrunk it,
                ' this test is what stops the pass at the new last record. That record takes
                ' variac, the last grade set by a merge or TT vertex, or 0 if there was none.
                If j2 = it - 1 Then
                    FileGet(numfichmedio, Z0, j2 + 1)
                    Z0.alongi = 0
                    Z0.apenentra = variac
                    Z0.apensale = vve4 * 100
                    Z0.apkinitram = 0
                    Z0.apkfintram = 0
                    FilePut(numfichmedio, Z0, j2 + 1)
                    Exit For
                End If
            Next
            ' With exactly two vertices, the last one gets the first one's grade as its entering
            ' grade and no leaving grade.
            If it = 5 Then
                FileGet(numfichmedio, Z0, it)
                Z0.alongi = 0
                Z0.apenentra = varoent4 * 100
                Z0.apensale = 0
                Z0.apkinitram = 0
                Z0.apkfintram = 0
                FilePut(numfichmedio, Z0, it)
            End If
            'CORRECCION DE PKS DE INI Y FIN DE TRANSICION......
            '......................................................................
            proceso.Text = frase16
            proceso.BackColor = colorfase1
            ' Range pass: each vertex gets the station where its section starts (apkinitram) and
            ' ends (apkfintram).
            For j2 = 4 To it - 1
                If j2 > 4 Then
                    FileGet(numfichmedio, Z0, j2 - 1)
                    d5 = Z0.apk
                    dw1 = Z0.alongi
                    PRECOTAPK = Z0.apkfintram
                End If
                FileGet(numfichmedio, Z0, j2 + 1)
                d6 = Z0.apk
                dw2 = Z0.alongi
                FileGet(numfichmedio, Z0, j2 - 1)
                d5 = Z0.apk
                dw1 = Z0.alongi
                FileGet(numfichmedio, Z0, j2)
                pk3 = Z0.apk
                cota3 = Z0.acota
                int1 = Z0.alongi
                ' The first vertex starts at its own station and ends at the next one, or half the
                ' next curve's length before it.
                If j2 = 4 Then
                    xi = pk3
                    If dw2 = 0 Then xf = d6
                    If Not dw2 = 0 Then xf = d6 - dw2 / 2
                End If
                'calculo de los pks inicial y final de tramo
                If Not j2 = 4 Then
                    ' Without a curve, the section runs from the end of the previous curve (or the
                    ' previous station if that vertex has none) to the start of the next curve (or
                    ' the next station).
                    If int1 = 0 Then
                        If dw1 = 0 Then xi = pk3
                        If Not dw1 = 0 Then xi = d5 + dw1 / 2
                        If dw2 = 0 Then xf = d6
                        If Not dw2 = 0 Then xf = d6 - dw2 / 2
                    End If
                    ' With a curve, the section is the curve itself: vertex 1100 with length 200
                    ' spans 1000 to 1200.
                    If Not int1 = 0 Then
                        xi = pk3 - int1 / 2
                        xf = pk3 + int1 / 2
                    End If
                End If
                FileGet(numfichmedio, Z0, j2)
                Z0.apkinitram = xi
                Z0.apkfintram = xf
                FilePut(numfichmedio, Z0, j2)
            Next
            ' The last vertex runs from the previous section's end to its own station.
            FileGet(numfichmedio, Z0, it)
            Z0.apkinitram = xf
            Z0.apkfintram = Z0.apk
            FilePut(numfichmedio, Z0, it)
            ' Sign pass: on curved vertices, akv is negated when its sign differs from the grade
            ' change, leaving minus entering. akv 5000 with grades 2 and -1 (change -3) becomes
            ' -5000.
            For j2 = 4 To it
                FileGet(numfichmedio, Z0, j2)
                vvann02 = Z0.akv
                compv3 = Z0.apenentra
                compv4 = Z0.apensale
                int1 = Z0.alongi
                If Not int1 = 0 Then
                    If vvann02 < 0 And compv4 - compv3 > 0 Or
                    vvann02 > 0 And compv4 - compv3 < 0 Then
                        Z0.akv = -vvann02
                        FilePut(numfichmedio, Z0, j2)
                    End If
                End If
            Next
            If it <= 4 Then mensaje(frase29 & nomalzado.Text, "A", frase0, respuesta) : finalizar = True : FileClose(numfichasc, numfichasc2, numfichmedio) : Exit Sub
            If it > 4 Then
                If it > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = it
                    progreso1.Value = 4
                End If
                textpost = frase17
                PrintLine(numfichasc2, textpost)
                proceso.Text = frase18
                proceso.BackColor = colorfase1
                ' Listing pass: station, elevation, akv, curve length, entering and leaving grade,
                ' section start and end, each padded to a fixed width.
                For j2 = 4 To it
                    progreso1.Value = j2
                    FileGet(numfichmedio, Z0, j2)
                    pk3 = Z0.apk
                    cota3 = Z0.acota
                    dw2 = Z0.alongi
                    compv3 = Z0.apenentra
                    compv4 = Z0.apensale
                    AZ_log11 = Z0.apkinitram
                    rx_prev = Z0.apkfintram
                    vvann02 = Z0.akv
                    coma = Format(pk3, "0.000000") : rutpunto(coma)
                    abund = Format(cota3, "0.0000") : rutpunto(abund)
                    coordx = Format(vvann02, "0.0000") : rutpunto(coordx)
                    coordy = Format(dw2, "0.0000") : rutpunto(coordy)
                    xxm = Format(compv3, "0.000000") : rutpunto(xxm)
                    aso = Format(compv4, "0.000000") : rutpunto(aso)
                    distancia = Format(AZ_log11, "0.0000") : rutpunto(distancia)
                    distcota = Format(rx_prev, "0.0000") : rutpunto(distcota)
                    Do While Len(coma) < 14
                        coma = " " & coma
                    Loop
                    Do While Len(abund) < 11
                        abund = " " & abund
                    Loop
                    Do While Len(coordx) < 11
                        coordx = " " & coordx
                    Loop
                    Do While Len(coordy) < 11
                        coordy = " " & coordy
                    Loop
                    Do While Len(xxm) < 11
                        xxm = " " & xxm
                    Loop
                    Do While Len(aso) < 11
                        aso = " " & aso
                    Loop
                    Do While Len(distancia) < 12
                        distancia = " " & distancia
                    Loop
                    Do While Len(distcota) < 12
                        distcota = " " & distcota
                    Loop
                    textpost = coma & " " & abund & " " & coordx & " " & coordy & "    " & xxm & "  " & aso & " " & distancia & " " & distcota
                    PrintLine(numfichasc2, textpost)
                Next
            End If
            ' The section block reads this as the number of the last record in intermedio.maz. In
            ' this method this is the only place it is set.
            totmedioalza = it
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
        End If
        proceso.Text = ""
        proceso.BackColor = colorfase0
        'subrutina para seccion
        If Checkseccion.Checked = True And Not Trim(nomsecciontot) = "" _
                   And Not modelofin = "TRIMBLE TUNEL (TXL)" Then
            Dim w0 As regismediosecc
            w0 = New regismediosecc
            Dim Z0s As regismedioalza
            Z0s = New regismedioalza
            Dim Dato(20) As String
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomsecciontot, OpenMode.Input)
            L = Len(w0)
            'fichero binario medioseccion
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mse", OpenMode.Random,
            OpenAccess.ReadWrite, OpenShare.Default, L)
            'crear ficheros en asci
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mse", OpenMode.Output)
            'abrir fichero binario MEDIO ALZADO
            Dim LL As Integer
            ' intermedio.maz is opened with its own record length, so its records can be read
            ' while the section file is open.
            LL = Len(Z0s)
            numfic2 = FreeFile()
            FileOpen(numfic2, direccionbase & "\intermedio.maz", OpenMode.Random,
            OpenAccess.ReadWrite, OpenShare.Default, LL)
            w0.sepk = 9
            FilePut(numfichmedio, w0, 1)
            it = 3
            jj2 = 0
            aso1 = 0
            proceso.Text = frase19
            proceso.BackColor = colorfase1
            Do
4055:           For jj1 = 1 To 20
                    Dato(jj1) = ""
                Next
                textpost = LineInput(numfichasc)
                jj2 = jj2 + 1
                a3 = Len(textpost)
                ' The first seven lines of the section file are skipped, whatever they hold.
                If jj2 < 8 Then Continue Do
                If Len(textpost) = 0 Then Continue Do
                If a3 = 0 Then Exit Do
                ii = 1
                j1 = 0
                carac = ""
                Do While ii <= a3
4024:               numaux = Mid(textpost, ii, 1)
                    minilong = Asc(numaux)

                    If numaux = " " Or numaux = "," Or minilong < 33 Then
                        ii = ii + 1
                        If ii > a3 Then Exit Do

                        GoTo 4024
                    End If
                    j1 = j1 + 1
                    Do While ii <= a3
                        numaux = Mid(textpost, ii, 1)
                        minilong = Asc(numaux)

                        If numaux = " " Or numaux = "," Or minilong < 33 Then
                            carac = ""
                            GoTo 4024
                        End If

                        carac = carac + numaux
                        Dato(j1) = carac
                        ii = ii + 1
                        If ii > a3 Then Exit Do
                    Loop
                    Exit Do
                Loop
4034:           For jj1 = 1 To 20
                    rutpunto(Dato(jj1))
                Next
                'aqui miramos si hay pk o numero de puntos para zonas sin cota
                If Mid(Dato(1), 1, 1) = "D" Then
                    diam = Val(Dato(4))
                End If
                ' A "P.K." line becomes a station record with its station in field 2, its point
                ' count from diam and its elevation left to the pass below.
                If Mid(Dato(1), 1, 4) = "P.K." Then
                    w0.sepk = Val(Dato(2))
                    w0.secota = 0
                    w0.senumpun = diam
                    w0.sedista = 0
                    w0.secodig = ""
                    'se guarda
                    it = it + 1
                    FilePut(numfichmedio, w0, it)
                End If

                'fin de numero de puntos con pks sin cota
                If Not Val(Mid(Dato(1), 1, 5)) = 0 Then
                    w0.sepk = 0
                    w0.secota = Val(Dato(4))
                    w0.senumpun = 0
                    w0.sedista = Val(Dato(5))
                    w0.secodig = Dato(6)
                    it = it + 1
                    FilePut(numfichmedio, w0, it)
                End If
            Loop Until EOF(numfichasc)
4066:       l1 = True
            sw_ramp = False
            proceso.Text = frase21
            proceso.BackColor = colorfase1
            progreso1.Maximum = it
            ' y1 and y2 are the stations of the first and last profile vertices, the range the
            ' profile covers.
            If totmedioalza <> 0 Then
                FileGet(numfic2, Z0s, 4)
                y1 = Z0s.apk
            End If
            If totmedioalza <> 0 Then
                FileGet(numfic2, Z0s, totmedioalza)
                y2 = Z0s.apk
            End If
            For jj1 = 4 To it
                progreso1.Value = jj1
                FileGet(numfichmedio, w0, jj1)
                pktramo = w0.sepk
                azi111 = w0.secota
                v2 = w0.senumpun
                dist_en = w0.sedista
                point(1) = w0.secodig
                PKINITRAMO = pktramo
                ' Point records (count 0) keep their own elevation. Only stations get one from the
                ' profile.
                If v2 = 0 Then Continue For
                ' With no profile, each station is written with 9999, which the listing prints as
                ' "????".
                If totmedioalza = 0 Then varoent3 = 9999 : GoTo 8888
                'comprobaciones
                If PKINITRAMO < y1 Or PKINITRAMO > y2 Then
                    sw_ramp = True	'Activado
                    If l1 = True Then varoent3 = 9999 Else varoent3 = 8888  'Si nos pasamos del tramo
                End If
                ' The search goes through the profile vertices for the section whose start-to-end
                ' range holds the station. The first match wins.
                For jdevj = 4 To totmedioalza
                    FileGet(numfic2, Z0s, jdevj)
                    pk3 = Z0s.apk
                    cota3 = Z0s.acota
                    rep = Z0s.alongi
                    cota1 = Z0s.apenentra
                    cota2 = Z0s.apensale
                    pk_aux = Z0s.apkinitram
                    rx_prev = Z0s.apkfintram
                    varioaux = cota2 - cota1
                    ' A vertex with no curve length (rep 0) has the station on the straight grades
                    ' either side of it. It is told by rep itself, since with equal grades, as a
                    ' level first grade, varicota is 0 / 0.
                    varicota = rep / varioaux
                    If pk_aux <= PKINITRAMO And PKINITRAMO <= rx_prev Then
                        If pk_aux = PKINITRAMO And rx_prev = PKINITRAMO Then
                            varoent3 = cota3
                        End If
                        ' Without a curve, the station is on a straight grade: beyond the vertex
                        ' it uses the leaving grade, before it the entering grade. Vertex 500,
                        ' elevation 20, grades 2 and -1: station 540 gives 19.6, and 480 gives
                        ' 19.6.
                        If rep = 0 Then
                            If PKINITRAMO > pk3 Then
                                varoent3 = cota3 + (PKINITRAMO - pk3) * (cota2 / 100)
                            Else
                                varoent3 = cota3 + (PKINITRAMO - pk3) * (cota1 / 100)
                            End If
                        End If
                        ' Parabolic curve: CP is the elevation at the curve start on the entering
                        ' grade, VCA the rise along that grade and CL = XP²/(2K) with K =
                        ' length/(Δgrade/100). Vertex 1100, elevation 52, grades 2 and -1, length
                        ' 200, station 1100: CP 50, VCA 2, K ≈ -6666.67, CL -0.75, giving 51.25.
                        If Not rep = 0 Then
                            XP = PKINITRAMO - pk_aux
                            VCA = XP * (cota1 / 100)
                            varoent4 = rep / ((cota2 - cota1) / 100)
                            CL = (XP * XP) / (2 * varoent4)
                            CP = cota3 - (cota1 / 100) * (rep / 2)
                            varoent3 = CP + VCA + CL
                        End If
                        Exit For
                    End If
                    If jdevj < totmedioalza Then
                        FileGet(numfic2, Z0s, jdevj + 1)
                        pk4 = Z0s.apk
                        cota4 = Z0s.acota
                        totaljey = Z0s.apkinitram
                        ' A station between this section's end and the next section's start is
                        ' interpolated linearly between the two vertex elevations.
                        If rx_prev <= PKINITRAMO And PKINITRAMO <= totaljey Then
                            varoent4 = cota4 - cota3
                            varioaux3 = pk4 - pk3
                            varioaux4 = varoent4 / varioaux3
                            varoent3 = cota3 + (varioaux4 * (PKINITRAMO - pk3))
                            Exit For
                        End If
                    End If
                Next
8888:
                ' The elevation is written back into the station record. A station that matched
                ' nothing keeps the value left from the previous station.
                FileGet(numfichmedio, w0, jj1)
                w0.secota = varoent3
                FilePut(numfichmedio, w0, jj1)
            Next
            If sw_ramp = True Then
                mensaje(frase22, "A", frase0, respuesta)
            End If
            If it <= 4 Then mensaje(frase29 & nomseccion.Text, "A", frase0, respuesta) : finalizar = True : FileClose(numfichasc, numfichasc2, numfichmedio, numfic2) : Exit Sub
            If it > 4 Then
                verseccion2.Enabled = True
                graficsec2.Enabled = True
                If it > 3 Then
                    progreso1.Minimum = 4
                    progreso1.Maximum = it
                    progreso1.Value = 4
                End If
                proceso.Text = frase23
                proceso.BackColor = colorfase1
                ' Listing pass: a station line holds station, elevation and point count, and a
                ' point line holds distance, elevation and code.
                For j2 = 4 To it
                    progreso1.Value = j2
                    FileGet(numfichmedio, w0, j2)
                    PKINITRAMO = w0.sepk
                    azi111 = w0.secota
                    v2 = w0.senumpun
                    dist_en = w0.sedista
                    point(1) = w0.secodig
                    az_log2 = Format(PKINITRAMO, "0.000") : rutpunto(az_log2)
                    ' 8888 marks a record that is left out of the text file: a station with its
                    ' points, a point also out of its station's count.
                    If azi111 = 8888 Then j2 = j2 + v2 : Continue For
                    ' 9999 means no profile elevation, so it is printed as "????".
                    If azi111 = 9999 Then
                        PKTERR = "????"
                    Else
                        PKTERR = Format(azi111, "0.0000") : rutpunto(PKTERR)
                    End If
                    distcota = Format(dist_en, "0.000") : rutpunto(distcota)
                    ' The count printed is the station's points less the number returned by
                    ' puntos_fuera for them.
                    distancia = Format(v2 - puntos_fuera(numfichmedio, j2, v2, it), "0") : rutpunto(distancia)
                    pkcorre = Format(diamet_aux, "0.000") : rutpunto(pkcorre)
                    Do While Len(az_log2) < 11
                        az_log2 = " " & az_log2
                    Loop
                    Do While Len(PKTERR) < 11
                        PKTERR = " " & PKTERR
                    Loop
                    Do While Len(pkcorre) < 11
                        pkcorre = " " & pkcorre
                    Loop
                    Do While Len(distancia) < 9
                        distancia = " " & distancia
                    Loop
                    Do While Len(distcota) < 9
                        distcota = " " & distcota
                    Loop
                    If Not v2 = 0 Then
                        textpost = az_log2 & " " & PKTERR & " " & distancia
                        PrintLine(numfichasc2, textpost)
                    End If
                    If v2 = 0 Then
                        textpost = "   " & distcota & " " & PKTERR & " " & point(1)
                        PrintLine(numfichasc2, textpost)
                    End If
                Next
            End If
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
            FileClose(numfic2)
        End If

        ' For the tunnel model only the tunnel conversion runs on the section file.
        If Checkseccion.Checked = True And Not Trim(nomsecciontot) = "" _
                   And modelofin = "TRIMBLE TUNEL (TXL)" Then DataConvert_Tunel()
        proceso.Text = ""
        proceso.BackColor = colorfase0
        Exit Sub
L5:
        ' Error 9 is subscript out of range, as when a line has more fields than the array holds.
        ' Any other error is reported with its description and sets finalizar. Either way the
        ' open converter files are closed.
        numfic = Err.Number
        If numfic = 9 Then
            mensaje(frase24, "A", frase0, respuesta)
        Else
            mensaje(Err.Description, "A", frase0, respuesta)
            finalizar = True
        End If
        ' numfic2 stays 0 unless the section block opened it, and a handle of 0 is not closed.
        If numfichasc <> 0 Then FileClose(numfichasc)
        If numfichasc2 <> 0 Then FileClose(numfichasc2)
        If numfichmedio <> 0 Then FileClose(numfichmedio)
        If numfic2 <> 0 Then FileClose(numfic2)
    End Sub
End Class
