' Reads a vertical profile listing from a text file into the random-access work file
' intermedio.maz under direccionbase, reworks the stored records in three passes and then loads
' them into alistalza. Each non-blank line is split into tokens, the first eight pass through
' rutina_punto, and the result is stored as one record from record 4 on, with record 1 holding the
' value 9 in apk. The first pass drops interior vertices that have no kv and lie on an unchanged
' grade. The second fills each record's outgoing value from its successor and clears the length of
' records without kv. The third computes each segment's start and end chainage from the lengths
' left by the second, so the passes must run in this order.
Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form


    Private Sub entra_alzado_PROTOPO()

        If Checkalzado.Checked = True And Not (Trim(nomorigentotalza) = "") Then

            Dim i, numfich, numregis, parada, variab, numinterm, contad As Integer
            Dim k As Integer
            Dim x, ini, xinicio, xfin, xini, xcota, xacota, xenentra, xsalen, xkv, xkv1, xkv2 As Double
            Dim xensale, xkvsig, xfin2, ini2, inicio, inicio2, xaux1, xaux2, xaux3, xaux4 As Double
            Dim regis As Modul_variables.regismedioalza
            Dim vectorau(30) As String

            Dim cara, cara2, cara3, tota As String

            tota = Trim(nomorigentotalza)
            ' Only files whose last three characters are DAT or PER, in either case, are read; any
            ' other name leaves the method without touching the work file.
            If UCase(Mid(tota, Len(tota) - 2, 3)) = "DAT" Or UCase(Mid(tota, Len(tota) - 2, 3)) = "PER" Then


                cara = nomorigentotalza

                numfich = FreeFile()
                FileOpen(numfich, cara, OpenMode.Input)   ' Abrir el fichero para su lectura.
                Try

                ' The random file's record length equals the size of one regismedioalza structure,
                ' so each FilePut and FileGet addresses a whole record by its number.
                variab = Len(regis)


                numfichmedioalza = FreeFile()
                FileOpen(numfichmedioalza, Modul_variables.direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , variab)

                ' Record 1 gets apk set to 9. Records 2 and 3 are not written here, and data
                ' starts at record 4 because i begins at 3 and is incremented before each write.
                regis.apk = 9
                FilePut(numfichmedioalza, regis, 1)

                i = 3
                numregis = 0
                Do
                    cara = LineInput(numfich)

                    If Not (Trim(cara) = "") Then

                        parada = Len(cara)
                        If parada = 0 Then
                            Exit Do
                        End If

                        numregis = numregis + 1

                        variab = 1
                        contad = 0
                        ' vectorau is rebuilt for every line so that tokens from a longer earlier
                        ' line do not carry into a shorter one.
                        ReDim vectorau(30)

                        cara3 = ""

1330:

                        ' Separator scan: spaces, commas and any character with code below 33 are
                        ' skipped, and the first other character starts a new token numbered
                        ' contad, counting from 1.
                        cara2 = Mid(cara, variab, 1)
                        numinterm = Asc(cara2)
                        If cara2 = " " Or cara2 = "," Or numinterm < 33 Then
                            variab = variab + 1
                            If variab <= parada Then
                                GoTo 1330
                            End If

                        Else

                            contad = contad + 1

1340:

                            ' Token build: each character is appended to cara3 and the partial
                            ' token is stored at once, so vectorau(contad) holds the whole token
                            ' when a separator or the line end is reached. For "1 100.5,523.4" the
                            ' tokens are vectorau(1)="1", vectorau(2)="100.5" and
                            ' vectorau(3)="523.4".
                            cara2 = Mid(cara, variab, 1)
                            numinterm = Asc(cara2)
                            If cara2 = " " Or cara2 = "," Or numinterm < 33 Then
                                cara3 = ""
                                GoTo 1330
                            Else
                                cara3 = cara3 & cara2
                                vectorau(contad) = cara3
                                variab = variab + 1
                                If variab <= parada Then
                                    GoTo 1340
                                End If

                            End If

                        End If


                        xini = 0
                        xcota = 0
                        ini2 = 0
                        xaux1 = 0
                        xaux2 = 0
                        xaux3 = 0
                        xaux4 = 0

                        ' Only tokens 1 to 8 go through rutina_punto, which receives and returns
                        ' each value through the shared palabra variable.
                        k = 1
1350:

                        palabra = vectorau(k)

                        rutina_punto()


                        vectorau(k) = palabra
                        k = k + 1
                        If k <= 8 Then
                            GoTo 1350
                        End If

                        ' Token mapping: token 2 is the chainage apk, 3 the elevation acota, 4
                        ' apenentra, 5 the length alongi and 6 kv, also kept as text in columna1;
                        ' token 7 goes to columna2. The remaining fields start at 0 and are filled
                        ' by the later passes.
                        i = i + 1

                        'kp

                        regis.apk = Val(vectorau(2))

                        'kp

                        regis.acota = Val(vectorau(3))

                        'kv

                        regis.akv = Val(vectorau(6))

                        'kv

                        'longitud

                        regis.alongi = Val(vectorau(5))

                        'longitud

                        'entrante

                        regis.apenentra = Val(vectorau(4))

                        'entrante

                        'saliente

                        regis.apensale = 0

                        'saliente

                        'inicio del tramo

                        regis.apkinitram = 0

                        'inicio del tramo

                        'final del tramo

                        regis.apkfintram = 0

                        'final del tramo


                        regis.columna1 = vectorau(6)

                        regis.columna2 = vectorau(7)


                        ' i is the record number just written, so after the loop it points to the
                        ' last data record.
                        FilePut(numfichmedioalza, regis, i)

                    End If

                Loop Until EOF(numfich)


                ' The source file is closed once all lines are read; the rest of the method works
                ' only on the random file.
                Dim fich(0) As Integer
                fich(0) = numfich
                FileClose(fich)


                ' Pass 1: for each interior vertex the grade in percent is taken from record k-1
                ' to k and from k to k+1. With chainages 0, 100, 200 and elevations 100, 102, 104
                ' both grades round to 2.00, so a vertex whose kv is 0 adds nothing and is
                ' removed.
                For k = 5 To i - 1


                    FileGet(numfichmedioalza, regis, k - 1)

                    x = regis.apk
                    xacota = regis.acota

                    FileGet(numfichmedioalza, regis, k)

                    xini = regis.apk
                    xcota = regis.acota
                    xkv = regis.akv

                    FileGet(numfichmedioalza, regis, k + 1)
                    xfin = regis.apk
                    xsalen = regis.acota

                    xkv1 = (xcota - xacota) / (xini - x) * 100

                    xkv2 = (xsalen - xcota) / (xfin - xini) * 100

                    If Math.Round(xkv1, 2) = Math.Round(xkv2, 2) And xkv = 0 Then

                        Dim iy As Integer

                        ' Removal shifts records k+1 through i down by one place; the last slot
                        ' keeps a stale copy, but i is decremented so that slot lies outside the
                        ' data.
                        For iy = k + 1 To i

                            FileGet(numfichmedioalza, regis, iy)
                            FilePut(numfichmedioalza, regis, iy - 1)

                        Next

                        i = i - 1
                        ' k is decremented so that the record now at position k, the former
                        ' successor, is tested against the same predecessor on the next iteration.
                        k = k - 1


                    End If
                Next


                ' Pass 2: each record's apensale takes the apenentra of the following record, and
                ' both segment limits are cleared for pass 3.
                For k = 4 To i - 1


                    FileGet(numfichmedioalza, regis, k)

                    xini = regis.apk
                    xcota = regis.acota
                    xenentra = regis.apenentra
                    ini2 = regis.alongi
                    xkv = regis.akv

                    FileGet(numfichmedioalza, regis, k + 1)
                    xfin = regis.apk
                    xsalen = regis.acota
                    xensale = regis.apenentra
                    xkvsig = regis.akv

                    ' The first record keeps its length even when its kv is 0, unlike every later
                    ' record.
                    If k = 4 Then
                        'tramo inicio
                        FileGet(numfichmedioalza, regis, k)

                        regis.apk = xini
                        regis.acota = xcota
                        regis.alongi = ini2
                        regis.apenentra = xenentra
                        regis.apensale = xensale
                        regis.apkinitram = 0
                        regis.apkfintram = 0

                        FilePut(numfichmedioalza, regis, k)

                    End If


                    If k <> 4 Then

                        If xkv <> 0 Then

                            'tramo
                            FileGet(numfichmedioalza, regis, k)
                            regis.apk = xini
                            regis.acota = xcota
                            regis.alongi = ini2
                            regis.apenentra = xenentra
                            regis.apensale = xensale
                            regis.apkinitram = 0
                            regis.apkfintram = 0

                            FilePut(numfichmedioalza, regis, k)

                        End If

                        ' A vertex without kv is treated as having no curve, so its length is
                        ' forced to 0; pass 3 uses a zero length to tell straight stretches from
                        ' curves.
                        If xkv = 0 Then
                            'tramo

                            FileGet(numfichmedioalza, regis, k)
                            regis.apk = xini
                            regis.acota = xcota


                            regis.alongi = 0
                            regis.apenentra = xenentra
                            regis.apensale = xensale
                            regis.apkinitram = 0
                            regis.apkfintram = 0

                            FilePut(numfichmedioalza, regis, k)
                        End If

                    End If


                    ' tramo final

                    If k = i - 1 Then
                        ' The last record is rewritten with zero length and zero outgoing value,
                        ' because nothing follows it.
                        FileGet(numfichmedioalza, regis, k + 1)

                        regis.apk = xfin
                        regis.acota = xsalen
                        regis.alongi = 0
                        regis.apenentra = xensale
                        regis.apensale = 0
                        regis.apkinitram = 0
                        regis.apkfintram = 0
                        FilePut(numfichmedioalza, regis, k + 1)

                    End If


                Next


                ' Pass 3: sets apkinitram and apkfintram so that the curves and the straight
                ' stretches between them follow one another along the profile.
                For k = 4 To i - 1


                    If k > 4 Then
                        FileGet(numfichmedioalza, regis, k - 1)
                        x = regis.apk
                        ini = regis.alongi
                        xinicio = regis.apkfintram
                    End If


                    FileGet(numfichmedioalza, regis, k + 1)
                    xfin = regis.apk
                    xfin2 = regis.alongi

                    FileGet(numfichmedioalza, regis, k - 1)
                    x = regis.apk
                    ini = regis.alongi

                    FileGet(numfichmedioalza, regis, k)

                    xini = regis.apk
                    xcota = regis.acota

                    ini2 = regis.alongi

                    ' First record: its segment runs from its own chainage to the start of the
                    ' next curve, which is the next chainage minus half the next length, or the
                    ' next chainage itself when that length is 0.
                    If k = 4 Then

                        inicio2 = xini
                        If xfin2 = 0 Then
                            inicio = xfin
                        End If

                        If xfin2 <> 0 Then
                            inicio = xfin - xfin2 / 2
                        End If

                    End If


                    If k <> 4 Then


                        ' Record without a curve: the straight stretch starts where the previous
                        ' curve ends (previous chainage plus half its length, or this chainage
                        ' when that length is 0) and ends where the next curve begins.
                        If ini2 = 0 Then

                            If ini = 0 Then
                                inicio2 = xini
                            End If

                            If ini <> 0 Then
                                inicio2 = x + ini / 2
                            End If

                            If xfin2 = 0 Then
                                inicio = xfin
                            End If

                            If xfin2 <> 0 Then
                                inicio = xfin - xfin2 / 2
                            End If

                        End If

                        ' Record with a curve: the segment is the curve itself, centred on the
                        ' vertex, so chainage 500 with length 80 gives 460 to 540.
                        If ini2 <> 0 Then
                            inicio2 = xini - ini2 / 2
                            inicio = xini + ini2 / 2

                        End If

                    End If

                    FileGet(numfichmedioalza, regis, k)

                    regis.apkinitram = inicio2
                    regis.apkfintram = inicio

                    FilePut(numfichmedioalza, regis, k)


                Next

                ' Last record: its segment starts at the end value left in inicio by the final
                ' loop iteration and ends at its own chainage.
                FileGet(numfichmedioalza, regis, i)

                regis.apkinitram = inicio
                regis.apkfintram = regis.apk

                FilePut(numfichmedioalza, regis, i)

                ' With at most one data record (i of 3 or 4) no profile is built; the user is
                ' warned, finalizar is set and the method returns, with the Finally block still
                ' closing both files.
                If i <= 4 Then
                    mensaje(frase27 & nomalzado.Text, "A", frase0, respuesta)
                    finalizar = True
                    Exit Sub
                End If

                If i > 4 Then

                    ' Records 4 to i are added to alistalza in file order, each passing through
                    ' the shared elementoalza.
                    For k = 4 To i


                        FileGet(numfichmedioalza, regis, k)
                        elementoalza.mapk = regis.apk
                        elementoalza.macota = regis.acota
                        elementoalza.makv = regis.akv
                        elementoalza.malongi = regis.alongi
                        elementoalza.mapenentra = regis.apenentra
                        elementoalza.mapensale = regis.apensale
                        elementoalza.mapkinitram = regis.apkinitram
                        elementoalza.mapkfintram = regis.apkfintram

                        alistalza.Add(elementoalza)

                    Next

                End If


                Finally
                ' Both file numbers are closed here whether the method completes, returns early or
                ' throws.
                Dim fich1(0) As Integer
                fich1(0) = numfichmedioalza
                FileClose(fich1)
                fich1(0) = numfich
                FileClose(fich1)
                End Try


            End If

        End If

    End Sub

End Class
