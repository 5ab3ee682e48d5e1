' Measures how far a set of surveyed points lies from one horizontal alignment element in
' matplanta: a straight, a circular arc or a spiral. calcula_varianza copies the points
' alist(pminicio..pmfinal) into the shared work table matanal. It then decides which of them fall
' within the element's extent. For each of those it computes a foot or projected point, a signed
' offset, a chainage and a tangent azimuth. The squared offsets are summed into EC and divided by
' the accepted count to give the variance, and the results are written back into each accepted
' alist record. Angles are centesimal (400 per turn), azimuths run clockwise from +Y (x uses sine,
' y cosine), and matanal, cuenta, xp, yp, dista and pi are class-level state overwritten on every
' call.
Partial Public Class formconvereje
    Inherits Form

    ''' <summary>
    ''' Outputs: desviaciontramo gets the standard deviation of the accepted points' offsets, EC
    ''' their sum of squared offsets and cuenta2 how many were accepted; tramo is only read.
    ''' Geometry comes from matplanta(tramo) and matplanta(tramo + 1). A spiral also reads tramo -
    ''' 1, and tramo + 2 when a straight follows it, so those neighbours must exist.
    ''' </summary>
    Private Sub calcula_varianza(ByRef tramo As Integer, ByRef desviaciontramo As Double, ByRef EC As Double, ByRef cuenta2 As Integer)

        Dim azPunto, azCorte, angulo, difAng, distMinima, longPrevia, longMejor, xCorte, xCalc, xCentro, yCorte, yCalc, yCentro As Double
        Dim angPunto, angInicio, angDesde, angFinal, azClotoide, angRelativo, angPie, azSiguiente, azMenos, azMas, angCopia, angHasta, difPunto, difTotal, angLocal As Double
        Dim idx As Integer
        Dim xLocal, yLocal, desviacion, diferencia, longRecta, avance, distActual, distMenos, distMas, distCentro As Double
        Dim regPunto As New regismatXY
        Dim divisor As Double
        Dim azIniClo, xIniClo, yIniClo, difAzimut, longitudL, longMenos, longMas, longTotal, longitud, pendiente, pendPerp, pendRadial, ordenada, ordPerp, ordRadial, parametroTramo, paramA, perimetro As Double
        ' Start chainage of the element; every chainage written to matanal column 7 is this value
        ' plus a distance measured along the element.
        Dim pkInicio As Double = matplanta(tramo).pmpk
        Dim primeraVez As Boolean
        Dim radio, radioAbs, radioAnterior, radioClo, radioMejor, radioCopia, radioSiguiente As Double
        Dim puntoFinal, puntoInicio As Integer
        Dim radioR, radioMenos, radioMas, angTangente As Double
        Dim tipo, tipoAnterior, tipoSiguiente, numPuntos As Integer
        Dim varianzaTramo, xPieRed, xProyectado, xRecta1, xRecta2, xRadial1, xRadial2, xCalcMenos, xCalcMas As Double
        Dim xPunto As Double = matplanta(tramo).pmxx
        Dim xInicio, xInicioRed, xFinal, yPieRed, yProyectado, yRecta1, yRecta2, yRadial1, yRadial2, yCalcMenos, yCalcMas As Double
        Dim yPunto As Double = matplanta(tramo).pmyy

        angPunto = matplanta(tramo).pmaz
        radio = matplanta(tramo).pmradio
        parametroTramo = matplanta(tramo).pmparam
        longitud = matplanta(tramo).pmlongi
        tipo = matplanta(tramo).pmtipo
        puntoInicio = matplanta(tramo).pminicio
        puntoFinal = matplanta(tramo).pmfinal
        Dim yInicio, yInicioRed, yFinal As Double

        ' -2 in both pminicio and pmfinal marks an element with no points; the outputs are zeroed
        ' and no record is touched. Any other pair is used directly as an inclusive alist index
        ' range.
        If puntoInicio = -2 And puntoFinal = -2 Then
            desviaciontramo = 0
            EC = 0
            cuenta2 = 0
            Exit Sub
        End If

        ' matanal rows 1..numPuntos are this element's work table: 0 alist index, 1 accepted flag,
        ' 2-3 measured X/Y, 4-5 foot or projected point, 6 signed offset, 7 chainage, 8-9 spiral
        ' local coordinates, 10 tangent azimuth at the foot. Row 0 is not used, and rows past
        ' numPuntos keep whatever an earlier call left there.
        cuenta = 0
        For idx = puntoInicio To puntoFinal
            regPunto = alist(idx)
            xPunto = regPunto.mpunX
            yPunto = regPunto.mpunY
            cuenta = cuenta + 1
            matanal(cuenta, 0) = idx
            matanal(cuenta, 1) = 0
            matanal(cuenta, 2) = xPunto
            matanal(cuenta, 3) = yPunto
            matanal(cuenta, 4) = 0
            matanal(cuenta, 5) = 0
            matanal(cuenta, 6) = 0
            matanal(cuenta, 7) = 0
            matanal(cuenta, 8) = 0
            matanal(cuenta, 9) = 0
            matanal(cuenta, 10) = 0
        Next
        ' numPuntos fixes how many rows the passes below read; when pmfinal is below pminicio the
        ' copy loop does nothing, numPuntos is 0 and no point is processed.
        numPuntos = cuenta

        ' Straight: the axis runs from this element's point to the next element's point, so types
        ' 1 and 11 share all geometry and differ only in the tag written later.
        If tipo = 1 Or tipo = 11 Then
            xInicio = matplanta(tramo).pmxx
            yInicio = matplanta(tramo).pmyy
            xFinal = matplanta(tramo + 1).pmxx
            yFinal = matplanta(tramo + 1).pmyy
            halla_angulo_centesimal(xInicio, yInicio, xFinal, yFinal, angulo)
            angInicio = angulo
            ' Axis length, squared below as the projection's denominator; coincident start and end
            ' points make that a Double 0/0, giving NaN coordinates rather than an exception.
            longRecta = Math.Sqrt((xFinal - xInicio) ^ 2 + ((yFinal - yInicio) ^ 2))

            'Le asignamos parámetros a la recta
            pendiente = (yInicio - yFinal) / (xInicio - xFinal)
            ordenada = (xInicio * yFinal - xFinal * yInicio) / (xInicio - xFinal)

            For idx = 1 To numPuntos
                xp = matanal(idx, 2)
                yp = matanal(idx, 3)
                pendPerp = -1 / pendiente
                ordPerp = yp - pendPerp * xp
                ' The foot of the perpendicular is the projection of the point onto the axis
                ' line.
                xCorte = xInicio + ((xp - xInicio) * (xFinal - xInicio) + (yp - yInicio) * (yFinal - yInicio)) / longRecta ^ 2 * (xFinal - xInicio)
                yCorte = yInicio + ((xp - xInicio) * (xFinal - xInicio) + (yp - yInicio) * (yFinal - yInicio)) / longRecta ^ 2 * (yFinal - yInicio)
                ' Perpendicular offset, still unsigned. Example: start (0,0), end (10,0), point
                ' (4,3) give a projection factor (4*10 + 3*0)/100 = 0.4, foot (4,0) and offset 3.
                dista = Math.Sqrt((xp - xCorte) ^ 2 + ((yp - yCorte) ^ 2))
                matanal(idx, 4) = xCorte
                matanal(idx, 5) = yCorte
                matanal(idx, 6) = dista
            Next

            ' Second pass decides membership: only points whose foot lies between the start and
            ' the end of the axis are flagged and get a signed offset, chainage and azimuth.
            For idx = 1 To numPuntos
                xp = matanal(idx, 2)
                yp = matanal(idx, 3)
                xCorte = matanal(idx, 4)
                yCorte = matanal(idx, 5)
                ' Start and foot are rounded to the millimetre so that a foot sitting on the start
                ' compares exactly equal, instead of yielding an azimuth between two nearly
                ' identical points.
                xInicioRed = Math.Round(xInicio, 3)
                yInicioRed = Math.Round(yInicio, 3)
                xPieRed = Math.Round(xCorte, 3)
                yPieRed = Math.Round(yCorte, 3)
                halla_angulo_centesimal(xInicioRed, yInicioRed, xPieRed, yPieRed, angulo)
                angPie = angulo
                ' The foot is forward of the start when it coincides with it or when its azimuth
                ' from the start is within 100 gon of the axis azimuth; the >300 test covers the
                ' wrap at 400. A foot behind the start is about 200 gon off and is rejected. And
                ' binds tighter than Or here.
                If xInicioRed = xPieRed And yInicioRed = yPieRed Or Math.Abs(angInicio - angPie) < 100 Or Math.Abs(angInicio - angPie) > 300 Then
                    avance = Math.Sqrt((xInicio - xCorte) ^ 2 + ((yInicio - yCorte) ^ 2))
                    ' Comparing at centimetre precision keeps a foot that lands exactly on the end
                    ' point; a foot beyond the end leaves the point unflagged for this element.
                    If Math.Round(avance, 2) <= Math.Round(longRecta, 2) Then
                        matanal(idx, 1) = 1
                        halla_angulo_centesimal(xInicio, yInicio, xp, yp, angulo)
                        angFinal = angulo
                        ' angRelativo is the point's azimuth from the start relative to the axis,
                        ' wrapped into (0, 400]; values in (300, 400) lie left of the direction of
                        ' travel and make the offset negative. Example: axis azimuth 100 and point
                        ' azimuth 50 give 400 - 100 + 50 = 350, negative; point azimuth 150 gives
                        ' 450, wrapped to 50, and stays positive.
                        angRelativo = 400 - angInicio
                        angRelativo = angRelativo + angFinal
                        If angRelativo > 400 Then
                            angRelativo = angRelativo - 400
                        End If
                        If angRelativo > 300 And angRelativo < 400 Then
                            dista = matanal(idx, 6)
                            matanal(idx, 6) = -dista
                        End If
                        ' Chainage is the start chainage plus the along-axis distance to the foot;
                        ' column 10 holds the axis azimuth, which is the tangent azimuth
                        ' everywhere on a straight.
                        matanal(idx, 7) = pkInicio + avance
                        matanal(idx, 10) = angInicio
                    End If
                End If
            Next

            'Calculamos la variaza como la suma de las desviaciones al cuadrado partido por el numero de elementos que intervienen en el calculo
            EC = 0
            cuenta2 = 0
            For idx = 1 To numPuntos
                If matanal(idx, 1) = 1 Then
                    cuenta2 = cuenta2 + 1
                    EC = EC + matanal(idx, 6) ^ 2
                End If
            Next
            ' The division is floating point, so with no accepted point it is 0/0 and gives NaN.
            ' The write-back loop then touches nothing, and desviaciontramo keeps its incoming
            ' value because it is only assigned inside that loop.
            varianzaTramo = EC / cuenta2
            desviacion = Math.Sqrt(varianzaTramo)
            ' Only accepted points are written back: each record is read from alist, updated and
            ' stored again at the same index, so points outside the element keep their earlier
            ' values.
            For idx = 1 To numPuntos
                If matanal(idx, 1) = 1 Then
                    regPunto = alist(matanal(idx, 0))
                    ' Type 1 is tagged rec and type 11 recS; radius and parameter are stored as
                    ' zero for a straight.
                    If tipo = 1 Then
                        regPunto.mpuntipo = "rec"
                    Else
                        regPunto.mpuntipo = "recS"
                    End If
                    regPunto.mpunErrorC = EC
                    regPunto.mpunVarianza = varianzaTramo
                    regPunto.mpunDesviacion = desviacion
                    desviaciontramo = desviacion
                    regPunto.mpunDistaP = matanal(idx, 6)
                    regPunto.mpunradio = 0
                    regPunto.mpunparam = 0
                    regPunto.mpunpk = matanal(idx, 7)
                    regPunto.mpunAZcorte = matanal(idx, 10)
                    regPunto.mpuntipotramo = "   "
                    alist(matanal(idx, 0)) = regPunto
                End If
            Next
        End If

        ' Circular arc: the four type codes share the same geometry and differ only in the tag.
        ' The arc runs from this element's point to the next element's point around
        ' pmXcentro/pmYcentro, and the sign of pmradio sets the turning direction.
        If tipo = 2 Or tipo = 22 Or tipo = 222 Or tipo = 2222 Then

            xInicio = matplanta(tramo).pmxx
            yInicio = matplanta(tramo).pmyy
            radio = matplanta(tramo).pmradio
            xCentro = matplanta(tramo).pmXcentro
            yCentro = matplanta(tramo).pmYcentro
            xFinal = matplanta(tramo + 1).pmxx
            yFinal = matplanta(tramo + 1).pmyy
            radioAbs = Math.Abs(radio)

            halla_angulo_centesimal(xCentro, yCentro, xInicio, yInicio, angulo)
            angInicio = angulo
            halla_angulo_centesimal(xCentro, yCentro, xFinal, yFinal, angulo)
            angFinal = angulo

            ' calcula_dif_ang gives the sweep from angInicio to angFinal in the direction implied
            ' by the sign of radio; this total sweep bounds which points belong to the arc.
            calcula_dif_ang(angInicio, angFinal, radio, difAng)
            difTotal = difAng

            ' First pass flags points whose radial falls inside the arc and gives them a chainage;
            ' offsets and azimuths come in the next pass.
            For idx = 1 To numPuntos
                xp = matanal(idx, 2)
                yp = matanal(idx, 3)
                halla_angulo_centesimal(xCentro, yCentro, xp, yp, angulo)
                angPunto = angulo

                angHasta = angPunto
                angDesde = angInicio
                calcula_dif_ang(angDesde, angHasta, radio, difAng)
                difPunto = difAng
                ' A point within the sweep (compared at three decimals) gets a chainage from arc
                ' length, sweep × 2πR / 400. Example: R = 100 and a sweep of 50 gon give 50 ×
                ' 628.32 / 400 = 78.54.
                If Math.Round(difPunto, 3) <= Math.Round(difTotal, 3) Then
                    perimetro = 2 * pi * radioAbs
                    avance = difPunto * perimetro / 400
                    matanal(idx, 7) = pkInicio + avance
                End If
                ' Only for element index 4: a point whose sweep exceeds 350 gon is re-measured in
                ' the opposite direction by negating the radius, and that arc length is
                ' subtracted, giving a chainage below pkInicio.
                If tramo = 4 Then
                    If difPunto > 350 Then
                        calcula_dif_ang(angDesde, angHasta, -radio, difAng)
                        difPunto = difAng
                        perimetro = 2 * pi * radioAbs
                        avance = difPunto * perimetro / 400
                        matanal(idx, 7) = pkInicio - avance
                    End If
                End If
                ' Acceptance uses the sweep as it stands after any re-measurement above, so a
                ' point re-measured that way now passes with its small reverse sweep.
                If Math.Round(difPunto, 3) <= Math.Round(difTotal, 3) Then
                    matanal(idx, 1) = 1
                End If
            Next

            For idx = 1 To numPuntos
                If matanal(idx, 1) = 1 Then
                    xp = matanal(idx, 2)
                    yp = matanal(idx, 3)
                    ' Radial offset is the magnitude of |R| minus the distance from the centre.
                    ' With a positive radius a point outside the circle is negative; with a
                    ' negative radius a point inside is negative. Example: R = 100 and a point 102
                    ' from the centre give -2; R = -100 and the same point give +2.
                    distCentro = Math.Sqrt((xCentro - xp) ^ 2 + ((yCentro - yp) ^ 2))
                    dista = Math.Abs(radioAbs - distCentro)
                    If radio > 0 And distCentro > radioAbs Or radio < 0 And distCentro < radioAbs Then
                        dista = -dista
                    End If
                    matanal(idx, 6) = dista

                    ' The tangent azimuth at the foot is the radial azimuth turned a quarter turn
                    ' (100 gon): back for a negative radius, forward for a positive one, wrapped
                    ' into range. Example: radial 350 with a positive radius gives 450, stored as
                    ' 50.
                    halla_angulo_centesimal(xCentro, yCentro, xp, yp, angulo)
                    If radio < 0 Then
                        angPunto = angulo - 100
                        If angPunto < 0 Then
                            angPunto = angPunto + 400
                        End If
                    End If
                    If radio > 0 Then
                        angPunto = angulo + 100
                        If angPunto > 400 Then
                            angPunto = angPunto - 400
                        End If
                    End If

                    matanal(idx, 10) = angPunto
                End If
            Next

            'Calculamos la variaza como la suma de las desviaciones al cuadrado partido por el numero de elementos que intervienen en el calculo
            EC = 0
            cuenta2 = 0
            For idx = 1 To numPuntos
                If matanal(idx, 1) = 1 Then
                    cuenta2 = cuenta2 + 1
                    EC = EC + matanal(idx, 6) ^ 2
                End If
            Next
            varianzaTramo = EC / cuenta2
            desviacion = Math.Sqrt(varianzaTramo)
            For idx = 1 To numPuntos
                If matanal(idx, 1) = 1 Then
                    regPunto = alist(matanal(idx, 0))
                    ' Types 2, 222 and 2222 are tagged arc and 22 arcS; the signed radius is kept
                    ' on each record.
                    If tipo = 2 Or tipo = 222 Or tipo = 2222 Then regPunto.mpuntipo = "arc"
                    If tipo = 22 Then regPunto.mpuntipo = "arcS"
                    regPunto.mpunErrorC = EC
                    regPunto.mpunVarianza = varianzaTramo
                    regPunto.mpunDesviacion = desviacion
                    desviaciontramo = desviacion
                    regPunto.mpunDistaP = matanal(idx, 6)
                    regPunto.mpunradio = radio
                    regPunto.mpunparam = 0
                    regPunto.mpunpk = matanal(idx, 7)
                    regPunto.mpunAZcorte = matanal(idx, 10)
                    regPunto.mpuntipotramo = "   "
                    alist(matanal(idx, 0)) = regPunto
                End If
            Next

        End If

        ' Spiral: the neighbouring element types decide how points are assigned and whether the
        ' spiral is fitted from its start or its end. Only type 1 counts as a straight neighbour
        ' and 2/22/222/2222 as arcs; any other pairing assigns no points and writes nothing.
        If tipo = 3 Then

            tipoAnterior = matplanta(tramo - 1).pmtipo
            radioAnterior = matplanta(tramo - 1).pmradio
            tipoSiguiente = matplanta(tramo + 1).pmtipo
            radioSiguiente = matplanta(tramo + 1).pmradio

            ' The virtual origin and its azimuth are used only between two arcs, in place of this
            ' element's own point and azimuth.
            xIniClo = matplanta(tramo).pminiclox
            yIniClo = matplanta(tramo).pminicloy
            azIniClo = matplanta(tramo).pminicloaz

            xInicio = matplanta(tramo).pmxx
            yInicio = matplanta(tramo).pmyy
            azClotoide = matplanta(tramo).pmaz
            radioClo = matplanta(tramo).pmradio
            paramA = matplanta(tramo).pmparam
            xFinal = matplanta(tramo + 1).pmxx
            yFinal = matplanta(tramo + 1).pmyy
            azSiguiente = matplanta(tramo + 1).pmaz
            radioAbs = Math.Abs(radioClo)
            ' A reference centre is taken from the adjoining arc; between two arcs it is the
            ' centre of the one with the smaller absolute radius. With equal radii none is set,
            ' xCentro and yCentro stay 0, and neither fitting branch below runs.
            If tipoAnterior = 1 And (tipoSiguiente = 2 Or tipoSiguiente = 22 Or tipoSiguiente = 222 Or tipoSiguiente = 2222) Then
                xCentro = matplanta(tramo + 1).pmXcentro
                yCentro = matplanta(tramo + 1).pmYcentro
            End If
            If (tipoAnterior = 2 Or tipoAnterior = 22 Or tipoAnterior = 222 Or tipoAnterior = 2222) And tipoSiguiente = 1 Then
                xCentro = matplanta(tramo - 1).pmXcentro
                yCentro = matplanta(tramo - 1).pmYcentro
            End If
            If (tipoAnterior = 2 Or tipoAnterior = 22 Or tipoAnterior = 222 Or tipoAnterior = 2222) And (tipoSiguiente = 2 Or tipoSiguiente = 22 Or tipoSiguiente = 222 Or tipoSiguiente = 2222) Then
                If Math.Abs(radioAnterior) > Math.Abs(radioSiguiente) Then
                    xCentro = matplanta(tramo + 1).pmXcentro
                    yCentro = matplanta(tramo + 1).pmYcentro
                End If
                If Math.Abs(radioAnterior) < Math.Abs(radioSiguiente) Then
                    xCentro = matplanta(tramo - 1).pmXcentro
                    yCentro = matplanta(tramo - 1).pmYcentro
                End If
            End If

            ' Next to a straight, points are assigned by sweep about xCorte/yCorte: where the
            ' radial through the arc's tangent point meets the normal to the straight at the
            ' spiral's tangent point.
            If tipoAnterior = 1 And (tipoSiguiente = 2 Or tipoSiguiente = 22 Or tipoSiguiente = 222 Or tipoSiguiente = 2222) Or (tipoAnterior = 2 Or tipoAnterior = 22 Or tipoAnterior = 222 Or tipoAnterior = 2222) And tipoSiguiente = 1 Then

                If tipoAnterior = 1 And (tipoSiguiente = 2 Or tipoSiguiente = 22 Or tipoSiguiente = 222 Or tipoSiguiente = 2222) Then
                    ' Straight before the spiral: it runs from matplanta(tramo - 1) to
                    ' matplanta(tramo), and the radial goes from the centre through
                    ' matplanta(tramo + 1), where the spiral meets the arc.
                    xRecta1 = matplanta(tramo - 1).pmxx
                    yRecta1 = matplanta(tramo - 1).pmyy
                    xRecta2 = matplanta(tramo).pmxx
                    yRecta2 = matplanta(tramo).pmyy
                    pendiente = (yRecta1 - yRecta2) / (xRecta1 - xRecta2)
                    ordenada = (xRecta1 * yRecta2 - xRecta2 * yRecta1) / (xRecta1 - xRecta2)
                    pendPerp = -1 / pendiente
                    ordPerp = yRecta2 - pendPerp * xRecta2
                    xRadial1 = xCentro
                    yRadial1 = yCentro
                    xRadial2 = matplanta(tramo + 1).pmxx
                    yRadial2 = matplanta(tramo + 1).pmyy
                    pendRadial = (yRadial1 - yRadial2) / (xRadial1 - xRadial2)
                    ordRadial = (xRadial1 * yRadial2 - xRadial2 * yRadial1) / (xRadial1 - xRadial2)
                    ' The point is centre + s·(xRadial2 - centre), with s chosen so that its
                    ' vector from xRecta2/yRecta2 is perpendicular to the straight's direction,
                    ' which places it on the normal at that end of the straight.
                    xCorte = xRadial1 - ((xRadial1 - xRecta2) * (xRecta2 - xRecta1) + (yRadial1 - yRecta2) * (yRecta2 - yRecta1)) / ((xRadial2 - xRadial1) * (xRecta2 - xRecta1) + (yRadial2 - yRadial1) * (yRecta2 - yRecta1)) * (xRadial2 - xRadial1)
                    yCorte = yRadial1 - ((xRadial1 - xRecta2) * (xRecta2 - xRecta1) + (yRadial1 - yRecta2) * (yRecta2 - yRecta1)) / ((xRadial2 - xRadial1) * (xRecta2 - xRecta1) + (yRadial2 - yRadial1) * (yRecta2 - yRecta1)) * (yRadial2 - yRadial1)
                End If

                If (tipoAnterior = 2 Or tipoAnterior = 22 Or tipoAnterior = 222 Or tipoAnterior = 2222) And tipoSiguiente = 1 Then
                    ' Straight after the spiral: it runs from matplanta(tramo + 1) to
                    ' matplanta(tramo + 2). The normal is taken at its first point, and the radial
                    ' through matplanta(tramo), where the arc ends.
                    xRecta1 = matplanta(tramo + 1).pmxx
                    yRecta1 = matplanta(tramo + 1).pmyy
                    xRecta2 = matplanta(tramo + 2).pmxx
                    yRecta2 = matplanta(tramo + 2).pmyy
                    pendiente = (yRecta1 - yRecta2) / (xRecta1 - xRecta2)
                    ordenada = (xRecta1 * yRecta2 - xRecta2 * yRecta1) / (xRecta1 - xRecta2)
                    pendPerp = -1 / pendiente
                    ordPerp = yRecta1 - pendPerp * xRecta1
                    xRadial1 = xCentro
                    yRadial1 = yCentro
                    xRadial2 = matplanta(tramo).pmxx
                    yRadial2 = matplanta(tramo).pmyy
                    pendRadial = (yRadial1 - yRadial2) / (xRadial1 - xRadial2)
                    ordRadial = (xRadial1 * yRadial2 - xRadial2 * yRadial1) / (xRadial1 - xRadial2)
                    xCorte = xRadial1 - ((xRadial1 - xRecta1) * (xRecta2 - xRecta1) + (yRadial1 - yRecta1) * (yRecta2 - yRecta1)) / ((xRadial2 - xRadial1) * (xRecta2 - xRecta1) + (yRadial2 - yRadial1) * (yRecta2 - yRecta1)) * (xRadial2 - xRadial1)
                    yCorte = yRadial1 - ((xRadial1 - xRecta1) * (xRecta2 - xRecta1) + (yRadial1 - yRecta1) * (yRecta2 - yRecta1)) / ((xRadial2 - xRadial1) * (xRecta2 - xRecta1) + (yRadial2 - yRadial1) * (yRecta2 - yRecta1)) * (yRadial2 - yRadial1)
                End If

                halla_angulo_centesimal(xCorte, yCorte, xInicio, yInicio, angulo)
                angInicio = angulo
                halla_angulo_centesimal(xCorte, yCorte, xFinal, yFinal, angulo)
                angFinal = angulo

                ' A point belongs to the spiral when its sweep from the spiral start, seen from
                ' xCorte/yCorte in the direction given by radioClo's sign, does not exceed the
                ' sweep to the spiral end at three decimals.
                calcula_dif_ang(angInicio, angFinal, radioClo, difAng)
                difTotal = difAng

                For idx = 1 To numPuntos
                    xp = matanal(idx, 2)
                    yp = matanal(idx, 3)
                    halla_angulo_centesimal(xCorte, yCorte, xp, yp, angulo)
                    angPunto = angulo

                    calcula_dif_ang(angInicio, angPunto, radioClo, difAng)
                    difPunto = difAng
                    If Math.Round(difPunto, 3) <= Math.Round(difTotal, 3) Then
                        matanal(idx, 1) = 1
                    End If
                Next

            End If

            ' Between two arcs the same sweep test is made about the chosen arc centre instead of
            ' an intersection point.
            If (tipoAnterior = 2 Or tipoAnterior = 22 Or tipoAnterior = 222 Or tipoAnterior = 2222) And (tipoSiguiente = 2 Or tipoSiguiente = 22 Or tipoSiguiente = 222 Or tipoSiguiente = 2222) Then

                halla_angulo_centesimal(xCentro, yCentro, xInicio, yInicio, angulo)
                angInicio = angulo
                halla_angulo_centesimal(xCentro, yCentro, xFinal, yFinal, angulo)
                angFinal = angulo

                calcula_dif_ang(angInicio, angFinal, radioClo, difAng)
                difTotal = difAng

                For idx = 1 To numPuntos
                    xp = matanal(idx, 2)
                    yp = matanal(idx, 3)
                    halla_angulo_centesimal(xCentro, yCentro, xp, yp, angulo)
                    angPunto = angulo

                    calcula_dif_ang(angInicio, angPunto, radioClo, difAng)
                    difPunto = difAng
                    If Math.Round(difPunto, 3) <= Math.Round(difTotal, 3) Then
                        matanal(idx, 1) = 1
                    End If
                Next

            End If

            ' Fitting from the start: taken after a straight, or from a larger-radius arc into a
            ' smaller one, so curvature grows along the spiral. Since And binds tighter than Or,
            ' the radius comparison applies only to the arc-to-arc case.
            If tipoAnterior = 1 And (tipoSiguiente = 2 Or tipoSiguiente = 22 Or tipoSiguiente = 222 Or tipoSiguiente = 2222) Or (tipoAnterior = 2 Or tipoAnterior = 22 Or tipoAnterior = 222 Or tipoAnterior = 2222) And (tipoSiguiente = 2 Or tipoSiguiente = 22 Or tipoSiguiente = 222 Or tipoSiguiente = 2222) And Math.Abs(radioAnterior) > Math.Abs(radioSiguiente) Then

                'Hallamos las coordenadas del punto inicio (incluso del radial que engancha con la recta de longitud nula)
                If (tipoAnterior = 2 Or tipoAnterior = 22 Or tipoAnterior = 222 Or tipoAnterior = 2222) And (tipoSiguiente = 2 Or tipoSiguiente = 22 Or tipoSiguiente = 222 Or tipoSiguiente = 2222) Then
                    ' Between arcs the origin is the spiral's virtual zero-curvature point, and
                    ' longPrevia is the clothoid length from there to the previous arc's radius,
                    ' from R·L = A². Example: A = 100 and a previous radius of 500 give 10000 /
                    ' 500 = 20.
                    xInicio = xIniClo
                    yInicio = yIniClo
                    azClotoide = azIniClo
                    longPrevia = Math.Abs(paramA ^ 2 / radioAnterior)
                End If

                ' Each accepted point gets local spiral coordinates: x along the origin tangent
                ' azClotoide, y across it, with difAng measuring the point's bearing from the
                ' tangent toward the side given by radioClo's sign. Example: distance 10 at difAng
                ' 10 gon gives x = 9.877, y = 1.564.
                For idx = 1 To numPuntos
                    If matanal(idx, 1) = 1 Then
                        xp = matanal(idx, 2)
                        yp = matanal(idx, 3)
                        halla_angulo_centesimal(xInicio, yInicio, xp, yp, angulo)
                        angPunto = angulo
                        dista = Math.Sqrt(((xInicio - xp) ^ 2) + ((yInicio - yp) ^ 2))
                        If radioClo < 0 Then
                            difAng = azClotoide - angPunto
                            If difAng < 0 Then difAng = difAng + 400
                        End If
                        If radioClo > 0 Then
                            difAng = angPunto - azClotoide
                            If difAng < 0 Then difAng = difAng + 400
                        End If
                        xLocal = 0 + dista * Math.Cos(difAng * (pi / 200))
                        yLocal = 0 + dista * Math.Sin(difAng * (pi / 200))
                        matanal(idx, 8) = xLocal
                        matanal(idx, 9) = yLocal
                    End If
                Next

                radioCopia = radioClo
                ' Full spiral length from the origin to radius radioClo, from L = A² / R. Example:
                ' A = 100 and R = 250 give 40. Every point's search starts from this end and moves
                ' back toward the origin.
                longTotal = Math.Abs(paramA ^ 2 / radioClo)

                ' Each accepted point is fitted on its own; longitudL and radioR restart from the
                ' spiral's end for every point.
                For idx = 1 To numPuntos
                    If matanal(idx, 1) = 1 Then
                        xp = matanal(idx, 2)
                        yp = matanal(idx, 3)

                        'Creamos una copia de L y R para incrementarla o decrementarla según el caso
                        longitudL = longTotal
                        radioR = Math.Abs(radioCopia)

                        primeraVez = True

                        ' Coarse search for the curve point nearest the measured one. Each trial
                        ' evaluates the curve at longitudL and radioR through calculo_iteraciones,
                        ' kept consistent after the first step by R = A² / L, and compares the
                        ' result with the local coordinates. While the distance shrinks, the
                        ' length is cut by the current best distance; the first trial that is no
                        ' better ends the loop.
                        Do
                            'donde longitudL es la longitud y radioR es el radio
                            angTangente = (longitudL / (2 * radioR)) * (200 / pi)
                            If radioClo < 0 Then
                                azPunto = azClotoide - angTangente
                                If azPunto < 0 Then azPunto = azPunto + 400
                            End If
                            If radioClo > 0 Then
                                azPunto = azClotoide + angTangente
                                If azPunto > 400 Then azPunto = azPunto - 400
                            End If

                            'Calculamos las coordenadas actuales de los puntos que se van calculando
                            calculo_iteraciones(radioR, longitudL, xCalc, yCalc)
                            xLocal = matanal(idx, 8)
                            yLocal = matanal(idx, 9)
                            'xCalc e yCalc son las coordenadas obtenidas en el cálculo del punto
                            distActual = Math.Sqrt((xCalc - xLocal) ^ 2 + ((yCalc - yLocal) ^ 2))

                            If primeraVez = True Then
                                distMinima = distActual
                                radioMejor = radioR
                                longMejor = longitudL
                                longitudL = longMejor - distMinima
                                radioR = (paramA ^ 2) / longitudL
                                primeraVez = False
                            ElseIf primeraVez = False Then
                                If distActual < distMinima Then
                                    distMinima = distActual
                                    radioMejor = radioR
                                    longMejor = longitudL
                                    longitudL = longMejor - distMinima
                                    radioR = (paramA ^ 2) / longitudL
                                Else
                                    Exit Do
                                End If
                            End If
                        Loop

                        ' Fine search around longMejor with trial lengths ±distMinima / divisor.
                        ' If both sides are worse the step shrinks tenfold; if one side is better
                        ' it becomes the new best, unless the gain rounds to zero at four
                        ' decimals, when that trial is accepted into longitud and azCorte.
                        ' Example: distMinima 0.05 tries ±0.005, then ±0.0005.
                        divisor = 10
                        ' The fine search runs only when the last coarse trial was strictly worse
                        ' than the best found.
                        If distActual > distMinima Then
                            Do
                                longitudL = longMejor - distMinima / divisor
                                radioR = (paramA ^ 2) / longitudL
                                angTangente = (longitudL / (2 * radioR)) * (200 / pi)
                                If radioClo < 0 Then
                                    azPunto = azClotoide - angTangente
                                    If azPunto < 0 Then azPunto = azPunto + 400
                                End If
                                If radioClo > 0 Then
                                    azPunto = azClotoide + angTangente
                                    If azPunto > 400 Then azPunto = azPunto - 400
                                End If
                                calculo_iteraciones(radioR, longitudL, xCalc, yCalc)
                                xCalcMenos = xCalc
                                yCalcMenos = yCalc
                                longMenos = longitudL
                                radioMenos = radioR
                                azMenos = azPunto

                                xLocal = matanal(idx, 8)
                                yLocal = matanal(idx, 9)
                                distMenos = Math.Sqrt((xCalc - xLocal) ^ 2 + ((yCalc - yLocal) ^ 2))

                                longitudL = longMejor + distMinima / divisor
                                radioR = (paramA ^ 2) / longitudL
                                angTangente = (longitudL / (2 * radioR)) * (200 / pi)
                                If radioClo < 0 Then
                                    azPunto = azClotoide - angTangente
                                    If azPunto < 0 Then azPunto = azPunto + 400
                                End If
                                If radioClo > 0 Then
                                    azPunto = azClotoide + angTangente
                                    If azPunto > 400 Then azPunto = azPunto - 400
                                End If
                                calculo_iteraciones(radioR, longitudL, xCalc, yCalc)
                                xCalcMas = xCalc
                                yCalcMas = yCalc
                                longMas = longitudL
                                radioMas = radioR
                                azMas = azPunto
                                xLocal = matanal(idx, 8)
                                yLocal = matanal(idx, 9)
                                distMas = Math.Sqrt((xCalc - xLocal) ^ 2 + ((yCalc - yLocal) ^ 2))

                                If distMenos > distMinima And distMas > distMinima Then
                                    divisor = divisor * 10
                                ElseIf distMenos < distMinima Then
                                    diferencia = Math.Abs(distMinima - distMenos)
                                    diferencia = Math.Round(diferencia, 4)
                                    If diferencia = 0 Then
                                        xCalc = xCalcMenos
                                        yCalc = yCalcMenos
                                        distActual = distMenos
                                        longitud = longMenos
                                        azCorte = azMenos
                                        Exit Do
                                    ElseIf diferencia <> 0 Then
                                        distMinima = distMenos
                                        radioMejor = radioMenos
                                        longMejor = longMenos
                                    End If

                                ElseIf distMas < distMinima Then
                                    diferencia = Math.Abs(distMinima - distMas)
                                    diferencia = Math.Round(diferencia, 4)
                                    If diferencia = 0 Then
                                        xCalc = xCalcMas
                                        yCalc = yCalcMas
                                        distActual = distMas
                                        longitud = longMas
                                        azCorte = azMas
                                        Exit Do
                                    ElseIf diferencia <> 0 Then
                                        distMinima = distMas
                                        radioMejor = radioMas
                                        longMejor = longMas
                                    End If
                                Else
                                    ' A tie, with neither side better nor both worse, ends the
                                    ' search without moving the best estimate.
                                    Exit Do
                                End If
                            Loop
                        End If

                        xp = matanal(idx, 2)
                        yp = matanal(idx, 3)
                        ' The accepted curve point is mapped back to plan as a chord of length
                        ' dista deflected atan(y / x) from the origin tangent toward the curve
                        ' side, laid off from xInicio/yInicio. Example: local (9.877, 1.564) is a
                        ' chord of 10 at 10 gon.
                        dista = Math.Sqrt(((xCalc - 0) ^ 2) + ((yCalc - 0) ^ 2))
                        angLocal = Math.Atan(yCalc / xCalc) * (200 / pi)

                        If radioClo < 0 Then
                            angPunto = azClotoide - angLocal
                        End If
                        If radioClo > 0 Then
                            angPunto = azClotoide + angLocal
                        End If

                        xProyectado = xInicio + dista * Math.Sin(angPunto * (pi / 200))
                        yProyectado = yInicio + dista * Math.Cos(angPunto * (pi / 200))
                        ' The offset's side comes from the bearing of the measured point from its
                        ' projection, relative to the tangent azimuth azPunto: 0-199 gon keeps it
                        ' positive (right of travel) and 200-400 makes it negative (left).
                        halla_angulo_centesimal(xProyectado, yProyectado, xp, yp, angulo)
                        angPunto = angulo
                        angCopia = angulo
                        difAzimut = (angPunto - azPunto)
                        If difAzimut < 0 Then
                            difAzimut = difAzimut + 400
                        End If
                        If difAzimut > 400 Then
                            difAzimut = difAzimut - 400
                        End If

                        If difAzimut > 0 And difAzimut < 199 Then
                            distActual = distActual
                        End If
                        If difAzimut > 200 And difAzimut < 400 Then
                            distActual = -distActual
                        End If

                        ' Column 10 stores azCorte, the tangent azimuth of the accepted trial, and
                        ' columns 4-5 the projected point on the curve.
                        matanal(idx, 6) = distActual
                        matanal(idx, 10) = azCorte
                        matanal(idx, 4) = xProyectado
                        matanal(idx, 5) = yProyectado
                        ' After a straight the origin is the spiral start, so the chainage is
                        ' pkInicio plus the fitted length.
                        If tipoAnterior = 1 And (tipoSiguiente = 2 Or tipoSiguiente = 22 Or tipoSiguiente = 222 Or tipoSiguiente = 2222) Then
                            matanal(idx, 7) = pkInicio + longitud
                        End If

                        ' When the previous element is an arc, the length is counted from the
                        ' virtual origin. Subtracting longPrevia makes it measure from the spiral
                        ' start instead.
                        If (tipoAnterior = 2 Or tipoAnterior = 22 Or tipoAnterior = 222 Or tipoAnterior = 2222) And (tipoSiguiente = 2 Or tipoSiguiente = 22 Or tipoSiguiente = 222 Or tipoSiguiente = 2222) Then
                            matanal(idx, 7) = pkInicio + longitud - longPrevia
                        End If
                    End If
                Next

                'Calculamos la variaza como la suma de las desviaciones al cuadrado partido por el numero de elementos que intervienen en el calculo
                EC = 0
                cuenta2 = 0
                For idx = 1 To numPuntos
                    If matanal(idx, 1) = 1 Then
                        cuenta2 = cuenta2 + 1
                        EC = EC + matanal(idx, 6) ^ 2
                    End If
                Next
                varianzaTramo = EC / cuenta2
                desviacion = Math.Sqrt(varianzaTramo)
                For idx = 1 To numPuntos
                    If matanal(idx, 1) = 1 Then
                        regPunto = alist(matanal(idx, 0))
                        If tipo = 3 Then regPunto.mpuntipo = "clo"
                        regPunto.mpunErrorC = EC
                        regPunto.mpunVarianza = varianzaTramo
                        regPunto.mpunDesviacion = desviacion
                        desviaciontramo = desviacion
                        regPunto.mpunDistaP = matanal(idx, 6)
                        ' Records keep the spiral's own signed radius and parameter, and
                        ' mpuntipotramo notes the neighbour pattern, R-C-A or A-C-A.
                        regPunto.mpunradio = radioClo
                        regPunto.mpunparam = paramA

                        regPunto.mpunpk = matanal(idx, 7)
                        regPunto.mpunAZcorte = matanal(idx, 10)
                        If tipoAnterior = 1 And (tipoSiguiente = 2 Or tipoSiguiente = 22 Or tipoSiguiente = 222 Or tipoSiguiente = 2222) Then
                            regPunto.mpuntipotramo = "R-C-A"
                        End If

                        If (tipoAnterior = 2 Or tipoAnterior = 22 Or tipoAnterior = 222 Or tipoAnterior = 2222) And (tipoSiguiente = 2 Or tipoSiguiente = 22 Or tipoSiguiente = 222 Or tipoSiguiente = 2222) Then
                            regPunto.mpuntipotramo = "A-C-A"
                        End If
                        alist(matanal(idx, 0)) = regPunto
                    End If
                Next
            End If

            ' Fitting from the end: taken before a straight, or from a smaller-radius arc into a
            ' larger one, so curvature falls along the spiral. Traversing it backward reverses the
            ' turn, so radioClo is negated and the origin tangent is the next element's azimuth
            ' turned 200 gon. Example: azSiguiente 350 gives 550, wrapped to 150.
            If (tipoAnterior = 2 Or tipoAnterior = 22 Or tipoAnterior = 222 Or tipoAnterior = 2222) And tipoSiguiente = 1 Or (tipoAnterior = 2 Or tipoAnterior = 22 Or tipoAnterior = 222 Or tipoAnterior = 2222) And (tipoSiguiente = 2 Or tipoSiguiente = 22 Or tipoSiguiente = 222 Or tipoSiguiente = 2222) And Math.Abs(radioAnterior) < Math.Abs(radioSiguiente) Then
                'Hallamos las coordenadas del punto inicio (incluso del radial que engancha con la recta de longitud nula)
                xInicio = xFinal
                yInicio = yFinal
                radioClo = -radioClo
                azClotoide = azSiguiente + 200
                If azClotoide > 400 Then azClotoide = azClotoide - 400
                ' Between arcs the virtual origin and its azimuth replace the end point, and
                ' longPrevia is A² over the following arc's radius.
                If (tipoAnterior = 2 Or tipoAnterior = 22 Or tipoAnterior = 222 Or tipoAnterior = 2222) And (tipoSiguiente = 2 Or tipoSiguiente = 22 Or tipoSiguiente = 222 Or tipoSiguiente = 2222) Then
                    xInicio = xIniClo
                    yInicio = yIniClo
                    azClotoide = azIniClo
                    longPrevia = Math.Abs(paramA ^ 2 / radioSiguiente)

                End If

                ' Local coordinates and the coarse and fine searches below follow the forward
                ' branch, but measured from the end point along the reversed tangent.
                For idx = 1 To numPuntos

                    If matanal(idx, 1) = 1 Then
                        xp = matanal(idx, 2)
                        yp = matanal(idx, 3)
                        halla_angulo_centesimal(xInicio, yInicio, xp, yp, angulo)
                        angPunto = angulo
                        dista = Math.Sqrt(((xInicio - xp) ^ 2) + ((yInicio - yp) ^ 2))

                        If radioClo < 0 Then
                            difAng = azClotoide - angPunto
                            If difAng < 0 Then difAng = difAng + 400
                        End If

                        If radioClo > 0 Then
                            difAng = angPunto - azClotoide
                            If difAng < 0 Then difAng = difAng + 400
                        End If

                        xLocal = 0 + dista * Math.Cos(difAng * (pi / 200))
                        yLocal = 0 + dista * Math.Sin(difAng * (pi / 200))
                        matanal(idx, 8) = xLocal
                        matanal(idx, 9) = yLocal
                    End If

                Next

                ' Only the absolute value of the negated radius feeds the search; the sign matters
                ' only for which side azPunto and difAng turn toward.
                radioCopia = radioClo
                longTotal = Math.Abs(paramA ^ 2 / radioClo)

                For idx = 1 To numPuntos
                    If matanal(idx, 1) = 1 Then
                        xp = matanal(idx, 2)
                        yp = matanal(idx, 3)

                        'Creamos una copia de L y R para incrementarla o decrementarla según el caso
                        longitudL = longTotal
                        radioR = Math.Abs(radioCopia)

                        primeraVez = True

                        Do
                            'donde longitudL es la longitud y radioR es el radio
                            angTangente = (longitudL / (2 * radioR)) * (200 / pi)
                            If radioClo < 0 Then
                                azPunto = azClotoide - angTangente
                                If azPunto < 0 Then azPunto = azPunto + 400
                            End If
                            If radioClo > 0 Then
                                azPunto = azClotoide + angTangente
                                If azPunto > 400 Then azPunto = azPunto - 400
                            End If

                            'Calculamos las coordenadas actuales de los puntos que se van calculando
                            calculo_iteraciones(radioR, longitudL, xCalc, yCalc)

                            xLocal = matanal(idx, 8)
                            yLocal = matanal(idx, 9)
                            'xCalc e yCalc son las coordenadas obtenidas en el cálculo del punto
                            distActual = Math.Sqrt((xCalc - xLocal) ^ 2 + ((yCalc - yLocal) ^ 2))


                            If primeraVez = True Then
                                distMinima = distActual
                                radioMejor = radioR
                                longMejor = longitudL
                                longitudL = longMejor - distMinima
                                radioR = (paramA ^ 2) / longitudL
                                primeraVez = False
                            ElseIf primeraVez = False Then
                                If distActual < distMinima Then
                                    distMinima = distActual
                                    radioMejor = radioR
                                    longMejor = longitudL
                                    longitudL = longMejor - distMinima
                                    radioR = (paramA ^ 2) / longitudL
                                Else
                                    Exit Do
                                End If
                            End If

                        Loop

                        ' Same fine search as the forward branch, with the same tenfold step
                        ' reduction and four-decimal stopping rule.
                        divisor = 10

                        If distActual > distMinima Then
                            Do
                                longitudL = longMejor - distMinima / divisor
                                radioR = (paramA ^ 2) / longitudL
                                angTangente = (longitudL / (2 * radioR)) * (200 / pi)
                                If radioClo < 0 Then
                                    azPunto = azClotoide - angTangente
                                    If azPunto < 0 Then azPunto = azPunto + 400
                                End If

                                If radioClo > 0 Then
                                    azPunto = azClotoide + angTangente
                                    If azPunto > 400 Then azPunto = azPunto - 400
                                End If

                                calculo_iteraciones(radioR, longitudL, xCalc, yCalc)
                                xCalcMenos = xCalc
                                yCalcMenos = yCalc
                                longMenos = longitudL
                                radioMenos = radioR
                                azMenos = azPunto
                                xLocal = matanal(idx, 8)
                                yLocal = matanal(idx, 9)
                                distMenos = Math.Sqrt((xCalc - xLocal) ^ 2 + ((yCalc - yLocal) ^ 2))

                                longitudL = longMejor + distMinima / divisor
                                radioR = (paramA ^ 2) / longitudL
                                angTangente = (longitudL / (2 * radioR)) * (200 / pi)
                                If radioClo < 0 Then
                                    azPunto = azClotoide - angTangente
                                    If azPunto < 0 Then azPunto = azPunto + 400
                                End If

                                If radioClo > 0 Then
                                    azPunto = azClotoide + angTangente
                                    If azPunto > 400 Then azPunto = azPunto - 400
                                End If
                                calculo_iteraciones(radioR, longitudL, xCalc, yCalc)
                                xCalcMas = xCalc
                                yCalcMas = yCalc
                                longMas = longitudL
                                radioMas = radioR
                                azMas = azPunto
                                xLocal = matanal(idx, 8)
                                yLocal = matanal(idx, 9)
                                distMas = Math.Sqrt((xCalc - xLocal) ^ 2 + ((yCalc - yLocal) ^ 2))

                                If distMenos > distMinima And distMas > distMinima Then
                                    divisor = divisor * 10
                                ElseIf distMenos < distMinima Then
                                    diferencia = Math.Abs(distMinima - distMenos)
                                    diferencia = Math.Round(diferencia, 4)
                                    If diferencia = 0 Then
                                        xCalc = xCalcMenos
                                        yCalc = yCalcMenos
                                        distActual = distMenos
                                        longitud = longMenos
                                        azCorte = azMenos
                                        Exit Do
                                    ElseIf diferencia <> 0 Then
                                        distMinima = distMenos
                                        radioMejor = radioMenos
                                        longMejor = longMenos
                                    End If
                                ElseIf distMas < distMinima Then
                                    diferencia = Math.Abs(distMinima - distMas)
                                    diferencia = Math.Round(diferencia, 4)
                                    If diferencia = 0 Then
                                        xCalc = xCalcMas
                                        yCalc = yCalcMas
                                        distActual = distMas
                                        longitud = longMas
                                        azCorte = azMas
                                        Exit Do
                                    ElseIf diferencia <> 0 Then
                                        distMinima = distMas
                                        radioMejor = radioMas
                                        longMejor = longMas
                                    End If
                                Else
                                    Exit Do
                                End If

                            Loop
                        End If

                        xp = matanal(idx, 2)
                        yp = matanal(idx, 3)
                        dista = Math.Sqrt(((xCalc - 0) ^ 2) + ((yCalc - 0) ^ 2))
                        If radioClo < 0 Then
                            angPunto = azClotoide - Math.Atan(yCalc / xCalc) * (200 / pi)
                        End If
                        If radioClo > 0 Then
                            angPunto = azClotoide + Math.Atan(yCalc / xCalc) * (200 / pi)
                        End If
                        xProyectado = xInicio + dista * Math.Sin(angPunto * (pi / 200))
                        yProyectado = yInicio + dista * Math.Cos(angPunto * (pi / 200))
                        halla_angulo_centesimal(xProyectado, yProyectado, xp, yp, angulo)
                        angPunto = angulo
                        angCopia = angulo
                        difAzimut = (angPunto - azPunto)
                        If difAzimut < 0 Then
                            difAzimut = difAzimut + 400
                        End If

                        If difAzimut > 400 Then
                            difAzimut = difAzimut - 400
                        End If

                        ' Traversing backward swaps left and right, so 0-199 gon makes the offset
                        ' negative and 200-400 keeps it positive, matching the forward branch's
                        ' sign convention.
                        If difAzimut > 0 And difAzimut < 199 Then
                            distActual = -distActual
                        End If

                        If difAzimut > 200 And difAzimut < 400 Then
                            distActual = distActual
                        End If

                        matanal(idx, 6) = distActual
                        ' azCorte is a tangent azimuth in the reversed direction; adding 200 gon
                        ' turns it back to the direction of travel.
                        azCorte = azCorte + 200
                        If azCorte > 400 Then azCorte = azCorte - 400
                        matanal(idx, 10) = azCorte

                        matanal(idx, 4) = xProyectado
                        matanal(idx, 5) = yProyectado
                        ' The fitted length runs back from the end, so the chainage from the
                        ' spiral start is longTotal minus it. Example: longTotal 40 and a fitted
                        ' length 15 give pkInicio + 25.
                        matanal(idx, 7) = pkInicio + (longTotal - longitud)
                    End If
                Next

                'Calculamos la variaza como la suma de las desviaciones al cuadrado partido por el numero de elementos que intervienen en el calculo
                EC = 0
                cuenta2 = 0
                For idx = 1 To numPuntos
                    If matanal(idx, 1) = 1 Then
                        cuenta2 = cuenta2 + 1
                        EC = EC + matanal(idx, 6) ^ 2
                    End If
                Next
                varianzaTramo = EC / cuenta2
                desviacion = Math.Sqrt(varianzaTramo)
                For idx = 1 To numPuntos
                    If matanal(idx, 1) = 1 Then
                        regPunto = alist(matanal(idx, 0))

                        If tipo = 3 Then
                            regPunto.mpuntipo = "clo"
                        Else
                            regPunto.mpuntipo = "cloSSS"
                        End If
                        regPunto.mpunErrorC = EC
                        regPunto.mpunVarianza = varianzaTramo
                        regPunto.mpunDesviacion = desviacion
                        desviaciontramo = desviacion
                        regPunto.mpunDistaP = matanal(idx, 6)
                        ' radioClo was negated for the backward fit, so negating it again stores
                        ' the spiral's original signed radius.
                        regPunto.mpunradio = -radioClo
                        regPunto.mpunparam = paramA
                        regPunto.mpunpk = matanal(idx, 7)
                        regPunto.mpunAZcorte = matanal(idx, 10)

                        ' mpuntipotramo notes the neighbour pattern, A-C-R or A-C-A.
                        If (tipoAnterior = 2 Or tipoAnterior = 22 Or tipoAnterior = 222 Or tipoAnterior = 2222) And tipoSiguiente = 1 Then
                            regPunto.mpuntipotramo = "A-C-R"
                        End If

                        If (tipoAnterior = 2 Or tipoAnterior = 22 Or tipoAnterior = 222 Or tipoAnterior = 2222) And (tipoSiguiente = 2 Or tipoSiguiente = 22 Or tipoSiguiente = 222 Or tipoSiguiente = 2222) Then
                            regPunto.mpuntipotramo = "A-C-A"
                        End If

                        alist(matanal(idx, 0)) = regPunto
                    End If
                Next
            End If

        End If
    End Sub

End Class
