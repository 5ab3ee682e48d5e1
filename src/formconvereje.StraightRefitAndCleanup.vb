' Refits straight alignments in the matplanta table to the surveyed points of alist that they
' cover, removes near-zero-radius arcs between two straights, deletes single table entries, and
' renumbers the element labels held in rlist. optimizar_rectas projects each straight's points
' onto its current segment and keeps those that fall inside it. It then fits a line to the kept
' points by regression and writes the refitted vertex, azimuth and length back into matplanta.
' Azimuths are handled in gons (0–400; 200 gons = pi radians). analiza_recta is driven through
' shared fields: xtraz, ytraz, aztraz, longitraz and radiotraz are set before the call, and xsal
' and ysal are read after it. Every routine edits the shared matplanta or rlist arrays in place,
' and totmedio is passed ByRef wherever entries are removed.
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refits every straight (pmtipo 1 or 11) between inicio and final. totmedio marks the last
    ''' entry, so the following vertex is left alone there. Entries whose indices are -2, that are
    ''' not iterable, or that span fewer than three points are left unchanged.
    ''' </summary>
    Private Sub optimizar_rectas(ByVal inicio As Integer, ByVal final As Integer, ByVal totmedio As Integer)
        Dim argudm, azdm, adm, bdm, cdm, ddm, azad1, azad2, xad1, xad2, yad1, yad2, ptoxnew, ptoynew, aznew, xinipta, yinipta, xfinpta, yfinpta, azrecta As Double
        Dim zd0, zd1, zd2, zd3, zd4, zd5 As Double
        Dim lista(,) As Double
        Dim listarectas(,) As Double
        Dim mxpendi, mypendi, phpendi, aa1d, bb1d, cc1d As Double
        Dim nfilas, indice, indice1, nfilasrect, adx, ady, anotrabajo As Integer
        Dim dx, dy, az1, az2, azd11, azd22, argu, arguadm, amedr, azcir As Double
        Dim difer1, difer2, azrecta1m, azrecta2m, azfun, dm1, dm2, rpendi, xcirc, ycirc, xtan, xtan1, ytan, ytan1, rcirc, difer As Double
        Dim nreg, ptamasprox, puntomaspr, ptomp, indi As Integer
        Dim resid2, medistres, azextra1, aztang As Double
        Dim sentiaz, sentido As String
        Dim medx, medy, medaz, sputo, medfy, medfx, asum, mra, bra, rpk, soma, somb, somr, somc, sucxx, sucxy, sucyy, medfxy, medfxx, medfyy, mder As Double
        Dim start, final1, lasti As Integer
        Dim libre As Boolean
        Dim i, k, i1, i1u, i2, i2u As Integer
        Dim sumax, sumay, sumaxx, sumayy, sumaxy As Double
        Dim dlista, rlista(), coefx, coefy, azpl, medaz22, azpla, dist1, dist2, dist3, dist4, margen1, mediax, mediay, xaux, yaux, dist, dferi As Double
        Dim penrec, penrec1 As Double
        Dim coeficia(,) As Double
        Dim listarectas1(,) As Double
        Dim mdobleang As Boolean
        Dim matcoef As Modul_variables.regismatregre()
        Dim cuentarectas, bb, ll1, ll10, indicef, indicei As Integer
        Dim difangulos As Double
        Dim matregre As Modul_variables.regismatregre()
        ' Rows start at 1 because cuenta and nfilas start counting from 1. A straight therefore
        ' fits at most 22000 points in lista, and at most 1000 of them can be kept in listarectas.
        ReDim lista(22000, 5)
        ReDim listarectas(1000, 5)
        Dim elreg1 As Modul_variables.regismatXY, elreg2 As Modul_variables.regismatXY, elreg3 As Modul_variables.regismatregre
        Dim j, k1, diferen As Integer
        Dim tipo1,  sentid0, sentido1 As Boolean
        Dim pendi, pendi1, pmedr, phor, tagbet, asum1, medfytan, medf1, ta, tb, tc As Double
        Dim ptro1, ptro2 As String
        Dim lado1, lado2, lado3, medfx1, medfy1, mear, medmedias As Double
        Dim coefcentro As String
        Dim medaz1, xadm, yadm, xbdm, ybdm, maxy, dtpla, sucxy1, varx, vary, r, ordena, ptox1, ptoy1, ptox2, ptoy2, medfz1, argumax, medfh, varpendi As Double
        Dim end2 As Integer = alist.Count - 1

        For i = inicio To final
            ' pminicio and pmfinal are inclusive indices into alist, giving the run of surveyed
            ' points this straight covers.
            If matplanta(i).pmtipo = 1 Or matplanta(i).pmtipo = 11 Then
                start = matplanta(i).pminicio
                final1 = matplanta(i).pmfinal
                libre = matplanta(i).pmiterable
                indice = start
                indice1 = final1
                ' The empty branches are the skip cases. indice1 = indice or indice + 1 means only
                ' one or two points, which is too few to refit.
                If start = -2 Or final1 = -2 Then
                ElseIf libre = False Then
                ElseIf indice = indice1 Or indice1 = indice + 1 Then
                Else
                    ' Column 0 is the keep flag and starts at 0. Columns 1–2 hold the point, 3–4
                    ' its perpendicular foot on the current line, and 5 its distance to that line.
                    cuenta = 0
                    For k = indice To indice1
                        elreg1 = alist(k)
                        cuenta = cuenta + 1
                        Lista(cuenta, 0) = 0
                        Lista(cuenta, 1) = elreg1.mpunX
                        Lista(cuenta, 2) = elreg1.mpunY
                    Next
                    lasti = cuenta  'Numero de pasos 
                    'ptos extremos de la recta
                    xinipta = matplanta(i).pmxx
                    yinipta = matplanta(i).pmyy
                    xfinpta = matplanta(i + 1).pmxx
                    yfinpta = matplanta(i + 1).pmyy
                    ' The current straight runs from this entry's vertex to the next entry's
                    ' vertex. Its azimuth, length and slope–intercept form (y = aa1d + phpendi·x)
                    ' come from those two points.
                    halla_angulo_centesimal(xinipta, yinipta, xfinpta, yfinpta, argudm)
                    argu = argudm  'Azimut de las rectas unidas a la recta buscada.
                    dist = System.Math.Sqrt((xfinpta - xinipta) ^ 2 + (yfinpta - yinipta) ^ 2) 'Longitud de la recta.
                    phpendi = (yinipta - yfinpta) / (xinipta - xfinpta)     'Pendiente de la recta.
                    aa1d = (xinipta * yfinpta - xfinpta * yinipta) / (xinipta - xfinpta)
                    ' Each point is projected by intersecting the line with its perpendicular
                    ' through the point. For example, on the line through (0,0) and (10,10) (slope
                    ' 1, intercept 0), the point (2,4) gets the perpendicular y = 6 − x. Its foot
                    ' is (3,3), at distance 1.414.
                    For i1 = 1 To lasti
                        xp = Lista(i1, 1)
                        yp = Lista(i1, 2)
                        mxpendi = -1 / phpendi
                        mypendi = yp - mxpendi * xp
                        ptoxnew = (aa1d - mypendi) / (mxpendi - phpendi)
                        ptoynew = aa1d + phpendi * ptoxnew
                        Lista(i1, 3) = ptoxnew
                        Lista(i1, 4) = ptoynew
                        dista = System.Math.Sqrt((xp - ptoxnew) ^ 2 + (yp - ptoynew) ^ 2)
                        Lista(i1, 5) = dista
                    Next i1
                    For i1 = 1 To lasti
                        xp = Lista(i1, 1)
                        yp = Lista(i1, 2)
                        ptoxnew = Lista(i1, 3)
                        ptoynew = Lista(i1, 4)
                        xadm = Math.Round(xinipta, 3)
                        yadm = Math.Round(yinipta, 3)
                        xbdm = Math.Round(ptoxnew, 3)
                        ybdm = Math.Round(ptoynew, 3)
                        halla_angulo_centesimal(xadm, yadm, xbdm, ybdm, argudm)
                        azad2 = argudm  'analiza que la recta no invierta el sentido.
                        ' A foot is kept when it lies ahead of the start vertex within a quarter
                        ' turn of the line's azimuth (difference under 100 or over 300 gons, which
                        ' allows for the 0/400 wrap) or sits on the start itself. It must also be
                        ' no farther from the start than the segment length, both rounded to 2
                        ' decimals. Points failing the azimuth test keep the 0 flag set when they
                        ' were copied in.
                        If (xadm = xbdm) And (yadm = ybdm) Or Math.Abs(argu - azad2) < 100 Or Math.Abs(argu - azad2) > 300 Then
                            dist2 = System.Math.Sqrt((xinipta - ptoxnew) ^ 2 + (yinipta - ptoynew) ^ 2) 'Distancia entre los puntos.
                            If Math.Round(dist2, 2) <= Math.Round(dist, 2) Then
                                Lista(i1, 0) = 1
                            Else
                                Lista(i1, 0) = 0
                            End If
                        End If
                    Next
                    ' Copies only the flagged rows into listarectas, so rows 1..nfilas hold the
                    ' points whose feet fall on the segment, still in alist order.
                    nfilas = 0
                    For i1 = 1 To lasti
                        If Lista(i1, 0) = 1 Then
                            nfilas = nfilas + 1
                            listarectas(nfilas, 0) = Lista(i1, 0)
                            listarectas(nfilas, 1) = Lista(i1, 1)
                            listarectas(nfilas, 2) = Lista(i1, 2)
                            listarectas(nfilas, 3) = Lista(i1, 3)
                            listarectas(nfilas, 4) = Lista(i1, 4)
                            listarectas(nfilas, 5) = Lista(i1, 5)
                        End If
                    Next
                    'Acumulacion de sumatorios.
                    sucxx = 0
                    sumax = 0
                    sumay = 0
                    sucyy = 0
                    medfxy = 0
                    maxy = 0
                    ' Builds sums of x, y, x², y², x·y over the kept points, and the sum of
                    ' squared distances to the old line. These give the means, covariance,
                    ' standard deviations and correlation r below.
                    For j = 1 To nfilas
                        medfx = listarectas(j, 1)
                        medfy = listarectas(j, 2)
                        sputo = listarectas(j, 5)
                        sumax = sumax + medfx
                        sumay = sumay + medfy
                        sucxx = sucxx + medfx ^ 2
                        sucyy = sucyy + medfy ^ 2
                        medfxy = medfxy + medfx * medfy
                        maxy = maxy + sputo ^ 2
                    Next
                    nreg = nfilas
                    medaz = argu
                    dtpla = System.Math.Sqrt(maxy / nreg)
                    mediax = sumax / nreg
                    mediay = sumay / nreg
                    sucxy1 = medfxy / nreg - mediax * mediay
                    varx = Math.Sqrt(sucxx / nreg - mediax ^ 2)
                    vary = Math.Sqrt(sucyy / nreg - mediay ^ 2)
                    r = sucxy1 / (varx * vary)
                    'Estudio del signo de la ordenada en el origen.
                    ordena = mediay - sucxy1 / varx ^ 2 * mediax
                    ' The y-on-x regression line passes through the mean point with slope
                    ' cov/var(x). Evaluating it at the first and last kept x gives its azimuth
                    ' medfx1.
                    pendi = sucxy1 / varx ^ 2
                    xinipta = listarectas(1, 1)  'Punto inicial
                    yinipta = ordena + pendi * xinipta
                    xfinpta = listarectas(nreg, 1)  'Punto final
                    yfinpta = ordena + pendi * xfinpta
                    halla_angulo_centesimal(xinipta, yinipta, xfinpta, yfinpta, argudm)
                    medfx1 = argudm
                    ' The x-on-y regression does the same with the axes swapped, evaluated at the
                    ' first and last kept y, and yields azimuth medfy1.
                    ordena = mediax - sucxy1 / vary ^ 2 * mediay
                    pendi = sucxy1 / vary ^ 2
                    yinipta = listarectas(1, 2)  'Punto inicial
                    xinipta = ordena + pendi * yinipta
                    yfinpta = listarectas(nreg, 2)  'Punto final
                    xfinpta = ordena + pendi * yfinpta
                    halla_angulo_centesimal(xinipta, yinipta, xfinpta, yfinpta, argudm)
                    medfy1 = argudm
                    ' medaz is the azimuth of the segment before refitting. Within 50–150 or
                    ' 250–350 gons the y-on-x result is taken as the base, otherwise the x-on-y
                    ' result.
                    If (medaz >= 50 And medaz <= 150) Or (medaz >= 250 And medaz <= 350) Then
                        medfz1 = medfx1
                    Else
                        medfz1 = medfy1
                    End If

                    'determina el valor medio de la prolongacion de la recta comprendido en el rango 0-400 gonios
                    sentido = ""
                    ' sentido chooses whether the base azimuth is raised or lowered. It depends on
                    ' which regression azimuth is larger and on the sector medaz falls in. For
                    ' example, medaz = 30 with medfx1 > medfy1 gives "+".
                    If medfx1 > medfy1 Then     'Y pulsos
                        If (medaz > 350 And medaz <= 400) Or (medaz >= 0 And medaz < 50) Or (medaz > 150 And medaz < 250) Then
                            sentido = "+"
                        End If
                        If (medaz >= 50 And medaz <= 150) Or (medaz >= 250 And medaz <= 350) Then
                            sentido = "-"
                        End If
                    Else                  'X pulsos
                        If (medaz > 350 And medaz <= 400) Or (medaz >= 0 And medaz < 50) Or (medaz > 150 And medaz < 250) Then
                            sentido = "-"
                        End If
                        If (medaz >= 50 And medaz <= 150) Or (medaz >= 250 And medaz <= 350) Then
                            sentido = "+"
                        End If
                    End If

                    ' difer is the gap between the two regression azimuths. medaz1 folds medaz
                    ' toward the nearest axis: 120 gives 20, 230 gives 30, 380 gives 20, and
                    ' values below 100 stay as they are. The later checks override the earlier
                    ' ones where the ranges overlap.
                    difer = Math.Abs(medfy1 - medfx1)
                    medaz1 = medaz
                    If (medaz >= 350 And medaz <= 400) Then medaz1 = 400 - medaz
                    If (medaz >= 150 And medaz <= 250) Then medaz1 = Math.Abs(200 - medaz)
                    If (medaz >= 100 And medaz <= 150) Then medaz1 = Math.Abs(100 - medaz)
                    If (medaz >= 250 And medaz <= 350) Then medaz1 = Math.Abs(300 - medaz)
                    ' argumax shifts the base azimuth by a share of difer proportional to medaz1.
                    ' For example, medfz1 = 80, difer = 4 and medaz1 = 20 give 80.8 for "+" and
                    ' 79.2 otherwise. The slope is the cotangent of the azimuth converted from
                    ' gons to radians, so the azimuth counts from the Y axis.
                    If (sentido = "+") Then        'Az1
                        argumax = medfz1 + (difer * medaz1) / 100
                        pendi = 1 / System.Math.Tan((argumax * pi) / 200)
                        ordena = mediay - pendi * mediax
                    Else                           'Az2
                        argumax = medfz1 - (difer * medaz1) / 100
                        pendi = 1 / System.Math.Tan((argumax * pi) / 200)
                        ordena = mediay - pendi * mediax
                    End If

                    'estudia los dos puntos extremos de la recta medio
                    ptox1 = listarectas(1, 1)
                    ptoy1 = listarectas(1, 2)
                    ptox2 = listarectas(nfilas, 1)
                    ptoy2 = listarectas(nfilas, 2)
                    ' dista is the distance between the first and last kept points. The fitted
                    ' line is laid out half of it each way from the mean point.
                    dista = Math.Sqrt((ptox1 - ptox2) ^ 2 + (ptoy1 - ptoy2) ^ 2)
                    ' The inputs to analiza_recta are placed in the shared tr* fields, with radius
                    ' 0 for a straight. The returned xsal/ysal become the forward end of the
                    ' fitted segment.
                    xtraz = mediax
                    ytraz = mediay
                    aztraz = argumax
                    longitraz = dista / 2
                    radiotraz = 0
                    analiza_recta()
                    ptox2 = xsal
                    ptoy2 = ysal

                    ' The reverse azimuth (argumax + 200, wrapped past 400) from the same mean
                    ' point gives the back end.
                    medfh = argumax + 200
                    If medfh > 400 Then medfh = medfh - 400
                    xtraz = mediax
                    ytraz = mediay
                    aztraz = medfh
                    longitraz = dista / 2
                    radiotraz = 0
                    analiza_recta()
                    ptox1 = xsal
                    ptoy1 = ysal
                    'Recalcula la pendiente de la recta
                    phpendi = (ptoy1 - ptoy2) / (ptox1 - ptox2)
                    ' The two ends give the fitted line's slope–intercept form, which the vertex
                    ' projections below rely on.
                    aa1d = ((ptox1 * ptoy2) - (ptox2 * ptoy1)) / (ptox1 - ptox2)
                    'Recalcula coordenadas del vertice inicial de la recta.
                    xp = matplanta(i).pmxx
                    ' The existing start vertex is moved to its perpendicular foot on the fitted
                    ' line rather than replaced by a regression end point, so the vertex keeps its
                    ' position along the alignment.
                    yp = matplanta(i).pmyy
                    mxpendi = -1 / phpendi
                    mypendi = yp - mxpendi * xp
                    ptox1 = (aa1d - mypendi) / (mxpendi - phpendi)
                    ptoy1 = aa1d + phpendi * ptox1
                    'Recalcula coordenadas del vertice final de la recta.
                    xp = matplanta(i + 1).pmxx
                    ' The next entry's vertex is projected the same way to give the fitted
                    ' segment's end point.
                    yp = matplanta(i + 1).pmyy
                    mxpendi = -1 / phpendi
                    mypendi = yp - mxpendi * xp
                    ptox2 = (aa1d - mypendi) / (mxpendi - phpendi)
                    ptoy2 = aa1d + phpendi * ptox2
                    'halla la medida de la longitud de la recta y estudia la variacion con el resultado del clotoide--------------------------
                    dist = Math.Sqrt((ptox2 - ptox1) ^ 2 + (ptoy2 - ptoy1) ^ 2)
                    halla_angulo_centesimal(ptox1, ptoy1, ptox2, ptoy2, argudm)
                    argu = argudm
                    'Calcula desviacion tipica de las x en las pendientes.
                    maxy = 0
                    ' varpendi is the RMS distance of the kept points to the fitted line, averaged
                    ' over nreg like dtpla was for the old line.
                    For i1 = 1 To nfilas
                        xp = listarectas(i1, 1)
                        yp = listarectas(i1, 2)
                        mxpendi = -1 / phpendi
                        mypendi = yp - mxpendi * xp
                        ptoxnew = (aa1d - mypendi) / (mxpendi - phpendi)
                        ptoynew = aa1d + phpendi * ptoxnew
                        dista = Math.Sqrt((xp - ptoxnew) ^ 2 + (yp - ptoynew) ^ 2)
                        maxy = maxy + dista ^ 2
                    Next
                    varpendi = Math.Sqrt(maxy / nreg)
                    'Actualiza los valores de las pendientes en el punto inicial (-2) y final(-2) del
                    matplanta(i).pmxx = ptox1
                    ' The refitted start vertex, azimuth and length are written back into this
                    ' straight's own entry.
                    matplanta(i).pmyy = ptoy1
                    matplanta(i).pmaz = argu
                    matplanta(i).pmlongi = dist
                    ' A following straight keeps its vertex here. Only a non-straight successor
                    ' has its start moved to the fitted end point and given the fitted azimuth.
                    If i <> totmedio Then
                        If matplanta(i + 1).pmtipo <> 1 And matplanta(i + 1).pmtipo <> 11 Then
                            matplanta(i + 1).pmxx = ptox2
                            matplanta(i + 1).pmyy = ptoy2
                            matplanta(i + 1).pmaz = argu
                        End If
                    End If
                    End If
                End If
        Next
    End Sub

    ''' <summary>
    ''' Removes entry regelimin by moving every later entry down one slot field by field, then
    ''' decrements totmedio through ByRef.
    ''' </summary>
    Private Sub elimina_reg_matplanta(ByVal regelimin As Integer, ByRef totmedio As Integer)
        Dim i As Integer
        ' When the last entry is removed, no shift is needed and only the count shrinks.
        If regelimin = totmedio Then
            totmedio = totmedio - 1
        Else
            ' Going upward from regelimin + 1 means each slot is read before it is overwritten by
            ' the next one.
            For i = regelimin + 1 To totmedio
                    matplanta(i - 1).pmanali = matplanta(i).pmanali
                    matplanta(i - 1).pmpk = matplanta(i).pmpk
                    matplanta(i - 1).pmxx = matplanta(i).pmxx
                    matplanta(i - 1).pmyy = matplanta(i).pmyy
                    matplanta(i - 1).pmradio = matplanta(i).pmradio
                    matplanta(i - 1).pmparam = matplanta(i).pmparam
                    matplanta(i - 1).pmaz = matplanta(i).pmaz
                    matplanta(i - 1).pmlongi = matplanta(i).pmlongi
                    matplanta(i - 1).pmtipo = matplanta(i).pmtipo
                    matplanta(i - 1).pmxxV = matplanta(i).pmxxV
                    matplanta(i - 1).pmyyV = matplanta(i).pmyyV
                    matplanta(i - 1).pmXo = matplanta(i).pmXo
                    matplanta(i - 1).pmTT = matplanta(i).pmTT
                    matplanta(i - 1).pmTaucen = matplanta(i).pmTaucen
                    matplanta(i - 1).pmradio3vari = matplanta(i).pmradio3vari
                    matplanta(i - 1).pminicio = matplanta(i).pminicio
                    matplanta(i - 1).pmfinal = matplanta(i).pmfinal
                    matplanta(i - 1).pmlongiori = matplanta(i).pmlongiori
                    matplanta(i - 1).pmradioori = matplanta(i).pmradioori
                    matplanta(i - 1).pmXcentro = matplanta(i).pmXcentro
                    matplanta(i - 1).pmYcentro = matplanta(i).pmYcentro
                    matplanta(i - 1).pminiclox = matplanta(i).pminiclox
                    matplanta(i - 1).pminicloy = matplanta(i).pminicloy
                    matplanta(i - 1).pminicloaz = matplanta(i).pminicloaz
                Next
            totmedio = totmedio - 1
        End If
    End Sub

    ''' <summary>
    ''' Renumbers the mrtipo labels of rlist(0..mtotmedio) group by group, with one counter each for
    ''' "rec", "arc" and "clo". Consecutive elements of the same kind share a number.
    ''' </summary>
    Private Sub renombrar_trazado(ByVal mtotmedio As Integer)
        Dim i, j, k, j1, k1, j2, k2 As Integer
        Dim matres As Modul_variables.regismatregre
        Dim nombre As String
        Dim tipomantenido As String
        Dim ahez1, ahez2, ahpk As Double
        'Polilinea. Prueba- comprobacion.
        proceso.Text = frase73
        proceso.BackColor = colorfase1
        j = 0 : k = 0 : j1 = 0
        tipomantenido = ""
        For i = 0 To mtotmedio
            ' The progress bar maximum must be at least mtotmedio. DoEvents keeps the form
            ' responsive during the pass.
            progreso1.Value = i
            Application.DoEvents()
            matres = rlist(i)
            ' Only the first three characters decide the kind, so an already numbered label such
            ' as "rec12" is renumbered. A label with another prefix leaves tipomantenido as it
            ' was.
            tipo = Mid(matres.mrtipo, 1, 3)
            If tipo = "rec" Then
                j = j + 1
                nombre = "rec" + Trim(Str(j))
                matres.mrtipo = nombre
                rlist(i) = matres
                tipomantenido = "rec"
            End If
            If tipo = "arc" Then
                k = k + 1
                nombre = "arc" + Trim(Str(k))
                matres.mrtipo = nombre
                rlist(i) = matres
                tipomantenido = "arc"
            End If
            If tipo = "clo" Then
                j1 = j1 + 1
                nombre = "clo" + Trim(Str(j1))
                matres.mrtipo = nombre
                rlist(i) = matres
                tipomantenido = "clo"
            End If
            ' Scans ahead for the end of the current group. When it ends, i is set to j2 − 1 so
            ' that Next resumes at the first element of the next group. Each change is written
            ' back with rlist(j2) = matres.
            For j2 = i + 1 To mtotmedio     'Busca el ultimo elemento del 1er grupo.
                matres = rlist(j2)
                tipo = Mid(matres.mrtipo, 1, 3)
                If tipo <> tipomantenido Then
                    i = j2 - 1
                    GoTo siguiente
                ElseIf tipomantenido = "rec" And tipo = tipomantenido Then
                    matres = rlist(j2 - 1)
                    ahez1 = matres.mrac2
                    ahpk = matres.mrpk
                    matres = rlist(j2)
                    ahez2 = matres.mrac2
                    ' Neighbouring straights stay in one group only while their mrac2 values
                    ' differ by under 20 gons or over 380, which allows for the 0/400 wrap. For
                    ' example, 395 and 5 differ by 390 and share a number.
                    If Math.Abs(ahez1 - ahez2) < 20 Or Math.Abs(ahez1 - ahez2) > 380 Then
                        matres = rlist(j2)
                        nombre = "rec" + Trim(Str(j))
                        matres.mrtipo = nombre
                        rlist(j2) = matres
                    Else
                        i = j2 - 1
                        GoTo siguiente
                    End If
                End If
                If tipomantenido = "arc" And tipo = tipomantenido Then     'Renombrado de arcos del 1er grupo.
                    nombre = "arc" + Trim(Str(k))
                    matres.mrtipo = nombre
                    rlist(j2) = matres
                End If
                If tipomantenido = "clo" And tipo = tipomantenido Then     'Renombrado de clotoides del 1er grupo.
                    nombre = "clo" + Trim(Str(j1))
                    matres.mrtipo = nombre
                    rlist(j2) = matres
                End If
            Next j2
            ' Reached only when the inner scan ran to the end without a group break (j2 =
            ' mtotmedio + 1), so every remaining element is already named.
            If j2 >= mtotmedio Then
                Exit For
            End If 'Minimiza el tiempo si renombra todos los elementos antes.
siguiente:
        Next
    End Sub
    'renombra los elementos de la columna tipo 1-------------------->
    Private Sub renombrar_trazado_1(ByVal mtotmedio As Integer)
        ' Same renumbering as renombrar_trazado but applied to mrtipo1. Straights are still
        ' grouped by comparing mrac2.
        Dim i, j, k, j1, k1, j2, k2 As Integer
        Dim matres As Modul_variables.regismatregre
        Dim nombre As String
        Dim tipomantenido As String
        Dim ahez1, ahez2, ahpk As Double
        'Polilinea. Prueba- comprobacion.
        proceso.Text = frase73
        proceso.BackColor = colorfase1
        j = 0 : k = 0 : j1 = 0
        tipomantenido = ""
        For i = 0 To mtotmedio
            progreso1.Value = i
            Application.DoEvents()
            matres = rlist(i)
            tipo = Mid(matres.mrtipo1, 1, 3)
            If tipo = "rec" Then
                j = j + 1
                nombre = "rec" + Trim(Str(j))
                matres.mrtipo1 = nombre
                rlist(i) = matres
                tipomantenido = "rec"
            End If
            If tipo = "arc" Then
                k = k + 1
                nombre = "arc" + Trim(Str(k))
                matres.mrtipo1 = nombre
                rlist(i) = matres
                tipomantenido = "arc"
            End If
            If tipo = "clo" Then
                j1 = j1 + 1
                nombre = "clo" + Trim(Str(j1))
                matres.mrtipo1 = nombre
                rlist(i) = matres
                tipomantenido = "clo"
            End If
            For j2 = i + 1 To mtotmedio     'Busca el ultimo elemento del 1er grupo.
                matres = rlist(j2)
                tipo = Mid(matres.mrtipo1, 1, 3)
                If tipo <> tipomantenido Then
                    i = j2 - 1
                    GoTo siguiente
                ElseIf tipomantenido = "rec" And tipo = tipomantenido Then
                    matres = rlist(j2 - 1)
                    ahez1 = matres.mrac2
                    ahpk = matres.mrpk
                    matres = rlist(j2)
                    ahez2 = matres.mrac2
                    ' Identical grouping rule: under 20 or over 380 gons between neighbouring
                    ' mrac2 values keeps the same "rec" number.
                    If Math.Abs(ahez1 - ahez2) < 20 Or Math.Abs(ahez1 - ahez2) > 380 Then
                        matres = rlist(j2)
                        nombre = "rec" + Trim(Str(j))
                        matres.mrtipo1 = nombre
                        rlist(j2) = matres
                    Else
                        i = j2 - 1
                        GoTo siguiente
                    End If
                End If
                If tipomantenido = "arc" And tipo = tipomantenido Then     'Renombrado de arcos del 1er grupo.
                    nombre = "arc" + Trim(Str(k))
                    matres.mrtipo1 = nombre
                    rlist(j2) = matres
                End If
                If tipomantenido = "clo" And tipo = tipomantenido Then     'Renombrado de clotoides del 1er grupo.
                    nombre = "clo" + Trim(Str(j1))
                    matres.mrtipo1 = nombre
                    rlist(j2) = matres
                End If
            Next j2
            If j2 >= mtotmedio Then
                Exit For
            End If 'Minimiza el tiempo si renombra todos los elementos antes.
siguiente:
        Next
    End Sub
    ''' <summary>
    ''' The handler body is empty, so a click on nomseccion2 has no effect.
    ''' </summary>
    Private Sub nomseccion2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomseccion2.Click
    End Sub

    ''' <summary>
    ''' Finds a straight followed by a near-zero-radius arc and another straight. It extends the
    ''' first straight to meet the second at their intersection and removes the arc entry,
    ''' decrementing totmedio through ByRef.
    ''' </summary>
    Private Sub elimina_miniarcos(ByRef totmedio As Integer)
        Dim i, j, tipo1, tipo2, tipo3 As Integer
        Dim ptox1, ptoy1, longi1, az1, ptox2, ptoy2, radio2, ptox3, ptoy3, longi3, az3, ptoxnew3, ptoynew3 As Double
        Dim penrec3, coefrec3, penrec4, coefrec4, ptoxinter, ptoyinter As Double
        ' Tables with fewer than 7 entries (totmedio < 7) are returned unchanged.
        If totmedio < 7 Then  'Sale directamente si las alineaciones <7.
            Exit Sub
        End If
        ' Scanning starts at entry 4, and entries before it are never examined. The post-test loop
        ' runs at least once and continues while i ≤ totmedio − 3, so the last triple examined
        ' ends at totmedio − 1.
        i = 4
        Do
            tipo1 = matplanta(i).pmtipo
            tipo2 = matplanta(i + 1).pmtipo
            tipo3 = matplanta(i + 2).pmtipo
            ' Both straight codes (1, 11) and both arc codes (2, 22) are accepted.
            If (tipo1 = 1 Or tipo1 = 11) And (tipo2 = 2 Or tipo2 = 22) And (tipo3 = 1 Or tipo3 = 11) Then     'Busca dos rectas de tipo 1 o 11 separadas por un arco.
                ptox1 = matplanta(i).pmxx     'Toma los datos de las tres alineaciones seguidas.
                ptoy1 = matplanta(i).pmyy
                longi1 = matplanta(i).pmlongi
                az1 = matplanta(i).pmaz
                ptox2 = matplanta(i + 1).pmxx
                ptoy2 = matplanta(i + 1).pmyy
                radio2 = matplanta(i + 1).pmradio
                ptox3 = matplanta(i + 2).pmxx
                ptoy3 = matplanta(i + 2).pmyy
                longi3 = matplanta(i + 2).pmlongi
                az3 = matplanta(i + 2).pmaz
                ' Only arcs with |radius| ≤ 0.01 are removed. Larger arcs are kept.
                If Math.Abs(radio2) <= 0.01 Then
                    xtraz = ptox3
                    ytraz = ptoy3
                    aztraz = az3
                    longitraz = longi3
                    radiotraz = 0
                    ' The third straight's end point comes from laying out longi3 along az3 from
                    ' its start vertex via analiza_recta.
                    analiza_recta()
                    ptoxnew3 = xsal
                    ptoynew3 = ysal
                    ' The first line runs from the first straight's vertex to the arc's vertex,
                    ' and the second from the third straight's start to its computed end. Both are
                    ' put in y = coef + pen·x form.
                    penrec3 = (ptoy1 - ptoy2) / (ptox1 - ptox2) 'Numerador
                    coefrec3 = ((ptox1 * ptoy2) - (ptox2 * ptoy1)) / (ptox1 - ptox2)
                    penrec4 = (ptoy3 - ptoynew3) / (ptox3 - ptoxnew3) 'Denominador
                    coefrec4 = ((ptox3 * ptoynew3) - (ptoxnew3 * ptoy3)) / (ptox3 - ptoxnew3)
                    'Halla Xinter
                    ptoxinter = (coefrec3 - coefrec4) / (penrec4 - penrec3)
                    ' Equating the two lines gives the corner. For example, y = 0 and y = x − 5
                    ' meet at x = (0 − (−5)) / (1 − 0) = 5, y = 0. From (0,0) the first length is
                    ' then 5, and to the end (9,4) the third length is 5.657.
                    ptoyinter = coefrec3 + penrec3 * ptoxinter
                    longi1 = Math.Sqrt((ptox1 - ptoxinter) ^ 2 + (ptoy1 - ptoyinter) ^ 2)
                    longi3 = Math.Sqrt((ptoxnew3 - ptoxinter) ^ 2 + (ptoynew3 - ptoyinter) ^ 2)
                    ' The third straight is updated before the shift, so its new start and length
                    ' move down with it into the arc's slot.
                    matplanta(i).pmlongi = longi1
                    matplanta(i + 2).pmxx = ptoxinter
                    matplanta(i + 2).pmyy = ptoyinter
                    matplanta(i + 2).pmlongi = longi3
                    ' Shifting entries i + 2..totmedio down one overwrites the arc at i + 1, so
                    ' the two straights become adjacent.
                    For j = i + 2 To totmedio
                        matplanta(j - 1).pmpk = matplanta(j).pmpk
                        matplanta(j - 1).pmxx = matplanta(j).pmxx
                        matplanta(j - 1).pmyy = matplanta(j).pmyy
                        matplanta(j - 1).pmradio = matplanta(j).pmradio
                        matplanta(j - 1).pmparam = matplanta(j).pmparam
                        matplanta(j - 1).pmaz = matplanta(j).pmaz
                        matplanta(j - 1).pmlongi = matplanta(j).pmlongi
                        matplanta(j - 1).pmtipo = matplanta(j).pmtipo
                        matplanta(j - 1).pmxxV = matplanta(j).pmxxV
                        matplanta(j - 1).pmyyV = matplanta(j).pmyyV
                        matplanta(j - 1).pmXo = matplanta(j).pmXo
                        matplanta(j - 1).pmTT = matplanta(j).pmTT
                        matplanta(j - 1).pmTT1 = matplanta(j).pmTT1
                        matplanta(j - 1).pmTT2 = matplanta(j).pmTT2
                        matplanta(j - 1).pmTaucen = matplanta(j).pmTaucen
                        matplanta(j - 1).pmlongiori = matplanta(j).pmlongiori
                        matplanta(j - 1).pmradioori = matplanta(j).pmradioori
                        matplanta(j - 1).pminicio = matplanta(j).pminicio
                        matplanta(j - 1).pmfinal = matplanta(j).pmfinal
                        matplanta(j - 1).pmXcentro = matplanta(j).pmXcentro
                        matplanta(j - 1).pmYcentro = matplanta(j).pmYcentro
                        matplanta(j - 1).pminiclox = matplanta(j).pminiclox
                        matplanta(j - 1).pminicloy = matplanta(j).pminicloy
                        matplanta(j - 1).pminicloaz = matplanta(j).pminicloaz
                    Next
                    totmedio = totmedio - 1
                End If
            End If
            ' After a removal the loop does not re-test the same i. The next test begins at i + 1,
            ' where the extended third straight now sits, so it can start a new triple.
            i = i + 1
        Loop Until i > totmedio - 3
    End Sub
End Class
