' Converts the plan, profile, cross-section and superelevation work files into text output files
' made of code=value lines, with one section per checked option. Each section reads its
' intermedio2 text file and splits every line into fields. It stores one fixed-length record per
' line in the matching intermedio random-access file, from record 4 on, and then reads those
' records back to write the output. The plan section also edits its records before output: it
' stops on some three-element curvature sequences, pads the axis with 0.001 straights where it
' starts on a curve or ends on an arc, and halves long arcs through cargareje and calsircl. File
' numbers, output names, messages and the progress bar are form-level state shared by all four
' sections, which run in a fixed order.
Partial Public Class formconvereje
    Inherits Form

    ''' <summary>
    ''' Runs the plan, profile, section and superelevation conversions in that order. Each runs only
    ''' when its check box or flag is set and, for all but superelevation, its name box is not
    ''' blank. The plan section can leave the sub after a curvature message, so none of the later
    ''' sections run then; the superelevation section leaves early on an empty work file.
    ''' </summary>
    Private Sub sale_cu()
        Dim regmedioplanta As regismedioplanta
        Dim trazo, linea, letra2, cadena As String
        Dim vpkinipla, vpxinipla, vpyinipla, vradinipla, vparaminipla As String
        Dim longitud, cont, numlinea, largo, fin, cont1, dato, i, k, ind, ind3 As Integer
        Dim tipo, tipoini, trazado, ptipo1 As Integer
        Dim pkinipla, pxinipla, pyinipla, azininipla, radinipla, paraminipla, longipla As Double
        Dim pradio1, pradio2, pradio3, pparam1, pparam2, pparam3, pradio, pparam As Double
        Dim pk1, x1, y1, z1, dist, pkxf, longf, radinip As Double
        Dim pkx1, pxx1, pyy1, paz1, plongi1 As Double
        Dim cont2, largo2, numcol2, cont2p, dato2 As Integer
        Dim cadena2, azimutini, azimutfin, azimutmode, nombre, nomh As String
        Dim vapkal, vacotaal, vanchoalz, vradio, vapklin1, vacotalin1 As String
        Dim alrinial, alrfinal, pkinialz, cotinialz, anchinialz, precescinialz, bombpinialz, desfasalz, desvialz As Double
        Dim apkinialz, acotaalz, anchoalz, pendesalz, pendderalz, radio As Double
        Dim cont3p, largo3, numcol3, cont3, dato3, contsec, cont2s, nevara, m, ren2 As Integer
        Dim letra3, cadena3, nomsecalzado, nombrOphorq, cod1, cod2, diferen1, diferen2 As String
        Dim nada8, vanear, pendteana, nada4, nada5 As Double
        Dim pkini, Cotaini, pksecc1, cotasecc1, cotasecc2, numpuntos, disasecc1 As Double
        Dim contarch, contasc, longregistro As Integer
        Dim nomperaltexx, nomperalte4, nomperalte5, vpkperal, vpepede, vpepeiz As String
        Dim pepknw, pepeiz, pepede As Double

        If ((Checkplanta.Checked = True Or plantacheck = True) And Trim(nomplanta2.Text) <> "") Then

            Dim campoplanta() As String = New String(9) {}
            nomplanta2tot = Trim(nomplanta2tot)
            ' Mid with start Len - 1 and length 2 takes the last two characters of the name. The
            ' suffix #1 is added only for the 3D road value of modelofin and only when the name
            ' does not already end in it: a name ending in eje becomes eje#1, while eje#1 is left
            ' as it is.
            trazo = Mid(nomplanta2tot, Len(nomplanta2tot) - 1, 2)
            If trazo <> "#1" And modelofin = "GEODIMETER CU-ROAD 3D" Then
                nomplanta2tot = nomplanta2tot + "#1"
            End If
            ' FreeFile is called after each open, so the three handles get distinct numbers. They
            ' are kept in form-level variables, and every later section reopens and closes them in
            ' turn.
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase + "\intermedio2.mpl", OpenMode.Input)
            longitud = Len(regmedioplanta)
            numfichmedio = FreeFile()
            ' The record length is Len of the structure, so every record has the same size and
            ' FileGet and FilePut can reach any element directly by its record number.
            FileOpen(numfichmedio, direccionbase + "\intermedio.mpl", OpenMode.Random, , , longitud)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomplanta2tot, OpenMode.Output)

            ' primer registro presenta el valor de ppk 
            regmedioplanta.ppk = 9
            FilePut(numfichmedio, regmedioplanta, 1)
            'se inicia a escribir el tercer registro
            cont = 3

            numlinea = 0
            Do 'inicio del bloque para escritura del archivo intermedio.mpl
                linea = LineInput(numfichasc)
                numlinea = numlinea + 1
                ' The first two lines of the work file are treated as headers and dropped.
                If numlinea = 1 Or numlinea = 2 Or Trim(linea) = "" Then
                    GoTo salta
                End If
                ' Splits the line into fields on spaces, commas and characters below code 33. Runs
                ' of separators are skipped, and each run of other characters is built up in
                ' cadena. The slot campoplanta(cont1) is overwritten with every longer prefix, so
                ' it holds the whole token once the run ends. For example, the line rec 10.5 200.0
                ' gives rec in slot 1, 10.5 in slot 2 and 200.0 in slot 3.
                largo = Len(linea)
                fin = 1
                cont1 = 0
                cadena = ""

                Do
                    letra2 = Mid(linea, fin, 1)
                    ' Blank lines are skipped above, as Asc raises an error on the empty string
                    ' Mid returns for them.
                    dato = Asc(letra2)

                    If letra2 = " " Or letra2 = "," Or dato < 33 Then
                        fin = fin + 1
                        If fin > largo Then
                            Exit Do
                        End If
                        GoTo sig1
                    End If

                    cont1 = cont1 + 1
aqui:
                    letra2 = Mid(linea, fin, 1)
                    dato = Asc(letra2)

                    ' A separator ends the current field and clears cadena. The jump to sig1
                    ' restarts the outer loop on that same separator, which then advances fin past
                    ' the run of separators.
                    If letra2 = " " Or letra2 = "," Or dato < 33 Then
                        cadena = ""
                        GoTo sig1
                    End If
                    cadena = cadena + letra2
                    campoplanta(cont1) = cadena
                    fin = fin + 1
                    ' When the last character of the line belongs to a field, there is no trailing
                    ' separator, so the outer loop is left directly from here.
                    If fin <= largo Then GoTo aqui
                    Exit Do
sig1:
                Loop '"sig1"

                pkinipla = 0
                pxinipla = 0
                pyinipla = 0
                azininipla = 0
                radinipla = 0
                paraminipla = 0
                For i = 1 To 6
                    Call rutpunto(campoplanta(i))
                Next

                ' The element code in field 1 sets tipo: rec gives 1, cir gives 2, clo gives 3,
                ' and any other text gives 5. The two later checks override the 5 that the Else
                ' branch sets.
                If Trim(campoplanta(1)) = "rec" Then
                    tipo = 1
                Else : tipo = 5
                End If

                If Trim(campoplanta(1)) = "cir" Then
                    tipo = 2
                End If

                If Trim(campoplanta(1)) = "clo" Then
                    tipo = 3
                End If

                pkinipla = Val(campoplanta(2)) 'se pide pk inicial del elemento de planta
                pxinipla = Val(campoplanta(3)) 'pide coordenadas x del elemento de planta
                pyinipla = Val(campoplanta(4)) 'pide coordenadas y del elemento de planta
                azininipla = Val(campoplanta(5)) 'se pide el azimut determinado para el elemento
                longipla = Val(campoplanta(6)) 'se pide la longitud del elemento geométrico que se está insertando
                radinipla = Val(campoplanta(7)) 'pide el radio inicial de los elementos curvilíneos y clotoides
                paraminipla = Val(campoplanta(8)) 'pide el parámetro que determine la clotoide
                ' The clothoid parameter takes the sign of the radius, so a radius of -200 with a
                ' parameter of 100 is stored with parameter -100. A zero or positive radius leaves
                ' the parameter as it was read.
                If radinipla < 0 Then
                    paraminipla = paraminipla * (-1)
                End If
                'se establece de la tabla los valores de pk inicial, coordenadas inicial y final
                'azimut inicial y final, longitud, radio inicial y final y parámetro "A" de la clotoide.
                'se asume que cada uno de estos parámetros en su orden es pk, x, y, z, azimut, longitud,
                'se empieza carga el archivo intermedio en el orden correspondiente y se asigna un valor por defecto
                'negativo con un número suficientemente grande como para identificar el último elemento.  
                If pkinipla < 0 Then
                    GoTo salta
                End If
                cont = cont + 1
                With regmedioplanta
                    .ppk = pkinipla
                    .pxx = pxinipla
                    .pyy = pyinipla
                    .paz = azininipla
                    .pradio = radinipla
                    .pparam = paraminipla
                    .plongi = longipla
                    .ptipo = tipo
                End With
                FilePut(numfichmedio, regmedioplanta, cont)

salta:
            Loop Until EOF(numfichasc) = True '"salta"

            ' fin del archivo intermedio.mpl. Se continúa a revisar.

            ' revisión de errores de segmentación
            ' Record cont is the end point (p.f), not an element, so the last run, ending at
            ' cont - 1, holds the last three elements; an axis may end in a clothoid.
            For i = 4 To cont - 3
                pradio1 = 0
                pradio2 = 0
                pradio3 = 0
                pparam1 = 0
                pparam2 = 0
                pparam3 = 0

                ' se lee un grupo de tres elementos que entra en bloque para las condiciones de cambio de curvatura
                FileGet(numfichmedio, regmedioplanta, i)
                pradio1 = regmedioplanta.pradio
                pparam1 = regmedioplanta.pparam
                FileGet(numfichmedio, regmedioplanta, i + 1)
                pradio2 = regmedioplanta.pradio
                pparam2 = regmedioplanta.pparam
                FileGet(numfichmedio, regmedioplanta, i + 2)
                pradio3 = regmedioplanta.pradio
                pparam3 = regmedioplanta.pparam
                ' paso de una clotoide decreciente a una creciente
                If pparam1 <> 0 And pparam2 <> 0 And pparam3 <> 0 Then
                    Call mensaje(frase89, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                'paso de trazo en recta a una clotoide
                If pparam1 = 0 And pradio1 = 0 And pparam2 <> 0 And pparam3 <> 0 Then
                    Call mensaje(frase90, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                'paso de una clotoide a una recta al final del eje
                If pparam1 <> 0 And pparam2 <> 0 And pparam3 = 0 And pradio3 = 0 Then
                    Call mensaje(frase91, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                'paso de clotoide a recta
                If pparam1 = 0 And pradio1 = 0 And pparam2 <> 0 And pparam3 = 0 And pradio3 = 0 Then
                    Call mensaje(frase92, "A", frase0, respuesta)
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
            Next


            ' trazado becomes 1 when the first element, in record 4, has a nonzero radius or
            ' parameter, that is, when the axis starts on an arc or a clothoid.
            trazado = 0
            FileGet(numfichmedio, regmedioplanta, 4)
            pradio = regmedioplanta.pradio
            pparam = regmedioplanta.pparam
            If pradio <> 0 Or pparam <> 0 Then
                trazado = 1
            End If

            ' All records from cont down to 4 move up one place. Copying from the top down keeps
            ' each record from being overwritten before it has been copied. For example, with cont
            ' = 7, records 7, 6, 5 and 4 go to 8, 7, 6 and 5, and cont becomes 8.
            If trazado = 1 Then
                ind = cont
                For i = 4 To ind
                    FileGet(numfichmedio, regmedioplanta, ind)
                    FilePut(numfichmedio, regmedioplanta, ind + trazado)
                    ind = ind - 1
                Next
                cont = cont + trazado

                ' Record 4 still holds a copy of the first element and is turned into a straight
                ' (tipo 1, radius 0, parameter 0) with the same pk, coordinates and azimuth. Its
                ' plongi is left unchanged.
                FileGet(numfichmedio, regmedioplanta, 4)
                pk1 = regmedioplanta.ppk
                x1 = regmedioplanta.pxx
                y1 = regmedioplanta.pyy
                z1 = regmedioplanta.paz
                regmedioplanta.pradio = 0
                regmedioplanta.pparam = 0
                regmedioplanta.ptipo = 1
                FilePut(numfichmedio, regmedioplanta, 4)

                ' The original first element, now in record 5, moves 0.001 forward in both pk and
                ' x, keeping its y and azimuth. For example, a curve starting at pk 100 and x 5000
                ' now starts at pk 100.001 and x 5000.001, right after a straight that starts at
                ' pk 100.
                FileGet(numfichmedio, regmedioplanta, 5)
                regmedioplanta.ppk = pk1 + 0.001
                regmedioplanta.pxx = x1 + 0.001
                regmedioplanta.pyy = y1
                regmedioplanta.paz = z1
                FilePut(numfichmedio, regmedioplanta, 5)
            End If

            ' The limit is read on each pass, so records added by a split inside this loop are
            ' reached too.
            i = 4
            Do While i <= cont

                FileGet(numfichmedio, regmedioplanta, i)
                pkinipla = regmedioplanta.ppk
                pxinipla = regmedioplanta.pxx
                pyinipla = regmedioplanta.pyy
                azininipla = regmedioplanta.paz
                radinipla = regmedioplanta.pradio
                paraminipla = regmedioplanta.pparam
                longipla = regmedioplanta.plongi
                tipoini = regmedioplanta.ptipo
                ' factor de seguridad para garantizar que se está realmente en una espiral que emerge desde cero
                If tipoini = 2 Then
                    dist = 2 * pi * radinipla
                    If dist < 0 Then
                        dist = dist * (-1)
                    End If
                    If longipla > dist / 2 Then
                        pkxf = pkinipla
                        longf = longipla / 2
                        radinip = radinipla
                        ind3 = cont
                        ' Records i+1 to cont move up one place, top down, which frees record i+1
                        ' for the second half.
                        For k = ind3 To i + 1 Step -1

                            FileGet(numfichmedio, regmedioplanta, k)
                            FilePut(numfichmedio, regmedioplanta, k + 1)
                        Next
                        FileGet(numfichmedio, regmedioplanta, i)
                        regmedioplanta.plongi = longf
                        FilePut(numfichmedio, regmedioplanta, i)
                        ' Record i+1 is first written as a zeroed placeholder. It holds only the
                        ' pk where the second half begins, which is the arc's pk plus half its
                        ' length.
                        FileGet(numfichmedio, regmedioplanta, i + 1)
                        regmedioplanta.ppk = pkxf + longf
                        regmedioplanta.pxx = 0
                        regmedioplanta.pyy = 0
                        regmedioplanta.paz = 0
                        regmedioplanta.pradio = 0
                        regmedioplanta.pparam = 0
                        regmedioplanta.plongi = 0
                        regmedioplanta.ptipo = 0
                        FilePut(numfichmedio, regmedioplanta, i + 1)
                        cont = cont + 1

                        ' Every record from 4 up to the placeholder is passed to cargareje in the
                        ' campocal order pk, x, y, azimuth, radius, parameter. At each straight
                        ' (tipo 1), lineaeje, trazoant and alinin1 to alinin4 are first reset from
                        ' that straight. The placeholder is fed with only its new pk and zeros.
                        For k = 4 To i + 1
                            FileGet(numfichmedio, regmedioplanta, k)
                            pkinipla = regmedioplanta.ppk
                            pxinipla = regmedioplanta.pxx
                            pyinipla = regmedioplanta.pyy
                            azininipla = regmedioplanta.paz
                            radinipla = regmedioplanta.pradio
                            paraminipla = regmedioplanta.pparam
                            longipla = regmedioplanta.plongi
                            tipoini = regmedioplanta.ptipo
                            If tipoini = 1 Then
                                lineaeje = 0
                                trazoant = ""
                                alinin1 = pkinipla
                                alinin2 = pxinipla
                                alinin3 = pyinipla
                                alinin4 = azininipla
                            End If
                            campocal(1) = pkinipla
                            campocal(2) = pxinipla
                            campocal(3) = pyinipla
                            campocal(4) = azininipla
                            campocal(5) = radinipla
                            campocal(6) = paraminipla
                            Call cargareje()
                        Next

                        ' The second half then takes xp, yp and azm as they stand after calsircl,
                        ' together with the original radius, parameter 0, half the length and tipo
                        ' 2.
                        Call calsircl()

                        FileGet(numfichmedio, regmedioplanta, i + 1)
                        regmedioplanta.pxx = xp
                        regmedioplanta.pyy = yp
                        regmedioplanta.paz = azm
                        regmedioplanta.pradio = radinip
                        regmedioplanta.pparam = 0
                        regmedioplanta.plongi = longf
                        regmedioplanta.ptipo = 2
                        FilePut(numfichmedio, regmedioplanta, i + 1)
                    End If
                End If

                i = i + 1
            Loop

            ' After the loop, record cont - 1 is the last element. When it is an arc, record cont
            ' becomes a straight of length 0.001 with radius 0, and a new end point is written at
            ' cont + 1, 0.001 further in pk and x, with length 0 and tipo 0. For example, an end
            ' point at pk 900 and x 7000 gives a straight at pk 900 and an end at pk 900.001, x
            ' 7000.001.
            FileGet(numfichmedio, regmedioplanta, cont - 1)
            tipoini = regmedioplanta.ptipo
            If tipoini = 2 Then

                FileGet(numfichmedio, regmedioplanta, cont)
                pk1 = regmedioplanta.ppk
                x1 = regmedioplanta.pxx
                y1 = regmedioplanta.pyy
                z1 = regmedioplanta.paz
                regmedioplanta.ptipo = 1
                regmedioplanta.plongi = 0.001
                regmedioplanta.pradio = 0
                FilePut(numfichmedio, regmedioplanta, cont)
                regmedioplanta.ppk = pk1 + 0.001
                regmedioplanta.pxx = x1 + 0.001
                regmedioplanta.plongi = 0
                regmedioplanta.ptipo = 0
                FilePut(numfichmedio, regmedioplanta, cont + 1)
                cont = cont + 1

            End If

            pkx1 = regmedioplanta.ppk
            pxx1 = regmedioplanta.pxx - 0.001
            pyy1 = regmedioplanta.pyy
            paz1 = regmedioplanta.paz
            pradio1 = 0
            pparam1 = 0
            plongi1 = regmedioplanta.plongi - 0.001
            ptipo1 = 1


            ' The bar counts records 4 to cont, and Value 4 must lie inside that range, so
            ' the maximum is kept at no less than 4.
            progreso1.Minimum = 4
            progreso1.Maximum = Math.Max(cont, 4)
            progreso1.Value = 4

            For i = 4 To cont
                progreso1.Value = i
                FileGet(numfichmedio, regmedioplanta, i)
                pkinipla = regmedioplanta.ppk
                pxinipla = regmedioplanta.pxx
                pyinipla = regmedioplanta.pyy
                azininipla = regmedioplanta.paz
                radinipla = regmedioplanta.pradio
                paraminipla = regmedioplanta.pparam
                longipla = regmedioplanta.plongi
                tipoini = regmedioplanta.ptipo

                vpkinipla = Format(pkinipla, "0.000")
                Call rutpunto(vpkinipla)
                vpxinipla = Format(pxinipla, "0.000")
                Call rutpunto(vpxinipla)
                vpyinipla = Format(pyinipla, "0.000")
                Call rutpunto(vpyinipla)
                vradinipla = Format(radinipla, "0.000")
                Call rutpunto(vradinipla)
                vparaminipla = Format(paraminipla, "0.000")
                Call rutpunto(vparaminipla)

                linea = "80=" + Trim(vpkinipla)
                PrintLine(numfichasc2, linea)
                linea = "37=" + Trim(vpyinipla)
                PrintLine(numfichasc2, linea)
                linea = "38=" + Trim(vpxinipla)
                PrintLine(numfichasc2, linea)
                If tipoini = 2 Then
                    linea = "64=" + Trim(vradinipla)
                    PrintLine(numfichasc2, linea)
                End If
                If tipoini = 3 Then
                    linea = "81=" + Trim(vparaminipla)
                    PrintLine(numfichasc2, linea)
                End If

            Next
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)

        End If

        'inicio del archivo para el lado de alzado

        If ((Checkalzado.Checked = True Or alzadocheck = True) And Trim(nomalzado2.Text) <> "") Then
            Dim regmedioalza As regismedioalza
            Dim campoalza() As String = New String(12) {}
            nomalzado2tot = Trim(nomalzado2tot)
            ' The profile section follows the same pattern as the plan, using suffix #2 and the
            ' .maz work files. Only the first line of its work file is skipped as a header.
            trazo = Mid(nomalzado2tot, Len(nomalzado2tot) - 1, 2)
            If trazo <> "#2" And modelofin = "GEODIMETER CU-ROAD 3D" Then
                nomalzado2tot = nomalzado2tot + "#2"
            End If
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase + "\intermedio2.maz", OpenMode.Input)
            longitud = Len(regmedioalza)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase + "\intermedio.maz", OpenMode.Random, , , longitud)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomalzado2tot, OpenMode.Output)

            ' primer registro presenta el valor de ppk 
            regmedioalza.apk = 9
            FilePut(numfichmedio, regmedioalza, 1)
            'se inicia a escribir el tercer registro
            cont2 = 3

            numlinea = 0
            vacotalin1 = ""
            vapklin1 = ""
            Do 'inicio del bloque para escritura del archivo intermedio.maz
                linea = LineInput(numfichasc)
                numlinea = numlinea + 1
                If numlinea = 1 Then
                    GoTo salta2
                End If
                ' Fields are split exactly as in the plan section and land in campoalza from index
                ' 1 on.
                largo2 = Len(linea)
                numcol2 = 1
                cont2p = 0
                cadena2 = ""

                Do
                    letra2 = Mid(linea, numcol2, 1)
                    dato2 = Asc(letra2)

                    If letra2 = " " Or letra2 = "," Or dato2 < 33 Then
                        numcol2 = numcol2 + 1
                        If numcol2 > largo2 Then
                            Exit Do
                        End If
                        GoTo sig2
                    End If

                    cont2p = cont2p + 1
aqui2:
                    letra2 = Mid(linea, numcol2, 1)
                    dato2 = Asc(letra2)

                    If letra2 = " " Or letra2 = "," Or dato2 < 33 Then
                        cadena2 = ""
                        GoTo sig2
                    End If
                    cadena2 = cadena2 + letra2
                    campoalza(cont2p) = cadena2
                    numcol2 = numcol2 + 1
                    If numcol2 <= largo2 Then GoTo aqui2
                    Exit Do 'sale del bloque Do...Loop de lectura del registro en el archivo de
                    'alzado inicial.
sig2:
                Loop '"sig2"
                alrinial = 0
                alrfinal = 0
                pkinialz = 0
                cotinialz = 0
                anchinialz = 0
                precescinialz = 0
                bombpinialz = 0
                desfasalz = 0
                desvialz = 0

                For i = 1 To 10
                    Call rutpunto(campoalza(i))
                Next

                ' Field 1 is the pk and field 2 the cota. Field 3 is stored as text in columna7
                ' through Str, and fields 4 to 8 go to alongi, apenentra, apensale, apkinitram and
                ' apkfintram.
                pkinialz = Val(campoalza(1))
                cotinialz = Val(campoalza(2))
                alrfinal = Val(campoalza(3))
                anchinialz = Val(campoalza(4))
                precescinialz = Val(campoalza(5))
                bombpinialz = Val(campoalza(6))
                desfasalz = Val(campoalza(7))
                desvialz = Val(campoalza(8))
                azimutini = campoalza(9)
                azimutfin = campoalza(10)
                azimutmode = campoalza(11)

                ' Every line after the header takes a record, so cont2 ends at the last record
                ' written, and the first data record is again 4.
                cont2 = cont2 + 1

                With regmedioalza
                    .apk = pkinialz
                    .acota = cotinialz
                    .alongi = anchinialz
                    .apenentra = precescinialz
                    .apensale = bombpinialz
                    .apkinitram = desfasalz
                    .apkfintram = desvialz
                    .columna7 = Str(alrfinal)
                End With
                FilePut(numfichmedio, regmedioalza, cont2)
salta2:
            Loop Until EOF(numfichasc) = True '"salta2"
            ' fin del bloque para escritura del archivo intermedio.maz			
            ' leído   archivo intermedio.maz en dimensiones 7 responde a
            ' el pk, cota, ancho, pendiente y transversal según sea desfase y desviación
            progreso1.Minimum = 4
            progreso1.Maximum = cont2
            progreso1.Value = 4
            ' nombre is the text after the last backslash of nomalzado2.Text, minus its last two
            ' characters: C:\v\eje1#2 gives eje1. With no backslash, nombre stays empty. It is
            ' written once, as a 15= line, before the points.
            nombre = ""
            nomh = nomalzado2.Text
            For i = Len(nomh) To 1 Step -1
                If (Mid(nomh, i, 1) = "\") Then
                    nombre = Mid(nomh, i + 1, Len(nomh) - i - 2)
                    Exit For
                End If
            Next

            linea = "15=" + nombre
            PrintLine(numfichasc2, linea)
            For i = 4 To cont2
                progreso1.Value = i
                FileGet(numfichmedio, regmedioalza, i)
                apkinialz = regmedioalza.apk
                acotaalz = regmedioalza.acota
                anchoalz = regmedioalza.alongi
                pendesalz = regmedioalza.apenentra
                pendderalz = regmedioalza.apensale
                ' precescinialz is reused here to hold the field 3 value kept in columna7, read
                ' back with Val.
                precescinialz = Val(regmedioalza.columna7)

                'se revisan las tablitas de alzado
                vapkal = Format(apkinialz, "0.0000")
                Call rutpunto(vapkal)
                vacotaal = Format(acotaalz, "0.0000")
                Call rutpunto(vacotaal)
                vanchoalz = Format(anchoalz, "0.0000")
                Call rutpunto(vanchoalz)
                'se compara las tablitas de alzado con las del eje.
                If i = 4 Then

                    linea = "80=" + vapkal
                    PrintLine(numfichasc2, linea)
                    linea = "39=" + vacotaal
                    PrintLine(numfichasc2, linea)

                End If

                If i = cont2 Then

                    linea = "80=" + vapkal
                    PrintLine(numfichasc2, linea)
                    linea = "39=" + vacotaal
                    PrintLine(numfichasc2, linea)
                End If

                ' For inner records, a zero alongi marks a plain vertex. It is written only when
                ' both its pk text and its cota text differ from the end point of the last curve
                ' written, so a vertex that repeats that end point is not written twice.
                If i <> 4 And i <> cont2 Then
                    If anchoalz = 0 And vapkal <> vapklin1 And vacotaal <> vacotalin1 Then
                        linea = "80=" + vapkal
                        PrintLine(numfichasc2, linea)
                        linea = "39=" + vacotaal
                        PrintLine(numfichasc2, linea)
                    End If

                    ' A nonzero alongi L treats the record as a curve centred on its pk. The code
                    ' writes the start at pk - L/2 with cota - (L/2) * apenentra / 100, then an
                    ' 84= line with 1/(2 * field 3) at nine decimals, then the end at pk + L/2
                    ' with cota + (L/2) * apensale / 100. For example, pk 500, cota 100, L 80,
                    ' apenentra 2, apensale -1 and field 3 of 0.0001 give a start at 460 and 99.2,
                    ' 84= 5000, and an end at 540 and 99.6.
                    If anchoalz <> 0 Then
                        radio = apkinialz - anchoalz / 2 'radio del centro de calzada
                        vradio = Format(radio, "0.0000")
                        Call rutpunto(vradio)

                        linea = "80=" + vradio
                        PrintLine(numfichasc2, linea)
                        radio = acotaalz - anchoalz / 2 * (pendesalz / 100)
                        vradio = Format(radio, "0.0000")
                        Call rutpunto(vradio)
                        linea = "39=" + vradio
                        PrintLine(numfichasc2, linea)

                        radio = 1 / (2 * precescinialz)
                        vradio = Format(radio, "0.000000000")
                        Call rutpunto(vradio)
                        linea = "84=" + vradio
                        PrintLine(numfichasc2, linea)


                        radio = apkinialz + anchoalz / 2 'radio del centro de calzada 
                        vradio = Format(radio, "0.0000")
                        Call rutpunto(vradio)
                        linea = "80=" + vradio
                        PrintLine(numfichasc2, linea)
                        ' The end point's pk text and cota text are kept so that a following
                        ' vertex at the same place can be skipped.
                        vapklin1 = vradio
                        radio = acotaalz + anchoalz / 2 * (pendderalz / 100)
                        vradio = Format(radio, "0.0000")
                        Call rutpunto(vradio)

                        linea = "39=" + vradio
                        PrintLine(numfichasc2, linea)
                        vacotalin1 = vradio

                    End If

                End If
            Next

        End If
        ' These closes sit outside the profile If, so they run whenever sale_cu reaches this
        ' point.
        FileClose(numfichasc)
        FileClose(numfichasc2)
        FileClose(numfichmedio)

        ' inicio del archivo para el lado de sección

        If ((Checkseccion.Checked = True Or seccioncheck = True) And Trim(nomseccion2.Text) <> "") Then

            Dim regmediosecc As regismediosecc
            Dim camposec() As String = New String(20) {}
            cont3p = 0

            nomseccion2tot = Trim(nomseccion2tot)
            trazo = Mid(nomseccion2tot, Len(nomseccion2tot) - 1, 2)
            If trazo <> "#3" And modelofin = "GEODIMETER CU-ROAD 3D" Then
                nomseccion2tot = nomseccion2tot + "#3"
            End If

            ' The #4 and #5 names replace the last two characters of the section name, so corte#3
            ' gives corte#4 and corte#5.
            nomsecalzado = Mid(nomseccion2tot, 1, Len(nomseccion2tot) - 2) + "#4"
            nombrOphorq = Mid(nomseccion2tot, 1, Len(nomseccion2tot) - 2) + "#5"
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase + "\intermedio2.mse", OpenMode.Input)
            longitud = Len(regmediosecc)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase + "\intermedio.mse", OpenMode.Random, , , longitud)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomseccion2tot, OpenMode.Output)

            ' cont2s counts the point lines still expected for the current section; when it is
            ' zero, the next line is read as a section header. Unlike the other sections, no
            ' header line at the top of the work file is skipped here.
            nevara = 0
            cont2s = 0
            regmediosecc.sepk = 9
            FilePut(numfichmedio, regmediosecc, 1)
            contsec = 3

            Do
                linea = LineInput(numfichasc)
                largo3 = Len(linea)

                numcol3 = 1
                cont3 = 0
                cadena3 = ""

                Do
                    letra3 = Mid(linea, numcol3, 1)
                    dato3 = Asc(letra3)

                    If letra3 = " " Or letra3 = "," Or dato3 < 33 Then
                        numcol3 = numcol3 + 1
                        If numcol3 > largo3 Then
                            Exit Do
                        End If
                        GoTo sig3
                    End If

                    cont3 = cont3 + 1
aqui3:
                    letra3 = Mid(linea, numcol3, 1)
                    dato3 = Asc(letra3)

                    If letra3 = " " Or letra3 = "," Or dato3 < 33 Then
                        cadena3 = ""
                        GoTo sig3
                    End If
                    cadena3 = cadena3 + letra3
                    camposec(cont3) = cadena3
                    numcol3 = numcol3 + 1
                    If numcol3 <= largo3 Then GoTo aqui3
                    Exit Do
sig3:
                Loop
                nada8 = 0
                vanear = 0
                pendteana = 0
                nada4 = 0
                nada5 = 0
                For i = 1 To 10
                    Call rutpunto(camposec(i))
                Next

                ' A header line holds the pk in field 1, the cota in field 2 and the number of
                ' points in field 3, and is stored with sedista 0 and an empty code. A nonzero
                ' senumpun later marks the record as a header. A header with 0 points leaves
                ' cont2s at 0, so the next line is read as a header too.
                If cont2s = 0 Then
                    pkini = Val(camposec(1))
                    Cotaini = Val(camposec(2))
                    regmediosecc.sepk = pkini
                    regmediosecc.secota = Cotaini
                    regmediosecc.senumpun = Val(camposec(3))
                    regmediosecc.sedista = 0
                    regmediosecc.secodig = ""
                    contsec = contsec + 1
                    FilePut(numfichmedio, regmediosecc, contsec)
                    cont2s = Val(camposec(3))
                ElseIf cont2s <> 0 Then

                    If cont2s <> 0 Then
                        regmediosecc.sepk = pkini
                        regmediosecc.secota = Val(camposec(2))
                        regmediosecc.senumpun = 0
                        regmediosecc.sedista = Val(camposec(1))
                        regmediosecc.secodig = camposec(3) + " " + camposec(4)
                        contsec = contsec + 1
                        FilePut(numfichmedio, regmediosecc, contsec)
                        cont2s = cont2s - 1
                    End If
                End If
                ' Fields 1 to 4 are blanked after each line, the header too, so that they
                ' cannot carry over into the next line.
                camposec(1) = ""
                camposec(2) = ""
                camposec(3) = ""
                camposec(4) = ""
            Loop Until EOF(numfichasc) = True

            FileClose(numfichasc)

            ' Each header record m, with its n points in records m+1 to m+n, gives two numbered
            ' blocks in the #3 file, counted by cont3p. Section 1 gets blocks 1 and 2, section 2
            ' gets 3 and 4, and so on.
            For m = 4 To contsec

                FileGet(numfichmedio, regmediosecc, m)
                pksecc1 = regmediosecc.sepk
                cotasecc1 = regmediosecc.secota
                dista = regmediosecc.sedista
                numpuntos = regmediosecc.senumpun
                cod1 = regmediosecc.secodig


                If numpuntos <> 0 Then
                    ' A forward scan finds the first point at distance 0. From that point to the
                    ' last one, each point is written as 4= code, 83= distance and 85= its
                    ' elevation minus the header cota.
                    For k = m + 1 To m + numpuntos
                        FileGet(numfichmedio, regmediosecc, k)
                        cotasecc2 = regmediosecc.secota
                        dista = regmediosecc.sedista
                        cod1 = regmediosecc.secodig
                        If dista = 0 Then
                            ren2 = k
                            GoTo aqui5
                        End If
                    Next
aqui5:
                    cont3p = cont3p + 1
                    linea = "88=" + Str(cont3p)
                    PrintLine(numfichasc2, linea)

                    For k = ren2 To m + numpuntos

                        FileGet(numfichmedio, regmediosecc, k)
                        cotasecc2 = regmediosecc.secota
                        dista = regmediosecc.sedista
                        cod2 = regmediosecc.secodig

                        disasecc1 = cotasecc2 - cotasecc1

                        diferen1 = Format(disasecc1, "0.000")
                        Call rutpunto(diferen1)
                        diferen2 = Format(dista, "0.000")
                        Call rutpunto(diferen2)

                        linea = "4=" + cod2
                        PrintLine(numfichasc2, linea)
                        linea = "83=" + diferen2
                        PrintLine(numfichasc2, linea)
                        linea = "85=" + diferen1
                        PrintLine(numfichasc2, linea)

                    Next
                    ' A backward scan from the last point finds a point at distance 0. From it
                    ' back to the first point, each point is written with both its distance and
                    ' its height difference negated. For example, a point at distance -5 and
                    ' elevation 99 under cota 100 is written with distance 5 and difference 1.
                    For k = m + numpuntos To m + 1 Step -1
                        FileGet(numfichmedio, regmediosecc, k)
                        cotasecc2 = regmediosecc.secota
                        dista = regmediosecc.sedista
                        cod2 = regmediosecc.secodig
                        If dista = 0 Then
                            ren2 = k
                            GoTo aqui7
                        End If
                    Next
aqui7:
                    cont3p = cont3p + 1
                    linea = "88=" + Str(cont3p)
                    PrintLine(numfichasc2, linea)
                    For k = ren2 To m + 1 Step -1
                        FileGet(numfichmedio, regmediosecc, k)
                        cotasecc2 = regmediosecc.secota
                        dista = regmediosecc.sedista
                        cod2 = regmediosecc.secodig
                        dista = (-1) * dista
                        disasecc1 = cotasecc1 - cotasecc2
                        diferen1 = Format(disasecc1, "0.000")
                        Call rutpunto(diferen1)
                        diferen2 = Format(dista, "0.000")
                        Call rutpunto(diferen2)
                        linea = "4=" + cod2
                        PrintLine(numfichasc2, linea)
                        linea = "83=" + diferen2
                        PrintLine(numfichasc2, linea)
                        linea = "85=" + diferen1
                        PrintLine(numfichasc2, linea)

                    Next

                End If
            Next

            FileClose(numfichasc2)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomsecalzado, OpenMode.Output)

            ' The #4 file lists each section header as an 88= line numbered 1, 3, 5 and so on
            ' (cont2s starts at -1 and rises by 2), followed by an 80= line with its pk. These
            ' numbers match the first block number of each section in the #3 file.
            cont2s = -1

            For i = 4 To contsec

                FileGet(numfichmedio, regmediosecc, i)
                pksecc1 = regmediosecc.sepk
                cotasecc1 = regmediosecc.secota
                dista = regmediosecc.sedista
                numpuntos = regmediosecc.senumpun
                cod1 = regmediosecc.secodig

                If numpuntos <> 0 Then

                    cont2s = cont2s + 2
                    linea = "88=" + Trim(Str(cont2s))

                    PrintLine(numfichasc2, linea)
                    linea = "80=" + Trim(Format(pksecc1, "0.000"))
                    PrintLine(numfichasc2, linea)


                End If
            Next
            FileClose(numfichasc2)

            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nombrOphorq, OpenMode.Output)

            ' The #5 file lists the same headers numbered 2, 4, 6 and so on, which matches each
            ' section's second block in the #3 file.
            cont2s = 0

            For i = 4 To contsec

                FileGet(numfichmedio, regmediosecc, i)
                pksecc1 = regmediosecc.sepk
                cotasecc1 = regmediosecc.secota
                dista = regmediosecc.sedista
                numpuntos = regmediosecc.senumpun
                cod1 = regmediosecc.secodig

                If numpuntos <> 0 Then
                    cont2s = cont2s + 2
                    linea = "88=" + Trim(Str(cont2s))

                    PrintLine(numfichasc2, linea)
                    linea = "80=" + Trim(Format(pksecc1, "0.000"))
                    PrintLine(numfichasc2, linea)


                End If
            Next


            FileClose(numfichasc2)
            FileClose(numfichmedio)
        End If

        'Inicio para el caso de peraltes

        If Checkperalte.Checked = True Then
            Dim regmedioperal As regismedioperal
            Dim camppeta3() As String = New String(20) {}
            nomperalte2tot = Trim(nomperalte2tot)
            ' The superelevation section runs on the check box alone, with no name check. The name
            ' gets suffix #6, and the two outputs are that name with #6 and with #7 in place of
            ' its last two characters.
            trazo = Mid(nomperalte2tot, Len(nomperalte2tot) - 1, 2)
            If trazo <> "#6" And modelofin = "GEODIMETER CU-ROAD 3D" Then
                nomperalte2tot = nomperalte2tot + "#6"
            End If
            nomperaltexx = Mid(nomperalte2tot, 1, Len(nomperalte2tot) - 2)
            nomperalte4 = nomperaltexx + "#6"
            nomperalte5 = nomperaltexx + "#7"
            numfichasc = FreeFile()
            FileOpen(numfichasc, direccionbase + "\intermedio2.mpr", OpenMode.Input)
            longregistro = Len(regmedioperal)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase + "\intermedio.mpr", OpenMode.Random, , , longregistro)
            regmedioperal.pepk = 9
            FilePut(numfichmedio, regmedioperal, 1)
            contarch = 3
            contasc = 0
            ' An empty work file shows a message, closes every open file, deletes the file
            ' named by nomperalte2tot if it exists, sets finalizar and leaves the sub.
            If EOF(numfichasc) = True Then

                Call mensaje(frase140, "A", frase0, respuesta)
                FileClose()
                If System.IO.File.Exists(nomperalte2tot) Then
                    Kill(nomperalte2tot)
                End If
                finalizar = True
                Exit Sub
            End If
            Do
                linea = LineInput(numfichasc)
                contasc = contasc + 1
                ' The first line is skipped as a header. Each later line's fields 1 to 3 become
                ' pepk, pepeiz and pepede in a new record, from record 4 on.
                If contasc = 1 Then
                    GoTo salto3
                End If
                largo3 = Len(linea)

                numcol3 = 1
                cont3 = 0
                cadena3 = ""

                Do
                    letra3 = Mid(linea, numcol3, 1)
                    dato3 = Asc(letra3)

                    If letra3 = " " Or letra3 = "," Or dato3 < 33 Then
                        numcol3 = numcol3 + 1
                        If numcol3 > largo3 Then
                            Exit Do
                        End If
                        GoTo sig10
                    End If

                    cont3 = cont3 + 1
aqui10:
                    letra3 = Mid(linea, numcol3, 1)
                    dato3 = Asc(letra3)

                    If letra3 = " " Or letra3 = "," Or dato3 < 33 Then
                        cadena3 = ""
                        GoTo sig10
                    End If
                    cadena3 = cadena3 + letra3
                    camppeta3(cont3) = cadena3
                    numcol3 = numcol3 + 1
                    If numcol3 <= largo3 Then GoTo aqui10
                    Exit Do
sig10:
                Loop
                pepknw = 0
                pepeiz = 0
                pepede = 0
                For i = 1 To 10
                    Call rutpunto(camppeta3(i))
                Next
                pepknw = Val(camppeta3(1))
                pepeiz = Val(camppeta3(2))
                pepede = Val(camppeta3(3))

                contarch = contarch + 1
                With regmedioperal
                    .pepk = pepknw
                    .pepeiz = pepeiz
                    .pepede = pepede
                End With
                FilePut(numfichmedio, regmedioperal, contarch)
salto3:
            Loop Until EOF(numfichasc) = True
            FileClose(numfichasc)

            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomperalte4, OpenMode.Output)
            ' The #6 file gets an 80= line with the pk and a 44= line with pepede for each record,
            ' both at three decimals through rutpunto.
            For i = 4 To contarch
                FileGet(numfichmedio, regmedioperal, i)
                pepknw = regmedioperal.pepk
                pepeiz = regmedioperal.pepeiz
                pepede = regmedioperal.pepede
                vpkperal = Format(pepknw, "0.000")
                Call rutpunto(vpkperal)
                vpepede = Format(pepede, "0.000")
                Call rutpunto(vpepede)
                linea = "80=" + Trim(vpkperal)
                PrintLine(numfichasc2, linea)
                linea = "44=" + Trim(vpepede)
                PrintLine(numfichasc2, linea)
            Next
            FileClose(numfichasc2)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, nomperalte5, OpenMode.Output)
            ' The #7 file repeats the same pk lines but takes its 44= values from pepeiz.
            For i = 4 To contarch
                FileGet(numfichmedio, regmedioperal, i)
                pepknw = regmedioperal.pepk
                pepeiz = regmedioperal.pepeiz
                pepede = regmedioperal.pepede
                vpkperal = Format(pepknw, "0.000")
                Call rutpunto(vpkperal)
                vpepeiz = Format(pepeiz, "0.000")
                Call rutpunto(vpepeiz)

                linea = "80=" + Trim(vpkperal)
                PrintLine(numfichasc2, linea)
                linea = "44=" + Trim(vpepeiz)
                PrintLine(numfichasc2, linea)

            Next
            FileClose(numfichasc2)
            FileClose(numfichmedio)

        End If
    End Sub

End Class
