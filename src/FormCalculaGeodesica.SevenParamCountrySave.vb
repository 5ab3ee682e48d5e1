' Gathers projection settings for the row picked in the country, projection and datum combos, and
' lets the user save a named copy of a country's rows with seven-parameter datum shift values, or
' pick a row to edit. Every lookup scans the shared mattabla grid, checking column 1 for the
' country, column 3 for the projection, and columns 5 and 18 joined by "/" against the datum combo
' text; rows after totmattablaori are searched on their own as the added entries. The add routine
' appends records to the random-access file Geodesica2.tab, whose record 1 holds the record count.
' Add and edit both pass the chosen row to FormEditCalGeo through the shared posi, posi2,
' aplicaorigen and vcadena6 values. The mouse handlers give the Calcular_7param button a hover
' look.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills matstring(3) to matstring(16) with the projection fields of the matching mattabla row,
    ''' laid out for the projection named in ComboProyec. If that text is none of the three handled
    ''' names, matstring is left as it was.
    ''' </summary>
    Private Sub rut_recopilaDatosProyeccion()
        Dim clave As String
        Dim pos As Integer
        Dim pais5 As String
        Dim proy5 As String
        Dim datos5 As String

        Dim posicion As Integer
        Dim limit As Integer

        ' Linear scan from row 1 that stops at the first row matching all three combos. If no row
        ' matches, pos keeps its default of 0, so the fields below are read from row 0.
        posicion = 1
        limit = totmattabla
        Do While posicion <= limit
            pais5 = Trim(mattabla(posicion, 1))
            proy5 = Trim(mattabla(posicion, 3))
            ' Builds the same "zone/datum" text the datum combo shows, e.g. zone "30" and datum
            ' "ED50" give "30/ED50".
            datos5 = Trim(mattabla(posicion, 5)) + "/" + Trim(mattabla(posicion, 18))

            If Trim(pais5) = Trim(ComboPais.Text) And Trim(proy5) = Trim(ComboProyec.Text) And Trim(datos5) = Trim(ComboDatum.Text) Then
                pos = posicion
                Exit Do
            End If

            posicion = posicion + 1
        Loop


        ' The Transversal Mercator and Lambert (1SP) branches fill the same columns and differ
        ' only in the projection label.
        If ComboProyec.Text = "Transversal Mercator" Then
            matstring(3) = "Transversal Mercator"                                       'PROYECCION
            matstring(4) = Trim(Huso1.Text)                                             'HUSO
            matstring(5) = mattabla(pos, 5)                                             'ZONA
            matstring(6) = mattabla(pos, 2)                                             'LOCALIZACION
            matstring(7) = mattabla(pos, 6) + "  " + mattabla(pos, 7)                   'LAT CENTRAL
            ' Column 9 holds the longitude side; "O" gives a "  W" suffix and any other value
            ' gives "  E".
            If mattabla(pos, 9) = "O" Then                                              'LON CENTRAL
                matstring(8) = mattabla(pos, 8) + "  W"
            Else
                matstring(8) = mattabla(pos, 8) + "  E"
            End If
            matstring(9) = mattabla(pos, 10)                                             'FALSO NORTE
            matstring(10) = mattabla(pos, 11)                                            'FALSO ESTE
            matstring(11) = mattabla(pos, 12)                                            'FACTOR ESCALA
            matstring(12) = mattabla(pos, 13)                                            'LONGITUD POSITIVA
            matstring(13) = mattabla(pos, 14)                                            'LATITUD POSITIVA
            matstring(14) = mattabla(pos, 15)                                            'DIR. DE ROTACION
            ' One-standard-parallel projections leave both parallel slots empty.
            matstring(15) = ""                                                           'PARALELO 1
            matstring(16) = ""                                                           'PARALELO 2
        End If

        If ComboProyec.Text = "Lambert (1SP)" Then
            matstring(3) = "Lambert (1SP)"        'PROYECCION
            matstring(4) = Trim(Huso1.Text)  'HUSO
            matstring(5) = mattabla(pos, 5)      'ZONA
            matstring(6) = mattabla(pos, 2)      'LOCALIZACION
            matstring(7) = mattabla(pos, 6) + "  " + mattabla(pos, 7)    'LAT CENTRAL
            If mattabla(pos, 9) = "O" Then  'LON CENTRAL
                matstring(8) = mattabla(pos, 8) + "  W"
            Else
                matstring(8) = mattabla(pos, 8) + "  E"
            End If
            matstring(9) = mattabla(pos, 10) 'FALSO NORTE
            matstring(10) = mattabla(pos, 11) 'FALSO ESTE
            matstring(11) = mattabla(pos, 12) 'FACTOR ESCALA
            matstring(12) = mattabla(pos, 13) 'LONGITUD POSITIVA
            matstring(13) = mattabla(pos, 14) 'LATITUD POSITIVA
            matstring(14) = mattabla(pos, 15) 'DIR. DE ROTACION
            matstring(15) = "" 'PARALELO 1
            matstring(16) = "" 'PARALELO 2
        End If

        ' Two-parallel Lambert leaves the scale factor empty and takes the standard parallels from
        ' columns 16 and 17 instead.
        If ComboProyec.Text = "Lambert (2SP)" Then
            matstring(3) = "Lambert (2SP)"       'PROYECCION
            matstring(4) = Trim(Huso1.Text)  'HUSO
            matstring(5) = mattabla(pos, 5)      'ZONA
            matstring(6) = mattabla(pos, 2)      'LOCALIZACION
            matstring(7) = mattabla(pos, 6) + "  " + mattabla(pos, 7)    'LAT CENTRAL
            If mattabla(pos, 9) = "O" Then  'LON CENTRAL
                matstring(8) = mattabla(pos, 8) + "  W"
            Else
                matstring(8) = mattabla(pos, 8) + "  E"
            End If
            matstring(9) = mattabla(pos, 10) 'FALSO NORTE
            matstring(10) = mattabla(pos, 11) 'FALSO ESTE
            matstring(11) = "" 'FACTOR ESCALA
            matstring(12) = mattabla(pos, 13) 'LONGITUD POSITIVA
            matstring(13) = mattabla(pos, 14) 'LATITUD POSITIVA
            matstring(14) = mattabla(pos, 15) 'DIR. DE ROTACION
            matstring(15) = mattabla(pos, 16) 'PARALELO 1
            matstring(16) = mattabla(pos, 17) 'PARALELO 2
        End If

    End Sub

    ''' <summary>
    ''' Asks for a new name, then appends one record to Geodesica2.tab for each table row of the
    ''' selected country and datum, storing the projection fields under that name together with the
    ''' shift values held in vcadena22..vcadena88 and vcadena222..vcadena888. Afterwards it opens
    ''' FormEditCalGeo on the matching added row.
    ''' </summary>
    Private Sub rut_añadirPais_7param()
        Dim file As Integer
        Dim Row As Integer
        Dim MyRecord As regisCalGeo ' //Crear la variable para el buffer
        Dim longitud As Integer
        Dim longitud2 As Integer
        Dim longitud3 As Integer
        Dim pos2 As Integer
        Dim pais As String
        Dim pais2 As String
        Dim pais3 As String
        Dim pais5 As String
        Dim proy5 As String
        Dim datos5 As String
        Dim datosCombo As String
        Dim pos3 As Integer
        Dim pos4 As Integer

        ' Repeats the prompt until the name is not already used by an added row; an empty answer
        ' leaves the routine before the file is opened.
        Do While 1 = 1

            vcadena1 = frase27
            vcadena2 = frase28

            ' FormSelec_1 shows the prompt texts set in vcadena1 and vcadena2 and returns the
            ' typed name in vcadena3.
            FormSelec_1.ShowDialog()
            If Not Trim(vcadena3) = "" Then
                pais = Trim(vcadena3)
            Else
                Exit Sub
            End If

            ' Only rows after totmattablaori are checked, trimmed and upper-cased, so a name
            ' matching a base-table country in a different case or with extra spaces is still
            ' rejected only among added rows.
            pos3 = totmattablaori + 1
            pos4 = totmattabla
            For pos2 = pos3 To pos4
                If Trim(UCase(mattabla(pos2, 1))) = Trim(UCase(vcadena3)) Then
                    mensaje(frase8, "A", "Atención", respuesta)
                    GoTo NEXT1
                End If
            Next pos2
            Exit Do
NEXT1:
        Loop

        ' The record length for random access is the size of the regisCalGeo structure, so every
        ' record in the file must share that layout.
        longitud = Len(MyRecord)  'obtiene la longitud del buffer...
        file = FreeFile()
        FileOpen(file, direccionbase + "\Geodesica2.tab", OpenMode.Random, OpenAccess.ReadWrite, , longitud)
        FileGet(file, MyRecord, 1) 'Leer un registro de archivo
        ' Record 1 is a header whose cgPais field holds the number of records as text; Val turns
        ' it into the next append position base.
        totmediocalgeo = Val(MyRecord.cgPais)  'leer el numero total de paises

        pais5 = Trim(ComboPais.Text)
        datosCombo = Trim(ComboDatum.Text)

        ' Rows are matched on country and cleaned zone/datum only, not on projection, so a country
        ' with that datum under two projections adds two records.
        For pos2 = 1 To totmattabla
            pais3 = Trim(mattabla(pos2, 1))
            proy5 = mattabla(pos2, 5)
            limpiar_cadena(proy5)
            datos5 = mattabla(pos2, 18)
            limpiar_cadena(datos5)

            If Trim(pais3) = Trim(pais5) And proy5 + "/" + datos5 = Trim(datosCombo) Then
                MyRecord.cgPais = Trim(pais)
                MyRecord.cgElipsoide = mattabla(pos2, 4)
                MyRecord.cgProyeccion = mattabla(pos2, 3)
                proy5 = mattabla(pos2, 5)
                limpiar_cadena(proy5)
                datos5 = mattabla(pos2, 18)
                limpiar_cadena(datos5)

                MyRecord.cgZona = proy5
                MyRecord.cgLocalizacion = mattabla(pos2, 2)
                MyRecord.cgLonCentral = mattabla(pos2, 8)
                MyRecord.cgLongitud = mattabla(pos2, 9)
                MyRecord.cgLatCentral = mattabla(pos2, 6)
                MyRecord.cgHemisferio = mattabla(pos2, 7)
                MyRecord.cgFalsoEste = mattabla(pos2, 11)
                MyRecord.cgFalsoNorte = mattabla(pos2, 10)
                MyRecord.cgFacEscala = mattabla(pos2, 12)
                MyRecord.cgLonPositiva = mattabla(pos2, 14)
                MyRecord.cgLatPositiva = mattabla(pos2, 13)
                MyRecord.cgDirecAcimut = mattabla(pos2, 15)

                MyRecord.cgParalelo1 = mattabla(pos2, 16)
                MyRecord.cgParalelo2 = mattabla(pos2, 17)

                datos5 = mattabla(pos2, 18)
                limpiar_cadena(datos5)
                MyRecord.cgDDatum = datos5

                ' Every record written here is tagged with the frase36 method text.
                MyRecord.cgMetodo = frase36

                ' Shift values from WGS84: three translations, three rotations and the scale term.
                MyRecord.cgXdeWGS84 = vcadena22                   'DpX 
                MyRecord.cgYdeWGS84 = vcadena33                   'DpY
                MyRecord.cgZdeWGS84 = vcadena44                   'DpZ
                MyRecord.cgRotXdeWGS84 = vcadena55                   'DrX
                MyRecord.cgRotYdeWGS84 = vcadena66                   'DrY
                MyRecord.cgRotZdeWGS84 = vcadena77                   'DrZ
                MyRecord.cgSdeWGS84 = vcadena88                   'Ds

                ' Shift values toward WGS84, in the same order as above.
                MyRecord.cgXaWGS84 = vcadena222 'DaX
                MyRecord.cgYaWGS84 = vcadena333 'DaY
                MyRecord.cgZaWGS84 = vcadena444 'DaZ
                MyRecord.cgRotXaWGS84 = vcadena555 'DarX
                MyRecord.cgRotYaWGS84 = vcadena666 'DarY
                MyRecord.cgRotZaWGS84 = vcadena777 'DarZ
                MyRecord.cgSaWGS84 = vcadena888 'Das

                MyRecord.cgGeoide1 = ""
                MyRecord.cgGeoide2 = ""
                MyRecord.cgGeoide3 = ""

                ' Appends at count + 1 and then rewrites record 1 with the new count; e.g. a
                ' header of 10 and two matching rows write records 11 and 12 and leave 12 in the
                ' header. Record 1 also takes the other fields of the last record written, since
                ' the same buffer is reused.
                totmediocalgeo = totmediocalgeo + 1

                FilePut(file, MyRecord, totmediocalgeo) 'Escribe el registro
                MyRecord.cgPais = totmediocalgeo
                FilePut(file, MyRecord, 1) 'Escribe el numero de registro en el registro 1
            End If
        Next pos2

        ' The file is closed before the table and country list are refreshed.
        FileClose(file)
        cargar_tabla()

        actualizar_Pais()

        mensaje(frase11 + Trim(pais) + frase49, "A", "Atención", respuesta)

        ' Selects the last country in the combo and keeps that index so it can be restored after
        ' the edit dialog.
        ComboPais.SelectedIndex = ComboPais.Items.Count - 1

        Dim posicomb As Integer
        posicomb = ComboPais.SelectedIndex

        ' Only indices beyond numpaisori + 1 search the added rows; otherwise the routine ends
        ' after the message.
        If ComboPais.SelectedIndex > numpaisori + 1 Then

            For pos2 = totmattablaori + 1 To totmattabla
                pais5 = Trim(mattabla(pos2, 1))
                proy5 = Trim(mattabla(pos2, 3))
                ' Both this key and the combo text go through rutquitaTAB and limpiar_cadena
                ' before comparing, so formatting differences in the stored text do not block a
                ' match.
                datos5 = Trim(mattabla(pos2, 5)) + "/" + Trim(mattabla(pos2, 18))

                pais3 = Trim(datos5)
                rutquitaTAB(pais3)
                pais2 = Trim(ComboDatum.Text)
                rutquitaTAB(pais2)
                If Trim(pais5) = Trim(ComboPais.Text) Then
                    If Trim(proy5) = Trim(ComboProyec.Text) Then
                        limpiar_cadena(pais3)
                        longitud2 = Len(pais3)
                        limpiar_cadena(pais2)
                        longitud3 = Len(pais2)

                        rutquitaTAB(pais3)
                        longitud2 = Len(pais3)
                        rutquitaTAB(pais2)
                        longitud3 = Len(pais2)

                        If Trim(pais3) = Trim(pais2) Then

                            vcadena3 = Trim(pais5)
                            posi = pos2
                            ' posi holds the absolute row and posi2 its place among added rows
                            ' counted from 2; e.g. totmattablaori 40 and row 43 give posi2 4.
                            posi2 = pos2 - totmattablaori + 1
                            aplicaorigen = False
                            vcadena6 = ""
                            ' An empty vcadena6 signals the add path to FormEditCalGeo, unlike the
                            ' "CreandoPais_7Param" value set by the edit routine.
                            FormEditCalGeo.ShowDialog()
                            actualizar_Pais()
                            ' Restores the combo to the selection made before the dialog, after
                            ' actualizar_Pais has refreshed the list.
                            ComboPais.SelectedIndex = posicomb
                            Exit Sub

                        End If
                    End If
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Asks for a name the same way as the add routine, then opens FormEditCalGeo on the row
    ''' matching the current combos, with vcadena6 set to "CreandoPais_7Param". It writes nothing to
    ''' the file itself.
    ''' </summary>
    Private Sub editandoPais_7Param()
        Dim file As Integer
        Dim Row As Integer
        Dim MyRecord As regisCalGeo ' //Crear la variable para el buffer
        Dim longitud As Integer
        Dim longitud2 As Integer
        Dim longitud3 As Integer
        Dim pos2 As Integer
        Dim pais2 As String
        Dim pais3 As String
        Dim pais5 As String
        Dim proy5 As String
        Dim datos5 As String
        Dim pos3 As Integer
        Dim pos4 As Integer

        Dim posicomb As Integer

        posicomb = ComboPais.SelectedIndex

        Do While 1 = 1

            vcadena1 = frase27
            vcadena2 = frase28
            ' The typed name stays in vcadena3 for FormEditCalGeo; an empty answer ends the
            ' routine.
            FormSelec_1.ShowDialog()

            If Trim(vcadena3) = "" Then
                Exit Sub
            End If

            pos3 = totmattablaori + 1
            pos4 = totmattabla
            For pos2 = pos3 To pos4
                If Trim(UCase(mattabla(pos2, 1))) = Trim(UCase(vcadena3)) Then
                    mensaje(frase8, "A", "Atención", respuesta)
                    GoTo NEXT1
                End If
            Next pos2
            Exit Do
NEXT1:
        Loop

        ' Indices up to numpaisori search every row with plain trimmed comparison and pass posi2
        ' as 0.
        If ComboPais.SelectedIndex <= numpaisori Then
            For pos2 = 1 To totmattabla
                pais5 = Trim(mattabla(pos2, 1))
                proy5 = Trim(mattabla(pos2, 3))
                datos5 = Trim(mattabla(pos2, 5)) + "/" + Trim(mattabla(pos2, 18))

                If Trim(pais5) = Trim(ComboPais.Text) And Trim(proy5) = Trim(ComboProyec.Text) And Trim(datos5) = Trim(ComboDatum.Text) Then
                    posi = pos2
                    posi2 = 0
                    aplicaorigen = False
                    vcadena6 = "CreandoPais_7Param"
                    FormEditCalGeo.ShowDialog()
                    actualizar_Pais()
                    ComboPais.SelectedIndex = ComboPais.Items.Count - 1
                    Exit Sub
                End If

            Next pos2
        End If

        ' Larger indices search only the added rows with the cleaned comparison; index numpaisori
        ' + 1 falls in neither branch, so nothing opens after the prompt.
        If ComboPais.SelectedIndex > numpaisori + 1 Then

            For pos2 = totmattablaori + 1 To totmattabla
                pais5 = Trim(mattabla(pos2, 1))
                proy5 = Trim(mattabla(pos2, 3))
                datos5 = Trim(mattabla(pos2, 5)) + "/" + Trim(mattabla(pos2, 18))

                pais3 = Trim(datos5)
                rutquitaTAB(pais3)
                pais2 = Trim(ComboDatum.Text)
                rutquitaTAB(pais2)
                If Trim(pais5) = Trim(ComboPais.Text) Then
                    If Trim(proy5) = Trim(ComboProyec.Text) Then

                        limpiar_cadena(pais3)
                        longitud2 = Len(pais3)
                        limpiar_cadena(pais2)
                        longitud3 = Len(pais2)

                        rutquitaTAB(pais3)
                        longitud2 = Len(pais3)
                        rutquitaTAB(pais2)
                        longitud3 = Len(pais2)

                        If Trim(pais3) = Trim(pais2) Then

                            posi = pos2
                            ' Same row offset as in the add routine: added row number minus
                            ' totmattablaori plus 1.
                            posi2 = pos2 - totmattablaori + 1
                            aplicaorigen = False
                            vcadena6 = "CreandoPais_7Param"
                            FormEditCalGeo.ShowDialog()
                            actualizar_Pais()
                            ' After the dialog the last country in the refreshed combo is
                            ' selected, and the scan stops at the first match.
                            ComboPais.SelectedIndex = ComboPais.Items.Count - 1
                            Exit For

                        End If
                    End If
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Restores the normal look by loading the image named in AAboton from the resources and
    ''' setting white text.
    ''' </summary>
    Private Sub Calcular_7param_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Calcular_7param.MouseLeave
        Calcular_7param.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Calcular_7param.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' Hover look: the boto_2 image with dark red text, undone by the MouseLeave handler.
    ''' </summary>
    Private Sub Calcular_7param_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Calcular_7param.MouseMove
        Calcular_7param.BackgroundImage = My.Resources.boto_2

        Calcular_7param.ForeColor = Color.DarkRed

    End Sub


End Class
