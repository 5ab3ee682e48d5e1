' Imports a vertical profile (alzado) from a DAT or PER text file into the form's profile list.
' Each vertex is staged in a random-access scratch file, intermedio.maz, under direccionbase.
' entra_alzado_PROTOPO splits each non-blank line into the car array and writes one record per
' vertex from record 4 onward. It then passes over those records several times: it drops interior
' vertices where the grade does not change and no curve value is given, fills in entry and exit
' grades, computes the station range each vertex covers, and matches the sign of the curve
' parameter to the grade change. Finally records 4 to i are copied through elementoalza into
' alistalza, and totejealza counts them.
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    Private Sub entra_alzado_PROTOPO()
        Dim file4, file4a As Integer
        Dim registroa As Modul_variables.regismedioalza
        Dim i, j, k, iux As Integer
        Dim recl, ii, ncar, ip, asc1 As Integer
        Dim te, ta As Double
        Dim te1, ta1, ta2 As Double
        Dim car() As String
        Dim carac, cad, cadena, narc As String
        Dim dist, dist1, akv, akv2, z1, z2, distanc, distanc2 As Double
        Dim ar, ar2, arfin, dist2, dist3 As Double
        Dim pene, pens, ab, ab1 As Double
        ' Nothing happens unless the profile option is checked and a file name is set.
        If Checkalzado.Checked = True And Not Trim(nomalzatot) = "" Then
            'cargando los datos del archivo de proyeccion del alzado
            ReDim car(30)
            registroa = New Modul_variables.regismedioalza

            narc = Trim(nomalzatot)
            ' Only the last three characters of the name are compared, without regard to case, so
            ' "road.per" is accepted.
            If UCase(Mid(narc, Len(narc) - 2, 3)) = "DAT" Or UCase(Mid(narc, Len(narc) - 2, 3)) = "PER" Then  'extension del archivo
                file4 = FreeFile()
                FileOpen(file4, nomalzatot, OpenMode.Input)

                ' The record length comes from the structure, so every FilePut and FileGet
                ' addresses whole records by number.
                recl = Len(registroa)
                file4a = FreeFile()
                FileOpen(file4a, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , recl)
                Try
                ' Record 1 holds only this marker value. Vertex data starts at record 4, because i
                ' begins at 3 and is incremented before each write.
                registroa.apk = 9
                FilePut(file4a, registroa, 1)
                'leyendo el archivo de texto alzado
                i = 3
                ii = 0
                Do
                    cadena = LineInput(file4)
                    ' Blank or whitespace-only lines are skipped without using up a record number.
                    If Trim(cadena) = "" Then

                    Else
                        ncar = Len(cadena)

                        If ncar = 0 Then
                            Exit Do
                        Else
                            ii = ii + 1
                            ip = 1
                            k = 0
                            ' The ReDim clears the previous line's tokens, so a short line cannot
                            ' inherit old fields.
                            ReDim car(30)
                            carac = ""    'carac anterior
                            ' The outer loop skips spaces, commas and control characters. On any
                            ' other character it opens token k, and the inner loop appends
                            ' characters into car(k) until the next separator. For "12, 350.0
                            ' 101.25" this gives car(1)="12", car(2)="350.0" and car(3)="101.25".
                            ' The inner loop stops on a separator without advancing ip, so the
                            ' outer loop consumes it.
                            Do
                                cad = Mid(cadena, ip, 1)
                                asc1 = Asc(cad)
                                If cad = " " Or cad = "," Or asc1 < 33 Then
                                    ip = ip + 1
                                    If ip > ncar Then Exit Do
                                Else
                                    k = k + 1
                                    Do
                                        cad = Mid(cadena, ip, 1)
                                        asc1 = Asc(cad)
                                        If cad = " " Or cad = "," Or asc1 < 33 Then
                                            carac = ""    'carac anterior
                                            Exit Do
                                        Else
                                            carac = carac + cad
                                            car(k) = carac
                                            ip = ip + 1
                                        End If
                                        If ip > ncar Then Exit Do
                                    Loop
                                    If ip > ncar Then Exit Do
                                End If
                            Loop
                            dist = 0
                            te = 0
                            distanc = 0
                            ab = 0
                            ab1 = 0
                            ta1 = 0
                            te1 = 0
                            ' The first eight tokens are passed to rutpunto one at a time before
                            ' they are stored.
                            For iux = 1 To 8
                                rutpunto(car(iux))
                            Next iux
                            i = i + 1
                            'grabando los datos del punto en el archivo intermedio 
                            registroa.apk = Val(car(2))
                            registroa.acota = Val(car(3))
                            registroa.akv = Val(car(6))
                            registroa.alongi = Val(car(5))
                            registroa.apenentra = Val(car(4))
                            registroa.apensale = 0
                            registroa.apkinitram = 0
                            registroa.apkfintram = 0
                            registroa.columna1 = car(6)
                            registroa.columna2 = car(7)
                            FilePut(file4a, registroa, i)
                        End If
                    End If
                Loop While Not EOF(file4)


                ' For each interior vertex, this pass computes the grades of the incoming and
                ' outgoing segments in percent. Example: stations 0, 50 and 100 with elevations
                ' 100, 101 and 102 give z1 = z2 = 2.00. With akv = 0, the middle vertex is then
                ' removed by shifting every later record down one place. Starting at 5 means the
                ' first vertex, record 4, is never removed.
                For iux = 5 To i - 1
                    FileGet(file4a, registroa, iux - 1)
                    dist1 = registroa.apk
                    ta = registroa.acota
                    FileGet(file4a, registroa, iux)
                    dist = registroa.apk
                    te = registroa.acota
                    akv = registroa.akv
                    FileGet(file4a, registroa, iux + 1)
                    dist2 = registroa.apk
                    ta2 = registroa.acota
                    'HALLANDO LA PENDIENTE DE LOS SEGMENTOS ADYACENTES AL PTO
                    z1 = (te - ta) / (dist - dist1) * 100
                    z2 = (ta2 - te) / (dist2 - dist) * 100
                    If Math.Round(z1, 2) = Math.Round(z2, 2) And akv = 0 Then
                        For j = iux + 1 To i
                            FileGet(file4a, registroa, j)
                            FilePut(file4a, registroa, j - 1)
                        Next
                        i = i - 1
                        ' Stepping iux back makes the next iteration re-examine the record that
                        ' was just shifted into this slot.
                        iux = iux - 1
                    Else

                    End If
                Next

                ' This pass gives each vertex the next vertex's entry grade as its exit grade and
                ' resets the range limits to zero. Calling FileGet before each FilePut keeps the
                ' fields not assigned here, such as akv and the two text columns.
                For iux = 4 To i - 1
                    FileGet(file4a, registroa, iux)
                    dist = registroa.apk
                    te = registroa.acota
                    pene = registroa.apenentra
                    distanc = registroa.alongi
                    akv = registroa.akv
                    FileGet(file4a, registroa, iux + 1)
                    dist2 = registroa.apk
                    ta2 = registroa.acota
                    pens = registroa.apenentra
                    akv2 = registroa.akv
                    'cargando los datos que faltan
                    If iux = 4 Then
                        FileGet(file4a, registroa, iux)
                        registroa.apk = dist
                        registroa.acota = te
                        registroa.alongi = distanc
                        registroa.apenentra = pene
                        registroa.apensale = pens
                        registroa.apkinitram = 0
                        registroa.apkfintram = 0
                        FilePut(file4a, registroa, iux)      'cargando datos del reg 4
                    End If
                    If Not iux = 4 Then
                        If akv <> 0 Then
                            FileGet(file4a, registroa, iux)
                            registroa.apk = dist
                            registroa.acota = te
                            registroa.alongi = distanc
                            registroa.apenentra = pene
                            registroa.apensale = pens
                            registroa.apkinitram = 0
                            registroa.apkfintram = 0
                            FilePut(file4a, registroa, iux)
                        End If
                        ' An interior vertex without a curve parameter has its curve length forced
                        ' to zero. The next pass relies on this to tell curved vertices from plain
                        ' ones.
                        If akv = 0 Then
                            FileGet(file4a, registroa, iux)
                            registroa.apk = dist
                            registroa.acota = te
                            registroa.alongi = 0
                            registroa.apenentra = pene
                            registroa.apensale = pens
                            registroa.apkinitram = 0
                            registroa.apkfintram = 0
                            FilePut(file4a, registroa, iux)
                        End If
                    End If
                    ' On the last iteration the final record is also rewritten, with zero curve
                    ' length and zero exit grade.
                    If iux = i - 1 Then
                        FileGet(file4a, registroa, iux + 1)
                        registroa.apk = dist2
                        registroa.acota = ta2
                        registroa.alongi = 0
                        registroa.apenentra = pens
                        registroa.apensale = 0
                        registroa.apkinitram = 0
                        registroa.apkfintram = 0
                        FilePut(file4a, registroa, iux + 1)      'cargando datos del reg i
                    End If
                Next

                ' This pass fills apkinitram and apkfintram with the station range each vertex
                ' covers. A vertex at station s with curve length L spans s - L/2 to s + L/2; for
                ' example, 200 with L = 60 spans 170 to 230. A vertex without a curve starts where
                ' the previous curve ends, or at itself if the previous vertex has no curve. It
                ' ends where the next curve starts, or at the next station. So a plain vertex at
                ' 300, lying between that curve and one at 400 with L = 80, spans 230 to 360.
                For iux = 4 To i - 1
                    If iux > 4 Then
                        FileGet(file4a, registroa, iux - 1)
                        dist1 = registroa.apk
                        dist3 = registroa.alongi
                        arfin = registroa.apkfintram
                    End If
                    FileGet(file4a, registroa, iux + 1)
                    dist2 = registroa.apk
                    distanc2 = registroa.alongi

                    ' These reads replace the values taken just above, so the previous station and
                    ' previous curve length used below come from here.
                    FileGet(file4a, registroa, iux - 1)
                    dist1 = registroa.apk
                    dist3 = registroa.alongi
                    FileGet(file4a, registroa, iux)
                    dist = registroa.apk
                    te = registroa.acota
                    distanc = registroa.alongi
                    ' The first vertex starts at its own station.
                    If iux = 4 Then
                        ar = dist
                        If distanc2 = 0 Then ar2 = dist2
                        If Not distanc2 = 0 Then ar2 = dist2 - distanc2 / 2
                    End If

                    If Not iux = 4 Then
                        If distanc = 0 Then
                            If dist3 = 0 Then ar = dist
                            If Not dist3 = 0 Then ar = dist1 + dist3 / 2
                            If distanc2 = 0 Then ar2 = dist2
                            If Not distanc2 = 0 Then ar2 = dist2 - distanc2 / 2
                        End If
                        If Not distanc = 0 Then
                            ar = dist - distanc / 2
                            ar2 = dist + distanc / 2
                        End If
                    End If
                    FileGet(file4a, registroa, iux)

                    registroa.apkinitram = ar
                    registroa.apkfintram = ar2

                    FilePut(file4a, registroa, iux)
                Next iux
                ' The last record starts where the final iteration's range ended and ends at its
                ' own station.
                FileGet(file4a, registroa, i)
                registroa.apkinitram = ar2
                registroa.apkfintram = registroa.apk
                FilePut(file4a, registroa, i)
                Catch
                    FileClose(file4a)
                    FileClose(file4)
                    Throw
                End Try
            End If

            ' For each vertex with a curve length, akv is negated when its sign opposes the grade
            ' change apensale - apenentra. Afterwards it is positive where the grade rises and
            ' negative where it falls. Example: entry -2 and exit 1 turn an akv of -5000 into
            ' 5000; equal grades leave it unchanged.
            For iux = 4 To i
                FileGet(file4a, registroa, iux) : akv = registroa.akv
                ab = registroa.apenentra
                ab1 = registroa.apensale
                distanc = registroa.alongi
                If Not distanc = 0 Then
                    If (akv < 0 And ab1 - ab > 0) Or (akv > 0 And ab1 - ab < 0) Then
                        registroa.akv = -akv
                        FilePut(file4a, registroa, iux)
                    End If
                End If
            Next iux
            ' The list is filled only when records beyond 4 exist. totejealza is reset here and
            ' counts the records added.
            If i > 4 Then
                totejealza = 0
                For iux = 4 To i
                    FileGet(file4a, registroa, iux)
                    totejealza = totejealza + 1
                    elementoalza.mapk = registroa.apk
                    elementoalza.macota = registroa.acota
                    elementoalza.makv = registroa.akv
                    elementoalza.malongi = registroa.alongi
                    elementoalza.mapenentra = registroa.apenentra
                    elementoalza.mapensale = registroa.apensale
                    elementoalza.mapkinitram = registroa.apkinitram
                    elementoalza.mapkfintram = registroa.apkfintram
                    alistalza.Add(elementoalza)
                Next iux
            End If
            ' The scratch file is closed once the list is built, and intermedio.maz stays on disk.
            FileClose(file4a)
            FileClose(file4)
        End If
    End Sub
End Class
