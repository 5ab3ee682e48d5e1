' Reads a comma-separated profile listing from the file named by nomorigentotalza, stages its
' vertices in the random-access file intermedio.maz, and appends the finished vertices to
' alistalza. Three passes then work over the staged records in order. The first drops inner
' vertices that sit on one straight grade and carry no curve value. The second gives each vertex
' its position, elevation, entry and exit grades and curve length, and the third gives each vertex
' the range of positions it spans. Each pass reads values the one before it wrote, so the passes
' must run in this order; data records run from 4 to compna.
Imports System.Math
Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    Private Sub entra_alzado_CLIP()

        ' Nothing is read or added to alistalza unless Checkalzado is ticked.
        If Checkalzado.Checked = True Then

            ' elemento holds the fields of the current line from index 1; index 0 is never filled.
            Dim elemento(20) As String, forigen As Integer, longre As Integer
            Dim tto1 As String
            Dim apk_1 As Double, apk1 As Double
            Dim apk_2 As Double
            Dim acota_1 As Double, acota1 As Double, acota_2 As Double
            Dim alongi_1 As Double, alongi1 As Double, alongi2 As Double
            Dim apkaux As Double, acotaux As Double, apkfinaux As Double
            Dim penaux_entra As Double

            Dim compna1 As Integer
            Dim letra_ref As String, letra_ref_for As String, letra_alt_ref As String, letra_alt_ref_for As String
            Dim contpro As Integer
            Dim pend_previa As Double, pend_uno As Double, pend_dos As Double, pend_ant As Double
            Dim apensale1 As Double, apenentra As Double, apensale2 As Double

            Dim linea As String, caracter_num As String
            Dim compna As Integer, i As Integer, ii As Integer
            Dim letra As String, ascii As Integer
            Dim longrenglon As Integer, indice1 As Integer
            Dim ttoalz1 As String, ttoalz2 As String, ttoalz3 As String
            Dim ttoalz4 As String, ttoalz5 As String, ttoalz6 As String
            Dim lklklk As String


            '**************************************************************************************************
            '**************************************************************************************************
            '**************************************************************************************************
            '******************************************LECTURA ALZADO******************************************

            Dim reggla1 As New regismedioalza                   'Libre
            lklklk = nomorigentotalza
            forigen = FreeFile()                                'Libre
            ' The source file is opened before the Try, so a failure to open it leaves nothing for
            ' the Finally block to close.
            FileOpen(forigen, lklklk, OpenMode.Input)
            Try

            ' The record length comes from the size of the regismedioalza structure, so every
            ' FilePut and FileGet below addresses whole records by number.
            longre = Len(reggla1)                               'regismedioalza
            numfichmedioalza = FreeFile()                       'intermedio.maz
            FileOpen(numfichmedioalza, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , longre)

            '**************************************************************************************************
            reggla1.apk = 9
            ' Record 1 is written with apk set to 9 before any data; records 2 and 3 are not
            ' written here, and vertices start at record 4.
            FilePut(numfichmedioalza, reggla1, 1)
            '**************************************************************************************************

            compna = 3
            ' compna is the last record number written; it starts at 3 and is advanced before each
            ' FilePut, so the first data line lands in record 4. compna1 counts every line read,
            ' including blank and skipped ones.
            compna1 = 0
            Do
                linea = Trim(LineInput(forigen))
                compna1 = compna1 + 1
                ' A blank line still advances compna1, so if the first line is blank the *ALZ
                ' header check below is never made.
                If linea = "" Then GoTo mas_alzado1
                longrenglon = Len(linea)

                ' The first line must start with *ALZ; otherwise the message is shown, both files
                ' are closed and nothing is staged beyond record 1.
                If compna1 = 1 And Mid(linea, 1, 4) <> "*ALZ" Then
                    mensaje(frase14, "A", frase0, respuesta)
                    FileClose(forigen)
                    FileClose(numfichmedioalza)
                    Exit Sub
                End If

                If compna1 = 1 And Mid(linea, 1, 4) = "*ALZ" Then GoTo mas_alzado1

                If compna1 > 1 Then
                    ' A line is taken as data only if its first 14 characters are all spaces,
                    ' tabs, digits, commas, minus signs, periods or slashes (ASCII 44 to 57). Any
                    ' other character there, such as a letter, skips the line.
                    caracter_num = Mid(linea, 1, 14)
                    For i = 1 To Len(caracter_num)
                        letra = Mid(caracter_num, i, 1)
                        ascii = Asc(letra)
                        If ascii <> 32 And ascii <> 9 And (ascii < 44 Or ascii > 57) Then
                            GoTo mas_alzado1
                        End If
                    Next i

                End If '*ALZ

                If longrenglon = 0 Then
                    GoTo mas_alzado1
                End If

                'AQUI SE OBTIENEN LOS PARAMETROS LEIDOS LOS CUALES SE HAN DE UTILIZAR PARA CREAR EL SUBMODELO 
                Array.Clear(elemento, 0, elemento.Length)
                indice1 = 1
                contpro = 0
                tto1 = ""

                ' Splits the line into elemento(1), elemento(2) and so on, on commas and control
                ' characters. A run of separators is stepped over without opening an empty field,
                ' so "100,,5C" gives two fields. contpro counts the fields, and tto1 builds the
                ' current field one character at a time in the inner alzado_ahora loop.
                Do
                    letra = Mid(linea, indice1, 1)
                    ascii = Asc(letra)
                    If letra = "," Or ascii < 32 Then
                        indice1 = indice1 + 1
                        If indice1 > longrenglon Then GoTo salir
                    Else
                        contpro = contpro + 1
alzado_ahora:
                        letra = Mid(linea, indice1, 1)
                        ascii = Asc(letra)
                        ' A separator ends the field; control returns to the outer loop with
                        ' indice1 still on the separator, and the outer branch then steps over it.
                        If letra = "," Or ascii < 32 Then
                            tto1 = ""
                            GoTo mas_alzado
                        End If
                        tto1 = tto1 & letra
                        elemento(contpro) = tto1
                        indice1 = indice1 + 1
                        ' Reaching the end of the line closes the last field, so no trailing
                        ' separator is needed.
                        If indice1 > longrenglon Then GoTo salir
                        GoTo alzado_ahora
                    End If
mas_alzado:
                Loop
salir:
                apk1 = 0 : acota1 = 0 : alongi1 = 0 : pend_uno = 0 : apensale1 = 0 : apenentra = 0 : apensale2 = 0
                ' Each of the first ten fields is passed through rutina_punto by way of the shared
                ' palabra field and written back; only the first three are stored below.
                For i = 1 To 10
                    palabra = elemento(i)
                    Call rutina_punto()
                    elemento(i) = palabra
                Next i
                compna = compna + 1
                ' The numeric fields are zeroed here and filled by the later passes; for now the
                ' record holds only the three raw text columns.
                reggla1.apk = 0
                reggla1.acota = 0
                reggla1.alongi = 0
                reggla1.apenentra = 0
                reggla1.apensale = 0
                reggla1.apkinitram = 0
                reggla1.apkfintram = 0
                reggla1.columna1 = elemento(1)
                reggla1.columna2 = elemento(2)
                reggla1.columna3 = elemento(3)
                FilePut(numfichmedioalza, reggla1, compna)
mas_alzado1:
            Loop Until EOF(forigen)
            FileClose(forigen)

            ''******AQUI COMENZAMOS A MIRAR SI EXISTEN LINEAS ADYACENTES CON EL MISMO VALOR******

            For i = 5 To compna - 1

                ' Removal pass: for each inner vertex i from record 5 on, the grade from i-1 to i
                ' is compared with the grade from i to i+1.
                FileGet(numfichmedioalza, reggla1, i - 1)
                ttoalz1 = Trim(reggla1.columna1)
                ttoalz2 = Trim(reggla1.columna2)
                ttoalz3 = Trim(reggla1.columna3)
                apk_1 = Val(ttoalz1)
                If Asc(Mid(ttoalz2, Len(ttoalz2), 1)) >= 48 And Asc(Mid(ttoalz2, Len(ttoalz2), 1)) <= 57 Then ttoalz2 = ttoalz2 & "C"
                acota_1 = Val(Mid(ttoalz2, 1, Len(ttoalz2) - 1))

                FileGet(numfichmedioalza, reggla1, i)
                ttoalz1 = Trim(reggla1.columna1)
                ttoalz2 = Trim(reggla1.columna2)
                ttoalz3 = Trim(reggla1.columna3)
                apk1 = Val(ttoalz1)
                If Asc(Mid(ttoalz2, Len(ttoalz2), 1)) >= 48 And Asc(Mid(ttoalz2, Len(ttoalz2), 1)) <= 57 Then ttoalz2 = ttoalz2 & "C"
                acota1 = Val(Mid(ttoalz2, 1, Len(ttoalz2) - 1))
                ' acotaux is the numeric part of the third column; a vertex with a nonzero value
                ' there is never removed.
                acotaux = Val(Mid(ttoalz3, 1, Len(ttoalz3) - 1))

                FileGet(numfichmedioalza, reggla1, i + 1)
                ttoalz1 = Trim(reggla1.columna1)
                ttoalz2 = Trim(reggla1.columna2)
                apk_2 = Val(ttoalz1)
                If Asc(Mid(ttoalz2, Len(ttoalz2), 1)) >= 48 And Asc(Mid(ttoalz2, Len(ttoalz2), 1)) <= 57 Then ttoalz2 = ttoalz2 & "C"
                acota_2 = Val(Mid(ttoalz2, 1, Len(ttoalz2) - 1))

                ' Grade in percent. The last character of the elevation text is a letter and is
                ' cut off before Val; a trailing digit counts as C.
                pend_previa = (acota1 - acota_1) / (apk1 - apk_1) * 100
                pend_dos = (acota_2 - acota1) / (apk_2 - apk1) * 100
                ' Example: points (0, 100), (100, 101) and (200, 102) give 1.00% both ways, so
                ' with a zero third column the middle point is dropped. Because both grades are
                ' rounded to two decimals, grades that differ only past the second decimal still
                ' count as equal.
                If Round(pend_previa, 2) = Round(pend_dos, 2) And acotaux = 0 Then
                    ' Records i+1 to compna each move down one place, overwriting record i; the
                    ' old last record stays where it was, past the new compna.
                    For ii = i + 1 To compna
                        FileGet(numfichmedioalza, reggla1, ii)
                        FilePut(numfichmedioalza, reggla1, ii - 1)
                    Next ii
                    compna = compna - 1
                    ' i is stepped back so that Next returns to the same record number, which now
                    ' holds the following vertex, and that vertex is tested against its new
                    ' neighbours.
                    i = i - 1
                Else
                End If

            Next i   ''fin de comprobar si existen lineas adyacentes con el mismo valor

            ' Second pass: turns the text columns into numbers. Each vertex's position and
            ' elevation come from its own text, but the previous vertex's values are read from the
            ' numeric fields this pass has already written, so derived elevations carry forward.
            For i = 4 To compna - 1

                ' Record 4, the first vertex, has no incoming grade: its entry grade and curve
                ' length are 0, and its exit grade is the grade to record 5.
                If i = 4 Then
                    FileGet(numfichmedioalza, reggla1, 4)
                    ttoalz1 = Trim(reggla1.columna1)
                    ttoalz2 = Trim(reggla1.columna2)
                    ttoalz3 = Trim(reggla1.columna3)

                    apk1 = Val(ttoalz1)
                    If Asc(Mid(ttoalz2, Len(ttoalz2), 1)) >= 48 And Asc(Mid(ttoalz2, Len(ttoalz2), 1)) <= 57 Then ttoalz2 = ttoalz2 & "C"
                    acota1 = Val(Mid(ttoalz2, 1, Len(ttoalz2) - 1))
                    acotaux = Val(Mid(ttoalz3, 1, Len(ttoalz3) - 1))

                    FileGet(numfichmedioalza, reggla1, 5)
                    ttoalz4 = Trim(reggla1.columna1)
                    ttoalz5 = Trim(reggla1.columna2)
                    ttoalz6 = Trim(reggla1.columna3)
                    letra_ref_for = Mid(ttoalz5, Len(ttoalz5), 1)
                    letra_alt_ref_for = Mid(ttoalz6, Len(ttoalz6), 1)

                    apk_2 = Val(ttoalz4)
                    ' The last letter of the second column says how to read it. With C it is an
                    ' elevation and the grade is derived from it; with P it is a grade in percent
                    ' and the elevation is derived from it. Example: elevation 100 at 0 followed
                    ' by "2P" at 150 gives 2/100*150+100 = 103.
                    If Asc(letra_ref_for) >= 48 And Asc(letra_ref_for) <= 57 Then letra_ref_for = "C" : ttoalz5 = ttoalz5 & "C"
                    If letra_ref_for = "C" Then
                        acota_2 = Val(Mid(ttoalz5, 1, Len(ttoalz5) - 1))
                        pend_dos = (acota_2 - acota1) / (apk_2 - apk1) * 100
                    End If
                    If letra_ref_for = "P" Then
                        pend_dos = Val(Mid(ttoalz5, 1, Len(ttoalz5) - 1))
                        acota_2 = pend_dos / 100 * (apk_2 - apk1) + acota1
                    End If

                    FileGet(numfichmedioalza, reggla1, 4)
                    reggla1.apk = apk1
                    reggla1.acota = acota1
                    ' akv keeps the numeric value of the third column.
                    reggla1.akv = acotaux
                    reggla1.alongi = 0
                    reggla1.apenentra = 0
                    reggla1.apensale = pend_dos
                    reggla1.apkinitram = 0
                    reggla1.apkfintram = 0
                    FilePut(numfichmedioalza, reggla1, 4)
                End If

                If i <> 4 Then
                    FileGet(numfichmedioalza, reggla1, i - 1)
                    apk_1 = reggla1.apk
                    acota_1 = reggla1.acota
                    pend_ant = reggla1.apensale

                    FileGet(numfichmedioalza, reggla1, i)
                    ttoalz1 = Trim(reggla1.columna1)
                    ttoalz2 = Trim(reggla1.columna2)
                    ttoalz3 = Trim(reggla1.columna3)
                    letra_ref = Mid(ttoalz2, Len(ttoalz2), 1)
                    letra_alt_ref = Mid(ttoalz3, Len(ttoalz3), 1)
                    apk1 = Val(ttoalz1)
                    acotaux = Val(Mid(ttoalz3, 1, Len(ttoalz3) - 1))
                    If Asc(letra_ref) >= 48 And Asc(letra_ref) <= 57 Then letra_ref = "C" : ttoalz2 = ttoalz2 & "C"
                    If letra_ref = "C" Then
                        acota1 = Val(Mid(ttoalz2, 1, Len(ttoalz2) - 1))
                        pend_uno = (acota1 - acota_1) / (apk1 - apk_1) * 100
                    End If
                    If letra_ref = "P" Then
                        pend_uno = Val(Mid(ttoalz2, 1, Len(ttoalz2) - 1))
                        acota1 = pend_uno / 100 * (apk1 - apk_1) + acota_1
                    End If

                    FileGet(numfichmedioalza, reggla1, i + 1)
                    ttoalz4 = Trim(reggla1.columna1)
                    ttoalz5 = Trim(reggla1.columna2)
                    ttoalz6 = Trim(reggla1.columna3)
                    letra_ref_for = Mid(ttoalz5, Len(ttoalz5), 1)
                    letra_alt_ref_for = Mid(ttoalz6, Len(ttoalz6), 1)
                    apk_2 = Val(ttoalz4)
                    If Asc(letra_ref_for) >= 48 And Asc(letra_ref_for) <= 57 Then letra_ref_for = "C" : ttoalz5 = ttoalz5 & "C"
                    If letra_ref_for = "C" Then
                        acota_2 = Val(Mid(ttoalz5, 1, Len(ttoalz5) - 1))
                        pend_dos = (acota_2 - acota1) / (apk_2 - apk1) * 100
                    End If
                    If letra_ref_for = "P" Then
                        pend_dos = Val(Mid(ttoalz5, 1, Len(ttoalz5) - 1))
                        acota_2 = pend_dos / 100 * (apk_2 - apk1) + acota1
                    End If

                    ' The last letter of the third column decides how the curve length comes from
                    ' its number. With T the length is twice the value, so 60T gives 120.
                    If letra_alt_ref = "T" Then
                        alongi1 = 2 * Val(Mid(ttoalz3, 1, Len(ttoalz3) - 1)) 'Longitud tramo
                    End If
                    ' With R the value is multiplied by the absolute grade change in percent over
                    ' 100: 5000R with grades 2 and -1 gives 5000*3/100 = 150.
                    If letra_alt_ref = "R" Then
                        alongi1 = Val(Mid(ttoalz3, 1, Len(ttoalz3) - 1)) * (Abs(pend_dos - pend_uno) / 100)
                    End If
                    ' With F the length is 8 times the value divided by the grade change as a
                    ' fraction: 0.5F with grades 2 and -1 gives 8*0.5/0.03, about 133.33.
                    If letra_alt_ref = "F" Then
                        alongi1 = 8 * Val(Mid(ttoalz3, 1, Len(ttoalz3) - 1)) * (1 / Abs((pend_dos - pend_uno) / 100))
                    End If
                    alongi1 = Abs(alongi1)

                    ' The record is read again before writing so that its text columns are kept.
                    FileGet(numfichmedioalza, reggla1, i)
                    reggla1.apk = apk1
                    reggla1.acota = acota1
                    reggla1.akv = acotaux
                    reggla1.alongi = alongi1
                    reggla1.apenentra = pend_uno
                    reggla1.apensale = pend_dos
                    reggla1.apkinitram = 0
                    reggla1.apkfintram = 0
                    FilePut(numfichmedioalza, reggla1, i)

                    ' On the last inner vertex the final record is completed too: its entry grade
                    ' is the grade into it, and its exit grade and curve length are 0.
                    If i = compna - 1 Then
                        FileGet(numfichmedioalza, reggla1, i + 1)
                        reggla1.apk = apk_2
                        reggla1.acota = acota_2
                        reggla1.alongi = 0
                        reggla1.apenentra = pend_dos
                        reggla1.apensale = 0
                        reggla1.apkinitram = 0
                        reggla1.apkfintram = 0
                        FilePut(numfichmedioalza, reggla1, i + 1)
                    End If
                End If


            Next i
            ' With only two vertices (records 4 and 5) the loop ran only for record 4, so the
            ' final record is filled here from the values computed there.
            If compna = 5 Then           'cuando la carretera viene a morir en 1 punto volvemos a machacar
                FileGet(numfichmedioalza, reggla1, compna)
                reggla1.apk = apk_2     ' al final y le damos valor a la pendiente de salida
                reggla1.acota = acota_2
                reggla1.alongi = 0
                reggla1.apenentra = pend_dos
                reggla1.apensale = 0
                reggla1.apkinitram = 0
                reggla1.apkfintram = 0
                FilePut(numfichmedioalza, reggla1, compna)
            End If

            ' Third pass: apkinitram and apkfintram give the range each vertex covers. A vertex
            ' with a curve spans its curve, centred on its own position. A vertex without one
            ' starts at the end of the previous curve, or at its own position if the previous
            ' vertex has no curve, and ends at the start of the next curve, or at the next
            ' position.
            For i = 4 To compna - 1
                If i > 4 Then
                    FileGet(numfichmedioalza, reggla1, i - 1)
                    apk_1 = reggla1.apk
                    alongi_1 = reggla1.alongi
                    apkfinaux = reggla1.apkfintram
                End If
                FileGet(numfichmedioalza, reggla1, i + 1)
                apk_2 = reggla1.apk
                alongi2 = reggla1.alongi

                FileGet(numfichmedioalza, reggla1, i - 1)
                apk_1 = reggla1.apk
                alongi_1 = reggla1.alongi

                FileGet(numfichmedioalza, reggla1, i)
                apk1 = reggla1.apk
                acota1 = reggla1.acota
                alongi1 = reggla1.alongi

                ' The first vertex starts at its own position and ends where the next vertex's
                ' curve begins: a next vertex at 500 with curve 150 gives 500-75 = 425.
                If i = 4 Then
                    apkaux = apk1
                    If alongi2 = 0 Then
                        penaux_entra = apk_2
                    End If
                    If alongi2 <> 0 Then
                        penaux_entra = apk_2 - alongi2 / 2
                    End If
                End If
                If i <> 4 Then
                    If alongi1 = 0 Then
                        If alongi_1 = 0 Then
                            apkaux = apk1
                        End If
                        If alongi_1 <> 0 Then
                            apkaux = apk_1 + alongi_1 / 2
                        End If
                        If alongi2 = 0 Then
                            penaux_entra = apk_2
                        End If
                        If alongi2 <> 0 Then
                            penaux_entra = apk_2 - alongi2 / 2
                        End If
                    End If
                    ' Example: a vertex at 500 with curve length 150 spans 425 to 575.
                    If alongi1 <> 0 Then
                        apkaux = apk1 - alongi1 / 2
                        penaux_entra = apk1 + alongi1 / 2
                    End If
                End If

                ' Only the two span fields change; the rest of the record is kept.
                FileGet(numfichmedioalza, reggla1, i)
                reggla1.apkinitram = apkaux
                reggla1.apkfintram = penaux_entra
                FilePut(numfichmedioalza, reggla1, i)



            Next i
            '**********************************************************************************************


            FileGet(numfichmedioalza, reggla1, compna)
            ' The final record spans from the last end computed in the loop, which is the end of
            ' the last curve or the last position, to its own position.
            reggla1.apkinitram = penaux_entra
            reggla1.apkfintram = reggla1.apk
            FilePut(numfichmedioalza, reggla1, compna)

            ' compna above 4 means at least one data line was stored. Records 4 to compna are then
            ' copied field by field into elementoalza, and each is appended to alistalza in record
            ' order.
            If compna > 4 Then
                For i = 4 To compna

                    FileGet(numfichmedioalza, reggla1, i)
                    elementoalza.mapk = reggla1.apk
                    elementoalza.macota = reggla1.acota
                    elementoalza.makv = reggla1.akv
                    elementoalza.malongi = reggla1.alongi
                    elementoalza.mapenentra = reggla1.apenentra
                    elementoalza.mapensale = reggla1.apensale
                    elementoalza.mapkinitram = reggla1.apkinitram
                    elementoalza.mapkfintram = reggla1.apkfintram

                    alistalza.Add(elementoalza)

                Next i

            End If
            Finally
            ' Both handles are closed here whether the passes end normally or by an exception, and
            ' also after the early exit on a bad header.
            FileClose(numfichmedioalza)
            FileClose(forigen)
            End Try

        End If

    End Sub

End Class
