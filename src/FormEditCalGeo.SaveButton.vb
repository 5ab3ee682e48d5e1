' Validates and saves a geodetic country or zone definition edited on this form into the
' random-access file Geodesica2.tab, and registers its local ellipsoid in Elipsoide2.tab when that
' ellipsoid is not one of the built-in ones. The save handler checks required fields in three
' groups. Unless aplicaorigen is set, it may then ask whether the change should become a new
' record, and it may open FormcambioZonaDatum to get a new zone and datum, which rut_ponZona
' copies back into the active projection's zone box. Both files keep the last used record number
' in record 1, so new records are appended at that counter plus one and the counter is rewritten
' afterwards. State passes through shared variables such as vcadena6, posi2 and respuesta, and
' through the vcadena and ventero values set before the dialog is shown and read back after it.
Imports System.Math
Partial Public Class FormEditCalGeo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs validate, then decide between creating and overwriting, then write the record, then
    ''' update the ellipsoid file, then reload the tables, then close the form. It returns without
    ''' closing the form when the user picks the cancelling answer or when the zone dialog hands
    ''' back both values empty.
    ''' </summary>
    Private Sub guardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles guardar.Click
        ' The cancela flags are set with 0 and 1, which convert to False and True. Each flag marks
        ' one group of missing fields, so only one message is shown per attempt.
        Dim cancela2, cancela_origen, cancela_destino, cancela1, cancela0 As Boolean
        Dim longitud, num_regs, cod_cgPais, posi3 As Integer

        Dim regis_calgeo As New regisCalGeo
        Dim regis_elipsoide As New regisElipsoide

        Dim formatofich As String
        cancela1 = 0 : cancela2 = 0 : cancela0 = 0
        Dim sin_error As Boolean = False
        ' Group one: the ellipsoid name and its two axis values A and B are required whatever
        ' projection or method is chosen.
        If Trim(comboElipL.Text) = "" Then cancela1 = 1
        If Trim(textAlocal.Text) = "" Then cancela1 = 1
        If Trim(textBlocal.Text) = "" Then cancela1 = 1

        ' Group two: only the parameters of the chosen projection are checked. A projection name
        ' other than these three leaves cancela2 False.
        If comboProyec.Text = "Transversal Mercator" Then
            If Trim(textZona.Text) = "" Then cancela2 = 1
            If Trim(textLonCentral.Text) = "" Then cancela2 = 1
            If Trim(textLadCentral.Text) = "" Then cancela2 = 1
            If Trim(textFalsoE.Text) = "" Then cancela2 = 1
            If Trim(textFalsoN.Text) = "" Then cancela2 = 1
            If Trim(textFacEscala.Text) = "" Then cancela2 = 1
        End If
        If comboProyec.Text = "Lambert (1SP)" Then
            If Trim(textZona1sp.Text) = "" Then cancela2 = 1
            If Trim(textLonCentral1sp.Text) = "" Then cancela2 = 1
            If Trim(textLadCentral1sp.Text) = "" Then cancela2 = 1
            If Trim(textFalsoE1sp.Text) = "" Then cancela2 = 1
            If Trim(textFalsoN1sp.Text) = "" Then cancela2 = 1
            If Trim(textFacEscala1sp.Text) = "" Then cancela2 = 1
        End If
        If comboProyec.Text = "Lambert (2SP)" Then
            If Trim(textZona2sp.Text) = "" Then cancela2 = 1
            If Trim(textLonCentral2sp.Text) = "" Then cancela2 = 1
            If Trim(textLadCentral2sp.Text) = "" Then cancela2 = 1
            If Trim(textFalsoE2sp.Text) = "" Then cancela2 = 1
            If Trim(textFalsoN2sp.Text) = "" Then cancela2 = 1
            If Trim(textParalelo12sp.Text) = "" Then cancela2 = 1
            If Trim(textParalelo22sp.Text) = "" Then cancela2 = 1
        End If

        ' A blank datum is filled in automatically only for method frase9. It becomes "WGS84" when
        ' the ellipsoid is WGS84 and the frase9 text otherwise. Any other method makes a blank
        ' datum an error. The box is filled even if a later check fails.
        If Trim(textDatum.Text) = "" Then
            If Trim(comboElipL.Text) = "WGS84" And Trim(comboMetodo.Text) = frase9 Then
                textDatum.Text = "WGS84"
            ElseIf Trim(comboElipL.Text) <> "WGS84" And Trim(comboMetodo.Text) = frase9 Then
                textDatum.Text = frase9
            Else
                cancela0 = 1
            End If

        End If

        ' The three translations to and from WGS84 are always required. Rotations and scale are
        ' required only for the seven-parameter method or frase10.
        If Trim(textXde.Text) = "" Then cancela0 = 1
        If Trim(textYde.Text) = "" Then cancela0 = 1
        If Trim(textZde.Text) = "" Then cancela0 = 1

        If Trim(textXa.Text) = "" Then cancela0 = 1
        If Trim(textYa.Text) = "" Then cancela0 = 1
        If Trim(textZa.Text) = "" Then cancela0 = 1

        If comboMetodo.Text = "Siete parámetros" Or comboMetodo.Text = frase10 Then
            If Trim(textRotXde.Text) = "" Then cancela0 = 1
            If Trim(textRotYde.Text) = "" Then cancela0 = 1
            If Trim(textRotZde.Text) = "" Then cancela0 = 1
            If Trim(textSde.Text) = "" Then cancela0 = 1
            If Trim(textRotXa.Text) = "" Then cancela0 = 1
            If Trim(textRotYa.Text) = "" Then cancela0 = 1
            If Trim(textRotZa.Text) = "" Then cancela0 = 1
            If Trim(textSa.Text) = "" Then cancela0 = 1
        End If

        ' The flags are tested in this order, so if both ellipsoid and projection fields are
        ' missing only frase2 is shown. In all three cases nothing is saved and the form stays
        ' open.
        If cancela1 Then
            Call mensaje(frase2, "A", frase0, respuesta)
        ElseIf cancela2 Then
            Call mensaje(frase3, "A", frase0, respuesta)
        ElseIf cancela0 Then
            Call mensaje(frase4, "A", frase0, respuesta)
        Else
            ' With aplicaorigen True nothing is written and the form simply closes.
            If aplicaorigen = False Then

                'compruebo si todos los datos de la zona son los mismos
                If vcadena6 <> "creandopais" And vcadena6 <> "CreandoPais_7Param" Then
                    Dim Zona_ As String = ""
                    ' The combo index order (0, 1, 2) mirrors the three projection names checked
                    ' above. Each index picks the zone box of that projection.
                    If comboProyec.SelectedIndex = 0 Then Zona_ = Trim(textZona.Text)
                    If comboProyec.SelectedIndex = 1 Then Zona_ = Trim(textZona1sp.Text)
                    If comboProyec.SelectedIndex = 2 Then Zona_ = Trim(textZona2sp.Text)
                    ' respuesta receives the answer. The code treats 6, 7 and 8 as the three
                    ' choices; any other value leaves vcadena6 unchanged.
                    Call mensaje(frase5, "ASC", frase0, respuesta) 'comprobar si hay alguna diferencia

                    ' When datum or zone differ from the stored INIdatum and INIzona, the answers
                    ' mean the following. 6 marks a new record. 7 clears vcadena6 so record posi2
                    ' is overwritten. 8 abandons the save.
                    If Trim(textDatum.Text) <> Trim(INIdatum) Or Zona_ <> Trim(INIzona) Then 'si hay alguna diferencia

                        If respuesta = 6 Then
                            vcadena6 = "creandopais"
                        End If

                        If respuesta = 7 Then
                            vcadena6 = ""
                        End If

                        If respuesta = 8 Then
                            Exit Sub
                        End If

                    Else

                        ' With datum and zone unchanged and answer 6, rut_compruebaDiferencias
                        ' reports through sin_error, cancela_origen and cancela_destino. Each
                        ' combination of those flags opens FormcambioZonaDatum with its own
                        ' prompt.
                        If respuesta = 6 Then

                            Call rut_compruebaDiferencias(sin_error, cancela_origen, cancela_destino)

                            ' vcadena1 is the prompt, and vcadena22 and vcadena33 carry the
                            ' current zone and datum in and the user's choice back out. ventero2
                            ' is 0 only when just the destination flag is set. ventero3 is 0 only
                            ' when just the origin flag is set.
                            If sin_error And cancela_destino = False And cancela_origen = False Then
                                vcadena1 = frase11
                                ventero2 = 1
                                vcadena22 = Zona_
                                ventero3 = 1
                                vcadena33 = textDatum.Text

                                FormcambioZonaDatum.ShowDialog()

                                ' If both returned values are empty the save ends without closing
                                ' the form. Otherwise the zone goes into the active projection's
                                ' box and the datum into textDatum.
                                If vcadena22 = "" And vcadena33 = "" Then Exit Sub
                                rut_ponZona(vcadena22)
                                textDatum.Text = vcadena33

                            ElseIf cancela_destino And cancela_origen = False Then

                                vcadena1 = frase12
                                ventero2 = 0
                                vcadena22 = Zona_
                                ventero3 = 1
                                vcadena33 = textDatum.Text

                                FormcambioZonaDatum.ShowDialog()

                                If vcadena22 = "" And vcadena33 = "" Then Exit Sub
                                rut_ponZona(vcadena22)
                                textDatum.Text = vcadena33

                            ElseIf cancela_destino = False And cancela_origen Then
                                vcadena1 = frase13
                                ventero2 = 1
                                vcadena22 = Zona_
                                ventero3 = 0
                                vcadena33 = textDatum.Text

                                FormcambioZonaDatum.ShowDialog()

                                If vcadena22 = "" And vcadena33 = "" Then Exit Sub
                                rut_ponZona(vcadena22)
                                textDatum.Text = vcadena33

                            ElseIf cancela_destino And cancela_origen Then

                                vcadena1 = frase14
                                ventero2 = 1
                                vcadena22 = Zona_
                                ventero3 = 1
                                vcadena33 = textDatum.Text

                                FormcambioZonaDatum.ShowDialog()

                                If vcadena22 = "" And vcadena33 = "" Then Exit Sub
                                rut_ponZona(vcadena22)
                                textDatum.Text = vcadena33

                            End If
                            ' Whichever branch ran, answer 6 here leads to a new record being
                            ' appended. This includes the case where sin_error is False and no
                            ' dialog opened.
                            vcadena6 = "creandopais_modifi"

                        End If
                        If respuesta = 7 Then
                            vcadena6 = ""
                        End If

                        If respuesta = 8 Then
                            Exit Sub
                        End If
                    End If


                End If


                'CREA FICHERO SI NO EXISTE
                formatofich = Dir(direccionbase + "\Geodesica2.tab")
                ' A missing file is created with one header record whose cgPais counter is "1", so
                ' the first data record goes to record 2.
                If formatofich = "" Then
                    ' Len of the record structure gives the fixed record length that Random mode
                    ' needs. It must match the length used when the file was written.
                    longitud = Len(regis_calgeo)
                    num_regs = FreeFile()
                    FileOpen(num_regs, (direccionbase + "\Geodesica2.tab"), OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud)
                    regis_calgeo.cgPais = "1"
                    FilePut(num_regs, regis_calgeo, 1)
                    FileClose(num_regs)


                End If
                longitud = Len(regis_calgeo)
                num_regs = FreeFile()
                FileOpen(num_regs, (direccionbase + "\Geodesica2.tab"), OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud)
                FileGet(num_regs, regis_calgeo, 1)
                ' The header holds the last used record number. Val converts it and tolerates the
                ' leading space that Str adds below.
                cod_cgPais = Val(regis_calgeo.cgPais)

                ' When editing, the record at posi2 is loaded first so fields not set below keep
                ' their stored values. Examples are cgParalelo1 and cgParalelo2 for Transversal
                ' Mercator, cgFacEscala for Lambert (2SP), and cgUTM and cgHUSO for both Lambert
                ' types. When creating, those fields keep whatever the header record just read
                ' contained.
                If vcadena6 <> "creandopais" And vcadena6 <> "CreandoPais_7Param" And vcadena6 <> "creandopais_modifi" Then
                    FileGet(num_regs, regis_calgeo, posi2)
                End If
                regis_calgeo.cgPais = vcadena3
                regis_calgeo.cgElipsoide = comboElipL.Text


                'ahora los datos que dependen de la proyección
                regis_calgeo.cgProyeccion = comboProyec.Text
                If comboProyec.Text = "Transversal Mercator" Then
                    ' The UTM flag follows the check box, while the huso value is taken from Huso1
                    ' in both cases.
                    If checkUTM.Checked Then
                        regis_calgeo.cgUTM = "si"
                        regis_calgeo.cgHUSO = Trim(Huso1.Text)
                    Else
                        regis_calgeo.cgUTM = "no"
                        regis_calgeo.cgHUSO = Trim(Huso1.Text)
                    End If
                    regis_calgeo.cgZona = textZona.Text
                    regis_calgeo.cgLocalizacion = comboLocalizacion.Text
                    regis_calgeo.cgLonCentral = textLonCentral.Text
                    regis_calgeo.cgLongitud = comboLongitud.Text
                    regis_calgeo.cgLatCentral = textLadCentral.Text
                    regis_calgeo.cgHemisferio = comboHemisferio.Text
                    regis_calgeo.cgFalsoEste = textFalsoE.Text
                    regis_calgeo.cgFalsoNorte = textFalsoN.Text
                    regis_calgeo.cgFacEscala = textFacEscala.Text
                    regis_calgeo.cgLonPositiva = comboLonPos.Text
                    regis_calgeo.cgLatPositiva = comboLadPos.Text
                    regis_calgeo.cgDirecAcimut = comboDirecAcimut.Text
                End If
                If comboProyec.Text = "Lambert (1SP)" Then
                    regis_calgeo.cgZona = textZona1sp.Text
                    regis_calgeo.cgLocalizacion = comboLocalizacion1sp.Text
                    regis_calgeo.cgLonCentral = textLonCentral1sp.Text
                    regis_calgeo.cgLongitud = comboLongitud1sp.Text
                    regis_calgeo.cgLatCentral = textLadCentral1sp.Text
                    regis_calgeo.cgHemisferio = comboHemisferio1sp.Text
                    regis_calgeo.cgFalsoEste = textFalsoE1sp.Text
                    regis_calgeo.cgFalsoNorte = textFalsoN1sp.Text
                    regis_calgeo.cgFacEscala = textFacEscala1sp.Text
                    regis_calgeo.cgLonPositiva = comboLonPos1sp.Text
                    regis_calgeo.cgLatPositiva = comboLadPos1sp.Text
                    regis_calgeo.cgDirecAcimut = comboDirecAcimut1sp.Text
                End If
                If comboProyec.Text = "Lambert (2SP)" Then
                    regis_calgeo.cgZona = textZona2sp.Text
                    regis_calgeo.cgLocalizacion = comboLocalizacion2sp.Text
                    regis_calgeo.cgLonCentral = textLonCentral2sp.Text
                    regis_calgeo.cgLongitud = comboLongitud2sp.Text
                    regis_calgeo.cgLatCentral = textLadCentral2sp.Text
                    regis_calgeo.cgHemisferio = comboHemisferio2sp.Text
                    regis_calgeo.cgFalsoEste = textFalsoE2sp.Text
                    regis_calgeo.cgFalsoNorte = textFalsoN2sp.Text
                    regis_calgeo.cgLonPositiva = comboLonPos2sp.Text
                    regis_calgeo.cgLatPositiva = comboLadPos2sp.Text
                    regis_calgeo.cgDirecAcimut = comboDirecAcimut2sp.Text
                    regis_calgeo.cgParalelo1 = textParalelo12sp.Text
                    regis_calgeo.cgParalelo2 = textParalelo22sp.Text
                End If

                regis_calgeo.cgDDatum = textDatum.Text
                regis_calgeo.cgMetodo = comboMetodo.Text

                ' rutpunto is run on each box before its text is copied into the record. Rotation
                ' and scale values are stored even when the method does not require them, so they
                ' may be blank.
                rutpunto(textXde.Text)
                regis_calgeo.cgXdeWGS84 = textXde.Text
                rutpunto(textYde.Text)
                regis_calgeo.cgYdeWGS84 = textYde.Text
                rutpunto(textZde.Text)
                regis_calgeo.cgZdeWGS84 = textZde.Text

                rutpunto(textRotXde.Text)
                regis_calgeo.cgRotXdeWGS84 = textRotXde.Text
                rutpunto(textRotYde.Text)
                regis_calgeo.cgRotYdeWGS84 = textRotYde.Text
                rutpunto(textRotZde.Text)
                regis_calgeo.cgRotZdeWGS84 = textRotZde.Text

                rutpunto(textSde.Text)
                regis_calgeo.cgSdeWGS84 = textSde.Text

                rutpunto(textXa.Text)
                regis_calgeo.cgXaWGS84 = textXa.Text
                rutpunto(textYa.Text)
                regis_calgeo.cgYaWGS84 = textYa.Text
                rutpunto(textZa.Text)
                regis_calgeo.cgZaWGS84 = textZa.Text

                rutpunto(textRotXa.Text)
                regis_calgeo.cgRotXaWGS84 = textRotXa.Text
                rutpunto(textRotYa.Text)
                regis_calgeo.cgRotYaWGS84 = textRotYa.Text
                rutpunto(textRotZa.Text)
                regis_calgeo.cgRotZaWGS84 = textRotZa.Text

                rutpunto(textSa.Text)
                regis_calgeo.cgSaWGS84 = textSa.Text


                ' Worked example: with header counter "3", the record is written at 4. The header
                ' is then reread, which replaces the buffer, and its counter is set to Str(4),
                ' which is " 4" with a leading space.
                If vcadena6 = "creandopais" Or vcadena6 = "CreandoPais_7Param" Or vcadena6 = "creandopais_modifi" Then 'si estoy creando un país nuevo a partir de un origen.
                    cod_cgPais = cod_cgPais + 1
                    FilePut(num_regs, regis_calgeo, cod_cgPais)
                    FileGet(num_regs, regis_calgeo, 1)
                    regis_calgeo.cgPais = Str(cod_cgPais)
                    FilePut(num_regs, regis_calgeo, 1)
                    FileClose(num_regs)

                Else
                    ' Editing overwrites record posi2 in place and leaves the header counter
                    ' unchanged.
                    FilePut(num_regs, regis_calgeo, posi2)
                End If
                FileClose(num_regs)

                'CAMBIO EN LA SECCION DE LAS ELIPSOIDES
                Dim coddes As String
                Dim nomdes As String
                coddes = "" : nomdes = ""
                posi3 = -1
                ' rut_localizadatos_elipsoide returns posi3 = -1 when the name is not found.
                ' Otherwise posi3 is the ellipsoid's position in the combined table, whose first
                ' totmattablaelipsoidesori entries are built-in and never written to the file.
                Call rut_localizadatos_elipsoide(Trim(comboElipL.Text), coddes, nomdes, posi3)
                'te situa en la posicion del fichero~
                If posi3 <> -1 And posi3 <= totmattablaelipsoidesori Then
                    GoTo saltoselipso
                End If

                If posi3 = -1 Or posi3 > totmattablaelipsoidesori Then

                    'elipsoide origen
                    formatofich = Dir(direccionbase + "\Elipsoide2.tab")
                    ' Elipsoide2.tab uses the same header scheme as Geodesica2.tab: ecgElipsoide
                    ' in record 1 holds the last used record number.
                    If formatofich = "" Then
                        longitud = Len(regis_elipsoide)
                        num_regs = FreeFile()
                        FileOpen(num_regs, (direccionbase + "\Elipsoide2.tab"), OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud)
                        regis_elipsoide.ecgElipsoide = "1"
                        FilePut(num_regs, regis_elipsoide, 1)
                        FileClose(num_regs)


                    End If
                    longitud = Len(regis_elipsoide)
                    num_regs = FreeFile()
                    FileOpen(num_regs, (direccionbase + "\Elipsoide2.tab"), OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud)
                    FileGet(num_regs, regis_elipsoide, 1)
                    ' cod_cgPais is reused here as the ellipsoid counter.
                    cod_cgPais = Val(regis_elipsoide.ecgElipsoide)
                    ' A new ellipsoid puts its name and axes over the header buffer and is
                    ' appended at counter plus one, then the counter is rewritten. Fields other
                    ' than name, A and B keep the header record's values.
                    If posi3 = -1 Then
                        regis_elipsoide.ecgElipsoide = Trim(comboElipL.Text)
                        regis_elipsoide.ecgA = Trim(textAlocal.Text)
                        regis_elipsoide.ecgB = Trim(textBlocal.Text)

                        cod_cgPais = cod_cgPais + 1
                        FilePut(num_regs, regis_elipsoide, cod_cgPais)
                        regis_elipsoide.ecgElipsoide = Str(cod_cgPais)
                        FilePut(num_regs, regis_elipsoide, 1)
                        FileClose(num_regs)
                    Else
                        If posi3 > totmattablaelipsoidesori Then
                            ' A known user ellipsoid maps from table position to file record posi3
                            ' - totmattablaelipsoidesori + 1, because record 1 is the header. For
                            ' example, with 20 built-ins, position 21 is record 2, the first
                            ' appended one.
                            FileGet(num_regs, regis_elipsoide, posi3 - totmattablaelipsoidesori + 1)
                            regis_elipsoide.ecgElipsoide = Trim(comboElipL.Text)
                            regis_elipsoide.ecgA = Trim(textAlocal.Text)
                            regis_elipsoide.ecgB = Trim(textBlocal.Text)

                            FilePut(num_regs, regis_elipsoide, posi3 - totmattablaelipsoidesori + 1)
                            FileClose(num_regs)
                        End If
                    End If

                End If

saltoselipso:

                ' Both tables are reloaded so the lists show the new or changed records before the
                ' success message frase1.
                Call cargar_tabla()
                Call cargar_tabla_elipsoides()
                Call mensaje(frase1, "A", frase0, respuesta)
            End If
            ' This is reached after a successful save, or directly when aplicaorigen is True.
            Close()
        End If

    End Sub

    ''' <summary>
    ''' Writes the zone into the zone box of the current projection. For any other projection name
    ''' nothing changes.
    ''' </summary>
    Private Sub rut_ponZona(ByVal zona As String)
        If comboProyec.Text = "Transversal Mercator" Then textZona.Text = zona
        If comboProyec.Text = "Lambert (1SP)" Then textZona1sp.Text = zona
        If comboProyec.Text = "Lambert (2SP)" Then textZona2sp.Text = zona
    End Sub

End Class
