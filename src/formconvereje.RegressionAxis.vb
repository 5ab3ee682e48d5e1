Imports System.Math

Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

#Region "Encaje del eje de regresión"

    ''' <summary>
    ''' Fits the curves of matplanta between its straights, from row inicio to row final. Each
    ''' straight is the line through its own point and the next row's point. Between two straights
    ''' an arc alone (straight, arc, straight) gets its tangent points from the vertex, and a
    ''' transition-arc-transition group is solved by comprobacion_tramos. After the last straight the
    ''' curves run forward from its end up to the end row (type 5), whose point becomes the computed
    ''' end. Curves before the first straight are left as they are. Angles are centesimal. When a
    ''' group cannot be fitted, iterando goes from 1 to 2 (a failed trial); during the fit of the
    ''' reversed lead-in (arcoinsertado) imposibleinicializar and salto598 are also set, so
    ''' encaja_eje_TOTAL trims the lead-in and tries again. The chainages are carried along the rows.
    ''' </summary>
    Private Sub encajar_eje(ByVal inicio As Integer, ByVal final As Integer, ByVal totmedio As Integer)
        Dim s, t, j, e As Integer
        Dim fallo, valido As Boolean
        Dim x1, y1, x2, y2, x3, y3, x4, y4, az1, az2, dpos, delta, radioabs, cruce, u, v, w, tang As Double
        Dim xte, yte, xts, yts, xcen, ycen, angini, angfin, barrido As Double
        If final > totmedio Then final = totmedio
        fallo = False
        s = inicio
        ' The first straight of the range starts the walk.
        Do While s < final And matplanta(s).pmtipo <> 1 And matplanta(s).pmtipo <> 11
            s = s + 1
        Loop
        Do While s < final And Not fallo
            t = s + 1
            Do While t < final And matplanta(t).pmtipo <> 1 And matplanta(t).pmtipo <> 11
                t = t + 1
            Loop
            If t = s + 1 Then
                ' Two straights in a row have nothing to fit between them.
            ElseIf (matplanta(t).pmtipo = 1 Or matplanta(t).pmtipo = 11) And t = s + 2 Then
                ' Straight, arc, straight: the arc touches both lines at T = |R| tan(delta/2) from
                ' their vertex.
                x1 = matplanta(s).pmxx : y1 = matplanta(s).pmyy
                x2 = matplanta(s + 1).pmxx : y2 = matplanta(s + 1).pmyy
                x3 = matplanta(t).pmxx : y3 = matplanta(t).pmyy
                x4 = matplanta(t + 1).pmxx : y4 = matplanta(t + 1).pmyy
                halla_angulo_centesimal(x1, y1, x2, y2, az1)
                halla_angulo_centesimal(x3, y3, x4, y4, az2)
                cruce = Sin(az1 * PI / 200) * Cos(az2 * PI / 200) - Cos(az1 * PI / 200) * Sin(az2 * PI / 200)
                If Abs(cruce) < 0.000000001 Then
                    fallo = True
                    Exit Do
                End If
                ' u and v are the distances from each line's first point to the vertex.
                u = ((x3 - x1) * Cos(az2 * PI / 200) - (y3 - y1) * Sin(az2 * PI / 200)) / cruce
                v = ((x3 - x1) * Cos(az1 * PI / 200) - (y3 - y1) * Sin(az1 * PI / 200)) / cruce
                w = (x4 - x3) * Sin(az2 * PI / 200) + (y4 - y3) * Cos(az2 * PI / 200)
                calcula_dif_ang(az1, az2, 1, dpos)
                radioabs = Abs(matplanta(s + 1).pmradio)
                If dpos <= 200 Then
                    delta = dpos
                    matplanta(s + 1).pmradio = radioabs
                Else
                    delta = 400 - dpos
                    matplanta(s + 1).pmradio = -radioabs
                End If
                tang = radioabs * Tan(delta * PI / 400)
                If u - tang <= 0 Or w - (v + tang) <= 0 Then
                    fallo = True
                    Exit Do
                End If
                xte = x1 + (u - tang) * Sin(az1 * PI / 200) : yte = y1 + (u - tang) * Cos(az1 * PI / 200)
                xts = x3 + (v + tang) * Sin(az2 * PI / 200) : yts = y3 + (v + tang) * Cos(az2 * PI / 200)
                matplanta(s).pmaz = az1
                matplanta(s).pmlongi = u - tang
                matplanta(s + 1).pmxx = xte : matplanta(s + 1).pmyy = yte
                matplanta(s + 1).pmaz = az1
                matplanta(s + 1).pmlongi = radioabs * delta * PI / 200
                matplanta(s + 1).pmXcentro = xte + matplanta(s + 1).pmradio * Sin((az1 + 100) * PI / 200)
                matplanta(s + 1).pmYcentro = yte + matplanta(s + 1).pmradio * Cos((az1 + 100) * PI / 200)
                matplanta(t).pmxx = xts : matplanta(t).pmyy = yts
                matplanta(t).pmaz = az2
                matplanta(t).pmlongi = w - (v + tang)
            ElseIf (matplanta(t).pmtipo = 1 Or matplanta(t).pmtipo = 11) And t = s + 4 And matplanta(s + 1).pmtipo = 3 And matplanta(s + 3).pmtipo = 3 Then
                comprobacion_tramos(s, s + 4, totmedio, valido)
                If Not valido Then fallo = True
            ElseIf matplanta(t).pmtipo = 1 Or matplanta(t).pmtipo = 11 Then
                ' No other group between two straights has a solver.
                fallo = True
            Else
                ' Last straight: the curves run forward from its end to the end row e.
                e = t
                x1 = matplanta(s).pmxx : y1 = matplanta(s).pmyy
                x2 = matplanta(s + 1).pmxx : y2 = matplanta(s + 1).pmyy
                halla_angulo_centesimal(x1, y1, x2, y2, az1)
                matplanta(s).pmaz = az1
                matplanta(s).pmlongi = Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
                For j = s + 1 To e - 1
                    matplanta(j).pmxx = x2 : matplanta(j).pmyy = y2 : matplanta(j).pmaz = az1
                    pktraz = 0 : xtraz = x2 : ytraz = y2 : aztraz = az1
                    radiotraz = matplanta(j).pmradio
                    If matplanta(j).pmtipo = 3 And (matplanta(j - 1).pmtipo = 1 Or matplanta(j - 1).pmtipo = 11) Then
                        ' Entry transition from the straight to the radius it carries.
                        matplanta(j).pmlongi = matplanta(j).pmparam ^ 2 / Abs(radiotraz)
                        longitraz = matplanta(j).pmlongi
                        paramtraz = matplanta(j).pmparam
                        trazoant = "recta" : trazopos = "arco"
                        radioanttraz = 0 : paramanttraz = 0 : radiopostraz = radiotraz : parampostraz = 0
                        analiza_clotoide()
                    ElseIf (matplanta(j).pmtipo = 2 Or matplanta(j).pmtipo = 22 Or matplanta(j).pmtipo = 222 Or matplanta(j).pmtipo = 2222) And j = e - 1 Then
                        ' The closing arc ends on the radial through the end point.
                        xcen = x2 + radiotraz * Sin((az1 + 100) * PI / 200)
                        ycen = y2 + radiotraz * Cos((az1 + 100) * PI / 200)
                        halla_angulo_centesimal(xcen, ycen, x2, y2, angini)
                        halla_angulo_centesimal(xcen, ycen, matplanta(e).pmxx, matplanta(e).pmyy, angfin)
                        calcula_dif_ang(angini, angfin, radiotraz, barrido)
                        ' An end just behind the arc start gives a sweep near 400: no arc.
                        If barrido > 300 Then barrido = 0
                        matplanta(j).pmlongi = Abs(radiotraz) * barrido * PI / 200
                        matplanta(j).pmXcentro = xcen : matplanta(j).pmYcentro = ycen
                        longitraz = matplanta(j).pmlongi
                        analiza_circulo()
                    Else
                        fallo = True
                        Exit For
                    End If
                    x2 = xsal : y2 = ysal : az1 = azsal
                    If Double.IsNaN(x2) Or Double.IsNaN(y2) Then
                        fallo = True
                        Exit For
                    End If
                Next j
                If Not fallo Then
                    matplanta(e).pmxx = x2 : matplanta(e).pmyy = y2 : matplanta(e).pmaz = az1
                End If
                Exit Do
            End If
            s = t
        Loop
        If fallo Then
            If iterando = 1 Then iterando = 2
            If arcoinsertado Then
                imposibleinicializar = True
                salto598 = True
            End If
        End If
        For j = 5 To totmedio
            matplanta(j).pmpk = matplanta(j - 1).pmpk + matplanta(j - 1).pmlongi
        Next j
    End Sub

    ''' <summary>
    ''' Regression axis input: the plan file is a text list of surveyed points along the axis, one
    ''' per line as "number X Y [Z code]" or "X Y" (lines without two coordinates are skipped).
    ''' Each point gets its chainage, the azimuth to the next point and the signed radius of the
    ''' circle through it and its neighbours (positive turning clockwise). A point off the chord of
    ''' its neighbours by more than 5 mm is curved. Runs of straight and curved points become the
    ''' elements: a curve between two straights is transition-arc-transition when its curvature
    ''' grows and falls over at least two points each side (the arc where it is within 10% of its
    ''' largest value), else an arc alone. The straights are fitted by regression
    ''' (optimizar_rectas), the axis is fitted (encaja_eje_TOTAL), and the radii and transition
    ''' parameters are then refined against the points (itera_arcos_RCACR, itera_clotoides_RCACR).
    ''' The fitted axis is written as the DATACONVERT plan text intermedio2.mpl.
    ''' </summary>
    Private Sub entra_eje_regresion()
        Dim linea, ss(7), tipoplan As String
        Dim datos As New List(Of String)
        Dim punto As New regismatXY
        Dim regre As New regismatregre
        Dim i, j, n, a, b, c1, c2, fila, totmedio, mtotmedio As Integer
        Dim xx(), yy(), pk(), curva() As Double
        Dim cruce, ab, bc, ac, kmax, ksuma, radio, longi As Double
        Dim entrada, salida, recta, antes, despues As Boolean
        Dim tramos As New List(Of Integer)

        If Checkplanta.Checked = False Or Trim(nomplantatot) = "" Then Exit Sub
        proceso.Text = frase8
        proceso.BackColor = colorfase1
        numfichasc = FreeFile()
        FileOpen(numfichasc, nomplantatot, OpenMode.Input)
        alist.Clear()
        rlist.Clear()
        Do While Not EOF(numfichasc)
            linea = Replace(Replace(LineInput(numfichasc), ",", " "), vbTab, " ")
            datos.Clear()
            For Each trozo As String In Split(linea, " ")
                If trozo <> "" Then datos.Add(trozo)
            Next
            If datos.Count >= 3 Then datos.RemoveAt(0)
            If datos.Count >= 2 AndAlso IsNumeric(datos(0)) AndAlso IsNumeric(datos(1)) Then
                punto.mpunN = alist.Count + 1
                punto.mpunX = Val(datos(0))
                punto.mpunY = Val(datos(1))
                alist.Add(punto)
            End If
        Loop
        FileClose(numfichasc)
        totpun = alist.Count - 1
        If totpun < 4 Then
            mensaje(frase29 + nomplanta.Text, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If

        ' Chainage, azimuth and signed curvature of every point.
        proceso.Text = frase10
        n = totpun
        ReDim xx(n), yy(n), pk(n), curva(n)
        For i = 0 To n
            punto = alist(i)
            xx(i) = punto.mpunX
            yy(i) = punto.mpunY
            If i > 0 Then pk(i) = pk(i - 1) + Math.Sqrt((xx(i) - xx(i - 1)) ^ 2 + (yy(i) - yy(i - 1)) ^ 2)
        Next
        Dim curvo(n) As Boolean
        For i = 1 To n - 1
            cruce = (xx(i) - xx(i - 1)) * (yy(i + 1) - yy(i)) - (yy(i) - yy(i - 1)) * (xx(i + 1) - xx(i))
            ab = pk(i) - pk(i - 1)
            bc = pk(i + 1) - pk(i)
            ac = Math.Sqrt((xx(i + 1) - xx(i - 1)) ^ 2 + (yy(i + 1) - yy(i - 1)) ^ 2)
            ' A left turn (positive cross product) lowers the azimuth: negative radius.
            curva(i) = -2 * cruce / (ab * bc * ac)
            curvo(i) = Math.Abs(cruce) / ac > 0.005
        Next
        curva(0) = curva(1) : curvo(0) = curvo(1)
        curva(n) = curva(n - 1) : curvo(n) = curvo(n - 1)
        ' A point classed unlike both its neighbours takes their class.
        For i = 1 To n - 1
            If curvo(i - 1) = curvo(i + 1) Then curvo(i) = curvo(i - 1)
        Next
        For i = 0 To n
            regre.mrpk = pk(i)
            regre.mrxx = xx(i)
            regre.mryy = yy(i)
            If i < n Then halla_angulo_centesimal(xx(i), yy(i), xx(i + 1), yy(i + 1), regre.mrac2)
            regre.mrradio = If(curva(i) = 0, 0, 1 / curva(i))
            regre.mrtipo = If(curvo(i), "arc", "rec")
            rlist.Add(regre)
        Next

        ' Runs of straight or curved points; a curve also ends where it turns the other way.
        tramos.Add(0)
        For i = 1 To n
            If curvo(i) <> curvo(i - 1) Or (curvo(i) And Math.Sign(curva(i)) <> Math.Sign(curva(i - 1))) Then tramos.Add(i)
        Next
        tramos.Add(n + 1)

        mtotmedio = n + 10
        ReDim matplanta(mtotmedio), matplantaori(mtotmedio), matplanta2(mtotmedio), matplanta3(mtotmedio), matplanta4(mtotmedio)
        fila = 3
        recta = False
        For j = 0 To tramos.Count - 2
            a = tramos(j)
            b = tramos(j + 1) - 1
            If Not curvo(a) Then
                recta = True
                encaje_fila_regresion(fila, 1, a, b, 0, 0)
            Else
                kmax = 0
                For i = a To b
                    kmax = Math.Max(kmax, Math.Abs(curva(i)))
                Next
                c1 = -1
                ksuma = 0
                For i = a To b
                    If Math.Abs(curva(i)) >= 0.9 * kmax Then
                        If c1 = -1 Then c1 = i
                        c2 = i
                        ksuma = ksuma + Math.Abs(curva(i))
                    End If
                Next
                radio = Math.Sign(curva(c1)) * (c2 - c1 + 1) / ksuma
                antes = j > 0 AndAlso Not curvo(a - 1)
                despues = j < tramos.Count - 2 AndAlso Not curvo(b + 1)
                entrada = antes And c1 - a >= 2
                salida = despues And b - c2 >= 2
                If antes And despues And Not (entrada And salida) Then
                    entrada = False
                    salida = False
                End If
                If Not entrada Then c1 = a
                If Not salida Then c2 = b
                If entrada Then
                    longi = (pk(c1 - 1) + pk(c1)) / 2 - (pk(a - 1) + pk(a)) / 2
                    encaje_fila_regresion(fila, 3, a, c1 - 1, radio, Math.Sqrt(Math.Abs(radio) * longi))
                End If
                encaje_fila_regresion(fila, 2, c1, c2, radio, 0)
                If salida Then
                    longi = (pk(b) + pk(b + 1)) / 2 - (pk(c2) + pk(c2 + 1)) / 2
                    encaje_fila_regresion(fila, 3, c2 + 1, b, radio, Math.Sqrt(Math.Abs(radio) * longi))
                End If
            End If
        Next j
        If Not recta Then
            mensaje(frase29 + nomplanta.Text, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        ' The end row (type 5) at the last point closes the axis.
        encaje_fila_regresion(fila, 5, n, n, 0, 0)
        totmedio = fila

        optimizar_rectas(4, totmedio - 1, totmedio)
        iterando = 0
        encaja_eje_TOTAL(totmedio, mtotmedio, False, totmedio)
        determinacion_puntos_tramo(totmedio)
        itera_arcos_RCACR(totmedio)
        itera_clotoides_RCACR(totmedio)

        ' The fitted axis as DATACONVERT plan text: header, p.i, one line per element, p.f.
        proceso.Text = frase12
        numfichasc2 = FreeFile()
        FileOpen(numfichasc2, direccionbase & "\intermedio2.mpl", OpenMode.Output)
        PrintLine(numfichasc2, frase11)
        For i = 3 To totmedio
            fila = If(i = 3, 4, i)
            tipoplan = "p.i"
            If i > 3 And i < totmedio Then
                If matplanta(i).pmtipo = 3 Then
                    tipoplan = "clo"
                ElseIf matplanta(i).pmtipo = 1 Or matplanta(i).pmtipo = 11 Then
                    tipoplan = "rec"
                Else
                    tipoplan = "cir"
                End If
            End If
            If i = totmedio Then tipoplan = "p.f"
            ss(1) = Format(matplanta(fila).pmpk, "0.000000")
            ss(2) = Format(matplanta(fila).pmxx, "0.000000")
            ss(3) = Format(matplanta(fila).pmyy, "0.000000")
            ss(4) = Format(matplanta(fila).pmaz, "0.0000000000")
            ss(5) = Format(If(tipoplan = "p.i" Or tipoplan = "p.f", 0, matplanta(i).pmlongi), "0.000000")
            ss(6) = Format(If(tipoplan = "cir" Or tipoplan = "clo", matplanta(i).pmradio, 0), "0.00000")
            ss(7) = Format(If(tipoplan = "clo", matplanta(i).pmparam, 0), "0.000000")
            linea = tipoplan
            For j = 1 To 7
                rutpunto(ss(j))
                linea = linea & " " & ss(j).PadLeft(If(j = 1, 12, 14))
            Next
            PrintLine(numfichasc2, linea)
        Next
        FileClose(numfichasc2)
        verplanta2.Enabled = True
        graficplan2.Enabled = True
        proceso.Text = ""
    End Sub

    ''' <summary>
    ''' Adds the next row of the regression axis: element type, first and last point of its run,
    ''' radius and transition parameter; its point, azimuth and chainage are those of its first
    ''' point.
    ''' </summary>
    Private Sub encaje_fila_regresion(ByRef fila As Integer, ByVal tipoele As Integer, ByVal primero As Integer, ByVal ultimo As Integer, ByVal radio As Double, ByVal param As Double)
        Dim regre As regismatregre = rlist(primero)
        fila = fila + 1
        matplanta(fila) = New regismatplanta
        With matplanta(fila)
            .pmtipo = tipoele
            .pminicio = primero
            .pmfinal = ultimo
            .pmxx = regre.mrxx
            .pmyy = regre.mryy
            .pmaz = regre.mrac2
            .pmpk = regre.mrpk
            .pmradio = radio
            .pmradioori = radio
            .pmparam = param
            If tipoele = 3 Then .pmlongi = param ^ 2 / Math.Abs(radio)
            .pmlongiori = .pmlongi
            .pmiterable = True
        End With
    End Sub

#End Region

End Class
