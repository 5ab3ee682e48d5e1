' Loads survey points from a text file into shared arrays, putting name and code in matnomcod and
' X, Y, Z in matvalxyz at indexes 1 to totmedio. modelo_ASCii handles delimited text in the layout
' chosen by Modul_variables.modelofin, and modelo_LANDXML reads CgPoint elements from a LandXML
' file. Both read the path in Modul_variables.nompuntostot through the file number numfichasc.
' Both report problems through mensaje and set finalizar to True when they stop early. On the
' normal exit, both also close numfichmedio.
Imports System.Math
Imports Microsoft.VisualBasic.CallType
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing.Drawing2D

Partial Public Class Formgraficpunt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parses the file line by line when modelofin is one of the two fixed column orders or the
    ''' user-defined layout in frase6. It appends each point at index totmedio+1 and returns early,
    ''' with finalizar True, on an empty file, a cancelled warning or an error.
    ''' </summary>
    Private Sub modelo_ASCii()
        Dim vdos(), aabuscar, cncar, cad4 As String
        Dim errors As Integer
        Dim posnumcar, N2 As Integer
        Dim esnumcar As Boolean
        Dim nme As Integer
        Dim lon1 As Integer
        Dim nomcod As String
        Dim matvalor(,) As Double
        Dim pnt As Integer
        Dim coment1 As String   ' Comentario
        Dim i As Integer
        Dim resultcn As Integer
        Dim valor1, valor2, valor3 As Double
        Dim regismediop As Modul_variables.regismediopuntos
        Dim form1 As Formerrores_pun_2

        ' vdos holds up to 30 fields per line, and index 0 is unused. A line with more than 30
        ' fields raises error 9. matcadena collects up to 100 lines whose coordinates all read as
        ' zero.
        ReDim vdos(30)
        ReDim Modul_variables.matcadena(100)
        ReDim matvalor(10, 5)

        On Error GoTo errores
        ' The file is opened only for the three ASCII layouts. For any other modelofin value,
        ' nothing is read here.
        If Trim(Modul_variables.modelofin) = "N,X,Y,Z,C" Or Trim(Modul_variables.modelofin) = "N,Y,X,Z,C" Or Trim(Modul_variables.modelofin) = frase6 Then
            numfichasc = FreeFile()
            FileOpen(numfichasc, Modul_variables.nompuntostot, OpenMode.Input)
        End If

        If Trim(Modul_variables.modelofin) = "N,X,Y,Z,C" Or Trim(Modul_variables.modelofin) = "N,Y,X,Z,C" Then
            ' Counters restart for each file: totmedio counts stored points, pnt counts non-blank
            ' lines read, and nme counts zero-coordinate lines.
            totmedio = 0
            pnt = 0
            nme = 0
            For N2 = 1 To 10
                vdos(N2) = " "
            Next N2

            ' An empty file is reported with frase10 and stops the import before any line is read.
            If EOF(numfichasc) Then
                mensaje(frase10, "A", frase0, respuesta)
                FileClose(numfichasc)
                FileClose(numfichmedio)
                finalizar = True
                Exit Sub
            End If

' Each line is trimmed first, so a blank line jumps straight to resetting the field slots and is
' neither counted nor stored.
L55:            aabuscar = LineInput(numfichasc)
            aabuscar = Trim(aabuscar)
            If aabuscar = "" Then GoTo sigfich
            cncar = Mid(aabuscar, 1, 1)
            resultcn = Asc(cncar)
            If (resultcn >= 48 And resultcn <= 57) Or (resultcn >= 65 And resultcn <= 90) Or (resultcn >= 97 And resultcn <= 122) Then
                esnumcar = True
            End If

            pnt = pnt + 1
            lon1 = Len(aabuscar)
            ' A line of a single character is skipped as well, after it has been counted in pnt.
            If lon1 = 0 Or lon1 = 1 Then GoTo sigfich
            posnumcar = 1
            N2 = 0
            cad4 = ""
' Spaces, commas, NUL and any other control character (code below 33) separate fields, and a run
' of separators counts as one. For example, '12, 100.5 200.3,50 PT' yields vdos(1)='12',
' vdos(2)='100.5', vdos(3)='200.3', vdos(4)='50' and vdos(5)='PT'.
L1024:          cncar = Mid(aabuscar, posnumcar, 1)
            resultcn = Asc(cncar)
            If resultcn = 0 Or cncar = " " Or cncar = "," Or resultcn < 33 Then
                posnumcar = posnumcar + 1
                If posnumcar <= lon1 Then GoTo L1024
            Else
                ' A non-separator starts a new field. N2 advances once, then the inner loop
                ' appends characters until the next separator and rewrites vdos(N2) after each
                ' one.
                N2 = N2 + 1
L1030:              cncar = Mid(aabuscar, posnumcar, 1)
                resultcn = Asc(cncar)
                ' A NUL character inside a field is dropped without ending the field.
                If resultcn = 0 Then GoTo L1032
                If cncar = " " Or cncar = "," Or resultcn < 33 Then
                    cad4 = ""
                    GoTo L1024
                End If
                cad4 = cad4 + cncar
                vdos(N2) = cad4
L1032:              posnumcar = posnumcar + 1
                If posnumcar <= lon1 Then GoTo L1030
            End If

L1034:          nomcod = 0
            valor1 = 0
            valor2 = 0
            valor3 = 0
            coment1 = ""

            For i = 1 To 5

                rutpunto(vdos(i))

            Next i

            ' A line whose second, third and fourth fields all evaluate to 0 is kept in matcadena
            ' for the warning dialog. A header such as 'Name X Y Z' is one case, since Val of text
            ' is 0. The line is still stored as a point below.
            If Val(vdos(2)) = 0 And Val(vdos(3)) = 0 And Val(vdos(4)) = 0 Then
                nme = nme + 1
                Modul_variables.matcadena(nme) = aabuscar
            End If

            'Análisis del nombre (excluir caracteres extraños)
            nomcod = vdos(1)
' Leading characters that are not ASCII letters or digits are stripped one at a time, keeping at
' least one character. '*P12' becomes 'P12', while a lone '#' stays '#'.
L1036:          cncar = Mid(nomcod, 1, 1)
            resultcn = Asc(cncar)
            If (resultcn >= 48 And resultcn <= 57) Or (resultcn >= 65 And resultcn <= 90) Or (resultcn >= 97 And resultcn <= 122) Then
                esnumcar = True
            Else
                esnumcar = False
            End If

            If Not esnumcar And Len(nomcod) > 1 Then
                nomcod = Mid(nomcod, 2, Len(nomcod) - 1)
                GoTo L1036
            End If

            ' Slot 0 of matvalxyz holds X and slot 1 holds Y, so the N,Y,X,Z,C order swaps the
            ' second and third fields. Val reads a period as the decimal mark whatever the system
            ' culture.
            If Trim(Modul_variables.modelofin) = "N,X,Y,Z,C" Then
                valor1 = Val(vdos(2))
                valor2 = Val(vdos(3))
            Else
                valor2 = Val(vdos(2))
                valor1 = Val(vdos(3))
            End If
            valor3 = Val(vdos(4))
            ' The comment joins fields 5 to 10 with single spaces. Unused slots still hold ' ', so
            ' a lone 'PT' gives 'PT' followed by trailing blanks, and fields past the tenth are
            ' dropped.
            coment1 = vdos(5) + " " + vdos(6) + " " + vdos(7) + " " + vdos(8) + " " + vdos(9) + " " + vdos(10)

            totmedio = totmedio + 1
            matnomcod(totmedio, 0) = nomcod
            matnomcod(totmedio, 1) = coment1
            matvalxyz(totmedio, 0) = valor1
            matvalxyz(totmedio, 1) = valor2
            matvalxyz(totmedio, 2) = valor3

            cad4 = aabuscar
sigfich:
            ' Slots 1 to 10 are reset to a single space so that fields from a longer previous line
            ' do not leak into the next one.
            For N2 = 1 To 10
                vdos(N2) = " "
            Next N2

            If EOF(numfichasc) = False Then GoTo L55

        End If

        ' When zero-coordinate lines were found, Formerrores_pun_2 is shown modally with posi set
        ' to their count. The import aborts if vcadena1 comes back as 'cancelar'.
        If nme <> 0 Then
            form1 = New Formerrores_pun_2
            Modul_variables.posi = nme
            form1.ShowDialog()
            If vcadena1 = "cancelar" Then
                FileClose(numfichasc)
                FileClose(numfichmedio)
                finalizar = True
                Exit Sub
            End If

        End If

        ' matcadena is shrunk once the dialog no longer needs it.
        ReDim Modul_variables.matcadena(1)

        ' The user-defined layout uses the same tokenizing, with some differences. Lines are not
        ' trimmed and only empty ones are skipped. Names are not stripped. Each of the first five
        ' fields is assigned by its label in tipalin.
        If Trim(Modul_variables.modelofin) = frase6 Then
            totmedio = 0
            pnt = 0
            For N2 = 1 To 10
                vdos(N2) = " "
            Next N2

            If EOF(numfichasc) Then
                mensaje(frase10, "A", frase0, respuesta)
                FileClose(numfichasc)
                FileClose(numfichmedio)
                finalizar = True
                Exit Sub
            End If

L155:           aabuscar = LineInput(numfichasc)
            pnt = pnt + 1
            lon1 = Len(aabuscar)

            If lon1 = 0 Then GoTo sigfich2
            posnumcar = 1
            N2 = 0
            cad4 = ""
L2024:          cncar = Mid(aabuscar, posnumcar, 1)
            resultcn = Asc(cncar)
            If cncar = " " Or cncar = "," Or resultcn < 33 Then
                posnumcar = posnumcar + 1
                If posnumcar <= lon1 Then GoTo L2024
            Else
                N2 = N2 + 1
L2030:              cncar = Mid(aabuscar, posnumcar, 1)
                resultcn = Asc(cncar)
                If cncar = " " Or cncar = "," Or resultcn < 33 Then
                    cad4 = ""
                    GoTo L2024
                Else
                    cad4 = cad4 + cncar
                    vdos(N2) = cad4 : posnumcar = posnumcar + 1
                    If posnumcar <= lon1 Then GoTo L2030
                End If
            End If

L2034:          nomcod = 0
            valor1 = 0
            valor2 = 0
            valor3 = 0
            coment1 = ""

            For i = 1 To 5

                rutpunto(vdos(i))

            Next i

            ' With tipalin(1..5) = 'Z', 'Nº Punto', 'X', 'Y', 'Codigo', the line '5.2 P1 100 200
            ' ARB' gives name P1, X 100, Y 200, Z 5.2 and code ARB. A field whose label matches
            ' none of these is ignored, and the code is a single field.
            For N2 = 1 To 5
                If Modul_variables.tipalin(N2) = "Nº Punto" Then nomcod = vdos(N2)
                If Modul_variables.tipalin(N2) = "X" Then valor1 = Val(vdos(N2))
                If Modul_variables.tipalin(N2) = "Y" Then valor2 = Val(vdos(N2))
                If Modul_variables.tipalin(N2) = "Z" Then valor3 = Val(vdos(N2))
                If Modul_variables.tipalin(N2) = "Codigo" Then coment1 = vdos(N2)
            Next N2

            totmedio = totmedio + 1
            matnomcod(totmedio, 0) = nomcod
            matnomcod(totmedio, 1) = coment1
            matvalxyz(totmedio, 0) = valor1
            matvalxyz(totmedio, 1) = valor2
            matvalxyz(totmedio, 2) = valor3

sigfich2:
            For N2 = 1 To 10
                vdos(N2) = " "
            Next N2

            If EOF(numfichasc) = False Then GoTo L155
        End If

' Reached after either layout. If no point was stored at all, frase10 is reported and finalizar is
' set.
L66:        If totmedio = 0 Then
            mensaje(frase10, "A", frase0, respuesta)
            FileClose(numfichasc)
            FileClose(numfichmedio)
            finalizar = True
            Exit Sub
        End If

        FileClose(numfichasc)
        FileClose(numfichmedio)
        Exit Sub

' Error 9 gets frase12 and any other error its own description; both stop the conversion.
errores:
        errors = Err.Number
        FileClose(numfichasc)

        ' Error 9 is the subscript-out-of-range error, raised for instance by a line with more
        ' than 30 fields or by more than 100 zero-coordinate lines.
        If errors = 9 Then
            mensaje(frase12, "A", frase0, respuesta)
            finalizar = True
        Else
            mensaje(Err.Description, "A", frase0, respuesta)
            finalizar = True
        End If

    End Sub

    Private Sub modelo_DXF()

    End Sub

    ''' <summary>
    ''' Reads CgPoint elements into the same arrays as the ASCII reader. The file is scanned twice:
    ''' first to confirm that a '&lt;LandXML' tag exists, then from the top to parse points.
    ''' </summary>
    Private Sub modelo_LANDXML()
        Dim vtres() As String
        Dim errors As Integer
        Dim aabuscar, resultstring As String
        Dim valor1lx, valor2lx, valor3lx As String
        Dim valor1, valor2, valor3 As Double
        Dim nombrelx, codigolx As String
        Dim posicioni, posf1, posf2 As Integer
        Dim posi, posf, i, j, k, l As Integer
        Dim matvalor(,) As Double
        Dim regismediop As Modul_variables.regismediopuntos

        ReDim vtres(30)
        ReDim Modul_variables.matcadena(100)
        ReDim matvalor(10, 5)

        On Error GoTo errores
        If Trim(Modul_variables.modelofin) = "LandXML" Then
            totmedio = 0
            nombrelx = ""
            codigolx = ""
            numfichasc = FreeFile()
            FileOpen(numfichasc, Modul_variables.nompuntostot, OpenMode.Input)
            ' In this confirmation pass, a file with no '<LandXML' tag anywhere is rejected with
            ' frase8, and finalizar is set.
            Do Until EOF(numfichasc)
                resultstring = LineInput(numfichasc)

                posicioni = InStr(1, resultstring, "<LandXML", vbTextCompare)
                If posicioni <> 0 Then
                    FileClose(numfichasc)
                    GoTo L1050
                End If
            Loop

            FileClose(numfichasc)
            mensaje(frase8, "A", frase0, respuesta)
            finalizar = True
            Exit Sub

' The file is reopened so that reading restarts at the first line, because the confirmation pass
' has already consumed lines.
L1050:          numfichasc = FreeFile()
            FileOpen(numfichasc, Modul_variables.nompuntostot, OpenMode.Input)

            ' Lines before '<CgPoints>' are ignored. After it, reading stops at the first
            ' '</CgPoints>', so only the first CgPoints block is loaded, and the file stays open
            ' for the cleanup after L1000.
            Do Until EOF(numfichasc)
                resultstring = LineInput(numfichasc)
                posicioni = InStr(1, resultstring, "<CgPoints>", vbTextCompare)
                If posicioni <> 0 Then
                    Do Until EOF(numfichasc)
                        resultstring = LineInput(numfichasc)
                        posf2 = InStr(1, resultstring, "</CgPoints>", vbTextCompare)
                        If posf2 <> 0 Then GoTo L1000
                        ' The trailing space in '<CgPoint ' keeps the search from matching
                        ' '<CgPoints>'. A point is stored only if its element has attributes and
                        ' its closing tag is on the same line.
                        posicioni = InStr(1, resultstring, "<CgPoint ", vbTextCompare)
                        If posicioni <> 0 Then
                            nombrelx = ""
                            codigolx = ""
                            ' The value starts 6 characters after "name", skipping name=" up
                            ' to the next quote of the same kind. The first "name" on the line is used.
                            posf1 = InStr(1, resultstring, "name", vbTextCompare)
                            If posf1 <> 0 Then
                                nombrelx = ""
                                posf1 = posf1 + 6
                                aabuscar = Mid(resultstring, posf1 - 1, 1)
                                Do
                                    If posf1 > Len(resultstring) Or Mid(resultstring, posf1, 1) = aabuscar Then Exit Do
                                    nombrelx = nombrelx + Mid(resultstring, posf1, 1)
                                    posf1 = posf1 + 1
                                Loop
                            End If
                            ' The code attribute is read like the name. For code="ARB", the value
                            ' starts 6 characters after the first 'code' and ends at the next
                            ' quote matching the one before it.
                            posf1 = InStr(1, resultstring, "code", vbTextCompare)
                            If posf1 <> 0 Then
                                codigolx = ""
                                posf1 = posf1 + 6
                                aabuscar = Mid(resultstring, posf1 - 1, 1)
                                Do
                                    If posf1 > Len(resultstring) Or Mid(resultstring, posf1, 1) = aabuscar Then Exit Do
                                    codigolx = codigolx + Mid(resultstring, posf1, 1)
                                    posf1 = posf1 + 1
                                Loop
                            End If
                            posi = 0
                            posf = 0
                            ' The coordinate text runs from just after the first '>' on the line
                            ' up to '</CgPoint>'. For <CgPoint name="P7">2000.25 1000.5
                            ' 35.1</CgPoint> that text is '2000.25 1000.5 35.1'.
                            posf1 = InStr(1, resultstring, ">", vbTextCompare)
                            If posf1 <> 0 Then
                                posi = posf1 + 1
                            End If
                            posf1 = InStr(1, resultstring, "</CgPoint>", vbTextCompare)
                            If posf1 <> 0 Then
                                posf = posf1
                            End If

                            If posi <> 0 And posf <> 0 Then
                                valor1lx$ = ""
                                valor2lx$ = ""
                                valor3lx$ = ""
                                resultstring$ = Mid(resultstring, posi, posf - posi)
                                valor2lx$ = ""

                                ' Fields are split on spaces only. The leading-space loop ends at
                                ' the string's end too, because Mid then returns an empty string.
                                i = 1
                                Do
                                    If Mid(resultstring, i, 1) <> " " Then Exit Do
                                    i = i + 1
                                Loop

                                ' The first field goes to valor2lx and the second to valor1lx,
                                ' following LandXML's northing, easting, elevation order. The
                                ' example therefore stores X 1000.5, Y 2000.25 and Z 35.1.
                                For j = i To Len(resultstring)
                                    aabuscar$ = Mid(resultstring, j, 1)
                                    If aabuscar$ = " " Then Exit For
                                    valor2lx$ = valor2lx$ + aabuscar$
                                Next j

L170:                               valor1lx = ""
                                i = j + 1

                                Do
                                    If Mid(resultstring, i, 1) <> " " Then Exit Do
                                    i = i + 1
                                Loop

                                For k = i To Len(resultstring)
                                    aabuscar$ = Mid(resultstring, k, 1)
                                    If aabuscar$ = " " Then Exit For
                                    valor1lx = valor1lx + aabuscar$
                                Next k

L180:                               valor3lx = ""
                                i = k + 1

                                Do
                                    If Mid(resultstring, i, 1) <> " " Then Exit Do
                                    i = i + 1
                                Loop

                                ' Everything after the second field becomes the Z text, and Trim
                                ' removes its leading spaces. If there is no third field, the text
                                ' is empty and Z becomes 0.
                                For l = k + 1 To Len(resultstring)
                                    aabuscar$ = Mid(resultstring, l, 1)
                                    valor3lx = valor3lx + aabuscar$
                                Next l

                                ' An empty or non-numeric field gives 0, so a malformed coordinate
                                ' still stores a point instead of raising an error.
                                valor1 = Val(Trim(valor1lx$))
                                valor2 = Val(Trim(valor2lx$))
                                valor3 = Val(Trim(valor3lx$))

                                totmedio = totmedio + 1
                                ' Entities such as &amp; in the attributes are decoded, as the LandXML writer escapes them.
                                matnomcod(totmedio, 0) = System.Net.WebUtility.HtmlDecode(nombrelx)
                                matnomcod(totmedio, 1) = System.Net.WebUtility.HtmlDecode(codigolx)
                                matvalxyz(totmedio, 0) = valor1
                                matvalxyz(totmedio, 1) = valor2
                                matvalxyz(totmedio, 2) = valor3

                            End If
                        End If

                    Loop
                End If

            Loop

        End If

' This is reached when the block ends or the file runs out. If no point was stored, because the
' block was missing or empty or its points lacked inline coordinates, frase10 is reported.
L1000:      If totmedio = 0 Then
            mensaje(frase10, "A", frase0, respuesta)
            FileClose(numfichasc)
            FileClose(numfichmedio)
            finalizar = True
            Exit Sub
        End If

        FileClose(numfichasc)
        FileClose(numfichmedio)
        Exit Sub

errores:
        errors = Err.Number
        FileClose(numfichasc)
        If errors = 9 Then
            mensaje(frase12, "A", frase0, respuesta)
            finalizar = True
        Else
            mensaje(Err.Description, "A", frase0, respuesta)
            finalizar = True
        End If


    End Sub

End Class
