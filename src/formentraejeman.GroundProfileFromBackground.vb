' Builds a table of chainage against elevation by crossing the alignment stored in the open record
' file numfichmedio with the straight background segments held in alist, and writes the sorted
' pairs to a text file the user picks. Each alignment element is first cut into chords. Straight
' elements give one chord, while arcs and clothoids are stepped through analiza_circulo or
' analiza_rep_clotoide, which read the shared fields (pktraz, xtraz, radiotraz, longitraz and
' others) and return the next point in xsal and ysal. Background segments are narrowed twice,
' first by distance and then by bounding box against coarse chords of about one unit. Only then
' are finer chords of about a fifth of a unit intersected with them. Crossings collect in ce,
' which rut_AmpliarCe enlarges on demand, and are bubble-sorted by chainage before output.
Imports System.Math
Partial Public Class formentraejeman
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing unless more than four alignment records exist and alist is not empty. It
    ''' expects numfichmedio to be open with element records from 4 through totmedio, because every
    ''' element j also reads record j+1.
    ''' </summary>
    Private Sub rut_ObtenerLongitudinal()
        Dim cad, cad1 As String
        Dim zaux, azpos, radiopos, m, n, s, y As Double
        Dim i, j, k As Integer
        Dim kts, ktrams, nfon, mfon, iseg, nseg, mseg As Double
        Dim feje As String
        Dim trazoseg As regissecmentado
        Dim regfondo, regfondoaux As regisfondo
        Dim xanta, yanta, isal, ksal, vnta, vsal As Double
        Dim xtr, ytr, xpos, ypos As Double
        Dim albc_tramos As New ArrayList
        Dim albc_coinci As New ArrayList
        Dim albc_segmentos As New ArrayList
        Dim coinci As Double
        ' Column 0 holds the chainage of a crossing and column 1 its elevation. Rows are filled
        ' from 1 upward, since nc starts at 0 and is incremented before each write, so row 0 is
        ' never used.
        Dim ce(1000, 1) As Double
        Dim nc As Integer
        Dim ltx, margen, dist As Double
        Dim ltefich As Integer
        Dim ntxt As String
        ' Row r of rep holds element r+3, so row 1 is record 4. The bounds are replaced by the
        ' ReDim further down.
        Dim rep(400, 4) As Double
        Dim reghordis As New regisconfig
        Dim rwid As Integer
        Panel1.Focus()
        Dim regpkabs As Double
        Dim regpkabs1 As Integer
        Dim ntradio, vposlong, vtr_param, longtotal, pkactual As Double
        Dim m1, n1, xcruce, dk As Double
        Dim vntradio As Integer
        Dim vpos_long, vtr_long As String
        If totmedio > 4 And alist.Count > 0 Then
            'busco la direccion de la base
            rwid = Len(reghordis)
            ' Record 41 of dataconvert.cfg holds, in cs3, the folder offered as the starting
            ' location in the file dialog.
            ltefich = FreeFile()
            FileOpen(ltefich, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , rwid)
            FileGet(ltefich, reghordis, 41)
            camino = Trim(reghordis.cs3)
            FileClose(ltefich)
            vcadena1 = "  " & frase19
            vcadena2 = frase20
            vcadena3 = camino
            vcadena4 = "ascii(.mlo)|*.mlo"
            vcadena5 = "generar"
            ' The dialog leaves the chosen output path in vcadena3. An empty result cancels the
            ' whole routine before any file is written.
            FormSelec_nom.ShowDialog()
            If vcadena3 = "" Then Exit Sub
            cad1 = Trim(vcadena3)
            cad = Trim(vcadena4)
            If cad1 = "" Then Exit Sub
            rwid = Len(reghordis)
            ltefich = FreeFile()
            ' Writes camino back into record 41, so the next run offers the same folder.
            FileOpen(ltefich, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , rwid)
            FileGet(ltefich, reghordis, 41)
            reghordis.cs3 = Trim(camino)
            FilePut(ltefich, reghordis, 41)
            FileClose(ltefich)
            ToolProgres1.Visible = True
            Application.DoEvents()
            ToolProceso1.Text = frase29
            Application.DoEvents()
            If totmedio > 3 Then
                ' Caches start x, start y and length of every element so that the distance filter
                ' below does not read the file once per background segment.
                ReDim rep(totmedio - 3, 4)
                For i = 4 To totmedio
                    FileGet(numfichmedio, regmedioplan, i)
                    rep(i - 3, 0) = regmedioplan.pxx
                    rep(i - 3, 1) = regmedioplan.pyy
                    rep(i - 3, 2) = regmedioplan.plongi
                Next
            End If
            ToolProgres1.Minimum = 0
            ToolProgres1.Maximum = (alist.Count) - 1
            ToolProgres1.Value = 0
            If alist.Count <> 0 Then
                For i = 0 To (alist.Count) - 1
                    ToolProgres1.Value = i
                    regfondo = alist(i)
                    xanta = regfondo.fx1
                    yanta = regfondo.fy1
                    ksal = regfondo.fx2
                    isal = regfondo.fy2
                    feje = regfondo.ftipo
                    ' Only "recta" entries are ever considered. Entries of any other type never
                    ' reach the later steps.
                    If feje = "recta" Then
                        For j = 1 To totmedio - 3
                            xtr = rep(j, 0)
                            ytr = rep(j, 1)
                            ltx = rep(j, 2)
                            vnta = Sqrt((xtr - xanta) ^ 2 + (ytr - yanta) ^ 2)
                            vsal = Sqrt((xtr - ksal) ^ 2 + (ytr - isal) ^ 2)
                            ' Keeps a segment if either endpoint lies within the element's length
                            ' plus 10 units of that element's start. For example, with an element
                            ' starting at (100,0) and 50 long, an endpoint at (155,0) is 55 away,
                            ' which is at most 60, so the segment is kept.
                            If vnta <= ltx + 10 Or vsal <= ltx + 10 Then
                                regfondoaux = regfondo
                                albc_tramos.Add(regfondoaux)
                                ' Exit For stops at the first matching element, so each segment is
                                ' added at most once.
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If
            'Ahora calculo los tramos que han dado su coordenada Z a mis tramos
            albc_coinci.Clear()
            ToolProgres1.Minimum = 4
            ToolProgres1.Maximum = totmedio - 1
            ToolProgres1.Value = 4
            ' First, coarse pass. The chords built here serve only to pick which background
            ' segments are close enough to be intersected later.
            For j = 4 To totmedio - 1
                ToolProgres1.Value = j
                FileGet(numfichmedio, regmedioplan, j)
                regpkabs1 = regmedioplan.ptipo
                regpkabs = regmedioplan.ppk
                xtr = regmedioplan.pxx
                ytr = regmedioplan.pyy
                zaux = regmedioplan.paz
                ntradio = regmedioplan.pradio
                vposlong = regmedioplan.plongi
                vtr_param = regmedioplan.pparam
                ' The start of the following record is the end of the current element, and it
                ' supplies the end point of a straight element's chord.
                FileGet(numfichmedio, regmedioplan, j + 1)
                xpos = regmedioplan.pxx
                ypos = regmedioplan.pyy
                azpos = regmedioplan.paz
                radiopos = regmedioplan.pradio
                If regpkabs1 = 1 Then
                    ' Elements of zero length produce no chords and are skipped to the end of the
                    ' loop.
                    If vposlong = 0 Then GoTo 333
                    trazoseg.secpk = regpkabs
                    trazoseg.secx1 = xtr
                    trazoseg.secy1 = ytr
                    trazoseg.secx2 = xpos
                    trazoseg.secy2 = ypos
                    trazoseg.sectipo = 1
                    trazoseg.secnumelement = j
                    albc_coinci.Add(trazoseg)
                End If
                If regpkabs1 = 2 Then
                    If vposlong = 0 Then GoTo 333
                    ' These fields are the input that analiza_circulo works from. isal and vsal
                    ' receive the element start as well.
                    pktraz = regpkabs
                    xtraz = xtr
                    ytraz = ytr
                    aztraz = zaux
                    longtotal = vposlong
                    radiotraz = ntradio
                    isal = xtr
                    vsal = ytr
                    ' The step is the length divided by its whole part, which is about 1 unit. For
                    ' example, a length of 12.5 gives 12.5 / 12 ≈ 1.0417, so 12 chords. A length
                    ' below 1 gives a single chord of the full length.
                    If Truncate(longtotal) > 0 Then
                        dist = longtotal / Truncate(longtotal) / 1
                    Else
                        dist = longtotal / 1
                    End If
                    xanta = xtr
                    yanta = ytr
                    longitraz = dist
                    pkactual = pktraz
                    ' longitraz is the distance from the element start to the end of the chord
                    ' being built, and pkactual is the chainage of that chord's start. The
                    ' 0.000001 slack keeps the last chord when rounding pushes the running sum
                    ' just past the length.
                    While True
                        analiza_circulo()
                        xpos = xsal
                        ypos = ysal
                        xtr = xanta
                        ytr = yanta
                        xpos = xpos
                        ypos = ypos
                        trazoseg.secpk = pkactual
                        trazoseg.secx1 = xtr
                        trazoseg.secy1 = ytr
                        trazoseg.secx2 = xpos
                        trazoseg.secy2 = ypos
                        trazoseg.sectipo = 2
                        trazoseg.secnumelement = j
                        albc_coinci.Add(trazoseg)
                        xanta = xpos
                        yanta = ypos
                        longitraz = longitraz + dist
                        If Not (longitraz <= longtotal + 0.000001) Then Exit While
                        pkactual = pkactual + dist
                    End While
                    ' This marks the arc as the previous element type once it has been stepped.
                    trazoant = "arco"

                End If

                If regpkabs1 = 3 Then
                    If vposlong = 0 Then GoTo 333
                    pktraz = regpkabs
                    xtraz = xtr
                    ytraz = ytr
                    aztraz = zaux
                    longtotal = vposlong
                    radiotraz = ntradio
                    ' A clothoid also needs its parameter, then the radius, parameter and type of
                    ' both neighbouring elements.
                    paramtraz = vtr_param
                    isal = xtr
                    vsal = ytr
                    ' At j = 4 there is no earlier element record to read, so the first
                    ' element has no previous element.
                    If j > 4 Then
                        FileGet(numfichmedio, regmedioplan, j - 1)
                        radioanttraz = regmedioplan.pradio
                        paramanttraz = regmedioplan.pparam
                        If regmedioplan.ptipo = 1 Then trazoant = "recta"
                        If regmedioplan.ptipo = 2 Then trazoant = "arco"
                        If regmedioplan.ptipo = 3 Then trazoant = "clotoide"
                    Else
                        trazoant = ""
                        radioanttraz = 0
                        paramanttraz = 0
                    End If
                    ' Loads the following element's chainage, radius, parameter, position and
                    ' azimuth into the shared fields.
                    FileGet(numfichmedio, regmedioplan, j + 1)
                    pkpostraz = regmedioplan.ppk
                    radiopostraz = regmedioplan.pradio
                    parampostraz = regmedioplan.pparam
                    xpostraz = regmedioplan.pxx
                    ypostraz = regmedioplan.pyy
                    azpostraz = regmedioplan.paz
                    If regmedioplan.ptipo = 1 Then trazopos = "recta"
                    If regmedioplan.ptipo = 2 Then trazopos = "arco"
                    If regmedioplan.ptipo = 3 Then trazopos = "clotoide"
                    ' At the last element, or next to a straight, the neighbour on the other side
                    ' is replaced. It becomes either an arc with the clothoid's own radius and
                    ' parameter 0, or a straight with radius 0. This gives analiza_rep_clotoide a
                    ' straight–clothoid–arc pair to work with.
                    If j = totmedio - 1 And trazoant = "recta" Then
                        trazopos = "arco"
                        radiopostraz = radiotraz
                        parampostraz = 0
                    End If
                    If j = totmedio - 1 And trazoant = "arco" Then
                        trazopos = "recta"
                        radiopostraz = 0
                        parampostraz = 0
                    End If
                    If trazoant = "recta" And trazopos = "clotoide" Then
                        trazopos = "arco"
                        radiopostraz = radiotraz
                        parampostraz = 0
                    End If
                    If trazoant = "clotoide" And trazopos = "recta" Then
                        trazoant = "arco"
                        radioanttraz = radiotraz
                        paramanttraz = 0
                    End If
                    ' Same step rule as for arcs, about 1 unit. For example, a length of 3.7 gives
                    ' 3.7 / 3 ≈ 1.233, so 3 chords.
                    If Truncate(longtotal) > 0 Then
                        dist = longtotal / Truncate(longtotal) / 1
                    Else
                        dist = longtotal / 1
                    End If
                    xanta = xtr
                    yanta = ytr
                    longitraz = dist
                    pkactual = pktraz
                    While True
                        analiza_rep_clotoide()
                        xpos = xsal
                        ypos = ysal
                        xtr = xanta
                        ytr = yanta
                        xpos = xpos
                        ypos = ypos
                        trazoseg.secpk = pkactual
                        trazoseg.secx1 = xtr
                        trazoseg.secy1 = ytr
                        trazoseg.secx2 = xpos
                        trazoseg.secy2 = ypos
                        trazoseg.sectipo = 3
                        trazoseg.secnumelement = j
                        albc_coinci.Add(trazoseg)
                        xanta = xpos
                        yanta = ypos
                        longitraz = longitraz + dist
                        If Not (longitraz <= longtotal + 0.000001) Then Exit While
                        pkactual = pkactual + dist
                    End While
                    ' This marks the clothoid as the previous element type once it has been
                    ' stepped.
                    trazoant = "clotoide"
                End If
333:
            Next
            'Calculo que tramos de fondo coinciden entre si
            ToolProgres1.Minimum = 0
            ' The Math.Max keeps Maximum at 0 when the list is empty, so it never drops below
            ' Minimum.
            ToolProgres1.Maximum = Math.Max(albc_tramos.Count - 1, 0)
            ToolProgres1.Value = 0
            If albc_tramos.Count <> 0 Then
                For i = 0 To (albc_tramos.Count) - 1
                    ToolProgres1.Value = i
                    regfondo = albc_tramos(i)
                    xanta = regfondo.fx1
                    yanta = regfondo.fy1
                    ksal = regfondo.fx2
                    isal = regfondo.fy2
                    feje = regfondo.ftipo
                    If feje = "recta" Then
                        ' Orders the endpoints so that kts–ktrams and nfon–mfon are the x and y
                        ' ranges of the segment's bounding box.
                        If xanta <= ksal Then
                            kts = xanta
                            ktrams = ksal
                        Else
                            kts = ksal
                            ktrams = xanta
                        End If
                        If yanta <= isal Then
                            nfon = yanta
                            mfon = isal
                        Else
                            nfon = isal
                            mfon = yanta
                        End If
                        ' Compares the segment against each coarse chord in turn. The chord's box
                        ' is built the same way in iseg–s and nseg–mseg.
                        For j = 0 To albc_coinci.Count - 1
                            trazoseg = albc_coinci(j)
                            xtr = trazoseg.secx1
                            ytr = trazoseg.secy1
                            xpos = trazoseg.secx2
                            ypos = trazoseg.secy2
                            If xtr <= xpos Then
                                iseg = xtr
                                s = xpos
                            Else
                                iseg = xpos
                                s = xtr
                            End If

                            If ytr <= ypos Then
                                nseg = ytr
                                mseg = ypos
                            Else
                                nseg = ypos
                                mseg = ytr
                            End If

                            ' Keeps a bottom segment whose bounding box, widened by 2 units,
                            ' overlaps the box of any coarse chord. The boxes overlap when both
                            ' their x ranges and their y ranges overlap, so nested or crossing
                            ' boxes count.
                            If kts - 2 <= s And iseg <= ktrams + 2 And nfon - 2 <= mseg And nseg <= mfon + 2 Then
                                regfondoaux = regfondo
                                albc_segmentos.Add(regfondoaux)
                                ' Stops at the first overlapping chord, so each segment enters
                                ' albc_segmentos once at most.
                                Exit For
                            End If

                        Next
                    End If
                Next
            End If
            '/////////////////////////////////////
            'Ahora calculo los tramos que han dado su coordenada Z a mis tramos
            If totmedio > 4 Then
                ' Second, fine pass. The coarse chords are discarded and the alignment is cut
                ' again with a step five times shorter. Only these chords are intersected.
                albc_coinci.Clear()
                ToolProgres1.Minimum = 4
                ToolProgres1.Maximum = totmedio - 1
                ToolProgres1.Value = 4
                For j = 4 To totmedio - 1
                    ToolProgres1.Value = j
                    FileGet(numfichmedio, regmedioplan, j)
                    regpkabs1 = regmedioplan.ptipo
                    regpkabs = regmedioplan.ppk
                    xtr = regmedioplan.pxx
                    ytr = regmedioplan.pyy
                    zaux = regmedioplan.paz
                    ntradio = regmedioplan.pradio
                    vposlong = regmedioplan.plongi
                    vtr_param = regmedioplan.pparam
                    FileGet(numfichmedio, regmedioplan, j + 1)
                    xpos = regmedioplan.pxx
                    ypos = regmedioplan.pyy
                    azpos = regmedioplan.paz
                    radiopos = regmedioplan.pradio
                    If regpkabs1 = 1 Then
                        If vposlong = 0 Then GoTo 334
                        trazoseg.secpk = regpkabs
                        trazoseg.secx1 = xtr
                        trazoseg.secy1 = ytr
                        trazoseg.secx2 = xpos
                        trazoseg.secy2 = ypos
                        trazoseg.sectipo = 1
                        trazoseg.secnumelement = j
                        albc_coinci.Add(trazoseg)
                    End If
                    If regpkabs1 = 2 Then
                        If vposlong = 0 Then GoTo 334
                        pktraz = regpkabs
                        xtraz = xtr
                        ytraz = ytr
                        aztraz = zaux
                        longtotal = vposlong
                        radiotraz = ntradio
                        isal = xtr
                        vsal = ytr
                        If Truncate(longtotal) > 0 Then
                            ' For example, a length of 12.5 gives 12.5 / 12 / 5 ≈ 0.2083, so 60
                            ' chords. A length below 1 gives five chords of a fifth of the length
                            ' each.
                            dist = longtotal / Truncate(longtotal) / 5
                        Else
                            dist = longtotal / 5
                        End If
                        xanta = xtr
                        yanta = ytr
                        longitraz = dist
                        pkactual = pktraz
                        While True
                            analiza_circulo()
                            xpos = xsal
                            ypos = ysal
                            xtr = xanta
                            ytr = yanta
                            xpos = xpos
                            ypos = ypos
                            trazoseg.secpk = pkactual
                            trazoseg.secx1 = xtr
                            trazoseg.secy1 = ytr
                            trazoseg.secx2 = xpos
                            trazoseg.secy2 = ypos
                            trazoseg.sectipo = 2
                            trazoseg.secnumelement = j
                            albc_coinci.Add(trazoseg)
                            xanta = xpos
                            yanta = ypos
                            longitraz = longitraz + dist
                            If Not (longitraz <= longtotal + 0.000001) Then Exit While
                            pkactual = pkactual + dist
                        End While
                        trazoant = "arco"

                    End If

                    If regpkabs1 = 3 Then
                        If vposlong = 0 Then GoTo 334
                        pktraz = regpkabs
                        xtraz = xtr
                        ytraz = ytr
                        aztraz = zaux
                        longtotal = vposlong
                        radiotraz = ntradio
                        paramtraz = vtr_param
                        isal = xtr
                        vsal = ytr
                        If j > 4 Then
                            FileGet(numfichmedio, regmedioplan, j - 1)
                            radioanttraz = regmedioplan.pradio
                            paramanttraz = regmedioplan.pparam
                            If regmedioplan.ptipo = 1 Then trazoant = "recta"
                            If regmedioplan.ptipo = 2 Then trazoant = "arco"
                            If regmedioplan.ptipo = 3 Then trazoant = "clotoide"
                        Else
                            trazoant = ""
                            radioanttraz = 0
                            paramanttraz = 0
                        End If
                        FileGet(numfichmedio, regmedioplan, j + 1)
                        pkpostraz = regmedioplan.ppk
                        radiopostraz = regmedioplan.pradio
                        parampostraz = regmedioplan.pparam
                        xpostraz = regmedioplan.pxx
                        ypostraz = regmedioplan.pyy
                        azpostraz = regmedioplan.paz
                        If regmedioplan.ptipo = 1 Then trazopos = "recta"
                        If regmedioplan.ptipo = 2 Then trazopos = "arco"
                        If regmedioplan.ptipo = 3 Then trazopos = "clotoide"
                        If j = totmedio - 1 And trazoant = "recta" Then
                            trazopos = "arco"
                            radiopostraz = radiotraz
                            parampostraz = 0
                        End If
                        If j = totmedio - 1 And trazoant = "arco" Then
                            trazopos = "recta"
                            radiopostraz = 0
                            parampostraz = 0
                        End If
                        If trazoant = "recta" And trazopos = "clotoide" Then
                            trazopos = "arco"
                            radiopostraz = radiotraz
                            parampostraz = 0
                        End If
                        If trazoant = "clotoide" And trazopos = "recta" Then
                            trazoant = "arco"
                            radioanttraz = radiotraz
                            paramanttraz = 0
                        End If
                        If Truncate(longtotal) > 0 Then
                            ' Same fifth-of-a-unit step as for arcs. For example, a length of 3.7
                            ' gives 3.7 / 3 / 5 ≈ 0.2467, so 15 chords.
                            dist = longtotal / Truncate(longtotal) / 5
                        Else
                            dist = longtotal / 5
                        End If
                        xanta = xtr
                        yanta = ytr
                        longitraz = dist
                        pkactual = pktraz
                        While True
                            analiza_rep_clotoide()
                            xpos = xsal
                            ypos = ysal
                            xtr = xanta
                            ytr = yanta
                            xpos = xpos
                            ypos = ypos
                            trazoseg.secpk = pkactual
                            trazoseg.secx1 = xtr
                            trazoseg.secy1 = ytr
                            trazoseg.secx2 = xpos
                            trazoseg.secy2 = ypos
                            trazoseg.sectipo = 3
                            trazoseg.secnumelement = j
                            albc_coinci.Add(trazoseg)
                            xanta = xpos
                            yanta = ypos
                            longitraz = longitraz + dist
                            If Not (longitraz <= longtotal + 0.000001) Then Exit While
                            pkactual = pkactual + dist
                        End While
                        trazoant = "clotoide"
                    End If
334:
                Next
            End If
            ''///////////////////////////////////
            If totmedio > 3 Then
                ToolProgres1.Minimum = 0
                ToolProgres1.Maximum = Math.Max(albc_coinci.Count - 1, 0)
                ToolProgres1.Value = 0
                ' Allowed slack of 0.004 units when deciding whether the crossing lies on the
                ' chord itself.
                margen = 0.004
                For j = 0 To albc_coinci.Count - 1
                    ToolProgres1.Value = j
                    trazoseg = albc_coinci(j)
                    pkactual = trazoseg.secpk
                    xtr = trazoseg.secx1
                    ytr = trazoseg.secy1
                    xpos = trazoseg.secx2
                    ypos = trazoseg.secy2
                    regpkabs1 = trazoseg.sectipo
                    regpkabs = trazoseg.secnumelement
                    ' Slope and intercept of the chord's line. For a north-south chord these
                    ' Double divisions give non-finite values rather than an error, and the branch
                    ' below does not use m and n in that case.
                    m = (ytr - ypos) / (xtr - xpos)
                    n = (xtr * ypos - xpos * ytr) / (xtr - xpos)
                    For i = 0 To albc_segmentos.Count - 1
                        regfondo = albc_segmentos(i)
                        xanta = regfondo.fx1
                        yanta = regfondo.fy1
                        zaux = regfondo.fz1
                        ksal = regfondo.fx2
                        isal = regfondo.fy2
                        y = regfondo.fz2
                        ' Fast rejection. It skips the pair when both segment endpoints lie more
                        ' than 1 unit to the same side of both chord endpoints. For example, a
                        ' chord with x between 10 and 10.2 and a segment with x between 12 and 15
                        ' is skipped.
                        If (xanta + 1 < xtr And xanta + 1 < xpos And ksal + 1 < xtr And ksal + 1 < xpos) Or (xanta - 1 > xtr And xanta - 1 > xpos And ksal - 1 > xtr And ksal - 1 > xpos) Then GoTo aal
                        If (yanta + 1 < ytr And yanta + 1 < ypos And isal + 1 < ytr And isal + 1 < ypos) Or (yanta - 1 > ytr And yanta - 1 > ypos And isal - 1 > ytr And isal - 1 > ypos) Then GoTo aal
                        ' Slope and intercept of the bottom segment. They are non-finite for a
                        ' north-south segment, which the ElseIf branch handles without them.
                        m1 = (yanta - isal) / (xanta - ksal)
                        n1 = (xanta * isal - ksal * yanta) / (xanta - ksal)
                        ' Crossing of the chord line y = m*x + n with the bottom line y = m1*x +
                        ' n1. For example, a chord from (0,0) to (2,2) gives m = 1 and n = 0. A
                        ' bottom segment from (0,2) to (2,0) gives m1 = -1 and n1 = 2. The
                        ' crossing is xcruce = (0 - 2) / (-1 - 1) = 1, and dk = 1.
                        ' A north-south line has no slope, so its x is used directly.
                        If xtr = xpos Then
                            xcruce = xtr
                            dk = n1 + m1 * xcruce
                        ElseIf xanta = ksal Then
                            xcruce = xanta
                            dk = n + m * xcruce
                        Else
                            ' For parallel chord and segment, m1 equals m, and the result is
                            ' infinite or NaN. Such a value fails every range test below, so no
                            ' crossing is recorded.
                            xcruce = (n - n1) / (m1 - m)
                            dk = n + m * xcruce
                        End If
                        ' The crossing counts only if it lies on the bottom segment itself. The
                        ' ranges are half-open, so a crossing exactly at the segment's second
                        ' endpoint is not taken. A north-south segment is checked on y alone, and an
                        ' east-west one on x alone.
                        If (xanta <= xcruce And xcruce < ksal Or ksal <= xcruce And xcruce < xanta Or xanta = ksal) And (yanta <= dk And dk < isal Or isal <= dk And dk < yanta Or yanta = isal) Then
                            ' The second test asks that the crossing also lie on the chord, each
                            ' range widened by margen. A crossing on the boundary between two
                            ' adjoining chords can therefore be recorded twice.
                            If (xtr - margen <= xcruce And xcruce < xpos + margen Or xpos - margen <= xcruce And xcruce < xtr + margen) And (ytr - margen <= dk And dk < ypos + margen Or ypos - margen <= dk And dk < ytr + margen) Then
                                ' Distance from the chord start to the crossing, kept in the field
                                ' dista.
                                dista = Sqrt((xtr - xcruce) ^ 2 + (ytr - dk) ^ 2)
                                ' Chainage of the crossing is the chord's start chainage plus that
                                ' distance. For example, a chord at chainage 100 starting at (0,0)
                                ' with a crossing at (0.6,0.8) gives 100 + 1 = 101.
                                coinci = pkactual + dista
                                nc = nc + 1
                                ' Enlarges before writing, so row nc always exists. With the
                                ' initial bound of 1000, the 1001st crossing triggers growth to a
                                ' bound of 2001.
                                If nc > ce.GetUpperBound(0) Then ce = rut_AmpliarCe(ce)
                                ce(nc, 0) = coinci
                                ' The stored elevation is fz1, the height at the segment's first
                                ' endpoint, used unchanged wherever along that segment the
                                ' crossing falls.
                                ce(nc, 1) = zaux
                            End If
                        End If
aal:
                    Next 'siguiente elemento de fondo
                Next 'siguiente coincidencia
                ' With no crossings, it shows a message and returns before the output file is
                ' opened.
                If nc = 0 Then
                    mensaje(frase21, "A", frase0, respuesta)
                    Exit Sub
                End If ''Si no se ha encontrado ninguna coincidencia
                If nc <> 0 Then
                    ' Bubble sort of rows 1 to nc by chainage. It swaps only on strictly greater,
                    ' so equal chainages, duplicates included, keep their order and are all
                    ' written. cambios is a shared field, reset before each sweep.
                    Do
                        cambios = False
                        For k = 1 To nc - 1
                            vsal = ce(k, 0)
                            isal = ce(k, 1)
                            xanta = ce(k + 1, 0)
                            yanta = ce(k + 1, 1)
                            If vsal > xanta Then
                                ce(k, 0) = xanta
                                ce(k, 1) = yanta
                                ce(k + 1, 0) = vsal
                                ce(k + 1, 1) = isal
                                cambios = True
                            End If
                        Next
                    Loop While cambios
                    vntradio = FreeFile()
                    ' Output mode replaces any existing file at the chosen path.
                    FileOpen(vntradio, cad1, OpenMode.Output)
                    ntxt = "  PK        Cota"
                    PrintLine(vntradio, ntxt)
                    ntxt = "-------------------------"
                    PrintLine(vntradio, ntxt)
                    For k = 1 To nc
                        ' Both values get three decimals, and each string is passed through
                        ' rutpunto before padding. For example, 101 becomes "101.000".
                        vpos_long = Format(ce(k, 0), "0.000")
                        rutpunto(vpos_long)
                        vtr_long = Format(ce(k, 1), "0.000")
                        rutpunto(vtr_long)
                        ' Left-pads to 9 characters to right-align the columns, so "101.000"
                        ' becomes "  101.000". Longer values are left as they are and push the
                        ' elevation column over.
                        Do While Len(vpos_long) < 9
                            vpos_long = " " & vpos_long
                        Loop
                        Do While Len(vtr_long) < 9
                            vtr_long = " " & vtr_long
                        Loop
                        ntxt = vpos_long & "  " & vtr_long
                        PrintLine(vntradio, ntxt)
                    Next
                    FileClose(vntradio)
                    mensaje(frase22, "A", frase0, respuesta)
                    ToolProgres1.Value = ToolProgres1.Minimum
                    ToolProceso1.Text = ""
                    ToolProgres1.Visible = False
                End If
            End If 'coincidencia de tramos de fondo con los medios
        End If
    End Sub

    ''' <summary>
    ''' Returns a copy with the first-dimension upper bound raised to twice the old bound plus one,
    ''' so a bound of 1000 becomes 2001. Every old row, 0 included, is copied, and the new rows
    ''' start at zero.
    ''' </summary>
    Private Function rut_AmpliarCe(ByVal origen(,) As Double) As Double(,)
        Dim nuevo(origen.GetUpperBound(0) * 2 + 1, 1) As Double
        For k As Integer = 0 To origen.GetUpperBound(0)
            nuevo(k, 0) = origen(k, 0)
            nuevo(k, 1) = origen(k, 1)
        Next
        Return nuevo
    End Function
End Class
