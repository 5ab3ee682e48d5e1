' Converts a Trimble RXL horizontal alignment into a fixed-length random-access file of
' regismedioplanta records, after checking that the source (or, for the TXL tunnel model,
' nomjobtot) carries the expected root tag. A first pass reads the XML line by line and, between
' the HorizontalAlignment tags, hands each Straight, spiral or Arc element to a procesa_*_rxl
' routine that returns its values. Each element becomes one record from record 4 on, and a type-0
' record closes the list. A second pass fills in spiral parameters from the neighbours' signed
' radii, and a third fills missing lengths from the next record's ppk. totinterPlan receives the
' index of the closing record; on failure finalizar is set, or the error handler closes both
' files.
Partial Module Modul_rutinas

    '*************************************************************************************************
    '*                 RUTINA PARA LA LECTURA DEL ALINEAMIENTO EN PLANTA DE FORMATO TRIMBLE
    '*************************************************************************************************

    Public Sub converplan_de_TRIMBLE(ByVal fichPlan As String,
                                     ByVal fichinterPlan As String, _
                                     ByRef totinterPlan As Integer, _
                                     ByRef sserror As String)
        ' al is the single buffer for every record read and written, and Len(al) gives the fixed
        ' record size of the output file.
        Dim al As regismedioplanta
        Dim par As Boolean

        Dim w, i, k, j As Integer
        Dim Dx1, D1, VX3, VY3, VY11, D2, D2b, X3b, Y3b As Double
        Dim errlect, frase0, frase24, frase29, frase55 As String
        Dim pi, direko, paz As Double
        Dim lin, ret, res As String
        Dim codigo, atrib, valor As String
        Dim nant, nerr, tipo, tipo1, tipo2 As Integer
        Dim longit As Double
        Dim azim, azim1 As Double
        Dim kk, atrib1, atrib2, atrib3, atrib4, atrib5, valor1, valor2, valor3, valor4, valor5, hi As String
        Dim xgen As Double
        Dim al1 As New regismedioalza

        pi = 3.1415926535
        ' Any runtime error jumps to Err_Handler, which closes whichever of w and k has been
        ' opened.
        On Error GoTo Err_Handler
        frase0 = leeretiqueta("conver_ejes", "frase0")
        frase24 = leeretiqueta("conver_ejes", "frase24")
        frase29 = leeretiqueta("conver_ejes", "frase29")
        frase55 = leeretiqueta("conver_ejes", "frase55")
        '****************************************************************************
        '* FORMATO RXL
        '****************************************************************************
        lin = Trim(fichPlan)
        ' Takes the last three characters of the trimmed name and compares them
        ' case-insensitively. A name shorter than three characters gives Mid a start below 1,
        ' which raises an error and goes to Err_Handler. An RXL file must contain a line with
        ' <TrimbleRoad; otherwise frase55 is shown and finalizar stops processing.
        If UCase(Mid(lin, Len(lin) - 2, 3)) = "RXL" Then
            w = FreeFile()
            FileOpen(CInt(w), fichPlan, OpenMode.Input)
            Do Until EOF(CInt(w))
                ret = LineInput(CInt(w))
                If InStr(1, ret, "<TrimbleRoad", CompareMethod.Text) <> 0 Then
                    FileClose(w)
                    GoTo ok
                End If
            Loop
            FileClose(w)
            mensaje(frase55, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If

        ' This check reads nomjobtot, not fichPlan, and conversion goes on to ok only when
        ' "<TrimbleTunnel" is found.
        If modelofin = "TRIMBLE TUNEL (TXL)" Then
            w = FreeFile()
            FileOpen(CInt(w), nomjobtot, OpenMode.Input)
            Do Until EOF(CInt(w))
                ret = LineInput(CInt(w))
                If InStr(1, ret, "<TrimbleTunnel", CompareMethod.Text) <> 0 Then
                    FileClose(w)
                    GoTo ok
                End If
            Loop
            FileClose(w)
            mensaje(frase55, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If

' A file with neither an RXL extension nor the tunnel model reaches this point without any tag
' check.
ok:
        w = FreeFile()
        FileOpen(CInt(w), fichPlan, OpenMode.Input)

        Dim nn As Integer = Len(al)
        k = FreeFile()
        ' The record length equals the size of regismedioplanta, so record n is found at offset
        ' (n-1)*nn. This routine writes record 1 and then records from 4 on; it never writes
        ' records 2 and 3.
        FileOpen(CInt(k), fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, , nn)

        ' Record 1 is a header whose ppk is set to 9.
        al.ppk = 9
        FilePut(k, al, 1)

        '**************************************************************************************
        i = 3
        ' i is incremented before each FilePut, so the first element lands in record 4, and at the
        ' end i is the index of the closing type-0 record.
        nant = 0
        atrib = "" : codigo = ""
        atrib2 = "" : atrib1 = "" : atrib3 = "" : atrib4 = ""
        ' The outer loop skips lines until an opening HorizontalAlignment tag sets par. The inner
        ' loop then reads the following lines itself until the closing tag or end of file, so a
        ' later alignment block would be appended after the first.
        Do Until EOF(CInt(w))
            ret = LineInput(w)


            If InStr(1, ret, "<HorizontalAlignment>", CompareMethod.Text) <> 0 Then par = True

            Do While par

                If Not EOF(CInt(w)) Then
                    ret = LineInput(CInt(w))
                Else
                    par = False
                    Exit Do
                End If

                ' Tags are matched as case-insensitive substrings of the line. The parser is given
                ' the file handle, so it can consume the element's remaining lines. Its outputs
                ' map valor1 to ppk, valor2 and valor3 to pxx and pyy, valor4 to plongi, and
                ' errlect to paz.
                If InStr(1, ret, "<Straight>", CompareMethod.Text) <> 0 Then
                    ' buscar punto inicial
                    valor1 = "" : valor2 = "" : valor3 = "" : valor = ""
                    errlect = ""
                    valor5 = "" : atrib5 = "" : valor4 = ""
                    atrib1 = "" : atrib2 = "" : atrib3 = "" : atrib4 = "" : kk = ""
                    procesa_linea_rxl(CInt(w), ret, valor1, errlect, valor2, valor3, valor4, atrib1, atrib2, atrib3, atrib4)
                    i = i + 1
                    al.ppk = Val(valor1)
                    al.pxx = Val(valor2)
                    al.pyy = Val(valor3)
                    ' Dividing by 0.9 scales the angle by 400/360, so 90 becomes 100.
                    al.paz = Val(errlect) / 0.9
                    al.pradio = 0
                    al.pparam = 0
                    al.plongi = Val(valor4)
                    ' Straights are type 1, with radius and parameter 0.
                    al.ptipo = 1
                    FilePut(k, al, i)

                    Dx1 = Val(valor1)
                    D1 = Val(valor4)
                    tipo = 1
                    azim = 0
                    direko = Val(errlect) * 200 / pi

                End If

                ' Entry and exit spirals are both stored as type 3, with the signed valor5 in
                ' pradio and pparam left at 0. The parameter is computed later from the
                ' neighbouring records.
                If InStr(1, ret, "<EntrySpiral", CompareMethod.Text) <> 0 Then
                    valor1 = "" : valor2 = "" : valor3 = "" : valor = ""
                    errlect = "" : atrib2 = ""
                    valor5 = "" : atrib5 = "" : valor4 = ""
                    atrib1 = "" : atrib2 = "" : atrib3 = "" : atrib4 = "" : kk = ""
                    hi = ""
                    procesa_clotoide_entra_rxl(CInt(w), ret, valor1, errlect, valor2, valor3, hi, valor4, valor5, atrib1, atrib2, atrib3, _
                                               atrib4)
                    i = i + 1
                    ' A Left hand prefixes a minus sign, so the sign of pradio records the turning
                    ' side; for example, 250 on the left becomes -250.
                    If hi = "Left" Then
                        valor5 = "-" & valor5
                    End If

                    D2 = Val(valor5)
                    longit = Val(valor4)
                    D2b = D2 * longit
                    If D2 < 0 Then D2b = D2b * -1
                    Y3b = 0


                    al.ppk = Val(valor1)
                    al.pxx = Val(valor2)
                    al.pyy = Val(valor3)
                    al.paz = Val(errlect) / 0.9
                    al.pradio = D2
                    al.pparam = Y3b
                    al.plongi = longit
                    al.ptipo = 3
                    FilePut(k, al, i)

                    Dx1 = Val(valor1)
                    D1 = Val(valor4)
                    tipo = 3
                    azim = Val(valor5)

                End If

                If InStr(1, ret, "<ExitSpiral", CompareMethod.Text) <> 0 Then
                    valor1 = "" : valor2 = "" : valor3 = "" : valor = ""
                    errlect = "" : atrib2 = ""
                    valor5 = "" : atrib5 = "" : valor4 = ""
                    atrib1 = "" : atrib2 = "" : atrib3 = "" : atrib4 = "" : kk = ""
                    hi = ""
                    procesa_clotoide_sal_rxl(CInt(w), ret, valor1, errlect, valor2, valor3, hi, valor4, valor5, atrib1, atrib2, atrib3, _
                                               atrib4)
                    i = i + 1

                    If hi = "Left" Then
                        valor5 = "-" & valor5
                    End If

                    D2 = Val(valor5)
                    longit = Val(valor4)
                    D2b = D2 * longit
                    If D2 < 0 Then D2b = D2b * -1
                    Y3b = 0


                    al.ppk = Val(valor1)
                    al.pxx = Val(valor2)
                    al.pyy = Val(valor3)
                    al.paz = Val(errlect) / 0.9
                    al.pradio = D2
                    al.pparam = Y3b
                    al.plongi = longit
                    al.ptipo = 3
                    FilePut(k, al, i)

                    Dx1 = Val(valor1)
                    D1 = Val(valor4)
                    tipo = 3
                    azim = Val(valor5)

                End If

                ' Matching <Arc as a prefix also accepts the tag when it carries attributes.
                If InStr(1, ret, "<Arc", CompareMethod.Text) <> 0 Then
                    valor1 = "" : valor2 = "" : valor3 = "" : valor = ""
                    errlect = "" : atrib2 = ""
                    valor5 = "" : atrib5 = "" : valor4 = ""
                    atrib1 = "" : atrib2 = "" : atrib3 = "" : atrib4 = "" : kk = ""
                    hi = ""
                    procesa_arco_rxl(CInt(w), ret, valor1, errlect, valor2, valor3, hi, valor4, valor5, atrib1, atrib2, atrib3, _
                                               atrib4)
                    i = i + 1
                    If hi = "Left" Then
                        valor5 = "-" & valor5
                    End If

                    al.ppk = Val(valor1)
                    al.pxx = Val(valor2)
                    al.pyy = Val(valor3)
                    al.paz = Val(errlect) / 0.9
                    ' Arcs are type 2, with the signed radius in pradio.
                    al.pradio = Val(valor5)
                    al.pparam = 0
                    al.plongi = Val(valor4)
                    al.ptipo = 2
                    FilePut(k, al, i)

                    Dx1 = Val(valor1)
                    D1 = Val(valor4)
                    tipo = 1
                    azim = Val(valor5)

                End If

                ' The closing tag writes the end record (type 0) from atrib1..atrib4. These still
                ' hold what the last element's parser returned, because they are cleared only when
                ' an element starts. atrib2 supplies the angle.
                If InStr(1, ret, "</HorizontalAlignment>", CompareMethod.Text) <> 0 Then
                    valor1 = "" : valor2 = "" : valor3 = ""
                    errlect = ""
                    valor5 = "" : atrib5 = "" : valor4 = ""
                    VY11 = Val(atrib2)
                    i = i + 1


                    al.ppk = Val(atrib1)
                    al.pxx = Val(atrib3)
                    al.pyy = Val(atrib4)
                    al.paz = VY11 / 0.9
                    al.pradio = 0
                    al.pparam = 0
                    al.plongi = 0
                    al.ptipo = 0
                    FilePut(k, al, i)
                    par = False
                End If

            Loop


        Loop
        ' The second pass runs over records 5 to i-1. For each record j it reads j-1 (azim, tipo),
        ' then j+1 (azim1, tipo1), and finally j itself, so al holds record j when it is written
        ' back. Record 4 is not visited.
        For j = 5 To (i - 1)
            FileGet(CInt(k), al, j - 1)

            azim = al.pradio : tipo = al.ptipo

            FileGet(CInt(k), al, j + 1)

            azim1 = al.pradio : tipo1 = al.ptipo

            FileGet(CInt(k), al, j)

            D2 = al.pradio

            Y3b = al.pparam

            tipo2 = al.ptipo

            longit = al.plongi

            ' A spiral just before the end record has no following curve. After a straight, its
            ' own pradio stands in as the next arc's radius; after an arc, the next element is
            ' treated as a straight of radius 0.
            If j = (i - 1) And tipo2 = 3 Then
                If tipo = 1 Then
                    'recta
                    tipo1 = 2
                    azim1 = D2
                End If
                ' si el anterior es un arco
                If tipo = 2 Then
                    'arco
                    tipo1 = 1
                    azim1 = 0
                    'pongo recta a 0 como final
                End If
            End If
            ' For a straight followed by an arc, A = sqrt(|R·L|), with R the next arc's radius;
            ' for example, R = -300 and L = 60 give sqrt(18000) ≈ 134.16.
            If tipo = 1 And tipo2 = 3 And tipo1 = 2 Then
                'calcula clotoide entre recta y arco
                X3b = azim1 * longit
                If X3b < 0 Then X3b = X3b * -1
                Y3b = System.Math.Sqrt(X3b)
            End If
            ' For an arc followed by a straight, the previous arc's radius is used in the same
            ' way.
            If tipo = 2 And tipo2 = 3 And tipo1 = 1 Then
                'calcula clotoide entre arco y recta
                X3b = azim * longit
                If X3b < 0 Then X3b = X3b * -1
                Y3b = System.Math.Sqrt(X3b)
            End If

            ' Between two arcs turning the same way, A = sqrt(L·R1·R2/|R2−R1|); for example, R1 =
            ' 100, R2 = 200 and L = 50 give sqrt(10000) = 100. When the arcs turn opposite ways,
            ' the spiral's own pradio is used instead.
            If tipo = 2 And tipo2 = 3 And tipo1 = 2 Then
                'clotoide entre dos arcos
                If (azim > 0 And azim1 > 0) Or (azim < 0 And azim1 < 0) Then
                    Y3b = System.Math.Sqrt(longit * azim * azim1 / System.Math.Abs(azim1 - azim))
                End If
                If (azim > 0 And azim1 < 0) Or (azim < 0 And azim1 > 0) Then

                    Y3b = System.Math.Sqrt(longit * System.Math.Abs(D2))
                End If
            End If

            ' For an arc followed by a spiral, and for a spiral followed by an arc, the radius
            ' comes from the arc side.
            If tipo = 2 And tipo2 = 3 And tipo1 = 3 Then
                X3b = azim * longit
                If X3b < 0 Then X3b = X3b * -1
                Y3b = Math.Sqrt(X3b)
            End If

            If tipo = 3 And tipo2 = 3 And tipo1 = 2 Then
                X3b = azim1 * longit
                If X3b < 0 Then X3b = X3b * -1
                Y3b = Math.Sqrt(X3b)
            End If

            ' If no case applies, Y3b still holds the value just read from record j, so pparam is
            ' rewritten unchanged.
            al.pparam = Y3b

            FilePut(k, al, j)
        Next j

        '****************************************************************

        '  CALCULO DE LA DISTANCIA PARCIAL a caaa punto interpuesto

        If i <= 4 Then
            ' An i of 4 or less means at most one record was written after record 3. Both files
            ' are closed and frase29 is shown.
            FileClose(CInt(w))
            FileClose(k)
            mensaje(frase29, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        If i > 4 Then
            ' In the third pass, any intermediate record whose length is still 0 gets the next
            ' record's ppk minus its own; for example, 120 followed by 185 gives 65. Record 4
            ' keeps its length, and the end record i is set to 0.
            For j = 4 To i
                FileGet(CInt(k), al, j)

                xgen = al.ppk : VX3 = al.pxx : VY3 = al.pyy

                paz = al.paz : D2 = al.pradio : Y3b = al.pparam : longit = al.plongi : tipo2 = al.ptipo
                ' la ultima 
                If j <> 4 And j <> i And longit = 0 Then
                    FileGet(CInt(k), al, j + 1)
                    ' res is a string, so ppk is converted to text and back to a number when
                    ' subtracted.
                    res = al.ppk
                    longit = res - xgen
                    FileGet(CInt(k), al, j)
                    al.plongi = longit
                    FilePut(CInt(k), al, j)
                Else
                    If j = i Then
                        longit = 0
                        FileGet(CInt(k), al, j)
                        al.plongi = longit
                        FilePut(CInt(k), al, j)
                    End If
                End If
            Next j
            FileClose(CInt(w))
            FileClose(k)
        End If
        ' The caller receives the end record's index. sserror is cleared only on this path.
        totinterPlan = i
        sserror = ""
        Exit Sub
        '***********************************************************************************
Err_Handler:
        ' Error 9 (subscript out of range) shows frase24. Any other error leaves without a message
        ' and without setting finalizar or sserror.
        nerr = Err.Number
        On Error Resume Next
        If w <> 0 Then FileClose(w)
        If k <> 0 Then FileClose(k)
        If nerr = 9 Then
            mensaje(frase24, "A", frase0, respuesta)
        End If
    End Sub

End Module
