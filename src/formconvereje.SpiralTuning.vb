' Tunes the parameters of selected matplanta elements by local search, trying each parameter
' scaled up and down by a relative step, refitting the axis, and keeping a variant only when the
' value calcula_varianza returns for that element drops. The single method runs three phases in
' order: a pattern test on the last four entries (tuning index totmedio-2), a pattern test on
' indices 4 to 6 (tuning index 5), and a general pass over every five-element pmtipo group found
' between them. Each trial edits matplanta between snapshot and restore calls
' (copia_/restablece_matplanta per trial, copia_2_/restablece_2_matplanta per group) and resets
' totmedio from ptotmed, because the fitting calls receive totmedio and may change it. A step is
' halved when neither variant helps or a fit fails, and the loops end when steps fall to
' 1.2207E-05 or pass limits of 10, 50 and 25 are reached.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    '*****************************************************************

    '            FUNCIONES PARA CONVERSION RCACR y RCACR con separacion  

    '*****************************************************************

    Private Sub itera_clotoides_RCACR(ByRef totmedio As Integer)
        Dim tramo11 As Integer
        Dim l2, l22, parametro1, x1, y11, parametro22 As Double
        Dim num_punto As Integer
        Dim encaja_ok As Boolean
        Dim y, ii As Integer
        Dim concluye As Boolean
        Dim jj As Integer
        Dim l1, media11, v1, v2, v3, param12, param222, long1, param22, long22, x11, long11, longin As Double
        ' RAC holds one row per tuned element, starting at row 1: column 0 is its matplanta index,
        ' 1 the latest calcula_varianza result, 2 its current relative step, and 3 a flag set to 1
        ' when its group was reverted in the general phase.
        Dim RAC(totmedio, 3) As Double
        Dim ii1, tramo1, tramo2, tramo3 As Integer
        Dim param11, parametro2, param1 As Double
        Dim z As Integer
        Dim flaguj As Boolean
        Dim rostadacalada As Double
        Dim p0, p1, p3, tram2, tram1 As Integer
        ' These four types are the last entries up to index totmedio and decide whether the first
        ' phase runs.
        Dim tipo1 As Integer = matplanta(totmedio - 3).pmtipo
        Dim tipo2 As Integer = matplanta(totmedio - 2).pmtipo
        Dim tipo3 As Integer = matplanta(totmedio - 1).pmtipo
        Dim tipo4 As Integer = matplanta(totmedio).pmtipo
        Dim tipo5, num_tra, ptotmed, indper As Integer
        Dim raiz1, raiz2 As Double

        '***********************************************************************
        '       DETERMINA TRAMOS R + A + CR         DETERMINA TRAMOS R + A + CR
        '***********************************************************************

        If (tipo1 = 1 Or tipo1 = 11) And tipo2 = 3 And tipo3 = 2 And tipo4 = 5 Then

            ' Keeps the element count so every trial can put totmedio back after fitting calls
            ' that may change it.
            ptotmed = totmedio

            z = 0

            ' p0 is the element whose parameter is tuned; tram1 and tram2 are the entries on
            ' either side, and tram2 + 1 (which equals totmedio) closes the refit range.
            p0 = totmedio - 2
            tram1 = p0 - 1
            tram2 = p0 + 1

            calcula_varianza(p0, parametro1, x1, tramo11)

            RAC(1, 0) = p0
            RAC(1, 1) = parametro1
            ' A starting step of 0.1 means the first trials use the parameter plus and minus 10 %.
            RAC(1, 2) = 0.1

            param22 = 0.1

tercera:
            ' z counts passes; only the fall-through test at the end of the pass checks it against
            ' 10.
            z = z + 1

            ' Once repeated halving has shrunk the step to the threshold, tuning of this element
            ' stops.
            If param22 <= 1.2207E-05 Then GoTo salto

            long1 = matplanta(tram1).pmlongi

            ' A preceding element shorter than one unit skips this phase entirely.
            If long1 < 1 Then GoTo salto

            calcula_varianza(p0, parametro1, x1, tramo11)
            v1 = x1
            tramo1 = tramo11

            calcula_varianza(p0 + 1, parametro1, x1, tramo11)
            v2 = x1
            tramo2 = tramo11

            raiz1 = Math.Sqrt((v1 + v2) / (tramo1 + tramo2))

            calcula_varianza(p0, parametro1, x1, tramo11)
            RAC(1, 1) = parametro1

            param1 = matplanta(p0).pmparam
            rostadacalada = matplanta(p0).pmradio
            long11 = matplanta(p0).pmlongi
            media11 = RAC(1, 1)
            param22 = RAC(1, 2)
            l1 = media11
            param11 = param1
            long22 = long11

            concluye = False

            ' Snapshot taken before the plus trial; restablece_matplanta afterwards returns
            ' matplanta to it so the minus trial starts from the same state.
            copia_matplanta(4, totmedio)

            ' Example: parameter 100 with step 0.1 gives 110, and with radius 200 the new length
            ' is 110^2 / 200 = 60.5, the parameter-squared-over-radius relation of a clothoid.
            parametro2 = param11 + (param11 * param22)
            parametro2 = Math.Round(parametro2, 3)
            matplanta(p0).pmparam = parametro2

            x11 = (parametro2 ^ 2) / Math.Abs(matplanta(p0).pmradio)

            matplanta(p0).pmlongi = x11

            ' iterando is set to 1 before each fit; a value of 2 afterwards is taken as a failed
            ' fit and marks concluye.
            iterando = 1

            encajar_eje(tram1, tram2 + 1, totmedio)

            If iterando <> 2 Then
                calcula_varianza(p0, parametro1, x1, tramo11)
                l2 = parametro1
            Else
                concluye = True
            End If

            ' Put back the count and the geometry so the plus trial leaves nothing behind.
            totmedio = ptotmed
            restablece_matplanta(4, totmedio)
            copia_matplanta(4, totmedio)

            ' Example: parameter 100 with step 0.1 gives 90, and with radius 200 a length of 40.5.
            parametro22 = param11 - (param11 * param22)
            parametro22 = Math.Round(parametro22, 3)
            matplanta(p0).pmparam = parametro22

            y11 = (parametro22 ^ 2) / Math.Abs(matplanta(p0).pmradio)

            matplanta(p0).pmlongi = y11

            iterando = 1

            encajar_eje(tram1, tram2 + 1, totmedio)

            If iterando <> 2 Then
                calcula_varianza(p0, parametro1, x1, tramo11)
                l22 = parametro1
            Else
                concluye = True
            End If

            totmedio = ptotmed
            restablece_matplanta(4, totmedio)

            ' Either trial failing to fit halves the step and repeats the pass without comparing
            ' results.
            If concluye = True Then
                concluye = False
                RAC(1, 2) = param22 / 2
                GoTo tercera
            End If

            ' The minus variant wins when it is no worse than the plus one and lower than the
            ' original at three decimals; it is written back and refit because the restore above
            ' undid it, and the next pass starts from this new parameter with the same step.
            If l22 <= l2 And Math.Round(l22, 3) < Math.Round(l1, 3) Then
                matplanta(p0).pmparam = parametro22
                matplanta(p0).pmlongi = y11
                iterando = 1
                encajar_eje(tram1, tram2 + 1, totmedio)
                GoTo tercera
            End If

            ' Same as above for the plus variant when it is strictly lower than the minus one.
            If l2 < l22 And Math.Round(l2, 3) < Math.Round(l1, 3) Then
                matplanta(p0).pmparam = parametro2
                matplanta(p0).pmlongi = x11
                iterando = 1
                encajar_eje(tram1, tram2 + 1, totmedio)
                GoTo tercera
            End If

            ' Both variants worse than the original: halve the step and try closer values.
            If Math.Round(l2, 3) > Math.Round(l1, 3) And Math.Round(l22, 3) > Math.Round(l1, 3) Then
                RAC(1, 2) = param22 / 2
                GoTo tercera
            End If

            ' Variants indistinguishable at four decimals: halve the step.
            If Math.Round(l2, 4) = Math.Round(l22, 4) Then
                RAC(1, 2) = param22 / 2
                GoTo tercera
            End If

            ' Any other outcome repeats only while the step is above the threshold and fewer than
            ' 10 passes have run.
            If RAC(1, 2) > 1.2207E-05 And z < 10 Then GoTo tercera

            totmedio = ptotmed

        Else
        End If

' Reached after the first phase or from its skip tests; the later phases run in either case.
salto:

        '*******************************************************************
        '       FIN DETERMINA TRAMOS R + A + CR          FIN DETERMINA TRAMOS R + A + CR
        '*******************************************************************

        '*******************************************************************
        '       DETERMINA TRAMOS A + A + CR        DETERMINA TRAMOS A + A + CR
        '*******************************************************************

        tipo1 = matplanta(4).pmtipo
        tipo2 = matplanta(5).pmtipo
        tipo3 = matplanta(6).pmtipo

        ' Second phase tunes element 5 when indices 4, 5 and 6 carry pmtipo 2, 3 and 1 or 11,
        ' refitting the whole axis rather than a range.
        If tipo1 = 2 And tipo2 = 3 And (tipo3 = 1 Or tipo3 = 11) Then
            calcula_varianza(5, parametro1, x1, tramo11)

            RAC(1, 0) = 5
            RAC(1, 1) = parametro1
            RAC(1, 2) = 0.1

            ' ptotmed is taken again here because the first phase may have ended with a different
            ' totmedio.
            ptotmed = totmedio

            z = 0

            Do

                z = z + 1

                ' A group snapshot is taken at the start of every pass.
                copia_2_matplanta(4, totmedio)

                calcula_varianza(RAC(1, 0), parametro1, x1, tramo11)

                RAC(1, 1) = parametro1

                ' A zero result from calcula_varianza ends this phase at once.
                If parametro1 = 0 Then Exit Do

                ' The refit neighbours are fixed at indices 4 and 7 for this phase.
                tram1 = 4
                p0 = RAC(1, 0)
                param22 = RAC(1, 2)
                tram2 = 7

                ' With the step at or below the threshold nothing is tried, and the loop condition
                ' then ends the phase.
                If param22 < 1.2207E-05 Then
                Else

                    calcula_varianza(tram1, parametro1, x1, tramo11)
                    v1 = x1
                    tramo1 = tramo11

                    calcula_varianza(tram1 + 1, parametro1, x1, tramo11)
                    v2 = x1
                    tramo2 = tramo11

                    raiz1 = Math.Sqrt((v1 + v2) / (tramo1 + tramo2))

                    calcula_varianza(p0, parametro1, x1, tramo11)
                    RAC(1, 1) = parametro1

                    param1 = matplanta(p0).pmparam
                    rostadacalada = matplanta(p0).pmradio
                    long11 = matplanta(p0).pmlongi
                    media11 = RAC(1, 1)
                    param22 = RAC(1, 2)
                    l1 = media11
                    param11 = param1
                    long22 = long11

                    concluye = False

                    copia_matplanta(4, totmedio)

                    parametro2 = param11 + (param11 * param22)
                    parametro2 = Math.Round(parametro2, 3)
                    matplanta(p0).pmparam = parametro2

                    x11 = (parametro2 ^ 2) / Math.Abs(matplanta(p0).pmradio)

                    matplanta(p0).pmlongi = x11

                    ' indper, ii1 and flaguj are reset before each call to encaja_eje_TOTAL; the
                    ' fit counts as successful only if totmedio is unchanged afterwards.
                    flaguj = False
                    indper = 0
                    ii1 = totmedio
                    ptotmed = totmedio

                    iterando = 1
                    encaja_eje_TOTAL(indper, ii1, flaguj, totmedio)

                    ' A changed totmedio marks the trial as failed instead of measuring it.
                    If ptotmed = totmedio Then
                        calcula_varianza(p0, parametro1, x1, tramo11)
                        l2 = parametro1
                    Else
                        concluye = True
                    End If

                    totmedio = ptotmed
                    restablece_matplanta(4, totmedio)
                    copia_matplanta(4, totmedio)

                    parametro22 = param11 - (param11 * param22)
                    parametro22 = Math.Round(parametro22, 3)
                    matplanta(p0).pmparam = parametro22

                    y11 = (parametro22 ^ 2) / Math.Abs(matplanta(p0).pmradio)

                    matplanta(p0).pmlongi = y11

                    flaguj = False
                    indper = 0
                    ii1 = totmedio
                    ptotmed = totmedio

                    iterando = 1
                    encaja_eje_TOTAL(indper, ii1, flaguj, totmedio)

                    If ptotmed = totmedio Then
                        calcula_varianza(p0, parametro1, x1, tramo11)
                        l22 = parametro1
                    Else
                        concluye = True
                    End If

                    totmedio = ptotmed
                    restablece_matplanta(4, totmedio)

                    ' A failed fit halves the step; otherwise the results are compared at four
                    ' decimals, finer than the three used in the first phase.
                    If concluye = True Then
                        concluye = False
                        RAC(1, 2) = param22 / 2
                    Else

                        ' Both variants worse than the original: halve the step.
                        If Math.Round(l2, 4) > Math.Round(l1, 4) And _
                           Math.Round(l22, 4) > Math.Round(l1, 4) Then
                            RAC(1, 2) = param22 / 2

                        ElseIf Math.Round(l2, 4) = Math.Round(l22, 4) Then
                            RAC(1, 2) = param22 / 2

                        Else

                            ' Whichever variant is strictly better and below the original is
                            ' written back, its length recomputed and the whole axis refit; the
                            ' step stays the same so the next pass moves again in steps of equal
                            ' size.
                            If l22 < l2 And Math.Round(l22, 4) < Math.Round(l1, 4) Then
                                matplanta(p0).pmparam = parametro22
                                y11 = (parametro22 ^ 2) / Math.Abs(matplanta(p0).pmradio)
                                matplanta(p0).pmlongi = y11
                                flaguj = False
                                indper = 0
                                ii1 = totmedio
                                ptotmed = totmedio
                                encaja_eje_TOTAL(indper, ii1, flaguj, totmedio)

                            ElseIf l2 < l22 And Math.Round(l2, 4) < Math.Round(l1, 4) Then
                                matplanta(p0).pmparam = parametro2
                                x11 = (parametro2 ^ 2) / Math.Abs(matplanta(p0).pmradio)
                                matplanta(p0).pmlongi = x11
                                flaguj = False
                                indper = 0
                                ii1 = totmedio
                                ptotmed = totmedio
                                encaja_eje_TOTAL(indper, ii1, flaguj, totmedio)
                            Else

                            End If
                        End If
                    End If

                End If

            Loop While RAC(1, 2) > 1.2207E-05 And z < 50

        End If

        '*******************************************************************
        '       DETERMINA TRAMOS A + A + CR          FIN DETERMINA TRAMOS A + A + CR
        '*******************************************************************

        '*******************************************************************
        '            CONVERSION RCACR + RCACR CON SEPARACION
        '*******************************************************************

        progreso1.Minimum = 0
        ' The progress bar is driven by RAC row numbers, which stay below totmedio because each
        ' group row is an element index between 5 and totmedio-1.
        progreso1.Maximum = totmedio
        num_tra = 0

        ' Run before any calcula_varianza call in this phase and again after each accepted change
        ' below.
        determinacion_puntos_tramo(totmedio)

        '---------------------------------------------------

        '          S E L E C C I O N   T R A M O S   C L O T O I D E S


        For y = 4 To totmedio - 4

            ' Window of five consecutive types starting at y.
            tipo1 = matplanta(y).pmtipo
            tipo2 = matplanta(y + 1).pmtipo
            tipo3 = matplanta(y + 2).pmtipo
            tipo4 = matplanta(y + 3).pmtipo
            tipo5 = matplanta(y + 4).pmtipo

            If (tipo1 = 1 Or tipo1 = 11) And tipo2 = 3 And (tipo3 = 2 Or tipo3 = 222 _
                Or tipo3 = 2222) And tipo4 = 3 And (tipo5 = 1 Or tipo5 = 11) Then

                ' A match records both type-3 elements as consecutive rows ii and ii+1, each with
                ' step 0.1 and flag 0, so the later loop can step through rows in pairs.
                calcula_varianza(y + 1, parametro1, x1, tramo11)
                num_tra = num_tra + 1
                RAC(num_tra, 0) = y + 1
                RAC(num_tra, 1) = parametro1
                RAC(num_tra, 2) = 0.1
                RAC(num_tra, 3) = 0

                calcula_varianza(y + 3, parametro1, x1, tramo11)
                num_tra = num_tra + 1
                RAC(num_tra, 0) = y + 3
                RAC(num_tra, 1) = parametro1
                RAC(num_tra, 2) = 0.1
                RAC(num_tra, 3) = 0
                ' With the Next increment y moves on by four, so the closing element of this group
                ' can open the next one; example: a match at y = 4 records rows for 5 and 7 and
                ' the scan resumes at y = 8.
                y = y + 3

            End If

        Next y

        '           F I N    S E L E C C I O N   T R A M O S   C L O T O I D E S

        '---------------------------------------------------

        ptotmed = totmedio

        z = 0

' Each pass over all groups restarts here; z counts passes up to 25.
inicio:
        z = z + 1

        ' The pass-level snapshot is what restablece_2_matplanta returns to when a group gets
        ' worse, and it is renewed after each group that does not.
        copia_2_matplanta(4, totmedio)

        For ii = 1 To num_tra Step 2

            ' Shows the pass number and the row being tuned.
            proceso.Text = pretexto & Str(z) & " _ " & frase128 & ": " & Str(ii)

            ' A group whose two rows are both flagged is skipped in every later pass.
            If RAC(ii, 3) = 1 And RAC(ii + 1, 3) = 1 Then
            Else

                ' Changes to earlier groups can move the fit, so every row's metric is refreshed
                ' before this group is tuned.
                determinacion_puntos_tramo(totmedio)

                For jj = 1 To num_tra
                    calcula_varianza(RAC(jj, 0), parametro1, x1, tramo11)
                    RAC(jj, 1) = parametro1
                Next jj

                ' tram1 is the element before the first tuned one and tram2 the element after the
                ' second; p1 and p3 are the tuned elements and tram1 + 2 the one between them.
                tram1 = RAC(ii, 0) - 1
                tram2 = tram1 + 4
                p1 = tram1 + 1
                param12 = RAC(ii, 2)
                p3 = tram1 + 3
                param222 = RAC(ii + 1, 2)

                long1 = matplanta(tram1).pmlongi
                longin = matplanta(tram2).pmlongi

                ' An outer element shorter than one unit leaves this group untouched for this
                ' pass.
                If long1 < 1 Or longin < 1 Then
                    Continue For
                End If

                calcula_varianza(tram1 + 1, parametro1, x1, tramo11)
                v1 = x1
                tramo1 = tramo11

                calcula_varianza(tram1 + 2, parametro1, x1, tramo11)
                v2 = x1
                tramo2 = tramo11

                calcula_varianza(tram1 + 3, parametro1, x1, tramo11)
                v3 = x1
                tramo3 = tramo11

                ' Group measure before tuning: the square root of the summed x1 values over the
                ' summed tramo counts; example: 2, 3 and 4 over 10 each give sqrt(9 / 30), about
                ' 0.548.
                raiz1 = Math.Sqrt((v1 + v2 + v3) / (tramo1 + tramo2 + tramo3))


                '          INDICA EL TRAMO SOBRE EL QUE SE AUMENTARÁ EL PARAMETRO


                '-----------------------------------------------------------

                '        PRIMER TRAMO       PRIMER TRAMO       PRIMER TRAMO

                p0 = p1
                ' num_punto is the RAC row of the element being tuned and also drives the progress
                ' bar.
                num_punto = ii
                progreso1.Value = num_punto

                ' Lets the form repaint the label and progress bar during the long loop.
                Application.DoEvents()
                '          CALCULA VARIANZA ORIGINAL

                calcula_varianza(p0, parametro1, x1, tramo11)
                RAC(num_punto, 1) = parametro1
                media11 = RAC(num_punto, 1)
                param22 = RAC(num_punto, 2)

                ' An exhausted step skips the first element, but the second is still tried.
                If param22 <= 1.2207E-05 Then
                Else

                    param1 = matplanta(p0).pmparam
                    rostadacalada = matplanta(p0).pmradio
                    long11 = matplanta(p0).pmlongi
                    l1 = media11
                    param11 = param1
                    long22 = long11

                    concluye = False

                    copia_matplanta(4, totmedio)

                    '          CALCULA VARIANZA MÁS EL PARAMETRO

                    parametro2 = param11 + (param11 * param22)
                    parametro2 = Math.Round(parametro2, 3)
                    matplanta(p0).pmparam = parametro2

                    x11 = (parametro2 ^ 2) / Math.Abs(matplanta(p0).pmradio)

                    matplanta(p0).pmlongi = x11

                    ' comprobacion_tramos checks the range tram1 to tram2 and reports success
                    ' through encaja_ok; on success the count is restored before points and metric
                    ' are recomputed.
                    comprobacion_tramos(tram1, tram2, totmedio, encaja_ok)

                    If encaja_ok Then
                        totmedio = ptotmed
                        determinacion_puntos_tramo(totmedio)
                        calcula_varianza(p0, parametro1, x1, tramo11)
                        l2 = parametro1
                    Else
                        concluye = True
                    End If

                    totmedio = ptotmed
                    restablece_matplanta(4, totmedio)

                    ' A failed plus trial skips the minus trial.
                    If concluye = True Then
                    Else

                        '          CALCULA VARIANZA MENOS EL PARAMETRO

                        copia_matplanta(4, totmedio)

                        parametro22 = param11 - (param11 * param22)
                        parametro22 = Math.Round(parametro22, 3)
                        matplanta(p0).pmparam = parametro22

                        y11 = (parametro22 ^ 2) / Math.Abs(matplanta(p0).pmradio)

                        matplanta(p0).pmlongi = y11

                        comprobacion_tramos(tram1, tram2, totmedio, encaja_ok)

                        If encaja_ok Then
                            totmedio = ptotmed
                            determinacion_puntos_tramo(totmedio)
                            calcula_varianza(p0, parametro1, x1, tramo11)
                            l22 = parametro1
                        Else
                            concluye = True
                        End If

                        totmedio = ptotmed
                        restablece_matplanta(4, totmedio)
                    End If

                    ' A failed fit halves the step and skips the second element, going straight to
                    ' the group comparison.
                    If concluye = True Then
                        concluye = False
                        RAC(num_punto, 2) = param22 / 2
                        GoTo real
                    End If

                    '          TERCERA OPCIÓN
                    If l2 = 0 And l22 <> 0 And Math.Round(l22, 3) < Math.Round(l1, 3) Or l2 <> 0 And l22 <> 0 _
                        And l22 < l2 And Math.Round(l22, 3) < Math.Round(l1, 3) Then
                        ' And binds tighter than Or, so the test is (l2 is zero and the minus
                        ' result is below the original) or (both are nonzero and minus beats plus
                        ' and the original); a zero result is treated as no measurement.
                        matplanta(p0).pmparam = parametro22
                        matplanta(p0).pmlongi = y11
                        comprobacion_tramos(tram1, tram2, totmedio, encaja_ok)
                        determinacion_puntos_tramo(totmedio)

                    ElseIf l22 = 0 And l2 <> 0 And Math.Round(l2, 3) < Math.Round(l1, 3) Or l22 <> 0 And l2 <> 0 _
                        And l2 < l22 And Math.Round(l2, 3) < Math.Round(l1, 3) Then
                        ' Mirror of the previous case for the plus variant.
                        matplanta(p0).pmparam = parametro2
                        matplanta(p0).pmlongi = x11
                        comprobacion_tramos(tram1, tram2, totmedio, encaja_ok)
                        determinacion_puntos_tramo(totmedio)

                    ElseIf Math.Round(l2, 3) > Math.Round(l1, 3) And Math.Round(l22, 3) > Math.Round(l1, 3) Then
                        ' Both worse: halve the step but still tune the second element.
                        RAC(num_punto, 2) = param22 / 2

                    ElseIf Math.Round(l2, 4) = Math.Round(l22, 4) Then
                        RAC(num_punto, 2) = param22 / 2

                    Else
                        ' Any remaining case halves the step and skips the second element.
                        RAC(num_punto, 2) = param22 / 2
                        GoTo real
                    End If

                End If

                '----------------------------------------           ----------

                '        SEGUNDO TRAMO       SEGUNDO TRAMO         

                p0 = p3
                ' The second element repeats the same trials, but every outcome falls through to
                ' the group comparison.
                num_punto = ii + 1
                progreso1.Value = num_punto

                Application.DoEvents()
                '          CALCULA VARIANZA ORIGINAL

                calcula_varianza(p0, parametro1, x1, tramo11)
                RAC(num_punto, 1) = parametro1
                media11 = RAC(num_punto, 1)
                param22 = RAC(num_punto, 2)

                If param22 <= 1.2207E-05 Then
                Else

                    param1 = matplanta(p0).pmparam
                    rostadacalada = matplanta(p0).pmradio
                    long11 = matplanta(p0).pmlongi
                    l1 = media11
                    param11 = param1
                    long22 = long11

                    concluye = False

                    copia_matplanta(4, totmedio)

                    '          CALCULA VARIANZA MÁS EL PARAMETRO

                    parametro2 = param11 + (param11 * param22)
                    parametro2 = Math.Round(parametro2, 3)
                    matplanta(p0).pmparam = parametro2

                    x11 = (parametro2 ^ 2) / Math.Abs(matplanta(p0).pmradio)

                    matplanta(p0).pmlongi = x11

                    comprobacion_tramos(tram1, tram2, totmedio, encaja_ok)

                    If encaja_ok Then
                        totmedio = ptotmed
                        determinacion_puntos_tramo(totmedio)
                        calcula_varianza(p0, parametro1, x1, tramo11)
                        l2 = parametro1
                    Else
                        concluye = True
                    End If

                    totmedio = ptotmed
                    restablece_matplanta(4, totmedio)

                    If concluye = True Then
                    Else

                        '          CALCULA VARIANZA MENOS EL PARAMETRO

                        copia_matplanta(4, totmedio)

                        parametro22 = param11 - (param11 * param22)
                        parametro22 = Math.Round(parametro22, 3)
                        matplanta(p0).pmparam = parametro22

                        y11 = (parametro22 ^ 2) / Math.Abs(matplanta(p0).pmradio)

                        matplanta(p0).pmlongi = y11

                        comprobacion_tramos(tram1, tram2, totmedio, encaja_ok)

                        If encaja_ok Then
                            totmedio = ptotmed
                            determinacion_puntos_tramo(totmedio)
                            calcula_varianza(p0, parametro1, x1, tramo11)
                            l22 = parametro1
                        Else
                            concluye = True
                        End If

                        totmedio = ptotmed
                        restablece_matplanta(4, totmedio)
                    End If

                    ' Here a failed fit only halves the step.
                    If concluye = True Then
                        concluye = False
                        RAC(num_punto, 2) = param22 / 2
                    Else

                        '          TERCERA OPCIÓN
                        If l2 = 0 And l22 <> 0 And Math.Round(l22, 3) < Math.Round(l1, 3) Or l2 <> 0 And l22 <> 0 _
                            And l22 < l2 And Math.Round(l22, 3) < Math.Round(l1, 3) Then
                            matplanta(p0).pmparam = parametro22
                            matplanta(p0).pmlongi = y11
                            comprobacion_tramos(tram1, tram2, totmedio, encaja_ok)
                            determinacion_puntos_tramo(totmedio)

                        ElseIf l22 = 0 And l2 <> 0 And Math.Round(l2, 3) < Math.Round(l1, 3) Or l22 <> 0 And l2 <> 0 _
                            And l2 < l22 And Math.Round(l2, 3) < Math.Round(l1, 3) Then
                            matplanta(p0).pmparam = parametro2
                            matplanta(p0).pmlongi = x11
                            comprobacion_tramos(tram1, tram2, totmedio, encaja_ok)
                            determinacion_puntos_tramo(totmedio)

                        ElseIf Math.Round(l2, 3) > Math.Round(l1, 3) And Math.Round(l22, 3) > Math.Round(l1, 3) Then
                            RAC(num_punto, 2) = param22 / 2

                        ElseIf Math.Round(l2, 4) = Math.Round(l22, 4) Then
                            RAC(num_punto, 2) = param22 / 2

                        Else
                            RAC(num_punto, 2) = param22 / 2
                        End If

                    End If

                End If

                '----------------------------------------             ----------

real:
                ' After both elements, the group measure is recomputed with the same formula as
                ' raiz1.
                totmedio = ptotmed

                calcula_varianza(tram1 + 1, parametro1, x1, tramo11)
                v1 = x1
                tramo1 = tramo11

                calcula_varianza(tram1 + 2, parametro1, x1, tramo11)
                v2 = x1
                tramo2 = tramo11

                calcula_varianza(tram1 + 3, parametro1, x1, tramo11)
                v3 = x1
                tramo3 = tramo11

                raiz2 = Math.Sqrt((v1 + v2 + v3) / (tramo1 + tramo2 + tramo3))

                ' A larger measure means the group got worse: the pass snapshot is restored,
                ' undoing both elements, and both rows are flagged; otherwise the new state
                ' becomes the snapshot.
                If raiz1 < raiz2 Then
                    totmedio = ptotmed
                    restablece_2_matplanta(4, totmedio)
                    RAC(ii, 3) = 1
                    RAC(ii + 1, 3) = 1
                Else
                    totmedio = ptotmed
                    copia_2_matplanta(4, totmedio)
                End If

            End If

        Next ii

        ' Another pass starts while any row, flagged or not, still has a step above the threshold
        ' and fewer than 25 passes have run.
        For jj = 1 To num_tra
            If RAC(jj, 2) > 1.2207E-05 And z < 25 Then GoTo inicio
        Next jj

        ' The method leaves totmedio at the count recorded before the general phase.
        totmedio = ptotmed

    End Sub

End Class
