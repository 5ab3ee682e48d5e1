' Loads survey points from the file named by nompuntostot into the form's shared arrays, reading
' either a DXF drawing or a LandXML document. Both loaders fill matvalxyz with X, Y, Z and
' matnomcod with name and code, using 1-based rows, and set totmedio to the number of points. They
' then run the same tail: list the names in ToolComboNP, widen degenerate extents, copy the
' extents into xminpun..ymaxpun and reset the view state. Any failure shows a message through
' mensaje and sets finalizar, and the caller is left to check that flag.
Partial Public Class formgraficpunto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads an ASCII DXF as (group code, value) line pairs inside the ENTITIES section. X and Y
    ''' come from POINT entities on the symbol layer, and names, elevations and codes come from TEXT
    ''' entities on three further layers. Rows are matched purely by order of appearance: the third
    ''' point takes the third name, the third elevation text and the third code text.
    ''' </summary>
    Private Sub modelo_DXF()

        Dim i, k, totijyz, totfichnom, totfichcota, totfichnomtipo As Integer
        Dim cadena1, cadena2 As String
        Dim matfichnom(), matfichcota(), matfichnomtipo() As String
        Dim matijyz(,), matfijyz(,) As Double
        Dim nomcapa1, nomcapa2, capacarac, capasimb As String
        Dim numfichas As Integer
        Dim regmediopuntos As regismediopuntos
        Const tamanocad = 30 'máximo permitido de caracteres por línea fichero tipo DXF

        ReDim matfichnom(tamanocad)
        ReDim Matcadena(100)
        ReDim matijyz(10, 5) 'máximo numero de puntos a dibujar en una misma línea 2014
        ' Each collector is filled from index 1, so index 0 stays unused and 22000 entries fit;
        ' the 22001st raises error 9, which is caught at salir.
        ReDim matfijyz(22000, 1)
        ReDim matfichnom(22000) '00 a Nnnn... en matriz de 5 digitos
        ReDim matfichcota(22000) '00 a Nnnn.. en matriz de 5 digitos
        ReDim matfichnomtipo(22000)

        ' Any runtime error from here on, including a bad file or an overflowing array, jumps to
        ' salir.
        On Error GoTo salir

        ' When llamaconverpunt is set, the fixed layer names are used; otherwise the user picks
        ' the four layers in FormCapas_DXF, which receives the file path through vcadena1 and
        ' returns the choices in tipodatosal(1) to tipodatosal(4).
        If llamaconverpunt = True Then
            capasimb = "PUNTO"
            nomcapa1 = "N_PUNTO"
            nomcapa2 = "COTA"
            capacarac = "CODIGO"

        Else
            vcadena1 = nompuntostot
            FormCapas_DXF.ShowDialog()
            capasimb = Trim(tipodatosal(1))
            nomcapa1 = Trim(tipodatosal(2))
            nomcapa2 = Trim(tipodatosal(3))
            capacarac = Trim(tipodatosal(4))

        End If

        numfichas = FreeFile()
        FileOpen(numfichas, nompuntostot, OpenMode.Input)
        totmedio = 0
        i = 0
        k = 0
        totijyz = 0
        totfichnom = 0 '00 autonumeracion fichas secuencial
        totfichcota = 0
        totfichnomtipo = 0

        ' Lines before the ENTITIES marker, such as HEADER and TABLES, are skipped; if the marker
        ' never appears, nothing is read and the totmedio = 0 check reports the file.
        Do While Not EOF(numfichas) 'Estas instrucciones implican lectura y comprobación de cada valor
            cadena1 = LineInput(numfichas)
            If cadena1 = "ENTITIES" Then
10:             Do While Not EOF(numfichas)
                    cadena1 = LineInput(numfichas)
                    cadena2 = LineInput(numfichas)
                    ' Each read consumes two lines, a group code and its value, so the loops stay
                    ' aligned only if the file holds strict pairs; ENDSEC with code 0 closes the
                    ' section.
                    If Trim(cadena1) = "0" And cadena2 = "ENDSEC" Then
                        FileClose(numfichas)
                        GoTo 1000
                    End If

20:                 If Trim(cadena1) = "0" And cadena2 = "POINT" Then

                        Do While Not EOF(numfichas)
                            cadena1 = LineInput(numfichas)
                            cadena2 = LineInput(numfichas)
                            If Trim(cadena1) = "0" And cadena2 = "ENDSEC" Then
                                FileClose(numfichas)
                                GoTo 1000
                            End If

                            ' A group code 0 starts the next entity: a POINT on another layer ends here.
                            If Trim(cadena1) = "0" Then GoTo 20
                            ' Group code 8 carries the layer name, compared exactly without
                            ' trimming, so a POINT on any other layer is passed over until the
                            ' next code 0.
                            If Trim(cadena1) = "8" And cadena2 = capasimb Then
                                Do While Not EOF(numfichas)
                                    cadena1 = LineInput(numfichas)
                                    cadena2 = LineInput(numfichas)
                                    ' Code 10 is X. The very next pair is assumed to be code 20,
                                    ' Y; when it is not, the Y slot stays 0 while X is still
                                    ' counted.
                                    If Trim(cadena1) = "10" Then
                                        totijyz += 1
                                        matfijyz(totijyz, 0) = Val(cadena2)
                                        cadena1 = LineInput(numfichas)
                                        cadena2 = LineInput(numfichas)
                                        If Trim(cadena1) = "20" Then
                                            matfijyz(totijyz, 1) = Val(cadena2)

                                        End If

                                        ' Jumping back to label 10 resumes pair reading for the
                                        ' next entity, so only the first 10/20 of a point is
                                        ' taken.
                                        GoTo 10

                                    End If
                                Loop
                            End If
                        Loop
                    End If

                    ' TEXT entities supply the label strings; code 1 holds the text value, and the
                    ' layer decides whether it is a name, an elevation or a code.
                    If Trim(cadena1) = "0" And cadena2 = "TEXT" Then ' obtención del nombre del punto,identificador cota o diametros
                        Do While Not EOF(numfichas)
                            cadena1 = LineInput(numfichas)
                            cadena2 = LineInput(numfichas)
                            If Trim(cadena1) = "0" And cadena2 = "ENDSEC" Then
                                FileClose(numfichas)
                                GoTo 1000
                            End If

                            ' A group code 0 starts the next entity: a TEXT on another layer ends here.
                            If Trim(cadena1) = "0" Then GoTo 20
                            ' Texts on the name layer become matfichnom entries in order, for
                            ' example the first name text pairs with the first stored point.
                            If Trim(cadena1) = "8" And cadena2 = nomcapa1 Then 'solo se acepta el tipo texto
                                Do While Not EOF(numfichas)
                                    cadena1 = LineInput(numfichas)
                                    cadena2 = LineInput(numfichas)
                                    If Trim(cadena1) = "1" Then
                                        totfichnom += 1
                                        matfichnom(totfichnom) = Trim(cadena2)
                                        GoTo 10
                                    End If
                                Loop
                            End If

                            ' Elevation texts are kept as strings here and converted with Val only
                            ' when rows are assembled.
                            If Trim(cadena1) = "8" And cadena2 = nomcapa2 Then
                                Do While Not EOF(numfichas)
                                    cadena1 = LineInput(numfichas)
                                    cadena2 = LineInput(numfichas)
                                    If Trim(cadena1) = "1" Then


                                        totfichcota += 1
                                        matfichcota(totfichcota) = Trim(cadena2)
                                        GoTo 10
                                    End If
                                Loop
                            End If

                            ' Code texts fill matfichnomtipo, which becomes column 1 of matnomcod.
                            If Trim(cadena1) = "8" And cadena2 = capacarac Then
                                Do While Not EOF(numfichas)
                                    cadena1 = LineInput(numfichas)
                                    cadena2 = LineInput(numfichas)
                                    If Trim(cadena1) = "1" Then


                                        totfichnomtipo += 1
                                        matfichnomtipo(totfichnomtipo) = Trim(cadena2)
                                        GoTo 10
                                    End If
                                Loop
                            End If

                        Loop
                    End If

                Loop
            End If
        Loop

1000:   FileClose(numfichas)

        ' The number of points alone drives the merge: extra texts are ignored, and a missing
        ' elevation text gives Z = 0 because Val of an empty string is 0.
        For i = 1 To totijyz
            matvalxyz(i, 0) = matfijyz(i, 0)
            matvalxyz(i, 1) = matfijyz(i, 1)
            matvalxyz(i, 2) = Val(matfichcota(i))

            matnomcod(i, 0) = matfichnom(i)
            matnomcod(i, 1) = matfichnomtipo(i)

        Next

        totmedio = totijyz

        If totmedio = 0 Then
            mensaje(frase7, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If

        ' The combo lists names in row order, so item index n - 1 matches row n of matvalxyz and
        ' matnomcod.
        ToolComboNP.Items.Clear()
        For i = 1 To totmedio
            ToolComboNP.Items.Add(matnomcod(i, 0))
        Next


        rut_busquedaMinMaxXY()
        If totmedio = 1 Then
            ' With one point the extent has no width, so a fixed 30-unit window is opened; for a
            ' point at x = 100, y = 200 the range becomes 100..130 and 200..230.
            xmax = xmin + 30
            ymax = ymin + 30
        End If
        ' The same 30-unit widening applies on each axis separately when all points share that
        ' coordinate, keeping a later division by the range away from zero.
        If xmin = xmax Then
            xmax = xmin + 30
        End If
        If ymin = ymax Then
            ymax = ymin + 30
        End If
        xminpun = xmin
        xmaxpun = xmax
        yminpun = ymin
        ymaxpun = ymax
        primerdibujo = True
        TrackBar1.Minimum = 0
        ' The track bar spans one step per listed point, from 0 to count - 1.
        TrackBar1.Maximum = (ToolComboNP.Items.Count - 1)
        zoom = 0
        accion = 0


        ToolComboNP.SelectedIndex = 0
        Exit Sub
salir:
35474:  k = Err.Number
        ' numfichas is still 0 when the error comes before FreeFile, from FormCapas_DXF for
        ' example, and FileClose(0) would close every open file.
        If numfichas <> 0 Then FileClose(numfichas)
        ' Error 9 is subscript out of range. It is raised, for example, once more than 22000
        ' entries are stored, and it shows a message and sets finalizar. Any other error shows
        ' its description and sets finalizar.
        If k = 9 Then
            ' Error 9 here means subscript out of range, which the 22000-entry arrays raise on
            ' overflow.
            mensaje(frase16, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        Else
            mensaje(Err.Description, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Reads CgPoint elements from a LandXML file in two passes: the first confirms the &lt;LandXML
    ''' root tag is present, the second parses each point line between &lt;CgPoints&gt; and
    ''' &lt;/CgPoints&gt;. Each point must sit on one line, with attributes written as name="..."
    ''' and code="..." and the coordinates as text inside the element.
    ''' </summary>
    Private Sub modelo_LANDXML()

        Dim i, p1, p2, p3 As Integer
        Dim linea, cadena2, cadenaY As String
        Dim coordy, coordx, coordz As Double
        Dim matijyz(,) As Double
        Dim MatcadenaY() As String
        Dim i1 As Integer
        Dim coorX, coorY, coorZ, tex2, codigo As String
        Dim regmediopuntos As regismediopuntos
        ReDim MatcadenaY(30), Matcadena(100)

        ReDim matijyz(10, 5) ' maximo 10 puntos seguidos en línea grafica 2014
        On Error GoTo salir

        ' For any other modelopun the parsing is skipped and control falls through to the close
        ' and the totmedio check.
        If Trim(modelopun) = "LandXML" Then

            totmedio = 0
            tex2 = "" 'nombre del punto
            codigo = ""

            numfichasc = FreeFile()

            FileOpen(numfichasc, nompuntostot, OpenMode.Input)

            Do While Not EOF(numfichasc)
                linea = LineInput(numfichasc)
                ' CompareMethod.Text makes the tag search case-insensitive; reaching EOF without a
                ' match means the file is rejected with frase8.
                If InStr(1, linea, "<LandXML", CompareMethod.Text) Then
                    FileClose(numfichasc)
                    GoTo ok534
                End If
            Loop

            FileClose(numfichasc)
            mensaje(frase8, "A", frase0, respuesta)
            finalizar = True
            Exit Sub

ok534:

1050:       numfichasc = FreeFile()

            ' The file is reopened to start the second pass from the beginning.
            FileOpen(numfichasc, nompuntostot, OpenMode.Input)

            Do While Not EOF(numfichasc)
                linea = LineInput(numfichasc)
                If InStr(1, linea, "<CgPoints>", CompareMethod.Text) Then

                    Do While Not EOF(numfichasc)
                        linea = LineInput(numfichasc)
                        ' The closing tag ends parsing at once; later point groups in the file are
                        ' not read.
                        If InStr(1, linea, "</CgPoints>", CompareMethod.Text) Then GoTo 66

                        ' The trailing space in the search string rejects <CgPoints>, which would
                        ' otherwise also match.
                        If InStr(1, linea, "<CgPoint ", CompareMethod.Text) <> 0 Then

                            'lectura nombre del punto 
                            tex2 = ""
                            p1 = InStr(1, linea, "name", CompareMethod.Text)
                            If p1 <> 0 Then
                                ' Skipping six characters passes name= and its opening quote, and
                                ' the quote is read back to find the matching closer, so single or
                                ' double quotes work; in <CgPoint name="P1">, name starts at 10,
                                ' p1 becomes 16, the quote is at 15 and P1 is read.
                                p1 = p1 + 6
                                cadena2 = Mid(linea, p1 - 1, 1)
                                Do While p1 <= Len(linea) And Mid(linea, p1, 1) <> cadena2
                                    tex2 = tex2 + Mid(linea, p1, 1)
                                    p1 = p1 + 1
                                Loop
                            End If

                            'lectura del codigo

                            codigo = ""
                            ' The code attribute is parsed the same way, and an absent attribute
                            ' leaves codigo empty.
                            p1 = InStr(1, linea, "code", CompareMethod.Text)
                            If p1 <> 0 Then
                                p1 = p1 + 6
                                cadena2 = Mid(linea, p1 - 1, 1)
                                Do While p1 <= Len(linea) And Mid(linea, p1, 1) <> cadena2
                                    codigo = codigo + Mid(linea, p1, 1)
                                    p1 = p1 + 1
                                Loop
                            End If

                            p2 = 0
                            ' The text between the first > and </CgPoint> holds the coordinates;
                            ' without both tags on the same line, the point is skipped.
                            p1 = InStr(1, linea, ">", CompareMethod.Text)
                            If p1 <> 0 Then p2 = p1 + 1
                            p3 = 0
                            p1 = InStr(1, linea, "</CgPoint>", CompareMethod.Text)
                            If p1 <> 0 Then p3 = p1
                            If p2 <> 0 And p3 <> 0 Then

                                coorX = ""
                                coorY = ""
                                coorZ = ""


                                ' LandXML writes northing first, then easting, then elevation, so
                                ' the tokens are read into Y, X and Z in that order.
                                cadenaY = Mid(linea, p2, p3 - p2) ' filtramos esa linea en particular

                                coorY = ""
                                ' Leading spaces are skipped, and each token ends at the next
                                ' space; p2 then rests on that space, or past the end if none
                                ' exists.
                                p1 = 1
11:                             Do While Mid(cadenaY, p1, 1) = " "
                                    p1 = p1 + 1
                                Loop

                                For p2 = p1 To Len(cadenaY)
                                    cadena2 = Mid(cadenaY, p2, 1)
                                    If cadena2 = " " Then GoTo 170
                                    coorY = coorY + cadena2
                                Next


170:                            coorX = ""
                                p1 = p2 + 1
12:                             Do While Mid(cadenaY, p1, 1) = " "
                                    p1 = p1 + 1
                                Loop

                                For p2 = p1 To Len(cadenaY)
                                    cadena2 = Mid(cadenaY, p2, 1)
                                    If cadena2 = " " Then GoTo 180
                                    coorX = coorX + cadena2
                                Next

180:                            coorZ = ""
                                p1 = p2 + 1
13:                             Do While Mid(cadenaY, p1, 1) = " "
                                    p1 = p1 + 1
                                Loop

                                ' Z takes everything after the second token, spaces included, and
                                ' Trim strips them; for 4500.25 300.10 12.5, Y is 4500.25, X is
                                ' 300.10 and Z is 12.5, while a two-value point gets Z = 0.
                                For i1 = p2 + 1 To Len(cadenaY)
                                    cadena2 = Mid(cadenaY, i1, 1)
                                    coorZ = coorZ + cadena2
                                Next

                                ' Val always reads a period as the decimal separator, whatever the
                                ' regional settings.
                                coordx = Val(Trim(coorX))
                                coordy = Val(Trim(coorY))
                                coordz = Val(Trim(coorZ))


                                totmedio = totmedio + 1
                                ' Entities such as &amp; in the attributes are decoded, as the LandXML writer escapes them.
                                matnomcod(totmedio, 0) = System.Net.WebUtility.HtmlDecode(tex2)
                                matnomcod(totmedio, 1) = System.Net.WebUtility.HtmlDecode(codigo)
                                matvalxyz(totmedio, 0) = coordx
                                matvalxyz(totmedio, 1) = coordy
                                matvalxyz(totmedio, 2) = coordz

                            End If
                        End If
                    Loop

                End If
            Loop
        End If

66:     FileClose(numfichasc)

        If totmedio = 0 Then
            mensaje(frase7, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        ToolComboNP.Items.Clear()
        For i = 1 To totmedio
            ToolComboNP.Items.Add(matnomcod(i, 0))
        Next


        ' The extents step matches the DXF loader: single points or flat axes get a 30-unit range.
        rut_busquedaMinMaxXY()
        If totmedio = 1 Then
            xmax = xmin + 30
            ymax = ymin + 30
        End If
        If xmin = xmax Then
            xmax = xmin + 30
        End If
        If ymin = ymax Then
            ymax = ymin + 30
        End If
        xminpun = xmin
        xmaxpun = xmax
        yminpun = ymin
        ymaxpun = ymax
        primerdibujo = True
        TrackBar1.Minimum = 0
        TrackBar1.Maximum = (ToolComboNP.Items.Count - 1)
        zoom = 0
        accion = 0


        ToolComboNP.SelectedIndex = 0
        Exit Sub

salir:
4402:   i = Err.Number
        ' numfichasc is closed even when the error came from the second FileOpen.
        FileClose(numfichasc)
        ' Error 9 shows the LandXML message and sets finalizar. Other errors show their
        ' description and set finalizar.
        If i = 9 Then
            ' Error 9, subscript out of range, gets the frase12 message instead of the raw
            ' description.
            mensaje(frase12, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        Else
            mensaje(Err.Description, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If

    End Sub
End Class
