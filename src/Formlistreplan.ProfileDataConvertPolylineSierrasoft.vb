' Reads a vertical profile from a text file into alistalza, as plain rows of numbers or from a
' block between VERTICAL_ALIGNMENT markers, and derives percent slopes between neighbouring
' points, curve lengths and tram limits. Both readers stage rows in the random-access file
' intermedio.maz under direccionbase: record 1 is a marker record, and point records start at 4.
' After processing, they copy records 4 onward into alistalza. They share the form fields
' numfichmedioalza, elementoalza, palabra and alistalza, and each token passes through
' rutina_punto before Val converts it. entra_alzado_POLILINEA rewrites the elements already in
' alistalza, replacing each point's entering and leaving slopes with values computed from its
' neighbours.
Imports System
Imports System.Math
Imports Microsoft.VisualBasic
Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

#Region "Entra Alzado"
    ''' <summary>
    ''' Reads one point per line, mapping tokens by position to apk, acota, akv, alongi, apenentra,
    ''' apensale, apkinitram and apkfintram. num1 tracks the last record written, so three data rows
    ''' end with num1 at 6, and records 4 to 6 are appended to alistalza.
    ''' </summary>
    Private Sub entra_alzado_DATACONVERT()
        If Checkalzado.Checked = True Then
            Dim vec(20) As String
            Dim car0 As String
            Dim sp, num1, num0, num2, i As Integer
            Dim car As String
            Dim linea As String
            Dim numfich1 As Integer
            Dim nomorigen As String
            nomorigen = nomorigentotalza
            numfich1 = FreeFile()
            FileOpen(numfich1, nomorigen, OpenMode.Input)
            Try
            ' The record length is the size of regmedioalza, so each FilePut and FileGet moves one
            ' whole record.
            num2 = Len(regmedioalza)
            numfichmedioalza = FreeFile()

            FileOpen(numfichmedioalza, direccionbase + "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , num2)
            ' Record 1 gets a marker with apk 9. Records 2 and 3 are not written here. Data starts
            ' at record 4 because num1 starts at 3 and is incremented before each write.
            regmedioalza.apk = 9
            FilePut(numfichmedioalza, regmedioalza, 1)
            num1 = 3
            sp = 0
            Do
                linea = LineInput(numfich1)
                sp = sp + 1
                ' The first line of the file is a header and is skipped, and so are blank lines.
                If sp < 2 Or Len(linea) = 0 Then
                Else
                    ' Splits the line into vec(1), vec(2)… using space, comma and any character
                    ' below code 33 as separators. Runs of separators are skipped, so "10,  20"
                    ' gives vec(1) = 10 and vec(2) = 20.
                    num0 = Len(linea)
                    i = 1
                    num2 = 0
                    car0 = ""
                    Do
                        car = Mid(linea, i, 1)
                        If car = " " Or car = "," Or Asc(car) < 33 Then
                            i = i + 1
                            If i <= num0 Then GoTo L20
                        Else
                            num2 = num2 + 1
' L10 builds the current token one character at a time. On a separator it leaves i pointing at
' that separator and jumps to L20, so the outer branch skips it and the next token gets a new
' index.
L10:
                            car = Mid(linea, i, 1)
                            If car = " " Or car = "," Or Asc(car) < 33 Then
                                car0 = ""
                                GoTo L20
                            End If
                            car0 = car0 + car
                            vec(num2) = car0
                            i = i + 1
                            If i <= num0 Then GoTo L10
                        End If

                        ' Reached only when the end of the line is hit, either inside a token or
                        ' inside a trailing run of separators.
                        Exit Do
L20:
                    Loop
                    ' Each of the ten slots, including empty ones, goes through rutina_punto via
                    ' the shared palabra field and is written back before Val converts it.
                    For num2 = 1 To 10
                        palabra = vec(num2)
                        rutina_punto()
                        vec(num2) = palabra
                    Next
                    regmedioalza.apk = Val(vec(1))
                    regmedioalza.acota = Val(vec(2))
                    regmedioalza.akv = Val(vec(3))
                    regmedioalza.alongi = Val(vec(4))
                    regmedioalza.apenentra = Val(vec(5))
                    regmedioalza.apensale = Val(vec(6))
                    regmedioalza.apkinitram = Val(vec(7))
                    regmedioalza.apkfintram = Val(vec(8))
                    num1 = num1 + 1
                    FilePut(numfichmedioalza, regmedioalza, num1)
                    ' The slots are cleared so that a shorter next line does not inherit tokens
                    ' from this one.
                    For num2 = 1 To 10
                        vec(num2) = ""
                    Next
                End If

            Loop Until EOF(numfich1)
            FileClose(numfich1)

            ' Records are copied only when num1 exceeds 4, meaning at least two data rows were
            ' read. A single row leaves alistalza unchanged.
            If num1 > 4 Then
                For num2 = 4 To num1
                    FileGet(numfichmedioalza, regmedioalza, num2)
                    elementoalza.mapk = regmedioalza.apk
                    elementoalza.macota = regmedioalza.acota
                    elementoalza.makv = regmedioalza.akv
                    elementoalza.malongi = regmedioalza.alongi
                    elementoalza.mapenentra = regmedioalza.apenentra
                    elementoalza.mapensale = regmedioalza.apensale
                    elementoalza.mapkinitram = regmedioalza.apkinitram
                    elementoalza.mapkfintram = regmedioalza.apkfintram
                    alistalza.Add(elementoalza)
                Next
            End If
            Finally
                ' Both file numbers are closed even when parsing throws.
                FileClose(numfich1)
                FileClose(numfichmedioalza)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Turns each element of alistalza into a plain polyline point: kv and alongi become 0,
    ''' apensale the percent slope to the next point, and apenentra the slope from the previous one.
    ''' Example: points at pk/cota 0/100, 200/104 and 500/98 give element 0 a leaving slope of 2,
    ''' element 1 entering 2 and leaving -2, and element 2 entering -2. With fewer than two elements
    ''' the loop does not run and nothing changes.
    ''' </summary>
    Private Sub entra_alzado_POLILINEA()
        Dim regmed As New regismedioalza
        Dim vec(30) As String
        Dim i As Integer
        Dim tgrampa As Double
        Dim n0, n1, n2, n3, n4, n5, n6, k1 As Double

        Dim lienn0 As Integer

        'curva tangente
        lienn0 = alistalza.Count - 1
        For i = 0 To lienn0 - 1
            If i = 0 Then
                Me.elementoalza = alistalza(i)
                n2 = Me.elementoalza.mapk
                n3 = Me.elementoalza.macota
                n6 = 0

                Me.elementoalza = alistalza(i + 1)
                n0 = Me.elementoalza.mapk
                n1 = Me.elementoalza.macota
                n6 = 0
                ' Consecutive mapk values must differ; otherwise this Double division yields
                ' infinity or NaN.
                tgrampa = (n1 - n3) / (n0 - n2) * 100

                Me.elementoalza = alistalza(i)
                Me.elementoalza.mapk = n2
                Me.elementoalza.macota = n3
                Me.elementoalza.makv = 0
                Me.elementoalza.malongi = 0
                Me.elementoalza.mapenentra = 0
                Me.elementoalza.mapensale = tgrampa
                ' The tram of point i runs from its own pk to the next point's pk.
                Me.elementoalza.mapkinitram = n2
                Me.elementoalza.mapkfintram = n0
                ' The edited element is written back at index i.
                alistalza(i) = Me.elementoalza
            End If

            If i <> 0 Then
                Me.elementoalza = alistalza(i - 1)
                n4 = Me.elementoalza.mapk
                n5 = Me.elementoalza.macota
                ' k1 is the slope the previous pass stored as apensale of element i - 1. It
                ' becomes this point's entering slope without being recomputed.
                k1 = Me.elementoalza.mapensale

                Me.elementoalza = alistalza(i)
                n2 = Me.elementoalza.mapk
                n3 = Me.elementoalza.macota

                Me.elementoalza = alistalza(i + 1)
                n0 = Me.elementoalza.mapk
                n1 = Me.elementoalza.macota

                tgrampa = (n1 - n3) / (n0 - n2) * 100


                Me.elementoalza = alistalza(i)
                Me.elementoalza.mapk = n2
                Me.elementoalza.macota = n3
                Me.elementoalza.makv = 0
                Me.elementoalza.malongi = 0
                Me.elementoalza.mapenentra = k1
                Me.elementoalza.mapensale = tgrampa
                Me.elementoalza.mapkinitram = n2
                Me.elementoalza.mapkfintram = n0
                alistalza(i) = Me.elementoalza
            End If

            ' On the last pass the final element is written too. n0 and n1 still hold its pk and
            ' cota, its entering slope is the one just computed, and its tram fields are zeroed.
            If i = lienn0 - 1 Then
                Me.elementoalza = alistalza(lienn0)
                Me.elementoalza.mapk = n0
                Me.elementoalza.macota = n1
                Me.elementoalza.makv = 0
                Me.elementoalza.malongi = 0
                Me.elementoalza.mapenentra = tgrampa
                Me.elementoalza.mapensale = 0
                Me.elementoalza.mapkinitram = 0
                Me.elementoalza.mapkfintram = 0
                alistalza(lienn0) = Me.elementoalza
            End If
        Next

        ' With exactly six elements, the final element is written again with the same values as on
        ' the last loop pass.
        If lienn0 = 5 Then
            Me.elementoalza = alistalza(lienn0)
            Me.elementoalza.mapk = n0
            Me.elementoalza.macota = n1
            Me.elementoalza.makv = 0
            Me.elementoalza.malongi = 0
            Me.elementoalza.mapenentra = tgrampa
            Me.elementoalza.mapensale = 0
            Me.elementoalza.mapkinitram = 0
            Me.elementoalza.mapkfintram = 0
            alistalza(lienn0) = Me.elementoalza
        End If
    End Sub

    ''' <summary>
    ''' Collects the point lines between VERTICAL_ALIGNMENT and END VERTICAL_ALIGNMENT. It then
    ''' makes three passes over intermedio.maz: dropping redundant points, computing slopes and
    ''' curve lengths, and computing tram limits. Finally it copies the records into alistalza. When
    ''' no point, or only one, is found, it shows a message, sets finalizar and exits without adding
    ''' to alistalza.
    ''' </summary>
    Private Sub entra_alzado_SIERRASOFT()
        If Checkalzado.Checked = True And Trim(nomorigentotalza) <> "" Then
            Dim regmedio As New regismedioalza
            Dim vec(9) As String
            Dim car0, fich As String
            Dim num1, num0, num2, numfich1, num3 As Integer
            Dim car As String
            Dim kaux, iaux, j, naux1 As Integer
            Dim nomorigen As String
            Dim tangrampa, tangrampaini, tangrampafin, tangpend As Double
            Dim takv, vradioini, vradiofin, penfin, longramp As Double
            Dim penini, razoncsalz, altcurvspe, angrampfin As Double
            Dim curvvert As Boolean
            Dim aux1, aux2, aux3, aux4, aux5, aux6 As Double
            Dim longini, longfin, portini2, parc, portfin As Double
            Dim fraseer As String

            nomorigen = nomorigentotalza
            numfich1 = FreeFile()

            ' A record length of -1 is the default for this sequential input file.
            FileOpen(numfich1, nomorigen, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Try

            num2 = Len(regmedio)
            numfichmedioalza = FreeFile()
            FileOpen(numfichmedioalza, direccionbase + "\intermedio.maz", OpenMode.Random, _
                OpenAccess.ReadWrite, , num2)
            ' Same layout as the other reader: marker record 1 and points from record 4, with kaux
            ' holding the last record number written.
            regmedio.apk = 9
            FilePut(numfichmedioalza, regmedio, 1)
            kaux = 3
            num0 = 0
            Do
                fich = LineInput(numfich1)
                fich = Trim(fich)
                num1 = Len(fich)
                If num1 = 0 Then

                ElseIf Trim(fich) = "VERTICAL_ALIGNMENT" Then
                    curvvert = True
                Else
                    If Trim(fich) = "END VERTICAL_ALIGNMENT" Then
                        curvvert = False
                    End If

                    If curvvert = True Then
                        ' vec is cleared for every line so that a short line cannot inherit tokens
                        ' from the previous one.
                        Array.Clear(vec, 0, vec.Length)
                        iaux = 1
                        j = 0
                        car0 = ""
                        Do 'para situar in inicio
                            ' Same splitting rules as in entra_alzado_DATACONVERT: SIG0 collects a
                            ' token, and SIG1 resumes skipping separators.
                            car = Mid(fich, iaux, 1)
                            Dim carac As Integer
                            carac = Asc(car)
                            If car = " " Or car = "," Or carac < 33 Then
                                iaux = iaux + 1
                                If iaux <= num1 Then
                                    GoTo SIG1
                                End If
                            Else
                                j = j + 1

SIG0:
                                car = Mid(fich, iaux, 1)
                                carac = Asc(car)
                                If car = " " Or car = "," Or carac < 33 Then
                                    car0 = ""
                                    GoTo SIG1
                                End If
                                car0 = car0 + car
                                vec(j) = car0
                                iaux = iaux + 1
                                If iaux <= num1 Then
                                    GoTo SIG0
                                End If
                            End If

                            Exit Do
SIG1:
                        Loop
                        aux3 = 0
                        aux4 = 0
                        longramp = 0
                        razoncsalz = 0
                        penini = 0
                        altcurvspe = 0
                        angrampfin = 0

                        For num2 = 1 To 5
                            palabra = vec(num2)
                            rutina_punto()
                            vec(num2) = palabra
                        Next

                        ' Token 1 is kept as text in columna1 and later selects how the point is
                        ' treated. Token 2 goes to apk, token 3 to acota, and token 4 to both akv
                        ' and the text field columna2. The remaining numeric fields are filled by
                        ' the later passes.
                        kaux = kaux + 1
                        regmedio.apk = Val(vec(2))
                        regmedio.acota = Val(vec(3))
                        regmedio.akv = Val(vec(4))
                        regmedio.alongi = 0
                        regmedio.apenentra = 0
                        regmedio.apensale = 0
                        regmedio.apkinitram = 0
                        regmedio.apkfintram = 0
                        regmedio.columna1 = vec(1)
                        regmedio.columna2 = vec(4)
                        regmedio.columna3 = ""
                        FilePut(numfichmedioalza, regmedio, kaux)
                    End If
                End If
            Loop Until EOF(numfich1)
            FileClose(numfich1)
            'LO PONEMOS BIEN

            For num2 = 5 To kaux - 1
                ' This pass removes interior points, records 5 to kaux - 1, whose slopes in and
                ' out match when rounded to two decimals and whose akv is 0. Example: pk/cota
                ' 0/100, 100/101 and 200/102 with akv 0 give 1.00 and 1.00, so the middle point is
                ' removed.
                FileGet(numfichmedioalza, regmedio, num2 - 1)
                aux1 = regmedio.apk
                aux2 = regmedio.acota
                FileGet(numfichmedioalza, regmedio, num2)
                aux3 = regmedio.apk
                aux4 = regmedio.acota

                takv = regmedio.akv
                FileGet(numfichmedioalza, regmedio, num2 + 1)
                aux5 = regmedio.apk
                aux6 = regmedio.acota

                tangrampaini = (aux4 - aux2) / (aux3 - aux1) * 100
                tangrampafin = (aux6 - aux4) / (aux5 - aux3) * 100

                If Round(tangrampaini, 2) = Round(tangrampafin, 2) And takv = 0 Then
                    ' Shifts every later record down one slot. kaux shrinks by one, and num2 steps
                    ' back so that the record moved into this slot is tested as well.
                    For num3 = num2 + 1 To kaux
                        FileGet(numfichmedioalza, regmedio, num3)
                        FilePut(numfichmedioalza, regmedio, num3 - 1)
                    Next
                    kaux = kaux - 1
                    num2 = num2 - 1
                Else

                End If
            Next

            'PONEMOS LO DE DETRAS
            For num2 = 4 To kaux - 1
                ' For record 4 only the leaving slope toward record 5 is set, rounded to four
                ' decimals; the values read from record 3 are not used for it.
                FileGet(numfichmedioalza, regmedio, num2 - 1)
                aux1 = regmedio.apk
                aux2 = regmedio.acota
                penfin = regmedio.apenentra
                FileGet(numfichmedioalza, regmedio, num2)
                aux3 = regmedio.apk
                aux4 = regmedio.acota
                vradioini = regmedio.apenentra
                ' When naux1 is 2, the point gets a curve length computed from akv. When it is 0,
                ' the length is 0. With any other value the record keeps what was read.
                naux1 = Val(regmedio.columna1)
                takv = regmedio.akv
                FileGet(numfichmedioalza, regmedio, num2 + 1)
                aux5 = regmedio.apk
                aux6 = regmedio.acota
                tangpend = regmedio.apenentra
                If num2 = 4 Then
                    tangrampa = (aux6 - aux4) * 100 / (aux5 - aux3)
                    tangrampa = Round(tangrampa, 4)
                    vradiofin = tangrampa
                    FileGet(numfichmedioalza, regmedio, num2)
                    regmedio.apk = aux3
                    regmedio.acota = aux4
                    regmedio.alongi = 0
                    regmedio.apenentra = 0
                    regmedio.apensale = vradiofin
                    regmedio.apkinitram = 0
                    regmedio.apkfintram = 0
                    FilePut(numfichmedioalza, regmedio, num2)
                End If
                If num2 <> 4 Then
                    If naux1 = 2 Then
                        tangrampa = (aux4 - aux2) * 100 / (aux3 - aux1)
                        tangrampa = Round(tangrampa, 4)
                        vradioini = tangrampa
                        tangrampa = (aux6 - aux4) * 100 / (aux5 - aux3)
                        tangrampa = Round(tangrampa, 4)
                        tangpend = tangrampa
                        vradiofin = tangpend
                        ' The length is the absolute change of slope, in percent, divided by 100
                        ' and multiplied by akv. Example: slopes 2 and -1 with akv 3000 give |(-1
                        ' - 2) / 100 * 3000| = 90.
                        longramp = Abs((vradiofin - vradioini) / 100 * takv)
                        FileGet(numfichmedioalza, regmedio, num2)
                        regmedio.apk = aux3
                        regmedio.acota = aux4
                        regmedio.alongi = longramp
                        regmedio.apenentra = vradioini
                        regmedio.apensale = vradiofin
                        regmedio.apkinitram = 0
                        regmedio.apkfintram = 0
                        FilePut(numfichmedioalza, regmedio, num2)
                    End If
                    If naux1 = 0 Then
                        tangrampa = (aux4 - aux2) * 100 / (aux3 - aux1)
                        tangrampa = Round(tangrampa, 4)
                        vradioini = tangrampa
                        tangrampa = (aux6 - aux4) * 100 / (aux5 - aux3)
                        tangrampa = Round(tangrampa, 4)
                        tangpend = tangrampa
                        vradiofin = tangpend
                        longramp = 0
                        FileGet(numfichmedioalza, regmedio, num2)
                        regmedio.apk = aux3
                        regmedio.acota = aux4
                        regmedio.akv = takv
                        regmedio.alongi = longramp
                        regmedio.apenentra = vradioini
                        regmedio.apensale = vradiofin
                        regmedio.apkinitram = 0
                        regmedio.apkfintram = 0
                        FilePut(numfichmedioalza, regmedio, num2)
                    End If

                End If
                ' After the second-to-last point, the last record gets vradiofin as its entering
                ' slope and a leaving slope of 0, and the pass ends.
                If num2 = kaux - 1 Then
                    FileGet(numfichmedioalza, regmedio, num2 + 1)
                    regmedio.alongi = 0
                    regmedio.apenentra = vradiofin
                    regmedio.apensale = 0
                    regmedio.apkinitram = 0
                    regmedio.apkfintram = 0
                    FilePut(numfichmedioalza, regmedio, num2 + 1)
                    Exit For
                End If
            Next

            ' If kaux is still 3, no point was found, so frase32 is shown, finalizar is set and
            ' the method exits. The Finally block still runs.
            If kaux < 4 Then
                mensaje(frase32, "A", frase0, respuesta)
                FileClose(numfichmedioalza)
                finalizar = True
                Exit Sub
            End If

            ' Tram limits: a point with curve length L spans pk - L/2 to pk + L/2. A point without
            ' a curve starts at the previous point's pk plus half that point's length, or at its
            ' own pk if the previous point has no curve. It ends at the next pk minus half the
            ' next length, or at the next pk. Example: a curve at 500 with L 90 spans 455 to 545.
            ' A straight point between a curve at 300 with L 60 and a curve at 800 with L 100
            ' spans 330 to 750.
            For num2 = 4 To kaux - 1
                If num2 > 4 Then
                    FileGet(numfichmedioalza, regmedio, num2 - 1)
                    aux1 = regmedio.apk
                    longini = regmedio.alongi
                    portfin = regmedio.apkfintram
                End If
                FileGet(numfichmedioalza, regmedio, num2 + 1)
                aux5 = regmedio.apk
                longfin = regmedio.alongi
                FileGet(numfichmedioalza, regmedio, num2 - 1)
                aux1 = regmedio.apk
                longini = regmedio.alongi

                FileGet(numfichmedioalza, regmedio, num2)
                aux3 = regmedio.apk
                aux4 = regmedio.acota
                longramp = regmedio.alongi

                ' The first point always starts at its own pk, whatever its curve length.
                If num2 = 4 Then
                    portini2 = aux3
                    If longfin = 0 Then
                        parc = aux5
                    End If
                    If longfin <> 0 Then
                        parc = aux5 - longfin / 2
                    End If
                End If
                If num2 <> 4 Then
                    If longramp = 0 Then
                        If longini = 0 Then
                            portini2 = aux3
                        End If
                        If longini <> 0 Then
                            portini2 = aux1 + longini / 2
                        End If
                        If longfin = 0 Then
                            parc = aux5
                        End If
                        If longfin <> 0 Then
                            parc = aux5 - longfin / 2
                        End If
                    End If
                    If longramp <> 0 Then
                        portini2 = aux3 - longramp / 2
                        parc = aux3 + longramp / 2
                    End If

                End If
                FileGet(numfichmedioalza, regmedio, num2)
                regmedio.apkinitram = portini2
                regmedio.apkfintram = parc
                FilePut(numfichmedioalza, regmedio, num2)

            Next
            ' The last point's tram starts where the previous tram ended and ends at its own pk.
            FileGet(numfichmedioalza, regmedio, kaux)
            regmedio.apkinitram = parc
            regmedio.apkfintram = regmedio.apk
            FilePut(numfichmedioalza, regmedio, kaux)

            ' A single point (kaux = 4) is rejected with frase27 followed by the text of
            ' nomalzado. Two or more points are copied into alistalza from record 4 on.
            If kaux <= 4 Then
                fraseer = frase27 & nomalzado.Text
                mensaje(fraseer, "A", frase0, respuesta)
                FileClose(numfichmedioalza)
                finalizar = True
                Exit Sub
            ElseIf kaux > 4 Then
                For num2 = 4 To kaux
                    FileGet(numfichmedioalza, regmedio, num2)
                    elementoalza.mapk = regmedio.apk
                    elementoalza.macota = regmedio.acota
                    elementoalza.makv = regmedio.akv
                    elementoalza.malongi = regmedio.alongi
                    elementoalza.mapenentra = regmedio.apenentra
                    elementoalza.mapensale = regmedio.apensale
                    elementoalza.mapkinitram = regmedio.apkinitram
                    elementoalza.mapkfintram = regmedio.apkfintram
                    alistalza.Add(elementoalza)
                Next
            End If
            Finally
                ' Both file numbers are closed on every exit path, including the early Exit Sub
                ' branches.
                FileClose(numfichmedioalza)
                FileClose(numfich1)
            End Try

        End If
    End Sub
#End Region
End Class
