' Reads a vertical profile from a text file with one point per line, and stores each point as a
' fixed-length record in a random-access intermediate file, starting at record 4. Several passes
' over that file follow. The first drops interior points that lie on one straight grade. The next
' computes each point's entry and exit grades in percent and its curve length. The last sets the
' station range each point's stretch covers. The finished records are appended to alistalza; if
' fewer than two point records remain, the user is warned and finalizar is set instead.
Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    '*******************************************************************************************************
    '*******************************************************************************************************
    Private Sub entra_alzado_MDT()
        If Checkalzado.Checked = True Then
            Dim long_regalzado, kalzado, i, j, primond, ultimond As Integer
            Dim k, a5, hzeta, hzeta0, e As Double
            Dim regalzado As New regismedioalza
            Dim vectordeaux(30) As String
            Dim max, min, pend1, pend2 As Double
            Dim maximo, minimo As Double
            Dim regalza2 As regismedioalza
            Dim lee, menxlee, mpk, vdl As Double
            Dim nfich4, j1, kalz As Integer
            Dim kalzreal, mkini, mkfin As Double
            Dim ponmax As Integer
            Dim colum3 As String
            Dim linea As String
            Dim tam, pos, posin, posfin, byteleido As Integer
            Dim aaux As String
            Dim nomfich, caracter As String
            Dim codigo As Integer
            Dim pendcomp1, pendcomp2, mpk2 As Double

            Dim au1, f, al, m As Integer
            Dim yl, cl, nl, ap As Double
            Dim mp1, mp2, mpk1 As Double
            Dim mini, apk, akini, apkinia, apkfina As Double


            nomfich = nomorigentotalza
            nfich4 = FreeFile()
            ' The input file is read as plain text lines; its name comes from the shared
            ' nomorigentotalza.
            FileOpen(nfich4, nomfich, OpenMode.Input)
            Try
            ' The record length of the random-access file is the size of regalzado, so every
            ' FilePut and FileGet below uses slots of that size.
            tam = Len(regalzado)
            numfichmedioalza = FreeFile()
            FileOpen(numfichmedioalza, direccionbase & "\" & "intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , tam)

            ' Record 1 gets apk = 9 as a header. Point data begins at record 4 because kalz starts
            ' at 3 and is incremented before each point is written.
            regalzado.apk = 9
            FilePut(numfichmedioalza, regalzado, 1)

            kalz = 3
            posfin = 0

            Do
                linea = LineInput(nfich4)
                posfin = posfin + 1
                byteleido = Len(linea)
                If byteleido = 0 Then Exit Do
                posin = 1
                j = 0
                aaux = ""
                ' Re-dimensioning clears the tokens of the previous line, so a shorter line does
                ' not inherit stale columns.
                ReDim vectordeaux(30)

' Spaces, commas and control characters (code below 33) are separators, and runs of them collapse.
' For example "100.5, 230.2 0 15 3" yields tokens 1 to 5 as "100.5", "230.2", "0", "15", "3". When
' cont meets a separator it jumps back to ini, which skips that same character.
ini:            caracter = Mid(linea, posin, 1)
                codigo = Asc(caracter)
                If caracter = " " Or caracter = "," Or codigo < 33 Then
                    posin = posin + 1
                    If posin <= byteleido Then GoTo ini
                Else
                    j = j + 1
cont:               caracter = Mid(linea, posin, 1)
                    codigo = Asc(caracter)
                    If caracter = " " Or caracter = "," Or codigo < 33 Then
                        aaux = ""
                        GoTo ini
                    End If
                    aaux = aaux + caracter
                    vectordeaux(j) = aaux
                    posin = posin + 1
                    If posin <= byteleido Then GoTo cont
                End If
                ' A line made only of separators is skipped without using a record number.
                If j = 0 Then Continue Do

                mpk1 = 0
                lee = 0
                mini = 0
                hzeta = 0
                k = 0
                e = 0
                hzeta0 = 0
                ' Each of the first five tokens goes through rutina_punto via the shared palabra
                ' variable and is replaced by its result before Val converts it.
                For au1 = 1 To 5
                    palabra = vectordeaux(au1)
                    rutina_punto()
                    vectordeaux(au1) = palabra
                Next

                ' After the loop, kalz holds the record number of the last point.
                kalz = kalz + 1
                ' Val reads the leading numeric part of a token and gives 0 when there is none.
                ' The third token feeds both akv and columna1, and the text of tokens 4 and 5 is
                ' kept for the later curve-length step.
                regalzado.apk = Val(vectordeaux(1))
                regalzado.acota = Val(vectordeaux(2))
                regalzado.akv = Val(vectordeaux(3))
                ' The derived fields start at zero and are filled by the later passes.
                regalzado.alongi = 0
                regalzado.apenentra = 0
                regalzado.apensale = 0
                regalzado.apkinitram = 0
                regalzado.apkfintram = 0
                regalzado.columna1 = vectordeaux(3)
                regalzado.columna2 = vectordeaux(4)
                regalzado.columna3 = vectordeaux(5)

                FilePut(numfichmedioalza, regalzado, kalz)

            Loop While Not EOF(nfich4)

            FileClose(nfich4)

            'analizamos los datos leidos
            For au1 = 5 To kalz - 1
                ' Grades are in percent. For example, points (0, 100), (100, 102) and (200, 104)
                ' give 2.00 in and 2.00 out, so the middle record is removed when its akv is 0.
                ' Record 4 and the last record are never candidates.
                FileGet(numfichmedioalza, regalzado, au1 - 1)
                mp1 = regalzado.apk
                yl = regalzado.acota
                FileGet(numfichmedioalza, regalzado, au1)
                mpk1 = regalzado.apk
                lee = regalzado.acota
                vdl = regalzado.akv
                FileGet(numfichmedioalza, regalzado, au1 + 1)
                mp2 = regalzado.apk
                a5 = regalzado.acota
                pendcomp1 = ((lee - yl) / (mpk1 - mp1)) * 100
                pendcomp2 = ((a5 - lee) / (mp2 - mpk1)) * 100
                'si los puntos están alineados y no hay vuelta
                If (Math.Round(pendcomp1, 2) = Math.Round(pendcomp2, 2)) And vdl = 0 Then
                    'ha de borrar
                    For j1 = (au1 + 1) To kalz
                        ' Every later record moves down one slot to overwrite au1; the old last
                        ' slot keeps a copy that lies beyond the new kalz.
                        FileGet(numfichmedioalza, regalzado, j1)
                        FilePut(numfichmedioalza, regalzado, j1 - 1)
                    Next j1
                    kalz = kalz - 1
                    ' Stepping au1 back makes the record that has just moved into position au1 be
                    ' tested again.
                    au1 = au1 - 1
                End If
            Next au1

            'analizar los datos leidos.
            For au1 = 4 To kalz - 1
                ' The first point has no predecessor, so its entry grade and curve length are 0
                ' and only the exit grade toward record 5 is stored.
                If au1 = 4 Then
                    FileGet(numfichmedioalza, regalzado, 4)
                    mpk1 = regalzado.apk
                    lee = regalzado.acota
                    vdl = regalzado.akv
                    nl = Val(Trim(regalzado.columna2))
                    cl = Val(Trim(regalzado.columna3))
                    FileGet(numfichmedioalza, regalzado, 5)
                    mp2 = regalzado.apk
                    a5 = regalzado.acota
                    pend2 = ((a5 - lee) / (mp2 - mpk1)) * 100
                    FileGet(numfichmedioalza, regalzado, 4)
                    regalzado.apk = mpk1
                    regalzado.acota = lee
                    regalzado.alongi = 0
                    regalzado.apenentra = 0
                    regalzado.apensale = pend2
                    regalzado.apkinitram = 0
                    regalzado.apkfintram = 0
                    FilePut(numfichmedioalza, regalzado, 4)
                End If
                If au1 <> 4 Then
                    FileGet(numfichmedioalza, regalzado, au1 - 1)
                    mp1 = regalzado.apk
                    yl = regalzado.acota
                    FileGet(numfichmedioalza, regalzado, au1)
                    mpk1 = regalzado.apk
                    lee = regalzado.acota
                    vdl = regalzado.akv
                    nl = Val(Trim(regalzado.columna2))
                    cl = Val(Trim(regalzado.columna3))
                    FileGet(numfichmedioalza, regalzado, au1 + 1)
                    mp2 = regalzado.apk
                    a5 = regalzado.acota
                    ' When akv is nonzero, the curve length is twice the numeric value of columna2
                    ' (for example, 40 gives 80); otherwise the point is a plain grade break.
                    If (vdl <> 0) Then
                        mini = nl * 2
                    End If
                    If (vdl = 0) Then
                        mini = 0
                    End If
                    pend1 = ((lee - yl) / (mpk1 - mp1)) * 100
                    pend2 = ((a5 - lee) / (mp2 - mpk1)) * 100
                    FileGet(numfichmedioalza, regalzado, au1)
                    regalzado.apk = mpk1
                    regalzado.acota = lee
                    regalzado.akv = vdl
                    regalzado.alongi = mini
                    regalzado.apenentra = pend1
                    regalzado.apensale = pend2
                    regalzado.apkinitram = 0
                    regalzado.apkfintram = 0
                    FilePut(numfichmedioalza, regalzado, au1)
                    ' The loop never visits record kalz, so the last point is written here with
                    ' its entry grade equal to the final exit grade and an exit grade of 0.
                    If au1 = kalz - 1 Then
                        FileGet(numfichmedioalza, regalzado, au1 + 1)
                        regalzado.apk = mp2
                        regalzado.acota = a5
                        regalzado.alongi = 0
                        regalzado.apenentra = pend2
                        regalzado.apensale = 0
                        regalzado.apkinitram = 0
                        regalzado.apkfintram = 0
                        FilePut(numfichmedioalza, regalzado, au1 + 1)
                    End If
                End If
            Next au1
            'el ultimo punto debe de estar sin puntos de adicionales
            If kalz = 5 Then
                ' With exactly two points the loop runs only for au1 = 4, so the second point is
                ' written here from the mp2, a5 and pend2 left by that iteration.
                FileGet(numfichmedioalza, regalzado, kalz)
                regalzado.apk = mp2
                regalzado.acota = a5
                regalzado.alongi = 0
                regalzado.apenentra = pend2
                regalzado.apensale = 0
                regalzado.apkinitram = 0
                regalzado.apkfintram = 0
                FilePut(numfichmedioalza, regalzado, kalz)
            End If
            ' This pass sets apkinitram and apkfintram, the station range each point's stretch
            ' covers, using the curve lengths stored in alongi by the previous pass.
            For au1 = 4 To kalz - 1
                If au1 > 4 Then
                    FileGet(numfichmedioalza, regalzado, au1 - 1)
                    mp1 = regalzado.apk
                    mpk = regalzado.alongi
                    apkfina = regalzado.apkfintram
                End If
                FileGet(numfichmedioalza, regalzado, au1 + 1)
                mp2 = regalzado.apk
                mpk2 = regalzado.alongi
                FileGet(numfichmedioalza, regalzado, au1 - 1)
                mp1 = regalzado.apk
                mpk = regalzado.alongi
                FileGet(numfichmedioalza, regalzado, au1)
                mpk1 = regalzado.apk
                lee = regalzado.acota
                mini = regalzado.alongi

                ' The first point's stretch starts at its own station and ends where the next
                ' point's curve begins, half that curve's length before the next station.
                If au1 = 4 Then
                    mkini = mpk1
                    If mpk2 = 0 Then
                        mkfin = mp2
                    End If
                    If mpk2 <> 0 Then
                        mkfin = mp2 - mpk2 / 2
                    End If
                End If
                If au1 <> 4 Then
                    ' A point without a curve starts where the previous curve ends (previous
                    ' station plus half its length), or at its own station if the previous point
                    ' has no curve. It ends where the next curve begins.
                    If mini = 0 Then
                        'secuencia principal
                        If mpk = 0 Then
                            mkini = mpk1
                        End If
                        If mpk <> 0 Then
                            mkini = mp1 + mpk / 2
                        End If
                        If mpk2 = 0 Then
                            mkfin = mp2
                        End If
                        If mpk2 <> 0 Then
                            mkfin = mp2 - mpk2 / 2
                        End If
                    End If
                    If mini <> 0 Then
                        ' A curved point's range is centred on its station; for example, station
                        ' 500 with a length of 80 gives 460 to 540.
                        mkini = mpk1 - mini / 2
                        mkfin = mpk1 + mini / 2
                    End If


                End If
                FileGet(numfichmedioalza, regalzado, au1)
                regalzado.apkinitram = mkini
                regalzado.apkfintram = mkfin
                FilePut(numfichmedioalza, regalzado, au1)
            Next au1
            'analisis de la región del final del alzado
            FileGet(numfichmedioalza, regalzado, kalz)
            ' The last point's range runs from the end computed for the point before it up to its
            ' own station.
            regalzado.apkinitram = mkfin
            regalzado.apkfintram = regalzado.apk
            FilePut(numfichmedioalza, regalzado, kalz)


            ' If kalz is at most 4, at most one point record exists, so no profile can be built.
            ' Exit Sub still passes through the Finally block, which closes the files.
            If kalz <= 4 Then
                mensaje(frase27 + nomalzado.Text, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
            End If


            If kalz > 4 Then
                ' Records 4 to kalz are copied in file order through the shared elementoalza into
                ' alistalza.
                For au1 = 4 To kalz
                    FileGet(numfichmedioalza, regalzado, au1)
                    elementoalza.mapk = regalzado.apk
                    elementoalza.macota = regalzado.acota
                    elementoalza.makv = regalzado.akv
                    elementoalza.malongi = regalzado.alongi
                    elementoalza.mapenentra = regalzado.apenentra
                    elementoalza.mapensale = regalzado.apensale
                    elementoalza.mapkinitram = regalzado.apkinitram
                    elementoalza.mapkfintram = regalzado.apkfintram
                    alistalza.Add(elementoalza)
                Next au1
            End If
            Finally
            ' The Finally block closes both files, both after a normal finish and after the early
            ' exit.
            FileClose(numfichmedioalza)
            FileClose(nfich4)
            End Try
        End If
    End Sub

End Class
