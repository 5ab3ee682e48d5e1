' Reads the vertical alignment of a Trimble road RXL file into a scratch random-access file of
' regismedioalza records, then copies those records into alistalza. The file is scanned once for a
' TrimbleRoad tag. It is then reopened for a second pass that writes one record per VerticalPoint
' or VerticalParabola, starting at record 4. Each record is built from the shared string fields
' left by procesa_verticeRXL or procesa_acuerdoRXL. Later passes over the scratch file patch the
' first and last grades, compute the station range each element governs, and align each curve's kv
' sign with its change of grade.
Option Strict Off
Option Explicit On

Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only when vertical alignment is enabled, by the checkbox or by alzadocheck, and
    ''' nomalzatot is not blank.
    ''' </summary>
    Private Sub entra_alzado_TRIMBLE_ROADS_RXL()
        If (Checkalzado.Checked Or alzadocheck) And Trim(nomalzatot) <> "" Then
            Dim nomcaminoaux As String = Trim(nomalzatot)
            ' Mid takes the last three characters of the trimmed name, compared in upper case. So
            ' a name ending in rxl is read, and any other extension is skipped with no message.
            If UCase(Mid(nomcaminoaux, Len(nomcaminoaux) - 2, 3)) = "RXL" Then
                Dim nfi1 As Integer = FreeFile()
                FileOpen(nfi1, nomalzatot, OpenMode.Input)
                ' The first pass only confirms the content. The file is closed as soon as a
                ' TrimbleRoad tag appears, so the second pass reopens it and starts again from the
                ' top.
                Do Until EOF(nfi1)
                    lineatxt = LineInput(nfi1)
                    If InStr(1, lineatxt, "<TrimbleRoad", CompareMethod.Text) <> 0 Then
                        FileClose(nfi1)
                        GoTo encontrado
                    End If
                Loop
                FileClose(nfi1)
                ' With no TrimbleRoad tag anywhere, the user is warned and finalizar is set, and
                ' nothing is written to the scratch file.
                Call mensaje(frase24, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
encontrado:
                nfi1 = FreeFile()
                FileOpen(nfi1, nomalzatot, OpenMode.Input)
                Dim nu As Integer = 0
                Try
                Dim elementomedio As regismedioalza
                ' The random file's record length is the size of regismedioalza, so each FilePut
                ' or FileGet index addresses one whole element.
                Dim longmed As Integer = Len(elementomedio)
                nu = FreeFile()
                'su estructura de apertura depende de si es alzado medio, dcho o izdo
                FileOpen(nu, direccionbase + "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , longmed)
                ' Record 1 gets apk 9. Element data starts at record 4, because contelementoalza
                ' begins at 3 and is incremented before each write.
                elementomedio.apk = 9
                FilePut(nu, elementomedio, 1)
                Dim contelementoalza As Integer = 3
                Dim verticalini As Integer = 0
                Dim apk1pos As Double = 0
                Dim verticalcontrol As Boolean
                Dim auxstr As String
                Do Until EOF(nfi1)
                    lineatxt = LineInput(nfi1)
                    If InStr(1, lineatxt, "<VerticalAlignment>", CompareMethod.Text) <> 0 Then verticalcontrol = True
                    ' Consumes lines until the closing VerticalAlignment tag or end of file. Lines
                    ' outside that block are skipped by the outer loop.
                    Do While verticalcontrol
                        If Not EOF(nfi1) Then
                            lineatxt = LineInput(nfi1)
                        Else
                            verticalcontrol = False
                            Exit Do
                        End If
                        If InStr(1, lineatxt, "<VerticalPoint>", CompareMethod.Text) <> 0 Then
                            ' The shared fields are blanked before each parse, so values from the
                            ' previous element do not carry over.
                            pkstr = ""
                            cotastr = ""
                            longitudstr = ""
                            pendentstr = ""
                            pendentfinalstr = ""
                            kvstr = ""
                            flechastr = ""
                            auxstr = ""
                            cotaendstr = ""
                            pkendstr = ""
                            cotavtx = ""
                            pkv = ""
                            procesa_verticeRXL(nfi1)
                            contelementoalza = contelementoalza + 1
                            elementomedio.apk = Val(pkstr)
                            elementomedio.acota = Val(cotastr)
                            ' A vertex point has no curve, so its kv and length are stored as
                            ' zero. Only its station, elevation and the two grades come from the
                            ' parsed strings.
                            elementomedio.akv = 0
                            elementomedio.alongi = 0
                            elementomedio.apenentra = Val(pendentstr)
                            elementomedio.apensale = Val(pendentfinalstr)
                            elementomedio.apkinitram = 0
                            elementomedio.apkfintram = 0
                            elementomedio.columna1 = ""
                            elementomedio.columna2 = ""
                            elementomedio.columna3 = ""
                            elementomedio.columna6 = ""

                            FilePut(nu, elementomedio, contelementoalza)
                        End If
                        If InStr(1, lineatxt, "<VerticalParabola>", CompareMethod.Text) <> 0 Then
                            pkstr = ""
                            cotastr = ""
                            longitudstr = ""
                            pendentstr = ""
                            pendentfinalstr = ""
                            kvstr = ""
                            flechastr = ""
                            auxstr = ""
                            cotaendstr = ""
                            pkendstr = ""
                            cotavtx = ""
                            pkv = ""
                            procesa_acuerdoRXL(nfi1)
                            contelementoalza = contelementoalza + 1
                            elementomedio.apk = Val(pkstr)
                            elementomedio.acota = Val(cotastr)
                            ' The kv value read from the file is stored multiplied by 100. The
                            ' curve length comes from longitudstr.
                            elementomedio.akv = Val(kvstr) * 100
                            elementomedio.alongi = Val(longitudstr)
                            elementomedio.apenentra = Val(pendentstr)
                            elementomedio.apensale = Val(pendentfinalstr)
                            elementomedio.apkinitram = 0
                            elementomedio.apkfintram = 0
                            elementomedio.columna1 = ""
                            elementomedio.columna2 = ""
                            elementomedio.columna3 = ""
                            elementomedio.columna6 = ""
                            FilePut(nu, elementomedio, contelementoalza)
                        End If
                        If InStr(1, lineatxt, "</VerticalAlignment>", CompareMethod.Text) <> 0 Then verticalcontrol = False
                    Loop
                Loop
                Dim iniapk1, finalapk1, finalapk2, enti1, enti2, enti3, apkini As Double
                Dim iniapk2 As Double
                Dim kv As Double
                Dim pendaux, cotaact, longant, pkfinant, pendentra, pendsale As Double
                ' The first element has no earlier neighbour, so its outgoing grade is taken from
                ' the second element's incoming grade. Likewise, the last element's incoming grade
                ' is copied from the next-to-last element's outgoing grade.
                FileGet(nu, elementomedio, 5)
                pendaux = elementomedio.apenentra
                FileGet(nu, elementomedio, 4)
                elementomedio.apensale = pendaux
                FilePut(nu, elementomedio, 4)
                FileGet(nu, elementomedio, contelementoalza - 1)
                enti3 = elementomedio.apensale
                FileGet(nu, elementomedio, contelementoalza)
                elementomedio.apenentra = enti3
                FilePut(nu, elementomedio, contelementoalza)
                ' Computes, for each element from record 4 to the next-to-last, the station range
                ' it governs. Results are stored in apkinitram and apkfintram. The first element
                ' starts at its own station and ends where the next element's range starts.
                For cont As Integer = 4 To contelementoalza - 1
                    If cont > 4 Then
                        FileGet(nu, elementomedio, cont - 1)
                        apkini = elementomedio.apk
                        longant = elementomedio.alongi
                        pkfinant = elementomedio.apkfintram
                    End If
                    FileGet(nu, elementomedio, cont + 1)
                    iniapk2 = elementomedio.apk
                    enti2 = elementomedio.alongi
                    FileGet(nu, elementomedio, cont - 1)
                    apkini = elementomedio.apk
                    longant = elementomedio.alongi
                    FileGet(nu, elementomedio, cont)
                    iniapk1 = elementomedio.apk
                    cotaact = elementomedio.acota
                    enti1 = elementomedio.alongi
                    If cont = 4 Then
                        finalapk1 = iniapk1
                        If enti2 = 0 Then finalapk2 = iniapk2
                        If enti2 <> 0 Then finalapk2 = iniapk2 - (enti2 / 2)
                    End If
                    If cont <> 4 Then
                        ' A point spans from the end of the previous curve to the start of the
                        ' next one. For example, a point at 1500, after a curve at 1000 with
                        ' length 200 and before a curve at 2000 with length 100, gets 1100 to
                        ' 1950. A neighbour with zero length contributes its own station instead.
                        If enti1 = 0 Then
                            If longant = 0 Then finalapk1 = iniapk1
                            If longant <> 0 Then finalapk1 = apkini + (longant / 2)
                            If enti2 = 0 Then finalapk2 = iniapk2
                            If enti2 <> 0 Then finalapk2 = iniapk2 - (enti2 / 2)
                        End If
                        ' A curve of length L is centred on its station. For example, apk 1000
                        ' with L 200 gives 900 to 1100.
                        If enti1 <> 0 Then
                            finalapk1 = iniapk1 - (enti1 / 2)
                            finalapk2 = iniapk1 + (enti1 / 2)
                        End If
                    End If
                    FileGet(nu, elementomedio, cont)
                    elementomedio.apkinitram = finalapk1
                    elementomedio.apkfintram = finalapk2
                    FilePut(nu, elementomedio, cont)
                Next
                ' The last element starts at the finalapk2 value left by the loop's final pass and
                ' ends at its own station.
                FileGet(nu, elementomedio, contelementoalza)
                elementomedio.apkinitram = finalapk2
                elementomedio.apkfintram = elementomedio.apk
                FilePut(nu, elementomedio, contelementoalza)
                ' Flips kv on every curve whose kv sign disagrees with pendsale minus pendentra.
                ' For example, grades of 2 in and -1 out give -3, so a positive kv becomes
                ' negative. And binds tighter than Or, so the test reads as two paired conditions.
                ' Points with zero length are left untouched.
                For cont As Integer = 4 To contelementoalza
                    FileGet(nu, elementomedio, cont)
                    kv = elementomedio.akv
                    pendentra = elementomedio.apenentra
                    pendsale = elementomedio.apensale
                    enti1 = elementomedio.alongi
                    If enti1 <> 0 Then
                        If kv < 0 And pendsale - pendentra > 0 Or kv > 0 And pendsale - pendentra < 0 Then
                            elementomedio.akv = -kv
                            FilePut(nu, elementomedio, cont)
                        End If
                    End If
                Next
                ' Elements are exported only when at least two were read. totejealza is reset and
                ' counts the records copied, while alistalza is appended to without being cleared
                ' here.
                If contelementoalza > 4 Then
                    totejealza = 0
                    For cont As Integer = 4 To contelementoalza
                        FileGet(nu, elementomedio, cont)
                        totejealza = totejealza + 1
                        elementoalza.mapk = elementomedio.apk
                        elementoalza.macota = elementomedio.acota
                        elementoalza.makv = elementomedio.akv
                        elementoalza.malongi = elementomedio.alongi
                        elementoalza.mapenentra = elementomedio.apenentra
                        elementoalza.mapensale = elementomedio.apensale
                        elementoalza.mapkinitram = elementomedio.apkinitram
                        elementoalza.mapkfintram = elementomedio.apkfintram
                        alistalza.Add(elementoalza)
                    Next
                End If
                Finally
                    ' nu stays 0 until FreeFile assigns it, so the scratch file is closed only if
                    ' it was opened. The RXL file is closed on every exit from the Try block,
                    ' exceptions included.
                    If nu <> 0 Then FileClose(nu)
                    FileClose(nfi1)
                End Try
            End If
        End If
    End Sub
End Class
