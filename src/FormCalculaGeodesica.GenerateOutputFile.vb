' Converts a text file of points between coordinate forms and datums, writing one formatted output
' line per usable input line. The input is read twice: once to size the progress bar, once to
' convert. Each line is split into five fields whose meaning comes from the shared campoIn layout.
' With checkDatumArchi checked, points pass through geocentric coordinates and the table's direct
' or inverse parameters, in the direction chosen by comboModoArchi; unchecked, they stay in the
' local system. Output columns follow campoOut, Combodeci and formgradosal, and a finalizar stop
' jumps to fin, which resets progress and closes both files.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    Private Sub FFgenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FFgenerar.Click
        ' Each Double starts at 0 on every click. So when the table scans below find no matching
        ' row, the seven direct and seven inverse parameters reach the geocentric step as zeros.
        ' Names ending in G hold values computed with ambito "global" and names ending in L values
        ' computed with ambito "local"; each branch fills one side from the file and derives the
        ' other through the FFtrans_* calls.
        Dim paramDirecto1, paramInverso1, paramDirecto2, paramInverso2, paramDirecto3, paramInverso3, parProy9, parProy8, parProy7, latGradG, latGradL, lonGradG, lonGradL, altG, altL, hEntrada, escalaUTM, escalaLocal, parProy1, parProy2, parProy3, latSalida, latDecimal, _
        parProy4, parProy5, parProy6, lonSalida, lonDecimal, latMinG, latMinL, lonMinG, lonMinL, parProy10, parProy11, parProy12, parProy13, parProy14, parProy15, paramDirecto4, paramInverso4, paramDirecto5, paramInverso5, paramDirecto6, paramInverso6, paramDirecto7, paramInverso7, latSegG, latSegL, lonSegG, lonSegL As Double
        ' These locals are declared once for the whole run, not once per line. A value that a
        ' line's branch does not set keeps whatever the previous line left in it.
        Dim convGradUTM, convGradLocal, convMinUTM, convMinLocal, convSegUTM, convSegLocal, xUTM, xLocal, xEcefG, xEcefL, xEntrada, yUTM, yLocal, yEcefG, yEcefL, yEntrada, hUTM, zEcefG, zEcefL, zOrtoG, zOrtoL, zUTM As Double
        Dim fila, campo As Integer
        ' Only indices 1 to 5 are filled, one for each text returned by rut_leercampos. That lets
        ' campoIn(1..5) be matched index by index against valores.
        Dim valores(9) As String
        ' finalizar is shared with the FFtrans_* routines. It is cleared first so that only a stop
        ' raised during this run sends control to fin, where the completion message is skipped.
        finalizar = False
        Dim cadena1, cadena2, cadena3, cadena4, cadena5 As String
        ' hemisferioFijado records that Hemi1 has already been set from a northing in this run.
        ' Once True, the hemisphere check is not repeated for later lines.
        Dim codigoEscrito, conMinutos, conSegundos, hemisferioFijado As Boolean
        Dim datumArchi, direccion As String
        Dim hayCodigoExtra As Boolean
        Dim gradosAbs As Double
        Dim tipoHemisferio, hemisferio, husoTexto, linea, codTransformacion As String
        Dim minutosAbs As Double
        ' archivoEntrada and archivoSalida are file numbers from FreeFile. numLinea counts
        ' physical lines, blank ones included. numPunto numbers unnamed points across the whole
        ' file.
        Dim archivoEntrada, archivoSalida, numLinea, numPunto As Integer
        Dim paisArchi, proyecArchi, hemiSalida, husoSalida, cadEscala, cadLatitud, cadLongitud, cadOndulacion, cadConvergencia, cadX, cadY, cadH, cadZ As String
        Dim segundosAbs As Double
        Dim separadorSalida, codigo, datumFila, latitudTexto, longitudTexto, nombrePunto, paisFila, proyecFila, paisGlobal, datumGlobal, tipoEntrada, marcaDatum, tipoSalida As String

        ' Both full paths must be non-blank before anything is opened. Otherwise frase42 is shown
        ' and no file is read or written.
        If Trim(nomentratot) = "" Or Trim(nomsaletot) = "" Then
            mensaje(frase42, "A", "Atención", respuesta)
        Else
            hemisferioFijado = False
            separador = "  " 'para que funcione el programa
            ' The shared separador ends up holding the input separator from separaIN; the literal
            ' on the line above is replaced at once.
            separador = separaIN


            ' The output separator defaults to two spaces. separaOUT values "espacios", "comas"
            ' and "tab" give three spaces, a comma or a tab; any other value keeps the default.
            ' Every field is prefixed with this string, and each data row later drops its first
            ' character.
            separadorSalida = "  "
            If separaOUT = "espacios" Then separadorSalida = "   "
            If separaOUT = "comas" Then separadorSalida = ","
            If separaOUT = "tab" Then separadorSalida = String.Format(vbTab)

            numPunto = 0
            ' The file is opened, read to its end and closed only to count lines. It is then
            ' reopened so the conversion loop starts again at the first line.
            archivoEntrada = FreeFile()
            FileOpen(archivoEntrada, nomentratot, OpenMode.Input)

            'contamos el número de líneas del archivo para saber el tamaño de la barra
            numLinea = 0
            ' This first pass only counts lines to size the progress bar. The loop tests
            ' EOF before each read, so an empty file gives a count of 0.
            Do While Not EOF(archivoEntrada)
                linea = LineInput(archivoEntrada)
                numLinea += 1
            Loop
            FileClose(archivoEntrada)
            Progres.Minimum = 0
            ' The maximum is the physical line count. Each conversion loop sets Progres.Value to
            ' its own line counter, blank and skipped lines included, so the bar ends exactly at
            ' the maximum.
            Progres.Maximum = numLinea
            Progres.Value = 0

            ' A fresh FreeFile number is taken for the second read, because the counting handle
            ' was closed just above.
            archivoEntrada = FreeFile()
            FileOpen(archivoEntrada, nomentratot, OpenMode.Input)
            archivoSalida = FreeFile()
            ' OpenMode.Output creates the output file or truncates an existing one. The file is
            ' therefore emptied even if the run stops on the first line.
            FileOpen(archivoSalida, nomsaletot, OpenMode.Output)

            ' Both combo texts are compared with frase18, frase19 and frase20. frase18 branches
            ' use the fields as plane coordinates, frase19 branches parse latitude and longitude,
            ' and frase20 branches start from geocentric X, Y, Z.
            tipoEntrada = combo1Archi.Text
            tipoSalida = combo2Archi.Text
            ' When checked, the datum change runs in one of two directions, chosen by
            ' comboModoArchi matching frase24 or frase23. If the mode text matches neither, no
            ' line is converted, the output file stays empty, and the completion message is still
            ' shown.
            If checkDatumArchi.Checked = True Then
                'recogemos los parámetros del datum si escogen modo
                If comboModoArchi.Text = frase24 Then
                    marcaDatum = "" 'marcaDatumIN
                    ' Called with an empty marcaDatum, this fills the fifteen parProy values.
                    ' Every local projection call in this branch receives them, and so does the
                    ' UTM-to-geodesic call.
                    Call rut_buscardatos_proyectada(marcaDatum, parProy1, parProy2, parProy3, parProy4, parProy5, parProy6, parProy7, parProy8, parProy9, parProy10, parProy11, parProy12, parProy13, parProy14, parProy15)


                    codTransformacion = ""
                    paisArchi = Trim(ComboPaisArchi.Text)
                    proyecArchi = Trim(ComboProyecArchi.Text)
                    datumArchi = Trim(ComboDatumArchi.Text)

                    ' This is a linear scan of mattabla. A row matches when column 1 (country),
                    ' column 3 (projection) and column 5 + "/" + column 18 (datum) equal the
                    ' file-panel combos. There is no Exit For, so the last matching row wins. With
                    ' no match, codTransformacion stays empty and every parameter stays 0.
                    For fila = 1 To totmattabla
                        paisFila = Trim(mattabla(fila, 1))
                        proyecFila = Trim(mattabla(fila, 3))
                        datumFila = Trim(mattabla(fila, 5)) & "/" & Trim(mattabla(fila, 18))

                        If paisFila = paisArchi And proyecFila = proyecArchi And datumFila = datumArchi Then
                            ' Column 19 holds the transformation code, columns 20 to 26 the direct
                            ' values and columns 27 to 33 the inverse values. Each cell is read
                            ' with Val, so a non-numeric cell becomes 0.
                            codTransformacion = Trim(mattabla(fila, 19))

                            paramDirecto1 = Val(Trim(mattabla(fila, 20)))
                            paramDirecto2 = Val(Trim(mattabla(fila, 21)))
                            paramDirecto3 = Val(Trim(mattabla(fila, 22)))
                            paramDirecto4 = Val(Trim(mattabla(fila, 23)))
                            paramDirecto5 = Val(Trim(mattabla(fila, 24)))
                            paramDirecto6 = Val(Trim(mattabla(fila, 25)))
                            paramDirecto7 = Val(Trim(mattabla(fila, 26)))
                            paramInverso1 = Val(Trim(mattabla(fila, 27)))
                            paramInverso2 = Val(Trim(mattabla(fila, 28)))
                            paramInverso3 = Val(Trim(mattabla(fila, 29)))
                            paramInverso4 = Val(Trim(mattabla(fila, 30)))
                            paramInverso5 = Val(Trim(mattabla(fila, 31)))
                            paramInverso6 = Val(Trim(mattabla(fila, 32)))
                            paramInverso7 = Val(Trim(mattabla(fila, 33)))
                        End If
                    Next


                    ' The shared LatitudPositiva and LongitudPositiva come from columns 13 and 14
                    ' of the last row whose country equals ComboPais, the main-panel combo rather
                    ' than ComboPaisArchi. With no match they keep their previous values.
                    For fila = 1 To totmattabla
                        paisFila = Trim(mattabla(fila, 1))
                        If paisFila = Trim(ComboPais.Text) Then
                            LatitudPositiva = Trim(mattabla(fila, 13))
                            LongitudPositiva = Trim(mattabla(fila, 14))
                        End If
                    Next
                    ' Output strings are cleared once before the loop. tipoSalida does not change
                    ' during the run, so a string that the chosen output branch never sets stays
                    ' empty in every row.
                    cadX = ""
                    cadY = ""
                    cadH = ""
                    cadZ = ""
                    cadOndulacion = ""
                    cadEscala = ""
                    nombrePunto = ""
                    cadLatitud = ""
                    cadLongitud = ""
                    cadEscala = ""
                    cadConvergencia = ""
                    codigo = ""
                    ' Zone and hemisphere texts are copied once here. Every row of the file
                    ' carries these values, even if Hemi1 is changed later in the loop.
                    husoSalida = Huso1.Text
                    hemiSalida = Hemi1.Text

                    ' numLinea restarts at 0 for the second read. It drives Progres.Value and the
                    ' numLinea = 1 test that decides when the header is written.
                    numLinea = 0
                    cadena1 = "" 'cadena1
                    cadena2 = "" 'para guardar la cadena2
                    cadena3 = "" 'guardar cadena3
                    cadena4 = "" 'guardar cadena4
                    cadena5 = ""
                    longitudTexto = ""
                    latitudTexto = ""
                    ' hayCodigoExtra becomes True when any line has a non-empty extraCodic field,
                    ' and it is not cleared inside the loop. From that line on, every row gets a
                    ' trailing code column if campoOut has no frase32 slot.
                    hayCodigoExtra = False
                    'leemos cada línea del archivo de entrada hasta el final del archvio
                    Do While Not EOF(archivoEntrada)
                        ' The counter rises before the line is read, so it matches the physical
                        ' position of the line in the file.
                        numLinea = numLinea + 1
                        Progres.Value = numLinea
                        nombrePunto = ""
                        ' Name and code are cleared for each line. A line without those fields
                        ' then gets an automatic number and an empty code, not the previous line's
                        ' values.
                        codigo = ""
                        'leemos una línea
                        linea = LineInput(archivoEntrada)
                        ' A blank line takes the empty Then branch. It still counts for progress
                        ' and for the header test, but it writes nothing.
                        If Trim(linea) = "" Then
                        Else
                            ' rut_leercampos fills cadena1 to cadena5 from the line. The first
                            ' three decide whether the line is treated as data.
                            rut_leercampos(linea, cadena1, cadena2, cadena3, cadena4, cadena5)

                            If cadena1 = "" And cadena2 = "" And cadena3 = "" Then Continue Do

                            ' Lines whose first three fields all give 0 with Val are skipped,
                            ' which also drops text lines. For "Punto X Y", Val of each word is 0.
                            ' Continue Do also skips the header code, so if the first physical
                            ' line is skipped, no header is written.
                            If Val(cadena1) = 0 And Val(cadena2) = 0 And Val(cadena3) = 0 Then Continue Do
                            ' rutpunto is applied to all five texts before they are stored in
                            ' valores and read with Val.
                            rutpunto(cadena1)
                            rutpunto(cadena2)
                            rutpunto(cadena3)
                            rutpunto(cadena4)
                            rutpunto(cadena5)
                            valores(1) = cadena1
                            valores(2) = cadena2
                            valores(3) = cadena3
                            valores(4) = cadena4
                            valores(5) = cadena5

                            'buscamos las posiciones donde están las coordenadas y
                            'guardamos en las variables correspondientes
                            For campo = 1 To 5
                                ' campoIn(i) names what input column i holds, and a later column
                                ' with the same meaning overwrites an earlier one. The third
                                ' coordinate is shared: "h" and "Z ECEF" both land in hEntrada,
                                ' while "Z" goes to the shared zzz. Latitude and longitude keep
                                ' both the Val number and the raw text, because the text may carry
                                ' marks and letters that are parsed later.
                                If campoIn(campo) = frase29 Then nombrePunto = valores(campo)
                                If campoIn(campo) = "X" Or campoIn(campo) = "X ECEF" Then xEntrada = Val(valores(campo))
                                If campoIn(campo) = "Y" Or campoIn(campo) = "Y ECEF" Then yEntrada = Val(valores(campo))
                                If campoIn(campo) = "h" Or campoIn(campo) = "Z ECEF" Then hEntrada = Val(valores(campo))
                                If campoIn(campo) = "Z" Then zzz = Val(valores(campo))
                                If campoIn(campo) = frase34 Then
                                    latitud = Val(valores(campo))
                                    latitudTexto = valores(campo)
                                End If
                                If campoIn(campo) = frase33 Then
                                    longitud = Val(valores(campo))
                                    longitudTexto = valores(campo)
                                End If
                                ' A frase32 column and an extraCodic column both write to codigo.
                                ' Only an extraCodic value marks that an extra code column is
                                ' needed.
                                If campoIn(campo) = frase32 Then codigo = Trim(valores(campo))
                                If campoIn(campo) = "extraCodic" Then
                                    codigo = Trim(valores(campo))
                                    If Trim(codigo) <> "" Then hayCodigoExtra = True
                                End If
                            Next

                            ' In this mode, geocentric input is taken as global. It is converted
                            ' to global geodesic and then to UTM, so the shared path below can
                            ' start from xUTM and yUTM for every input type. altG is set to 0
                            ' before the first call.
                            If tipoEntrada = frase20 Then
                                xEcefG = xEntrada 'x3ii
                                yEcefG = yEntrada 'y3ii
                                zEcefG = hEntrada 'z3ii
                                ambito = "global"
                                altG = 0.0#
                                FFtrans_Geocentricas_Geodesicas(ambito, xEcefG, yEcefG, zEcefG, lonGradG, lonMinG, lonSegG, latGradG, latMinG, latSegG, altG)
                                'buscamos la proyección por si el datum es proyectada
                                ambito = "global"
                                direccion = "de_iz"
                                DireccionConversion = "iz_de"
                                ' zOrtoG, hUTM and zUTM are zeroed before projecting, so no
                                ' previous line's heights reach the UTM conversion.
                                zOrtoG = 0.0#
                                hUTM = 0.0#
                                zUTM = 0.0#
                                FFtrans_Geodesicas_ProyectadasUTM(ambito, lonGradG, lonMinG, lonSegG, latGradG, latMinG, latSegG, altG, zOrtoG, xUTM, yUTM, hUTM, zUTM, escalaUTM, convGradUTM, convMinUTM, convSegUTM)
                            End If

                            ' Geodesic input: the angle format is detected from the longitude
                            ' text, both angles become decimal degrees, and each is split into
                            ' signed degree, minute and second parts.
                            If tipoEntrada = frase19 Then
                                'hay que convertir las coordenadas geodesicas de entrada a grados decimales
                                If formgradoIN <> "GGMM.SSSS" Then
                                    ' Format detection runs only when formgradoIN is not
                                    ' GGMM.SSSS. That value is left as set and handled by the
                                    ' conversion below.
                                    conMinutos = False
                                    conSegundos = False
                                    ' A longitude text ending in N or S stops the run with
                                    ' frase50. Both files are closed here because Exit Sub does
                                    ' not pass through fin, so the progress bar keeps its current
                                    ' value and the completion message is not shown.
                                    If Mid(longitudTexto, Len(longitudTexto), 1) = "N" Or Mid(longitudTexto, Len(longitudTexto), 1) = "S" Then
                                        mensaje(frase50, "A", "Atención", respuesta)
                                        FileClose(archivoEntrada)
                                        FileClose(archivoSalida)
                                        Exit Sub
                                    End If

                                    ' With a W, O or E suffix, the marks choose the format: no '
                                    ' and no " gives GG.GGGGGG, ' alone gives GG.MMMMMM, and both
                                    ' give GG.MMSSSS. A " without ' leaves formgradoIN unchanged.
                                    ' formgradoIN is shared, so the detected format stays in force
                                    ' for later lines and later runs.
                                    If Mid(longitudTexto, Len(longitudTexto), 1) = "W" Or Mid(longitudTexto, Len(longitudTexto), 1) = "O" Or Mid(longitudTexto, Len(longitudTexto), 1) = "E" Then
                                        If InStr(1, longitudTexto, "'", CompareMethod.Text) <> 0 Then conMinutos = True
                                        If InStr(1, longitudTexto, """", CompareMethod.Text) <> 0 Then conSegundos = True
                                        If conMinutos = False And conSegundos = False Then formgradoIN = "GG.GGGGGG"
                                        If conMinutos = True And conSegundos = False Then formgradoIN = "GG.MMMMMM"
                                        If conMinutos = True And conSegundos = True Then formgradoIN = "GG.MMSSSS"

                                        rut_extraer_unidades(formgradoIN, longitudTexto, longitud)
                                        rut_extraer_unidades(formgradoIN, latitudTexto, latitud)
                                    End If
                                End If

                                ' GG.GGGGGG values are already decimal degrees. The other three
                                ' formats go through rutconvertir_a_grados with the format name. A
                                ' format matching none of the four leaves lonDecimal and
                                ' latDecimal as the previous line left them.
                                If formgradoIN = "GG.GGGGGG" Then
                                    lonDecimal = longitud
                                    latDecimal = latitud
                                Else
                                    If formgradoIN = "GG.MMMMMM" Then
                                        rutconvertir_a_grados("GG.MMMMMM", longitud, lonDecimal)
                                        rutconvertir_a_grados("GG.MMMMMM", latitud, latDecimal)
                                    End If
                                    If formgradoIN = "GG.MMSSSS" Then
                                        rutconvertir_a_grados("GG.MMSSSS", longitud, lonDecimal)
                                        rutconvertir_a_grados("GG.MMSSSS", latitud, latDecimal)
                                    End If
                                    If formgradoIN = "GGMM.SSSS" Then
                                        rutconvertir_a_grados("GGMM.SSSS", longitud, lonDecimal)
                                        rutconvertir_a_grados("GGMM.SSSS", latitud, latDecimal)
                                    End If
                                End If

                                ' Fix truncates toward zero, so every part keeps the sign of the
                                ' angle. For -3.7525, degrees = -3, minutes = Fix(-45.15) = -45,
                                ' and seconds = (-45.15 + 45) * 60 = -9. For -0.5, the degree part
                                ' is 0 and only the minutes (-30) carry the sign.
                                lonGradG = Fix(lonDecimal)
                                lonMinG = Fix((lonDecimal - lonGradG) * 60)
                                lonSegG = (((lonDecimal - lonGradG) * 60) - lonMinG) * 60
                                latGradG = Fix(latDecimal)
                                latMinG = Fix((latDecimal - latGradG) * 60)
                                latSegG = (((latDecimal - latGradG) * 60) - latMinG) * 60
                                ' The h column becomes the ellipsoidal height altG and the Z
                                ' column the orthometric height zOrtoG for the projection to UTM.
                                altG = hEntrada
                                zOrtoG = zzz
                                ' DireccionConversion is shared state read by the conversion
                                ' routines. This path sets iz_de; the frase23 mode sets de_iz
                                ' before its UTM step.
                                DireccionConversion = "iz_de"

                                ambito = "global" ' por defecto todos los cálculos para obtener las geodésicas los hacemos al ámbito global
                                FFtrans_Geodesicas_ProyectadasUTM(ambito, lonGradG, lonMinG, lonSegG, latGradG, latMinG, latSegG, altG, zOrtoG, xUTM, yUTM, hUTM, zUTM, escalaUTM, convGradUTM, convMinUTM, convSegUTM)

                            End If

                            ' Projected input is taken as UTM on the global side exactly as read.
                            If tipoEntrada = frase18 Then
                                'si de entrada es proyectada sacamos las proyectadas después de cargar las coordenados leidas en los campos del form

                                xUTM = xEntrada 'x3ii
                                ' The h column becomes hUTM and the Z column zUTM; no conversion
                                ' runs before the shared path.
                                yUTM = yEntrada 'y3ii
                                hUTM = hEntrada 'z3ii
                                zUTM = zzz
                            End If

                            ' This runs until a hemisphere has been fixed, and only while the
                            ' datum change is enabled. Once hemisferioFijado is True, later lines
                            ' keep the Hemi1 chosen here.
                            If hemisferioFijado = False And checkDatumArchi.Checked = True Then
                                'obtenemos la conversión al huso UTM
                                If comboModoArchi.Text = "Global" Then
                                    ' The check needs comboModoArchi to read Global. It needs a
                                    ' table row whose country and datum match the main-panel
                                    ' combos and whose column 2 reads "N / S". Rows with any other
                                    ' column-2 value leave Hemi1 and the flag unchanged, so the
                                    ' check runs again on the next line.
                                    For fila = 1 To totmattabla
                                        paisGlobal = Trim(mattabla(fila, 1))
                                        datumGlobal = Trim(mattabla(fila, 5)) & "/" & Trim(mattabla(fila, 18))

                                        If paisGlobal = Trim(ComboPais.Text) And datumGlobal = Trim(ComboDatum.Text) Then
                                            tipoHemisferio = Trim(mattabla(fila, 2))
                                            If tipoHemisferio = "N / S" Then
                                                'hay que obtener el hemisferio
                                                If yUTM > 4000000 Then
                                                    ' The hemisphere is chosen from the UTM northing:
                                                    ' 4,500,000 gives S and 3,900,000 gives N.
                                                    Hemi1.Text = "S"
                                                Else
                                                    Hemi1.Text = "N"
                                                End If
                                                hemisferioFijado = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                            End If

                            ' husoTexto is a String, so Val keeps the leading number of the zone
                            ' text, which is then converted back to text: "30N" becomes "30".
                            husoTexto = Val(Huso1.Text)
                            hemisferio = Trim(Hemi1.Text)

                            ambito = "global" ' por defecto todos los cálculos para obtener las geodésicas los hacemos al ámbito global
                            ' This converts from UTM back to global geodesic with the current zone
                            ' and hemisphere; for geodesic input it round-trips the values
                            ' projected just above. Any FFtrans_* call may set finalizar, and each
                            ' check jumps to fin, closing both files without the completion
                            ' message.
                            FFtrans_ProyectadasUTM_Geodesicas(ambito, xUTM, yUTM, hUTM, zUTM, husoTexto, hemisferio, parProy1, parProy2, parProy3, parProy4, parProy5, parProy6, parProy7, parProy8, parProy9, parProy10, parProy11, parProy12, parProy13, parProy14, parProy15, lonGradG, lonMinG, lonSegG, latGradG, latMinG, latSegG, altG, zOrtoG, escalaUTM, convGradUTM, convMinUTM, convSegUTM)
                            If finalizar = True Then GoTo fin

                            ambito = "global"
                            ' Global geodesic coordinates plus orthometric height become global
                            ' geocentric X, Y, Z, the starting point of the datum change.
                            FFtrans_Geodesicas_Geocentricas(ambito, lonGradG, lonMinG, lonSegG, latGradG, latMinG, latSegG, altG, zOrtoG, xEcefG, yEcefG, zEcefG)
                            If finalizar = True Then GoTo fin

                            ' cadZ takes the shared Zortogeneral with three or four decimals. Any
                            ' other Combodeci value leaves cadZ as it was.
                            If Val(Combodeci.Text) = 3 Then cadZ = Format(Zortogeneral, "0.000")
                            If Val(Combodeci.Text) = 4 Then cadZ = Format(Zortogeneral, "0.0000")

                            direccion = "iz_de"
                            ' Datum change in direction iz_de: global ECEF in, local ECEF out. The
                            ' table code and both parameter sets are passed, and the routine
                            ' chooses what to apply. With no matching table row, all fourteen
                            ' values are 0.
                            FFtrans_Geocentricas_Geocentricas(direccion, xEcefG, yEcefG, zEcefG, codTransformacion, paramDirecto1, paramDirecto2, paramDirecto3, paramDirecto4, paramDirecto5, paramDirecto6, paramDirecto7, paramInverso1, paramInverso2, paramInverso3, paramInverso4, paramInverso5, paramInverso6, paramInverso7, xEcefL, yEcefL, zEcefL)

                            If finalizar = True Then GoTo fin
                            'obtenermos las geodésicas de la tabla
                            ambito = "local"
                            ' The local ECEF result becomes local geodesic degrees, minutes,
                            ' seconds and height altL.
                            FFtrans_Geocentricas_Geodesicas(ambito, xEcefL, yEcefL, zEcefL, lonGradL, lonMinL, lonSegL, latGradL, latMinL, latSegL, altL)
                            If finalizar = True Then GoTo fin

                            'obtenemos coordenadas planas en la tabla de datos
                            ambito = "local"
                            ' Local geodesic becomes local plane coordinates with the fifteen
                            ' parProy values. The call also returns Z2p, escalaLocal and the
                            ' convergence parts used for the output columns.
                            FFtrans_Geodesicas_Proyectadas(ambito, lonGradL, lonMinL, lonSegL, latGradL, latMinL, latSegL, altL, marcaDatum, parProy1, parProy2, parProy3, parProy4, parProy5, parProy6, parProy7, parProy8, parProy9, parProy10, parProy11, parProy12, parProy13, parProy14, parProy15, xLocal, yLocal, Z2p, escalaLocal, convGradLocal, convMinLocal, convSegLocal)
                            If finalizar = True Then GoTo fin

                            ' Undulation N is Z2p minus Zortogeneral: 105.25 and 52.10 give
                            ' "53.150" with three decimals. Convergence joins trimmed Str values
                            ' of degrees and minutes with seconds to two decimals: 0, 12 and 3.456
                            ' give 0º12'3.46''. Trim removes the leading space that Str puts
                            ' before non-negative numbers.
                            If Val(Combodeci.Text) = 3 Then cadOndulacion = Format(Z2p - Zortogeneral, "0.000")
                            If Val(Combodeci.Text) = 4 Then cadOndulacion = Format(Z2p - Zortogeneral, "0.0000")

                            'obtenemos lonhemios y latihemios en sexagesimal pasa pasarlo al archivo de salida
                            cadConvergencia = Trim(Str(convGradLocal)) & "º" & Trim(Str(convMinLocal)) & "'" & Trim(Format(convSegLocal, "0.00")) & "''"

                            ' Projected output writes the local plane coordinates with 3 or 4
                            ' decimals from Combodeci. The scale factor gets eight decimals in
                            ' both cases.
                            If tipoSalida = frase18 Then
                                If Val(Combodeci.Text) = 3 Then
                                    cadX = Format(xLocal, "0.000")
                                    cadY = Format(yLocal, "0.000")
                                    cadH = Format(Z2p, "0.000")
                                    cadEscala = Format(escalaLocal, "0.00000000")
                                End If

                                If Val(Combodeci.Text) = 4 Then
                                    cadX = Format(xLocal, "0.0000")
                                    cadY = Format(yLocal, "0.0000")
                                    cadH = Format(Z2p, "0.0000")
                                    cadEscala = Format(escalaLocal, "0.00000000")
                                End If
                            End If
                            ' Geocentric output writes local ECEF X, Y and Z into the strings used
                            ' by the X, Y and h (or ECEF) columns.
                            If tipoSalida = frase20 Then
                                If Val(Combodeci.Text) = 3 Then
                                    cadX = Format(xEcefL, "0.000")
                                    cadY = Format(yEcefL, "0.000")
                                    cadH = Format(zEcefL, "0.000")
                                    cadEscala = Format(escalaLocal, "0.00000000")
                                End If

                                If Val(Combodeci.Text) = 4 Then
                                    cadX = Format(xEcefL, "0.0000")
                                    cadY = Format(yEcefL, "0.0000")
                                    cadH = Format(zEcefL, "0.0000")
                                    cadEscala = Format(escalaLocal, "0.00000000")
                                End If

                            End If
                            ' Geodesic output rebuilds signed decimal degrees from the local
                            ' parts. Since all parts share one sign, -3, -45, -9 gives -3 + (-45 -
                            ' 0.15) / 60 = -3.7525.
                            If tipoSalida = frase19 Then
                                'pasamos las geodésicas locales a geodésicas en grados decimales

                                longitud = lonGradL + ((lonMinL + (lonSegL / 60)) / 60)
                                ' Latitude is rebuilt the same way. Both sums are reused below as
                                ' inputs to rutconvertir_de_grados for the plain-number formats.
                                latitud = latGradL + ((latMinL + (latSegL / 60)) / 60)

                                'el decimal el de longitud porque es el que sale en grados decimales al seleccionar grados decimales
                                If formgradosal = "GG.GGGGGG" Then 'solo las grados cambian. está en grados decimales
                                    ' With unidadesSI, the absolute value gets a º mark and a
                                    ' hemisphere letter: a longitude of -3.7525 becomes
                                    ' 3.752500000ºW. Otherwise the signed number is written with
                                    ' nine decimals and no marks.
                                    If vcadena4 = "unidadesSI" Then
                                        gradosAbs = longitud
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        cadLongitud = Format(gradosAbs, "0.000000000") & "º"
                                        If longitud >= 0 Then cadLongitud = cadLongitud + "E" Else cadLongitud = cadLongitud + "W"
                                        rutpunto(cadLongitud)
                                        gradosAbs = latitud
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        cadLatitud = Format(gradosAbs, "0.000000000") & "º"
                                        If latitud >= 0 Then cadLatitud = cadLatitud + "N" Else cadLatitud = cadLatitud + "S"
                                        rutpunto(cadLatitud)

                                    Else
                                        cadLongitud = Format(longitud, "0.000000000")
                                        cadLatitud = Format(latitud, "0.000000000")
                                    End If
                                End If

                                ' Degrees with decimal minutes: the minutes are minutes + seconds
                                ' / 60, in absolute value. -3, -45, -9 gives 03º45.15000000'W. E
                                ' or N is chosen only when both the degree and minute parts are
                                ' non-negative, which covers angles under one degree where only
                                ' the minutes are negative.
                                If formgradosal = "GG.MMMMMM" Then 'cambian grados y minutos
                                    If vcadena4 = "unidadesSI" Then
                                        gradosAbs = lonGradL
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        minutosAbs = lonMinL + (lonSegL / 60)
                                        If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                        cadLongitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00.00000000") & "'"
                                        If lonGradL >= 0 And lonMinL >= 0 Then cadLongitud = cadLongitud + "E" Else cadLongitud = cadLongitud + "W"
                                        rutpunto(cadLongitud)
                                        gradosAbs = latGradL
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        minutosAbs = latMinL + (latSegL / 60)
                                        If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                        cadLatitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00.00000000") & "'"
                                        If latGradL >= 0 And latMinL >= 0 Then cadLatitud = cadLatitud + "N" Else cadLatitud = cadLatitud + "S"

                                        rutpunto(cadLatitud)

                                    Else
                                        ' Without unidadesSI, rutconvertir_de_grados recasts the
                                        ' decimal degrees under the format name. The result is
                                        ' written as a plain number with nine decimals.
                                        rutconvertir_de_grados("GG.MMMMMM", longitud, lonSalida)
                                        cadLongitud = Format(lonSalida, "0.000000000")
                                        rutconvertir_de_grados("GG.MMMMMM", latitud, latSalida)
                                        cadLatitud = Format(latSalida, "0.000000000")
                                    End If
                                End If

                                ' Degrees, minutes and seconds are each written in absolute value:
                                ' two-digit degrees and minutes, and seconds with four decimals.
                                ' So -3, -45, -9 gives 03º45'09.0000" and then a letter. In this
                                ' case the letter follows the sign of the degree part alone.
                                If formgradosal = "GG.MMSSSS" Then 'cambian grados, minutos y segundos
                                    If vcadena4 = "unidadesSI" Then
                                        gradosAbs = lonGradL
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        minutosAbs = lonMinL
                                        If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                        segundosAbs = lonSegL
                                        If segundosAbs < 0 Then segundosAbs = -segundosAbs
                                        cadLongitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00") & "'" & Format(segundosAbs, "00.0000") & """"
                                        If lonGradL >= 0 Then cadLongitud = cadLongitud + "E" Else cadLongitud = cadLongitud + "W"
                                        rutpunto(cadLongitud)
                                        gradosAbs = latGradL
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        minutosAbs = latMinL
                                        If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                        segundosAbs = latSegL
                                        If segundosAbs < 0 Then segundosAbs = -segundosAbs
                                        cadLatitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00") & "'" & Format(segundosAbs, "00.0000") & """"
                                        If latGradL >= 0 Then cadLatitud = cadLatitud + "N" Else cadLatitud = cadLatitud + "S"

                                        rutpunto(cadLatitud)
                                    Else
                                        rutconvertir_de_grados("GG.MMSSSS", longitud, lonSalida)
                                        cadLongitud = Format(lonSalida, "0.000000000")
                                        rutpunto(cadLongitud)
                                        rutconvertir_de_grados("GG.MMSSSS", latitud, latSalida)
                                        cadLatitud = Format(latSalida, "0.000000000")
                                        rutpunto(cadLatitud)
                                    End If
                                End If

                                ' With unidadesSI, this writes the same degree and decimal-minute
                                ' text as the GG.MMMMMM case. Only the plain-number path passes
                                ' the GGMM.MMMM format name to rutconvertir_de_grados.
                                If formgradosal = "GGMM.MMMM" Then
                                    If vcadena4 = "unidadesSI" Then
                                        gradosAbs = lonGradL
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        minutosAbs = lonMinL + (lonSegL / 60)
                                        If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                        cadLongitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00.00000000") & "'"
                                        If lonGradL >= 0 And lonMinL >= 0 Then cadLongitud = cadLongitud + "E" Else cadLongitud = cadLongitud + "W"
                                        rutpunto(cadLongitud)
                                        gradosAbs = latGradL
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        minutosAbs = latMinL + (latSegL / 60)
                                        If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                        cadLatitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00.00000000") & "'"
                                        If latGradL >= 0 And latMinL >= 0 Then cadLatitud = cadLatitud + "N" Else cadLatitud = cadLatitud + "S"
                                        rutpunto(cadLatitud)
                                    Else
                                        rutconvertir_de_grados("GGMM.MMMM", longitud, lonSalida)
                                        cadLongitud = Format(lonSalida, "0.000000000")
                                        rutpunto(cadLongitud)
                                        rutconvertir_de_grados("GGMM.MMMM", latitud, latSalida)
                                        cadLatitud = Format(latSalida, "0.000000000")
                                        rutpunto(cadLatitud)
                                    End If
                                End If

                                ' For geodesic output, the h column carries the local ellipsoidal
                                ' height altL rather than a plane height.
                                If Val(Combodeci.Text) = 3 Then cadH = Format(altL, "0.000")
                                If Val(Combodeci.Text) = 4 Then cadH = Format(altL, "0.0000")
                            End If

                            ' The header is written once, just before the data row of the first
                            ' physical line, from the same campoOut layout, so its labels line up
                            ' with the data. The name label is added without a leading separator,
                            ' and the header line is written without the first-character drop
                            ' applied to data rows.
                            If Checkcabecera.Checked = True And numLinea = 1 Then
                                linea = ""

                                codigoEscrito = False
                                For campo = 1 To 11
                                    If campoOut(campo) = frase29 Then linea = linea & " " & frase29 & " "
                                    If campoOut(campo) = "X" Then linea = linea & separadorSalida & "   X   "
                                    If campoOut(campo) = "X ECEF" Then linea = linea & separadorSalida & " X ECEF "
                                    If campoOut(campo) = "Y" Then linea = linea & separadorSalida & "   Y   "
                                    If campoOut(campo) = "Y ECEF" Then linea = linea & separadorSalida & " Y ECEF "
                                    If campoOut(campo) = "h" Then linea = linea & separadorSalida & "   h   "
                                    If campoOut(campo) = "Z ECEF" Then linea = linea & separadorSalida & " Z ECEF "
                                    If campoOut(campo) = "Z" Then linea = linea & separadorSalida & "   Z   "

                                    If campoOut(campo) = frase34 Then
                                        linea = linea & separadorSalida & " " & frase34 & " "
                                    End If
                                    If campoOut(campo) = frase33 Then
                                        linea = linea & separadorSalida & " " & frase33 & " "
                                    End If

                                    If campoOut(campo) = "k" Then linea = linea & separadorSalida & "   k   "
                                    If campoOut(campo) = "w" Then linea = linea & separadorSalida & "    w     "
                                    If campoOut(campo) = "N" Then linea = linea & separadorSalida & "   N   "
                                    If campoOut(campo) = frase30 Then
                                        linea = linea & separadorSalida & " " & frase30 & " "
                                    End If
                                    If campoOut(campo) = frase31 Then linea = linea & separadorSalida & frase31
                                    If campoOut(campo) = frase32 Then
                                        linea = linea & separadorSalida & frase32
                                        codigoEscrito = True
                                    End If
                                Next
                                ' A trailing code heading is added only if a code was already seen
                                ' on the first line and campoOut has no frase32 slot.
                                If hayCodigoExtra = True And codigoEscrito = False Then linea = linea & separadorSalida & frase32
                                PrintLine(archivoSalida, linea)
                            End If
                            'alineación de los datos
                            Do While Len(cadH) < 9
                                ' Heights are left-padded with spaces to nine characters so the
                                ' columns line up: "12.345" becomes "   12.345". Strings of nine
                                ' characters or more are left unchanged.
                                cadH = " " & cadH
                            Loop
                            Do While Len(cadZ) < 9
                                cadZ = " " & cadZ
                            Loop

                            'escribimos los datos calculados al archivo de salida
                            linea = ""
                            ' Every output string passes through rutpunto just before the row is
                            ' assembled, including cadH and cadZ after padding.
                            rutpunto(cadX)
                            rutpunto(cadY)
                            rutpunto(cadH)
                            rutpunto(cadZ)
                            rutpunto(cadOndulacion)
                            rutpunto(cadEscala)
                            rutpunto(cadConvergencia)
                            rutpunto(cadLatitud)
                            rutpunto(cadLongitud)
                            codigoEscrito = False
                            'pasamos e imprimimos las líneas al archivo de salida
                            For campo = 1 To 11
                                ' This takes effect only on the first pass of the field loop. A
                                ' line without a name takes the next value of numPunto, which
                                ' counts unnamed points across the whole file, so names A, blank,
                                ' blank become A, 1, 2.
                                If nombrePunto = "" Then
                                    numPunto = numPunto + 1
                                    nombrePunto = Trim(Str(numPunto))
                                End If

                                ' Fields are appended in campoOut order for slots 1 to 11, each
                                ' prefixed with the separator. The plane and ECEF slots share
                                ' cadX, cadY and cadH, so those columns hold whatever the chosen
                                ' output type placed in them.
                                If campoOut(campo) = frase29 Then linea = linea & separadorSalida & nombrePunto
                                If campoOut(campo) = "X" Or campoOut(campo) = "X ECEF" Then linea = linea & separadorSalida & cadX
                                If campoOut(campo) = "Y" Or campoOut(campo) = "Y ECEF" Then linea = linea & separadorSalida & cadY
                                If campoOut(campo) = "h" Or campoOut(campo) = "Z ECEF" Then linea = linea & separadorSalida & cadH
                                If campoOut(campo) = "Z" Then linea = linea & separadorSalida & cadZ
                                If campoOut(campo) = frase34 Then linea = linea & separadorSalida & cadLatitud
                                If campoOut(campo) = frase33 Then linea = linea & separadorSalida & cadLongitud
                                If campoOut(campo) = "k" Then linea = linea & separadorSalida & cadEscala
                                If campoOut(campo) = "w" Then linea = linea & separadorSalida & cadConvergencia
                                If campoOut(campo) = "N" Then linea = linea & separadorSalida & cadOndulacion
                                If campoOut(campo) = frase30 Then linea = linea & separadorSalida & husoSalida
                                If campoOut(campo) = frase31 Then linea = linea & separadorSalida & hemiSalida
                                If campoOut(campo) = frase32 Then
                                    linea = linea & separadorSalida & codigo
                                    codigoEscrito = True
                                End If
                            Next
                            ' When codes exist but campoOut has no frase32 slot, the code goes at
                            ' the end of the row, matching the trailing heading.
                            If hayCodigoExtra = True And codigoEscrito = False Then linea = linea & separadorSalida & codigo

                            ' This drops the separator in front of the first field: ",P1,100.000"
                            ' becomes "P1,100.000". With a space separator, one space is removed
                            ' here and Trim removes the rest.
                            linea = Mid(linea, 2, Len(linea) - 1)
                            linea = Trim(linea)
                            PrintLine(archivoSalida, linea)
                            ' The shared CalOndulacionFets is cleared after each written row.
                            CalOndulacionFets = False
                        End If
                    Loop
                End If

                ' frase23 mode runs the other way. Input is taken as local and goes through local
                ' plane, local geodesic and local ECEF, then the table parameters with direction
                ' de_iz, then global geodesic and UTM. Output values are read from the global
                ' side.
                If comboModoArchi.Text = frase23 Then
                    'recogemos los parámetros del datum si escogen modo
                    marcaDatum = "" 'marcaDatumIN
                    ' Projection parameters, table lookups and cleared output strings are prepared
                    ' exactly as in the frase24 mode.
                    Call rut_buscardatos_proyectada(marcaDatum, parProy1, parProy2, parProy3, parProy4, parProy5, parProy6, parProy7, parProy8, parProy9, parProy10, parProy11, parProy12, parProy13, parProy14, parProy15)

                    codTransformacion = ""
                    paisArchi = Trim(ComboPaisArchi.Text)
                    proyecArchi = Trim(ComboProyecArchi.Text)
                    datumArchi = Trim(ComboDatumArchi.Text)

                    ' Same last-match-wins scan of country, projection and datum as in the frase24
                    ' mode. The parameters found here feed the de_iz datum change.
                    For fila = 1 To totmattabla
                        paisFila = Trim(mattabla(fila, 1))
                        proyecFila = Trim(mattabla(fila, 3))
                        datumFila = Trim(mattabla(fila, 5)) & "/" & Trim(mattabla(fila, 18))

                        If paisFila = paisArchi And proyecFila = proyecArchi And datumFila = datumArchi Then
                            codTransformacion = Trim(mattabla(fila, 19))

                            paramDirecto1 = Val(Trim(mattabla(fila, 20)))
                            paramDirecto2 = Val(Trim(mattabla(fila, 21)))
                            paramDirecto3 = Val(Trim(mattabla(fila, 22)))
                            paramDirecto4 = Val(Trim(mattabla(fila, 23)))
                            paramDirecto5 = Val(Trim(mattabla(fila, 24)))
                            paramDirecto6 = Val(Trim(mattabla(fila, 25)))
                            paramDirecto7 = Val(Trim(mattabla(fila, 26)))
                            paramInverso1 = Val(Trim(mattabla(fila, 27)))
                            paramInverso2 = Val(Trim(mattabla(fila, 28)))
                            paramInverso3 = Val(Trim(mattabla(fila, 29)))
                            paramInverso4 = Val(Trim(mattabla(fila, 30)))
                            paramInverso5 = Val(Trim(mattabla(fila, 31)))
                            paramInverso6 = Val(Trim(mattabla(fila, 32)))
                            paramInverso7 = Val(Trim(mattabla(fila, 33)))
                        End If
                    Next


                    For fila = 1 To totmattabla
                        paisFila = Trim(mattabla(fila, 1))
                        If paisFila = Trim(ComboPais.Text) Then
                            LatitudPositiva = Trim(mattabla(fila, 13))
                            LongitudPositiva = Trim(mattabla(fila, 14))
                        End If
                    Next
                    ' Output strings are cleared once per run, as in the frase24 mode.
                    cadX = ""
                    cadY = ""
                    cadH = ""
                    cadZ = ""
                    cadOndulacion = ""
                    cadEscala = ""
                    nombrePunto = ""
                    cadLatitud = ""
                    cadLongitud = ""
                    cadEscala = ""
                    cadConvergencia = ""
                    codigo = ""
                    husoSalida = Huso1.Text
                    hemiSalida = Hemi1.Text

                    numLinea = 0
                    cadena1 = "" 'cadena1
                    cadena2 = "" 'para guardar la cadena2
                    cadena3 = "" 'guardar cadena3
                    cadena4 = "" 'guardar cadena4
                    cadena5 = ""
                    longitudTexto = ""
                    latitudTexto = ""
                    hayCodigoExtra = False
                    'leemos cada línea del archivo de entrada hasta el final del archvio
                    Do While Not EOF(archivoEntrada)
                        ' The counter again drives the progress bar and the first-line header
                        ' test.
                        numLinea = numLinea + 1
                        Progres.Value = numLinea
                        nombrePunto = ""
                        ' recalcular_proyec_proyecUTM is cleared for each line. If the conversion
                        ' chain below sets it, the chain runs again from fgeoid.
                        recalcular_proyec_proyecUTM = False
                        'leemos una línea
                        linea = LineInput(archivoEntrada)
                        If Trim(linea) = "" Then
                        Else
                            rut_leercampos(linea, cadena1, cadena2, cadena3, cadena4, cadena5)
                            If cadena1 = "" And cadena2 = "" And cadena3 = "" Then Continue Do
                            If Val(cadena1) = 0 And Val(cadena2) = 0 And Val(cadena3) = 0 Then Continue Do
                            rutpunto(cadena1)
                            rutpunto(cadena2)
                            rutpunto(cadena3)
                            rutpunto(cadena4)
                            rutpunto(cadena5)

                            valores(1) = cadena1
                            valores(2) = cadena2
                            valores(3) = cadena3
                            valores(4) = cadena4
                            valores(5) = cadena5

                            'buscamos las posiciones donde están las coordenadas y
                            'guardamos en las variables correspondientes
                            For campo = 1 To 5
                                If campoIn(campo) = frase29 Then nombrePunto = valores(campo)
                                If campoIn(campo) = "X" Or campoIn(campo) = "X ECEF" Then xEntrada = Val(valores(campo))
                                If campoIn(campo) = "Y" Or campoIn(campo) = "Y ECEF" Then yEntrada = Val(valores(campo))
                                If campoIn(campo) = "h" Or campoIn(campo) = "Z ECEF" Then hEntrada = Val(valores(campo))
                                If campoIn(campo) = "Z" Then zzz = Val(valores(campo))
                                If campoIn(campo) = frase34 Then
                                    latitud = Val(valores(campo))
                                    latitudTexto = valores(campo)
                                End If
                                If campoIn(campo) = frase33 Then
                                    longitud = Val(valores(campo))
                                    longitudTexto = valores(campo)
                                End If
                                If campoIn(campo) = frase32 Then codigo = Trim(valores(campo))
                                If campoIn(campo) = "extraCodic" Then
                                    codigo = Trim(valores(campo))
                                    If Trim(codigo) <> "" Then hayCodigoExtra = True
                                End If
                            Next

                            ' Geocentric input is taken as local here. It is converted to local
                            ' geodesic and projected, so the shared chain can start from xLocal
                            ' and yLocal. hEntrada is then replaced by the projected height Z2p.
                            If tipoEntrada = frase20 Then
                                xEcefL = xEntrada
                                yEcefL = yEntrada
                                zEcefL = hEntrada
                                ambito = "local"
                                FFtrans_Geocentricas_Geodesicas(ambito, xEcefL, yEcefL, zEcefL, lonGradL, lonMinL, lonSegL, latGradL, latMinL, latSegL, altL)
                                ambito = "local"
                                FFtrans_Geodesicas_Proyectadas(ambito, lonGradL, lonMinL, lonSegL, latGradL, latMinL, latSegL, altL, marcaDatum, parProy1, parProy2, parProy3, parProy4, parProy5, parProy6, parProy7, parProy8, parProy9, parProy10, parProy11, parProy12, parProy13, parProy14, parProy15, xLocal, yLocal, Z2p, escalaLocal, convGradLocal, convMinLocal, convSegLocal)

                                hEntrada = Z2p
                            End If

                            ' Geodesic input is taken as local. It is parsed, split into signed
                            ' parts and projected to local plane coordinates before the shared
                            ' chain.
                            If tipoEntrada = frase19 Then
                                'hay que convertir las coordenadas geodesicas de entrada a grados decimales
                                If formgradoIN <> "GGMM.SSSS" Then
                                    ' Same format detection as in the frase24 mode, but without
                                    ' the N or S suffix check on the longitude text.
                                    conMinutos = False
                                    conSegundos = False

                                    If Mid(longitudTexto, Len(longitudTexto), 1) = "W" Or Mid(longitudTexto, Len(longitudTexto), 1) = "O" Or Mid(longitudTexto, Len(longitudTexto), 1) = "E" Then
                                        If InStr(1, longitudTexto, "'", CompareMethod.Text) <> 0 Then conMinutos = True
                                        If InStr(1, longitudTexto, """", CompareMethod.Text) <> 0 Then conSegundos = True
                                        If conMinutos = False And conSegundos = False Then formgradoIN = "GG.GGGGGG"
                                        If conMinutos = True And conSegundos = False Then formgradoIN = "GG.MMMMMM"
                                        If conMinutos = True And conSegundos = True Then formgradoIN = "GG.MMSSSS"

                                        rut_extraer_unidades(formgradoIN, longitudTexto, longitud)
                                        rut_extraer_unidades(formgradoIN, latitudTexto, latitud)
                                    End If
                                End If

                                If formgradoIN = "GG.GGGGGG" Then
                                    lonDecimal = longitud
                                    latDecimal = latitud
                                Else
                                    If formgradoIN = "GG.MMMMMM" Then
                                        rutconvertir_a_grados("GG.MMMMMM", longitud, lonDecimal)
                                        rutconvertir_a_grados("GG.MMMMMM", latitud, latDecimal)
                                    End If
                                    If formgradoIN = "GG.MMSSSS" Then
                                        rutconvertir_a_grados("GG.MMSSSS", longitud, lonDecimal)
                                        rutconvertir_a_grados("GG.MMSSSS", latitud, latDecimal)
                                    End If
                                    If formgradoIN = "GGMM.SSSS" Then
                                        rutconvertir_a_grados("GGMM.SSSS", longitud, lonDecimal)
                                        rutconvertir_a_grados("GGMM.SSSS", latitud, latDecimal)
                                    End If
                                End If

                                lonGradL = Fix(lonDecimal)
                                lonMinL = Fix((lonDecimal - lonGradL) * 60)
                                lonSegL = (((lonDecimal - lonGradL) * 60) - lonMinL) * 60
                                latGradL = Fix(latDecimal)
                                latMinL = Fix((latDecimal - latGradL) * 60)
                                latSegL = (((latDecimal - latGradL) * 60) - latMinL) * 60

                                ' opH2p and opZ2p also record which height came in. A non-zero h
                                ' column becomes altL and selects opH2p; otherwise the Z column is
                                ' used and opZ2p is selected. An h of exactly 0 is therefore
                                ' treated as missing.
                                If hEntrada <> 0 Then
                                    altL = hEntrada
                                    opH2p.Checked = True
                                Else
                                    altL = zzz
                                    opZ2p.Checked = True
                                End If
                                ambito = "local"
                                FFtrans_Geodesicas_Proyectadas(ambito, lonGradL, lonMinL, lonSegL, latGradL, latMinL, latSegL, altL, marcaDatum, parProy1, parProy2, parProy3, parProy4, parProy5, parProy6, parProy7, parProy8, parProy9, parProy10, parProy11, parProy12, parProy13, parProy14, parProy15, xLocal, yLocal, Z2p, escalaLocal, convGradLocal, convMinLocal, convSegLocal)

                                ' After projection, Z2p is written back into whichever height the
                                ' input used and the other is zeroed, so the choice at the start
                                ' of the shared chain sees a single height.
                                If opH2p.Checked = True Then
                                    hEntrada = Z2p
                                    zzz = 0.0#
                                Else
                                    hEntrada = 0.0#
                                    zzz = Z2p
                                End If
                            End If

                            ' Projected input goes straight to the local plane values, with h as
                            ' Z2p and ZZ2p cleared.
                            If tipoEntrada = frase18 Then
                                'si de entrada es proyectada sacamos las proyectadas
                                xLocal = xEntrada 'x2p
                                yLocal = yEntrada 'y2p
                                Z2p = hEntrada 'z2p
                                ZZ2p = 0.0#
                            End If


                            ' recalcular_ProProUTM is cleared before the chain. A non-zero
                            ' hEntrada becomes Z2p with opH2p; otherwise zzz goes to ZZ2p with
                            ' opZ2p. When a geoid other than frase37 is selected and the height
                            ' came from Z, ZZ2p then replaces Z2p for the chain.
                            recalcular_ProProUTM = False
                            If hEntrada <> 0 Then
                                Z2p = hEntrada
                                opH2p.Checked = True
                            Else
                                ZZ2p = zzz
                                opZ2p.Checked = True
                            End If
                            'aplicamos la ondulación geoidal del fichero rejillaFGeoid escogido en el menú
                            If ComboGeoide.Text <> frase37 And opZ2p.Checked = True Then Z2p = ZZ2p

' Target of the repeat jump below. Only the chain from here to the flag check runs again, using
' the current Z2p.
fgeoid:

                            ' Zone and hemisphere texts are read from the form again on each pass
                            ' through fgeoid.
                            husoTexto = Val(Huso1.Text)
                            hemisferio = Trim(Hemi1.Text)
                            ambito = "local"
                            ' The chain runs local plane to local geodesic, to local ECEF, then
                            ' datum change de_iz to global ECEF, to global geodesic, and finally
                            ' to UTM.
                            FFtrans_Proyectadas_Geodesicas(ambito, xLocal, yLocal, Z2p, marcaDatum, parProy1, parProy2, parProy3, parProy4, parProy5, parProy6, parProy7, parProy8, parProy9, parProy10, parProy11, parProy12, parProy13, parProy14, parProy15, lonGradL, lonMinL, lonSegL, latGradL, latMinL, latSegL, altL, escalaLocal, convGradLocal, convMinLocal, convSegLocal)
                            ambito = "local"
                            FFtrans_Geodesicas_Geocentricas(ambito, lonGradL, lonMinL, lonSegL, latGradL, latMinL, latSegL, altL, zOrtoL, xEcefL, yEcefL, zEcefL)
                            direccion = "de_iz"
                            FFtrans_Geocentricas_Geocentricas(direccion, xEcefL, yEcefL, zEcefL, codTransformacion, paramDirecto1, paramDirecto2, paramDirecto3, paramDirecto4, paramDirecto5, paramDirecto6, paramDirecto7, paramInverso1, paramInverso2, paramInverso3, paramInverso4, paramInverso5, paramInverso6, paramInverso7, xEcefG, yEcefG, zEcefG)
                            ambito = "global" ' por defecto todos los cálculos para obtener las geodésicas los hacemos al ámbito global
                            FFtrans_Geocentricas_Geodesicas(ambito, xEcefG, yEcefG, zEcefG, lonGradG, lonMinG, lonSegG, latGradG, latMinG, latSegG, altG)
                            ambito = "global"
                            DireccionConversion = "de_iz"
                            direccion = "de_iz"
                            FFtrans_Geodesicas_ProyectadasUTM(ambito, lonGradG, lonMinG, lonSegG, latGradG, latMinG, latSegG, altG, zOrtoG, xUTM, yUTM, hUTM, zUTM, escalaUTM, convGradUTM, convMinUTM, convSegUTM)
                            ' Only the last call of the chain is followed by a finalizar check; a
                            ' stop raised earlier in the chain is acted on here.
                            If finalizar = True Then GoTo fin

                            ' The flag is cleared before the jump, so the chain repeats only while
                            ' a routine keeps setting it. Each repeat restarts at fgeoid without
                            ' reading the line again.
                            If recalcular_proyec_proyecUTM = True Then
                                recalcular_proyec_proyecUTM = False
                                GoTo fgeoid
                            End If

                            ' Undulation here is hUTM minus Zortogeneral, written with six
                            ' decimals whatever Combodeci says.
                            cadOndulacion = Format(hUTM - Zortogeneral, "0.000000")

                            ' Convergence comes from the UTM conversion, not from the local
                            ' projection.
                            cadConvergencia = Trim(Str(convGradUTM)) & "º" & Trim(Str(convMinUTM)) & "'" & Trim(Format(convSegUTM, "0.00")) & "''"

                            ' cadZ again takes Zortogeneral with three or four decimals. Any other
                            ' Combodeci value leaves it unchanged.
                            If Val(Combodeci.Text) = 3 Then cadZ = Format(Zortogeneral, "0.000")
                            If Val(Combodeci.Text) = 4 Then cadZ = Format(Zortogeneral, "0.0000")

                            ' Projected output writes UTM coordinates, height and scale. Local
                            ' plane values are not written in this mode.
                            If tipoSalida = frase18 Then
                                If Val(Combodeci.Text) = 3 Then
                                    cadX = Format(xUTM, "0.000")
                                    cadY = Format(yUTM, "0.000")
                                    cadH = Format(hUTM, "0.000")
                                    cadEscala = Format(escalaUTM, "0.00000000")
                                End If

                                If Val(Combodeci.Text) = 4 Then
                                    cadX = Format(xUTM, "0.0000")
                                    cadY = Format(yUTM, "0.0000")
                                    cadH = Format(hUTM, "0.0000")
                                    cadEscala = Format(escalaUTM, "0.00000000")
                                End If
                            End If

                            ' Geocentric output writes the global ECEF values produced by the
                            ' datum change.
                            If tipoSalida = frase20 Then
                                If Val(Combodeci.Text) = 3 Then
                                    cadX = Format(xEcefG, "0.000")
                                    cadY = Format(yEcefG, "0.000")
                                    cadH = Format(zEcefG, "0.000")
                                    cadEscala = Format(escalaUTM, "0.00000000")
                                End If

                                If Val(Combodeci.Text) = 4 Then
                                    cadX = Format(xEcefG, "0.0000")
                                    cadY = Format(yEcefG, "0.0000")
                                    cadH = Format(zEcefG, "0.0000")
                                    cadEscala = Format(escalaUTM, "0.00000000")
                                End If

                            End If

                            ' Geodesic output uses the global parts, rebuilt as signed decimal
                            ' degrees just as in the frase24 mode.
                            If tipoSalida = frase19 Then
                                longitud = lonGradG + ((lonMinG + (lonSegG / 60)) / 60)
                                latitud = latGradG + ((latMinG + (latSegG / 60)) / 60)

                                'el decimal el de longitud porque es el que sale en grados decimales al seleccionar grados decimales
                                If formgradosal = "GG.GGGGGG" Then 'solo las grados cambian. está en grados decimales
                                    If vcadena4 = "unidadesSI" Then
                                        gradosAbs = longitud
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        cadLongitud = Format(gradosAbs, "0.000000000") & "º"
                                        If longitud >= 0 Then cadLongitud = cadLongitud + "E" Else cadLongitud = cadLongitud + "W"
                                        rutpunto(cadLongitud)
                                        gradosAbs = latitud
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        cadLatitud = Format(gradosAbs, "0.000000000") & "º"
                                        If latitud >= 0 Then cadLatitud = cadLatitud + "N" Else cadLatitud = cadLatitud + "S"
                                        rutpunto(cadLatitud)
                                    Else
                                        cadLongitud = Format(longitud, "0.000000000")
                                        cadLatitud = Format(latitud, "0.000000000")
                                    End If
                                End If

                                ' Degree and decimal-minute text from the global parts. E or N
                                ' requires both the degree and minute parts to be non-negative.
                                If formgradosal = "GG.MMMMMM" Then 'cambian grados y minutos
                                    If vcadena4 = "unidadesSI" Then
                                        gradosAbs = lonGradG
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        minutosAbs = lonMinG + (lonSegG / 60)
                                        If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                        cadLongitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00.00000000") & "'"
                                        If lonGradG >= 0 And lonMinG >= 0 Then cadLongitud = cadLongitud + "E" Else cadLongitud = cadLongitud + "W"
                                        rutpunto(cadLongitud)
                                        gradosAbs = latGradG
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        minutosAbs = latMinG + (latSegG / 60)
                                        If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                        cadLatitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00.00000000") & "'"
                                        If latGradG >= 0 And latMinG >= 0 Then cadLatitud = cadLatitud + "N" Else cadLatitud = cadLatitud + "S"
                                        rutpunto(cadLatitud)
                                    Else
                                        rutconvertir_de_grados("GG.MMMMMM", longitud, lonSalida)
                                        cadLongitud = Format(lonSalida, "0.000000000")
                                        rutconvertir_de_grados("GG.MMMMMM", latitud, latSalida)
                                        cadLatitud = Format(latSalida, "0.000000000")
                                    End If

                                End If

                                ' Degrees, minutes and seconds from the global parts. The letter
                                ' follows the sign of the degree part alone.
                                If formgradosal = "GG.MMSSSS" Then 'cambian grados, minutos y segundos
                                    If vcadena4 = "unidadesSI" Then
                                        gradosAbs = lonGradG
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        minutosAbs = lonMinG
                                        If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                        segundosAbs = lonSegG
                                        If segundosAbs < 0 Then segundosAbs = -segundosAbs
                                        cadLongitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00") & "'" & Format(segundosAbs, "00.0000") & """"
                                        If lonGradG >= 0 Then cadLongitud = cadLongitud + "E" Else cadLongitud = cadLongitud + "W"
                                        rutpunto(cadLongitud)
                                        gradosAbs = latGradG
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        minutosAbs = latMinG
                                        If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                        segundosAbs = latSegG
                                        If segundosAbs < 0 Then segundosAbs = -segundosAbs
                                        cadLatitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00") & "'" & Format(segundosAbs, "00.0000") & """"
                                        If latGradG >= 0 Then cadLatitud = cadLatitud + "N" Else cadLatitud = cadLatitud + "S"
                                        rutpunto(cadLatitud)
                                    Else
                                        rutconvertir_de_grados("GG.MMSSSS", longitud, lonSalida)
                                        cadLongitud = Format(lonSalida, "0.000000000")
                                        rutconvertir_de_grados("GG.MMSSSS", latitud, latSalida)
                                        cadLatitud = Format(latSalida, "0.000000000")
                                    End If

                                End If

                                ' With unidadesSI, same text as GG.MMMMMM. Without it, the
                                ' GGMM.MMMM format name is passed to rutconvertir_de_grados.
                                If formgradosal = "GGMM.MMMM" Then
                                    If vcadena4 = "unidadesSI" Then
                                        gradosAbs = lonGradG
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        minutosAbs = lonMinG + (lonSegG / 60)
                                        If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                        cadLongitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00.00000000") & "'"
                                        If lonGradG >= 0 And lonMinG >= 0 Then cadLongitud = cadLongitud + "E" Else cadLongitud = cadLongitud + "W"
                                        rutpunto(cadLongitud)
                                        gradosAbs = latGradG
                                        If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                        minutosAbs = latMinG + (latSegG / 60)
                                        If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                        cadLatitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00.00000000") & "'"
                                        If latGradG >= 0 And latMinG >= 0 Then cadLatitud = cadLatitud + "N" Else cadLatitud = cadLatitud + "S"
                                        rutpunto(cadLatitud)
                                    Else
                                        rutconvertir_de_grados("GGMM.MMMM", longitud, lonSalida)
                                        cadLongitud = Format(lonSalida, "0.000000000")
                                        rutconvertir_de_grados("GGMM.MMMM", latitud, latSalida)
                                        cadLatitud = Format(latSalida, "0.000000000")
                                    End If
                                End If
                                ' For geodesic output, the h column carries the global ellipsoidal
                                ' height altG.
                                If Val(Combodeci.Text) = 3 Then cadH = Format(altG, "0.000")
                                If Val(Combodeci.Text) = 4 Then cadH = Format(altG, "0.0000")
                            End If

                            ' Header for the first physical line, built from campoOut exactly as
                            ' in the frase24 mode.
                            If Checkcabecera.Checked = True And numLinea = 1 Then
                                linea = ""

                                codigoEscrito = False
                                For campo = 1 To 11
                                    If campoOut(campo) = frase29 Then linea = linea & " " & frase29 & " "
                                    If campoOut(campo) = "X" Then linea = linea & separadorSalida & "   X   "
                                    If campoOut(campo) = "X ECEF" Then linea = linea & separadorSalida & " X ECEF "
                                    If campoOut(campo) = "Y" Then linea = linea & separadorSalida & "   Y   "
                                    If campoOut(campo) = "Y ECEF" Then linea = linea & separadorSalida & " Y ECEF "
                                    If campoOut(campo) = "h" Then linea = linea & separadorSalida & "   h   "
                                    If campoOut(campo) = "Z ECEF" Then linea = linea & separadorSalida & " Z ECEF "
                                    If campoOut(campo) = "Z" Then linea = linea & separadorSalida & "   Z   "
                                    If campoOut(campo) = frase34 Then
                                        linea = linea & separadorSalida & " " & frase34 & " "
                                    End If
                                    If campoOut(campo) = frase33 Then
                                        linea = linea & separadorSalida & " " & frase33 & " "
                                    End If
                                    If campoOut(campo) = "k" Then linea = linea & separadorSalida & "   k   "
                                    If campoOut(campo) = "w" Then linea = linea & separadorSalida & "    w     "
                                    If campoOut(campo) = "N" Then linea = linea & separadorSalida & "   N   "
                                    If campoOut(campo) = frase30 Then
                                        linea = linea & separadorSalida & " " & frase30 & " "
                                    End If
                                    If campoOut(campo) = frase31 Then linea = linea & separadorSalida & frase31
                                    If campoOut(campo) = frase32 Then
                                        linea = linea & separadorSalida & frase32
                                        codigoEscrito = True
                                    End If
                                Next
                                ' Trailing code heading when a code was seen on the first line and
                                ' campoOut has no frase32 slot.
                                If hayCodigoExtra = True And codigoEscrito = False Then linea = linea & separadorSalida & frase32
                                PrintLine(archivoSalida, linea)

                            End If
                            'alineación de los datos
                            Do While Len(cadH) < 9
                                ' Same nine-character left padding of cadH and cadZ as in the
                                ' frase24 mode.
                                cadH = " " & cadH
                            Loop
                            Do While Len(cadZ) < 9
                                cadZ = " " & cadZ
                            Loop


                            'escribimos los datos calculados al archivo de salida
                            linea = ""
                            ' Strings pass through rutpunto before the row is assembled, as in the
                            ' frase24 mode.
                            rutpunto(cadX)
                            rutpunto(cadY)
                            rutpunto(cadH)
                            rutpunto(cadZ)
                            rutpunto(cadOndulacion)
                            rutpunto(cadEscala)
                            rutpunto(cadConvergencia)
                            rutpunto(cadLatitud)
                            rutpunto(cadLongitud)
                            codigoEscrito = False
                            'pasamos e imprimimos las líneas al archivo de salida
                            For campo = 1 To 11
                                ' Unnamed points continue the same numPunto sequence used by the
                                ' whole file.
                                If nombrePunto = "" Then
                                    numPunto = numPunto + 1
                                    nombrePunto = Trim(Str(numPunto))
                                End If

                                If campoOut(campo) = frase29 Then linea = linea & separadorSalida & nombrePunto
                                If campoOut(campo) = "X" Or campoOut(campo) = "X ECEF" Then linea = linea & separadorSalida & cadX
                                If campoOut(campo) = "Y" Or campoOut(campo) = "Y ECEF" Then linea = linea & separadorSalida & cadY
                                If campoOut(campo) = "h" Or campoOut(campo) = "Z ECEF" Then linea = linea & separadorSalida & cadH
                                If campoOut(campo) = "Z" Then linea = linea & separadorSalida & cadZ
                                If campoOut(campo) = frase34 Then linea = linea & separadorSalida & cadLatitud
                                If campoOut(campo) = frase33 Then linea = linea & separadorSalida & cadLongitud
                                If campoOut(campo) = "k" Then linea = linea & separadorSalida & cadEscala
                                If campoOut(campo) = "w" Then linea = linea & separadorSalida & cadConvergencia
                                If campoOut(campo) = "N" Then linea = linea & separadorSalida & cadOndulacion
                                If campoOut(campo) = frase30 Then linea = linea & separadorSalida & husoSalida
                                If campoOut(campo) = frase31 Then linea = linea & separadorSalida & hemiSalida
                                If campoOut(campo) = frase32 Then
                                    linea = linea & separadorSalida & codigo
                                    codigoEscrito = True
                                End If
                            Next
                            ' Code appended at the end of the row when there is no frase32 slot,
                            ' matching the header.
                            If hayCodigoExtra = True And codigoEscrito = False Then linea = linea & separadorSalida & codigo
                            ' This drops the leading separator, and Trim clears any spaces left
                            ' from a space separator.
                            linea = Mid(linea, 2, Len(linea) - 1)
                            linea = Trim(linea)
                            PrintLine(archivoSalida, linea)
                            CalOndulacionFets = False
                        End If
                    Loop
                End If
            End If
            'ahora queda por hacer la conversión the proyectadas a proyectadas de otros sistemas de referencia

            If checkDatumArchi.Checked = False Then
                ' Without a datum change, every conversion stays local. Input goes to local
                ' geodesic, local plane and local ECEF as needed, and the output reads those
                ' values. Each input branch sets its own undulation, convergence and cadZ, because
                ' this mode has no shared chain after them.
                marcaDatum = "" 'marcaDatumIN
                Call rut_buscardatos_proyectada(marcaDatum, parProy1, parProy2, parProy3, parProy4, parProy5, parProy6, parProy7, parProy8, parProy9, parProy10, parProy11, parProy12, parProy13, parProy14, parProy15)


                codTransformacion = ""
                paisArchi = Trim(ComboPaisArchi.Text)
                proyecArchi = Trim(ComboProyecArchi.Text)
                datumArchi = Trim(ComboDatumArchi.Text)

                ' The table scan still runs with the same matching rule and last-match-wins
                ' behaviour, filling codTransformacion and the fourteen parameters.
                For fila = 1 To totmattabla
                    paisFila = Trim(mattabla(fila, 1))
                    proyecFila = Trim(mattabla(fila, 3))
                    datumFila = Trim(mattabla(fila, 5)) & "/" & Trim(mattabla(fila, 18))

                    If paisFila = paisArchi And proyecFila = proyecArchi And datumFila = datumArchi Then
                        codTransformacion = Trim(mattabla(fila, 19))

                        paramDirecto1 = Val(Trim(mattabla(fila, 20)))
                        paramDirecto2 = Val(Trim(mattabla(fila, 21)))
                        paramDirecto3 = Val(Trim(mattabla(fila, 22)))
                        paramDirecto4 = Val(Trim(mattabla(fila, 23)))
                        paramDirecto5 = Val(Trim(mattabla(fila, 24)))
                        paramDirecto6 = Val(Trim(mattabla(fila, 25)))
                        paramDirecto7 = Val(Trim(mattabla(fila, 26)))
                        paramInverso1 = Val(Trim(mattabla(fila, 27)))
                        paramInverso2 = Val(Trim(mattabla(fila, 28)))
                        paramInverso3 = Val(Trim(mattabla(fila, 29)))
                        paramInverso4 = Val(Trim(mattabla(fila, 30)))
                        paramInverso5 = Val(Trim(mattabla(fila, 31)))
                        paramInverso6 = Val(Trim(mattabla(fila, 32)))
                        paramInverso7 = Val(Trim(mattabla(fila, 33)))
                    End If
                Next


                ' The shared LatitudPositiva and LongitudPositiva are again taken from the last
                ' row for ComboPais.
                For fila = 1 To totmattabla
                    paisFila = Trim(mattabla(fila, 1))
                    If paisFila = Trim(ComboPais.Text) Then
                        LatitudPositiva = Trim(mattabla(fila, 13))
                        LongitudPositiva = Trim(mattabla(fila, 14))
                    End If
                Next
                cadX = ""
                cadY = ""
                cadH = ""
                cadZ = ""
                cadOndulacion = ""
                cadEscala = ""
                nombrePunto = ""
                cadLatitud = ""
                cadLongitud = ""
                cadEscala = ""
                cadConvergencia = ""
                codigo = ""
                husoSalida = Huso1.Text
                hemiSalida = Hemi1.Text

                numLinea = 0
                cadena1 = "" 'cadena1
                cadena2 = "" 'para guardar la cadena2
                cadena3 = "" 'guardar cadena3
                cadena4 = "" 'guardar cadena4
                cadena5 = ""
                longitudTexto = ""
                latitudTexto = ""
                hayCodigoExtra = False
                'leemos cada línea del archivo de entrada hasta el final del archvio
                Do While Not EOF(archivoEntrada)
                    ' Same per-line counter for progress and for the first-line header test.
                    numLinea = numLinea + 1
                    Progres.Value = numLinea
                    nombrePunto = ""
                    recalcular_proyec_proyecUTM = False
                    'leemos una línea
                    linea = LineInput(archivoEntrada)
                    If Trim(linea) = "" Then
                    Else
                        rut_leercampos(linea, cadena1, cadena2, cadena3, cadena4, cadena5)
                        If cadena1 = "" And cadena2 = "" And cadena3 = "" Then Continue Do
                        ' Same skip rule as in the other modes: a line whose first three fields
                        ' all give 0 with Val writes nothing, and if that is the first line, no
                        ' header either.
                        If Val(cadena1) = 0 And Val(cadena2) = 0 And Val(cadena3) = 0 Then Continue Do
                        rutpunto(cadena1)
                        rutpunto(cadena2)
                        rutpunto(cadena3)
                        rutpunto(cadena4)
                        rutpunto(cadena5)

                        valores(1) = cadena1
                        valores(2) = cadena2
                        valores(3) = cadena3
                        valores(4) = cadena4
                        valores(5) = cadena5

                        'buscamos las posiciones donde están las coordenadas y
                        'guardamos en las variables correspondientes
                        For campo = 1 To 5
                            If campoIn(campo) = frase29 Then nombrePunto = valores(campo)
                            If campoIn(campo) = "X" Or campoIn(campo) = "X ECEF" Then xEntrada = Val(valores(campo))
                            If campoIn(campo) = "Y" Or campoIn(campo) = "Y ECEF" Then yEntrada = Val(valores(campo))
                            If campoIn(campo) = "h" Or campoIn(campo) = "Z ECEF" Then hEntrada = Val(valores(campo))
                            If campoIn(campo) = "Z" Then zzz = Val(valores(campo))
                            If campoIn(campo) = frase34 Then
                                latitud = Val(valores(campo))
                                latitudTexto = valores(campo)
                            End If
                            If campoIn(campo) = frase33 Then
                                longitud = Val(valores(campo))
                                longitudTexto = valores(campo)
                            End If
                            If campoIn(campo) = frase32 Then codigo = Trim(valores(campo))
                            If campoIn(campo) = "extraCodic" Then
                                codigo = Trim(valores(campo))
                                If Trim(codigo) <> "" Then hayCodigoExtra = True
                            End If
                        Next


                        ' Geocentric input gives local geodesic with height altL and then local
                        ' plane coordinates. The geodesic and plane outputs come from these
                        ' values.
                        If tipoEntrada = frase20 Then
                            xEcefL = xEntrada
                            yEcefL = yEntrada
                            zEcefL = hEntrada
                            ambito = "local"
                            FFtrans_Geocentricas_Geodesicas(ambito, xEcefL, yEcefL, zEcefL, lonGradL, lonMinL, lonSegL, latGradL, latMinL, latSegL, altL)
                            ambito = "local"
                            FFtrans_Geodesicas_Proyectadas(ambito, lonGradL, lonMinL, lonSegL, latGradL, latMinL, latSegL, altL, marcaDatum, parProy1, parProy2, parProy3, parProy4, parProy5, parProy6, parProy7, parProy8, parProy9, parProy10, parProy11, parProy12, parProy13, parProy14, parProy15, xLocal, yLocal, Z2p, escalaLocal, convGradLocal, convMinLocal, convSegLocal)
                            ' Undulation is Z2p minus Zortogeneral with six decimals, independent
                            ' of Combodeci.
                            cadOndulacion = Format(Z2p - Zortogeneral, "0.000000")

                            ' Convergence text from the local projection, in the same form as the
                            ' other modes: 0, 12 and 3.456 give 0º12'3.46''.
                            cadConvergencia = Trim(Str(convGradLocal)) & "º" & Trim(Str(convMinLocal)) & "'" & Trim(Format(convSegLocal, "0.00")) & "''"

                            ' cadZ is the fixed text 0.000, whatever Combodeci says; padding later
                            ' makes it "    0.000".
                            cadZ = "0.000"
                        End If

                        ' Geodesic input is parsed and split as in the other modes. It is then
                        ' projected for the plane values and converted to local ECEF for the
                        ' geocentric output.
                        If tipoEntrada = frase19 Then            'en geodesicas grados decimales convertir primero a geodesicas
                            'y despues a proyectada
                            If formgradoIN <> "GGMM.SSSS" Then
                                ' Suffix-based format detection is the same as in the frase23
                                ' mode, again without the N or S check.
                                conMinutos = False
                                conSegundos = False
                                If Mid(longitudTexto, Len(longitudTexto), 1) = "W" Or Mid(longitudTexto, Len(longitudTexto), 1) = "O" Or Mid(longitudTexto, Len(longitudTexto), 1) = "E" Then
                                    If InStr(1, longitudTexto, "'", CompareMethod.Text) <> 0 Then conMinutos = True
                                    If InStr(1, longitudTexto, """", CompareMethod.Text) <> 0 Then conSegundos = True
                                    If conMinutos = False And conSegundos = False Then formgradoIN = "GG.GGGGGG"
                                    If conMinutos = True And conSegundos = False Then formgradoIN = "GG.MMMMMM"
                                    If conMinutos = True And conSegundos = True Then formgradoIN = "GG.MMSSSS"

                                    rut_extraer_unidades(formgradoIN, longitudTexto, longitud)
                                    rut_extraer_unidades(formgradoIN, latitudTexto, latitud)
                                End If
                            End If

                            If formgradoIN = "GG.GGGGGG" Then
                                lonDecimal = longitud
                                latDecimal = latitud
                            Else
                                If formgradoIN = "GG.MMMMMM" Then
                                    rutconvertir_a_grados("GG.MMMMMM", longitud, lonDecimal)
                                    rutconvertir_a_grados("GG.MMMMMM", latitud, latDecimal)
                                End If
                                If formgradoIN = "GG.MMSSSS" Then
                                    rutconvertir_a_grados("GG.MMSSSS", longitud, lonDecimal)
                                    rutconvertir_a_grados("GG.MMSSSS", latitud, latDecimal)
                                End If
                                If formgradoIN = "GGMM.SSSS" Then
                                    rutconvertir_a_grados("GGMM.SSSS", longitud, lonDecimal)
                                    rutconvertir_a_grados("GGMM.SSSS", latitud, latDecimal)
                                End If
                            End If

                            ' Signed degree, minute and second parts come from Fix, as traced in
                            ' the frase24 mode: -3.7525 gives -3, -45, -9.
                            lonGradL = Fix(lonDecimal)
                            lonMinL = Fix((lonDecimal - lonGradL) * 60)
                            lonSegL = (((lonDecimal - lonGradL) * 60) - lonMinL) * 60
                            latGradL = Fix(latDecimal)
                            latMinL = Fix((latDecimal - latGradL) * 60)
                            latSegL = (((latDecimal - latGradL) * 60) - latMinL) * 60
                            ' In this mode only the h column sets the geodesic height; a Z column
                            ' value is not used for geodesic input.
                            altL = hEntrada
                            ambito = "local"
                            ' Projection gives xLocal, yLocal, Z2p, the scale and the convergence
                            ' used by the output strings set just below.
                            FFtrans_Geodesicas_Proyectadas(ambito, lonGradL, lonMinL, lonSegL, latGradL, latMinL, latSegL, altL, marcaDatum, parProy1, parProy2, parProy3, parProy4, parProy5, parProy6, parProy7, parProy8, parProy9, parProy10, parProy11, parProy12, parProy13, parProy14, parProy15, xLocal, yLocal, Z2p, escalaLocal, convGradLocal, convMinLocal, convSegLocal)
                            cadOndulacion = Format(Z2p - Zortogeneral, "0.000000")

                            cadConvergencia = Trim(Str(convGradLocal)) & "º" & Trim(Str(convMinLocal)) & "'" & Trim(Format(convSegLocal, "0.00")) & "''"

                            cadZ = "0.000"
                            ambito = "local"
                            ' Local ECEF is computed so that geocentric output has values for
                            ' geodesic input too.
                            FFtrans_Geodesicas_Geocentricas(ambito, lonGradL, lonMinL, lonSegL, latGradL, latMinL, latSegL, altL, zOrtoL, xEcefL, yEcefL, zEcefL)
                        End If

                        ' Projected input: the inverse projection gives local geodesic coordinates
                        ' and height, and local ECEF follows, so all three output types have
                        ' values.
                        If tipoEntrada = frase18 Then
                            xLocal = xEntrada 'x2p
                            yLocal = yEntrada 'y2p
                            Z2p = hEntrada 'z2p
                            ZZ2p = 0.0#
                            husoTexto = Val(Huso1.Text)
                            hemisferio = Trim(Hemi1.Text)
                            ambito = "local"
                            ' Local plane back to local geodesic, using Z2p from the h column. It
                            ' also returns the scale and convergence written for this line.
                            FFtrans_Proyectadas_Geodesicas(ambito, xLocal, yLocal, Z2p, marcaDatum, parProy1, parProy2, parProy3, parProy4, parProy5, parProy6, parProy7, parProy8, parProy9, parProy10, parProy11, parProy12, parProy13, parProy14, parProy15, lonGradL, lonMinL, lonSegL, latGradL, latMinL, latSegL, altL, escalaLocal, convGradLocal, convMinLocal, convSegLocal)
                            cadOndulacion = Format(Z2p - Zortogeneral, "0.000000")

                            cadConvergencia = Trim(Str(convGradLocal)) & "º" & Trim(Str(convMinLocal)) & "'" & Trim(Format(convSegLocal, "0.00")) & "''"

                            cadZ = "0.000"
                            ambito = "local"
                            FFtrans_Geodesicas_Geocentricas(ambito, lonGradL, lonMinL, lonSegL, latGradL, latMinL, latSegL, altL, zOrtoL, xEcefL, yEcefL, zEcefL)
                        End If

                        ' Projected output writes the local plane values with 3 or 4 decimals and
                        ' the scale with eight.
                        If tipoSalida = frase18 Then
                            If Val(Combodeci.Text) = 3 Then
                                cadX = Format(xLocal, "0.000")
                                cadY = Format(yLocal, "0.000")
                                cadH = Format(Z2p, "0.000")
                                cadEscala = Format(escalaLocal, "0.00000000") 'lo ponemos con 8 decimales
                            End If

                            If Val(Combodeci.Text) = 4 Then
                                cadX = Format(xLocal, "0.0000")
                                cadY = Format(yLocal, "0.0000")
                                cadH = Format(Z2p, "0.0000")
                                cadEscala = Format(escalaLocal, "0.00000000")
                            End If
                        End If

                        ' Geocentric output writes local ECEF.
                        If tipoSalida = frase20 Then
                            If Val(Combodeci.Text) = 3 Then
                                cadX = Format(xEcefL, "0.000")
                                cadY = Format(yEcefL, "0.000")
                                cadH = Format(zEcefL, "0.000")
                                cadEscala = Format(escalaLocal, "0.00000000")                           'lo ponemos con 8 decimales
                            End If

                            If Val(Combodeci.Text) = 4 Then
                                cadX = Format(xEcefL, "0.0000")
                                cadY = Format(yEcefL, "0.0000")
                                cadH = Format(zEcefL, "0.0000")
                                cadEscala = Format(escalaLocal, "0.00000000")
                            End If
                        End If

                        ' Geodesic output rebuilds signed decimal degrees from the local parts and
                        ' formats them per formgradosal and vcadena4, as in the other modes.
                        If tipoSalida = frase19 Then

                            longitud = lonGradL + ((lonMinL + (lonSegL / 60)) / 60)
                            latitud = latGradL + ((latMinL + (latSegL / 60)) / 60)

                            'el decimal el de longitud porque es el que sale en grados decimales al seleccionar grados decimales
                            If formgradosal = "GG.GGGGGG" Then 'solo las grados cambian. está en grados decimales
                                ' With unidadesSI, absolute value plus º and a hemisphere letter.
                                ' Otherwise signed numbers with nine decimals, passed through
                                ' rutpunto here.
                                If vcadena4 = "unidadesSI" Then
                                    gradosAbs = longitud
                                    If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                    cadLongitud = Format(gradosAbs, "0.000000000") & "º"
                                    If longitud >= 0 Then cadLongitud = cadLongitud + "E" Else cadLongitud = cadLongitud + "W"
                                    rutpunto(cadLongitud)
                                    gradosAbs = latitud
                                    If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                    cadLatitud = Format(gradosAbs, "0.000000000") & "º"
                                    If latitud >= 0 Then cadLatitud = cadLatitud + "N" Else cadLatitud = cadLatitud + "S"
                                    rutpunto(cadLatitud)
                                Else
                                    cadLongitud = Format(longitud, "0.000000000")
                                    cadLatitud = Format(latitud, "0.000000000")
                                    rutpunto(cadLongitud)
                                    rutpunto(cadLatitud)
                                End If
                            End If

                            ' Degree and decimal-minute text. E or N only when both the degree and
                            ' minute parts are non-negative.
                            If formgradosal = "GG.MMMMMM" Then 'cambian grados y minutos
                                If vcadena4 = "unidadesSI" Then
                                    gradosAbs = lonGradL
                                    If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                    minutosAbs = lonMinL + (lonSegL / 60)
                                    If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                    cadLongitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00.00000000") & "'"
                                    If lonGradL >= 0 And lonMinL >= 0 Then cadLongitud = cadLongitud + "E" Else cadLongitud = cadLongitud + "W"
                                    rutpunto(cadLongitud)
                                    gradosAbs = latGradL
                                    If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                    minutosAbs = latMinL + (latSegL / 60)
                                    If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                    cadLatitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00.00000000") & "'"
                                    If latGradL >= 0 And latMinL >= 0 Then cadLatitud = cadLatitud + "N" Else cadLatitud = cadLatitud + "S"
                                    rutpunto(cadLatitud)
                                Else
                                    rutconvertir_de_grados("GG.MMMMMM", longitud, lonSalida)
                                    cadLongitud = Format(lonSalida, "0.000000000")
                                    rutconvertir_de_grados("GG.MMMMMM", latitud, latSalida)
                                    cadLatitud = Format(latSalida, "0.000000000")
                                    rutpunto(cadLongitud)
                                    rutpunto(cadLatitud)
                                End If

                            End If

                            ' Degrees, minutes and seconds in absolute value. The letter follows
                            ' the sign of the degree part.
                            If formgradosal = "GG.MMSSSS" Then 'cambian grados, minutos y segundos
                                If vcadena4 = "unidadesSI" Then
                                    gradosAbs = lonGradL
                                    If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                    minutosAbs = lonMinL
                                    If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                    segundosAbs = lonSegL
                                    If segundosAbs < 0 Then segundosAbs = -segundosAbs
                                    cadLongitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00") & "'" & Format(segundosAbs, "00.0000") & """"
                                    If lonGradL >= 0 Then cadLongitud = cadLongitud + "E" Else cadLongitud = cadLongitud + "W"
                                    rutpunto(cadLongitud)
                                    gradosAbs = latGradL
                                    If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                    minutosAbs = latMinL
                                    If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                    segundosAbs = latSegL
                                    If segundosAbs < 0 Then segundosAbs = -segundosAbs
                                    cadLatitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00") & "'" & Format(segundosAbs, "00.0000") & """"
                                    If latGradL >= 0 Then cadLatitud = cadLatitud + "N" Else cadLatitud = cadLatitud + "S"
                                    rutpunto(cadLatitud)
                                Else
                                    rutconvertir_de_grados("GG.MMSSSS", longitud, lonSalida)
                                    cadLongitud = Format(lonSalida, "0.000000000")
                                    rutconvertir_de_grados("GG.MMSSSS", latitud, latSalida)
                                    cadLatitud = Format(latSalida, "0.000000000")
                                    rutpunto(cadLongitud)
                                    rutpunto(cadLatitud)
                                End If

                            End If

                            ' With unidadesSI, same text as GG.MMMMMM. Otherwise
                            ' rutconvertir_de_grados is called with the GGMM.MMMM format name.
                            If formgradosal = "GGMM.MMMM" Then
                                If vcadena4 = "unidadesSI" Then
                                    gradosAbs = lonGradL
                                    If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                    minutosAbs = lonMinL + (lonSegL / 60)
                                    If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                    cadLongitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00.00000000") & "'"
                                    If lonGradL >= 0 And lonMinL >= 0 Then cadLongitud = cadLongitud + "E" Else cadLongitud = cadLongitud + "W"
                                    rutpunto(cadLongitud)
                                    gradosAbs = latGradL
                                    If gradosAbs < 0 Then gradosAbs = -gradosAbs
                                    minutosAbs = latMinL + (latSegL / 60)
                                    If minutosAbs < 0 Then minutosAbs = -minutosAbs
                                    cadLatitud = Format(gradosAbs, "00") & "º" & Format(minutosAbs, "00.00000000") & "'"
                                    If latGradL >= 0 And latMinL >= 0 Then cadLatitud = cadLatitud + "N" Else cadLatitud = cadLatitud + "S"
                                    rutpunto(cadLatitud)
                                Else
                                    rutconvertir_de_grados("GGMM.MMMM", longitud, lonSalida)
                                    cadLongitud = Format(lonSalida, "0.000000000")
                                    rutconvertir_de_grados("GGMM.MMMM", latitud, latSalida)
                                    cadLatitud = Format(latSalida, "0.000000000")
                                End If

                            End If


                            ' For geodesic output, the h column carries the local ellipsoidal
                            ' height altL.
                            If Val(Combodeci.Text) = 3 Then cadH = Format(altL, "0.000")
                            If Val(Combodeci.Text) = 4 Then cadH = Format(altL, "0.0000")
                        End If

                        ' Header for the first physical line, from the same campoOut layout as the
                        ' data rows.
                        If Checkcabecera.Checked = True And numLinea = 1 Then
                            linea = ""

                            codigoEscrito = False
                            For campo = 1 To 11
                                If campoOut(campo) = frase29 Then linea = linea & " " & frase29 & " "
                                If campoOut(campo) = "X" Then linea = linea & separadorSalida & "   X   "
                                If campoOut(campo) = "X ECEF" Then linea = linea & separadorSalida & " X ECEF "
                                If campoOut(campo) = "Y" Then linea = linea & separadorSalida & "   Y   "
                                If campoOut(campo) = "Y ECEF" Then linea = linea & separadorSalida & " Y ECEF "
                                If campoOut(campo) = "h" Then linea = linea & separadorSalida & "   h   "
                                If campoOut(campo) = "Z ECEF" Then linea = linea & separadorSalida & " Z ECEF "
                                If campoOut(campo) = "Z" Then linea = linea & separadorSalida & "   Z   "
                                If campoOut(campo) = frase34 Then
                                    linea = linea & separadorSalida & " " & frase34 & " "
                                End If
                                If campoOut(campo) = frase33 Then
                                    linea = linea & separadorSalida & " " & frase33 & " "
                                End If
                                If campoOut(campo) = "k" Then linea = linea & separadorSalida & "   k   "
                                If campoOut(campo) = "w" Then linea = linea & separadorSalida & "    w     "
                                If campoOut(campo) = "N" Then linea = linea & separadorSalida & "   N   "
                                If campoOut(campo) = frase30 Then
                                    linea = linea & separadorSalida & " " & frase30 & " "
                                End If
                                If campoOut(campo) = frase31 Then linea = linea & separadorSalida & frase31
                                If campoOut(campo) = frase32 Then
                                    linea = linea & separadorSalida & frase32
                                    codigoEscrito = True
                                End If
                            Next
                            ' Trailing code heading when codes were already seen on the first line
                            ' and there is no frase32 slot.
                            If hayCodigoExtra = True And codigoEscrito = False Then linea = linea & separadorSalida & frase32
                            PrintLine(archivoSalida, linea)
                        End If
                        'alineación de los datos
                        Do While Len(cadH) < 9
                            ' Nine-character left padding of cadH and cadZ so the height columns
                            ' line up.
                            cadH = " " & cadH
                        Loop
                        Do While Len(cadZ) < 9
                            cadZ = " " & cadZ
                        Loop
                        'escribimos los datos calculados al archivo de salida
                        linea = ""
                        rutpunto(cadX)
                        rutpunto(cadY)
                        rutpunto(cadH)
                        rutpunto(cadZ)
                        rutpunto(cadOndulacion)
                        rutpunto(cadEscala)
                        rutpunto(cadConvergencia)
                        rutpunto(cadLatitud)
                        rutpunto(cadLongitud)
                        codigoEscrito = False
                        'pasamos e imprimimos las líneas al archivo de salida
                        For campo = 1 To 11
                            ' Unnamed points take the next number of the file-wide numPunto
                            ' counter.
                            If nombrePunto = "" Then
                                numPunto = numPunto + 1
                                nombrePunto = Trim(Str(numPunto))
                            End If

                            If campoOut(campo) = frase29 Then linea = linea & separadorSalida & nombrePunto
                            If campoOut(campo) = "X" Or campoOut(campo) = "X ECEF" Then linea = linea & separadorSalida & cadX
                            If campoOut(campo) = "Y" Or campoOut(campo) = "Y ECEF" Then linea = linea & separadorSalida & cadY
                            If campoOut(campo) = "h" Or campoOut(campo) = "Z ECEF" Then linea = linea & separadorSalida & cadH
                            If campoOut(campo) = "Z" Then linea = linea & separadorSalida & cadZ
                            If campoOut(campo) = frase34 Then linea = linea & separadorSalida & cadLatitud
                            If campoOut(campo) = frase33 Then linea = linea & separadorSalida & cadLongitud
                            If campoOut(campo) = "k" Then linea = linea & separadorSalida & cadEscala
                            If campoOut(campo) = "w" Then linea = linea & separadorSalida & cadConvergencia
                            If campoOut(campo) = "N" Then linea = linea & separadorSalida & cadOndulacion
                            If campoOut(campo) = frase30 Then linea = linea & separadorSalida & husoSalida
                            If campoOut(campo) = frase31 Then linea = linea & separadorSalida & hemiSalida
                            If campoOut(campo) = frase32 Then
                                linea = linea & separadorSalida & codigo
                                codigoEscrito = True
                            End If
                        Next
                        If hayCodigoExtra = True And codigoEscrito = False Then linea = linea & separadorSalida & codigo
                        ' This drops the separator in front of the first field, then Trim removes
                        ' any spaces left over.
                        linea = Mid(linea, 2, Len(linea) - 1)
                        linea = Trim(linea)
                        PrintLine(archivoSalida, linea)
                    End If
                Loop
            End If
            ' Reached only after the selected branch has processed the whole file; a finalizar
            ' jump passes over this message straight to fin.
            mensaje(frase15, "A", "Atención", respuesta)
' Both normal completion and finalizar stops end here, resetting the progress bar and closing the
' input and output files.
fin:
            Progres.Value = 0
            FileClose(archivoEntrada)
            FileClose(archivoSalida)
        End If
    End Sub
End Class
