' Converts a text listing of profile points into a list of grade-line elements, using a
' random-access scratch file as working storage. Each line that starts with a digit is split into
' fields, and the point's station, height, grade and curve value are stored as fixed-length
' records from record 4 on. Three passes then rewrite those records. The first drops points where
' the grade does not change, the second merges each pair of curve records into one vertex with a
' length and entry and exit grades, and the third computes where each element starts and ends. The
' results are appended to alistalza, and problems are reported through mensaje.
Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices
Imports System.Security
Imports OpenNETCF.Desktop.Communication
Imports System.IO.Ports

Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Does nothing unless Checkalzado is checked and a source name is set. The record counter uj
    ''' is shared by every pass: it holds the slot of the last valid record and shrinks whenever a
    ''' record is deleted by shifting.
    ''' </summary>
    Private Sub entra_alzado_CARTOMAP()
        Dim registroalza As Data_Convert.Modul_variables.regismedioalza
        If Checkalzado.Checked And Trim(nomorigentotalza) <> "" Then
            registroalza = New Data_Convert.Modul_variables.regismedioalza
            Dim trocos(10) As String
            Dim z As String = nomorigentotalza
            Dim numficheroalza = FreeFile()
            FileOpen(numficheroalza, z, OpenMode.Input)
            ' The record length is fixed at Len of the structure, so each FilePut/FileGet record
            ' number maps to a fixed slot in intermedio.maz.
            Dim longregistroalza As Integer = Len(registroalza)
            numfichmedioalza = FreeFile()
            FileOpen(numfichmedioalza, Data_Convert.Modul_variables.direccionbase _
                     & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , longregistroalza)
            ' Record 1 gets a marker of 9 in apk. Records 2 and 3 are not written here, because uj
            ' starts at 3 and is incremented before each write, so the first data line lands in
            ' record 4.
            registroalza.apk = 9
            FilePut(numfichmedioalza, registroalza, 1)
            Dim j As Integer
            Dim uj As Integer = 3
            Dim i As Integer
            Dim linea As String
            Dim longlinea As Integer
            Dim letra As String
            Dim direccion As String
            Dim direccflo, radio As Double
            Dim trozo As String
            Dim asciilet As Integer
            ' Any exception while reading or parsing, including an index outside trocos, closes
            ' both files and is rethrown to the caller.
            Try
            Do
                linea = LineInput(numficheroalza)
                i = i + 1
                longlinea = Len(linea)
                ' Empty lines and lines whose first character is not 0–9, such as headers, are
                ' skipped without using a record slot.
                If longlinea = 0 Then
                ElseIf Asc(Mid(linea, 1, 1)) < 48 Or Asc(Mid(linea, 1, 1)) > 57 Then
                Else
                    j = 1
                    Dim k As Integer
                    Dim cotaincio, cotafinal, angulo, dobla As Double
                    Dim entra, sale As Double
                    k = 0
                    trozo = ""
                    ' Spaces, commas and any character below code 33 (tab, control characters)
                    ' separate fields. Each run of other characters becomes trocos(1), trocos(2)
                    ' and so on, e.g. "1+250, 45.30 2" gives "1+250", "45.30", "2".
                    Do
                        letra = Mid(linea, j, 1)
                        asciilet = Asc(letra)
                        If letra = " " Or letra = "," Or asciilet < 33 Then
                            j = j + 1
                            If j > longlinea Then Exit Do
                        Else
                            ' k numbers the field. The inner loop appends characters to trozo and
                            ' copies it into trocos(k) after each one, so the field is complete
                            ' when a separator or the end of the line stops it.
                            k = k + 1
                            Do
                                letra = Mid(linea, j, 1)
                                asciilet = Asc(letra)
                                If letra = " " Or letra = "," Or asciilet < 33 Then
                                    trozo = ""
                                    Exit Do
                                Else
                                    trozo = trozo & letra
                                    trocos(k) = trozo
                                End If

                                j = j + 1
                                If j > longlinea Then Exit Do
                            Loop
                            ' Hitting the end of the line inside a field also ends the outer scan.
                            If j > longlinea Then Exit Do
                        End If
                    Loop
                    'llamar a rutina decimales
                    cotaincio = 0
                    entra = 0
                    sale = 0
                    cotafinal = 0
                    radio = 0
                    angulo = 0
                    dobla = 0


                    ' The first six fields pass through rutina_punto by way of the shared palabra
                    ' field and are written back before any Val conversion.
                    For j = 1 To 6
                        palabra = trocos(j)
                        Call rutina_punto()
                        trocos(j) = palabra
                    Next
                    direccion = trocos(1)
                    Dim lon, po As Integer
                    lon = Len(direccion)
                    po = 0
                    ' The station may be written with a plus sign. The last '+' is dropped and the
                    ' two sides joined, so "1+250" becomes "1250" and Val gives 1250. With no '+',
                    ' po stays 0 and the whole text is used.
                    For j = 1 To lon
                        If Mid(direccion, j, 1) = "+" Then po = j
                    Next
                    Dim direc1, dir2, dir3 As String
                    direc1 = Mid(direccion, 1, Math.Max(po - 1, 0))
                    dir2 = Mid(direccion, po + 1, Len(direccion) - po)
                    dir3 = direc1 & dir2
                    direccflo = Val(dir3)
                    ' Field 1 goes to apk, field 3 to acota, field 5 to apenentra, and field 6 to
                    ' akv, also kept as text in columna1. Fields 2 and 4 are not used.
                    uj = uj + 1
                    registroalza.apk = direccflo
                    registroalza.acota = Val(trocos(3))

                    registroalza.akv = Val(trocos(6))
                    registroalza.alongi = 0

                    registroalza.apenentra = Val(trocos(5))
                    registroalza.apensale = 0
                    registroalza.apkinitram = 0
                    registroalza.apkfintram = 0
                    registroalza.columna1 = trocos(6)
                    registroalza.columna2 = ""
                    registroalza.columna3 = ""

                    FilePut(numfichmedioalza, registroalza, uj)
                End If
                ' Fields are cleared after every line, skipped ones included, so a shorter line
                ' cannot inherit values from the previous one.
                For j = 1 To 10
                    trocos(j) = ""
                Next
            Loop While Not EOF(numficheroalza)
            Catch
                FileClose(numficheroalza, numfichmedioalza)
                Throw
            End Try

            Dim q(0) As Integer
            q(0) = numficheroalza
            FileClose(q)

            ' If uj is still 3, no data line was found: warn with frase28, close, set finalizar
            ' and stop.
            If uj < 4 Then
                Call mensaje(frase28, "A", frase0, respuesta)
                q(0) = numficheroalza
                FileClose(q)
                q(0) = numfichmedioalza
                FileClose(q)
                finalizar = True
                Exit Sub
            End If

            Dim c, b As Integer

            Dim reg3 As Data_Convert.Modul_variables.regismedioalza
            Dim ka As Double
            Dim direcproc1, direcanter, direcposter As Double
            Dim radio1, radioanter, radioposter As Double
            Dim entra1, entraantes, degolpe As Double
            Dim entradespues, salidaantes As Double
            Dim cotaproce, cotaanter, cotaposter As Double, contador As Integer, bloqdolape As Double
            Dim cotabiela, direcinic1 As Double
            Dim direcfinposter As Double
            Dim distejecanter, distejeclute As Double
            ' Detectar tramos iguales y eliminar un tramo.
            For c = 5 To uj - 1

                ' First pass, from record 5: the percent grade from the previous point is compared
                ' with the grade to the next one. If they match to two decimals and akv is 0, the
                ' point is redundant. For example, (100, 10), (200, 12), (300, 14) give 2 and 2,
                ' so the point at 200 is removed.
                FileGet(numfichmedioalza, reg3, c - 1)
                direcanter = reg3.apk
                cotaanter = reg3.acota
                FileGet(numfichmedioalza, reg3, c)
                direcproc1 = reg3.apk
                cotaproce = reg3.acota
                radio1 = reg3.akv
                FileGet(numfichmedioalza, reg3, c + 1)
                direcposter = reg3.apk
                cotaposter = reg3.acota
                ka = (cotaproce - cotaanter) / (direcproc1 - direcanter) * 100
                radioanter = (cotaposter - cotaproce) / (direcposter - direcproc1) * 100

                If Math.Round(ka, 2) = Math.Round(radioanter, 2) And radio1 = 0 Then
                    For b = c + 1 To uj
                        FileGet(numfichmedioalza, reg3, b)
                        ' Removal shifts every later record down one slot. Decrementing c makes
                        ' the loop re-examine the record that moved into slot c.
                        FilePut(numfichmedioalza, reg3, b - 1)
                    Next
                    uj = uj - 1
                    c = c - 1
                Else
                End If
            Next c
            ' Calculo de las cotas radio 

            For c = 4 To uj - 1
                ' Second pass, from record 4. salidaantes carries the exit grade of the last
                ' processed element forward, to become the entry grade of the next point without a
                ' curve.
                FileGet(numfichmedioalza, reg3, c - 1)
                direcanter = reg3.apk
                cotaanter = reg3.acota
                entraantes = reg3.apenentra

                FileGet(numfichmedioalza, reg3, c)
                direcproc1 = reg3.apk
                cotaproce = reg3.acota
                entra1 = reg3.apenentra
                radio1 = reg3.akv

                FileGet(numfichmedioalza, reg3, c + 1)
                direcposter = reg3.apk
                cotaposter = reg3.acota
                entradespues = reg3.apenentra
                radioposter = reg3.akv
                If c = 4 Then
                    ' A first point without akv gets entry grade 0 and its own field-5 value as
                    ' exit grade.
                    If radio1 = 0 Then

                        FileGet(numfichmedioalza, reg3, c)
                        reg3.apk = direcproc1
                        reg3.acota = cotaproce
                        reg3.akv = 0
                        reg3.alongi = 0
                        reg3.apenentra = 0
                        reg3.apensale = entra1
                        reg3.apkinitram = 0
                        reg3.apkfintram = 0

                        FilePut(numfichmedioalza, reg3, c)
                        salidaantes = entra1

                    ElseIf radio1 <> 0 Then
                        ' A curve is given as two consecutive records. The second must have the
                        ' same akv or 0; otherwise frase27 is shown, the scratch file is closed
                        ' and the routine returns without setting finalizar.
                        If radio1 = radioposter Or radioposter = 0 Then
                        Else
                            Call mensaje(frase27, "A", frase0, respuesta)

                            q(0) = numfichmedioalza
                            FileClose(q)

                            Exit Sub
                        End If
                        ' The pair becomes one vertex: alongi is the station distance, apk the
                        ' midpoint, and acota is raised along the entry grade. Example: start
                        ' 1000, height 50, grade 2, next 1200 gives alongi 200, apk 1100, acota
                        ' 52, and apensale takes the next record's grade.
                        radio = direcposter - direcproc1
                        direcproc1 = direcproc1 + radio / 2
                        cotaproce = cotaproce + (radio / 2) * (entra1 / 100)

                        FileGet(numfichmedioalza, reg3, c)
                        reg3.apk = direcproc1
                        reg3.acota = cotaproce
                        reg3.akv = radio1
                        reg3.alongi = radio
                        reg3.apenentra = entra1
                        reg3.apensale = entradespues
                        reg3.apkinitram = 0
                        reg3.apkfintram = 0
                        FilePut(numfichmedioalza, reg3, c)
                        salidaantes = entradespues
                        ' The pair's second record is removed by shifting later records down, and
                        ' uj drops by one.
                        If c < uj - 1 Then
                            For b = c + 2 To uj
                                FileGet(numfichmedioalza, reg3, b)
                                FilePut(numfichmedioalza, reg3, b - 1)
                            Next b
                            uj = uj - 1
                        End If

                    End If
                End If

                ' Later curve pairs are merged the same way, with frase29 on an akv mismatch.
                If c <> 4 Then
                    If radio1 <> 0 Then
                        If radio1 = radioposter Or radioposter = 0 Then
                        Else
                            Call mensaje(frase29, "A", frase0, respuesta)
                            q(0) = numfichmedioalza
                            FileClose(q)
                            Exit Sub
                        End If
                        radio = direcposter - direcproc1
                        direcproc1 = direcproc1 + radio / 2
                        cotaproce = cotaproce + (radio / 2) * (entra1 / 100)

                        FileGet(numfichmedioalza, reg3, c)
                        reg3.apk = direcproc1
                        reg3.acota = cotaproce
                        reg3.akv = radio1
                        reg3.alongi = radio
                        reg3.apenentra = entra1
                        reg3.apensale = entradespues
                        reg3.apkinitram = 0
                        reg3.apkfintram = 0
                        FilePut(numfichmedioalza, reg3, c)
                        salidaantes = entradespues
                        If c < uj - 1 Then
                            For b = c + 2 To uj
                                FileGet(numfichmedioalza, reg3, b)
                                FilePut(numfichmedioalza, reg3, b - 1)
                            Next b
                            uj = uj - 1
                        End If

                    End If
                    ' A point without a curve enters at the previous exit grade and leaves at its
                    ' own field-5 value. Example: previous exit 2, own 3 gives apenentra 2,
                    ' apensale 3.
                    If radio1 = 0 Then

                        radio = 0
                        degolpe = entra1
                        entra1 = salidaantes

                        FileGet(numfichmedioalza, reg3, c)
                        reg3.apk = direcproc1
                        reg3.acota = cotaproce
                        reg3.akv = 0
                        reg3.alongi = radio
                        reg3.apenentra = entra1
                        reg3.apensale = degolpe
                        reg3.apkinitram = 0
                        reg3.apkfintram = 0
                        FilePut(numfichmedioalza, reg3, c)
                        salidaantes = degolpe
                    End If
                End If
                ' At the last pair, the final record gets the carried grade as entry, exit 0 and
                ' length 0, and the pass ends.
                If c = uj - 1 Then
                    entra1 = salidaantes
                    FileGet(numfichmedioalza, reg3, c + 1)
                    reg3.alongi = 0
                    reg3.apenentra = entra1
                    reg3.apensale = 0
                    reg3.apkinitram = 0
                    reg3.apkfintram = 0
                    FilePut(numfichmedioalza, reg3, c + 1)
                    Exit For
                End If


            Next c
            ' Calculo de direcciones
            For c = 4 To uj - 1
                ' Third pass: fills apkinitram and apkfintram. The values read here for c > 4 are
                ' read again just below before any use.
                If c > 4 Then

                    FileGet(numfichmedioalza, reg3, c - 1)
                    direcanter = reg3.apk
                    cotabiela = reg3.alongi
                    distejecanter = reg3.apkfintram
                End If

                FileGet(numfichmedioalza, reg3, c + 1)
                direcposter = reg3.apk
                distejeclute = reg3.alongi

                FileGet(numfichmedioalza, reg3, c - 1)
                direcanter = reg3.apk
                cotabiela = reg3.alongi
                FileGet(numfichmedioalza, reg3, c)
                direcproc1 = reg3.apk
                cotaproce = reg3.acota
                bloqdolape = reg3.alongi

                ' An element with length L spans apk ± L/2, e.g. 1100 with L 200 spans 1000 to
                ' 1200. A point without length starts at its own apk on the first record, or else
                ' where the previous curve ends (previous apk + L/2). It ends at the next apk, or
                ' where the next curve begins (next apk − L/2). Example: previous 1100 with L 200
                ' and next 2000 with L 100 give 1200 to 1950.
                If c = 4 Then
                    If bloqdolape = 0 Then
                        direcinic1 = direcproc1
                        If distejeclute = 0 Then
                            direcfinposter = direcposter
                        Else
                            direcfinposter = direcposter - distejeclute / 2
                        End If

                    End If

                    If bloqdolape <> 0 Then
                        direcinic1 = direcproc1 - bloqdolape / 2
                        direcfinposter = direcproc1 + (bloqdolape / 2)
                    End If
                End If

                If c <> 4 Then
                    If bloqdolape = 0 Then

                        If cotabiela = 0 Then
                            direcinic1 = direcproc1
                        End If

                        If cotabiela <> 0 Then
                            direcinic1 = direcanter + (cotabiela / 2)
                        End If

                        If distejeclute = 0 Then
                            direcfinposter = direcposter
                        End If

                        If distejeclute <> 0 Then
                            direcfinposter = direcposter - distejeclute / 2
                        End If
                    End If

                    If bloqdolape <> 0 Then
                        direcinic1 = direcproc1 - bloqdolape / 2
                        direcfinposter = direcproc1 + (bloqdolape / 2)
                    End If
                End If
                FileGet(numfichmedioalza, reg3, c)
                reg3.apkinitram = direcinic1
                reg3.apkfintram = direcfinposter
                FilePut(numfichmedioalza, reg3, c)
            Next c

            ' The last record starts where the last computed element ended and ends at its own
            ' station.
            FileGet(numfichmedioalza, reg3, uj)
            reg3.apkinitram = direcfinposter
            reg3.apkfintram = reg3.apk
            FilePut(numfichmedioalza, reg3, uj)

            ' Only one record left after merging: warn with frase27 plus the nomalzado text, set
            ' finalizar and stop.
            If uj <= 4 Then
                Call mensaje(frase27 & nomalzado.Text, "A", frase0, respuesta)
                q(0) = numfichmedioalza
                FileClose(q)
                finalizar = True
                Exit Sub

            ElseIf uj > 4 Then
                ' Copies records 4 through uj, in file order, field by field into the shared
                ' elementoalza and appends each to alistalza.
                For c = 4 To uj
                    FileGet(numfichmedioalza, reg3, c)
                    elementoalza.mapk = reg3.apk
                    elementoalza.macota = reg3.acota
                    elementoalza.makv = reg3.akv
                    elementoalza.malongi = reg3.alongi
                    elementoalza.mapenentra = reg3.apenentra
                    elementoalza.mapensale = reg3.apensale
                    elementoalza.mapkinitram = reg3.apkinitram
                    elementoalza.mapkfintram = reg3.apkfintram
                    alistalza.Add(elementoalza)

                Next c
            End If

            q(0) = numfichmedioalza
            FileClose(q)

        End If
    End Sub

End Class
