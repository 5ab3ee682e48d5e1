' Reduces total-station observations and summarises them per link key for the GridEst table.
' rut_Calculos_Reduccion runs a fixed chain of corrections on one measured distance and vertical
' angle, each step taking the previous step's result, and returns every correction and
' intermediate value through ByRef pairs while writing shared values such as Rz into
' Modul_reduccioElipsoide. rut_cal_media_Estacion groups ListaPtos_ACU points by the key in column
' 1 of matpos_prisma, averages their readings per group and appends one text row per group to
' matResumen, advancing cuentaresumen. llenar_gridEst then copies rows 1 to cuentaresumen into
' GridEst and colours them by the tolerance flags, so it must run after the averaging;
' cuentaresumen is only ever incremented in this file.
Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rows of matpos_prisma are read from 1 to totcuentamat; column 0 holds the ListaPtos_ACU
    ''' index of a point, which is also used as its GridPunt row, and column 1 holds the key the
    ''' points are grouped by.
    ''' </summary>
    Private Sub rut_cal_media_Estacion(ByVal totcuentamat As Integer, ByVal matpos_prisma(,) As String)
        Dim aux1, aux2, i, j, k, h, numSeries, numPunt, contEnlEst, contDR, contEsc As Integer
        Dim nPrisma As String
        ' Face-split buffers, 1-based: column 0 point index, 1 horizontal reading, 2 vertical
        ' angle; index 100 is the highest slot per face per key.
        Dim MatDrec(100, 2), MatAzim(100, 2) As Double
        ' Per-key buffers for DI, DR and scale factor, one entry per included point.
        Dim VecAV(300), vecDist(300), vecEsc(300) As Double
        Dim DRest, DRprisma, AZest, AZprisma, AV, aHoriz, mROficial, mRmedia, DI, DR, alfa, errDisMed, mCorregid As Double
        Dim mm, ii As Double
        Dim Estacion_act, codigo_act As String
        Dim errHoriz, errVert, errDist As String
        Dim omega, valaux1 As Double
        Dim Enlace_anterior, Enlace_actual As String
        Dim pi As Object = Math.PI
        ' Distinct keys from the first pass, filled from index 1 up to numSeries.
        Dim EstacioListESt(1000) As String
        Dim PuntosporEstYEnlace(3000) As Integer
        Dim totpuntosEstacio As Integer
        Dim rotTotPtos, quefotTotPtos As Boolean
        Dim facEscala As Double

        If ListaPtos_ACU.Count < 1 Then Exit Sub

        Estacion_act = ""
        nPrisma = ""
        codigo_act = ""
        numSeries = 0
        For i = 1 To totcuentamat
            numPunt = matpos_prisma(i, 0)
            Enlace_actual = matpos_prisma(i, 1)
            ' When GridPunt has rows, its column 0 is read as a check box and unchecked points are
            ' ignored; with an empty grid every point counts.
            If GridPunt.RowCount > 0 Then
                rotTotPtos = CBool(GridPunt.Item(0, numPunt).EditedFormattedValue)
                If rotTotPtos = False Then
                    GoTo seguir1
                End If
            End If
            ' Linear search keeps keys unique, in order of first appearance among checked points,
            ' so every listed key has at least one included point and the means below never divide
            ' by zero.
            For k = 1 To numSeries
                If Enlace_actual = EstacioListESt(k) Then
                    GoTo seguir1
                End If
            Next
            numSeries += 1
            EstacioListESt(numSeries) = Enlace_actual
seguir1:
        Next
        For j = 1 To numSeries
            totpuntosEstacio = 0
            Enlace_anterior = EstacioListESt(j)
            ' Gathers every row with this key, checked or not; the check is repeated in the next
            ' loop.
            For i = 1 To totcuentamat
                If Enlace_anterior = matpos_prisma(i, 1) Then
                    totpuntosEstacio += 1
                    PuntosporEstYEnlace(totpuntosEstacio) = matpos_prisma(i, 0)
                End If
            Next

            aux1 = 0 : aux2 = 0
            MatDrec.Initialize()
            MatAzim.Initialize()
            contEnlEst = 0
            ' Flags are kept as "si"/"no" text because they are stored in matResumen and compared
            ' with "no" by llenar_gridEst.
            errHoriz = "no" : errVert = "no" : errDist = "no"
            contDR = 0 : contEsc = 0
            For h = 1 To totpuntosEstacio
                numPunt = PuntosporEstYEnlace(h)
                If GridPunt.RowCount > 0 Then
                    quefotTotPtos = CBool(GridPunt.Item(0, numPunt).EditedFormattedValue)
                    If quefotTotPtos = False Then
                        GoTo seguir
                    End If
                End If

                ' Punto_ACU is not declared here, so after the loop it still holds the last point
                ' read; the station, prism, code, i and m written to matResumen come from the last
                ' included point of the key.
                Punto_ACU = ListaPtos_ACU.Item(numPunt)
                Estacion_act = Punto_ACU.Estacion
                nPrisma = Punto_ACU.Npunto
                codigo_act = Punto_ACU.Codigo
                DRest = Punto_ACU.AHraw
                AV = Punto_ACU.AV
                ii = Punto_ACU.i
                mm = Punto_ACU.m
                DI = Punto_ACU.DI
                DR = Punto_ACU.DRcuerdaarco
                facEscala = Punto_ACU.ElipsoFacEscala
                ' A single out-of-tolerance point marks the whole key.
                If Punto_ACU.fueraToleraH = True Then
                    errHoriz = "si"
                End If
                If Punto_ACU.fueraToleraV = True Then
                    errVert = "si"
                End If
                If Punto_ACU.fueraToleraD = True Then
                    errDist = "si"
                End If

                ' Vertical angles strictly between 0 and 200 gradians go to MatDrec and all
                ' others, including exactly 0 or 200, to MatAzim, so each point counts on exactly
                ' one face.
                If AV > 0 And AV < 200 Then
                    aux1 += 1
                    MatDrec(aux1, 0) = numPunt
                    MatDrec(aux1, 1) = DRest
                    MatDrec(aux1, 2) = AV
                Else
                    aux2 += 1
                    MatAzim(aux2, 0) = numPunt
                    MatAzim(aux2, 1) = DRest
                    MatAzim(aux2, 2) = AV
                End If

                'calculo valor medio DI
                contEnlEst += 1
                VecAV(contEnlEst) = DI

                'calculo valor medio DR
                contDR += 1
                vecDist(contDR) = DR

                'calculo valor medio factor de escala
                contEsc += 1
                vecEsc(contEsc) = facEscala
seguir:
            Next
            ' With one direct-face point its values are taken as they are; the loop below would
            ' give the same result.
            If aux1 = 1 Then
                AZest = MatDrec(aux1, 1)
                AZprisma = MatDrec(aux1, 2)
            End If

            ' Means of the horizontal readings (AZest) and vertical angles (AZprisma) of the
            ' direct-face points.
            If aux1 > 1 Then
                valaux1 = 0
                For i = 1 To aux1
                    valaux1 += MatDrec(i, 1)
                Next
                AZest = valaux1 / aux1
                valaux1 = 0
                For i = 1 To aux1
                    valaux1 += MatDrec(i, 2)
                Next
                AZprisma = valaux1 / aux1
            End If

            If aux2 = 1 Then
                DRest = MatAzim(aux2, 1)
                DRprisma = MatAzim(aux2, 2)
            End If

            ' Same means for the other face, held in DRest and DRprisma.
            If aux2 > 1 Then
                valaux1 = 0
                For i = 1 To aux2
                    valaux1 += MatAzim(i, 1)
                Next
                DRest = valaux1 / aux2

                valaux1 = 0
                For i = 1 To aux2
                    valaux1 += MatAzim(i, 2)
                Next
                DRprisma = valaux1 / aux2
            End If

            ' contEnlEst, contDR and contEsc advance together, so all three means use the same
            ' points.
            valaux1 = 0
            For i = 1 To contEnlEst
                valaux1 += VecAV(i)
            Next
            aHoriz = valaux1 / contEnlEst

            valaux1 = 0
            For i = 1 To contDR
                valaux1 += vecDist(i)
            Next
            mROficial = valaux1 / contDR

            valaux1 = 0
            For i = 1 To contEsc
                valaux1 += vecEsc(i)
            Next
            mCorregid = valaux1 / contEsc

            ' Shifts the other-face horizontal reading by half a turn within 0..400, e.g. 250
            ' becomes 50 and 50 becomes 250; with no other-face point DRest still holds the last
            ' raw reading, but omega does not use it then.
            If DRest > 200 Then
                DRest -= 200
            Else
                DRest += 200
            End If

            ' Because each key has an included point, exactly one of the three face combinations
            ' applies, so omega and alfa are always set for the current key.
            If aux1 <> 0 And aux2 = 0 Then
                omega = AZest
            End If
            If aux1 = 0 And aux2 <> 0 Then
                omega = DRest
            End If
            ' Averaging across the 0/400 seam: AZest 399.9 and DRest 0.1 average to 200.0, differ
            ' by 399.8, get 200 added to reach 400.0 and wrap to 0.0.
            If aux1 <> 0 And aux2 <> 0 Then
                omega = (AZest + DRest) / 2
                If Math.Abs(AZest - DRest) > 200 Then omega += 200
                If omega >= 400 Then omega -= 400
            End If
            If aux1 <> 0 And aux2 = 0 Then
                alfa = AZprisma
            End If
            If aux1 = 0 And aux2 <> 0 Then
                ' Other-face vertical angles are mirrored as 400 - V, e.g. 302 becomes 98, before
                ' averaging with the direct face.
                alfa = 400 - DRprisma
            End If
            If aux1 <> 0 And aux2 <> 0 Then
                alfa = (AZprisma + (400 - DRprisma)) / 2
            End If

            ' alfa is in gradians, hence pi/200; e.g. aHoriz 100 and alfa 100 give 100 times
            ' sin(pi/2), which is 100.
            errDisMed = aHoriz * Math.Sin(alfa * pi / 200)
            ' Mean DR scaled by the mean scale factor.
            mRmedia = mCorregid * mROficial

            ' Rows accumulate across calls since cuentaresumen is not reset here; columns 1 to 15
            ' are the ones llenar_gridEst reads.
            cuentaresumen += 1
            matResumen(cuentaresumen, 1) = Trim(Estacion_act)
            matResumen(cuentaresumen, 2) = Trim(nPrisma)
            matResumen(cuentaresumen, 3) = Trim(codigo_act)
            matResumen(cuentaresumen, 4) = Format(ii, "0.000")
            matResumen(cuentaresumen, 5) = Format(mm, "0.000")
            matResumen(cuentaresumen, 6) = Format(omega, "0.0000")
            matResumen(cuentaresumen, 7) = Format(alfa, "0.0000")
            matResumen(cuentaresumen, 8) = Format(aHoriz, "0.0000")
            matResumen(cuentaresumen, 9) = Format(errDisMed, "0.0000")
            matResumen(cuentaresumen, 10) = Format(mROficial, "0.0000")
            matResumen(cuentaresumen, 11) = Format(mCorregid, "0.0000000")
            matResumen(cuentaresumen, 12) = Format(mRmedia, "0.0000")
            matResumen(cuentaresumen, 13) = Trim(errHoriz)
            matResumen(cuentaresumen, 14) = Trim(errVert)
            matResumen(cuentaresumen, 15) = Trim(errDist)

        Next
    End Sub

    ''' <summary>
    ''' Copies matResumen rows 1..cuentaresumen into GridEst rows 0..cuentaresumen-1, matResumen
    ''' column c going to grid column c-1, then colours cells from the flags in columns 13 to 15.
    ''' </summary>
    Private Sub llenar_gridEst()
        Dim i, cFila, cColu As Integer

        If ListaPtos_ACU.Count < 1 Then Exit Sub

        ' Sizing the grid first makes every Item(col, row) written below exist.
        GridEst.RowCount = cuentaresumen
        For i = 1 To cuentaresumen
            cFila = i - 1 : cColu = 0
            GridEst.Item(cColu, cFila).Value = Trim(matResumen(i, 1))
            cFila = i - 1 : cColu = 1
            GridEst.Item(cColu, cFila).Value = Trim(matResumen(i, 2))
            cFila = i - 1 : cColu = 2
            GridEst.Item(cColu, cFila).Value = Trim(matResumen(i, 3))
            cFila = i - 1 : cColu = 3
            GridEst.Item(cColu, cFila).Value = Trim(matResumen(i, 4))
            cFila = i - 1 : cColu = 4
            GridEst.Item(cColu, cFila).Value = Trim(matResumen(i, 5))
            cFila = i - 1 : cColu = 5
            GridEst.Item(cColu, cFila).Value = Trim(matResumen(i, 6))
            cFila = i - 1 : cColu = 6
            GridEst.Item(cColu, cFila).Value = Trim(matResumen(i, 7))
            cFila = i - 1 : cColu = 7
            GridEst.Item(cColu, cFila).Value = Trim(matResumen(i, 8))
            cFila = i - 1 : cColu = 8
            GridEst.Item(cColu, cFila).Value = Trim(matResumen(i, 9))
            cFila = i - 1 : cColu = 9
            GridEst.Item(cColu, cFila).Value = Trim(matResumen(i, 10))
            cFila = i - 1 : cColu = 10
            GridEst.Item(cColu, cFila).Value = Trim(matResumen(i, 11))
            cFila = i - 1 : cColu = 11
            GridEst.Item(cColu, cFila).Value = Trim(matResumen(i, 12))

            ' Station and prism cells (columns 0 and 1) turn red on LemonChiffon when any flag is
            ' not "no".
            If Trim(matResumen(i, 13)) = "no" And Trim(matResumen(i, 14)) = "no" And Trim(matResumen(i, 15)) = "no" Then
                GridEst.Item(0, cFila).Style.ForeColor = Color.Blue
                GridEst.Item(0, cFila).Style.BackColor = Color.White
            Else
                GridEst.Item(0, cFila).Style.ForeColor = Color.Red
                GridEst.Item(0, cFila).Style.BackColor = Color.LemonChiffon
            End If

            If Trim(matResumen(i, 13)) = "no" And Trim(matResumen(i, 14)) = "no" And Trim(matResumen(i, 15)) = "no" Then
                GridEst.Item(1, cFila).Style.ForeColor = Color.Blue
                GridEst.Item(1, cFila).Style.BackColor = Color.White
            Else
                GridEst.Item(1, cFila).Style.ForeColor = Color.Red
                GridEst.Item(1, cFila).Style.BackColor = Color.LemonChiffon
            End If

            ' Each flag colours its own value: horizontal flag on column 5 (omega), vertical on
            ' column 6 (alfa), distance on column 7 (aHoriz); any text other than "no" counts as
            ' out of tolerance.
            If Trim(matResumen(i, 13)) = "no" Then
                GridEst.Item(5, cFila).Style.ForeColor = Color.Blue
            Else
                GridEst.Item(5, cFila).Style.ForeColor = Color.Red
            End If

            If Trim(matResumen(i, 14)) = "no" Then
                GridEst.Item(6, cFila).Style.ForeColor = Color.Blue
            Else
                GridEst.Item(6, cFila).Style.ForeColor = Color.Red
            End If

            If Trim(matResumen(i, 15)) = "no" Then
                GridEst.Item(7, cFila).Style.ForeColor = Color.Blue
            Else
                GridEst.Item(7, cFila).Style.ForeColor = Color.Red
            End If

        Next

    End Sub

    ''' <summary>
    ''' Steps run in a fixed order, each taking the distance or angle left by the previous one:
    ''' atmospheric, refraction and sphericity on the angle, a central-angle triangle reduction,
    ''' reduction by mean ellipsoidal height, chord to arc, and grid scale factor. Angles are in
    ''' gradians and latitudes in degrees.
    ''' </summary>
    Private Sub rut_Calculos_Reduccion(ByVal temperatura As Double, ByVal presio As Double, ByVal dg As Double, _
                                       ByVal AV As Double, ByVal i As Double, ByVal m As Double, ByVal Krefraccion As Double, _
                                       ByVal LatgradEstacion As Double, ByVal LatgradPrisma As Double, _
                                       ByRef MeteoCorrecD As Double, ByRef MeteoDista As Double, _
                                       ByRef RefracCorrecAV As Double, ByRef RefracAV As Double, _
                                       ByRef EsferCorrecAV As Double, ByRef EsferAV As Double, _
                                       ByRef TerreCorrecD As Double, ByRef TerreDista As Double, _
                                       ByRef TerreCorrecAV As Double, ByRef TerreAV2 As Double, _
                                       ByRef HoritzoCorrecD As Double, ByRef HoritzoDista As Double, _
                                       ByRef NivellmarCorrecD As Double, ByRef NivellmarDista As Double, _
                                       ByRef CordaCorrecD As Double, ByRef CordaDista As Double, _
                                       ByRef ElipsoCorrecD As Double, ByRef ElipsoDista As Double, _
                                       ByRef ElipsoFacEscala As Double)

        Dim retMeteorologica, retCorCurvaRefrac, retCorrECurvatEsfe, retCorrectMitjaAlt, retCorrecTerre, retCorrec_nivellmar, retCorrecCorda, retCorrecElip As Boolean
        Dim DG_Sinc As Double
        Dim DGnetmiMeteo, correcNormal, alfa1, alfa2 As Double
        Dim difDist, secc As Double
        Dim Mm As Double
        Dim AltDEC, DifAlt As Double
        Dim DG_Geometr, Rai, Reduc_term, Reducc_term, lla, AltiRADian, Z1, Z2 As Double
        Dim Rz As Double
        Dim ke As Double

        ' Every step switch is set True, so every step runs and the Else branches that zero
        ' outputs are not taken.
        retMeteorologica = True
        retCorCurvaRefrac = True
        retCorrECurvatEsfe = True : retCorrectMitjaAlt = True
        retCorrecTerre = True : retCorrec_nivellmar = True
        retCorrecCorda = True : retCorrecElip = True

        Modul_reduccioElipsoide.Azimut = Modul_reduccioElipsoide.EstangHorizonLocal

        If tipoGeoide = "" Then tipoGeoide = frase37

        ke = 1.000292
        ' Local Rz/10000 equals 400/(2·numPi), about 63.662 gradians per radian; it is separate
        ' from Modul_reduccioElipsoide.Rz set later.
        Rz = 4 * 1000 * 1000 / (2 * Modul_reduccioElipsoide.numPi)
        'PARTIM DE LA DISTANCIA REAL. MEDIDA 'in situ'
        Try
            ' DG_Sinc carries the running distance; dg is reassigned from it before steps that
            ' need the previous value.
            DG_Sinc = dg
            Modul_reduccioElipsoide.distanciaGeometricaGlobal = dg

            Modul_reduccioElipsoide.angleVerticalGlobal = AV
            DifAlt = m
            Modul_reduccioElipsoide.mGlobal = DifAlt
            Modul_reduccioElipsoide.iGlobal = i

            ''''''''''''''''''''''''''''''''''''''''
            'corecciones realizadas en la estacion
            ''''''''''''''''''''''''''''''''''''''''

            If retMeteorologica = True Then
                ' Mm is a parts-per-million term applied as Mm·dg/10^6; e.g. temperatura 15 and
                ' presio 1013.25 give Mm about -4.756, so 1000 m gets -0.005 after rounding.
                Mm = 274.41 - 79.39 * (presio / (273.15 + temperatura))
                DGnetmiMeteo = Mm / 1000 * dg / 1000
                DG_Sinc = dg + DGnetmiMeteo
            End If
            If retMeteorologica = True Then
                MeteoCorrecD = Round(DGnetmiMeteo, 3)
                MeteoDista = Round(DG_Sinc, 3)
            Else
                MeteoCorrecD = 0
                MeteoDista = 0
            End If

            If retCorCurvaRefrac = True Then
                dg = DG_Sinc
                Krefrac = Krefraccion
                ' Refraction in gradians, also stored in Krefrac: Krefraccion 0.13 and dg 1000
                ' give 0.13·1000/6370000·63.662, about 0.0013, added to AV.
                correcNormal = Krefrac * dg / 6370000.0 * (Rz / 10000)
                AV += correcNormal
                AltDEC = AV
                RefracCorrecAV = Round(correcNormal, 4)
                RefracAV = Round(AV, 4)
            Else
                RefracCorrecAV = 0
                RefracAV = 0
            End If

            If retCorrECurvatEsfe = True Then
                ' Sphericity uses the same scaling with a 0.5 factor and is subtracted, about
                ' 0.0050 gradians for 1000 m.
                correcNormal = 0.5 * (dg / 6370000.0) * (Rz / 10000)
                AV -= correcNormal
                EsferCorrecAV = Round(correcNormal, 4)
                EsferAV = Round(AV, 4)
            Else
                EsferCorrecAV = 0
                EsferAV = 0
            End If

333:        If retCorrecTerre = True Then
                ' The mean latitude in degrees feeds the meridian (Pu) and prime-vertical (Nu)
                ' radii of curvature in the standard ellipsoid formulas, with ex2 in the role of
                ' squared eccentricity.
                dg = DG_Sinc
                alfa1 = AV
                latMigRad = (LatgradEstacion + LatgradPrisma) / 2
                Pu = aElipsoide * (1 - ex2) / (1 - ex2 * Math.Sin(latMigRad * (numPi / 180)) ^ 2) ^ 1.5
                Nu = aElipsoide / Math.Sqrt(1 - ex2 * Math.Sin(latMigRad * (numPi / 180)) ^ 2)
                Azimut += 200
                If Azimut >= 400 Then Azimut -= 200
                ' Gradians to radians; Rz becomes the radius of curvature along that azimuth,
                ' N·M/(M·sin²A + N·cos²A), kept in the module for the later steps.
                AzimutRad = Azimut * (2 * numPi) / 400
                Modul_reduccioElipsoide.Rz = Nu * Pu / (Pu * Math.Sin(AzimutRad) ^ 2 + Nu * Math.Cos(AzimutRad) ^ 2)

                ' Central angle in gradians subtended by dg·sin(alfa1); e.g. dg 1000, alfa1 100
                ' and Rz 6366198 give 400000/(2·numPi·6366198), about 0.01.
                Reducc_term = (400 * dg * Math.Sin(alfa1 * numPi / 200)) / (2 * numPi * Modul_reduccioElipsoide.Rz)

                ' The two triangle angles are taken differently below 100 gradians and from 100
                ' up; Z1 and Z2 split the central angle evenly around 100.
                If alfa1 < 100 Then
                    lla = alfa1 - Reducc_term
                    AltiRADian = alfa1
                Else
                    lla = 200 - alfa1
                    AltiRADian = 200 - alfa1 + Reducc_term
                End If
                Z1 = 100 + Reducc_term / 2
                Z2 = 100 - Reducc_term / 2

                'en la distancia exacta...
                DG_Geometr = dg * Math.Sin((lla * numPi / 200)) / Math.Sin(Z1 * numPi / 200)
                Rai = dg * Math.Sin((AltiRADian * numPi / 200)) / Math.Sin(Z2 * numPi / 200)
                DG_Sinc = (DG_Geometr + Rai) / 2
                Reduc_term = DG_Sinc - dg
                ' AV here is the corrected angle; results are published unless dg, AV, i and m are
                ' all zero.
                If dg <> 0 Or AV <> 0 Or i <> 0 Or m <> 0 Then
                    HoritzoCorrecD = Round(Reduc_term, 3)
                    HoritzoDista = Round(DG_Sinc, 4)
                Else
                    HoritzoCorrecD = 0
                    HoritzoDista = 0
                End If
            Else
                HoritzoCorrecD = 0
                HoritzoDista = 0
            End If

            If retCorrec_nivellmar = True Then
                ' With both latitudes zero a message is shown and this step is skipped: DG_Sinc
                ' passes on unchanged and NivellmarCorrecD and NivellmarDista keep the caller's
                ' values.
                If LatgradEstacion = 0 And LatgradPrisma = 0 Then
                    mensaje(frase1, "A", frase21, respuesta)
                Else
                    latMigRad = (LatgradEstacion + LatgradPrisma) / 2
                    Pu = aElipsoide * (1 - ex2) / (1 - ex2 * Math.Sin(latMigRad * (numPi / 180)) ^ 2) ^ 1.5
                    Nu = aElipsoide / Math.Sqrt(1 - ex2 * Math.Sin(latMigRad * (numPi / 180)) ^ 2)
                    ' The 200-gradian shift of Azimut earlier leaves sin² and cos² unchanged, so
                    ' Rz matches the previous step for the same latitudes.
                    AzimutRad = Azimut * (2 * numPi) / 400
                    Modul_reduccioElipsoide.Rz = Nu * Pu / (Pu * Math.Sin(AzimutRad) ^ 2 + Nu * Math.Cos(AzimutRad) ^ 2)
                    UtmAlzMitja = (UtmPrismaAlzElip + UtmEstacioAlzElip) / 2
                    dg = DG_Sinc
                    ' Scales by Rz/(Rz + h), h being the mean ellipsoidal height; e.g. Rz 6366198
                    ' and h 500 turn 1000 m into about 999.9215 m.
                    DG_Sinc = DG_Sinc * Modul_reduccioElipsoide.Rz / (Modul_reduccioElipsoide.Rz + UtmAlzMitja)
                    difDist = DG_Sinc - dg

                    NivellmarCorrecD = Round(difDist, 6)
                    NivellmarDista = Round(DG_Sinc, 4)
                End If
            Else
                NivellmarCorrecD = 0
                NivellmarDista = 0
            End If

            If retCorrecCorda = True Then
                dg = DG_Sinc
                ' Treats the distance as a chord, gets its central angle 2·asin(D/2Rz) in gradians
                ' and returns the arc; 1000 m on Rz 6366198 gains about 0.000001 m.
                alfa2 = Math.Asin(0.5 * DG_Sinc / Modul_reduccioElipsoide.Rz) * (200 / numPi) * 2
                DG_Sinc = 2 * numPi * Modul_reduccioElipsoide.Rz * alfa2 / 400
                difDist = DG_Sinc - dg
                CordaCorrecD = Round(difDist, 6)
                CordaDista = Round(DG_Sinc, 4)
            Else
                CordaCorrecD = 0
                CordaDista = 0
            End If

            If retCorrecElip = True Then
                ' Unlike the other steps, this correction is reported as before minus after: mean
                ' factor 0.9996 turns 1000 into 999.6 with ElipsoCorrecD 0.4.
                factEscalaMig = (UtmEstacioKVal + UtmPrismaKVal) / 2
                secc = DG_Sinc
                DG_Sinc = DG_Sinc * factEscalaMig
                difDist = secc - DG_Sinc

                ElipsoCorrecD = Round(difDist, 6)
                ElipsoDista = Round(DG_Sinc, 4)
                ElipsoFacEscala = Round(factEscalaMig, 8)
            Else
                ElipsoCorrecD = 0
                ElipsoDista = 0
                ElipsoFacEscala = 0
            End If

        Catch ex As Exception
            ' On any exception the message is shown and the routine returns; ByRef outputs set
            ' before the failure keep their new values, later ones keep the caller's.
            Dim Message As String
            Message = ex.Message
            MsgBox(Message, MsgBoxStyle.OkOnly, "Atenció")
            Exit Sub
        End Try
    End Sub

End Class
