' Converts one polyline from a KML file into the program's fixed-width plan text file. The routine
' checks that the file has a "<kml" line, finds the folder whose name equals vcadena11, and lists
' the placemarks in it that hold a LineString. The user picks one in FormSelec_4. The file is then
' read again to find that placemark's coordinates. The points go through
' rut_ObtencionConversion_Google into R, become segment records in the random-access file
' intermedio.mpl starting at record 4, and are then written out as text lines in intermedio2.mpl.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing unless a plan file is chosen and its name ends in KML. Otherwise the input is
    ''' read in three passes: validate, list the candidates, then extract the chosen one. Problems
    ''' are reported through mensaje, and finalizar is set on every failure except a cancelled
    ''' selection and error 9.
    ''' </summary>
    Private Sub entra_Google()
        ' Record buffer for intermedio.mpl; Len(ba1) gives the fixed record length of that
        ' random-access file.
        Dim ba1 As regismedioplanta
        Dim t1, x1, y1, suma1, long1, t2, x2, y2, suma2, xp2 As Double
        Dim cara, cara5, c5 As String
        Dim d1, m1, s1 As String
        Dim xd, yd, feh, porcen As String
        Dim param, radio1 As Double
        Dim numerr As Integer
        Dim i, sx, cont2, lec, ultimocont As Integer
        Dim texto As String
        Dim R(,) As Double
        Dim comparanom, nompadre, copia, nombres, lineans As String
        Dim registro2 As Integer
        Dim salir, primero As Boolean
        ' Rows and columns run 0..10000 and 0..5. The conversion leaves x in column 4 and y in
        ' column 5. An index above 10000 used here raises error 9, which the handler reports with
        ' frase24.
        ReDim R(10000, 5)
        On Error GoTo 14464
        'SE COMIENZA CN LA PLANTA.
        nompadre = ""
        copia = ""
        ' Either the plan checkbox or plantacheck enables the import, but a blank file name always
        ' skips it.
        If (Checkplanta.Checked = True Or plantacheck = True) And Trim(nomplantatot) <> "" Then
            comparanom = Trim(nomplantatot)
            ' Compares the last three characters without regard to case. A name that passes this
            ' test but has no "<kml" line anywhere is rejected below with frase151.
            If UCase(Mid(comparanom, Len(comparanom) - 2, 3)) = "KML" Then
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomplantatot, OpenMode.Input)
                Do While Not EOF(numfichasc)
                    lineatxt = LineInput(numfichasc)
                    If InStr(1, lineatxt, "<kml", CompareMethod.Text) Then
                        FileClose(numfichasc)
                        GoTo 1040
                    End If
                Loop
                FileClose(numfichasc)
                mensaje(frase151, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
1040:
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomplantatot, OpenMode.Input)
                ' lec must be taken from ba1 before the random file is opened, because FileOpen
                ' fixes the record length.
                lec = Len(ba1)
                numfichmedio = FreeFile()
                FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , lec)
                numfichasc2 = FreeFile()
                FileOpen(numfichasc2, direccionbase & "\intermedio2.mpl", OpenMode.Output)
                ' Record 1 holds only the ppk value 9. Records 2 and 3 are never written, and
                ' point records begin at 4, because registro2 starts at 3 and is increased before
                ' each FilePut.
                ba1.ppk = 9
                FilePut(numfichmedio, ba1, 1)
                registro2 = 3
                ultimocont = 0
                cara = ""
                c5 = ""
                proceso.Text = frase10
                proceso.BackColor = colorfase1
                ' First pass: after each <Folder>, only the first <name> is compared. A mismatch
                ' exits the inner loop so the outer scan moves on to the next <Folder>.
                Do While Not EOF(numfichasc)
                    lineatxt = LineInput(numfichasc)
                    ' The folder whose own <name>, the first after <Folder> (as the search form
                    ' lists them), equals vcadena11 is the one searched. A name is read up to the
                    ' first double quote or '<'.
                    If InStr(1, lineatxt, "<Folder>", CompareMethod.Text) Then
                        Do While Not EOF(numfichasc)
                            lineatxt = LineInput(numfichasc)
                            posicio = InStr(1, lineatxt, "<name>", CompareMethod.Text)
                            If posicio Then
                                posicio = posicio + 6
                                nompadre = ""
                                Do While posicio <= Len(lineatxt) And Mid(lineatxt, posicio, 1) <> """" And Mid(lineatxt, posicio, 1) <> "<"
                                    nompadre = nompadre & Mid(lineatxt, posicio, 1)
                                    posicio = posicio + 1
                                Loop
                                If nompadre = vcadena11 Then
                                    salir = True
                                    copia = nompadre
                                    GoTo 455
                                Else
                                    salir = False
                                    Exit Do
                                End If
                            End If
                        Loop
                    End If
                Loop
                ' Reached when no folder matches. registro2 is still 3, so the code at 111 reports
                ' frase29 and stops.
                GoTo 111
455:
                ' Second pass within the matched folder: each placemark containing a <LineString>
                ' adds its name to tipodatosal(1..cont2), and sumat1 keeps the count. Reading
                ' stops at </Folder> or end of file.
                cont2 = 0
                sumat1 = 0
                Do While salir = True
                    If Not EOF(numfichasc) Then
                        lineatxt = LineInput(numfichasc)
                    Else
                        salir = False
                        Exit Do
                    End If
                    If InStr(1, lineatxt, "</Folder>", CompareMethod.Text) Then
                        salir = False
                        Exit Do
                    End If
                    If InStr(1, lineatxt, "<Placemark>", CompareMethod.Text) Then
                        ' nombres is cleared once per placemark, so text from every <name> line
                        ' inside the placemark is appended to it.
                        nombres = ""
                        Do While Not EOF(numfichasc)
                            lineatxt = LineInput(numfichasc)
                            If InStr(1, lineatxt, "</Placemark>", CompareMethod.Text) Then
                                Exit Do
                            End If
                            posicio = InStr(1, lineatxt, "<name>", CompareMethod.Text)
                            If posicio Then
                                posicio = posicio + 6
                                nompadre = ""
                                Do While posicio <= Len(lineatxt) And Mid(lineatxt, posicio, 1) <> """" And Mid(lineatxt, posicio, 1) <> "<"
                                    nombres = nombres & Mid(lineatxt, posicio, 1)
                                    posicio = posicio + 1
                                Loop
                            End If
                            If InStr(1, lineatxt, "<LineString>", CompareMethod.Text) Then
                                cont2 = cont2 + 1
                                tipodatosal(cont2) = nombres
                                sumat1 = cont2
                            End If
                        Loop
                    End If
66:
                Loop
666:
                ' These strings are set just before FormSelec_4 opens, and the selected name comes
                ' back in vcadena5. A blank result closes all three files and leaves without a
                ' message.
                vcadena1 = "Selección de trazado."
                vcadena2 = "Trazados localizados."
                vcadena3 = "Seleccionado :"
                vcadena4 = ""
                FormSelec_4.ShowDialog()
                cara5 = vcadena5
                If Trim(cara5) = "" Then FileClose(numfichasc, numfichasc2, numfichmedio) : Exit Sub

                ' The input is sequential and cannot be rewound, so it is closed and opened again
                ' to read from the top.
                FileClose(numfichasc)
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomplantatot, OpenMode.Input)
                ' Repeats the folder search of the first pass so that reading resumes at the start
                ' of the same folder.
                Do While Not EOF(numfichasc)
                    lineatxt = LineInput(numfichasc)
                    If InStr(1, lineatxt, "<Folder>", CompareMethod.Text) Then
                        Do While Not EOF(numfichasc)
                            lineatxt = LineInput(numfichasc)
                            posicio = InStr(1, lineatxt, "<name>", CompareMethod.Text)
                            If posicio Then
                                posicio = posicio + 6
                                nompadre = ""
                                Do While posicio <= Len(lineatxt) And Mid(lineatxt, posicio, 1) <> """" And Mid(lineatxt, posicio, 1) <> "<"
                                    nompadre = nompadre & Mid(lineatxt, posicio, 1)
                                    posicio = posicio + 1
                                Loop
                                If nompadre = vcadena11 Then
                                    salir = True
                                    copia = nompadre
                                    GoTo 4455
                                Else
                                    salir = False
                                    Exit Do
                                End If
                            End If
                        Loop
                    End If
                Loop
                Stop
4455:
                ' Third pass: a placemark whose first <name> differs from cara5 is left by Exit
                ' Do, and the outer loop reads on to the next <Placemark>.
                Do While salir = True
                    If Not EOF(numfichasc) Then
                        lineatxt = LineInput(numfichasc)
                    Else
                        salir = False
                        GoTo 111
                    End If
                    If InStr(1, lineatxt, "</Folder>", CompareMethod.Text) Then
                        salir = False
                        GoTo 111
                    End If
                    If InStr(1, lineatxt, "<Placemark>", CompareMethod.Text) Then
                        Do While Not EOF(numfichasc)
                            lineatxt = LineInput(numfichasc)
                            If InStr(1, lineatxt, "</Placemark>", CompareMethod.Text) Then
                                Exit Do
                            End If
                            posicio = InStr(1, lineatxt, "<name>", CompareMethod.Text)
                            If posicio Then
                                posicio = posicio + 6
                                nombres = ""
                                Do While posicio <= Len(lineatxt) And Mid(lineatxt, posicio, 1) <> """" And Mid(lineatxt, posicio, 1) <> "<"
                                    nombres = nombres & Mid(lineatxt, posicio, 1)
                                    posicio = posicio + 1
                                Loop
                                If nombres = cara5 Then
                                    salir = True
                                Else
                                    Exit Do
                                End If
                            End If
                            ' Lines before the placemark's <name> are skipped. After a match,
                            ' control falls into label 123, which reads line by line until a
                            ' <LineString> appears.
                            If posicio = 0 Then Continue Do
123:
                            If Not EOF(numfichasc) Then
                                lineatxt = LineInput(numfichasc)
                            Else
                                salir = False
                                GoTo 166
                            End If
                            ' Inside the LineString, the coordinate list is taken from the whole
                            ' line after the <coordinates> tag. Reaching </LineString> or end of
                            ' file first sends control back to the placemark loop.
                            If InStr(1, lineatxt, "<LineString>", CompareMethod.Text) Then
                                Do While Not EOF(numfichasc)
                                    lineatxt = LineInput(numfichasc)
                                    If InStr(1, lineatxt, "</LineString>", CompareMethod.Text) Then
                                        GoTo 166
                                    End If
                                    If InStr(1, lineatxt, "<coordinates>", CompareMethod.Text) Then
                                        lineans = ""
                                        If Not EOF(numfichasc) Then
                                            lineatxt = LineInput(numfichasc)
                                            lineans = lineatxt
                                            ' Fills R rows 1..sx with the converted points and
                                            ' sets sx to their count.
                                            Call rut_ObtencionConversion_Google(lineans, R, sx)
                                            registro2 = 3
                                            suma2 = 0
                                            xp2 = 0
                                            ' Writes one record per segment. ppk is the running
                                            ' distance at the segment's start, plongi the segment
                                            ' length and paz the angle from
                                            ' halla_angulo_centesimal. For the points (0,0), (3,4)
                                            ' and (6,8), the records get ppk 0 with length 5, ppk
                                            ' 5 with length 5, and then the end record ppk 10.
                                            For i = 1 To sx - 1
                                                x1 = R(i, 4)
                                                y1 = R(i, 5)
                                                x2 = R(i + 1, 4)
                                                y2 = R(i + 1, 5)
                                                ' suma2 and xp2 hold the previous start distance and
                                                ' length, so suma1 = previous ppk + previous length.
                                                ' Both start at 0, so the first point gets ppk 0.
                                                suma1 = suma2 + xp2
                                                long1 = Math.Sqrt(((x1 - x2) ^ 2) + ((y1 - y2) ^ 2))
                                                halla_angulo_centesimal(x1, y1, x2, y2, t1)
                                                registro2 = registro2 + 1
                                                ba1.ppk = suma1
                                                ba1.pxx = x1
                                                ba1.pyy = y1
                                                ba1.paz = t1
                                                ba1.pradio = 0
                                                ba1.pparam = 0
                                                ba1.plongi = long1
                                                ba1.ptipo = 1
                                                FilePut(numfichmedio, ba1, registro2)
                                                suma2 = suma1
                                                xp2 = long1
                                                t2 = t1
                                            Next i
                                            ' The end point repeats the last segment's angle with
                                            ' length 0. With a single point the loop never runs,
                                            ' t2 stays 0, and registro2 ends at 4, which is
                                            ' rejected at 111.
                                            x1 = R(sx, 4)
                                            y1 = R(sx, 5)
                                            suma1 = suma2 + xp2
                                            registro2 = registro2 + 1
                                            ba1.ppk = suma1
                                            ba1.pxx = x1
                                            ba1.pyy = y1
                                            ba1.paz = t2
                                            ba1.pradio = 0
                                            ba1.pparam = 0
                                            ba1.plongi = 0
                                            ba1.ptipo = 1
                                            FilePut(numfichmedio, ba1, registro2)
                                            ' Only the KML input is closed here; the two
                                            ' intermediate files stay open for the text output
                                            ' below.
                                            FileClose(numfichasc)
                                            GoTo 111
                                        Else
                                            GoTo 166
                                        End If
                                    End If
                                Loop
                            Else
                                GoTo 123
                            End If
                        Loop
                    End If
166:
                Loop
                Stop
111:
                ' Four or fewer means at most one point record was written, which is not enough
                ' for a line, so the import is refused with frase29.
                If registro2 <= 4 Then
                    FileClose(numfichasc, numfichasc2, numfichmedio)
                    'ESCRIBO DATOS EN PANTALLA.
                    mensaje(frase29 & nomplanta.Text, "A", frase0, respuesta)
                    finalizar = True
                    Exit Sub
                End If
                If registro2 > 4 Then
                    verplanta2.Enabled = True
                    graficplan2.Enabled = True
                    If registro2 > 3 Then
                        ' The bar runs over the record numbers 4..registro2 that the loop below
                        ' reads back.
                        progreso1.Minimum = 4
                        progreso1.Maximum = registro2
                        progreso1.Value = 4
                    End If
                    'Grabo cabecera del fichero
                    texto = frase11
                    ' The header line frase11 must come before any point lines in intermedio2.mpl.
                    PrintLine(numfichasc2, texto)
                    'SE GRABAN LOS DATOS ALMACENADOS EN EL TERMINO DEL FICHERO INTERMEDIO EN EL FICHERO DE TEXTO PARA SU TRATAMIENTO.
                    proceso.Text = frase12
                    proceso.BackColor = colorfase1
                    primero = True
                    ' Reads back every stored point record in order and turns each into one
                    ' fixed-width text line.
                    For i = 4 To registro2
                        progreso1.Value = i
                        FileGet(numfichmedio, ba1, i)
                        suma1 = ba1.ppk
                        x1 = ba1.pxx
                        y1 = ba1.pyy
                        t1 = ba1.paz
                        radio1 = ba1.pradio
                        param = ba1.pparam
                        long1 = ba1.plongi
                        tipo = ba1.ptipo
                        ' Apart from the last record, zero-length segments are left out of the
                        ' text. These come from consecutive points with equal coordinates.
                        If i <> registro2 And long1 = 0 Then GoTo 244
                        ' The last record is always written as the end point, with length and type
                        ' forced to 0 and the code "p.f".
                        If i = registro2 Then
                            long1 = 0
                            tipo = 0
                        End If
                        ' Each value is formatted with a fixed number of decimals and then passed
                        ' through rutpunto before padding.
                        d1 = Format(suma1, "0.000000")
                        Call rutpunto(d1)
                        m1 = Format(x1, "0.000000")
                        Call rutpunto(m1)
                        s1 = Format(y1, "0.000000")
                        Call rutpunto(s1)
                        xd = Format(t1, "0.0000000000")
                        Call rutpunto(xd)
                        yd = Format(radio1, "0.00000")
                        Call rutpunto(yd)
                        feh = Format(param, "0.000000")
                        Call rutpunto(feh)
                        porcen = Format(long1, "0.000000")
                        Call rutpunto(porcen)
                        ' Type codes become the three-letter tags 1→"rec", 2→"cir" and 3→"clo".
                        ' Any other value gives three spaces.
                        cara = "   "
                        If tipo = 0 Then cara = "   "
                        If tipo = 1 Then cara = "rec"
                        If tipo = 2 Then cara = "cir"
                        If tipo = 3 Then cara = "clo"
                        If i = registro2 Then cara = "p.f"
200:
                        ' Each field is right-aligned by adding leading spaces up to its width.
                        ' For example, "12.500000" (9 characters) becomes "   12.500000" (12). A
                        ' value already wider than its field is left as it is.
                        Do While Len(d1) < 12
                            d1 = " " & d1
                        Loop
202:
                        Do While Len(m1) < 14
                            m1 = " " & m1
                        Loop
204:
                        Do While Len(s1) < 14
                            s1 = " " & s1
                        Loop
206:
                        Do While Len(xd) < 14
                            xd = " " & xd
                        Loop
208:
                        Do While Len(yd) < 11
                            yd = " " & yd
                        Loop
210:
                        Do While Len(feh) < 12
                            feh = " " & feh
                        Loop
212:
                        Do While Len(porcen) < 12
                            porcen = " " & porcen
                        Loop
                        ' Before the first written record, a "p.i" line repeats that record's
                        ' distance, x, y and angle, with literal zeros for length, radius and
                        ' parameter.
                        If primero Then
                            texto = "p.i " & d1 & " " & m1 & " " & s1 & " " & xd & "     0.000000     0.00000     0.000000"
                            PrintLine(numfichasc2, texto)
                            primero = False
                        End If
                        ' Field order is code, distance, x, y, angle, length, radius, parameter.
                        ' Length comes before radius even though it is formatted after it.
                        texto = cara & " " & d1 & " " & m1 & " " & s1 & " " & xd & " " & porcen & " " & yd & " " & feh
                        PrintLine(numfichasc2, texto)
244:
                    Next i
                    ' All three files stay open until every record has been written, because the
                    ' loop reads intermedio.mpl while writing intermedio2.mpl.
                    FileClose(numfichasc)
                    FileClose(numfichasc2)
                    FileClose(numfichmedio)
                End If
            End If
            ' The status label is cleared only when the import ran past the selection dialog, or
            ' when the name did not end in KML.
            proceso.Text = ""
            proceso.BackColor = colorfase0
        End If
        ' Keeps normal completion from falling into the error handler below.
        Exit Sub
        ':::::::::::  CONTROL DE ERRORES  :::::::::::::::::::::::::::::::::::::::
14464:
        ' Err.Number is saved first, because calling mensaje could change Err before the Select
        ' Case reads it.
        numerr = Err.Number
        Select Case numerr
            ' Error 9 is subscript out of range and shows frase24. Every other error is reported
            ' with its description and sets finalizar. Either way the open converter files are closed.
            Case 9
                mensaje(frase24, "A", frase0, respuesta)
            Case Else
                mensaje(Err.Description, "A", frase0, respuesta)
                finalizar = True
        End Select
        If numfichasc <> 0 Then FileClose(numfichasc)
        If numfichasc2 <> 0 Then FileClose(numfichasc2)
        If numfichmedio <> 0 Then FileClose(numfichmedio)
    End Sub

End Class
