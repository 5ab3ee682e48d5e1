' Reads the horizontal alignment of a Trimble Roads RXL file into the form's list of plan
' elements. entra_planta_TRIMBLE_ROADS_RXL first checks that the file contains a <TrimbleRoad tag.
' It then walks the <HorizontalAlignment> block and hands each straight, spiral and arc to a
' procesa_*_rxl helper, which reads further lines from the same open file and leaves the fields in
' shared string variables. Each element becomes one record in the random-access file
' intermedio.mpl, starting at record 4, and an end-point record follows them. A second pass works
' out spiral parameters from the neighbouring records, and a last pass copies the records into
' alist and fills PKini and PKfin.
Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every failure shows a message and sets finalizar to True. On success alist gains one entry
    ''' per element of nonzero length, plus the end point.
    ''' </summary>
    Private Sub entra_planta_TRIMBLE_ROADS_RXL()

        '----------------------------------------------lista de entrada-----------------------------------------------

        'variables

        Dim regis As regismedioplanta
        Dim i As Integer
        ' Passed as the record length to FileOpen, so each FilePut of regis fills exactly one
        ' numbered slot of intermedio.mpl.
        Dim length As Integer
        Dim salto As Integer

        Dim x As Integer

        Dim pk, pkaux, param As Double
        Dim azimut, azimutaux, longitud, longitudaux, longitudrad, azimutsalidaaux As Double
        Dim radioant, radiopost, producto, coordx, coordy As Double
        ' Type codes used throughout: 1 straight, 2 arc, 3 spiral, 0 end point.
        Dim tipo, tipoant, tipopost As Integer
        Dim elementostr As String
        Dim cadena As String

        '-------------------------------------------------comprobaciones-------------------------------------------------

        If Trim(nomorigentot) = "" Then  'no ha seleccionado archivo

            ' Reached when the source path is empty or only blanks; nothing is opened.
            mensaje(frase34, "A", frase0, respuesta)
            finalizar = True

        Else

            Dim cual As String = nomorigentot
            Dim nomfich As String
            Dim l As Integer
            Dim hola As Integer
            Dim cambia As Integer
            Dim encuentra As Boolean
            Dim corta As Boolean

            nomfich = Trim(cual)

            '---------------------------------------------------------------------
            'primero comprueba que se trate de un fichero trimble roads .rxl
            '---------------------------------------------------------------------


            l = FreeFile() 'abre el fichero
            ' This first open only looks for the tag and stops early, so the file is opened again
            ' at its start for processing.
            FileOpen(l, cual, OpenMode.Input)

            While EOF(l) = False  'busca la etiqueta <TrimbleRoad

                lineatxt = LineInput(l) 'lee cada linea

                If InStr(1, lineatxt, "<TrimbleRoad", vbTextCompare) <> 0 Then 'encuentra esta cadena

                    encuentra = True
                    FileClose(l)
                    Exit While

                End If

            End While

            If encuentra = False Then 'no hay este tipo de fichero

                ' Reached after the whole file was read without a match, so the handle is still
                ' open and must be closed here.
                FileClose(l)
                mensaje(frase19, "A", frase0, respuesta)
                finalizar = True
                Exit Sub

            End If

            l = FreeFile() 'abre el fichero
            FileOpen(l, cual, OpenMode.Input)

            '-------------------------------------------------------------------------------------------------
            'procesa
            '------------------------------------------------------------------------------------------------


            length = Len(regis)

            i = FreeFile()
            FileOpen(i, direccionbase + "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , length) 'abre archivo intermedio.mpl


            ' salto is the number of the last record written; starting at 3 puts the first element
            ' at record 4.
            salto = 3
            x = 0

            elementostr = ""


            regis.ppk = 9
            ' Record 1 gets ppk 9; records 2 and 3 are never written by this method.
            FilePut(i, regis, 1)

            cadena = ""

            ' The outer loop only looks for the opening alignment tag, so lines outside that block
            ' are ignored.
            While EOF(l) = False

                lineatxt = LineInput(l) 'lee cada linea

                If InStr(1, lineatxt, "<HorizontalAlignment>", vbTextCompare) <> 0 Then corta = True

                ' If the file ends before </HorizontalAlignment>, the loop stops and no end-point
                ' record is written.
                While corta = True

                    If EOF(l) = False Then

                        lineatxt = LineInput(l) 'lee cada linea

                    Else

                        corta = False
                        Exit While

                    End If

                    If InStr(1, lineatxt, "<Straight>", vbTextCompare) <> 0 Then

                        ' Clearing the shared fields before the helper runs means any field it
                        ' does not find becomes Val("") = 0, not a value left over from the
                        ' previous element.
                        pkstr = ""
                        xstr = ""
                        ystr = ""
                        zstr = ""
                        azimutstr = ""
                        radistr = ""
                        parametrestr = ""
                        longitudstr = ""
                        pkendstr = ""
                        azimutsalidastr = ""
                        xendstr = ""
                        yendstr = ""
                        zendstr = ""
                        ' The helper reads the following lines from file l, so they are consumed
                        ' and never reach the tag tests of this loop.
                        Call procesa_linea_rxl(l)

                        salto = salto + 1

                        regis.ppk = Val(pkstr)
                        regis.pxx = Val(xstr)
                        regis.pyy = Val(ystr)
                        ' Dividing by 0.9 rescales a 360-unit circle to 400 units, e.g. 90 becomes
                        ' 100; every record stores azimuth this way.
                        regis.paz = Val(azimutstr) / 0.9
                        regis.pradio = 0
                        regis.pparam = 0
                        regis.plongi = Val(longitudstr)
                        ' A straight keeps radius and parameter at 0.
                        regis.ptipo = 1

                        FilePut(i, regis, salto)

                        pkaux = Val(pkstr)
                        longitudaux = Val(longitudstr)
                        tipoant = 1
                        radioant = 0
                        azimutaux = Val(azimutstr) * 200 / pi

                    End If

                    If InStr(1, lineatxt, "<EntrySpiral", vbTextCompare) <> 0 Then

                        pkstr = ""
                        xstr = ""
                        ystr = ""
                        zstr = ""
                        azimutstr = ""
                        azimutsalidastr = ""
                        radistr = ""
                        parametrestr = ""
                        longitudstr = ""
                        pkendstr = ""
                        azimutsalidastr = ""
                        xendstr = ""
                        yendstr = ""
                        zendstr = ""
                        direccionstr = ""
                        Call procesa_clotoide_entra_rxl(l)

                        salto = salto + 1

                        ' The turning direction is carried by the sign of the radius: a Left
                        ' spiral read with radius 300 is stored as -300.
                        If direccionstr = "Left" Then radistr = "-" & radistr


                        radio = Val(radistr)
                        longitud = Val(longitudstr)
                        longitudrad = radio * longitud
                        If radio < 0 Then longitudrad = longitudrad * -1

                        ' The parameter stays 0 here and is computed in the second pass, once both
                        ' neighbours are known.
                        param = 0

                        regis.ppk = Val(pkstr)
                        regis.pxx = Val(xstr)
                        regis.pyy = Val(ystr)
                        regis.paz = Val(azimutstr) / 0.9
                        regis.pradio = radio
                        regis.pparam = param
                        regis.plongi = longitud
                        ' Entry and exit spirals are both stored as type 3; the second pass tells
                        ' them apart only by the types of their neighbours.
                        regis.ptipo = 3

                        FilePut(i, regis, salto)

                        pkaux = Val(pkstr)
                        longitudaux = Val(longitudstr)
                        tipoant = 3
                        radioant = Val(radistr)

                    End If

                    ' Handled like the entry spiral, but the fields are read by
                    ' procesa_clotoide_sal_rxl.
                    If InStr(1, lineatxt, "<ExitSpiral", vbTextCompare) <> 0 Then

                        pkstr = ""
                        xstr = ""
                        ystr = ""
                        zstr = ""
                        azimutstr = ""
                        azimutsalidastr = ""
                        radistr = ""
                        parametrestr = ""
                        longitudstr = ""
                        pkendstr = ""
                        azimutsalidastr = ""
                        xendstr = ""
                        yendstr = ""
                        zendstr = ""
                        direccionstr = ""
                        Call procesa_clotoide_sal_rxl(l)

                        salto = salto + 1

                        If direccionstr = "Left" Then radistr = "-" & radistr


                        radio = Val(radistr)
                        longitud = Val(longitudstr)
                        longitudrad = radio * longitud
                        If radio < 0 Then longitudrad = longitudrad * -1

                        param = 0

                        regis.ppk = Val(pkstr)
                        regis.pxx = Val(xstr)
                        regis.pyy = Val(ystr)
                        regis.paz = Val(azimutstr) / 0.9
                        regis.pradio = radio
                        regis.pparam = param
                        regis.plongi = longitud
                        regis.ptipo = 3

                        FilePut(i, regis, salto)

                        pkaux = Val(pkstr)
                        longitudaux = Val(longitudstr)
                        tipoant = 3
                        radioant = Val(radistr)

                    End If

                    ' The text test matches any tag that begins with <Arc.
                    If InStr(1, lineatxt, "<Arc", vbTextCompare) <> 0 Then

                        pkstr = ""
                        xstr = ""
                        ystr = ""
                        zstr = ""
                        azimutstr = ""
                        azimutsalidastr = ""
                        radistr = ""
                        parametrestr = ""
                        longitudstr = ""
                        pkendstr = ""
                        azimutsalidastr = ""
                        xendstr = ""
                        yendstr = ""
                        zendstr = ""
                        direccionstr = ""
                        Call procesa_arco_rxl(l)

                        salto = salto + 1

                        If direccionstr = "Left" Then radistr = "-" & radistr

                        regis.ppk = Val(pkstr)
                        regis.pxx = Val(xstr)
                        regis.pyy = Val(ystr)
                        regis.paz = Val(azimutstr) / 0.9
                        regis.pradio = Val(radistr)
                        regis.pparam = 0
                        regis.plongi = Val(longitudstr)
                        ' An arc is stored as type 2 with its signed radius.
                        regis.ptipo = 2

                        FilePut(i, regis, salto)

                        pkaux = Val(pkstr)
                        longitudaux = Val(longitudstr)
                        tipoant = 1
                        radioant = Val(radistr)

                    End If

                    ' pkendstr, xendstr, yendstr and azimutsalidastr are not cleared here, so the
                    ' end point takes the values the last element's helper left in them.
                    If InStr(1, lineatxt, "</HorizontalAlignment>", vbTextCompare) <> 0 Then

                        pkstr = ""
                        xstr = ""
                        ystr = ""
                        azimutstr = ""
                        radistr = ""
                        parametrestr = ""
                        longitudstr = ""

                        azimutsalidaaux = Val(azimutsalidastr)

                        salto = salto + 1

                        regis.ppk = Val(pkendstr)
                        regis.pxx = Val(xendstr)
                        regis.pyy = Val(yendstr)
                        regis.paz = azimutsalidaaux / 0.9
                        regis.pradio = 0
                        regis.pparam = 0
                        regis.plongi = 0
                        ' Type 0 marks the end point, which the final pass keeps even though its
                        ' length is 0.
                        regis.ptipo = 0

                        FilePut(i, regis, salto)

                        ' This only ends the inner loop; the outer loop keeps scanning, so a later
                        ' <HorizontalAlignment> block would append more records after this one.
                        corta = False

                    End If

                End While

            End While

            '*-----------------------------------------------------------------------------------------------------------------------*)
            'busca los datos de varios registros  para insertar threeleconjunto o spiral y calcular el parametro correcto
            '*-----------------------------------------------------------------------------------------------------------------------*)

            hola = 4
            ' Each record in the loop needs a neighbour on both sides. Record 4 has no element
            ' before it, so a spiral there takes as its previous element the kind that the
            ' following one is not. Record salto is the end point and is excluded.
            cambia = salto - 1
            ' The bound salto - 1 guarantees that record hola + 1 exists for every record
            ' processed.
            While hola <= cambia

                ' For hola = 4 this reads record 3, which this method never writes; the overrides
                ' below replace what it gives.
                FileGet(i, regis, hola - 1)
                radioant = regis.pradio
                tipoant = regis.ptipo

                FileGet(i, regis, hola + 1)
                radiopost = regis.pradio
                tipopost = regis.ptipo

                FileGet(i, regis, hola) 'estos son los datos correctos

                radio = regis.pradio
                param = regis.pparam
                tipo = regis.ptipo
                longitud = regis.plongi

                ' For a spiral in record 4 followed by an arc, the spiral is treated as leaving a
                ' straight, so the straight-to-arc rule applies.
                If hola = 4 And tipo = 3 And tipopost = 2 Then tipoant = 1
                If hola = 4 And tipo = 3 And tipopost = 1 Then tipoant = 2 : radioant = radio

                ' Straight, then spiral, then arc: A = sqrt(|R·L|) with the following arc's
                ' radius. For L = 60 and R = 250, A = sqrt(15000) ≈ 122.47.
                If tipoant = 1 And tipo = 3 And tipopost = 2 Then

                    producto = radiopost * longitud
                    If producto < 0 Then producto = producto * -1

                    param = Math.Sqrt(producto)

                End If

                ' Arc, then spiral, then straight: the same formula, using the radius of the arc
                ' before.
                If tipoant = 2 And tipo = 3 And tipopost = 1 Then

                    producto = radioant * longitud
                    If producto < 0 Then producto = producto * -1

                    param = Math.Sqrt(producto)

                End If

                If tipoant = 2 And tipo = 3 And tipopost = 2 Then

                    ' Arcs turning the same way on both sides: A = sqrt(L·R1·R2 / |R2 − R1|). For
                    ' L = 50, R1 = 500 and R2 = 250, this is sqrt(6250000 / 250) = sqrt(25000) ≈
                    ' 158.11.
                    If radioant > 0 And radiopost > 0 Or radioant < 0 And radiopost < 0 Then

                        param = Math.Sqrt((longitud * radioant * radiopost) / (Math.Abs(radiopost - radioant)))

                    End If

                    ' Arcs turning opposite ways: the spiral's own stored radius is used instead
                    ' of the neighbours' radii.
                    If radioant > 0 And radiopost < 0 Or radioant < 0 And radiopost > 0 Then

                        param = Math.Sqrt(longitud * Math.Abs(radio))

                    End If

                End If

                ' Arc, then spiral, then spiral: uses the radius of the arc before.
                If tipoant = 2 And tipo = 3 And tipopost = 3 Then

                    producto = radioant * longitud
                    If producto < 0 Then producto = producto * -1

                    param = Math.Sqrt(producto)

                End If

                ' Spiral, then spiral, then arc: uses the radius of the arc after.
                If tipoant = 3 And tipo = 3 And tipopost = 2 Then

                    producto = radiopost * longitud
                    If producto < 0 Then producto = producto * -1

                    param = Math.Sqrt(producto)

                End If

                ' Any neighbour pattern not matched above writes back the parameter unchanged,
                ' which is 0 from the first pass.
                regis.pparam = param
                FilePut(i, regis, hola)

                hola = hola + 1

            End While

            ' salto of 4 or less means at most the end-point record was written, so no element
            ' reaches the list and frase27 is shown with the alignment name.
            If salto <= 4 Then

                elementostr = frase27 & nomplanta.Text

                mensaje(elementostr, "A", frase0, respuesta)

                finalizar = True

                FileClose(l) 'cierra el fichero
                FileClose(i) 'cierra el fichero

            Else

                If salto > 4 Then

                    Dim hasta As Integer

                    hasta = salto
                    hola = 4

                    ' The upper bound includes record salto, so the end point is always added to
                    ' the list.
                    While hola <= hasta

                        FileGet(i, regis, hola)

                        pk = regis.ppk
                        coordx = regis.pxx
                        coordy = regis.pyy
                        azimut = regis.paz
                        radio = regis.pradio
                        param = regis.pparam
                        longitud = regis.plongi
                        tipo = regis.ptipo

                        ' The empty Then branch skips zero-length records, except the last one.
                        If hola <> salto And longitud = 0 Then 'para eliminar registros enmenos en los pk tangenciales

                        Else

                            ' The end-point record is forced to length 0 and type 0 whatever it
                            ' holds.
                            If hola = salto Then

                                longitud = 0
                                tipo = 0

                            End If

                            ' Every entry gets N = 1, Z = 0 and a single-space code; only the
                            ' alignment values come from the record.
                            elemento.mpunN = 1
                            elemento.mpunpk = pk
                            elemento.mpunX = coordx
                            elemento.mpunY = coordy
                            elemento.mpunZ = 0
                            elemento.mpuncodigo = " "
                            elemento.mpuntipo = tipo
                            elemento.mpunAz = azimut
                            elemento.mpunlongitud = longitud
                            elemento.mpunradio = radio
                            elemento.mpunparam = param

                            alist.Add(elemento)

                        End If

                        hola = hola + 1

                    End While

                End If

                ' PKini comes from record 4, even when the zero-length rule kept that record out
                ' of alist.
                FileGet(i, regis, 4) 'busca pkini
                pk = regis.ppk
                elementostr = Format(pk, "0.000")

                PKini.Text = elementostr

                ' PKfin comes from the end-point record, formatted to three decimals like PKini.
                FileGet(i, regis, salto) 'busca pkfin
                pk = regis.ppk
                elementostr = Format(pk, "0.000")

                PKfin.Text = elementostr

                FileClose(l) 'cierra el fichero
                FileClose(i) 'cierra el fichero

            End If

        End If

    End Sub

End Class
