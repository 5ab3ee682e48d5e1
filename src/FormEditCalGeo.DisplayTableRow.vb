' Fills this form's ellipsoid, projection, datum and seven-parameter controls from row posi of the
' shared mattabla table, along one of four paths. When aplicaorigen is set, the row is shown
' read-only: each combo is cleared and given only the stored value, and each field turns
' LightGray. Otherwise vcadena6 picks one of three paths. The first is a blank new-entry layout.
' The second is an editable load whose translation, rotation and scale values come from vcadena22
' to vcadena888. The third is an editable load of the stored row. Each path ends at the one-time
' snapshot taken by rut_guardarDatosIniciales.
Partial Public Class FormEditCalGeo
    Inherits System.Windows.Forms.Form

#Region "RUTINAS CONVERSION DATOS"


    ''' <summary>
    ''' Returns nothing and works only through form-level state: mattabla, posi, aplicaorigen,
    ''' vcadena6, idioma, frase9, frase10 and the vcadena value variables. On the read-only path it
    ''' writes back into mattabla itself: a blank or untranslated method name in column 19 is
    ''' replaced, and coordinate columns 20 to 33 that read as zero become "0.000". The table row
    ''' therefore changes, not just the screen.
    ''' </summary>
    Private Sub rut_VisualizarDatos()
        '***********************************************************************************************************************
        '               RUTINA DE VISUALIZACION DE DATOS EN PANTALLA
        '***********************************************************************************************************************

        Dim posCampo As Integer
        ' Set only on the new-entry path when checkUTM is ticked. It goes to
        ' rut_localizarValores_UTM and then, unchanged by this method, to enseñardatos_UTM. On
        ' every other path it keeps its starting value of 0.
        Dim Centro1sp As Integer
        ' Holds a flattening, computed as (A - B) / A from the semi-axes of whichever ellipsoid
        ' was looked up last. The same variable is reused for the source and then the local
        ' ellipsoid, so each use must follow its own lookup.
        Dim eli As Double

        ' Filled by the ellipsoid lookup. Only the two editable load paths read it, to choose the
        ' comboElipL entry. The read-only and new-entry paths ignore it.
        Dim VALelipsoide As Integer

        ' Both start empty and are reused by every ellipsoid lookup. Because they are read after
        ' each call, the code relies on the call to store the semi-major axis in variableA and the
        ' semi-minor axis in variableB as text. Val turns empty text into 0.
        Dim variableA As String = ""
        Dim variableB As String = ""

        ' Read-only display path. Every combo below is cleared and holds only the one value stored
        ' in the row, so the user can see the row but cannot pick a different value.
        If aplicaorigen Then

            ' Cargamos el valor WGS84 en Fuente
            comboElipG.Items.Clear()
            ' The source ellipsoid is fixed as WGS84 on every path; only the local ellipsoid comes
            ' from the row.
            comboElipG.Items.Add("WGS84")
            comboElipG.SelectedIndex = 0


            '  Cargamos los datos del elipsoide Fuente

            rut_localizadatos_elipsoide("WGS84", variableA, variableB, VALelipsoide)
            ' Worked example: with A = 6378137 and B = 6356752.314245, (A - B) / A is about
            ' 0.0033528107. If both lookups leave A and B at 0, the division is 0/0 on Doubles,
            ' which gives NaN instead of raising an error. If A equals B, eli is 0 and the later
            ' 1/eli is infinite.
            eli = (Val(variableA) - Val(variableB)) / Val(variableA)

            ' On this path the global semi-axes are shown exactly as the lookup returned them. The
            ' local ones below, and the global ones on the other paths, go through Format with six
            ' decimals.
            textAglobal.Text = variableA
            textBglobal.Text = variableB
            ' Shows inverse flattening. Following the example above, 1 / 0.0033528107 is about
            ' 298.257224, which Format prints with exactly six decimals.
            textachataglobal.Text = Format(1 / eli, "0.000000")


            'Cargamos el valor Destino en su ComboBox
            comboElipL.DropDownStyle = ComboBoxStyle.DropDownList
            ' DropDownList style, a cleared list and a single added item together ensure the combo
            ' can show only the row's local ellipsoid from column 4.
            comboElipL.Items.Clear()
            comboElipL.Items.Add(mattabla(posi, 4))
            comboElipL.SelectedIndex = 0
            comboElipL.BackColor = Color.LightGray

            '  Cargamos los datos del elipsoide Destino

            rut_localizadatos_elipsoide(mattabla(posi, 4), variableA, variableB, VALelipsoide)
            ' The second lookup overwrites variableA, variableB and VALelipsoide, so from here on
            ' eli describes the local ellipsoid and no longer WGS84.
            eli = (Val(variableA) - Val(variableB)) / Val(variableA)

            ' Val reads only a leading number with a period as the decimal mark, so the values are
            ' normalised to six decimals here whatever extra text the lookup returned.
            textAlocal.Text = Format(Val(variableA), "0.000000")
            textBlocal.Text = Format(Val(variableB), "0.000000")
            textachatalocal.Text = Format(1 / eli, "0.000000")

            ' Cargamos los datos Proyectados

            ComboProyec.Items.Clear()
            ' Column 3 holds the projection name. Since it is the only item, ComboProyec.Text
            ' equals it exactly, and the three string tests below decide which block of projection
            ' boxes is filled.
            ComboProyec.Items.Add(mattabla(posi, 3))
            ComboProyec.SelectedIndex = 0
            ComboProyec.BackColor = Color.LightGray

            ' At most one of the three projection blocks runs, because the combo holds a single
            ' name. A name other than these three exact strings, including a blank one, leaves
            ' every projection box unchanged.
            If ComboProyec.Text = "Transversal Mercator" Then

                ' The UTM zone and hemisphere controls are hidden for a stored Transverse Mercator
                ' row on this path. Only the explicit parameters from the row are shown.
                checkUTM.Visible = False
                labelUTM.Visible = False
                labelHuso1.Visible = False
                Huso1.Visible = False
                LabelHemi1.Visible = False
                Hemi1.Visible = False

                'TransverseEx
                textZona.Text = mattabla(posi, 5)
                textZona.BackColor = Color.LightGray

                'LonGridSem
                comboLocalizacion.Items.Clear()
                ' Column 2 goes into comboLocalizacion. Columns 5 to 15 then fill the Mercator
                ' boxes one each, in column order.
                comboLocalizacion.Items.Add(mattabla(posi, 2))
                comboLocalizacion.SelectedIndex = 0
                comboLocalizacion.BackColor = Color.LightGray

                'LatCent
                textLadCentral.Text = mattabla(posi, 6)
                textLadCentral.BackColor = Color.LightGray

                'LatGrisem
                comboHemisferio.Items.Clear()
                ' Column 7 fills the hemisphere combo as stored, without checking its value.
                comboHemisferio.Items.Add(mattabla(posi, 7))
                comboHemisferio.SelectedIndex = 0
                comboHemisferio.BackColor = Color.LightGray

                'LongCent
                textLonCentral.Text = mattabla(posi, 8)
                textLonCentral.BackColor = Color.LightGray

                'LongitudGrisem
                comboLongitud.Items.Clear()
                ' Only the exact text "E" shows as E. Any other value in column 9, including a
                ' blank, lower-case e or leading spaces, shows as "W", because there is no Trim
                ' here.
                If mattabla(posi, 9) = "E" Then
                    comboLongitud.Items.Add("E")
                    comboLongitud.SelectedIndex = 0
                    comboLongitud.BackColor = Color.LightGray
                Else
                    comboLongitud.Items.Add("W")
                    comboLongitud.SelectedIndex = 0
                    comboLongitud.BackColor = Color.LightGray
                End If

                'FalseN
                textFalsoN.Text = mattabla(posi, 10)
                textFalsoN.BackColor = Color.LightGray

                'FalseE
                textFalsoE.Text = mattabla(posi, 11)
                textFalsoE.BackColor = Color.LightGray

                'Factor
                textFacEscala.Text = mattabla(posi, 12)
                textFacEscala.BackColor = Color.LightGray

                'LatPos
                comboLadPos.Items.Clear()
                ' Column 13 is copied as stored. Column 14, next, uses the same E-or-else-W rule
                ' as column 9.
                comboLadPos.Items.Add(mattabla(posi, 13))
                comboLadPos.SelectedIndex = 0
                comboLadPos.BackColor = Color.LightGray


                'LongPos
                comboLonPos.Items.Clear()
                ' As with column 9, anything other than exactly "E" in column 14 is shown as "W".
                If mattabla(posi, 14) = "E" Then
                    comboLonPos.Items.Add("E")
                    comboLonPos.SelectedIndex = 0
                    comboLonPos.BackColor = Color.LightGray
                Else
                    comboLonPos.Items.Add("W")
                    comboLonPos.SelectedIndex = 0
                    comboLonPos.BackColor = Color.LightGray
                End If

                'Aximut
                comboDirecAcimut.Items.Clear()
                ' Column 15 fills the azimuth combo as its only item, as stored.
                comboDirecAcimut.Items.Add(mattabla(posi, 15))
                comboDirecAcimut.SelectedIndex = 0
                comboDirecAcimut.BackColor = Color.LightGray

            End If

            ' Proyeccion LAMBERT PROYECTED UNO
            If ComboProyec.Text = "Lambert (1SP)" Then

                'TransverseEx
                textZona1sp.Text = mattabla(posi, 5)
                ' The 1SP block reads the same columns 2 and 5 to 15 as the Mercator block, but
                ' writes them into the separate 1sp controls. The UTM controls are left as they
                ' were.
                textZona1sp.BackColor = Color.LightGray


                'LonGridSem
                comboLocalizacion1sp.Items.Clear()
                comboLocalizacion1sp.Items.Add(mattabla(posi, 2))
                comboLocalizacion1sp.SelectedIndex = 0
                comboLocalizacion1sp.BackColor = Color.LightGray

                'LatCent
                textLadCentral1sp.Text = mattabla(posi, 6)
                textLadCentral1sp.BackColor = Color.LightGray

                'LatGrisem
                comboHemisferio1sp.Items.Clear()
                comboHemisferio1sp.Items.Add(mattabla(posi, 7))
                comboHemisferio1sp.SelectedIndex = 0
                comboHemisferio1sp.BackColor = Color.LightGray

                'LongCent
                textLonCentral1sp.Text = mattabla(posi, 8)
                textLonCentral1sp.BackColor = Color.LightGray

                'LongitudGrisem
                comboLongitud1sp.Items.Clear()
                If mattabla(posi, 9) = "E" Then
                    comboLongitud1sp.Items.Add("E")
                    comboLongitud1sp.SelectedIndex = 0
                    comboLongitud1sp.BackColor = Color.LightGray
                Else
                    comboLongitud1sp.Items.Add("W")
                    comboLongitud1sp.SelectedIndex = 0
                    comboLongitud1sp.BackColor = Color.LightGray
                End If

                'FalseN
                textFalsoN1sp.Text = mattabla(posi, 10)
                textFalsoN1sp.BackColor = Color.LightGray

                'FalseE
                textFalsoE1sp.Text = mattabla(posi, 11)
                textFalsoE1sp.BackColor = Color.LightGray

                'Factor
                textFacEscala1sp.Text = mattabla(posi, 12)
                textFacEscala1sp.BackColor = Color.LightGray

                'LatPos
                comboLadPos1sp.Items.Clear()
                comboLadPos1sp.Items.Add(mattabla(posi, 13))
                comboLadPos1sp.SelectedIndex = 0
                comboLadPos1sp.BackColor = Color.LightGray

                'LongPos
                comboLonPos1sp.Items.Clear()
                If mattabla(posi, 14) = "E" Then
                    comboLonPos1sp.Items.Add("E")
                    comboLonPos1sp.SelectedIndex = 0
                    comboLonPos1sp.BackColor = Color.LightGray
                Else
                    comboLonPos1sp.Items.Add("W")
                    comboLonPos1sp.SelectedIndex = 0
                    comboLonPos1sp.BackColor = Color.LightGray
                End If

                'Aximut
                comboDirecAcimut1sp.Items.Clear()
                comboDirecAcimut1sp.Items.Add(mattabla(posi, 15))
                comboDirecAcimut1sp.SelectedIndex = 0
                comboDirecAcimut1sp.BackColor = Color.LightGray

            End If

            ' LAMBERT PROYECTED DOS

            If ComboProyec.Text = "Lambert (2SP)" Then

                'TransverseEx
                textZona2sp.Text = mattabla(posi, 5)
                ' The 2SP block fills the same boxes as 1SP except the scale factor from column
                ' 12. It also shows columns 16 and 17 in the two parallel boxes further down.
                textZona2sp.BackColor = Color.LightGray


                'LonGridSem
                comboLocalizacion2sp.Items.Clear()
                comboLocalizacion2sp.Items.Add(mattabla(posi, 2))
                comboLocalizacion2sp.SelectedIndex = 0
                comboLocalizacion2sp.BackColor = Color.LightGray

                'LatCent
                textLadCentral2sp.Text = mattabla(posi, 6)
                textLadCentral2sp.BackColor = Color.LightGray

                'LatGrisem
                comboHemisferio2sp.Items.Clear()
                comboHemisferio2sp.Items.Add(mattabla(posi, 7))
                comboHemisferio2sp.SelectedIndex = 0
                comboHemisferio2sp.BackColor = Color.LightGray

                'LongCent
                textLonCentral2sp.Text = mattabla(posi, 8)
                textLonCentral2sp.BackColor = Color.LightGray

                'LongitudGrisem
                comboLongitud2sp.Items.Clear()
                If mattabla(posi, 9) = "E" Then
                    comboLongitud2sp.Items.Add("E")
                    comboLongitud2sp.SelectedIndex = 0
                    comboLongitud2sp.BackColor = Color.LightGray
                Else
                    comboLongitud2sp.Items.Add("W")
                    comboLongitud2sp.SelectedIndex = 0
                    comboLongitud2sp.BackColor = Color.LightGray
                End If

                'FalseN
                textFalsoN2sp.Text = mattabla(posi, 10)
                textFalsoN2sp.BackColor = Color.LightGray

                'FalseE
                textFalsoE2sp.Text = mattabla(posi, 11)
                textFalsoE2sp.BackColor = Color.LightGray

                'LatPos
                comboLadPos2sp.Items.Clear()
                comboLadPos2sp.Items.Add(mattabla(posi, 13))
                comboLadPos2sp.SelectedIndex = 0
                comboLadPos2sp.BackColor = Color.LightGray

                'LongPos
                comboLonPos2sp.Items.Clear()
                If mattabla(posi, 14) = "E" Then
                    comboLonPos2sp.Items.Add("E")
                    comboLonPos2sp.SelectedIndex = 0
                    comboLonPos2sp.BackColor = Color.LightGray
                Else
                    comboLonPos2sp.Items.Add("W")
                    comboLonPos2sp.SelectedIndex = 0
                    comboLonPos2sp.BackColor = Color.LightGray
                End If

                'Aximut
                comboDirecAcimut2sp.Items.Clear()
                comboDirecAcimut2sp.Items.Add(mattabla(posi, 15))
                comboDirecAcimut2sp.SelectedIndex = 0
                comboDirecAcimut2sp.BackColor = Color.LightGray

                'Paralelo1
                textParalelo12sp.Text = mattabla(posi, 16)
                ' Columns 16 and 17 are read only for Lambert (2SP), both here and on the editable
                ' paths.
                textParalelo12sp.BackColor = Color.LightGray

                'Paralelo2
                textParalelo22sp.Text = mattabla(posi, 17)
                textParalelo22sp.BackColor = Color.LightGray

            End If

            'DatumH
            textDatum.Text = mattabla(posi, 18)
            ' Column 18 is shown as the datum on all three projection outcomes, including a
            ' projection name that matched none of the blocks.
            textDatum.BackColor = Color.LightGray

            'Método
            If Trim(mattabla(posi, 19)) = "" Then mattabla(posi, 19) = frase9
            ' When idioma is anything other than "español", the two Spanish method names stored in
            ' the table are swapped for frase9 and frase10. "Molodensky" is kept as it is in every
            ' language.
            If idioma <> "español" Then
                If Trim(mattabla(posi, 19)) = "Sin transformación" Then mattabla(posi, 19) = frase9
                If Trim(mattabla(posi, 19)) = "Siete parámetros" Then mattabla(posi, 19) = frase10
            End If
            comboMetodo.Items.Clear()
            ' The combo shows the possibly translated name as its only item, so the text test
            ' below matches the same string the user sees.
            comboMetodo.Items.Add(mattabla(posi, 19))
            comboMetodo.SelectedIndex = 0
            comboMetodo.BackColor = Color.LightGray

            ' This test covers the untranslated and translated "no transformation" names and
            ' Molodensky. Any other method text, such as "Siete parámetros" or frase10, goes to
            ' the Else branch and shows the rotation and scale rows.
            If Trim(mattabla(posi, 19)) = "" Or
                mattabla(posi, 19) = "Sin transformación" Or
                mattabla(posi, 19) = frase9 Or
                mattabla(posi, 19) = "Molodensky" Then

                labelRotXde.Visible = False
                textRotXde.Visible = False
                labelRotxdesign.Visible = False
                labelRotYde.Visible = False
                textRotYde.Visible = False
                labelRotydesign.Visible = False
                labelRotZde.Visible = False
                textRotZde.Visible = False
                labelRotZdesign.Visible = False
                labelSde.Visible = False
                textSde.Visible = False
                labelSdesign.Visible = False
                ' With the three rotations and the scale hidden, the destination group shrinks to
                ' 142 so it holds only the visible translation rows. The origin group below gets
                ' the same height.
                grupoDE.Height = 142

                labelRotXa.Visible = False
                textRotXa.Visible = False
                labelRotxasign.Visible = False
                labelRotYa.Visible = False
                textRotYa.Visible = False
                labelRotyasign.Visible = False
                labelRotZa.Visible = False
                textRotZa.Visible = False
                labelRotzasign.Visible = False
                labelSa.Visible = False
                textSa.Visible = False
                labelSasign.Visible = False
                grupoA.Height = 142
            Else
                ' Seven-parameter layout: every rotation and scale label, box and sign label in
                ' both groups is made visible again.
                labelRotXde.Visible = True
                textRotXde.Visible = True
                labelRotxdesign.Visible = True
                labelRotYde.Visible = True
                textRotYde.Visible = True
                labelRotydesign.Visible = True
                labelRotZde.Visible = True
                textRotZde.Visible = True
                labelRotZdesign.Visible = True
                labelSde.Visible = True
                textSde.Visible = True
                labelSdesign.Visible = True
                ' 283 is the height used when the destination group shows all seven values. Each
                ' branch sets both groups to the same height.
                grupoDE.Height = 283
                labelRotXa.Visible = True
                textRotXa.Visible = True
                labelRotxasign.Visible = True
                labelRotYa.Visible = True
                textRotYa.Visible = True
                labelRotyasign.Visible = True
                labelRotZa.Visible = True
                textRotZa.Visible = True
                labelRotzasign.Visible = True
                labelSa.Visible = True
                textSa.Visible = True
                labelSasign.Visible = True
                grupoA.Height = 283
            End If

            ' rellenamos double 0 de cadena 20 a 33 ( coordenadas ) cuando tiene un texto vacio

            For posCampo = 20 To 33
                ' Any text that Val reads as zero becomes "0.000" in the table itself before it is
                ' displayed. This includes empty text, "0", "-0.0" and text that does not start
                ' with a number.
                If Val(mattabla(posi, posCampo)) = 0.0 Then mattabla(posi, posCampo) = "0.000"
            Next

            'Xde
            textXde.Text = mattabla(posi, 20)
            ' Each box is filled from the table first, and the text then goes through rutpunto and
            ' rut_decimales. The three translations pass 6 as the second argument to
            ' rut_decimales.
            rutpunto(textXde.Text)
            rut_decimales(3, 6, textXde.Text)
            textXde.BackColor = Color.LightGray

            'Yde
            textYde.Text = mattabla(posi, 21)
            rutpunto(textYde.Text)
            rut_decimales(3, 6, textYde.Text)
            textYde.BackColor = Color.LightGray
            'Zde
            textZde.Text = mattabla(posi, 22)
            rutpunto(textZde.Text)
            rut_decimales(3, 6, textZde.Text)
            textZde.BackColor = Color.LightGray
            'RotXde
            textRotXde.Text = mattabla(posi, 23)
            rutpunto(textRotXde.Text)
            ' Rotations and scales pass 8 as the second argument to rut_decimales instead of 6.
            ' Columns 23 to 26 follow the same fill, process and grey order as the translations.
            rut_decimales(3, 8, textRotXde.Text)
            textRotXde.BackColor = Color.LightGray
            'RotYde
            textRotYde.Text = mattabla(posi, 24)
            rutpunto(textRotYde.Text)
            rut_decimales(3, 8, textRotYde.Text)
            textRotYde.BackColor = Color.LightGray
            'RotZde
            textRotZde.Text = mattabla(posi, 25)
            rutpunto(textRotZde.Text)
            rut_decimales(3, 8, textRotZde.Text)
            textRotZde.BackColor = Color.LightGray
            'Sde
            textSde.Text = mattabla(posi, 26)
            rutpunto(textSde.Text)
            rut_decimales(3, 8, textSde.Text)
            textSde.BackColor = Color.LightGray
            'Xa
            textXa.Text = mattabla(posi, 27)
            ' Columns 27 to 33 fill the origin group in the same order and with the same 6 or 8
            ' argument split as columns 20 to 26.
            rutpunto(textXa.Text)
            rut_decimales(3, 6, textXa.Text)
            textXa.BackColor = Color.LightGray
            'Ya
            textYa.Text = mattabla(posi, 28)
            rutpunto(textYa.Text)
            rut_decimales(3, 6, textYa.Text)
            textYa.BackColor = Color.LightGray
            'Za
            textZa.Text = mattabla(posi, 29)
            rutpunto(textZa.Text)
            rut_decimales(3, 6, textZa.Text)
            textZa.BackColor = Color.LightGray
            'RotXa
            textRotXa.Text = mattabla(posi, 30)
            rutpunto(textRotXa.Text)
            rut_decimales(3, 8, textRotXa.Text)
            textRotXa.BackColor = Color.LightGray
            'RotYa
            textRotYa.Text = mattabla(posi, 31)
            rutpunto(textRotYa.Text)
            rut_decimales(3, 8, textRotYa.Text)
            textRotYa.BackColor = Color.LightGray
            'RotZa
            textRotZa.Text = mattabla(posi, 32)
            rutpunto(textRotZa.Text)
            rut_decimales(3, 8, textRotZa.Text)
            textRotZa.BackColor = Color.LightGray
            'Sa
            textSa.Text = mattabla(posi, 33)
            rutpunto(textSa.Text)
            rut_decimales(3, 8, textSa.Text)
            textSa.BackColor = Color.LightGray

        Else

            ' New-entry path: it starts from rut_inicializarCombos and clears most fields, leaving
            ' them white for typing. Nothing is read from mattabla here.
            If vcadena6 = "creandopais" Then

                ' Must run before any SelectedIndex assignment below, because those indexes need
                ' entries in the combo lists. Setting an index past the end of a ComboBox list
                ' throws ArgumentOutOfRangeException.
                rut_inicializarCombos()

                ' Cargamos el valor WGS84 en Fuente
                comboElipG.Items.Clear()
                comboElipG.Items.Add("WGS84")
                comboElipG.SelectedIndex = 0

                '  Cargamos los datos del elipsoide Fuente
                rut_localizadatos_elipsoide("WGS84", variableA, variableB, VALelipsoide)
                eli = (Val(variableA) - Val(variableB)) / Val(variableA)

                ' On this path the global semi-axes are formatted with six decimals, like the
                ' local ones.
                textAglobal.Text = Format(Val(variableA), "0.000000")
                textBglobal.Text = Format(Val(variableB), "0.000000")
                textachataglobal.Text = Format(1 / eli, "0.000000")

                'Cargamos el valor Destino en su ComboBox
                comboElipL.DropDownStyle = ComboBoxStyle.DropDownList
                ' comboElipL is not cleared here. It keeps whatever list and selection
                ' rut_inicializarCombos left, and that selection decides the branch below.
                comboElipL.BackColor = Color.White
                ' With no local ellipsoid selected, the three local boxes are emptied instead of
                ' computed, so no division by zero can occur on this path.
                If Trim(comboElipL.Text) = "" Then
                    textAlocal.Text = ""
                    textBlocal.Text = ""
                    textachatalocal.Text = ""
                Else
                    ' si cambia algo en el primer elemento cargado busca su codigo y años pone el elipsoide 
                    ' que corresponde con cada código elegido en la comboElipL - buscar_elipsoide
                    buscarEnseñar_datosElipsoide()
                End If

                ' Local semi-axes and flattening stay grey in both cases, since they come from the
                ' chosen ellipsoid and are not typed.
                textAlocal.BackColor = Color.LightGray
                textBlocal.BackColor = Color.LightGray
                textachatalocal.BackColor = Color.LightGray
                ' checkUTM is only read here, not set. When it is unticked, the six Mercator boxes
                ' are emptied and opened for typing, and the zone and hemisphere selectors are
                ' visible but disabled.
                If checkUTM.Checked = False Then
                    '----------------------------------------------------------------------------------------
                    ' Cargamos los datos Proyectados

                    ' en 8 criterios
                    'TransverseEx
                    checkUTM.Visible = True
                    labelUTM.Visible = True
                    labelHuso1.Visible = True
                    Huso1.Visible = True
                    LabelHemi1.Visible = True
                    Hemi1.Visible = True
                    ' Disabled and grey so the zone and hemisphere cannot be picked while the
                    ' Mercator values are entered by hand.
                    Huso1.Enabled = False
                    Huso1.BackColor = Color.LightGray
                    Hemi1.Enabled = False
                    Hemi1.BackColor = Color.LightGray
                    ' ReadOnly is set False explicitly because an earlier call of this method may
                    ' have left it True on the UTM branch.
                    textZona.ReadOnly = False
                    textZona.Text = ""
                    textZona.BackColor = Color.White

                    'LatCent
                    textLadCentral.ReadOnly = False
                    textLadCentral.Text = ""
                    textLadCentral.BackColor = Color.White

                    'LongCent
                    textLonCentral.ReadOnly = False
                    textLonCentral.Text = ""
                    textLonCentral.BackColor = Color.White

                    'FalseN
                    textFalsoN.ReadOnly = False
                    textFalsoN.Text = ""
                    textFalsoN.BackColor = Color.White

                    'FalseE
                    textFalsoE.ReadOnly = False
                    textFalsoE.Text = ""
                    textFalsoE.BackColor = Color.White

                    'Factor
                    textFacEscala.ReadOnly = False
                    textFacEscala.Text = ""
                    textFacEscala.BackColor = Color.White

                Else

                    ' UTM branch: the six Mercator boxes become read-only and grey, and the zone
                    ' and hemisphere selectors are enabled, so those values are derived from the
                    ' selectors instead of typed.
                    checkUTM.Visible = True
                    labelUTM.Visible = True
                    labelHuso1.Visible = True
                    Huso1.Visible = True
                    LabelHemi1.Visible = True
                    Hemi1.Visible = True
                    Huso1.Enabled = True
                    Huso1.BackColor = Color.White
                    Hemi1.Enabled = True
                    Hemi1.BackColor = Color.White
                    ' The boxes are emptied first and filled afterwards by enseñardatos_UTM, so a
                    ' zone that yields nothing leaves them blank.
                    textZona.ReadOnly = True
                    textZona.Text = ""
                    textZona.BackColor = Color.LightGray
                    'LatCent
                    textLadCentral.ReadOnly = True
                    textLadCentral.Text = ""
                    textLadCentral.BackColor = Color.LightGray
                    'LongCent
                    textLonCentral.ReadOnly = True
                    textLonCentral.Text = ""
                    textLonCentral.BackColor = Color.LightGray
                    'FalseN
                    textFalsoN.ReadOnly = True
                    textFalsoN.Text = ""
                    textFalsoN.BackColor = Color.LightGray
                    'FalseE
                    textFalsoE.ReadOnly = True
                    textFalsoE.Text = ""
                    textFalsoE.BackColor = Color.LightGray
                    'Factor
                    textFacEscala.ReadOnly = True
                    textFacEscala.Text = ""
                    textFacEscala.BackColor = Color.LightGray

                    ' introducir valores por defecto y obtener sus datos  por teclado
                    Dim TUTM, HUTM As String

                    ' The selectors are read after they are enabled. Their current text, trimmed,
                    ' is whatever rut_inicializarCombos or an earlier selection left in them.
                    TUTM = Trim(Huso1.Text)
                    HUTM = Trim(Hemi1.Text)
                    ' Centro1sp is passed in at 0 and read again on the next line, so the code
                    ' relies on this call to set it from the zone and hemisphere text.
                    rut_localizarValores_UTM(TUTM, HUTM, Centro1sp)

                    ' Receives the value produced by the call above, so these two calls must stay
                    ' in this order.
                    enseñardatos_UTM(Centro1sp)
                End If


                '-----------------------------------------------------------------------------------------------------------
                ' Proyeccion LAMBERT PROYECTED UNO

                textZona1sp.Text = ""
                ' The 1SP and 2SP boxes are emptied and turned white no matter how checkUTM is
                ' set, so switching projection later shows no leftover values.
                textZona1sp.BackColor = Color.White

                'LatCent
                textLadCentral1sp.Text = ""
                textLadCentral1sp.BackColor = Color.White

                'LongCent
                textLonCentral1sp.Text = ""
                textLonCentral1sp.BackColor = Color.White

                'FalseN
                textFalsoN1sp.Text = ""
                textFalsoN1sp.BackColor = Color.White

                'FalseE
                textFalsoE1sp.Text = ""
                textFalsoE1sp.BackColor = Color.White

                'Factor
                textFacEscala1sp.Text = ""
                textFacEscala1sp.BackColor = Color.White

                '-----------------------------------------------------------------------------------------------------------
                ' LAMBERT PROYECTED DOS
                textZona2sp.Text = ""
                ' Same reset for the 2SP boxes, including both parallels, which only this
                ' projection uses.
                textZona2sp.BackColor = Color.White

                'LatCent
                textLadCentral2sp.Text = ""
                textLadCentral2sp.BackColor = Color.White

                'LongCent
                textLonCentral2sp.Text = ""
                textLonCentral2sp.BackColor = Color.White

                'FalseN
                textFalsoN2sp.Text = ""
                textFalsoN2sp.BackColor = Color.White

                'FalseE
                textFalsoE2sp.Text = ""
                textFalsoE2sp.BackColor = Color.White

                'Paralelo1
                textParalelo12sp.Text = ""
                textParalelo12sp.BackColor = Color.White

                'Paralelo2
                textParalelo22sp.Text = ""
                ' Right after the parallels, ComboProyec is put on its first entry. When that
                ' changes the index, WinForms raises SelectedIndexChanged, so any attached handler
                ' runs before the datum and method are reset.
                textParalelo22sp.BackColor = Color.White

                '---------------------------------------------------------------------------------
                ComboProyec.SelectedIndex = 0

                'DatumH
                textDatum.Text = ""
                ' Next, comboMetodo is put on its first entry. The existing note says that without
                ' a datum only the ellipsoids stay active.
                textDatum.BackColor = Color.White

                'Método
                ' si no hay datum solo se dejan activados los elipsoides
                comboMetodo.SelectedIndex = 0


                '-----------------------------------------------------------------------------------------------------------
                'PARAMETROS DESTINO

                'Xde
                textXde.ReadOnly = True
                ' Translations start read-only at "0.000", a value that Val reads as zero, so the
                ' form opens as a no-transformation entry.
                textXde.Text = "0.000"

                textXde.BackColor = Color.LightGray

                'Yde
                textYde.ReadOnly = True
                textYde.Text = "0.000"

                textYde.BackColor = Color.LightGray
                'Zde
                textZde.ReadOnly = True
                textZde.Text = "0.000"

                textZde.BackColor = Color.LightGray
                'RotXde

                textRotXde.Text = ""
                ' Rotations and scales are emptied and turned white, but their ReadOnly state is
                ' not changed here, so it stays as earlier code set it.
                textRotXde.BackColor = Color.White
                'RotYde

                textRotYde.Text = ""
                textRotYde.BackColor = Color.White
                'RotZde

                textRotZde.Text = ""
                textRotZde.BackColor = Color.White
                'Sde

                textSde.Text = ""
                textSde.BackColor = Color.White

                '-----------------------------------------------------------------------------------------------------------
                'PARAMETROS ORIGEN
                'Xa
                textXa.ReadOnly = True
                ' The origin group mirrors the destination group: read-only zero translations, and
                ' emptied rotations and scale.
                textXa.Text = "0.000"
                textXa.BackColor = Color.LightGray
                'Ya
                textYa.ReadOnly = True
                textYa.Text = "0.000"
                textYa.BackColor = Color.LightGray
                'Za
                textZa.ReadOnly = True
                textZa.Text = "0.000"
                textZa.BackColor = Color.LightGray
                'RotXa

                textRotXa.Text = ""
                ' Origin rotations and scale get the same treatment as the destination ones above,
                ' with no ReadOnly change.
                textRotXa.BackColor = Color.White
                'RotYa

                textRotYa.Text = ""
                textRotYa.BackColor = Color.White
                'RotZa

                textRotZa.Text = ""
                textRotZa.BackColor = Color.White
                'Sa

                textSa.Text = ""
                textSa.BackColor = Color.White

            End If

            ' Seven-parameter load path: the ellipsoid, projection and datum come from the stored
            ' row. All fourteen transformation values come instead from vcadena22 to vcadena888,
            ' and the method is forced to the third entry.
            If vcadena6 = "CreandoPais_7Param" Then

                rut_inicializarCombos()
                ' The stored zone and datum, trimmed, are kept in form-level fields before any
                ' control is filled. Later user edits to the boxes do not change INIzona or
                ' INIdatum.
                INIzona = Trim(mattabla(posi, 5))
                INIdatum = Trim(mattabla(posi, 18))

                ' Cargamos el valor WGS84 en Fuente
                comboElipG.Items.Clear()
                comboElipG.Items.Add("WGS84")
                comboElipG.SelectedIndex = 0


                '  Cargamos los datos del elipsoide Fuente
                rut_localizadatos_elipsoide("WGS84", variableA, variableB, VALelipsoide)
                eli = (Val(variableA) - Val(variableB)) / Val(variableA)

                ' The global values are formatted and the local ellipsoid is looked up as on the
                ' read-only path, but here comboElipL keeps its full list from
                ' rut_inicializarCombos instead of being reduced to one item.
                textAglobal.Text = Format(Val(variableA), "0.000000")
                textBglobal.Text = Format(Val(variableB), "0.000000")
                textachataglobal.Text = Format(1 / eli, "0.000000")

                ' DropDownList means the local ellipsoid can only be picked from the list, never
                ' typed.
                comboElipL.DropDownStyle = ComboBoxStyle.DropDownList

                ' Asignamos la misma posicion para el elipsoide de Base de Datos que la ubicacion del elipsoide origen
                rut_localizadatos_elipsoide(mattabla(posi, 4), variableA, variableB, VALelipsoide)

                ' Worked example with totmattablaelipsoidesori = 10: position 4 selects index 3,
                ' and position 12 selects index 12. The index equal to 10 is never produced, and
                ' position 0 gives index -1, which clears the selection.
                If VALelipsoide <= totmattablaelipsoidesori Then
                    comboElipL.SelectedIndex = VALelipsoide - 1
                    comboElipL.BackColor = Color.White
                End If
                ' Kept as a separate If rather than an Else, but the two conditions do not
                ' overlap, so exactly one assignment runs.
                If VALelipsoide > totmattablaelipsoidesori Then
                    comboElipL.SelectedIndex = VALelipsoide
                    comboElipL.BackColor = Color.White
                End If

                ' Recomputed from the local lookup above, so the local inverse flattening does not
                ' reuse the WGS84 value.
                eli = (Val(variableA) - Val(variableB)) / Val(variableA)
                textAlocal.Text = Format(Val(variableA), "0.000000")
                textBlocal.Text = Format(Val(variableB), "0.000000")
                textachatalocal.Text = Format(1 / eli, "0.000000")
                textAlocal.BackColor = Color.LightGray
                textBlocal.BackColor = Color.LightGray
                textachatalocal.BackColor = Color.LightGray


                ' si hay proyeccion guardada ver si es proyectado o cargar parametro geocentrico 
                If Trim(mattabla(posi, 3)) <> "" Then

                    ' When a projection is stored, the zone and hemisphere selectors start
                    ' disabled. Only the UTM branch below turns them back on.
                    Huso1.Enabled = False
                    Huso1.BackColor = Color.LightGray
                    Hemi1.Enabled = False
                    Hemi1.BackColor = Color.LightGray


                    ' The projection name maps to list positions 0, 1 and 2, which assumes
                    ' rut_inicializarCombos listed the three projections in that order. A name
                    ' matching none of them leaves the earlier index, and any index change raises
                    ' SelectedIndexChanged.
                    If Trim(mattabla(posi, 3)) = "Transversal Mercator" Then ComboProyec.SelectedIndex = 0
                    If Trim(mattabla(posi, 3)) = "Lambert (1SP)" Then ComboProyec.SelectedIndex = 1
                    If Trim(mattabla(posi, 3)) = "Lambert (2SP)" Then ComboProyec.SelectedIndex = 2

                    ' Cargamos los datos Proyectados
                    If ComboProyec.Text = "Transversal Mercator" Then
                        'colocamos los datos de proyeccion en campos controles tras el cambio de proyeccion
                        'TransverseEx
                        If checkUTM.Checked = False Then
                            ' Manual Mercator branch: each box is filled from its column and
                            ' unlocked, and each two-way combo is set by a letter test.
                            checkUTM.Visible = True
                            labelUTM.Visible = True
                            labelHuso1.Visible = True
                            Huso1.Visible = True
                            LabelHemi1.Visible = True
                            Hemi1.Visible = True
                            textZona.ReadOnly = False
                            textZona.Text = Trim(mattabla(posi, 5))
                            textZona.BackColor = Color.White
                            'LonGridSem
                            If Trim(mattabla(posi, 2)) = "N" Then
                                ' Exactly "N" after Trim selects the first entry. Any other value,
                                ' including blank, selects the second, so the list needs at least
                                ' two entries.
                                comboLocalizacion.SelectedIndex = 0
                                comboLocalizacion.BackColor = Color.White
                            Else
                                comboLocalizacion.SelectedIndex = 1
                                comboLocalizacion.BackColor = Color.White
                            End If
                            'LatCent
                            textLadCentral.ReadOnly = False
                            textLadCentral.Text = mattabla(posi, 6)
                            textLadCentral.BackColor = Color.White
                            'LatGrisem
                            If Trim(mattabla(posi, 7)) = "N" Then
                                comboHemisferio.SelectedIndex = 0
                                comboHemisferio.BackColor = Color.White
                            Else
                                comboHemisferio.SelectedIndex = 1
                                comboHemisferio.BackColor = Color.White
                            End If
                            'LongCent
                            textLonCentral.ReadOnly = False
                            textLonCentral.Text = mattabla(posi, 8)
                            textLonCentral.BackColor = Color.White
                            'LongitudGrisem
                            If Trim(mattabla(posi, 9)) = "E" Then
                                ' For the east/west combos, "E" selects index 0 and anything else
                                ' selects index 1, the opposite letter from the N tests above.
                                comboLongitud.SelectedIndex = 0
                                comboLongitud.BackColor = Color.White
                            Else
                                comboLongitud.SelectedIndex = 1
                                comboLongitud.BackColor = Color.White
                            End If
                            'FalseN
                            textFalsoN.ReadOnly = False
                            textFalsoN.Text = mattabla(posi, 10)
                            textFalsoN.BackColor = Color.White
                            'FalseE
                            textFalsoE.ReadOnly = False
                            textFalsoE.Text = mattabla(posi, 11)
                            textFalsoE.BackColor = Color.White
                            'Factor
                            textFacEscala.ReadOnly = False
                            textFacEscala.Text = mattabla(posi, 12)
                            textFacEscala.BackColor = Color.White
                            'LatPos
                            If Trim(mattabla(posi, 13)) = "N" Then
                                comboLadPos.SelectedIndex = 0
                                comboLadPos.BackColor = Color.White
                            Else
                                comboLadPos.SelectedIndex = 1
                                comboLadPos.BackColor = Color.White
                            End If
                            'LongPos
                            If Trim(mattabla(posi, 14)) = "E" Then
                                comboLonPos.SelectedIndex = 0
                                comboLonPos.BackColor = Color.White
                            Else
                                comboLonPos.SelectedIndex = 1
                                comboLonPos.BackColor = Color.White
                            End If
                            'Aximut
                            If Trim(mattabla(posi, 15)) = "N" Then
                                comboDirecAcimut.SelectedIndex = 0
                                comboDirecAcimut.BackColor = Color.White
                            Else
                                comboDirecAcimut.SelectedIndex = 1
                                comboDirecAcimut.BackColor = Color.White
                            End If
                        Else
                            ' UTM branch: the six Mercator boxes are locked and grey, and only the
                            ' zone and hemisphere selectors are enabled. The box values are not
                            ' refilled from the table here.
                            checkUTM.Visible = True
                            labelUTM.Visible = True
                            labelHuso1.Visible = True
                            Huso1.Visible = True
                            LabelHemi1.Visible = True
                            Hemi1.Visible = True
                            textZona.ReadOnly = True
                            textZona.BackColor = Color.LightGray
                            textLadCentral.ReadOnly = True
                            textLadCentral.BackColor = Color.LightGray
                            textLonCentral.ReadOnly = True
                            textLonCentral.BackColor = Color.LightGray
                            textFalsoN.ReadOnly = True
                            textFalsoN.BackColor = Color.LightGray
                            textFalsoE.ReadOnly = True
                            textFalsoE.BackColor = Color.LightGray
                            textFacEscala.ReadOnly = True
                            textFacEscala.BackColor = Color.LightGray
                            Huso1.Enabled = True
                            Huso1.BackColor = Color.White
                            Hemi1.Enabled = True
                            Hemi1.BackColor = Color.White
                            ' Column 38 holds a 1-based zone position. For example, "30" selects
                            ' index 29, and a blank gives Val 0 and index -1, which clears the
                            ' selection. A value past the list end throws.
                            Huso1.SelectedIndex = Val(mattabla(posi, 38)) - 1
                            If Trim(mattabla(posi, 2)) = "N" Then
                                ' The hemisphere selector is driven by column 2, with the same
                                ' N-or-else rule: "N" gives index 0 and anything else gives 1.
                                Hemi1.SelectedIndex = 0
                            Else Hemi1.SelectedIndex = 1
                            End If
                        End If
                    End If

                    ' Proyeccion LAMBERT PROYECTED UNO
                    If ComboProyec.Text = "Lambert (1SP)" Then

                        ' The editable 1SP block uses the same columns and letter rules as the
                        ' manual Mercator branch, but it has no UTM alternative and does not touch
                        ' ReadOnly.
                        textZona1sp.Text = Trim(mattabla(posi, 5))
                        textZona1sp.BackColor = Color.White

                        'LonGridSem
                        If Trim(mattabla(posi, 2)) = "N" Then
                            comboLocalizacion1sp.SelectedIndex = 0
                            comboLocalizacion1sp.BackColor = Color.White
                        Else
                            comboLocalizacion1sp.SelectedIndex = 1
                            comboLocalizacion1sp.BackColor = Color.White
                        End If

                        'LatCent
                        textLadCentral1sp.Text = mattabla(posi, 6)
                        textLadCentral1sp.BackColor = Color.White

                        'LatGrisem
                        If Trim(mattabla(posi, 7)) = "N" Then
                            comboHemisferio1sp.SelectedIndex = 0
                            comboHemisferio1sp.BackColor = Color.White
                        Else
                            comboHemisferio1sp.SelectedIndex = 1
                            comboHemisferio1sp.BackColor = Color.White
                        End If

                        'LongCent
                        textLonCentral1sp.Text = mattabla(posi, 8)
                        textLonCentral1sp.BackColor = Color.White

                        'LongitudGrisem

                        If Trim(mattabla(posi, 9)) = "E" Then
                            comboLongitud1sp.SelectedIndex = 0
                            comboLongitud1sp.BackColor = Color.White
                        Else
                            comboLongitud1sp.SelectedIndex = 1
                            comboLongitud1sp.BackColor = Color.White
                        End If

                        'FalseN
                        textFalsoN1sp.Text = mattabla(posi, 10)
                        textFalsoN1sp.BackColor = Color.White

                        'FalseE
                        textFalsoE1sp.Text = mattabla(posi, 11)
                        textFalsoE1sp.BackColor = Color.White

                        'Factor
                        textFacEscala1sp.Text = mattabla(posi, 12)
                        textFacEscala1sp.BackColor = Color.White

                        'LatPos
                        If Trim(mattabla(posi, 13)) = "N" Then
                            comboLadPos1sp.SelectedIndex = 0
                            comboLadPos1sp.BackColor = Color.White
                        Else
                            comboLadPos1sp.SelectedIndex = 1
                            comboLadPos1sp.BackColor = Color.White
                        End If

                        'LongPos
                        If Trim(mattabla(posi, 14)) = "E" Then
                            comboLonPos1sp.SelectedIndex = 0
                            comboLonPos1sp.BackColor = Color.White
                        Else
                            comboLonPos1sp.SelectedIndex = 1
                            comboLonPos1sp.BackColor = Color.White
                        End If

                        'Aximut
                        If Trim(mattabla(posi, 15)) = "N" Then
                            comboDirecAcimut1sp.SelectedIndex = 0
                            comboDirecAcimut1sp.BackColor = Color.White
                        Else
                            comboDirecAcimut1sp.SelectedIndex = 1
                            comboDirecAcimut1sp.BackColor = Color.White
                        End If

                    End If

                    ' Proyeccion LAMBERT PROYECTED DOS

                    If ComboProyec.Text = "Lambert (2SP)" Then

                        ' The editable 2SP block skips the scale factor and adds the two parallels
                        ' from columns 16 and 17. Otherwise its letter rules match the 1SP block.
                        textZona2sp.Text = Trim(mattabla(posi, 5))
                        textZona2sp.BackColor = Color.White

                        'LonGridSem

                        If Trim(mattabla(posi, 2)) = "N" Then
                            comboLocalizacion2sp.SelectedIndex = 0
                            comboLocalizacion2sp.BackColor = Color.White
                        Else
                            comboLocalizacion2sp.SelectedIndex = 1
                            comboLocalizacion2sp.BackColor = Color.White
                        End If

                        'LatCent
                        textLadCentral2sp.Text = mattabla(posi, 6)
                        textLadCentral2sp.BackColor = Color.White

                        'LatGrisem
                        If Trim(mattabla(posi, 7)) = "N" Then
                            comboHemisferio2sp.SelectedIndex = 0
                            comboHemisferio2sp.BackColor = Color.White
                        Else
                            comboHemisferio2sp.SelectedIndex = 1
                            comboHemisferio2sp.BackColor = Color.White
                        End If

                        'LongCent
                        textLonCentral2sp.Text = mattabla(posi, 8)
                        textLonCentral2sp.BackColor = Color.White

                        'LongitudGrisem

                        If Trim(mattabla(posi, 9)) = "E" Then
                            comboLongitud2sp.SelectedIndex = 0
                            comboLongitud2sp.BackColor = Color.White
                        Else
                            comboLongitud2sp.SelectedIndex = 1
                            comboLongitud2sp.BackColor = Color.White
                        End If

                        'FalseN
                        textFalsoN2sp.Text = mattabla(posi, 10)
                        textFalsoN2sp.BackColor = Color.White

                        'FalseE
                        textFalsoE2sp.Text = mattabla(posi, 11)
                        textFalsoE2sp.BackColor = Color.White

                        ' The parallels are copied as stored, without Trim, like the other numeric
                        ' text columns in these blocks.
                        textParalelo12sp.Text = mattabla(posi, 16)
                        textParalelo12sp.BackColor = Color.White

                        textParalelo22sp.Text = mattabla(posi, 17)
                        textParalelo22sp.BackColor = Color.White

                        'LatPos
                        If Trim(mattabla(posi, 13)) = "N" Then
                            comboLadPos2sp.SelectedIndex = 0
                            comboLadPos2sp.BackColor = Color.White
                        Else
                            comboLadPos2sp.SelectedIndex = 1
                            comboLadPos2sp.BackColor = Color.White
                        End If

                        'LongPos
                        If Trim(mattabla(posi, 14)) = "E" Then
                            comboLonPos2sp.SelectedIndex = 0
                            comboLonPos2sp.BackColor = Color.White
                        Else
                            comboLonPos2sp.SelectedIndex = 1
                            comboLonPos2sp.BackColor = Color.White
                        End If

                        'Aximut
                        If Trim(mattabla(posi, 15)) = "N" Then
                            comboDirecAcimut2sp.SelectedIndex = 0
                            comboDirecAcimut2sp.BackColor = Color.White
                        Else
                            comboDirecAcimut2sp.SelectedIndex = 1
                            comboDirecAcimut2sp.BackColor = Color.White
                        End If

                    End If

                End If

                'DatumH
                textDatum.Text = Trim(mattabla(posi, 18))
                ' The datum is trimmed and left editable on this path. When column 3 is blank, the
                ' projection boxes stay as rut_inicializarCombos left them.
                textDatum.BackColor = Color.White

                'Método
                comboMetodo.SelectedIndex = 2

                'Xde
                textXde.ReadOnly = False
                ' Each value variable goes through rutpunto before it is copied into its box, and
                ' rut_decimales runs on the box text afterwards. Any change rutpunto makes to the
                ' variable can only reach the box if this order is kept.
                rutpunto(vcadena22)
                textXde.Text = vcadena22
                ' Translations use 6 and rotations and scales use 8 as the second argument, the
                ' same split as on the read-only path.
                rut_decimales(3, 6, textXde.Text)
                textXde.BackColor = Color.White

                'Yde
                textYde.ReadOnly = False
                rutpunto(vcadena33)
                textYde.Text = vcadena33
                rut_decimales(3, 6, textYde.Text)
                textYde.BackColor = Color.White
                'Zde
                textZde.ReadOnly = False
                rutpunto(vcadena44)
                textZde.Text = vcadena44
                rut_decimales(3, 6, textZde.Text)
                textZde.BackColor = Color.White

                'RotXde
                textRotXde.ReadOnly = False
                rutpunto(vcadena55)
                textRotXde.Text = vcadena55
                ' Each of these boxes is unlocked and turned white, unlike the new-entry path,
                ' which leaves rotations and scales with their earlier ReadOnly state.
                rut_decimales(3, 8, textRotXde.Text)
                textRotXde.BackColor = Color.White
                'RotYde
                textRotYde.ReadOnly = False
                rutpunto(vcadena66)
                textRotYde.Text = vcadena66
                rut_decimales(3, 8, textRotYde.Text)
                textRotYde.BackColor = Color.White
                'RotZde
                textRotZde.ReadOnly = False
                rutpunto(vcadena77)
                textRotZde.Text = vcadena77
                rut_decimales(3, 8, textRotZde.Text)
                textRotZde.BackColor = Color.White
                'Sde
                textSde.ReadOnly = False
                rutpunto(vcadena88)
                textSde.Text = vcadena88
                rut_decimales(3, 8, textSde.Text)
                textSde.BackColor = Color.White
                'Xa
                textXa.ReadOnly = False
                ' The origin group draws on the triple-digit variables vcadena222 to vcadena888,
                ' paired in the same order as the destination group's vcadena22 to vcadena88.
                rutpunto(vcadena222)
                textXa.Text = vcadena222
                rut_decimales(3, 6, textXa.Text)
                textXa.BackColor = Color.White
                'Ya
                textYa.ReadOnly = False
                rutpunto(vcadena333)
                textYa.Text = vcadena333
                rut_decimales(3, 6, textYa.Text)
                textYa.BackColor = Color.White
                'Za
                textZa.ReadOnly = False
                rutpunto(vcadena444)
                textZa.Text = vcadena444
                rut_decimales(3, 6, textZa.Text)
                textZa.BackColor = Color.White
                'RotXa
                textRotXa.ReadOnly = False
                rutpunto(vcadena555)
                textRotXa.Text = vcadena555
                rut_decimales(3, 8, textRotXa.Text)
                textRotXa.BackColor = Color.White
                'RotYa
                textRotYa.ReadOnly = False
                rutpunto(vcadena666)
                textRotYa.Text = vcadena666
                rut_decimales(3, 8, textRotYa.Text)
                textRotYa.BackColor = Color.White
                'RotZa
                textRotZa.ReadOnly = False
                rutpunto(vcadena777)
                textRotZa.Text = vcadena777
                rut_decimales(3, 8, textRotZa.Text)
                textRotZa.BackColor = Color.White
                'Sa
                textSa.ReadOnly = False
                rutpunto(vcadena888)
                textSa.Text = vcadena888
                rut_decimales(3, 8, textSa.Text)
                textSa.BackColor = Color.White

            End If

            ' Default load path for any other vcadena6 value. It repeats the seven-parameter
            ' path's ellipsoid and projection steps, but it keeps the transformation boxes as they
            ' were and picks the method from column 19.
            If vcadena6 <> "creandopais" And vcadena6 <> "CreandoPais_7Param" Then

                ' Needed before the index assignments below, for the same reason as on the other
                ' editable paths.
                rut_inicializarCombos()
                INIzona = Trim(mattabla(posi, 5))
                INIdatum = Trim(mattabla(posi, 18))

                ' Cargamos el valor WGS84 en Fuente
                comboElipG.Items.Clear()
                comboElipG.Items.Add("WGS84")
                comboElipG.SelectedIndex = 0


                '  Cargamos los datos del elipsoide Fuente
                rut_localizadatos_elipsoide("WGS84", variableA, variableB, VALelipsoide)
                eli = (Val(variableA) - Val(variableB)) / Val(variableA)

                textAglobal.Text = Format(Val(variableA), "0.000000")
                textBglobal.Text = Format(Val(variableB), "0.000000")
                textachataglobal.Text = Format(1 / eli, "0.000000")

                comboElipL.DropDownStyle = ComboBoxStyle.DropDownList

                ' Asignamos la misma posicion para el elipsoide de Base de Datos que la ubicacion del elipsoide origen
                rut_localizadatos_elipsoide(mattabla(posi, 4), variableA, variableB, VALelipsoide)

                ' Same position-to-index mapping as the seven-parameter path: positions up to
                ' totmattablaelipsoidesori shift down by one, and later positions are used
                ' unchanged.
                If VALelipsoide <= totmattablaelipsoidesori Then
                    comboElipL.SelectedIndex = VALelipsoide - 1
                    comboElipL.BackColor = Color.White
                End If
                If VALelipsoide > totmattablaelipsoidesori Then
                    comboElipL.SelectedIndex = VALelipsoide
                    comboElipL.BackColor = Color.White
                End If

                eli = (Val(variableA) - Val(variableB)) / Val(variableA)
                textAlocal.Text = Format(Val(variableA), "0.000000")
                textBlocal.Text = Format(Val(variableB), "0.000000")
                textachatalocal.Text = Format(1 / eli, "0.000000")
                textAlocal.BackColor = Color.LightGray
                textBlocal.BackColor = Color.LightGray
                textachatalocal.BackColor = Color.LightGray

                ' si hay proyeccion guardada ver si es proyectado o cargar parametro geocentrico 
                If Trim(mattabla(posi, 3)) <> "" Then

                    ' The selectors are disabled before the projection is chosen, so a row stored
                    ' without UTM keeps them off even if a later handler would read them.
                    Huso1.Enabled = False
                    Huso1.BackColor = Color.LightGray
                    Hemi1.Enabled = False
                    Hemi1.BackColor = Color.LightGray


                    ' Same name-to-index mapping as the seven-parameter path. An unknown name
                    ' leaves ComboProyec where it was, so the Text tests below follow that earlier
                    ' selection instead of the row.
                    If Trim(mattabla(posi, 3)) = "Transversal Mercator" Then ComboProyec.SelectedIndex = 0
                    If Trim(mattabla(posi, 3)) = "Lambert (1SP)" Then ComboProyec.SelectedIndex = 1
                    If Trim(mattabla(posi, 3)) = "Lambert (2SP)" Then ComboProyec.SelectedIndex = 2

                    ' Cargamos los datos Proyectados
                    If ComboProyec.Text = "Transversal Mercator" Then
                        'colocamos los datos de proyeccion en campos controles tras el cambio de proyeccion
                        'TransverseEx
                        If checkUTM.Checked = False Then
                            checkUTM.Visible = True
                            labelUTM.Visible = True
                            labelHuso1.Visible = True
                            Huso1.Visible = True
                            LabelHemi1.Visible = True
                            Hemi1.Visible = True
                            textZona.ReadOnly = False
                            textZona.Text = Trim(mattabla(posi, 5))
                            textZona.BackColor = Color.White
                            'LonGridSem
                            If Trim(mattabla(posi, 2)) = "N" Then
                                comboLocalizacion.SelectedIndex = 0
                                comboLocalizacion.BackColor = Color.White
                            Else
                                comboLocalizacion.SelectedIndex = 1
                                comboLocalizacion.BackColor = Color.White
                            End If
                            'LatCent
                            textLadCentral.ReadOnly = False
                            textLadCentral.Text = mattabla(posi, 6)
                            textLadCentral.BackColor = Color.White
                            'LatGrisem
                            If Trim(mattabla(posi, 7)) = "N" Then
                                comboHemisferio.SelectedIndex = 0
                                comboHemisferio.BackColor = Color.White
                            Else
                                comboHemisferio.SelectedIndex = 1
                                comboHemisferio.BackColor = Color.White
                            End If
                            'LongCent
                            textLonCentral.ReadOnly = False
                            textLonCentral.Text = mattabla(posi, 8)
                            textLonCentral.BackColor = Color.White
                            'LongitudGrisem
                            If Trim(mattabla(posi, 9)) = "E" Then
                                comboLongitud.SelectedIndex = 0
                                comboLongitud.BackColor = Color.White
                            Else
                                comboLongitud.SelectedIndex = 1
                                comboLongitud.BackColor = Color.White
                            End If
                            'FalseN
                            textFalsoN.ReadOnly = False
                            textFalsoN.Text = mattabla(posi, 10)
                            textFalsoN.BackColor = Color.White
                            'FalseE
                            textFalsoE.ReadOnly = False
                            textFalsoE.Text = mattabla(posi, 11)
                            textFalsoE.BackColor = Color.White
                            'Factor
                            textFacEscala.ReadOnly = False
                            textFacEscala.Text = mattabla(posi, 12)
                            textFacEscala.BackColor = Color.White
                            'LatPos
                            If Trim(mattabla(posi, 13)) = "N" Then
                                comboLadPos.SelectedIndex = 0
                                comboLadPos.BackColor = Color.White
                            Else
                                comboLadPos.SelectedIndex = 1
                                comboLadPos.BackColor = Color.White
                            End If
                            'LongPos
                            If Trim(mattabla(posi, 14)) = "E" Then
                                comboLonPos.SelectedIndex = 0
                                comboLonPos.BackColor = Color.White
                            Else
                                comboLonPos.SelectedIndex = 1
                                comboLonPos.BackColor = Color.White
                            End If
                            'Aximut
                            If Trim(mattabla(posi, 15)) = "N" Then
                                comboDirecAcimut.SelectedIndex = 0
                                comboDirecAcimut.BackColor = Color.White
                            Else
                                comboDirecAcimut.SelectedIndex = 1
                                comboDirecAcimut.BackColor = Color.White
                            End If
                        Else
                            ' With checkUTM ticked, the zone comes from column 38 and the
                            ' hemisphere from column 2, while the Mercator boxes stay locked and
                            ' keep their current text.
                            checkUTM.Visible = True
                            labelUTM.Visible = True
                            labelHuso1.Visible = True
                            Huso1.Visible = True
                            LabelHemi1.Visible = True
                            Hemi1.Visible = True
                            textZona.ReadOnly = True
                            textZona.BackColor = Color.LightGray
                            textLadCentral.ReadOnly = True
                            textLadCentral.BackColor = Color.LightGray
                            textLonCentral.ReadOnly = True
                            textLonCentral.BackColor = Color.LightGray
                            textFalsoN.ReadOnly = True
                            textFalsoN.BackColor = Color.LightGray
                            textFalsoE.ReadOnly = True
                            textFalsoE.BackColor = Color.LightGray
                            textFacEscala.ReadOnly = True
                            textFacEscala.BackColor = Color.LightGray
                            Huso1.Enabled = True
                            Huso1.BackColor = Color.White
                            Hemi1.Enabled = True
                            Hemi1.BackColor = Color.White
                            ' Same 1-based conversion as above: a stored "1" selects index 0, and
                            ' a blank clears the selection.
                            Huso1.SelectedIndex = Val(mattabla(posi, 38)) - 1
                            If Trim(mattabla(posi, 2)) = "N" Then
                                Hemi1.SelectedIndex = 0
                            Else Hemi1.SelectedIndex = 1
                            End If
                        End If
                    End If

                    ' Proyeccion LAMBERT PROYECTED UNO
                    If ComboProyec.Text = "Lambert (1SP)" Then

                        'TransverseEx
                        textZona1sp.Text = Trim(mattabla(posi, 5))
                        ' The 1SP fields are filled from the same columns as on the
                        ' seven-parameter path, with the same N/E letter rules.
                        textZona1sp.BackColor = Color.White


                        'LonGridSem
                        If Trim(mattabla(posi, 2)) = "N" Then
                            comboLocalizacion1sp.SelectedIndex = 0
                            comboLocalizacion1sp.BackColor = Color.White
                        Else
                            comboLocalizacion1sp.SelectedIndex = 1
                            comboLocalizacion1sp.BackColor = Color.White
                        End If

                        'LatCent
                        textLadCentral1sp.Text = mattabla(posi, 6)
                        textLadCentral1sp.BackColor = Color.White

                        'LatGrisem
                        If Trim(mattabla(posi, 7)) = "N" Then
                            comboHemisferio1sp.SelectedIndex = 0
                            comboHemisferio1sp.BackColor = Color.White
                        Else
                            comboHemisferio1sp.SelectedIndex = 1
                            comboHemisferio1sp.BackColor = Color.White
                        End If

                        'LongCent
                        textLonCentral1sp.Text = mattabla(posi, 8)
                        textLonCentral1sp.BackColor = Color.White

                        'LongitudGrisem

                        If Trim(mattabla(posi, 9)) = "E" Then
                            comboLongitud1sp.SelectedIndex = 0
                            comboLongitud1sp.BackColor = Color.White
                        Else
                            comboLongitud1sp.SelectedIndex = 1
                            comboLongitud1sp.BackColor = Color.White
                        End If

                        'FalseN
                        textFalsoN1sp.Text = mattabla(posi, 10)
                        textFalsoN1sp.BackColor = Color.White

                        'FalseE
                        textFalsoE1sp.Text = mattabla(posi, 11)
                        textFalsoE1sp.BackColor = Color.White


                        'Factor
                        textFacEscala1sp.Text = mattabla(posi, 12)
                        textFacEscala1sp.BackColor = Color.White

                        'LatPos
                        If Trim(mattabla(posi, 13)) = "N" Then
                            comboLadPos1sp.SelectedIndex = 0
                            comboLadPos1sp.BackColor = Color.White
                        Else
                            comboLadPos1sp.SelectedIndex = 1
                            comboLadPos1sp.BackColor = Color.White
                        End If


                        'LongPos
                        If Trim(mattabla(posi, 14)) = "E" Then
                            comboLonPos1sp.SelectedIndex = 0
                            comboLonPos1sp.BackColor = Color.White
                        Else
                            comboLonPos1sp.SelectedIndex = 1
                            comboLonPos1sp.BackColor = Color.White
                        End If

                        'Aximut
                        If Trim(mattabla(posi, 15)) = "N" Then
                            comboDirecAcimut1sp.SelectedIndex = 0
                            comboDirecAcimut1sp.BackColor = Color.White
                        Else
                            comboDirecAcimut1sp.SelectedIndex = 1
                            comboDirecAcimut1sp.BackColor = Color.White
                        End If

                    End If

                    ' Proyeccion LAMBERT PROYECTED DOS

                    If ComboProyec.Text = "Lambert (2SP)" Then

                        'TransverseEx
                        textZona2sp.Text = Trim(mattabla(posi, 5))
                        ' The 2SP fields match the seven-parameter path's 2SP block, including
                        ' parallels 16 and 17 and the missing scale factor.
                        textZona2sp.BackColor = Color.White


                        'LonGridSem

                        If Trim(mattabla(posi, 2)) = "N" Then
                            comboLocalizacion2sp.SelectedIndex = 0
                            comboLocalizacion2sp.BackColor = Color.White
                        Else
                            comboLocalizacion2sp.SelectedIndex = 1
                            comboLocalizacion2sp.BackColor = Color.White
                        End If


                        'LatCent
                        textLadCentral2sp.Text = mattabla(posi, 6)
                        textLadCentral2sp.BackColor = Color.White

                        'LatGrisem
                        If Trim(mattabla(posi, 7)) = "N" Then
                            comboHemisferio2sp.SelectedIndex = 0
                            comboHemisferio2sp.BackColor = Color.White
                        Else
                            comboHemisferio2sp.SelectedIndex = 1
                            comboHemisferio2sp.BackColor = Color.White
                        End If


                        'LongCent
                        textLonCentral2sp.Text = mattabla(posi, 8)
                        textLonCentral2sp.BackColor = Color.White


                        'LongitudGrisem

                        If Trim(mattabla(posi, 9)) = "E" Then
                            comboLongitud2sp.SelectedIndex = 0
                            comboLongitud2sp.BackColor = Color.White
                        Else
                            comboLongitud2sp.SelectedIndex = 1
                            comboLongitud2sp.BackColor = Color.White
                        End If


                        'FalseN
                        textFalsoN2sp.Text = mattabla(posi, 10)
                        textFalsoN2sp.BackColor = Color.White

                        'FalseE
                        textFalsoE2sp.Text = mattabla(posi, 11)
                        textFalsoE2sp.BackColor = Color.White

                        textParalelo12sp.Text = mattabla(posi, 16)
                        textParalelo12sp.BackColor = Color.White

                        textParalelo22sp.Text = mattabla(posi, 17)
                        textParalelo22sp.BackColor = Color.White

                        'LatPos
                        If Trim(mattabla(posi, 13)) = "N" Then
                            comboLadPos2sp.SelectedIndex = 0
                            comboLadPos2sp.BackColor = Color.White
                        Else
                            comboLadPos2sp.SelectedIndex = 1
                            comboLadPos2sp.BackColor = Color.White
                        End If

                        'LongPos
                        If Trim(mattabla(posi, 14)) = "E" Then
                            comboLonPos2sp.SelectedIndex = 0
                            comboLonPos2sp.BackColor = Color.White
                        Else
                            comboLonPos2sp.SelectedIndex = 1
                            comboLonPos2sp.BackColor = Color.White
                        End If
                        'Aximut
                        If Trim(mattabla(posi, 15)) = "N" Then
                            comboDirecAcimut2sp.SelectedIndex = 0
                            comboDirecAcimut2sp.BackColor = Color.White
                        Else
                            comboDirecAcimut2sp.SelectedIndex = 1
                            comboDirecAcimut2sp.BackColor = Color.White
                        End If
                    End If

                End If

                'DatumH
                textDatum.Text = Trim(mattabla(posi, 18))
                ' The datum is shown trimmed and editable, as on the seven-parameter path.
                textDatum.BackColor = Color.White

                'Método
                If Trim(mattabla(posi, 19)) = "Sin transformación" Or Trim(mattabla(posi, 19)) = frase9 Then comboMetodo.SelectedIndex = 0

                ' These three tests map the method name to combo positions 0, 1 and 2. The Spanish
                ' names and the frase9/frase10 texts both count, and a name matching none of them
                ' leaves comboMetodo unchanged.
                If Trim(mattabla(posi, 19)) = "Molodensky" Then comboMetodo.SelectedIndex = 1

                ' Unlike the read-only path, column 19 is not rewritten here. A stored Spanish
                ' name is matched directly, and the table keeps it as it is.
                If Trim(mattabla(posi, 19)) = "Siete parámetros" Or Trim(mattabla(posi, 19)) = frase10 Then comboMetodo.SelectedIndex = 2


            End If

        End If


        ' Runs after whichever path was taken, so the snapshot reflects the controls as this
        ' method left them. Later calls skip it as long as datosInicialesGuardados stays True.
        If Not datosInicialesGuardados Then
            ' The flag is set only after the save call returns, so an exception inside
            ' rut_guardarDatosIniciales leaves it False and the next call tries again.
            rut_guardarDatosIniciales()
            datosInicialesGuardados = True
        End If

    End Sub


#End Region


End Class
