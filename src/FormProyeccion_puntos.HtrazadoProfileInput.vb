' Reads a text profile of stations, elevations and kv values and loads it, once processed, into
' alistalza. It works through a random-access intermediate file of regismedioalza records.
' entra_alzado_HTRAZADO first parses keyword lines into records numbered from 4 upward. It then
' drops zero-kv vertices that lie on a straight grade, sets each vertex's curve length and
' computes the start and end pk of each stretch. Finally it matches each kv's sign to the change
' between entry and exit values. Every stage reads and writes through the shared buffer regialzax
' and depends on tot, the number of the last record written by the stages before it.
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    Private Sub entra_alzado_HTRAZADO()

        Dim qcaudal As Boolean, px As Double, tf As Double, ft2 As Double, i As Integer,
            jj As Integer, tm As Double

        ' tot holds the number of the last record written to the intermediate file; it starts at 3
        ' so the first profile record lands at 4.
        Dim tot As Integer, totd As Integer, regis As String,
            cara As String, radio1 As Double, cota1 As Double,
            radio2 As Double, cota2 As Double, termi As Double, canal As String, drecho As Double, kv As String, longi As Double
        Dim qkv As Double, qom As Double, q As Integer,
            radioi1 As Double, radioi2 As Double, radioe1 As Double,
            rayop As Double, qtotejealza As Integer,
            rayop1 As Double, rayop2 As Double, radio0 As Double,
            qkv1 As Double, cota3 As Double, tm0 As Double, tm2 As Double
        Dim l1 As Integer, l2 As Integer, longc As Integer, elem As String,
            canal2 As String


        ' Nothing is read or written unless the checkbox is ticked and a profile file name is set.
        If (Checkalzado.Checked = True) And (Trim(nomalzatot) <> "") Then


            Dim n As Integer
            Dim s As Integer

            Dim regialzax As New regismedioalza
            ' Holds the tokens of one line at indexes 1 to 12; index 0 is never used.
            Dim matvertice(12) As String

            ' LEO EL FICHERO DEL ALZADO TOTAL

            ' abro los dos ficheros de ALZADO

            l1 = FreeFile()
            FileOpen(l1, nomalzatot, OpenMode.Input)

            ' The random file's record length is the size of one regismedioalza, so each
            ' FilePut/FileGet position addresses one whole record.
            longc = Len(regialzax)
            l2 = FreeFile()
            FileOpen(l2, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longc)

            'escribe codigo de alzado

            regialzax.apk = 9.0
            ' Record 1 holds only the code 9.0 in apk; records 2 and 3 are never written here, and
            ' profile data starts at record 4.
            FilePut(l2, regialzax, 1)

            ' inicializo variables


            tot = 3

            ' qcaudal is not set here, so it starts False and every line is ignored until an INICI
            ' line appears.
            jj = 0
            radio1 = 0
            cota1 = 0
            tm = 0
            drecho = 0
            longi = 0
            tf = 0
            termi = 0
            kv = ""
            canal = ""
            canal2 = ""




            ' On any exception while reading, the Catch closes both files before rethrowing, so
            ' neither file is left open.
            Try
            Do While Not EOF(l1)


                regis = LineInput(l1)
                regis = Trim(regis)
                totd = Len(regis)

                If totd <> 0 Then

                    rutpunto(regis)

                    ' Splits the line into tokens separated by spaces, commas or control
                    ' characters, storing the nth token in matvertice(n); for "VERTICE 2 100.5
                    ' 45.2 -3000" token 3 is 100.5.
                    s = 1
                    qtotejealza = 0
                    elem = ""
                    Do
                        cara = Mid(regis, s, 1)
                        q = Asc(cara)
                        If cara = " " Or cara = "," Or q < 33 Then
                            s = s + 1
                        Else
                            qtotejealza = qtotejealza + 1
                            Do
                                cara = Mid(regis, s, 1)
                                q = Asc(cara)
                                If cara = " " Or cara = "," Or q < 33 Then
                                    elem = ""
                                    Exit Do
                                End If
                                elem = elem + cara
                                ' Written on every character, so the slot holds the token built so
                                ' far and ends with the whole token.
                                matvertice(qtotejealza) = elem
                                s = s + 1
                            Loop While s <= totd
                        End If
                    Loop While s <= totd


                    For i = 1 To 6

                        rutpunto(matvertice(i))

                    Next

                    ' InStr with compare mode 1 is case-insensitive, and INICI is tested first, so
                    ' a line containing it always starts a new profile even if it also holds
                    ' another keyword.
                    If InStr(1, regis, "INICI", 1) <> 0 Then
                        tot = tot + 1
                        radio1 = Val(matvertice(3))
                        cota1 = Val(matvertice(4))
                        longi = Val(matvertice(5))
                        regialzax.apk = radio1
                        regialzax.acota = cota1
                        regialzax.akv = 0.0
                        regialzax.alongi = 0.0
                        regialzax.apenentra = 0.0
                        regialzax.apensale = longi
                        regialzax.apkinitram = 0.0
                        regialzax.apkfintram = 0.0
                        regialzax.columna1 = ""
                        regialzax.columna2 = ""
                        regialzax.columna3 = ""

                        FilePut(l2, regialzax, tot)

                        ' From here on, ENTRADA, VERTEX/VERTICE, SORTIDA/SALIDA and FINAL lines
                        ' are accepted until FINAL turns this off again.
                        qcaudal = True


                    Else
                        If qcaudal = True Then
                            ' ENTRADA writes no record; it only keeps tf, canal and drecho so that
                            ' the next vertex record picks them up.
                            If InStr(1, regis, "ENTRADA", 1) <> 0 Then

                                tf = Val(matvertice(3))
                                canal = (matvertice(4))
                                drecho = Val(matvertice(5))
                            ElseIf InStr(1, regis, "VERTEX", 1) <> 0 Or InStr(1, regis, "VERTICE", 1) <> 0 Then
                                tot = tot + 1

                                radio1 = Val(matvertice(3))
                                cota1 = Val(matvertice(4))
                                ' kv is a String holding the text of Val's result, and it is
                                ' converted back to a number when assigned to akv.
                                kv = Val(matvertice(5))

                                regialzax.apk = radio1
                                regialzax.acota = cota1
                                regialzax.akv = kv
                                regialzax.alongi = 0.0
                                regialzax.apenentra = drecho
                                regialzax.apensale = 0.0
                                regialzax.apkinitram = tf
                                regialzax.apkfintram = 0.0
                                regialzax.columna1 = kv
                                regialzax.columna2 = canal
                                regialzax.columna3 = ""

                                FilePut(l2, regialzax, tot)
                            ElseIf InStr(1, regis, "SORTIDA", 1) <> 0 Or InStr(1, regis, "SALIDA", 1) <> 0 Then
                                ' SALIDA completes the vertex already written at tot: it reads
                                ' that record back and adds its end pk, exit value and third
                                ' column.
                                FileGet(l2, regialzax, tot)
                                termi = Val(matvertice(3))
                                canal2 = (matvertice(4))
                                longi = Val(matvertice(5))
                                regialzax.apkfintram = termi
                                regialzax.apensale = longi
                                regialzax.columna3 = canal2
                                FilePut(l2, regialzax, tot)
                                ' Clears the pending ENTRADA/SALIDA values so they do not leak
                                ' into the next vertex.
                                radio1 = 0.0
                                cota1 = 0.0
                                tm = 0.0
                                drecho = 0.0
                                longi = 0.0
                                tf = 0.0
                                termi = 0.0
                                kv = ""
                                canal = ""
                                canal2 = ""
                            ElseIf InStr(1, regis, "FINAL", 1) <> 0 Then
                                tot = tot + 1
                                ' FINAL lines are read one token earlier than the others: pk from
                                ' token 2, elevation from token 3 and the entry value from token
                                ' 4.
                                radio1 = Val(matvertice(2))
                                cota1 = Val(matvertice(3))
                                drecho = Val(matvertice(4))

                                regialzax.apk = radio1
                                regialzax.acota = cota1
                                regialzax.akv = 0.0
                                regialzax.alongi = 0.0
                                regialzax.apenentra = drecho
                                regialzax.apensale = 0.0
                                regialzax.apkinitram = 0.0
                                regialzax.apkfintram = 0.0
                                regialzax.columna1 = ""
                                regialzax.columna2 = ""
                                regialzax.columna3 = ""

                                FilePut(l2, regialzax, tot)
                                qcaudal = False
                            Else

                            End If
                        Else

                        End If

                    End If


                End If


                ' Clears the six slots that are read, so a shorter next line does not reuse these
                ' tokens.
                For i = 1 To 6
                    matvertice(i) = ""
                Next

            Loop
            Catch
                FileClose(l1)
                FileClose(l2)
                Throw
            End Try

            ' tot still at 3 means no record was written; the user is told, both files are closed
            ' and finalizar is set.
            If tot < 4 Then

                mensaje(frase25, "A", frase0, respuesta)


                FileClose(l1)

                ' CIERRO LOS FICHEROS DEL ALZADO INTERMEDIO Y DEFINITIVO
                FileClose(l2)

                finalizar = True
                Exit Sub
            End If

            ' ELIMINO VERTICES INTERMEDIOS ALINEADOS CON KV NULO

            For n = 5 To tot - 1

                ' For each inner vertex n, compares the percent grade from n-1 to n with the grade
                ' from n to n+1. For example, pks 100, 200 and 300 at elevations 10, 12 and 14
                ' give 2 and 2.
                FileGet(l2, regialzax, n - 1)
                radioi1 = regialzax.apk
                cota1 = regialzax.acota

                FileGet(l2, regialzax, n)
                radio1 = regialzax.apk
                cota2 = regialzax.acota
                qkv = regialzax.akv

                FileGet(l2, regialzax, n + 1)
                radioi2 = regialzax.apk
                cota3 = regialzax.acota


                qom = (cota2 - cota1) / (radio1 - radioi1) * 100
                qkv1 = (cota3 - cota2) / (radioi2 - radio1) * 100
                ' Grades equal to two decimals and kv 0 mean the vertex adds nothing, so it is
                ' removed.
                If (Math.Round(qom, 2) = Math.Round(qkv1, 2) And qkv = 0) Then

                    ' Removes record n by shifting every later record down one position.
                    For q = n + 1 To tot

                        FileGet(l2, regialzax, q)
                        FilePut(l2, regialzax, q - 1)

                    Next q
                    tot = tot - 1
                    ' Undoing the loop step makes the next pass recheck position n, which now
                    ' holds the following vertex.
                    n = n - 1
                End If

            Next n


            ' LEO EL ALZADO INTERMEDIO, E INICIO EL TRATAMIENTO DE LOS VERTICES


            For n = 4 To tot - 1


                ' Reads the previous, current and next records; the current record's apkinitram
                ' and apkfintram still hold the ENTRADA and SORTIDA pks from parsing.
                FileGet(l2, regialzax, n - 1)
                radioi1 = regialzax.apk
                cota1 = regialzax.acota
                rayop1 = regialzax.apenentra

                FileGet(l2, regialzax, n)
                radio1 = regialzax.apk
                cota2 = regialzax.acota
                rayop = regialzax.apenentra

                qkv = regialzax.akv
                px = regialzax.apkinitram
                ft2 = regialzax.apkfintram

                FileGet(l2, regialzax, n + 1)
                radioi2 = regialzax.apk
                cota3 = regialzax.acota
                rayop2 = regialzax.apenentra
                qkv1 = regialzax.akv

                ' The first record gets no entry value or curve, and its exit value is copied from
                ' the next record's entry value.
                If n = 4 Then


                    FileGet(l2, regialzax, n)

                    regialzax.apk = radio1
                    regialzax.acota = cota2
                    regialzax.alongi = 0.0
                    regialzax.apenentra = 0.0
                    regialzax.apensale = rayop2
                    regialzax.apkinitram = 0.0
                    regialzax.apkfintram = 0.0


                    FilePut(l2, regialzax, n)

                End If

                If n <> 4 Then

                    If qkv <> 0 Then

                        ' The curve length is the distance between the ENTRADA and SORTIDA pks;
                        ' for example, 450 and 550 give 100.
                        tm = ft2 - px

                        FileGet(l2, regialzax, n)
                        regialzax.alongi = tm
                        FilePut(l2, regialzax, n)


                    End If

                    ' A vertex with kv 0 gets a curve length of 0.
                    If qkv = 0 Then

                        tm = 0.0
                        FileGet(l2, regialzax, n)
                        regialzax.alongi = tm
                        FilePut(l2, regialzax, n)
                    End If

                End If

                ' Clears the length, exit value and pk range of the last record, then stops, since
                ' record tot has no following vertex.
                If n = tot - 1 Then

                    FileGet(l2, regialzax, n + 1)
                    regialzax.alongi = 0.0

                    regialzax.apensale = 0.0
                    regialzax.apkinitram = 0.0
                    regialzax.apkfintram = 0.0
                    FilePut(l2, regialzax, n + 1)
                    Exit For
                End If
            Next n

            ' CALCULO EL PK INICIAL Y FINAL DE CADA TRAMO

            For n = 4 To tot - 1

                If n > 4 Then
                    FileGet(l2, regialzax, n - 1)
                    radioi1 = regialzax.apk
                    tm0 = regialzax.alongi
                    radio2 = regialzax.apkfintram
                End If

                ' Reloads the previous record after the block above, so radioi1 and tm0 always
                ' come from record n-1.
                FileGet(l2, regialzax, n + 1)
                radioi2 = regialzax.apk
                tm2 = regialzax.alongi
                FileGet(l2, regialzax, n - 1)
                radioi1 = regialzax.apk
                tm0 = regialzax.alongi

                FileGet(l2, regialzax, n)
                radio1 = regialzax.apk
                cota1 = regialzax.acota
                tm = regialzax.alongi

                ' The first stretch starts at its own pk and ends where the next vertex's curve
                ' begins: the next pk minus half its curve length.
                If n = 4 Then
                    radioe1 = radio1
                    If tm2 = 0 Then radio0 = radioi2
                    If tm2 <> 0 Then radio0 = radioi2 - tm2 / 2
                End If

                If n <> 4 Then
                    If tm = 0 Then
                        ' For a vertex without a curve, the start is its own pk when the previous
                        ' vertex has no curve. Otherwise it is where the previous curve ends: for
                        ' example, previous pk 300 with length 80 gives 340.
                        If tm0 = 0 Then radioe1 = radio1
                        If tm0 <> 0 Then radioe1 = radioi1 + tm0 / 2
                        If tm2 = 0 Then radio0 = radioi2
                        If tm2 <> 0 Then radio0 = radioi2 - tm2 / 2
                    End If

                    If tm <> 0 Then
                        ' A vertex with a curve spans half the length on each side; for example,
                        ' pk 500 with length 100 gives 450 to 550.
                        radioe1 = radio1 - tm / 2
                        radio0 = radio1 + tm / 2

                    End If
                End If


                FileGet(l2, regialzax, n)
                regialzax.apkinitram = radioe1

                regialzax.apkfintram = radio0
                FilePut(l2, regialzax, n)

            Next n

            ' The last record runs from the end computed for the stretch before it to its own pk;
            ' with only one record the loop does not run and radio0 keeps its default 0.
            FileGet(l2, regialzax, tot)
            regialzax.apkinitram = radio0
            regialzax.apkfintram = regialzax.apk

            FilePut(l2, regialzax, tot)


            For n = 4 To tot

                FileGet(l2, regialzax, n)

                qkv = regialzax.akv
                rayop = regialzax.apenentra
                rayop2 = regialzax.apensale
                tm = regialzax.alongi

                If tm <> 0 Then


                    ' And binds tighter than Or, so the sign is flipped whenever kv's sign opposes
                    ' apensale minus apenentra. For example, kv -2000 with entry 1.5 and exit 3.0
                    ' becomes 2000.
                    If qkv < 0 And rayop2 - rayop > 0 Or qkv > 0 And rayop2 - rayop < 0 Then

                        regialzax.akv = -qkv
                        FilePut(l2, regialzax, n)


                    End If

                End If


            Next n

            ' The list is loaded only when there is more than one profile record; a single record
            ' is left in the intermediate file only.
            If tot > 4 Then

                ' CARGO EL FICHERO DEFINITVO  DE ALZADO

                totejealza = 0
                For n = 4 To tot

                    FileGet(l2, regialzax, n)

                    ' totejealza is reset before the loop, so it ends as the number of records
                    ' loaded by this call.
                    totejealza = totejealza + 1
                    ' CARGO EL TEMA PRINCIPAL DE ALZADO
                    elementoalza.mapk = regialzax.apk
                    elementoalza.macota = regialzax.acota
                    elementoalza.makv = regialzax.akv
                    elementoalza.malongi = regialzax.alongi
                    elementoalza.mapenentra = regialzax.apenentra
                    elementoalza.mapensale = regialzax.apensale
                    elementoalza.mapkinitram = regialzax.apkinitram
                    elementoalza.mapkfintram = regialzax.apkfintram

                    ' elementoalza is refilled field by field for each record before being added.
                    alistalza.Add(elementoalza)

                Next n

            End If

            ' Both files are closed on the normal path too, so the intermediate file is released
            ' before the method returns.
            FileClose(l2)

            FileClose(l1)
        End If

    End Sub


End Class
