' Converts a tunnel section text file (.mtu) into a fixed-column text file, intermedio2.mtu,
' filling in each section's elevation from the vertical alignment stored in the random-access file
' intermedio.maz. The first pass tokenizes the input into section-header and point records and
' stores them in intermedio.mtu, starting at record 4. The second pass computes each header's
' elevation from the alignment records. The third pass writes the padded output lines. Input that
' already contains a line starting with "[" is copied unchanged instead. The methods share
' module-level file numbers, totmedioalza, cotaseccion and the progress controls.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    Private Sub DataConvert_Tunel()
        Dim regmedioalza As New Modul_variables.regismedioalza
        Dim regismediosecctunel As New Modul_variables.regismediosecctunel
        Dim buscapk(10) As String, car As String, instruc As String, tiponsec As String, pktram As Double, lee As Boolean
        Dim distaini As Double, distafin As Double, grados As Double, i As Integer, npun As Integer, linea As String, palabra As String, ok As Boolean
        Dim longip As Double, cotabajap As Double, m1 As Double, m2 As Double, cotaseccion2 As Double, m As Integer, n As Integer, pksect As Double
        Dim longi As Integer, apk As Double, acota As Double, alongi As Double, apenentra As Double, apensale As Double, apk1 As Double, acota1 As Double, ref As Boolean
        Dim cotabase As Double, difpk As Double, difcota As Double, inclidis As Double, incli As Double, apkinitram As Double, apkfintram As Double, formatoseccion2 As String
        Dim pk2 As Double, pk3 As Double, conta3 As Integer, longr As Integer, hymed As Double, apk2 As Double, acota2 As Double, apk3 As Double, acota3 As Double, inclidis2 As Double, apkentrant As Double, apkfinramp As Double
        Dim y1 As Double, y2 As Double, difpk2 As Double, inclidis3 As Double, pkest As Decimal
        Dim tamregmedioalza As Integer, tamregismediosecctunel As Integer, apk1alza As Double, acota1alza As Double
        Dim cod0 As Integer, numalza As Integer
        Dim indsec As Integer, numtiposec As Integer, conta1 As Integer, cod As Integer, apkinitram1 As Double, plantilla As String
        Dim pendiente As Double, complem As String, formatopk As String, formatonpun As String, formatodista As String, formatopend As String, formatoangulo As String, formatoradio As String
        ' Only names whose last three characters are "mtu" are processed; any other name falls
        ' straight through to resetting the status label.
        If Mid(nomsecciontot, Len(nomsecciontot) - 2, 3) = "mtu" Then
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomsecciontot, OpenMode.Input)
            ' A full scan sets cod0 to 2 if any line begins with "[", marking the file as already
            ' in bracketed form.
            cod0 = 1
            Do While Not EOF(numfichasc)
                linea = LineInput(numfichasc)
                If Mid(linea, 1, 1) = "[" Then
                    cod0 = 2
                End If
            Loop
            FileClose(numfichasc)
            ' In that case the lines are copied verbatim and the method returns early, which also
            ' skips the status reset at the end.
            If cod0 = 2 Then
                numfichasc = FreeFile()
                FileOpen(numfichasc, nomsecciontot, OpenMode.Input)
                numfichasc2 = FreeFile()
                FileOpen(numfichasc2, direccionbase & "\intermedio2.mtu", OpenMode.Output)
                Do While Not EOF(numfichasc)
                    linea = LineInput(numfichasc)
                    PrintLine(numfichasc2, linea)
                Loop
                FileClose(numfichasc)
                FileClose(numfichasc2)
                Exit Sub
            End If
            'creamos el fichero intermedio con los datos de la sección medio relleno
            numfichasc = FreeFile()
            FileOpen(numfichasc, nomsecciontot, OpenMode.Input)
            ' The random files use each structure's length as record length, so FilePut and
            ' FileGet address whole records by index.
            tamregismediosecctunel = Len(regismediosecctunel)
            numfichmedio = FreeFile()
            FileOpen(numfichmedio, direccionbase & "\intermedio.mtu", OpenMode.Random, OpenAccess.ReadWrite, , tamregismediosecctunel)
            numfichasc2 = FreeFile()
            FileOpen(numfichasc2, direccionbase & "\intermedio2.mtu", OpenMode.Output)
            'creamos el fichero intermedio con los datos de la sección medio relleno
            tamregmedioalza = Len(regmedioalza)
            numfichmedioalza = FreeFile()
            FileOpen(numfichmedioalza, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , tamregmedioalza)
            Try
            regmediosecc.sepk = 9.0
            ' Record 1 holds an empty structure and indsec starts at 3, so parsed records begin at
            ' index 4; that is why every later loop and the alignment reads start at 4.
            FilePut(numfichmedio, regismediosecctunel, 1)
            indsec = 3
            numtiposec = 0
            conta3 = 0
            proceso.Text = frase19
            proceso.BackColor = colorfase2
            Do
                linea = LineInput(numfichasc)
                longi = Len(linea)
                n = 1
                conta1 = 0
                palabra = ""
                ' Spaces, commas and any character below code 33 separate tokens. The GoTo salta
                ' loop consumes one word, storing the partial word in buscapk(conta1) after each
                ' character. A separator clears palabra and returns here, where it is skipped.
                Do
                    car = Mid(linea, n, 1)
                    cod = Asc(car)
                    If car = " " Or car = "," Or cod < 33 Then
                        n = n + 1
                        If n <= longi Then
                            Continue Do
                        End If
                    Else
                        conta1 = conta1 + 1
salta:
                        car = Mid(linea, n, 1)
                        cod = Asc(car)
                        If car = " " Or car = "," Or cod < 33 Then
                            palabra = ""
                            Continue Do
                        End If
                        palabra = palabra & car
                        buscapk(conta1) = palabra
                        n = n + 1
                        If n <= longi Then
                            GoTo salta
                        End If
                    End If
                    Exit Do
                Loop
                ' All ten slots go through rutpunto, including slots left empty or holding values
                ' from earlier lines.
                For i = 1 To 10
                    rutpunto(buscapk(i))
                Next

                ' numalza counts the point lines still expected for the current section. When it
                ' is zero, the line is a header: pk, elevation, point count and template. Its
                ' count is kept in setunumpun and becomes the new numalza, so a header with count
                ' 0 makes the next line a header too.
                If numalza = 0 Then
                    pktram = Val(buscapk(1))
                    distaini = Val(buscapk(2))
                    regismediosecctunel.setupk = pktram
                    regismediosecctunel.setucota = distaini
                    regismediosecctunel.setunumpun = Val(buscapk(3))
                    regismediosecctunel.setudista = 0.0
                    regismediosecctunel.setuplantilla = buscapk(4)
                    indsec = indsec + 1
                    FilePut(numfichmedio, regismediosecctunel, indsec)
                    numalza = Val(buscapk(3))
                    GoTo salta4
                End If
                'graba losz punto
                If numalza <> 0 Then
                    regismediosecctunel.setupk = pktram
                    regismediosecctunel.setunumpun = 0.0
                    regismediosecctunel.setutipo = buscapk(1) & " " & buscapk(2)
                    regismediosecctunel.setudista = Val(buscapk(3))
                    regismediosecctunel.setucota = Val(buscapk(4))
                    regismediosecctunel.setupendiente = Val(buscapk(5))
                    regismediosecctunel.setuangulo = Val(buscapk(6))
                    regismediosecctunel.seturadio = Val(buscapk(7))
                    regismediosecctunel.setucomplement = buscapk(8)
                    indsec = indsec + 1
                    FilePut(numfichmedio, regismediosecctunel, indsec)
                    numalza = numalza - 1
                End If
                ' Slots 9 and 10 are not cleared, and a header skips this clearing entirely.
                buscapk(1) = ""
                buscapk(2) = ""
                buscapk(3) = ""
                buscapk(4) = ""
                buscapk(5) = ""
                buscapk(6) = ""
                buscapk(7) = ""
                buscapk(8) = ""
salta4:
            Loop Until EOF(numfichasc)
            lee = True
            ref = False
            proceso.Text = frase21
            proceso.BackColor = colorfase2

            progreso1.Maximum = indsec
            ' Alignment records 4 and totmedioalza give the first and last vertex pk, the range
            ' inside which an elevation can be computed.
            If Not totmedioalza = 0 Then
                FileGet(numfichmedioalza, regmedioalza, 4)
                apk1alza = regmedioalza.apk
            End If
            If Not totmedioalza = 0 Then
                FileGet(numfichmedioalza, regmedioalza, totmedioalza)
                apk2 = regmedioalza.apk
            End If
            For i = 4 To indsec
                progreso1.Value = i
                FileGet(numfichmedio, regismediosecctunel, i)
                pktram = regismediosecctunel.setupk
                distaini = regismediosecctunel.setucota
                npun = regismediosecctunel.setunumpun
                dista = regismediosecctunel.setudista
                plantilla = regismediosecctunel.setuplantilla
                pkbus = pktram

                ' Only header records get a new elevation; point records keep their parsed one.
                ' 9999 marks a missing elevation, printed later as "????".
                If Not npun = 0 Then 'busca del pk
                    If totmedioalza = 0 Then
                        cotaseccion = 9999.0
                    Else
                        ' A pk outside the alignment range sets ref so a single warning appears
                        ' after the pass; lee is set True before the loop, so here the value is
                        ' 9999.
                        If pkbus < apk1alza Or pkbus > apk2 Then
                            ref = True
                            If lee = True Then
                                cotaseccion = 9999.0
                            Else
                                cotaseccion = 8888.0
                            End If
                        End If
                        For m = 4 To totmedioalza
                            FileGet(numfichmedioalza, regmedioalza, m)
                            apk = regmedioalza.apk
                            acota = regmedioalza.acota
                            alongi = regmedioalza.alongi
                            apenentra = regmedioalza.apenentra
                            apensale = regmedioalza.apensale
                            apkinitram = regmedioalza.apkinitram
                            apkfintram = regmedioalza.apkfintram
                            ' inclidis is zero for a vertex without a vertical curve (alongi = 0);
                            ' otherwise the parabola branch below is used.
                            If alongi = 0.0 Then
                                inclidis = 0.0
                            Else
                                inclidis = alongi / (apensale - apenentra)
                            End If
                            If apkinitram <= pkbus And pkbus <= apkfintram Then
                                If apkinitram = pkbus And apkfintram = pkbus Then
                                    cotaseccion = acota
                                End If
                                ' On a straight grade through the vertex, grades are in percent:
                                ' the entry grade applies before apk and the exit grade after it.
                                ' Example: acota 100, apk 1000, apensale 2 and pk 1010 give 100 +
                                ' 10 × 0.02 = 100.2.
                                If inclidis = 0.0 Then
                                    If pkbus >= apk Then
                                        cotaseccion = acota + (pkbus - apk) * (apensale / 100)
                                    Else
                                        cotaseccion = acota + (pkbus - apk) * (apenentra / 100)
                                    End If
                                End If
                                ' The parabolic curve is measured from its start apkinitram. y1 is
                                ' the rise along the entry grade, and y2 = xp²/(2·m1) is the curve
                                ' offset, with m1 = length / grade change. cotabase steps back
                                ' half the curve length from the vertex. Example: alongi 200,
                                ' grades 1 and 3, acota 100, xp 50 give m1 10000, y1 0.5, y2
                                ' 0.125, cotabase 99 and a result of 99.625.
                                If Not inclidis = 0.0 Then
                                    xp = pkbus - apkinitram
                                    y1 = xp * (apenentra / 100)
                                    m1 = alongi / ((apensale - apenentra) / 100)
                                    y2 = (xp * xp) / (2 * m1)
                                    cotabase = acota - apenentra / 100 * (alongi / 2)
                                    cotaseccion = cotabase + y1 + y2
                                End If
                                GoTo salta2
                            Else
                                ' Between this curve's end and the next curve's start, the
                                ' elevation is interpolated linearly between the two vertices.
                                ' Example: apk 1000 at 100 and apk1 1200 at 104 give 102 at pk
                                ' 1100. Testing m < totmedioalza keeps m + 1 inside the file.
                                If m < totmedioalza Then    ' cambio 2 ahora sea menor y no menor o igual
                                    FileGet(numfichmedioalza, regmedioalza, m + 1)
                                    apk1 = regmedioalza.apk
                                    acota1 = regmedioalza.acota
                                    apkinitram1 = regmedioalza.apkinitram
                                    If apkfintram <= pkbus And pkbus <= apkinitram1 Then
                                        inclidis2 = (acota1 - acota) / (apk1 - apk)
                                        cotaseccion = acota + inclidis2 * (pkbus - apk)
                                        GoTo salta2
                                    End If
                                End If
                            End If
                        Next
                    End If
salta2:
                    ' The header record is written back in place with only its elevation changed.
                    FileGet(numfichmedio, regismediosecctunel, i)
                    regismediosecctunel.setucota = cotaseccion
                    FilePut(numfichmedio, regismediosecctunel, i)
                End If
            Next
            If ref = True Then mensaje(frase22, "A", frase0, respuesta)
            ' The output pass runs only when more than one record was stored; with just record 4,
            ' intermedio2.mtu stays empty.
            If indsec > 4 Then
                verseccion2.Enabled = True
                graficsec2.Enabled = True
                progreso1.Minimum = 4
                progreso1.Maximum = indsec
                progreso1.Value = 4
                proceso.Text = frase23
                proceso.BackColor = colorfase2
                For i = 4 To indsec
                    progreso1.Value = i
                    FileGet(numfichmedio, regismediosecctunel, i)
                    pktram = regismediosecctunel.setupk
                    npun = regismediosecctunel.setunumpun
                    dista = regismediosecctunel.setudista
                    distaini = regismediosecctunel.setucota
                    pendiente = regismediosecctunel.setupendiente
                    grados = regismediosecctunel.setuangulo
                    radio = regismediosecctunel.seturadio
                    instruc = regismediosecctunel.setuplantilla
                    complem = regismediosecctunel.setucomplement
                    tiponsec = regismediosecctunel.setutipo
                    ' Records holding 8888 produce no output line.
                    If distaini = 8888.0 Then
                        GoTo salta3

                    ElseIf distaini = 9999.0 Then
                        formatoseccion2 = "????"
                    Else
                        formatoseccion2 = Format(distaini, "####0.000")

                        rutpunto(formatoseccion2)
                    End If
                    formatopk = Format(pktram, "0.000")
                    formatonpun = Format(npun, "0")
                    formatodista = Format(dista, "0.000")
                    ' Non-marker elevations are formatted again with "0.000", replacing the
                    ' "####0.000" string built above.
                    If distaini <> 9999.0 Then formatoseccion2 = Format(distaini, "0.000")
                    formatopend = Format(pendiente, "0.000")
                    formatoangulo = Format(grados, "0.000")
                    formatoradio = Format(radio, "0.000")
                    rutpunto(formatopk)
                    rutpunto(formatodista)
                    rutpunto(formatoseccion2)
                    rutpunto(formatoangulo)
                    rutpunto(formatopend)
                    rutpunto(formatoradio)
                    ' Left padding builds fixed columns: pk, elevation and angle are padded to 11
                    ' characters, the others to 9. Longer values are left as they are and shift
                    ' later columns.
                    Do While Len(formatopk) < 11
                        formatopk = " " & formatopk
                    Loop
                    Do While Len(formatonpun) < 9
                        formatonpun = " " & formatonpun
                    Loop
                    Do While Len(formatoseccion2) < 11
                        formatoseccion2 = " " & formatoseccion2
                    Loop
                    Do While Len(formatoangulo) < 11
                        formatoangulo = " " & formatoangulo
                    Loop
                    Do While Len(formatodista) < 9
                        formatodista = " " & formatodista
                    Loop
                    Do While Len(tiponsec) < 9
                        tiponsec = " " & tiponsec
                    Loop
                    Do While Len(formatopend) < 9
                        formatopend = " " & formatopend
                    Loop
                    Do While Len(formatoradio) < 9
                        formatoradio = " " & formatoradio
                    Loop
                    ' Header lines hold pk, elevation, point count and template. Point lines start
                    ' with six spaces and carry type, offset, elevation, slope, angle, radius and
                    ' complement, printing the parsed elevation because the second pass only
                    ' rewrote headers.
                    If Not npun = 0 Then
                        linea = formatopk & " " & formatoseccion2 & " " & formatonpun & "    " & instruc
                        PrintLine(numfichasc2, linea)
                    End If
                    If npun = 0 Then
                        linea = "      " & tiponsec & " " & formatodista & " " & formatoseccion2 & " " & formatopend & " " & formatoangulo & " " & formatoradio & " " & complem
                        PrintLine(numfichasc2, linea)
                    End If
salta3:
                Next
            End If
            Finally
            ' The Finally block closes all four files even if parsing or a record read throws.
            FileClose(numfichasc)
            FileClose(numfichasc2)
            FileClose(numfichmedio)
            FileClose(numfichmedioalza)
            End Try
        End If
        proceso.Text = ""
        proceso.BackColor = colorfase0
    End Sub

    ''' <summary>
    ''' Each click creates and shows a new, non-modal formcalc_tram window.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) _
        Handles Button1.Click
        Dim formnuevo As New formcalc_tram
        formnuevo.Show()
    End Sub
End Class
