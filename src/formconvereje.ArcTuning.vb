' Tunes the radii of circular arcs in the plan alignment held in matplanta by trial, keeping a
' change only when the variance that calcula_varianza reports for the arc goes down. It works in
' three stages: a leading arc at elements 4 to 6, every
' straight–transition–arc–transition–straight group found by a scan, and a final arc just before a
' type 5 end element. Each trial snapshots with copia_matplanta and scales the arc radius by one
' plus or minus a relative step stored in regis. It then rebuilds the adjacent transition lengths,
' refits or checks the axis, reads the variance and restores with restablece_matplanta. The better
' side is then applied for real, or else the step is cut, until the step drops below a limit or a
' pass cap is reached; totmedio is ByRef and is reset to the saved count indtot after each trial.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''        CORRECCION DE SISTEMAS RCA-CR       '''''''''''''''''''
    '''''''''''''''''           DE LA PLANTA. VALE PARA         '''''''''''''''''''
    '''''''''''''''''           ARCOS CIRCULARES                '''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub itera_arcos_RCACR(ByRef totmedio As Integer)
        Dim elem, rec As Integer
        Dim minilong, miniyy, ahora, max As Double
        Dim respu, respuesta As Boolean
        ' refrad and refvar hold the radius and variance before a trial; varmas and varmenos hold
        ' the variance after the plus and minus trials.
        Dim varm, vari, varmas, varmenos, refrad, refvar, miniparam, miniparyy, everti, maxi, retroceso As Double
        Dim difrad_mas, difrad_men As Double
        Dim inc_ang, angulo_ini, angulo_fin As Double
        ' Each regis row describes one arc under tuning: column 0 is its element index, column 1
        ' its last variance and column 2 its current relative step; rows are used from 1 up.
        Dim regis(totmedio, 3) As Double
        Dim indice, indran, inicial, indaz As Integer
        Dim desde, hasta As Double
        Dim salerr As Double
        Dim anguloguarda As Boolean
        Dim radplantaref As Double
        Dim contadoiter, indinicial As Integer
        Dim codelem, codelem2, codelem3, codelem4, codelem5 As Integer
        Dim ang1, r1cr, zilong, longini, longfin As Double
        Dim varb1, varb2, varb3 As Double
        Dim rec1, rec2, rec3 As Integer
        Dim i, j, indtot As Integer

        ' Stage one runs only when elements 4, 5 and 6 have the types 2, 3 and 1 or 11, that is,
        ' an arc directly followed by a transition and then a straight.
        codelem = matplanta(4).pmtipo
        codelem2 = matplanta(5).pmtipo
        codelem3 = matplanta(6).pmtipo
        If codelem = 2 And codelem2 = 3 And (codelem3 = 1 Or codelem3 = 11) Then
            '''''''subarco

            '''''buscamos parametros a ajustar en funcion de la varianza sobrante
            radio = matplanta(4).pmradio
            zilong = matplanta(4).pmlongi
            ang1 = matplanta(4).pmxx
            r1cr = matplanta(4).pmyy
            calcula_varianza(4, varm, vari, rec)
            ' Stage one tunes a single arc, so it uses row 1 of regis only; stage two later
            ' overwrites that row.
            regis(1, 0) = 4
            regis(1, 1) = varm
            ' The starting relative step is 10 percent of the radius.
            regis(1, 2) = 10 / 100
            indtot = totmedio
            contadoiter = 0
            ' Each pass tries the radius scaled up and down by the current step, then applies the
            ' better side or shrinks the step; at most 50 passes run.
            Do
                contadoiter = contadoiter + 1
                ' Snapshot taken through the second copy routine at the start of every pass,
                ' before any trial changes matplanta.
                copia_2_matplanta(4, totmedio)
                calcula_varianza(regis(1, 0), varm, vari, rec)
                regis(1, 1) = varm
                indice = 4
                inicial = regis(1, 0)
                salerr = regis(1, 2)
                indran = 7
                ' Steps at or below the limit skip all trials, so such a pass changes nothing.
                If salerr < 0.000012207 Then
                Else
                    '''''''''varianza a confrontar en el vértice (inicial)
                    calcula_varianza(indice, varm, vari, rec)
                    varb1 = vari
                    rec1 = rec
                    '''''''''varianza a confrontar en el siguiente punto (final)
                    calcula_varianza(indice + 1, varm, vari, rec)
                    varb2 = vari
                    rec2 = rec
                    '''''''''varianza ponderada de los puntos a confrontar con el vértice
                    max = Math.Sqrt((varb1 + varb2) / (rec1 + rec2))
                    refrad = matplanta(inicial).pmradio
                    '''''''''varianza original del punto inicial del tramo (a modificar uno de ellos)
                    calcula_varianza(inicial, varm, vari, rec)
                    refvar = varm
                    '''''''''modificamos uno y observamos la varianza
                    '''''''''NO GUARDAMOS INICIALMENTE LOS CAMBIOS HASTA DETERMINAR EL MINIMO
                    respu = False
                    ' The plus trial is bracketed by copia_matplanta here and restablece_matplanta
                    ' below, so only its variance outlives it.
                    copia_matplanta(4, totmedio)
                    ' Example: refrad 200 with step 0.1 gives a trial radius of 220 here and 180
                    ' in the minus trial.
                    radio = refrad + (refrad * salerr)
                    matplanta(inicial).pmradio = radio
                    miniparam = matplanta(inicial + 1).pmparam
                    ' The transition length comes from its parameter as parameter squared over the
                    ' absolute radius. With parameter 100, this gives 10000 / 220 ≈ 45.45 for the
                    ' plus trial and 10000 / 180 ≈ 55.56 for the minus trial. The parameter itself
                    ' is written back unchanged.
                    minilong = miniparam ^ 2 / Math.Abs(radio)
                    matplanta(inicial + 1).pmradio = radio
                    matplanta(inicial + 1).pmparam = miniparam
                    matplanta(inicial + 1).pmlongi = minilong
                    anguloguarda = False
                    desde = 0
                    hasta = totmedio
                    indtot = totmedio
                    determinacion_puntos_tramo(totmedio)
                    iterando = 1
                    ' The whole axis, from 0 to totmedio, is refitted with iterando set to 1
                    ' during the trial.
                    encaja_eje_TOTAL(desde, hasta, anguloguarda, totmedio)
                    ' A changed element count after the refit is treated as a failed trial. No
                    ' variance is read in that case, and respu marks the failure.
                    If indtot = totmedio Then
                        determinacion_puntos_tramo(totmedio)
                        calcula_varianza(inicial, varm, vari, rec)
                        varmas = varm
                    Else
                        respu = True
                    End If
                    ' The count is put back to the value saved before the refit, so the restore
                    ' and the next trial work on the same number of elements.
                    totmedio = indtot
                    restablece_matplanta(4, totmedio)

                    copia_matplanta(4, totmedio)
                    radio = refrad - (refrad * salerr)
                    matplanta(inicial).pmradio = radio
                    miniparam = matplanta(inicial + 1).pmparam
                    minilong = miniparam ^ 2 / Math.Abs(radio)
                    matplanta(inicial + 1).pmradio = radio
                    matplanta(inicial + 1).pmparam = miniparam
                    matplanta(inicial + 1).pmlongi = minilong
                    anguloguarda = False
                    desde = 0
                    hasta = totmedio
                    indtot = totmedio
                    determinacion_puntos_tramo(totmedio)
                    iterando = 1
                    encaja_eje_TOTAL(desde, hasta, anguloguarda, totmedio)
                    If indtot = totmedio Then
                        determinacion_puntos_tramo(totmedio)
                        calcula_varianza(inicial, varm, vari, rec)
                        varmenos = varm
                    Else
                        respu = True
                    End If
                    totmedio = indtot
                    restablece_matplanta(4, totmedio)

                    ' Decision: any failed trial halves the step. If both trials are worse than
                    ' the reference, the step is quartered, and if they are equal at four
                    ' decimals, it is halved. Otherwise the lower side is applied for real, but
                    ' only if it also beats the reference.
                    If respu = True Then
                        respu = False
                        ' Starting from 0.1 with halvings only, 13 halvings give about
                        ' 0.0000122070, still just above the loop limit, so a 14th halving ends
                        ' the loop unless the 50-pass cap stops it first.
                        regis(1, 2) = salerr / 2
                    Else
                        If Math.Round(varmas, 4) > Math.Round(refvar, 4) And Math.Round(varmenos, 4) > Math.Round(refvar, 4) Then
                            regis(1, 2) = salerr / 4
                        Else
                            If Math.Round(varmas, 4) = Math.Round(varmenos, 4) Then
                                regis(1, 2) = salerr / 2
                            Else
                                ' The minus radius is re-applied and refitted outside any
                                ' snapshot, so it stays. The step is left unchanged, so the next
                                ' pass probes again around the new radius with the same size.
                                If varmenos < varmas And Math.Round(varmenos, 4) < Math.Round(refvar, 4) Then
                                    radio = refrad - (refrad * salerr)
                                    matplanta(inicial).pmradio = radio
                                    miniparam = matplanta(inicial + 1).pmparam
                                    minilong = miniparam ^ 2 / Math.Abs(radio)
                                    matplanta(inicial + 1).pmradio = radio
                                    matplanta(inicial + 1).pmparam = miniparam
                                    matplanta(inicial + 1).pmlongi = minilong
                                    iterando = 0
                                    anguloguarda = False
                                    desde = 0
                                    hasta = totmedio
                                    indtot = totmedio
                                    determinacion_puntos_tramo(totmedio)
                                    encaja_eje_TOTAL(desde, hasta, anguloguarda, totmedio)
                                    determinacion_puntos_tramo(totmedio)
                                Else
                                    ' This is the mirror case for the plus side. If neither side
                                    ' beats the reference, nothing changes and the same step is
                                    ' retried on the next pass.
                                    If varmas < varmenos And Math.Round(varmas, 4) < Math.Round(refvar, 4) Then
                                        radio = refrad + (refrad * salerr)
                                        matplanta(inicial).pmradio = radio
                                        miniparam = matplanta(inicial + 1).pmparam
                                        minilong = miniparam ^ 2 / Math.Abs(radio)
                                        matplanta(inicial + 1).pmradio = radio
                                        matplanta(inicial + 1).pmparam = miniparam
                                        matplanta(inicial + 1).pmlongi = minilong
                                        anguloguarda = False
                                        desde = 0
                                        hasta = totmedio
                                        indtot = totmedio
                                        determinacion_puntos_tramo(totmedio)
                                        encaja_eje_TOTAL(desde, hasta, anguloguarda, totmedio)
                                        determinacion_puntos_tramo(totmedio)
                                    Else

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Loop While regis(1, 2) > 0.000012207 And contadoiter < 50
        End If

        '''''''fin subarcos

        ''''''empieza arcos
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'segundo paso: analisis de todos los arcos

        progreso1.Minimum = 0
        ' The progress bar runs up to the element count, but its value is later set to the index
        ' of the arc being tuned.
        progreso1.Maximum = totmedio
        indinicial = 0
        determinacion_puntos_tramo(totmedio)
        ' The scan stops at totmedio - 4 so that elem + 4, the last element of the pattern, stays
        ' within range.
        For elem = 4 To totmedio - 4
            codelem = matplanta(elem).pmtipo
            codelem2 = matplanta(elem + 1).pmtipo
            codelem3 = matplanta(elem + 2).pmtipo
            codelem4 = matplanta(elem + 3).pmtipo
            codelem5 = matplanta(elem + 4).pmtipo
            ' The pattern is a straight, a transition, an arc of type 2, 222 or 2222, another
            ' transition and a straight; the arc index, elem + 2, is the one recorded.
            If (codelem = 1 Or codelem = 11) And codelem2 = 3 And (codelem3 = 2 Or codelem3 = 222 Or codelem3 = 2222) And codelem4 = 3 And (codelem5 = 1 Or codelem5 = 11) Then
                ''''''''arco situado en elem+2; indice vértice elem+3, num mult. lagr elem+2
                calcula_varianza(elem + 2, varm, vari, rec)
                indinicial = indinicial + 1
                ' Matching arcs fill regis rows 1..indinicial in axis order, each with its current
                ' variance.
                regis(indinicial, 0) = elem + 2
                regis(indinicial, 1) = varm
                ' Type 2 arcs start with a 10 percent step.
                If codelem3 = 2 Then
                    regis(indinicial, 2) = 10 / 100
                End If
                ' Other arc types start finer: 0.1 percent when their variance is 3 or less, 1
                ' percent above that.
                If codelem3 <> 2 Then
                    If varm <= 3 Then
                        regis(indinicial, 2) = 1 / 1000
                    End If
                    If varm > 3 Then
                        regis(indinicial, 2) = 1 / 100
                    End If
                End If
            End If
        Next elem
        ' indtot is the element count that every trial below restores totmedio to. contadoiter
        ' counts the passes through segpasada.
        indtot = totmedio
        contadoiter = 0


        indaz = 4
' The label is re-entered by the GoTo at the end of stage two, so the azimuth correction runs
' again before each pass.
segpasada:
        Do While indaz + 2 <= totmedio
            codelem = matplanta(indaz).pmtipo
            codelem2 = matplanta(indaz + 1).pmtipo
            codelem3 = matplanta(indaz + 2).pmtipo
            ' For a straight, an arc of type 22 and a straight, the radius sign is set against the
            ' turn between the two straights' azimuths.
            If codelem = 1 And codelem2 = 22 And codelem3 = 1 Then
                ''''''''''''correccion de azimutes que se dan la vuelta
                angulo_ini = matplanta(indaz).pmaz
                radio = matplanta(indaz + 1).pmradio
                angulo_fin = matplanta(indaz + 2).pmaz
                ' The angular difference is taken once with sense 1 and once with sense -1.
                calcula_dif_ang(angulo_ini, angulo_fin, 1, inc_ang)
                difrad_mas = inc_ang
                calcula_dif_ang(angulo_ini, angulo_fin, -1, inc_ang)
                difrad_men = inc_ang
                ' If the sense-1 difference is under 5 and the smaller of the two, a negative
                ' radius is flipped to positive. The next test does the opposite for sense -1.
                If difrad_mas < 5 And difrad_mas < difrad_men And radio < 0 Then
                    matplanta(indaz + 1).pmradio = -radio
                End If
                If difrad_men < 5 And difrad_men < difrad_mas And radio > 0 Then
                    matplanta(indaz + 1).pmradio = -radio
                End If
            End If
            indaz = indaz + 1
        Loop

        ' indaz is reset so that the next GoTo scans from element 4 again.
        indaz = 4
        contadoiter = contadoiter + 1
        ' This snapshot is the fallback state used by restablece_2_matplanta when pasadageneral is
        ' 2 and an arc makes the pooled figure worse.
        copia_2_matplanta(4, totmedio)
        For i = 1 To indinicial
            proceso.Text = pretexto & Str(contadoiter) & " _ " & frase128 & ": " & Str(i)
            determinacion_puntos_tramo(totmedio)
            ' The variances of all recorded arcs are refreshed before each arc is tuned, since the
            ' previous arc's change may have moved points.
            For j = 1 To indinicial
                calcula_varianza(regis(j, 0), varm, vari, rec)
                regis(j, 1) = varm
            Next j
            '''''''''varianza a confrontar en el vértice (inicial)
            indice = regis(i, 0) - 2
            indran = indice + 4
            inicial = regis(i, 0)
            salerr = regis(i, 2)
            longini = matplanta(indice).pmlongi
            longfin = matplanta(indran).pmlongi
            ' Arcs with an adjoining straight shorter than 1 are skipped this pass, and their step
            ' is left as it is.
            If longini < 1 Or longfin < 1 Then
            Else
                everti = i
                progreso1.Value = everti
                Application.DoEvents()
                ' Combined figure over the arc and its two transitions before this arc is changed.
                If pasadageneral = 2 Then
                    calcula_varianza(indice + 1, varm, vari, rec)
                    varb1 = vari
                    rec1 = rec
                    calcula_varianza(indice + 2, varm, vari, rec)
                    varb2 = vari
                    rec2 = rec
                    calcula_varianza(indice + 3, varm, vari, rec)
                    varb3 = vari
                    rec3 = rec
                    ' Example: variances of 4, 5 and 3 over counts of 10, 12 and 8 give sqrt(12 /
                    ' 30) ≈ 0.632.
                    max = Math.Sqrt((varb1 + varb2 + varb3) / (rec1 + rec2 + rec3))
                End If
                calcula_varianza(inicial, varm, vari, rec)
                regis(everti, 1) = varm
                maxi = regis(everti, 1)
                salerr = regis(everti, 2)
                ' Arcs whose step has already fallen to 0.0000012207 or below are left alone. This
                ' limit is ten times finer than the one used in stages one and three.
                If salerr < 0.0000012207 Then
                Else
                    refrad = matplanta(inicial).pmradio
                    refvar = maxi
                    '''''''''modificamos uno y observamos la varianza
                    '''''''''NO GUARDAMOS INICIALMENTE LOS CAMBIOS HASTA DETERMINAR EL MINIMO
                    respu = False
                    ' Unlike stage one, both transitions, at inicial - 1 and inicial + 1, take the
                    ' new radius along with the arc. Each transition length is rebuilt from its
                    ' own parameter.
                    copia_matplanta(4, totmedio)
                    radio = refrad + (refrad * salerr)
                    ' The plus radius is kept in ahora, and the minus radius later in retroceso,
                    ' so that the winning value can be re-applied after the restore.
                    ahora = radio
                    miniparam = matplanta(inicial - 1).pmparam
                    minilong = miniparam ^ 2 / Math.Abs(radio)
                    matplanta(inicial - 1).pmradio = radio
                    matplanta(inicial - 1).pmparam = miniparam
                    matplanta(inicial - 1).pmlongi = minilong
                    matplanta(inicial).pmradio = radio
                    miniparyy = matplanta(inicial + 1).pmparam
                    miniyy = miniparyy ^ 2 / Math.Abs(radio)
                    matplanta(inicial + 1).pmradio = radio
                    matplanta(inicial + 1).pmparam = miniparyy
                    matplanta(inicial + 1).pmlongi = miniyy
                    '''''comprobar si los tramos obtenidos son correctos
                    comprobacion_tramos(indice, indran, totmedio, respuesta)
                    If respuesta = True Then
                        ' The count is reset before the points are recomputed, so the variance is
                        ' read on the original element count.
                        totmedio = indtot
                        determinacion_puntos_tramo(totmedio)
                        calcula_varianza(inicial, varm, vari, rec)
                        varmas = varm
                    Else
                        respu = True
                    End If
                    totmedio = indtot
                    restablece_matplanta(4, totmedio)
                    ' The minus trial runs only when the plus trial succeeded; a failed plus trial
                    ' goes straight to halving.
                    If respu = True Then
                    Else
                        copia_matplanta(4, totmedio)
                        radio = refrad - (refrad * salerr)
                        retroceso = radio
                        miniparam = matplanta(inicial - 1).pmparam
                        minilong = miniparam ^ 2 / Math.Abs(radio)
                        matplanta(inicial - 1).pmradio = radio
                        matplanta(inicial - 1).pmparam = miniparam
                        matplanta(inicial - 1).pmlongi = minilong
                        matplanta(inicial).pmradio = radio
                        miniparyy = matplanta(inicial + 1).pmparam
                        miniyy = miniparyy ^ 2 / Math.Abs(radio)
                        matplanta(inicial + 1).pmradio = radio
                        matplanta(inicial + 1).pmparam = miniparyy
                        matplanta(inicial + 1).pmlongi = miniyy
                        comprobacion_tramos(indice, indran, totmedio, respuesta)
                        If respuesta = True Then
                            totmedio = indtot
                            determinacion_puntos_tramo(totmedio)
                            calcula_varianza(inicial, varm, vari, rec)
                            varmenos = varm
                        Else
                            respu = True
                        End If
                        totmedio = indtot
                        restablece_matplanta(4, totmedio)
                        If respu = True Then
                        End If
                    End If
                    ' Here every inconclusive outcome halves the step, including the case where
                    ' both sides beat the reference, which stage one leaves unchanged.
                    If respu = True Then
                        respu = False
                        regis(i, 2) = salerr / 2
                    Else
                        If Math.Round(varmas, 4) > Math.Round(refvar, 4) And Math.Round(varmenos, 4) > Math.Round(refvar, 4) Then
                            regis(i, 2) = salerr / 2
                        Else
                            If Math.Round(varmas, 4) < Math.Round(refvar, 4) And Math.Round(varmenos, 4) < Math.Round(refvar, 4) Then
                                regis(i, 2) = salerr / 2
                            Else
                                If Math.Round(varmas, 4) = Math.Round(varmenos, 4) Then
                                    regis(i, 2) = salerr / 2
                                Else
                                    ' The minus side wins when it beats the reference at three
                                    ' decimals and either varmas is exactly 0 or varmenos is the
                                    ' lower of two nonzero results.
                                    If (varmas = 0 And varmenos <> 0 And Math.Round(varmenos, 3) < Math.Round(refvar, 3)) Or (varmas <> 0 And varmenos <> 0 And varmenos < varmas And Math.Round(varmenos, 3) < Math.Round(refvar, 3)) Then
                                        ' The winning radius is re-applied without a snapshot. The
                                        ' segment is checked and the points recomputed, and the
                                        ' step is kept, so the next pass probes around the new
                                        ' radius.
                                        radio = retroceso
                                        miniparam = matplanta(inicial - 1).pmparam
                                        minilong = miniparam ^ 2 / Math.Abs(radio)
                                        matplanta(inicial - 1).pmradio = radio
                                        matplanta(inicial - 1).pmparam = miniparam
                                        matplanta(inicial - 1).pmlongi = minilong
                                        matplanta(inicial).pmradio = radio
                                        miniparyy = matplanta(inicial + 1).pmparam
                                        miniyy = miniparyy ^ 2 / Math.Abs(radio)
                                        matplanta(inicial + 1).pmradio = radio
                                        matplanta(inicial + 1).pmparam = miniparyy
                                        matplanta(inicial + 1).pmlongi = miniyy
                                        comprobacion_tramos(indice, indran, totmedio, respuesta)
                                        determinacion_puntos_tramo(totmedio)
                                    Else
                                        ' This is the mirror case, where the plus side wins and
                                        ' the radius stored in ahora is used.
                                        If (varmenos = 0 And varmas <> 0 And Math.Round(varmas, 3) < Math.Round(refvar, 3)) Or (varmenos <> 0 And varmas <> 0 And varmas < varmenos And Math.Round(varmas, 3) < Math.Round(refvar, 3)) Then
                                            radio = ahora
                                            miniparam = matplanta(inicial - 1).pmparam
                                            minilong = miniparam ^ 2 / Math.Abs(radio)
                                            matplanta(inicial - 1).pmradio = radio
                                            matplanta(inicial - 1).pmparam = miniparam
                                            matplanta(inicial - 1).pmlongi = minilong
                                            matplanta(inicial).pmradio = radio
                                            miniparyy = matplanta(inicial + 1).pmparam
                                            miniyy = miniparyy ^ 2 / Math.Abs(radio)
                                            matplanta(inicial + 1).pmradio = radio
                                            matplanta(inicial + 1).pmparam = miniparyy
                                            matplanta(inicial + 1).pmlongi = miniyy
                                            comprobacion_tramos(indice, indran, totmedio, respuesta)
                                            determinacion_puntos_tramo(totmedio)
                                        Else
                                            ' No side qualified, so the step is halved.
                                            regis(i, 2) = salerr / 2
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                totmedio = indtot
                If pasadageneral = 2 Then
                    'hay que ver si la pasada ha mejorado el resultado general de planta
                    calcula_varianza(indice + 1, varm, vari, rec)
                    varb1 = vari
                    rec1 = rec
                    calcula_varianza(indice + 2, varm, vari, rec)
                    varb2 = vari
                    rec2 = rec
                    calcula_varianza(indice + 3, varm, vari, rec)
                    varb3 = vari
                    rec3 = rec
                    ' This is the same pooled figure as before the change, now taken after it.
                    radplantaref = Math.Sqrt((varb1 + varb2 + varb3) / (rec1 + rec2 + rec3))
                    ' If the figure grew, matplanta goes back to the last second-copy snapshot.
                    ' Otherwise the new state becomes that snapshot, so later arcs in this pass
                    ' build on it.
                    If max < radplantaref Then
                        '''''dejamos todo como estaba antes de esta baza
                        totmedio = indtot
                        restablece_2_matplanta(4, totmedio)
                    Else
                        '''''dejamos todo como estaba después de esta baza
                        copia_2_matplanta(4, totmedio)
                    End If
                End If
            End If
        Next i

        '''''''''''''tercera pasada
        ''''''''''''
        For j = 1 To indinicial
            ' Any arc still above the fine step limit sends control back to segpasada, up to 25
            ' passes in all, counted by contadoiter.
            If regis(j, 2) > 0.0000012207 And contadoiter < 25 Then
                GoTo segpasada
            End If
        Next j

        ''''''utilizamos tres elementos para definir el punto de tangencia en ambas dos
        ''''''opciones: arco ant - subarco - rca_cr ; arco ant - rca_cr - arco sig
        codelem = matplanta(totmedio - 3).pmtipo
        codelem2 = matplanta(totmedio - 2).pmtipo
        codelem3 = matplanta(totmedio - 1).pmtipo
        codelem4 = matplanta(totmedio).pmtipo
        ' Stage three needs a straight, a transition, a type 2 arc and a type 5 element as the
        ' last four elements.
        If (codelem = 1 Or codelem = 11) And codelem2 = 3 And codelem3 = 2 And codelem4 = 5 Then
            radio = matplanta(totmedio - 1).pmradio
            zilong = matplanta(totmedio - 1).pmlongi
            ang1 = matplanta(totmedio - 1).pmxx
            r1cr = matplanta(totmedio - 1).pmyy
            calcula_varianza(totmedio - 1, varm, vari, rec)
            ' Row 1 of regis is reused for this single arc, starting again from a 10 percent step.
            regis(1, 0) = totmedio - 1
            regis(1, 1) = varm
            regis(1, 2) = 10 / 100
            indtot = totmedio
            contadoiter = 0
            Do
                contadoiter = contadoiter + 1
                copia_2_matplanta(4, totmedio)
                calcula_varianza(regis(1, 0), varm, vari, rec)
                regis(1, 1) = varm
                indice = regis(1, 0) - 2
                inicial = regis(1, 0)
                salerr = regis(1, 2)
                ' The fitting range runs from the straight before the arc to the last element.
                indran = totmedio
                If salerr < 0.000012207 Then
                Else
                    '''''''''varianza a confrontar en el vértice (inicial)
                    calcula_varianza(indice + 1, varm, vari, rec)
                    varb1 = vari
                    rec1 = rec
                    '''''''''varianza a confrontar en el siguiente punto (final)
                    calcula_varianza(indice + 2, varm, vari, rec)
                    varb2 = vari
                    rec2 = rec
                    '''''''''varianza ponderada de los puntos a confrontar con el vértice
                    max = Math.Sqrt((varb1 + varb2) / (rec1 + rec2))
                    refrad = matplanta(inicial).pmradio
                    '''''''''varianza original del punto inicial del tramo (a modificar uno de ellos)
                    calcula_varianza(inicial, varm, vari, rec)
                    refvar = varm
                    '''''''''modificamos ambos a la vez y observamos la varianza
                    '''''''''NO GUARDAMOS INICIALMENTE LOS CAMBIOS HASTA DETERMINAR EL MINIMO
                    respu = False
                    ' Only the transition before the arc and the arc itself take the trial radius;
                    ' there is no transition after the arc to rebuild.
                    copia_matplanta(4, totmedio)
                    radio = refrad + (refrad * salerr)
                    miniparam = matplanta(inicial - 1).pmparam
                    minilong = miniparam ^ 2 / Math.Abs(radio)
                    matplanta(inicial - 1).pmradio = radio
                    matplanta(inicial - 1).pmparam = miniparam
                    matplanta(inicial - 1).pmlongi = minilong
                    matplanta(inicial).pmradio = radio
                    iterando = 1
                    ' encajar_eje refits only indice..indran. An iterando of 2 after the call
                    ' marks the trial as failed.
                    encajar_eje(indice, indran, totmedio)
                    If iterando <> 2 Then
                        calcula_varianza(inicial, varm, vari, rec)
                        varmas = varm
                    Else
                        respu = True
                    End If
                    totmedio = indtot
                    restablece_matplanta(4, totmedio)

                    copia_matplanta(4, totmedio)
                    radio = refrad - (refrad * salerr)
                    miniparam = matplanta(inicial - 1).pmparam
                    minilong = miniparam ^ 2 / Math.Abs(radio)
                    matplanta(inicial - 1).pmradio = radio
                    matplanta(inicial - 1).pmparam = miniparam
                    matplanta(inicial - 1).pmlongi = minilong
                    matplanta(inicial).pmradio = radio
                    iterando = 1
                    encajar_eje(indice, indran, totmedio)
                    If iterando <> 2 Then
                        calcula_varianza(inicial, varm, vari, rec)
                        varmenos = varm
                    Else
                        respu = True
                    End If
                    totmedio = indtot
                    restablece_matplanta(4, totmedio)

                    If respu = True Then
                        respu = False
                        regis(1, 2) = salerr / 2
                    Else
                        ' As in stage two, the cases where both sides are worse, both are better
                        ' or the two are equal all halve the step. Otherwise the lower side is
                        ' re-applied when it beats the reference at four decimals.
                        If Math.Round(varmas, 4) > Math.Round(refvar, 4) And Math.Round(varmenos, 4) > Math.Round(refvar, 4) Then
                            regis(1, 2) = salerr / 2
                        Else
                            If Math.Round(varmas, 4) < Math.Round(refvar, 4) And Math.Round(varmenos, 4) < Math.Round(refvar, 4) Then
                                regis(1, 2) = salerr / 2
                            Else
                                If Math.Round(varmas, 4) = Math.Round(varmenos, 4) Then
                                    regis(1, 2) = salerr / 2
                                Else
                                    ' The minus radius is applied and refitted for real. The step
                                    ' is kept, so the next pass probes again around it.
                                    If varmenos < varmas And Math.Round(varmenos, 4) < Math.Round(refvar, 4) Then
                                        radio = refrad - (refrad * salerr)
                                        miniparam = matplanta(inicial - 1).pmparam
                                        minilong = miniparam ^ 2 / Math.Abs(radio)
                                        matplanta(inicial - 1).pmradio = radio
                                        matplanta(inicial - 1).pmparam = miniparam
                                        matplanta(inicial - 1).pmlongi = minilong
                                        matplanta(inicial).pmradio = radio
                                        iterando = 1
                                        encajar_eje(indice, indran, totmedio)
                                    Else
                                        ' This is the mirror case for the plus radius; if neither
                                        ' condition holds, the same step repeats until the 50-pass
                                        ' cap.
                                        If varmas < varmenos And Math.Round(varmas, 4) < Math.Round(refvar, 4) Then
                                            radio = refrad + (refrad * salerr)
                                            miniparam = matplanta(inicial - 1).pmparam
                                            minilong = miniparam ^ 2 / Math.Abs(radio)
                                            matplanta(inicial - 1).pmradio = radio
                                            matplanta(inicial - 1).pmparam = miniparam
                                            matplanta(inicial - 1).pmlongi = minilong
                                            matplanta(inicial).pmradio = radio
                                            iterando = 1
                                            encajar_eje(indice, indran, totmedio)
                                        Else

                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Loop While regis(1, 2) > 0.000012207 And contadoiter < 50
        End If
        '''''''''''
        '''''''''''fin de la tercera pasada
        ''''''''''
    End Sub

End Class
