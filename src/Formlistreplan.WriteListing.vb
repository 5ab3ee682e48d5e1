Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs the whole listing in one pass: validation, station generation, offset computation, list
    ''' merging, header output and record output. Exits taken before the output file is opened need
    ''' no cleanup. Exits taken after it is opened close fich and restore the accept button. The
    ''' Multiple-format cancel jumps to salir2, which restores the buttons but skips both the
    ''' completion message and the configuration update.
    ''' </summary>
    Private Sub aceptar_Click(sender As System.Object, e As System.EventArgs) Handles aceptar.Click
        ' File number taken from FreeFile. It is opened for output in either branch and used by
        ' every PrintLine until it is closed after the last record.
        Dim fich As Integer
        Dim angulo, angulomas, angulonuevo, valor As Double
        Dim q, r, s, t, u, v, w, x, y As String
        Dim c, lin As Integer
        Dim npaso As Integer
        Dim contador1, contador2 As Integer
        Dim longitud, nfiles As Integer
        Dim loca As Integer
        Dim pki, pkis, pkid, pkif, pkiini, pkifi, pkinicio, pkfi As Double
        ' parallamp is the multiple of the interval at or below the start, used as the base for
        ' grid-aligned stations. valcero is the first boundary pk rounded to whole units and
        ' decides which way the grid is searched.
        Dim parallamp, valcero As Double
        Dim x2, y2, z2, azi2, radio2, param2 As Double
        Dim radio, paral As Double
        Dim ldesp As Double
        Dim cotalzada As Double
        Dim a1, a2, b1, b2, valx, valy As Double
        Dim x1pen, y1pen, z1pen, x2pen, y2pen, z2pen As Double
        Dim x1pen2, y1pen2, z1pen2, x2pen2, y2pen2, z2pen2 As Double
        Dim xv, yv, zv As Double
        Dim x1peng, y1peng, z1peng As Double
        Dim xdela, ydela, zdela As Double
        Dim codpunto As String
        Dim dia, mes, ano, fec As String
        Dim sep As String
        Dim ldat As String
        Dim cab As String
        Dim columna As String
        Dim registro1 As regisconfig
        Dim datos(10) As String
        ' ultimpos is a shared field that is zeroed here and zeroed again before the first
        ' interpolation of the interval path.
        ultimpos = 0
        Dim codgen As String
        Dim ast, xd, yd, zd, kd, angs, dis, x1, y1, z1, Am, P As String
        Dim resmen As String
        Dim lncod As String


        ' Only the combination of profile checked and plan unchecked takes this profile-only path.
        ' Every other combination, including both unchecked, takes the plan path, which requires
        ' points already in alist.
        If checkplanta.Checked = False And checkalzado.Checked = True Then
            ' A reply of 7 to this yes/no prompt stops the handler before any list or file is
            ' touched.
            Call mensaje(frase33, "SN", frase0, respuesta)
            If respuesta = 7 Then
                Exit Sub
            End If

            If Trim(nomgen.Text) = "" Then
                Call mensaje(frase10, "A", frase0, respuesta)
                Exit Sub
            Else
                ' The profile range is read from the pk of the first and last profile elements, so
                ' alistalza must be non-empty and ordered by pk. An empty list makes Item(0)
                ' throw.
                elementoalza = alistalza.Item(0)
                pkinialza = elementoalza.mapk
                elementoalza = alistalza.Item(alistalza.Count - 1)
                pkfinalza = elementoalza.mapk
                ' When cambios is False, the user is asked before nomgen is overwritten. It is
                ' then cleared, so running again without further changes prompts again.
                If cambios = False Then
                    Call mensaje(frase20 & nomgen.Text & frase21, "SN", frase0, respuesta)
                    If respuesta = "7" Then
                        Exit Sub
                    End If
                End If
                cambios = False
                valor = Val(interpola.Text)
                If checkintervalo.Checked = True And valor = 0 Then
                    Call mensaje(frase8, "A", frase0, respuesta)
                    FileClose(fich)
                    aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
                    aceptar.ForeColor = Color.White
                    aceptar.Enabled = True
                    Exit Sub
                End If

                ' Collects every distinct pk boundary of the profile elements into alist: segment
                ' start, element pk and segment end. pkif carries the previous segment end, so a
                ' boundary shared by consecutive elements is added once. On the first pass pkif is
                ' still 0 and is not compared.
                alist.Clear()
                For c = 0 To alistalza.Count - 1
                    elementoalza = alistalza.Item(c)
                    pki = elementoalza.mapk
                    pkiini = elementoalza.mapkinitram
                    pkifi = elementoalza.mapkfintram
                    If pkiini <> pki And (c = 0 Or pkiini <> pkif) Then
                        elemento.mpunN = 0
                        elemento.mpunpk = pkiini
                        elemento.mpunX = 0
                        elemento.mpunY = 0
                        elemento.mpunz = 0
                        elemento.mpunaz = 0
                        elemento.mpunx1pen = 0
                        elemento.mpuny1pen = 0
                        elemento.mpunz1pen = 0
                        elemento.mpunx2pen = 0
                        elemento.mpuny2pen = 0
                        elemento.mpunz2pen = 0
                        elemento.mpunXdespla = 0
                        elemento.mpunydespla = 0
                        elemento.mpunzdespla = 0
                        elemento.mpuncodigo = ""
                        elemento.mpunlocalizacion = 1
                        alist.Add(elemento)
                    End If
                    ' The element's own pk is added on the first element, or whenever it differs
                    ' from the previous segment end kept in pkif.
                    If c = 0 Or pki <> pkif Then
                        elemento.mpunN = 0
                        elemento.mpunpk = pki
                        elemento.mpunX = 0
                        elemento.mpunY = 0
                        elemento.mpunz = 0
                        elemento.mpunaz = 0
                        elemento.mpunx1pen = 0
                        elemento.mpuny1pen = 0
                        elemento.mpunz1pen = 0
                        elemento.mpunx2pen = 0
                        elemento.mpuny2pen = 0
                        elemento.mpunz2pen = 0
                        elemento.mpunXdespla = 0
                        elemento.mpunydespla = 0
                        elemento.mpunzdespla = 0
                        elemento.mpuncodigo = ""
                        elemento.mpunlocalizacion = 1
                        alist.Add(elemento)
                    End If
                    ' The segment end is added unless it coincides with the element pk. Storing it
                    ' in pkif below lets the next element skip a start that repeats it.
                    If pkifi <> pki Then
                        elemento.mpunN = 0
                        elemento.mpunpk = pkifi
                        elemento.mpunX = 0
                        elemento.mpunY = 0
                        elemento.mpunz = 0
                        elemento.mpunaz = 0
                        elemento.mpunx1pen = 0
                        elemento.mpuny1pen = 0
                        elemento.mpunz1pen = 0
                        elemento.mpunx2pen = 0
                        elemento.mpuny2pen = 0
                        elemento.mpunz2pen = 0
                        elemento.mpunXdespla = 0
                        elemento.mpunydespla = 0
                        elemento.mpunzdespla = 0
                        elemento.mpuncodigo = ""
                        elemento.mpunlocalizacion = 1
                        alist.Add(elemento)
                    End If
                    pkif = pkifi
                Next
                ' totpun is the last valid index of alist. The singular-point copy later walks
                ' alist up to this index.
                totpun = alist.Count - 1

                npaso = 0
                alist2.Clear()
                valor = Val(interpola.Text)
                ' Without the multiple option, or with a non-positive interval, stations start at
                ' the profile start pkinialza and step by valor from there.
                If multiplo.Checked = False Or valor <= 0 Then
                    pki = pkinialza
                Else
                    If multiplo.Checked = True Then
                        valor = Val(interpola.Text)
                        ' The grid direction follows the first boundary pk, but the grid search
                        ' itself reads the PKini and PKfin text boxes.
                        elemento = alist.Item(0)
                        valcero = Math.Round(elemento.mpunpk, 0)
                        If valcero >= 0 Then

                            ' Walks the non-negative multiples of valor up to PKfin and keeps the
                            ' one just before the first multiple above PKini. Example: PKini 125
                            ' and valor 20 first exceed at 140, so parallamp is 120. PKini 120
                            ' also gives 120, because 120 is not above 120. If no multiple
                            ' qualifies, for instance when PKfin is not above PKini, parallamp
                            ' stays 0.
                            For pki = 0 To Val(PKfin.Text) Step valor
                                If pki > Val(PKini.Text) Then
                                    parallamp = pki - valor
                                    Exit For
                                End If
                            Next
                        End If
                        If valcero < 0 Then
                            ' For a negative start the loop walks down from 0 and takes the first
                            ' multiple not above PKini. Example: PKini -125, valor 20 → -140;
                            ' PKini -120 gives -120.
                            For pki = 0 To Val(PKini.Text) - valor Step -valor
                                If pki <= Val(PKini.Text) Then
                                    parallamp = pki
                                    Exit For
                                End If
                            Next
                        End If
                        ' The real start gets its own station unless it already lies on the grid,
                        ' where the grid starts at parallamp itself. Otherwise it continues at
                        ' parallamp + valor. Example: 125 → 125, 140, 160, ...; 120 → 120, 140, ...
                        If pkinialza <> parallamp Then
                            npaso = npaso + 1
                            elemento.mpunN = npaso
                            elemento.mpunpk = pkinialza
                            elemento.mpunX = 0
                            elemento.mpunY = 0
                            elemento.mpunz = 0
                            elemento.mpunaz = 0
                            elemento.mpunx1pen = 0
                            elemento.mpuny1pen = 0
                            elemento.mpunz1pen = 0
                            elemento.mpunx2pen = 0
                            elemento.mpuny2pen = 0
                            elemento.mpunz2pen = 0
                            elemento.mpunXdespla = 0
                            elemento.mpunydespla = 0
                            elemento.mpunzdespla = 0
                            elemento.mpuncodigo = ""
                            elemento.mpunlocalizacion = 1
                            alist2.Add(elemento)
                        End If
                        If pkinialza = parallamp Then pki = parallamp Else pki = parallamp + valor
                    End If
                End If

                ' Adds one station per pass. Once the next step would pass pkfinalza, the end
                ' itself is added once and the loop exits. Example: 0 to 50 step 20 gives 0, 20,
                ' 40, 50. A valor that is not positive lists the start alone.
                Do
                    npaso = npaso + 1
                    elemento.mpunN = npaso
                    elemento.mpunpk = pki
                    elemento.mpunX = 0
                    elemento.mpunY = 0
                    elemento.mpunz = 0
                    elemento.mpunaz = 0
                    elemento.mpunx1pen = 0
                    elemento.mpuny1pen = 0
                    elemento.mpunz1pen = 0
                    elemento.mpunx2pen = 0
                    elemento.mpuny2pen = 0
                    elemento.mpunz2pen = 0
                    elemento.mpunXdespla = 0
                    elemento.mpunydespla = 0
                    elemento.mpunzdespla = 0
                    elemento.mpuncodigo = ""
                    elemento.mpunlocalizacion = 1
                    alist2.Add(elemento)
                    If valor > 0 And pki + valor <= pkfinalza Then
                        pki = pki + valor
                    Else
                        If pki <> pkfinalza And pki + valor > pkfinalza Then
                            pki = pkfinalza
                        Else
                            Exit Do
                        End If
                    End If
                Loop

                ' The output file is opened only after both station lists are built.
                ' OpenMode.Output creates nomgentot or empties it if it exists. soloalzado is set
                ' so later code can tell that this run took the profile-only path.
                fich = FreeFile()
                FileOpen(fich, nomgentot, OpenMode.Output)
                soloalzado = True
            End If
        Else
            ' The plan path needs singular points already in alist. Its first and last pk become
            ' the plan range pkiniplan..pkfinplan.
            If alist.Count = 0 Then
                Call mensaje(frase30, "A", frase0, respuesta)
                Exit Sub
            End If
            If Trim(nomplanta.Text) = "" Then
                Call mensaje(frase9, "A", frase0, respuesta)
                Exit Sub
            End If
            If Trim(nomgen.Text) = "" Then
                Call mensaje(frase10, "A", frase0, respuesta)
                Exit Sub
            End If
            If cambios = False Then
                Call mensaje(frase20 & nomgen.Text & frase21, "SN", frase0, respuesta)
                If respuesta = "7" Then
                    Exit Sub
                End If
            End If
            cambios = False

            ' pkfinplan also decides, when records are written, which rows get dashes in place of
            ' plan coordinates.
            elemento = alist.Item(0)
            pkiniplan = elemento.mpunpk
            elemento = alist.Item(alist.Count - 1)
            pkfinplan = elemento.mpunpk

            If checkalzado.Checked = True Then
                elementoalza = alistalza.Item(0)
                pkinialza = elementoalza.mapk
                elementoalza = alistalza.Item(alistalza.Count - 1)
                pkfinalza = elementoalza.mapk
                ' The comparison is made at three decimals. A plan range that reaches outside the
                ' profile range only raises a notice, and the run continues.
                If Math.Round(pkiniplan, 3) < Math.Round(pkinialza, 3) Or Math.Round(pkfinplan, 3) > Math.Round(pkfinalza, 3) Then
                    Call mensaje(frase26, "A", frase0, respuesta)
                End If
            End If

            resmen = interpola.Text
            lncod = ""
            ' Keeps only the digits and dots of the interval text and writes the result back into
            ' the box. Example: "20 m" becomes "20", "1,5" becomes "15" and "-5" becomes "5", so
            ' the plan path never sees a negative interval.
            For c = 1 To Len(resmen)
                If (Asc(Mid(resmen, c, 1)) >= 48 And Asc(Mid(resmen, c, 1)) <= 57) Or Asc(Mid(resmen, c, 1)) = 46 Then
                    lncod = lncod + Mid(resmen, c, 1)
                End If
            Next c
            interpola.Text = lncod

            ' The accept button stays disabled while the listing runs. Each later exit, and the
            ' salir2 label, restore its image and enable it again.
            aceptar.Enabled = False
            aceptar.BackgroundImage = My.Resources.boto_3
            aceptar.ForeColor = Color.White
            verfichsalida.BackgroundImage = My.Resources.llistat_3

            ' An empty or zero offset text is normalised to "0". The offset changes geometry only
            ' when checkdesplazada is checked, yet despla.Text is still written as the distance
            ' field of every record.
            If Trim(despla.Text) = "" Then
                despla.Text = "0"
            End If
            If Val(Trim(despla.Text)) = 0 Then
                despla.Text = "0"
            End If
            If checkdesplazada.Checked = True Then
                ldesp = Val(despla.Text)
            Else
                ldesp = 0
            End If

            ' These checks repeat the earlier ones with the button restored. Once they pass the
            ' output file is opened, so every exit after this point must close fich.
            If Trim(nomplanta.Text) = "" Then
                Call mensaje(frase9, "A", frase0, respuesta)
                aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
                aceptar.ForeColor = Color.White
                aceptar.Enabled = True
                Exit Sub
            Else
                If Trim(nomgen.Text) = "" Then
                    Call mensaje(frase10, "A", frase0, respuesta)
                    aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
                    aceptar.ForeColor = Color.White
                    aceptar.Enabled = True
                    Exit Sub
                Else
                    fich = FreeFile()
                    FileOpen(fich, nomgentot, OpenMode.Output)
                End If
            End If
            ' FormMultiple4 runs modally. When it leaves the shared flag finalizar set, the flag
            ' is cleared for the next run, the file, already emptied by the output open, is
            ' closed, and control jumps to salir2.
            If formatofin.Text = "Formato Múltiple" Then
                vcadena1 = "ORDEN : LISTADO DE SALIDA"
                FormMultiple4.ShowDialog()
                If finalizar = True Then
                    finalizar = False
                    FileClose(fich)
                    GoTo salir2
                End If
            End If

            ' An interval listing with a zero interval would never advance, so it is refused here
            ' and the file that was just opened is closed.
            valor = Val(interpola.Text)
            If checkintervalo.Checked = True And valor = 0 Then
                Call mensaje(frase8, "A", frase0, respuesta)
                FileClose(fich)
                aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
                aceptar.ForeColor = Color.White
                aceptar.Enabled = True
                Exit Sub
            End If

            ' The progress bar counts alist indices during the offset passes.
            totpun = alist.Count - 1
            progres2.Minimum = 0
            progres2.Maximum = totpun
            progres2.Value = 0
            ' POLILINEA input treats consecutive alist points as polyline vertices. Each segment
            ' is shifted sideways as a whole, and then neighbouring shifted segments are
            ' intersected so that their corners meet.
            If formatoini.Text = "POLILINEA" Then
                ' Each segment from point c to c+1 is shifted with the azimuth stored at its start
                ' point for both of its ends. The pen fields of point c keep the shifted start and
                ' end of that segment.
                For c = 0 To totpun - 1
                    progres2.Value = c
                    Application.DoEvents()
                    elemento = alist.Item(c)
                    x1pen = elemento.mpunX
                    y1pen = elemento.mpunY
                    z1pen = elemento.mpunz
                    angulo = elemento.mpunaz
                    angulonuevo = angulo
                    elemento = alist.Item(c + 1)
                    x2pen = elemento.mpunX
                    y2pen = elemento.mpunY
                    z2pen = elemento.mpunz
                    If ldesp = 0 Then
                        x1pen2 = x1pen
                        y1pen2 = y1pen
                        z1pen2 = z1pen
                        x2pen2 = x2pen
                        y2pen2 = y2pen
                        z2pen2 = z2pen
                    Else
                        ' Azimuths use a 400-unit circle. A positive offset turns the direction by
                        ' +100 (a quarter circle) and a negative one by -100, wrapped back into
                        ' 0..400. Example: azimuth 350 with a positive offset gives 450, which
                        ' wraps to 50.
                        If ldesp > 0 Then
                            angulomas = angulo + 100
                            If angulomas > 400 Then
                                angulomas = angulomas - 400
                            End If
                        End If
                        If ldesp < 0 Then
                            angulomas = angulo - 100
                            If angulomas < 0 Then
                                angulomas = angulomas + 400
                            End If
                        End If
                        ' analiza_recta reads its inputs from these shared fields and leaves its
                        ' result in xsal and ysal, so each call must follow the assignments.
                        ' Elevation is not shifted: z is copied from the original point.
                        xtraz = x1pen : ytraz = y1pen : longitraz = Math.Abs(ldesp) : aztraz = angulomas : radiotraz = 0
                        Call analiza_recta()
                        x1pen2 = xsal
                        y1pen2 = ysal
                        z1pen2 = z1pen
                        xtraz = x2pen : ytraz = y2pen : longitraz = Math.Abs(ldesp) : aztraz = angulomas : radiotraz = 0
                        Call analiza_recta()
                        x2pen2 = xsal
                        y2pen2 = ysal
                        z2pen2 = z2pen
                    End If
                    elemento = alist.Item(c)
                    elemento.mpunAz = angulonuevo
                    elemento.mpunx1pen = x1pen2
                    elemento.mpuny1pen = y1pen2
                    elemento.mpunz1pen = z1pen2
                    elemento.mpunx2pen = x2pen2
                    elemento.mpuny2pen = y2pen2
                    elemento.mpunz2pen = z2pen2
                    alist.Item(c) = elemento
                    ' The last point has no segment of its own. It stores the end of the final
                    ' shifted segment as its start and zeros as its end.
                    If c = totpun - 1 Then
                        elemento = alist.Item(c + 1)
                        elemento.mpunAz = angulonuevo
                        elemento.mpunx1pen = x2pen2
                        elemento.mpuny1pen = y2pen2
                        elemento.mpunz1pen = z2pen2
                        elemento.mpunx2pen = 0
                        elemento.mpuny2pen = 0
                        elemento.mpunz2pen = 0
                        alist.Item(c + 1) = elemento
                    End If
                Next c
                progres2.Minimum = 0
                progres2.Maximum = totpun
                progres2.Value = 0

                ' Second pass. The first and last points take their shifted positions directly.
                ' Each inner point takes the intersection of the line through the previous shifted
                ' segment with the line through its own.
                For c = 0 To totpun
                    progres2.Value = c
                    Application.DoEvents()
                    If c = 0 Then
                        elemento = alist.Item(c)
                        elemento.mpunXdespla = elemento.mpunx1pen
                        elemento.mpunydespla = elemento.mpuny1pen
                        elemento.mpunZdespla = elemento.mpunz1pen
                        alist.Item(c) = elemento
                    End If
                    If c <> 0 And c <> totpun Then
                        elemento = alist.Item(c - 1)
                        x1pen = elemento.mpunx1pen
                        y1pen = elemento.mpuny1pen
                        z1pen2 = elemento.mpunz1pen
                        x2pen = elemento.mpunx2pen
                        y2pen = elemento.mpuny2pen
                        z2pen2 = elemento.mpunz2pen
                        ' Nudging equal coordinates by 0.00001 keeps x1pen - x2pen from being zero
                        ' for a vertical segment, and keeps the slope of a horizontal segment from
                        ' being exactly zero.
                        If x1pen = x2pen Then x1pen = x1pen + 0.00001
                        If y1pen = y2pen Then y1pen = y1pen + 0.00001
                        ' The line through the two ends is written as y = a*x + b. Example: (0,0)
                        ' to (10,10) gives a1 = 1 and b1 = 0, and (10,10) to (20,0) gives a2 = -1
                        ' and b2 = 20. The intersection is then valx = (0 - 20)/(-1 - 1) = 10 and
                        ' valy = 0 + 1*10 = 10.
                        a1 = (y1pen - y2pen) / (x1pen - x2pen)
                        b1 = (x1pen * y2pen - x2pen * y1pen) / (x1pen - x2pen)
                        elemento = alist.Item(c)
                        x1pen = elemento.mpunx1pen
                        y1pen = elemento.mpuny1pen
                        z1pen2 = elemento.mpunz1pen
                        x2pen = elemento.mpunx2pen
                        y2pen = elemento.mpuny2pen
                        z2pen2 = elemento.mpunz2pen
                        If x1pen = x2pen Then x1pen = x1pen + 0.00001
                        If y1pen = y2pen Then y1pen = y1pen + 0.00001
                        a2 = (y1pen - y2pen) / (x1pen - x2pen)
                        b2 = (x1pen * y2pen - x2pen * y1pen) / (x1pen - x2pen)
                        ' Lines that agree to four decimals are collinear, so the shifted segment
                        ' start is used as the corner. For nearly parallel but distinct lines, the
                        ' code divides by 1e-8 instead of by the tiny slope difference.
                        If Math.Round(a1, 4) = Math.Round(a2, 4) And Math.Round(b1, 4) = Math.Round(b2, 4) Then
                            valx = x1pen : valy = y1pen
                        Else
                            If Math.Abs(a2 - a1) > 0.000000001 Then
                                valx = (b1 - b2) / (a2 - a1)
                            Else
                                valx = (b1 - b2) / 0.00000001
                            End If
                            valy = b1 + a1 * valx
                        End If

                        elemento = alist.Item(c)
                        elemento.mpunXdespla = valx
                        elemento.mpunydespla = valy
                        ' The offset point keeps the elevation of the point's own shifted start.
                        elemento.mpunZdespla = elemento.mpunz1pen
                        alist.Item(c) = elemento
                    End If
                    If c = totpun Then
                        elemento = alist.Item(c)
                        elemento.mpunXdespla = elemento.mpunx1pen
                        elemento.mpunydespla = elemento.mpuny1pen
                        elemento.mpunZdespla = elemento.mpunz1pen
                        alist.Item(c) = elemento
                    End If
                Next c
            End If

            ' Non-polyline input shifts each point on its own along its stored azimuth turned a
            ' quarter circle. Both the pen start and the offset fields hold the result, and with
            ' no offset they equal the point itself.
            If Not formatoini.Text = "POLILINEA" Then
                For c = 0 To totpun
                    progres2.Value = c
                    Application.DoEvents()
                    elemento = alist.Item(c)
                    x1pen = elemento.mpunx
                    y1pen = elemento.mpuny
                    z1pen = elemento.mpunz
                    angulo = elemento.mpunaz
                    If ldesp = 0 Then
                        x1pen2 = x1pen
                        y1pen2 = y1pen
                        z1pen2 = z1pen
                    Else
                        If ldesp > 0 Then
                            angulomas = angulo + 100
                            If angulomas > 400 Then
                                angulomas = angulomas - 400
                            End If
                        End If
                        If ldesp < 0 Then
                            angulomas = angulo - 100
                            If angulomas < 0 Then
                                angulomas = angulomas + 400
                            End If
                        End If
                        xtraz = x1pen : ytraz = y1pen : longitraz = Math.Abs(ldesp) : aztraz = angulomas : radiotraz = 0
                        Call analiza_recta()
                        x1pen2 = xsal
                        y1pen2 = ysal
                        z1pen2 = z1pen
                    End If
                    elemento = alist.Item(c)
                    elemento.mpunx1pen = x1pen2
                    elemento.mpuny1pen = y1pen2
                    elemento.mpunz1pen = z1pen2
                    elemento.mpunXdespla = x1pen2
                    elemento.mpunydespla = y1pen2
                    elemento.mpunZdespla = z1pen2
                    alist.Item(c) = elemento
                Next c
            End If

            ' Interval stations are rebuilt in alist2 from PKini to PKfin at steps of valor, each
            ' with a locating index into alist.
            If checkintervalo.Checked = True Then
                alist2.Clear()
                ' The grid base parallamp is found with the same two searches used in the
                ' profile-only path.
                If multiplo.Checked = True Then
                    valor = Val(interpola.Text)
                    elemento = alist.Item(0)

                    valcero = Math.Round(elemento.mpunpk, 0)
                    If valcero >= 0 Then
                        For pki = 0 To Val(PKfin.Text) Step valor
                            If pki > Val(PKini.Text) Then
                                parallamp = pki - valor
                                Exit For
                            End If
                        Next
                    End If
                    If valcero < 0 Then
                        For pki = 0 To Val(PKini.Text) - valor Step -valor
                            If pki <= Val(PKini.Text) Then
                                parallamp = pki
                                Exit For
                            End If
                        Next
                    End If
                End If

                ' The first station is the first singular point itself when its pk, formatted with
                ' three decimals, equals the PKini text exactly. Otherwise the first station is
                ' interpolated at PKini. Example: pk 0 with the text "0.000" matches, but the text
                ' "0" does not, so the point is interpolated at 0 instead.
                elemento = alist.Item(0)
                pki = elemento.mpunpk
                If Format(pki, "0.000") = PKini.Text Then
                    elemento = alist.Item(0)
                    pki = elemento.mpunpk
                    npaso = elemento.mpunN
                    angulo = elemento.mpunaz
                    xv = elemento.mpunX
                    yv = elemento.mpunY
                    zv = elemento.mpunz
                    xdela = elemento.mpunXdespla
                    ydela = elemento.mpunydespla
                    zdela = elemento.mpunzdespla
                    codpunto = elemento.mpuncodigo
                    ' Numbering of the interval stations restarts at 1 whichever way the first
                    ' station is made.
                    npaso = 1
                    elemento.mpunN = npaso
                    elemento.mpunpk = pki
                    elemento.mpunX = xv
                    elemento.mpunY = yv
                    elemento.mpunz = zv
                    elemento.mpunaz = angulo
                    elemento.mpunx1pen = 0
                    elemento.mpuny1pen = 0
                    elemento.mpunz1pen = 0
                    elemento.mpunx2pen = 0
                    elemento.mpuny2pen = 0
                    elemento.mpunz2pen = 0
                    elemento.mpunXdespla = xdela
                    elemento.mpunydespla = ydela
                    elemento.mpunzdespla = zdela
                    elemento.mpuncodigo = codpunto
                    elemento.mpunlocalizacion = 1
                    alist2.Add(elemento)
                End If
                If Not Format(pki, "0.000") = PKini.Text Then
                    npaso = 1
                    ultimpos = 0
                    elemento.mpunN = npaso
                    pkbuscado = Val(PKini.Text)
                    ' rutinterpola's results are read back from x2, y2, z2, azi2, radio2, param2
                    ' and loca and stored in the matching fields. loca is later used as an index
                    ' into alist when the offset is resolved.
                    Call rutinterpola(pkbuscado, x2, y2, z2, azi2, radio2, param2, loca)
                    npaso = 1
                    elemento.mpunpk = pkbuscado
                    elemento.mpunN = npaso
                    elemento.mpunX = x2
                    elemento.mpunY = y2
                    elemento.mpunz = z2
                    elemento.mpunaz = azi2
                    elemento.mpunx1pen = 0
                    elemento.mpuny1pen = 0
                    elemento.mpunz1pen = 0
                    elemento.mpunx2pen = 0
                    elemento.mpuny2pen = 0
                    elemento.mpunz2pen = 0
                    elemento.mpunXdespla = 0
                    elemento.mpunydespla = 0
                    elemento.mpunzdespla = 0
                    elemento.mpuncodigo = ""
                    elemento.mpunlocalizacion = loca
                    elemento.mpunradio = radio2
                    elemento.mpunparam = param2
                    alist2.Add(elemento)
                    pki = pkbuscado
                End If


                ' Stepping starts from the first station's pk. pkinicio and pkfi hold the first
                ' and last singular pk, and pkfi decides how the end station is made.
                pkbuscado = pki
                npaso = 1
                elemento = alist.Item(0)
                pkinicio = elemento.mpunpk
                elemento = alist.Item(totpun)
                pkfi = elemento.mpunpk
                valor = Val(interpola.Text)

                ' The progress bar works in pk units: from PKini to PKfin when the start is not
                ' negative, and shifted to begin at 0 when it is.
                If Val(PKini.Text) >= 0 Then
                    progres2.Minimum = Val(PKini.Text)
                    progres2.Maximum = Val(PKfin.Text)
                    progres2.Value = Val(PKini.Text)
                Else
                    progres2.Minimum = 0
                    progres2.Maximum = Math.Abs(Val(PKfin.Text) - Val(PKini.Text))
                    progres2.Value = 0
                End If

                ' With the multiple option, stepping restarts from the grid base, so every station
                ' after the first falls on a multiple of valor. Example: PKini 125 and valor 20
                ' give 125, 140, 160, and so on. Without the option they give 125, 145, 165, and
                ' so on.
                If multiplo.Checked = True Then
                    pkbuscado = parallamp
                End If
                ' Stations are added only while strictly below PKfin, so the end is never produced
                ' here. The end is added exactly once below.
                Do
                    pkbuscado = pkbuscado + valor
                    If pkbuscado < Val(PKfin.Text) Then
                        If pkinicio >= 0 Then
                            progres2.Value = pkbuscado
                            Application.DoEvents()
                        Else
                            progres2.Value = pkbuscado - pkinicio
                            Application.DoEvents()
                        End If
                        Call rutinterpola(pkbuscado, x2, y2, z2, azi2, radio2, param2, loca)
                        npaso = npaso + 1
                        elemento.mpunpk = pkbuscado
                        elemento.mpunN = npaso
                        elemento.mpunX = x2
                        elemento.mpunY = y2
                        elemento.mpunz = z2
                        elemento.mpunaz = azi2
                        elemento.mpunx1pen = 0
                        elemento.mpuny1pen = 0
                        elemento.mpunz1pen = 0
                        elemento.mpunx2pen = 0
                        elemento.mpuny2pen = 0
                        elemento.mpunz2pen = 0
                        elemento.mpunXdespla = 0
                        elemento.mpunydespla = 0
                        elemento.mpunzdespla = 0
                        elemento.mpuncodigo = ""
                        elemento.mpunlocalizacion = loca
                        elemento.mpunradio = radio2
                        elemento.mpunparam = param2
                        alist2.Add(elemento)
                    Else
                        Exit Do
                    End If
                Loop
                ' If PKfin differs from the last singular pk at three decimals, the end station is
                ' interpolated. If they match, the last singular point is copied instead, together
                ' with its precomputed offset.
                If Not (Val(Format(Val(PKfin.Text), "0.000")) = Val(Format(pkfi, "0.000"))) Then
                    pkbuscado = Val(PKfin.Text)
                    Call rutinterpola(pkbuscado, x2, y2, z2, azi2, radio2, param2, loca)
                    npaso = npaso + 1
                    elemento.mpunpk = pkbuscado
                    elemento.mpunN = npaso
                    elemento.mpunX = x2
                    elemento.mpunY = y2
                    elemento.mpunz = z2
                    elemento.mpunaz = azi2
                    elemento.mpunx1pen = 0
                    elemento.mpuny1pen = 0
                    elemento.mpunz1pen = 0
                    elemento.mpunx2pen = 0
                    elemento.mpuny2pen = 0
                    elemento.mpunz2pen = 0
                    elemento.mpunXdespla = 0
                    elemento.mpunydespla = 0
                    elemento.mpunzdespla = 0
                    elemento.mpuncodigo = ""
                    elemento.mpunlocalizacion = loca
                    elemento.mpunradio = radio2
                    elemento.mpunparam = param2
                    alist2.Add(elemento)
                End If
                If Val(Format(Val(PKfin.Text), "0.000")) = Val(Format(pkfi, "0.000")) Then
                    elemento = alist.Item(totpun)
                    xv = elemento.mpunX
                    yv = elemento.mpunY
                    zv = elemento.mpunz
                    angulo = elemento.mpunaz
                    xdela = elemento.mpunXdespla
                    ydela = elemento.mpunydespla
                    zdela = elemento.mpunzdespla
                    codpunto = elemento.mpuncodigo
                    npaso = npaso + 1
                    elemento.mpunN = npaso
                    elemento.mpunpk = pkfi
                    elemento.mpunX = xv
                    elemento.mpunY = yv
                    elemento.mpunz = zv
                    elemento.mpunaz = angulo
                    elemento.mpunx1pen = 0
                    elemento.mpuny1pen = 0
                    elemento.mpunz1pen = 0
                    elemento.mpunx2pen = 0
                    elemento.mpuny2pen = 0
                    elemento.mpunz2pen = 0
                    elemento.mpunXdespla = xdela
                    elemento.mpunydespla = ydela
                    elemento.mpunzdespla = zdela
                    elemento.mpuncodigo = codpunto
                    alist2.Add(elemento)
                End If
                ' totpun2 here is the count of alist2, not its last index, so the loop runs to
                ' totpun2 - 1.
                totpun2 = alist2.Count
                progres2.Minimum = 0
                progres2.Maximum = totpun2
                progres2.Value = 0
                ' Fills in offsets for the interval stations. A record whose offset X and Y are
                ' both nonzero, such as a copied first or last point, is kept as it is. Any other
                ' station either takes the offset of the alist point at index loca, when it lies
                ' exactly on that point, or is projected from its own position and azimuth.
                For c = 0 To totpun2 - 1
                    progres2.Value = c
                    Application.DoEvents()
                    elemento = alist2.Item(c)
                    xv = elemento.mpunX
                    yv = elemento.mpunY
                    zv = elemento.mpunz
                    angulo = elemento.mpunaz
                    loca = elemento.mpunlocalizacion
                    xdela = elemento.mpunXdespla
                    ydela = elemento.mpunydespla
                    If xdela <> 0 And ydela <> 0 Then
                    Else
                        angulonuevo = angulo
                        elemento = alist.Item(loca)
                        x1peng = elemento.mpunX
                        y1peng = elemento.mpunY
                        z1peng = elemento.mpunz
                        xdela = elemento.mpunXdespla
                        ydela = elemento.mpunydespla
                        ' This is an exact equality test, so a station only a rounding error away
                        ' from the alist point is projected instead of reusing that point's
                        ' offset.
                        If xv = x1peng And yv = y1peng Then
                            elemento = alist2.Item(c)
                            elemento.mpunXdespla = xdela
                            elemento.mpunydespla = ydela
                            elemento.mpunZdespla = zv
                            elemento.mpunaz = angulonuevo
                            elemento.mpuncodigo = ""
                            alist2.Item(c) = elemento
                        Else
                            If ldesp > 0 Then
                                angulomas = angulo + 100
                                If angulomas > 400 Then
                                    angulomas = angulomas - 400
                                End If
                            End If
                            If ldesp < 0 Then
                                angulomas = angulo - 100
                                If angulomas < 0 Then
                                    angulomas = angulomas + 400
                                End If
                            End If
                            ' A station whose X, Y and azimuth are all zero gets a zero offset
                            ' rather than a projection.
                            If xv = 0 And yv = 0 And angulo = 0 Then
                                elemento = alist2.Item(c)
                                elemento.mpunXdespla = 0
                                elemento.mpunydespla = 0
                                elemento.mpunZdespla = zv
                                elemento.mpunaz = 0
                                elemento.mpuncodigo = ""
                                alist2.Item(c) = elemento
                            Else
                                xtraz = xv : ytraz = yv : longitraz = Math.Abs(ldesp) : aztraz = angulomas : radiotraz = 0
                                Call analiza_recta()
                                elemento = alist2.Item(c)
                                elemento.mpunXdespla = xsal
                                elemento.mpunydespla = ysal
                                elemento.mpunZdespla = zv
                                elemento.mpunaz = angulonuevo
                                elemento.mpuncodigo = ""
                                alist2.Item(c) = elemento
                            End If
                        End If
                    End If
                Next c
            End If
        End If
        ' Cleared once for every checkbox case, none checked included, so no record of an earlier
        ' run is written.
        alist3.Clear()
        ' Singular points only: alist is copied to alist3 within the requested pk range.
        If checksingulares.Checked = True And checkintervalo.Checked = False Then
            npaso = 0
            For c = 0 To totpun
                elemento = alist.Item(c)
                pki = elemento.mpunpk
                ' The number written is the point's stored N plus one.
                npaso = elemento.mpunN
                xv = elemento.mpunX
                yv = elemento.mpunY
                zv = elemento.mpunz
                angulo = elemento.mpunaz
                xdela = elemento.mpunXdespla
                ydela = elemento.mpunydespla
                zdela = elemento.mpunzdespla
                codpunto = elemento.mpuncodigo
                radio = elemento.mpunradio
                paral = elemento.mpunparam
                ' Points are kept only inside PKini..PKfin, compared at three decimals. With no
                ' offset, the offset fields repeat the axis coordinates so the listed X, Y and Z
                ' are the axis point.
                If Val(Format(pki, "0.000")) >= Val(Format(Val(PKini.Text), "0.000")) And Val(Format(pki, "0.000")) <= Val(Format(Val(PKfin.Text), "0.000")) Then
                    If ldesp = 0 Then
                        xdela = xv
                        ydela = yv
                        zdela = zv
                    End If
                    npaso = npaso + 1
                    elemento.mpunN = npaso
                    elemento.mpunpk = pki
                    elemento.mpunX = xv
                    elemento.mpunY = yv
                    elemento.mpunz = zv
                    elemento.mpunaz = angulo
                    elemento.mpunx1pen = 0
                    elemento.mpuny1pen = 0
                    elemento.mpunz1pen = 0
                    elemento.mpunx2pen = 0
                    elemento.mpuny2pen = 0
                    elemento.mpunz2pen = 0
                    elemento.mpunXdespla = xdela
                    elemento.mpunydespla = ydela
                    elemento.mpunzdespla = zdela
                    elemento.mpuncodigo = codpunto
                    elemento.mpunlocalizacion = 1
                    elemento.mpunradio = radio
                    elemento.mpunparam = paral
                    alist3.Add(elemento)
                End If
            Next c
            totpun3 = alist3.Count - 1
        Else
            ' Interval only: alist2 is copied to alist3 with the pen fields cleared and every
            ' other field kept.
            If checksingulares.Checked = False And checkintervalo.Checked = True Then
                totpun2 = alist2.Count
                For c = 0 To totpun2 - 1
                    elemento = alist2.Item(c)
                    pki = elemento.mpunpk
                    npaso = elemento.mpunN
                    xv = elemento.mpunX
                    yv = elemento.mpunY
                    zv = elemento.mpunz
                    angulo = elemento.mpunaz
                    xdela = elemento.mpunXdespla
                    ydela = elemento.mpunydespla
                    zdela = elemento.mpunzdespla
                    codpunto = elemento.mpuncodigo
                    radio = elemento.mpunradio
                    paral = elemento.mpunparam
                    elemento.mpunpk = pki
                    elemento.mpunN = npaso
                    elemento.mpunX = xv
                    elemento.mpunY = yv
                    elemento.mpunz = zv
                    elemento.mpunaz = angulo
                    elemento.mpunx1pen = 0
                    elemento.mpuny1pen = 0
                    elemento.mpunz1pen = 0
                    elemento.mpunx2pen = 0
                    elemento.mpuny2pen = 0
                    elemento.mpunz2pen = 0
                    elemento.mpunXdespla = xdela
                    elemento.mpunydespla = ydela
                    elemento.mpunzdespla = zdela
                    elemento.mpuncodigo = codpunto
                    elemento.mpunradio = radio
                    elemento.mpunparam = paral
                    alist3.Add(elemento)
                Next c
                totpun3 = alist3.Count - 1
            Else
                ' Both options: alist and alist2 are merged into alist3 in pk order and renumbered
                ' from 1. contador1 and contador2 index the two lists, and -1 marks a list as
                ' exhausted. The loop ends when both are exhausted.
                If checksingulares.Checked = True And checkintervalo.Checked = True Then
                    ' totpun and totpun2 are counts here, so the last index of each list is the
                    ' count minus 1.
                    totpun = alist.Count
                    totpun2 = alist2.Count
                    contador1 = 0
                    contador2 = 0
                    npaso = 0
                    Do
                        If contador1 = -1 And contador2 = -1 Then
                            Exit Do
                        End If
                        If contador1 <> -1 Then
                            elemento = alist.Item(contador1)
                            pkis = elemento.mpunpk
                            ' Singular points below PKini are skipped one per pass. The first one
                            ' above PKfin ends the singular list, which relies on alist being
                            ' ordered by pk.
                            If Val(Format(pkis, "0.000")) < Val(Format(Val(PKini.Text), "0.000")) Then
                                If (contador1 + 1) <= (totpun - 1) Then
                                    contador1 = contador1 + 1
                                    GoTo repe100
                                Else
                                    contador1 = -1
                                    GoTo repe100
                                End If
                            ElseIf Val(Format(pkis, "0.000")) > Val(Format(Val(PKfin.Text), "0.000")) Then
                                contador1 = -1
                                GoTo repe100
                            End If

                        End If
                        If contador2 <> -1 Then
                            elemento = alist2.Item(contador2)
                            pkid = elemento.mpunpk
                        End If
                        ' An interval station with exactly the same pk as the current singular
                        ' point is dropped, and the singular point is written on the next pass.
                        ' Example: singular 100 and 137.5 with interval 100, 120, 140 give 100
                        ' (from alist), 120, 137.5, 140.
                        If contador1 <> -1 And contador2 <> -1 And pkis = pkid Then
                            If (contador2 + 1) <= (totpun2 - 1) Then
                                contador2 = contador2 + 1
                            Else
                                contador2 = -1
                            End If
                        ElseIf contador1 <> -1 And contador2 <> -1 And pkis < pkid Or contador1 <> -1 And contador2 = -1 Then
                            elemento = alist.Item(contador1)
                            pki = elemento.mpunpk
                            xv = elemento.mpunX
                            yv = elemento.mpunY
                            zv = elemento.mpunz
                            angulo = elemento.mpunaz
                            xdela = elemento.mpunXdespla
                            ydela = elemento.mpunydespla
                            zdela = elemento.mpunzdespla
                            codpunto = elemento.mpuncodigo
                            radio = elemento.mpunradio
                            paral = elemento.mpunparam
                            npaso = npaso + 1
                            elemento.mpunN = npaso
                            elemento.mpunpk = pki
                            elemento.mpunX = xv
                            elemento.mpunY = yv
                            elemento.mpunz = zv
                            elemento.mpunaz = angulo
                            elemento.mpunx1pen = 0
                            elemento.mpuny1pen = 0
                            elemento.mpunz1pen = 0
                            elemento.mpunx2pen = 0
                            elemento.mpuny2pen = 0
                            elemento.mpunz2pen = 0
                            elemento.mpunXdespla = xdela
                            elemento.mpunydespla = ydela
                            elemento.mpunzdespla = zdela
                            elemento.mpuncodigo = codpunto
                            elemento.mpunlocalizacion = 1
                            elemento.mpunradio = radio
                            elemento.mpunparam = paral
                            alist3.Add(elemento)
                            If contador1 + 1 <= totpun - 1 Then
                                contador1 = contador1 + 1
                            Else
                                contador1 = -1
                            End If
                        ElseIf contador1 <> -1 And contador2 <> -1 And pkis > pkid Or contador1 = -1 And contador2 <> -1 Then
                            elemento = alist2.Item(contador2)
                            pki = elemento.mpunpk
                            xv = elemento.mpunX
                            yv = elemento.mpunY
                            zv = elemento.mpunz
                            angulo = elemento.mpunaz
                            xdela = elemento.mpunXdespla
                            ydela = elemento.mpunydespla
                            zdela = elemento.mpunzdespla
                            codpunto = elemento.mpuncodigo
                            radio = elemento.mpunradio
                            paral = elemento.mpunparam
                            npaso = npaso + 1
                            elemento.mpunN = npaso
                            elemento.mpunpk = pki
                            elemento.mpunX = xv
                            elemento.mpunY = yv
                            elemento.mpunz = zv
                            elemento.mpunaz = angulo
                            elemento.mpunx1pen = 0
                            elemento.mpuny1pen = 0
                            elemento.mpunz1pen = 0
                            elemento.mpunx2pen = 0
                            elemento.mpuny2pen = 0
                            elemento.mpunz2pen = 0
                            elemento.mpunXdespla = xdela
                            elemento.mpunydespla = ydela
                            elemento.mpunzdespla = zdela
                            elemento.mpuncodigo = codpunto
                            elemento.mpunlocalizacion = 1
                            elemento.mpunradio = radio
                            elemento.mpunparam = paral
                            alist3.Add(elemento)
                            If contador2 + 1 <= totpun2 - 1 Then
                                contador2 = contador2 + 1
                            Else
                                contador2 = -1
                            End If
                        Else
                            Exit Do
                        End If
' repe100 ends a pass without writing anything, after a skipped or ending singular point.
repe100:
                    Loop
                End If
            End If
        End If
        ' Space is the default. When several options are checked, tab takes precedence over comma
        ' and comma over space.
        sep = " "
        If opcionespasal.Checked = True Then
            sep = " "
        End If
        If opcioncomasal.Checked = True Then
            sep = ","
        End If
        If opciontabsal.Checked = True Then
            sep = Chr(9)
        End If

        ' The date text is day/month/year without leading zeros.
        dia = Date.Now.Day
        mes = Date.Now.Month
        ano = Date.Now.Year
        fec = dia & "/" & mes & "/" & ano
        cab = ""
        ' Fixed formats write the title line, a blank line, a line with the interval and offset,
        ' another blank line and, for the two named formats, a column header matching the
        ' separator.
        nomgenerado = Trim(nomgenerado)
        If formatofin.Text <> "Formato Múltiple" Then
            ' Padding the name to 60 characters puts the date at a fixed column after the leading
            ' space.
            Do While Len(nomgenerado) < 60
                nomgenerado = nomgenerado + " "
            Loop
            ldat = " " & nomgenerado & fec
            PrintLine(fich, ldat)
            ldat = " "
            PrintLine(fich, ldat)
            ' Str puts a leading space before a non-negative number, so the interval value appears
            ' with a space before it.
            ldat = "            " & frase22 & Str(valor) & "  " & frase23 & "  " & Format(ldesp, "0.00")
            PrintLine(fich, ldat)
            ldat = " "
            PrintLine(fich, ldat)
            ldat = ""
            If formatofin.Text = "N X Y Z C" Then
                If opcionespasal.Checked = True Then
                    cab = "     N        X           Y        Z         C"
                End If
                If opcioncomasal.Checked = True Then
                    cab = "N,X,Y,Z,C"
                End If
                If opciontabsal.Checked = True Then
                    cab = "  N         X                Y           Z         C"
                End If

                PrintLine(fich, cab)
            End If
            If formatofin.Text = "Pk D Z" Then
                If opcionespasal.Checked = True Then
                    cab = "    PK        D         Z"
                End If
                If opcioncomasal.Checked = True Then
                    cab = "Pk,D,Z"
                End If
                If opciontabsal.Checked = True Then
                    cab = "  Pk        D      Z "
                End If
                PrintLine(fich, cab)
            End If
        End If
        ' The Multiple-format header is built from tipodatosal(1..12). Each of the thirteen
        ' recognised names adds a cell, and an entry matching none adds nothing.
        If formatofin.Text = "Formato Múltiple" Then
            v = ""
            y = ""
            x = ""
            w = ""
            q = ""
            r = ""
            s = ""
            t = ""
            u = ""
            ' rut_espacios is given each label and a width, and its result becomes that label's
            ' header cell. Most widths track the padded widths of the record fields below, such as
            ' 8 for the number and 9 for the distance.
            Call rut_espacios(frase2, 8, v)
            Call rut_espacios(frase7, 8, y)
            Call rut_espacios(frase6, 9, x)
            Call rut_espacios(frase3, 12, w)
            Call rut_espacios(frase11, 10, q)
            Call rut_espacios(frase12, 11, r)
            Call rut_espacios(frase13, 8, s)
            Call rut_espacios(frase15, 9, t)
            Call rut_espacios(frase16, 9, u)
            ldat = " "
            ' With space or tab output, each header cell is followed by the separator, and the
            ' accumulated line becomes the header.
            If opcionespasal.Checked = True Or opciontabsal.Checked = True Then
                For lin = 1 To 12
                    If lin > 1 Then
                        ldat = ldat
                    End If
                    If tipodatosal(lin) = "PK" Then
                        ldat = ldat & "   PK    " & sep
                    End If
                    If tipodatosal(lin) = frase2 Then
                        ldat = ldat & v & sep
                    End If
                    If tipodatosal(lin) = "X" Then
                        ldat = ldat & "    X     " & sep
                    End If
                    If tipodatosal(lin) = "Y" Then
                        ldat = ldat & "     Y     " & sep
                    End If
                    If tipodatosal(lin) = "Z" Then
                        ldat = ldat & "    Z   " & sep
                    End If
                    If tipodatosal(lin) = frase7 Then
                        ldat = ldat & y & sep
                    End If
                    If tipodatosal(lin) = frase6 Then
                        ldat = ldat & x & sep
                    End If
                    If tipodatosal(lin) = frase3 Then
                        ldat = ldat & w & sep
                    End If
                    If tipodatosal(lin) = frase11 Then
                        ldat = ldat & q & sep
                    End If
                    If tipodatosal(lin) = frase12 Then
                        ldat = ldat & r & sep
                    End If
                    If tipodatosal(lin) = frase13 Then
                        ldat = ldat & s & sep
                    End If
                    If tipodatosal(lin) = frase15 Then
                        ldat = ldat & t & sep
                    End If
                    If tipodatosal(lin) = frase16 Then
                        ldat = ldat & u & sep
                    End If
                Next
                cab = ldat
            End If
            ' Comma output uses the trimmed labels and then drops the trailing comma. Example:
            ' with ldat starting as a single space, PK, X and Y give " PK,X,Y," and then "
            ' PK,X,Y".
            If opcioncomasal.Checked = True Then
                For lin = 1 To 12
                    If lin > 1 Then
                        ldat = ldat
                    End If
                    If tipodatosal(lin) = "PK" Then
                        ldat = ldat & "PK" & ","
                    End If
                    If tipodatosal(lin) = frase2 Then
                        ldat = ldat & Trim(frase2) & ","
                    End If
                    If tipodatosal(lin) = "X" Then
                        ldat = ldat & "X" & ","
                    End If
                    If tipodatosal(lin) = "Y" Then
                        ldat = ldat & "Y" & ","
                    End If
                    If tipodatosal(lin) = "Z" Then
                        ldat = ldat & "Z" & ","
                    End If
                    If tipodatosal(lin) = frase7 Then
                        ldat = ldat & Trim(frase7) & ","
                    End If
                    If tipodatosal(lin) = frase6 Then
                        ldat = ldat & Trim(frase6) & ","
                    End If
                    If tipodatosal(lin) = frase3 Then
                        ldat = ldat & Trim(frase3) & ","
                    End If
                    If tipodatosal(lin) = frase11 Then
                        ldat = ldat & Trim(frase11) & ","
                    End If
                    If tipodatosal(lin) = frase12 Then
                        ldat = ldat & Trim(frase12) & ","
                    End If
                    If tipodatosal(lin) = frase13 Then
                        ldat = ldat & Trim(frase13) & ","
                    End If
                    If tipodatosal(lin) = frase15 Then
                        ldat = ldat & Trim(frase15) & ","
                    End If
                    If tipodatosal(lin) = frase16 Then
                        ldat = ldat & Trim(frase16) & ","
                    End If
                Next
                ldat = Mid(ldat, 1, Len(ldat) - 1)
                cab = ldat
            End If


            ' A header of up to 71 characters uses the fixed title layout. A wider header pads the
            ' name to the header width minus 14, so the date ends near the header's end, and
            ' centres the interval line. Example: a 100-character header and a 30-character
            ' interval line get 35 leading spaces.
            If Len(cab) <= 71 Then
                Do While Len(nomgenerado) < 60
                    nomgenerado = nomgenerado + " "
                Loop
                ldat = " " & nomgenerado & fec
                PrintLine(fich, ldat)
                ldat = " "
                PrintLine(fich, ldat)
                ldat = "            " & frase22 & Str(valor) & frase23 & Format(ldesp, "0.00")
                PrintLine(fich, ldat)
                ldat = " "
                PrintLine(fich, ldat)
            Else
                Do While Len(nomgenerado) < Len(cab) - 14
                    nomgenerado = nomgenerado + " "
                Loop
                ldat = " " & nomgenerado & fec
                PrintLine(fich, ldat)
                ldat = " "
                PrintLine(fich, ldat)
                ldat = frase22 & Str(valor) & frase23 & Format(ldesp, "0.00")
                resmen = ldat
                For c = 1 To (Len(cab) - Len(ldat)) / 2
                    resmen = " " & resmen
                Next
                PrintLine(fich, resmen)
                ldat = " "
                PrintLine(fich, ldat)
            End If

            PrintLine(fich, cab)
        End If

        ' Writes one line per alist3 record. When alist3 is empty, totpun3 is -1 and no record is
        ' written.
        totpun3 = alist3.Count - 1
        progres2.Minimum = 0
        progres2.Maximum = totpun3
        progres2.Value = 0
        inicioanterior = 0
        ldat = ""
        For c = 0 To totpun3
            progres2.Value = c
            Application.DoEvents()
            elemento = alist3.Item(c)
            npaso = elemento.mpunN
            ' The listed X, Y and Z are those of the offset point. The x1peng, y1peng and z1peng
            ' variables keep the axis point for the axis fields.
            xv = elemento.mpunXdespla
            yv = elemento.mpunydespla
            zv = elemento.mpunzdespla
            pki = elemento.mpunpk
            codgen = Trim(elemento.mpuncodigo)
            angulo = elemento.mpunaz
            x1peng = elemento.mpunX
            y1peng = elemento.mpunY
            z1peng = elemento.mpunz
            radio = elemento.mpunradio
            paral = elemento.mpunparam
            ' With a profile checked or polyline input, the Z written for both the axis and the
            ' offset point is the profile elevation from hallar_cota_rasante, not the plan z.
            If checkalzado.Checked = True Or Trim(formatoini.Text) = "POLILINEA" Then
                hallar_cota_rasante(pki, cotalzada)
                zv = cotalzada
                z1peng = cotalzada
            End If
            ' The chosen elevations are also stored back into alist3, not only written to the
            ' file.
            elemento.mpunzdespla = zv
            elemento.mpunz = z1peng
            alist3.Item(c) = elemento
            ' The distance field always carries the despla text value, even when the offset option
            ' is off.
            dista = Val(despla.Text)
            ' Each value is formatted and then passed through rutpunto before it is padded.
            ast = Format(npaso, "#######0")
            xd = Format(xv, "#####0.000")
            rutpunto(xd)
            yd = Format(yv, "######0.000")
            rutpunto(yd)
            zd = Format(zv, "###0.000")
            rutpunto(zd)
            kd = Format(pki, "####0.000")
            rutpunto(kd)
            angs = Format(angulo, "##0.0000")
            rutpunto(angs)
            dis = Format(dista, "###0.000")
            rutpunto(dis)
            x1 = Format(x1peng, "#####0.000")
            rutpunto(x1)
            y1 = Format(y1peng, "######0.000")
            rutpunto(y1)
            z1 = Format(z1peng, "###0.000")
            rutpunto(z1)
            Am = Format(radio, "####0.000")
            rutpunto(Am)
            P = Format(paral, "####0.000")
            rutpunto(P)
            ' Any stored code is replaced by "PK_" followed by the formatted pk text. Example: pk
            ' 1234.5 formats as "1234.500" before rutpunto.
            codgen = "PK_" & Trim(kd)

            ' Past the plan end pkfinplan, both the offset and the axis X and Y are written as
            ' dashes. Z and the other fields are still written.
            If pki > pkfinplan Then
                xd = "   -    "
                yd = "   -    "
                x1 = "   -    "
                y1 = "   -    "
            End If

            columna = ""
            Dim varst As String = "punto"
            Dim varpk As String = "pk"
            Dim varxdela As String = "xxx"
            Dim varydela As String = "yyy"
            Dim varzdela As String = "zzz"
            Dim varang As String = "acimut"
            Dim vardis As String = "dista"
            Dim varcod As String = "codigo"
            Dim varx1 As String = "xxxeje"
            Dim vary1 As String = "yyyeje"
            Dim varz1 As String = "zzzeje"
            Dim varAm As String = "radio"
            Dim varP As String = "param"


            ' columna names the first field of the line: N for "N X Y Z C", Pk for "Pk D Z", and
            ' tipodatosal(1) for the Multiple format. That field is padded on the right so it is
            ' left-aligned, and the others are padded on the left so they are right-aligned.
            If formatofin.Text = "N X Y Z C" Then
                columna = varst
            End If
            If formatofin.Text = "Pk D Z" Then
                columna = varpk
            End If
            If formatofin.Text = "Formato Múltiple" Then
                If tipodatosal(1) = "PK" Then
                    columna = varpk
                End If
                If tipodatosal(1) = frase2 Then
                    columna = varst
                End If
                If tipodatosal(1) = "X" Then
                    columna = varxdela
                End If
                If tipodatosal(1) = "Y" Then
                    columna = varydela
                End If
                If tipodatosal(1) = "Z" Then
                    columna = varzdela
                End If
                If tipodatosal(1) = frase7 Then
                    columna = varang
                End If
                If tipodatosal(1) = frase6 Then
                    columna = vardis
                End If
                If tipodatosal(1) = frase3 Then
                    columna = varcod
                End If
                If tipodatosal(1) = frase11 Then
                    columna = varx1
                End If
                If tipodatosal(1) = frase12 Then
                    columna = vary1
                End If
                If tipodatosal(1) = frase13 Then
                    columna = varz1
                End If
                If tipodatosal(1) = frase15 Then
                    columna = varAm
                End If
                If tipodatosal(1) = frase16 Then
                    columna = varP
                End If
            End If

            ' Fixed widths: number 8, offset X 10, offset Y 11, Z 8, pk 9, azimuth 8, distance 9,
            ' axis X 10, axis Y 11, axis Z 8, and 9 for each of the last two fields.
            Do While Len(ast) < 8
                If columna = varst Then
                    ast = ast & " "
                Else
                    ast = " " & ast
                End If
            Loop

            Do While Len(xd) < 10
                If columna = varxdela Then
                    xd = xd & " "
                Else
                    xd = " " & xd
                End If
            Loop
            Do While Len(yd) < 11
                If columna = varydela Then
                    yd = yd & " "
                Else
                    yd = " " & yd
                End If
            Loop
            Do While Len(zd) < 8

                If columna = varzdela Then
                    zd = zd & " "
                Else
                    zd = " " & zd
                End If
            Loop

            Do While Len(kd) < 9
                If columna = varpk Then
                    kd = kd & " "
                Else
                    kd = " " & kd
                End If
            Loop
            ' The code is padded on the right to 10 characters, whichever field comes first.
            Do While Len(codgen) < 10
                If columna = varcod Then
                    codgen = codgen & " "
                Else
                    codgen = codgen & " "
                End If
            Loop

            Do While Len(angs) < 8
                If columna = varang Then
                    angs = angs & " "
                Else
                    angs = " " & angs
                End If
            Loop

            Do While Len(dis) < 9
                If columna = vardis Then
                    dis = dis & " "
                Else
                    dis = " " & dis
                End If
            Loop
            Do While Len(x1) < 10
                If columna = varx1 Then
                    x1 = x1 & " "
                Else
                    x1 = " " & x1
                End If
            Loop
            Do While Len(y1) < 11
                If columna = vary1 Then
                    y1 = y1 & " "
                Else
                    y1 = " " & y1
                End If
            Loop
            Do While Len(z1) < 8
                If columna = varz1 Then
                    z1 = z1 & " "
                Else
                    z1 = " " & z1
                End If
            Loop
            Do While Len(Am) < 9
                If columna = varAm Then
                    Am = Am & " "
                Else
                    Am = " " & Am
                End If
            Loop
            Do While Len(P) < 9
                If columna = varP Then
                    P = P & " "
                Else
                    P = " " & P
                End If
            Loop

            ' Comma and tab output remove all padding, so only the space option keeps columns
            ' aligned.
            If opcioncomasal.Checked = True Or opciontabsal.Checked = True Then
                ast = Trim(ast)
                xd = Trim(xd)
                yd = Trim(yd)
                zd = Trim(zd)
                kd = Trim(kd)
                angs = Trim(angs)
                dis = Trim(dis)
                x1 = Trim(x1)
                y1 = Trim(y1)
                z1 = Trim(z1)
                codgen = Trim(codgen)
                Am = Trim(Am)
                P = Trim(P)
            End If
            If formatofin.Text = "N X Y Z C" Then
                ldat = ast & sep & xd & sep & yd & sep & zd & sep & codgen
            End If
            If formatofin.Text = "Pk D Z" Then
                ldat = kd & sep & dis & sep & zd
            End If
            ' The Multiple format joins the fields in tipodatosal order and puts a separator
            ' before every slot after the first, so an unrecognised slot still leaves an empty
            ' field between two separators.
            If formatofin.Text = "Formato Múltiple" Then
                ldat = ""
                For lin = 1 To 12
                    If lin > 1 Then
                        ldat = ldat & sep
                    End If
                    If tipodatosal(lin) = "PK" Then
                        ldat = ldat & kd
                    End If
                    If tipodatosal(lin) = frase2 Then
                        ldat = ldat & ast
                    End If
                    If tipodatosal(lin) = "X" Then
                        ldat = ldat & xd
                    End If
                    If tipodatosal(lin) = "Y" Then
                        ldat = ldat & yd
                    End If
                    If tipodatosal(lin) = "Z" Then
                        ldat = ldat & zd
                    End If
                    If tipodatosal(lin) = frase7 Then
                        ldat = ldat & angs
                    End If
                    If tipodatosal(lin) = frase6 Then
                        ldat = ldat & dis
                    End If
                    If tipodatosal(lin) = frase3 Then
                        ldat = ldat & codgen
                    End If
                    If tipodatosal(lin) = frase11 Then
                        ldat = ldat & x1
                    End If
                    If tipodatosal(lin) = frase12 Then
                        ldat = ldat & y1
                    End If
                    If tipodatosal(lin) = frase13 Then
                        ldat = ldat & z1
                    End If
                    If tipodatosal(lin) = frase15 Then
                        ldat = ldat & Am
                    End If
                    If tipodatosal(lin) = frase16 Then
                        ldat = ldat & P
                    End If

                Next
            End If

            PrintLine(fich, ldat)
        Next c
        progres2.Value = 0
        FileClose(fich)
        Call mensaje(frase5, "A", frase0, respuesta)
        verfichsalida.Enabled = True
        verfichsalida.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
        ' dataconvert.cfg under direccionbase is opened for random access with records the size of
        ' registro1. Record 25 is read, its cs3 is set to the trimmed camino, and the record is
        ' written back with its other fields as read.
        longitud = Len(registro1)
        nfiles = FreeFile() 'buscamos el primer archivo libre
        FileOpen(nfiles, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud)
        FileGet(nfiles, registro1, 25)
        registro1.cs3 = Trim(camino)
        FilePut(nfiles, registro1, 25)
        FileClose(nfiles)
' salir2 is also the target of the Multiple-format cancel. From here on, the accept and graphic
' buttons are enabled again with their normal images.
salir2:
        aceptar.Enabled = True
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        aceptar.ForeColor = Color.White
        graficplan.Enabled = True
        graficplan.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
    End Sub

End Class
