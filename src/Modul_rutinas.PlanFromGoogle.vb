' Converts one path drawn in a Google Earth KML file into a random-access file of alignment
' records, one per vertex, giving each its chainage, coordinates, azimuth and segment length. The
' user first picks a folder in the search form, which returns its name in the shared vcadena11.
' The input is then read twice. The first pass lists the named placemarks holding a LineString
' inside that folder for FormSelec_4. The second pass converts the chosen one. A last pass over
' the written records fills in zero segment lengths and clears the final one. State moves through
' shared variables (vcadena*, tipodatosal, sumat1), and totinterPlan returns the last record
' number written.
Partial Module Modul_rutinas
    Sub converplan_de_GOOGLE(fichPlan As String, _
                              fichinterPlan As String, _
                              ByRef totinterPlan As Integer, _
                              ByRef sserror As String)
        Dim caden1, caden2, caden3 As String
        Dim regis1 As Modul_variables.regismedioplanta
        Dim regis2 As New Modul_variables.regismedioalza
        Dim fichero1, fichero2 As Integer
        Dim j As Integer
        Dim Comando As Integer
        Dim longitud As Integer
        Dim xgrados As Double
        Dim azi1 As Double
        Dim ancho, peral As Double
        Dim tex_cabe1, tex_cabe2, tex_cabe3, tex_cabeB As String
        Dim input_file, caden1a As String
        Dim cadena10, cadena12, cadena13, cadena14 As String
        Dim matplacli(10000, 5) As Double
        Dim pi As Double = 3.1415926535
        Dim nordena, longi, contaelemento, nume_elem As Integer
        Dim elemento As Boolean
        Dim coor0, coor1, coor2, coor3 As Double
        Dim sume1, sume3, xdist1, xdist2 As Double
        Dim porextxx As String
        Dim tipoplan1 As Integer

        ' Any runtime error jumps to 14464. Only error 9 (subscript out of range) shows a message.
        ' Every other error returns its description in sserror, with totinterPlan set to 0.
        On Error GoTo 14464

        tex_cabe1 = leeretiqueta("conver_ejes", "frase0")
        tex_cabe2 = leeretiqueta("conver_ejes", "frase24")
        tex_cabe3 = leeretiqueta("conver_ejes", "frase29")
        tex_cabeB = leeretiqueta("conver_ejes", "frase151")

        ' The search form is given its inputs through shared variables. An empty vcadena11 on
        ' return means cancel, which leaves totinterPlan and sserror unchanged.
        vcadena6 = "GOOGLE EARTH"
        vcadena4 = fichPlan
        formBusqueda_entradaUnica.ShowDialog()
        If vcadena11 = "" Then
            Exit Sub
        End If

        cadena12 = ""
        cadena13 = ""
        caden1 = Trim(fichPlan)
        ' The extension check ignores case. A name shorter than three characters makes Mid fail,
        ' and the handler then returns that error text. Any non-KML name skips the whole block, so
        ' totinterPlan is set to nordena's default 0 with an empty sserror.
        If UCase(Mid(caden1, Len(caden1) - 2, 3)) = "KML" Then

            fichero1 = FreeFile()
            FileOpen(fichero1, fichPlan, OpenMode.Input)
            ' The file is accepted only if some line contains "<kml" in any case. Otherwise the
            ' user gets a message, the shared finalizar is set and nothing is written.
            Do While Not (EOF(fichero1))
                input_file = LineInput(fichero1)
                If InStr(1, input_file, "<kml", CompareMethod.Text) Then
                    FileClose(fichero1)
                    GoTo 1040
                End If
            Loop
            FileClose(fichero1)
            mensaje(tex_cabeB, "A", tex_cabe1, respuesta)
            finalizar = True
            Exit Sub

1040:
            fichero1 = FreeFile()
            FileOpen(fichero1, fichPlan, OpenMode.Input)
            ' Each record number in the output maps to a fixed slot whose size is that of regis1.
            ' Record 1 is a header with ppk 9.0, and records 2 and 3 are not written here.
            longitud = Len(regis1)
            fichero2 = FreeFile()
            FileOpen(fichero2, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud)
            regis1.ppk = 9.0#
            FilePut(fichero2, regis1, 1)
            ' Point records are written at nordena + 1, so the first vertex lands in record 4.
            nordena = 3
            contaelemento = 0
            caden2 = ""
            caden3 = ""
            Do While Not (EOF(fichero1))
                input_file = LineInput(fichero1)
                If InStr(1, input_file, "<Folder>", CompareMethod.Text) Then
                    Do While Not (EOF(fichero1))
                        input_file = LineInput(fichero1)
                        ' Only the first <name> after a <Folder> is compared. If it does not
                        ' match, the inner loop is left and scanning resumes at the next <Folder>.
                        Comando = InStr(1, input_file, "<name>", CompareMethod.Text)
                        If Comando Then
                            Comando = Comando + 6
                            cadena12 = ""
                            ' The name is taken from the characters after "<name>" up to a quote,
                            ' a "<" or the end of the line, so "<name>Eje 1</name>" gives "Eje 1".
                            Do While Comando <= Len(input_file) AndAlso Not (Mid(input_file, Comando, 1) = """") And Not (Mid(input_file, Comando, 1) = "<")
                                cadena12 = cadena12 & Mid(input_file, Comando, 1)
                                Comando = Comando + 1
                            Loop
                            ' The folder match is exact and case-sensitive against the name chosen
                            ' in the search form, and only the folder's own name, the first after
                            ' <Folder>, is compared, as that form lists them.
                            If cadena12 = vcadena11 Then
                                elemento = True
                                cadena13 = cadena12
                                GoTo 455
                            End If
                            elemento = False
                            Exit Do
                        End If
                    Loop
                End If
            Loop
            Debugger.Break()
455:
            nume_elem = 0
            sumat1 = 0

            ' This first pass reads only up to the folder's closing tag and counts the placemarks
            ' that contain a LineString.
            Do While elemento
                If Not (EOF(fichero1)) Then
                    input_file = LineInput(fichero1)
                Else
                    elemento = False
                    Exit Do
                End If

                If InStr(1, input_file, "</Folder>", CompareMethod.Text) Then
                    elemento = False
                    Exit Do
                End If
                If InStr(1, input_file, "<Placemark>", CompareMethod.Text) Then
                    ' cadena14 is cleared once per placemark, so every <name> line inside it is
                    ' appended to the same text.
                    cadena14 = ""
                    Do While Not (EOF(fichero1))
                        input_file = LineInput(fichero1)
                        If InStr(1, input_file, "</Placemark>", CompareMethod.Text) Then
                            Exit Do
                        End If
                        Comando = InStr(1, input_file, "<name>", CompareMethod.Text)
                        If Comando Then
                            Comando = Comando + 6
                            cadena12 = ""
                            Do While Comando <= Len(input_file) AndAlso Not (Mid(input_file, Comando, 1) = """") And Not (Mid(input_file, Comando, 1) = "<")
                                cadena14 = cadena14 & Mid(input_file, Comando, 1)
                                Comando = Comando + 1
                            Loop
                        End If
                        If InStr(1, input_file, "<LineString>", CompareMethod.Text) Then
                            nume_elem = nume_elem + 1
                            ' Names are stored from index 1 in the shared tipodatosal, and sumat1
                            ' holds their count, before FormSelec_4 is shown.
                            tipodatosal(nume_elem) = cadena14
                            sumat1 = nume_elem
                        End If
                    Loop
                End If
66:
            Loop
666:
            ' selección de trazados
            vcadena1 = "Selección de trazado."
            vcadena2 = "Trazados localizados."
            vcadena3 = "Seleccionado :"
            vcadena4 = ""
            ' FormSelec_4 returns the chosen path name in vcadena5. A blank choice closes both
            ' files and exits, leaving only the header record written.
            FormSelec_4.ShowDialog()
            caden1a = vcadena5
            If Trim(caden1a) = "" Then
                FileClose(fichero1)
                FileClose(fichero2)
                Exit Sub
            End If

            FileClose(fichero1)

            ' The file is reopened because sequential input cannot rewind, and the folder is
            ' located again exactly as in the first pass.
            fichero1 = FreeFile()
            FileOpen(fichero1, fichPlan, OpenMode.Input)
            Do While Not (EOF(fichero1))
                input_file = LineInput(fichero1)
                If InStr(1, input_file, "<Folder>", CompareMethod.Text) Then
                    Do While Not (EOF(fichero1))
                        input_file = LineInput(fichero1)
                        Comando = InStr(1, input_file, "<name>", CompareMethod.Text)
                        If Comando Then
                            Comando = Comando + 6
                            cadena12 = ""
                            Do While Comando <= Len(input_file) AndAlso Not (Mid(input_file, Comando, 1) = """") And Not (Mid(input_file, Comando, 1) = "<")
                                cadena12 = cadena12 & Mid(input_file, Comando, 1)
                                Comando = Comando + 1
                            Loop
                            If cadena12 = vcadena11 Then
                                elemento = True
                                cadena13 = cadena12
                                GoTo 4455
                            End If
                            elemento = False
                            Exit Do
                        End If
                    Loop
                End If
            Loop
            Debugger.Break()
4455:
            Do While elemento
                If Not (EOF(fichero1)) Then
                    input_file = LineInput(fichero1)
                Else
                    elemento = False
                    GoTo 111
                End If

                If InStr(1, input_file, "</Folder>", CompareMethod.Text) Then
                    elemento = False
                    GoTo 111
                End If
                If InStr(1, input_file, "<Placemark>", CompareMethod.Text) Then
                    Do While Not (EOF(fichero1))
                        input_file = LineInput(fichero1)
                        If InStr(1, input_file, "</Placemark>", CompareMethod.Text) Then
                            Exit Do
                        End If

                        Comando = InStr(1, input_file, "<name>", CompareMethod.Text)
                        If Comando Then
                            Comando = Comando + 6
                            cadena14 = ""
                            Do While Comando <= Len(input_file) AndAlso Not (Mid(input_file, Comando, 1) = """") And Not (Mid(input_file, Comando, 1) = "<")
                                cadena14 = cadena14 & Mid(input_file, Comando, 1)
                                Comando = Comando + 1
                            Loop

                            ' The placemark name must equal the chosen one exactly. Otherwise the
                            ' placemark loop is left and the outer loop skips ahead to the next
                            ' <Placemark>.
                            If cadena14 = caden1a Then
                                elemento = True
                            Else
                                Exit Do
                            End If
                        End If

                        ' From here lines are read until a <LineString>, then until its
                        ' <coordinates>. A closing </LineString> or the end of the file abandons
                        ' the placemark.
                        Do While True
123:
                            If Not (EOF(fichero1)) Then
                                input_file = LineInput(fichero1)
                            Else
                                elemento = False
                                GoTo 166
                            End If

                            If InStr(1, input_file, "<LineString>", CompareMethod.Text) Then
                                Do While Not (EOF(fichero1))
                                    input_file = LineInput(fichero1)
                                    If InStr(1, input_file, "</LineString>", CompareMethod.Text) Then
                                        GoTo 166
                                    End If

                                    If InStr(1, input_file, "<coordinates>", CompareMethod.Text) Then
                                        cadena10 = ""

                                        ' Only the single line after <coordinates> is taken as the
                                        ' coordinate list. At end of file nothing is converted.
                                        If Not (EOF(fichero1)) Then
                                            input_file = LineInput(fichero1)
                                            cadena10 = input_file
                                            ' rut_ObtencionConversion_Google fills rows 1 to longi
                                            ' of matplacli. Columns 4 and 5 are read here as x and
                                            ' y. A longi above 10000 overruns the array and raises
                                            ' error 9.
                                            Call rut_ObtencionConversion_Google(cadena10, matplacli, longi)
                                            nordena = 3
                                            xdist1 = 0.0#
                                            sume3 = 0.0#
                                            ' Each segment j to j+1 writes one record for point j.
                                            ' Its chainage is the previous chainage plus the
                                            ' previous segment length, and its plongi is the
                                            ' straight-line length of this segment. For points
                                            ' (0,0), (3,4), (3,10), record 4 gets ppk 0 and length
                                            ' 5, and record 5 gets ppk 5 and length 6.
                                            For j = 1 To longi - 1
                                                coor1 = matplacli(j, 4)
                                                coor0 = matplacli(j, 5)
                                                coor3 = matplacli(j + 1, 4)
                                                coor2 = matplacli(j + 1, 5)
                                                sume1 = xdist1 + sume3
                                                xdist2 = Math.Sqrt((coor1 - coor3) ^ 2 + (coor0 - coor2) ^ 2)
                                                ' halla_angulo_centesimal returns the azimuth of the
                                                ' segment from point j to point j+1 in xgrados.
                                                Call halla_angulo_centesimal(coor1, coor0, coor3, coor2, xgrados)
                                                nordena = nordena + 1
                                                regis1.ppk = sume1
                                                regis1.pxx = coor1
                                                regis1.pyy = coor0
                                                regis1.paz = xgrados
                                                regis1.pradio = 0.0#
                                                regis1.pparam = 0.0#
                                                regis1.plongi = xdist2
                                                regis1.ptipo = 1
                                                FilePut(fichero2, regis1, nordena)
                                                xdist1 = sume1
                                                sume3 = xdist2
                                                ' azi1 keeps the last segment's azimuth for the
                                                ' final vertex, which has no segment of its own.
                                                azi1 = xgrados
                                            Next j
                                            ' The last vertex gets the closing chainage with zero
                                            ' length. In the example it becomes record 6 with ppk
                                            ' 11, leaving nordena at 6.
                                            coor1 = matplacli(longi, 4)
                                            coor0 = matplacli(longi, 5)
                                            sume1 = xdist1 + sume3
                                            nordena = nordena + 1
                                            regis1.ppk = sume1
                                            regis1.pxx = coor1
                                            regis1.pyy = coor0
                                            regis1.paz = azi1
                                            regis1.pradio = 0.0#
                                            regis1.pparam = 0.0#
                                            regis1.plongi = 0.0#
                                            regis1.ptipo = 1
                                            FilePut(fichero2, regis1, nordena)
                                            ' Only the first matching LineString is converted. The
                                            ' input is closed and control jumps straight to the
                                            ' length pass.
                                            FileClose(fichero1)
                                            GoTo 111
                                        End If
                                        GoTo 166
                                    End If
                                Loop
                                Exit Do
                            End If
                        Loop
                    Loop
                End If
166:
            Loop

            Debugger.Break()

111:
            ' correción
            If nordena > 4 Then
                For j = 4 To nordena
                    FileGet(fichero2, regis1, j)
                    sume1 = regis1.ppk
                    coor1 = regis1.pxx
                    coor0 = regis1.pyy
                    xgrados = regis1.paz
                    ancho = regis1.pradio
                    peral = regis1.pparam
                    xdist2 = regis1.plongi
                    tipoplan1 = regis1.ptipo
                    If Not (j = nordena) And xdist2 = 0 Then
                        FileGet(fichero2, regis1, j + 1)
                        porextxx = regis1.ppk
                        xdist2 = porextxx - sume1
                        FileGet(fichero2, regis1, j)
                        regis1.plongi = xdist2
                        FilePut(fichero2, regis1, j)
                    Else
                        If j = nordena Then
                            xdist2 = 0.0#
                            FileGet(fichero2, regis1, j)
                            regis1.plongi = xdist2
                            FilePut(fichero2, regis1, j)
                        End If
                    End If
244:
                Next j
            End If
            '' fin de ccorrección

            FileClose(fichero1)
            FileClose(fichero2)
        End If

        ' totinterPlan is the number of the last record written, so the count of vertices is
        ' nordena - 3.
        totinterPlan = nordena
        sserror = ""
        Exit Sub

14464:
        Select Case Err.Number
            Case 9 ' Malos datos de entrada
                mensaje(tex_cabe2, "A", tex_cabe1, respuesta)
            Case Else
                totinterPlan = 0
                sserror = Err.Description
        End Select
        ' Both file numbers are closed whenever one was obtained before the error.
        If fichero1 > 0 Then FileClose(fichero1)
        If fichero2 > 0 Then FileClose(fichero2)

    End Sub
End Module
