' Reduces a single observed slope distance through a chain of optional corrections, and saves
' combo selections before running a batch. The click handler first turns the station and the
' observed target into local coordinates. It projects both points with rut_proyecLoc_proyecGlo to
' get latitude, ellipsoidal height and scale factor. It then applies the meteorological,
' refraction, curvature, height-offset, two-sum, ellipsoid, chord-to-arc and scale-factor steps in
' that order, each writing to its own row of GridResultados. The steps pass results through the
' locals DG, DGeom and zenital_c and through form fields such as Azimut, Rz and the two latitudes,
' so later rows depend on which earlier ones ran.
Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' In GridResultados, column 0 holds the enable check box, read through EditedFormattedValue;
    ''' column 2 holds the distance correction, 3 the resulting distance, 4 an angle correction, 5
    ''' the corrected angle and 6 a scale factor. Rows 0 to 7 follow the order of the steps below.
    ''' Any exception inside the Try is shown in a message box rather than propagated.
    ''' </summary>
    Private Sub calculaReduccion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles calculaReduccion.Click
        Dim AE, Kglobal, Vp, Ue, Ve, ZenitReducido, ZenitReducido2 As Double
        Dim Tsec, Dh, M, Dm, Pm, zenital_c, DGeom, DG As Double
        Dim Ecuanom1, CorrecDistancia, AV3M, PresVapor As Double
        Dim Lo, Ai, Ce, De, Dd, Ct As Double
        Dim dagr, angVerticMig, DE2, PosdL, angVertic2, Posdt, incre_de_angleV_corrg, ZenitCorregidoFc2 As Double
        Dim RefrLocalDistGonAng, DGguardada, zenitGuardado, AngRefLaporte, RefrLocalDistSedAng2 As Double
        Dim ang1, ang2, ang3, ang4, dist1, dist2, DistArcMerid, SDHKM45 As Double
        Dim retEjeX, retLat, retAlzElip, retKVal, latM As Double
        Dim respuestaa As String
        Dim opcio, opcio2, opcio3, opcio4, opcio5, opcio6 As Boolean
        Dim ret1 As Double
        Dim opH2pPrevio As Boolean

        ' Station coordinates that are exactly zero in both X and Y are treated as not set, so the
        ' user is warned and nothing is computed.
        If Xesta = 0 And Yesta = 0 Then
            mensaje(frase1, "A", frase21, respuesta)
            Exit Sub
        End If

        ' The prism constant is added to the measured distance here and again inside the Try, so
        ' both copies start from the same value.
        EstdistaGeometricaLocal = Val(PosaPunt(form1txtDistGeom.Text)) + Val(PosaPunt(form1txtKprisma.Text))
        EstangVertiLocal = Val(PosaPunt(form1txtAngleVert.Text))
        EstangHorizonLocal = Val(PosaPunt(form1txtAngleHori.Text))
        EstmLocal = Val(PosaPunt(form1txtHighInstru.Text))
        EstiLocal = Val(PosaPunt(txtHighPrisma.Text))

        Dim ret17 As Double = EstangVertiLocal
        conversion_cen_pi(ret17, ret1)

        ' ret1 is passed to Math.Cos and Math.Sin, so it is in radians. Vp goes to analiza_recta
        ' through the fields pktraz, xtraz, ytraz, aztraz and longitraz, and the result comes back
        ' in xsal and ysal.
        Vp = EstdistaGeometricaLocal * Math.Cos(ret1)
        pktraz = 0
        xtraz = Xesta
        ytraz = Yesta
        aztraz = EstangHorizonLocal
        longitraz = Vp
        analiza_recta()
        Ue = xsal
        Ve = ysal

        ' Target height is the station height plus (prism height minus instrument height) plus
        ' D·sin(ret1). hesta is used for the H option or when reprojection is requested, and Zesta
        ' is used for the Z option.
        If (opH2p = True Or recalcular_proyec_proyecUTM = True) Then
            ZenitReducido = (hesta + (EstiLocal - EstmLocal) + EstdistaGeometricaLocal * Math.Sin(ret1))
        End If
        If (opZ2p = True) Then
            ZenitReducido2 = (Zesta + (EstiLocal - EstmLocal) + EstdistaGeometricaLocal * Math.Sin(ret1))
        End If

        Dim ret2c As Double = Xesta
        Dim ret2cc As Double = Yesta
        Z2p = hesta
        ZZ2p = Zesta
        Dim ret2ccc As Double
        If opH2p = True Then ret2ccc = Z2p
        If opZ2p = True Then ret2ccc = ZZ2p
        ' The station is projected first. retLat, retAlzElip and retKVal are copied into station
        ' fields only after the optional second pass, which overwrites the first call's outputs.
        rut_proyecLoc_proyecGlo(ret2c, ret2cc, ret2ccc, retEjeX, retLat, retAlzElip, retKVal)
        ' This sets the field opH2p only for the call and restores it afterwards.
        If (recalcular_proyec_proyecUTM = True) Then
            opH2pPrevio = opH2p
            opH2p = True
            ret2ccc = Z2p
            rut_proyecLoc_proyecGlo(ret2c, ret2cc, ret2ccc, retEjeX, retLat, retAlzElip, retKVal) 'emplearem el proyecUTM comu originari
            opH2p = opH2pPrevio
        End If
        latM = retLat
        LatradEstacion = latM
        UtmEstacioAlzElip = retAlzElip
        UtmEstacioKVal = retKVal

        ' The same projection, with the optional second pass, is applied to the target point,
        ' using the analiza_recta coordinates and the heights computed above.
        ret2c = Ue
        ret2cc = Ve
        Z2p = ZenitReducido
        ZZ2p = ZenitReducido2
        If opH2p = True Then ret2ccc = Z2p
        If opZ2p = True Then ret2ccc = ZZ2p
        rut_proyecLoc_proyecGlo(ret2c, ret2cc, ret2ccc, retEjeX, retLat, retAlzElip, retKVal)

        If (recalcular_proyec_proyecUTM = True) Then
            opH2pPrevio = opH2p
            opH2p = True
            ret2ccc = Z2p
            rut_proyecLoc_proyecGlo(ret2c, ret2cc, ret2ccc, retEjeX, retLat, retAlzElip, retKVal)
            opH2p = opH2pPrevio
        End If
        latM = retLat
        LatradPrisma = latM
        UtmPrismaAlzElip = retAlzElip
        UtmPrismaKVal = retKVal

        ' A latitude of zero at both ends is treated as a failed projection, and the handler stops
        ' before any correction.
        If LatradEstacion = 0 And LatradPrisma = 0 Then
            mensaje(frase1, "A", frase21, respuesta)
            Exit Sub
        End If

        Azimut = EstangHorizonLocal

        If tipoGeoide = "" Then tipoGeoide = frase37

        AE = 1.000292
        ' Kglobal = 4,000,000/(2π) ≈ 636,619.8. Dividing it by 10,000 gives about 63.662 gon per
        ' radian, which is how radian values become the 400-gon angles used below.
        Kglobal = 4000000 / (2 * numPi)
        Try

            Tsec = Val(PosaPunt(form1TxtTemp.Text))

            DGeom = Val(PosaPunt(form1txtDistGeom.Text)) + Val(PosaPunt(form1txtKprisma.Text))

            DG = DGeom
            distanciaGeometricaGlobal = DGeom

            zenital_c = Val(PosaPunt(form1txtAngleVert.Text))
            angleVerticalGlobal = zenital_c

            M = Val(PosaPunt(form1TxtPressio.Text))
            Dm = Val(PosaPunt(form1txtHighInstru.Text))
            mGlobal = Dm
            Pm = Val(PosaPunt(txtHighPrisma.Text))
            iGlobal = Pm
            ' Converts mm Hg to hPa (760 mm Hg becomes 1013.25) so each equation receives pressure
            ' in one unit. The test compares the exact text of the combo item.
            If form1Rbtn1CmbBox2CorrecMete.Text = "mm Hg (mercurio)" Then
                M = M * 1.3332236842105263
            End If

            form1LblCorrecAngRefK.Text = ""

            ' Ecuanom1 is a parts-per-million value, so CorrecDistancia = Ecuanom1·D/10^6. For
            ' example, 1013.25 hPa at 20 °C gives about 0.005 ppm, while at 30 °C it gives about
            ' 9.06 ppm, or 9.1 mm on 1000 m. If no index from 0 to 3 is selected, CorrecDistancia
            ' stays 0 and DG stays the raw distance.
            If form1CmbBox1CorrecMeteo.SelectedIndex = 0 Then
                'calculo de la correccion aee

                Ecuanom1 = 274.41 - 79.39 * (M / (273.15 + Tsec))
                CorrecDistancia = (Ecuanom1 / 1000) * DGeom / 1000
                DG = DGeom + CorrecDistancia

            End If
            If form1CmbBox1CorrecMeteo.SelectedIndex = 1 Then
                ' Relative humidity in percent scales the Magnus-formula saturation vapour
                ' pressure, which then adds a water-vapour term to the dry equation.
                AV3M = Val(PosaPunt(form1TxtHumitat.Text))
                '//conversion del porcentaje en fraccion
                PresVapor = (AV3M / 100) * 6.1078 * numE ^ (17.269 * Tsec / (237.3 + Tsec))
                '//calculo de la correccion ambiental
                Ecuanom1 = 274.41 - 79.39 * (M / (273.15 + Tsec)) + 11.27 * (PresVapor / (273.15 + Tsec))
                CorrecDistancia = (Ecuanom1 / 1000) * DGeom / 1000
                DG = DGeom + CorrecDistancia

            End If

            ' Tipo de ecuacion = Temperatura seca y hum medio
            If form1CmbBox1CorrecMeteo.SelectedIndex = 2 Then

                ' Here the vapour pressure comes from the wet-bulb temperature Dh, minus a term in
                ' pressure times the dry minus wet temperature difference.
                Dh = Val(PosaPunt(form1TxtTempHum.Text))
                PresVapor = 6.1078 * numE ^ (17.269 * Dh / (237.3 + Dh)) - 0.000662 * M * (Tsec - Dh)
                Ecuanom1 = 274.41 - 79.39 * (M / (273.15 + Tsec)) + 11.27 * (PresVapor / (273.15 + Tsec))
                CorrecDistancia = (Ecuanom1 / 1000) * DGeom / 1000
                DG = DGeom + CorrecDistancia

            End If
            ' Tipo de ecuacion edlen
            If form1CmbBox1CorrecMeteo.SelectedIndex = 3 Then

                ' This branch works with pressure back in mm Hg (0.75006… is the inverse of the
                ' factor above) and with the wavelength Lo. Ct is built from Lo, both temperatures
                ' and pressure, the correction is D·(AE − Ct), and Ecuanom1 is then derived back
                ' in ppm.
                Lo = Val(PosaPunt(form1TxtLongOna.Text))
                Dh = Val(PosaPunt(form1TxtTempHum.Text))

                Ai = 1 + (287.604 + (4.8864 / (Lo ^ 2)) + (0.068 / (Lo ^ 4))) * 10 ^ -6
                Ce = 26.12612 - (3049.5 / (Dh + 273.15)) - 5.8697 * Math.Log(Dh + 273.15) / Math.Log(10)
                De = 10 ^ Ce
                Dd = De - 0.00066 * (1 + 0.0015 * Dh) * M * 0.7500616827041697 * (Tsec - Dh)
                Ct = 1 + 0.359474 * (Ai - 1) * M * 0.7500616827041697 / (273.2 + Tsec) - (1.5026 * Dd * (10 ^ -5)) / (273.2 + Tsec)
                CorrecDistancia = DGeom * (AE - Ct)
                Ecuanom1 = CorrecDistancia * (10 ^ 6) / DGeom
                DG = DGeom + CorrecDistancia

            End If

            ' The meteorological row is filled only when its check box is set.
            If form1ChkBoxCorrMeteo.Checked = True Then

                GridResultados.Item(2, 0).Value = Round(CorrecDistancia, 4)
                GridResultados.Item(3, 0).Value = Round(DG, 4)

            Else

                GridResultados.Item(2, 0).Value = ""
                GridResultados.Item(3, 0).Value = ""

            End If


            ' Later steps use the meteorologically corrected DG only if that check box is set;
            ' otherwise DGeom keeps the raw distance.
            If form1ChkBoxCorrAngRef.Checked = True Then

                If form1ChkBoxCorrMeteo.Checked = True Then

                    DGeom = DG

                End If

                ' K is either typed in or derived from reciprocal observations. In the second case
                ' each end's zenith is corrected for instrument minus prism height, and K = 0.5 +
                ' Rz/(2D)·(200 gon − Z1 − Z2), with the angle term in radians.
                If form1Rbtn1CorrecAngRef.Checked = True Then

                    Krefrac = Val(PosaPunt(form1txtCorrAngRefrK.Text))

                Else

                    Kglobal = 4000000 / (2 * numPi)

                    dagr = (mGlobal - iGlobal) * Math.Sin(angleVerticalGlobal * numPi / 200) * Kglobal / (distanciaGeometricaGlobal * 10000)

                    angVerticMig = angleVerticalGlobal + dagr

                    DE2 = Val(PosaPunt(DG_2.Text))
                    PosdL = Val(PosaPunt(m_2.Text))

                    angVertic2 = Val(PosaPunt(AV_2.Text))
                    Posdt = Val(PosaPunt(i_2.Text))
                    incre_de_angleV_corrg = (PosdL - Posdt) * Math.Sin(angVertic2 * numPi / 200) * Kglobal / (DE2 * 10000)

                    ZenitCorregidoFc2 = angVertic2 + incre_de_angleV_corrg

                    'radio de la tierra para obtener latitud media
                    latMigRad = (LatradEstacion + LatradPrisma) / 2

                    ' Pu and Nu are the meridian and prime-vertical radii of curvature at the mean
                    ' latitude, which is in degrees. Rz combines them for the line's azimuth by
                    ' Euler's formula.
                    Pu = aElipsoide * (1 - ex2) / ((1 - ex2 * (Math.Sin(latMigRad * (numPi / 180))) ^ 2) ^ 1.5)

                    Nu = aElipsoide / Math.Sqrt(1 - ex2 * (Math.Sin(latMigRad * (numPi / 180))) ^ 2)

                    ' Azimut is a form field, so this shift persists into later blocks. Because Rz
                    ' uses only squared sine and cosine, adding or removing 200 gon leaves Rz
                    ' unchanged; for example, 350 becomes 550 and then 350 again.
                    Azimut = Azimut + 200

                    If (Azimut >= 400) Then Azimut = Azimut - 200

                    AzimutRad = Azimut * (2 * numPi) / 400


                    Rz = (Nu * Pu) / (Pu * (Math.Sin(AzimutRad) ^ 2) + Nu * (Math.Cos(AzimutRad) ^ 2))


                    Krefrac = 0.5 + Rz / (distanciaGeometricaGlobal * 2) * ((2000000 - (angVerticMig * 10000 + ZenitCorregidoFc2 * 10000)) / Kglobal)

                End If

                ' The refraction angle is K·D/6,370,000 radians converted to gon. For K = 0.13 and
                ' D = 1000 m this is about 0.0013 gon. RefrLocalDistGonAng keeps the result for
                ' the two-sum step.
                dagr = Krefrac * DGeom / 6370000 * (Kglobal / 10000)

                zenital_c = zenital_c + dagr

                RefrLocalDistGonAng = zenital_c

                ' K is appended to the label text, which was cleared before the equations ran so
                ' that it does not accumulate.
                form1LblCorrecAngRefK.Text = form1LblCorrecAngRefK.Text + Round(Krefrac, 4)
                GridResultados.Item(4, 1).Value = Round(dagr, 4)
                GridResultados.Item(5, 1).Value = Round(zenital_c, 4)


            Else

                GridResultados.Item(4, 1).Value = ""
                GridResultados.Item(5, 1).Value = ""

            End If


            ' The curvature step subtracts half of D/6,370,000 in gon from the zenith. It acts on
            ' the refraction-corrected zenith when that step ran.
            opcio = GridResultados.Item(0, 2).EditedFormattedValue
            If opcio = True Then

                If form1ChkBoxCorrMeteo.Checked = True Then


                    DGeom = DG

                End If

                dagr = 0.5 * (DGeom / 6370000) * (Kglobal / 10000)
                zenital_c = zenital_c - dagr
                GridResultados.Item(4, 2).Value = Round(dagr, 4)
                GridResultados.Item(5, 2).Value = Round(zenital_c, 4)
            Else

                GridResultados.Item(4, 2).Value = ""
                GridResultados.Item(5, 2).Value = ""

            End If

            ' The height-offset step changes DG and zenital_c only for its own row; both are
            ' restored right after it, so later steps ignore its result.
            DGguardada = DG
            zenitGuardado = zenital_c

            opcio2 = GridResultados.Item(0, 3).EditedFormattedValue
            If opcio2 = True Then

                If form1ChkBoxCorrMeteo.Checked = True Then


                    DGeom = DG

                End If

                ' Corrects the zenith for instrument minus prism height and recomputes the
                ' distance by the sine rule, D·sin(Z)/sin(Z+ΔZ).
                dagr = (Dm - Pm) * Math.Sin(zenital_c * numPi / 200) * Kglobal / (DGeom * 10000)
                AngRefLaporte = zenital_c + dagr
                DG = DGeom * Math.Sin(zenital_c * numPi / 200) / Math.Sin(AngRefLaporte * numPi / 200)
                CorrecDistancia = DG - DGeom

                ' Results are written if any of the four inputs has text; if all four are empty,
                ' the row shows zeros.
                If form1txtDistGeom.Text <> "" Or txtHighPrisma.Text <> "" Or form1txtAngleVert.Text <> "" Or form1txtHighInstru.Text <> "" Then

                    GridResultados.Item(2, 3).Value = Round(CorrecDistancia, 4)
                    GridResultados.Item(3, 3).Value = Round(DG, 4)
                    GridResultados.Item(4, 3).Value = Round(dagr, 4)
                    GridResultados.Item(5, 3).Value = Round(AngRefLaporte, 4)

                Else
                    GridResultados.Item(2, 3).Value = "0.000"
                    GridResultados.Item(3, 3).Value = "0.000"
                    GridResultados.Item(4, 3).Value = "0.0000"
                    GridResultados.Item(5, 3).Value = "0.0000"
                End If

            Else

                GridResultados.Item(2, 3).Value = ""
                GridResultados.Item(3, 3).Value = ""
                GridResultados.Item(4, 3).Value = ""
                GridResultados.Item(5, 3).Value = ""

            End If

            DG = DGguardada
            zenital_c = zenitGuardado

            ' GRID DOS SUMANDOS
            opcio3 = GridResultados.Item(0, 4).EditedFormattedValue
            ' The two-sum step uses the refraction-corrected zenith when that step ran.
            ' RefrLocalDistSedAng2 is the central angle D·sin(Z)/Rz in gon, and a zenith below or
            ' above 100 gon picks the triangle angles. The two sine-rule distances, taken against
            ' 100 ± half that angle, are averaged.
            If opcio3 = True Then

                If form1ChkBoxCorrMeteo.Checked = True Then


                    DGeom = DG

                End If

                If form1ChkBoxCorrAngRef.Checked = True Then

                    AngRefLaporte = RefrLocalDistGonAng

                Else

                    AngRefLaporte = zenital_c

                End If

                latMigRad = (LatradEstacion + LatradPrisma) / 2

                Pu = aElipsoide * (1 - ex2) / ((1 - ex2 * (Math.Sin(latMigRad * (numPi / 180))) ^ 2) ^ 1.5)

                Nu = aElipsoide / Math.Sqrt(1 - ex2 * (Math.Sin(latMigRad * (numPi / 180))) ^ 2)

                Azimut = Azimut + 200

                If (Azimut >= 400) Then Azimut = Azimut - 200

                AzimutRad = Azimut * (2 * numPi) / 400

                Rz = (Nu * Pu) / (Pu * (Math.Sin(AzimutRad) ^ 2) + Nu * (Math.Cos(AzimutRad) ^ 2))


                RefrLocalDistSedAng2 = 400 * DGeom * Math.Sin(AngRefLaporte * numPi / 200) / (2 * numPi * Rz)

                If AngRefLaporte < 100 Then
                    ang1 = AngRefLaporte - RefrLocalDistSedAng2
                    ang2 = AngRefLaporte
                Else
                    ang1 = 200 - AngRefLaporte
                    ang2 = 200 - AngRefLaporte + RefrLocalDistSedAng2
                End If

                ang3 = 100 + RefrLocalDistSedAng2 / 2
                ang4 = 100 - RefrLocalDistSedAng2 / 2

                dist1 = DGeom * Math.Sin(ang1 * numPi / 200) / Math.Sin(ang3 * numPi / 200)
                dist2 = DGeom * Math.Sin(ang2 * numPi / 200) / Math.Sin(ang4 * numPi / 200)

                DG = (dist1 + dist2) / 2
                CorrecDistancia = DG - DGeom

                If form1txtDistGeom.Text <> "" Or txtHighPrisma.Text <> "" Or form1txtAngleVert.Text <> "" Or form1txtHighInstru.Text <> "" Then

                    GridResultados.Item(2, 4).Value = Round(CorrecDistancia, 4)
                    GridResultados.Item(3, 4).Value = Round(DG, 4)

                Else
                    GridResultados.Item(2, 4).Value = "0.000"
                    GridResultados.Item(3, 4).Value = "0.000"
                End If

            Else

                GridResultados.Item(2, 4).Value = ""
                GridResultados.Item(3, 4).Value = ""

            End If

            opcio4 = GridResultados.Item(0, 5).EditedFormattedValue
            ' The ellipsoid reduction scales the distance by Rz/(Rz + mean ellipsoidal height).
            ' For example, 1000 m at a 500 m mean height with Rz = 6,380,000 m gives 999.9216 m.
            ' If both latitudes are zero, this step only warns and leaves DG unchanged.
            If opcio4 = True Then

                If LatradEstacion = 0 And LatradPrisma = 0 Then
                    mensaje(frase1, "A", frase21, respuesta)
                Else

                    latMigRad = (LatradEstacion + LatradPrisma) / 2
                    Pu = aElipsoide * (1 - ex2) / ((1 - ex2 * (Math.Sin(latMigRad * (numPi / 180))) ^ 2) ^ 1.5)
                    Nu = aElipsoide / Math.Sqrt(1 - ex2 * (Math.Sin(latMigRad * (numPi / 180))) ^ 2)
                    AzimutRad = Azimut * (2 * numPi) / 400

                    Rz = (Nu * Pu) / (Pu * (Math.Sin(AzimutRad) ^ 2) + Nu * (Math.Cos(AzimutRad) ^ 2))

                    UtmAlzMitja = (UtmPrismaAlzElip + UtmEstacioAlzElip) / 2

                    DGeom = DG

                    DG = DG * Rz / (Rz + UtmAlzMitja)

                    CorrecDistancia = DG - DGeom

                    GridResultados.Item(2, 5).Value = Round(CorrecDistancia, 6)

                    GridResultados.Item(3, 5).Value = Round(DG, 4)

                End If

            Else

                GridResultados.Item(2, 5).Value = ""
                GridResultados.Item(3, 5).Value = ""


            End If

            opcio5 = GridResultados.Item(0, 6).EditedFormattedValue
            ' Chord to arc: the central angle is 2·asin(D/(2Rz)) in gon and the arc is Rz times
            ' that angle. Rz is whatever value the field was last given. For 1000 m the difference
            ' is about 1 µm.
            If opcio5 = True Then

                DGeom = DG

                DistArcMerid = Math.Asin(0.5 * DG / Rz) * (200 / numPi) * 2

                DG = 2 * numPi * Rz * DistArcMerid / 400

                CorrecDistancia = DG - DGeom

                GridResultados.Item(2, 6).Value = Round(CorrecDistancia, 6)
                GridResultados.Item(3, 6).Value = Round(DG, 4)
            Else

                GridResultados.Item(2, 6).Value = ""
                GridResultados.Item(3, 6).Value = ""

            End If

            opcio6 = GridResultados.Item(0, 7).EditedFormattedValue
            ' Multiplies the distance by the mean of the two projection scale factors. The
            ' correction is stored as before minus after, so a factor of 0.9996 on 1000 m gives
            ' 999.6 m and +0.4.
            If opcio6 = True Then


                factEscalaMig = (UtmEstacioKVal + UtmPrismaKVal) / 2

                SDHKM45 = DG

                DG = DG * factEscalaMig

                CorrecDistancia = SDHKM45 - DG

                GridResultados.Item(2, 7).Value = Round(CorrecDistancia, 6)
                GridResultados.Item(3, 7).Value = Round(DG, 4)
                GridResultados.Item(6, 7).Value = Round(factEscalaMig, 8)

            Else

                GridResultados.Item(2, 7).Value = ""
                GridResultados.Item(3, 7).Value = ""
                GridResultados.Item(6, 7).Value = ""

            End If

        Catch ex As Exception
            respuestaa = ex.Message
            MsgBox(respuestaa, , "Atenció")

        End Try

    End Sub

    ''' <summary>
    ''' Stores the four combo indices in record 49 of dataconvert.cfg, opened as a random-access
    ''' file with the record length of regisconfig, and then runs the process list for the current
    ''' terminacion.
    ''' </summary>
    Private Sub calculaReduccionArchivo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles calculaReduccionArchivo.Click

        Dim ch4Aux, ch2Aux, ch1Aux, ch3Aux As Integer

        Dim registro As regisconfig
        Dim long_reg, numerofich As Integer

        long_reg = Len(registro)
        numerofich = FreeFile()
        FileOpen(numerofich, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , long_reg)
        ' The record is read before it is written, so any fields other than ci1 to ci4 go back
        ' unchanged.
        FileGet(numerofich, registro, 49)

        ch1Aux = ComboPais.SelectedIndex
        registro.ci1 = ch1Aux

        ch2Aux = ComboProyec.SelectedIndex
        registro.ci2 = ch2Aux

        ch3Aux = ComboDatum.SelectedIndex
        registro.ci3 = ch3Aux

        ch4Aux = ComboGeoide.SelectedIndex
        registro.ci4 = ch4Aux

        FilePut(numerofich, registro, 49)
        FileClose(numerofich)

        ' UCase makes the extension test case-insensitive; for any value other than DC or JXL, no
        ' process runs.
        If UCase(terminacion) = "DC" Then

            ejecutar_lista_procesos()

        End If

        If UCase(terminacion) = "JXL" Then
            ejecutar_lista_procesos_JXL()
        End If

    End Sub

End Class
