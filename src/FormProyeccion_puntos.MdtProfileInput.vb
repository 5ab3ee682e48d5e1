' Reads a text profile of points into a scratch random-access file, refines the points there in
' place, and then appends them to alistalza. Each input line gives a point as apk and acota,
' followed by akv and two more columns. The work runs in fixed passes over the same records. The
' first pass loads the points and the second drops collinear ones. The third stores entering and
' leaving grades and a length taken from the fourth column, and the last gives each point the
' start and end of its stretch. Every pass reads neighbours by record number, so the passes must
' run in this order.
Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing unless Checkalzado is checked and nomalzatot holds a non-blank path, which is
    ''' opened for reading before the Try block.
    ''' </summary>
    Private Sub entra_alzado_MDT()
        Dim kcota3, pend2, kLiniw, kLiniz, kpk3, kpkfintram As Double
        Dim elmediotram As Modul_variables.regismedioalza
        If Checkalzado.Checked And Trim(nomalzatot) <> "" Then
            Dim elmatal As Modul_variables.regismedioalza
            Dim mividamed() As String
            Dim n, mnumlin, c, d As Integer
            Dim tejeporas, imat As String
            Dim canpor1, canpor2 As Double
            Dim e2, canest As Integer
            Dim tramotext As String
            Dim longitramot, rama As Integer
            Dim kpk1, kpk2, kpenentra, kpensale, kcota, kka, kcab, keso As Double
            Dim cota2, kv, pend1, kalzam, kalzap, kalongi As Double
            Dim contlinea, fila As Integer
            Dim elf() As Integer
            elmatal = New Modul_variables.regismedioalza
            ReDim mividamed(40)
            n = FreeFile()
            FileOpen(n, nomalzatot, OpenMode.Input)
            Try
            ' The record length is the size of one regismedioalza, so every numbered FilePut or
            ' FileGet reads or writes exactly one point.
            mnumlin = Len(elmatal)   ' Longitud
            e2 = FreeFile()
            FileOpen(e2, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , mnumlin)
            ' Record 1 holds only the header value 9 in apk, and no pass reads it back.
            elmatal.apk = 9
            FilePut(e2, elmatal, 1)
            ' contlinea is raised before each write, so the first point lands in record 4 and
            ' every later pass starts at 4.
            contlinea = 3
            'bucle para tram terre
            fila = 0
            Do
                tramotext = LineInput(n)
                fila = fila + 1
                longitramot = Len(tramotext)
                ' An empty line ends the reading even if more lines follow it.
                If longitramot = 0 Then
                    Exit Do
                End If
                ReDim mividamed(40)
                c = 1
                canest = 0
                tejeporas = ""
                ' Splits the line on spaces, commas and control characters (Asc below 33) into
                ' mividamed(1), mividamed(2) and so on. For example, "120.5, 98.2 0 15 x" gives
                ' five tokens, and runs of separators make no empty tokens.
                Do
                    imat = Mid(tramotext, c, 1)
                    rama = Asc(imat)
                    If imat = " " Or imat = "," Or rama < 33 Then
                        c = c + 1
                        If c <= longitramot Then
                            Continue Do
                        End If
                    Else
                        canest = canest + 1
mientrascarac11:
                        imat = Mid(tramotext, c, 1)
                        rama = Asc(imat)
                        ' On a separator the token is complete, and the buffer is cleared. Control
                        ' goes back to the outer loop, which steps over the separator, because c
                        ' is not advanced here.
                        If imat = " " Or imat = "," Or rama < 33 Then
                            tejeporas = ""
                            Continue Do
                        End If
                        tejeporas = tejeporas + imat
                        mividamed(canest) = tejeporas
                        c = c + 1
                        If c <= longitramot Then
                            GoTo mientrascarac11
                        End If
                    End If
                    ' This is reached only once c has passed the end of the line.
                    Exit Do
                Loop
                ' A line made only of separators writes no record.
                If canest = 0 Then Continue Do
                kpk2 = 0
                cota2 = 0
                keso = 0
                canpor1 = 0
                canpor2 = 0
                kpenentra = 0
                kpensale = 0
                ' Tokens past canest are Nothing, because the ReDim above resets the array for
                ' each line.
                For d = 1 To 5
                    Call rutpunto(mividamed(d))
                Next d
                contlinea = contlinea + 1
                With elmatal
                    ' Val reads the leading number, so a non-numeric token gives 0.
                    .apk = Val(mividamed(1))
                    .acota = Val(mividamed(2))
                    .akv = Val(mividamed(3))
                    .alongi = 0
                    .apenentra = 0
                    .apensale = 0
                    .apkinitram = 0
                    .apkfintram = 0
                    ' columna1 takes token 3, not token 1. columna2 (token 4) is read back later
                    ' as kka.
                    .columna1 = mividamed(3)
                    .columna2 = mividamed(4)
                    .columna3 = mividamed(5)
                End With
                FilePut(e2, elmatal, contlinea)
                'bucle para tram terre
            Loop Until EOF(n)
            ' Removes a middle point when the grades on both sides are equal to two decimals and
            ' its akv is 0. For example, apk 0, 10, 20 with acota 100, 101, 102 give 10 % both
            ' ways, so the point at 10 goes.
            For c = 5 To contlinea - 1
                FileGet(e2, elmediotram, c - 1)
                kpk1 = elmediotram.apk
                kcota = elmediotram.acota
                FileGet(e2, elmediotram, c)
                kpk2 = elmediotram.apk
                cota2 = elmediotram.acota
                kv = elmediotram.akv
                FileGet(e2, elmediotram, c + 1)
                kpk3 = elmediotram.apk
                kcota3 = elmediotram.acota
                pend1 = (cota2 - kcota) / (kpk2 - kpk1) * 100
                pend2 = (kcota3 - cota2) / (kpk3 - kpk2) * 100
                If Math.Round(pend1, 2) = Math.Round(pend2, 2) And kv = 0 Then
                    ' Shifts the later records down by one. Lowering c makes the next iteration
                    ' test the same index against its new neighbour.
                    For d = c + 1 To contlinea
                        FileGet(e2, elmediotram, d)
                        FilePut(e2, elmediotram, d - 1)
                    Next d
                    contlinea = contlinea - 1
                    c = c - 1
                Else
                End If
            Next c
            ' Stores grades as percent: apenentra toward the previous point and apensale toward
            ' the next point.
            For c = 4 To contlinea - 1
                ' The first point has no previous point, so its entering grade and alongi stay 0.
                If c = 4 Then
                    FileGet(e2, elmediotram, 4)
                    kpk2 = elmediotram.apk
                    cota2 = elmediotram.acota
                    kv = elmediotram.akv
                    kka = Val(Trim(elmediotram.columna2))
                    kcab = Val(Trim(elmediotram.columna3))
                    FileGet(e2, elmediotram, 5)
                    kpk3 = elmediotram.apk
                    kcota3 = elmediotram.acota
                    pend2 = (kcota3 - cota2) / (kpk3 - kpk2) * 100
                    FileGet(e2, elmediotram, 4)
                    elmediotram.apk = kpk2
                    elmediotram.acota = cota2
                    elmediotram.alongi = 0
                    elmediotram.apenentra = 0
                    elmediotram.apensale = pend2
                    elmediotram.apkinitram = 0
                    elmediotram.apkfintram = 0
                    FilePut(e2, elmediotram, 4)
                End If
                If c <> 4 Then
                    FileGet(e2, elmediotram, c - 1)
                    kpk1 = elmediotram.apk
                    kcota = elmediotram.acota
                    FileGet(e2, elmediotram, c)
                    kpk2 = elmediotram.apk
                    cota2 = elmediotram.acota
                    kv = elmediotram.akv
                    kka = Val(Trim(elmediotram.columna2))
                    kcab = Val(Trim(elmediotram.columna3))
                    FileGet(e2, elmediotram, c + 1)
                    kpk3 = elmediotram.apk
                    kcota3 = elmediotram.acota
                    ' alongi becomes twice column 4 when akv is non-zero. For example, kka 20
                    ' gives 40, and an akv of 0 gives 0.
                    If kv <> 0 Then
                        keso = kka * 2
                    End If
                    If kv = 0 Then
                        keso = 0
                    End If
                    pend1 = (cota2 - kcota) / (kpk2 - kpk1) * 100
                    pend2 = (kcota3 - cota2) / (kpk3 - kpk2) * 100
                    FileGet(e2, elmediotram, c)
                    elmediotram.apk = kpk2
                    elmediotram.acota = cota2
                    elmediotram.akv = kv
                    elmediotram.alongi = keso
                    elmediotram.apenentra = pend1
                    elmediotram.apensale = pend2
                    elmediotram.apkinitram = 0
                    elmediotram.apkfintram = 0
                    FilePut(e2, elmediotram, c)
                    ' The last point is written here, entering with the grade of the final segment
                    ' and leaving with 0.
                    If c = contlinea - 1 Then
                        FileGet(e2, elmediotram, c + 1)
                        elmediotram.apk = kpk3
                        elmediotram.acota = kcota3
                        elmediotram.alongi = 0
                        elmediotram.apenentra = pend2
                        elmediotram.apensale = 0
                        elmediotram.apkinitram = 0
                        elmediotram.apkfintram = 0
                        FilePut(e2, elmediotram, c + 1)
                    End If
                End If
            Next c
            ' With only two points, the c <> 4 branch never runs. The last record is then filled
            ' from the values left by the c = 4 iteration.
            If contlinea = 5 Then
                FileGet(e2, elmediotram, contlinea)
                elmediotram.apk = kpk3
                elmediotram.acota = kcota3
                elmediotram.alongi = 0
                elmediotram.apenentra = pend2
                elmediotram.apensale = 0
                elmediotram.apkinitram = 0
                elmediotram.apkfintram = 0
                FilePut(e2, elmediotram, contlinea)
            End If
            ' Gives each point apkinitram and apkfintram, the span it covers between its
            ' neighbours' lengths.
            For c = 4 To contlinea - 1
                If c > 4 Then
                    FileGet(e2, elmediotram, c - 1)
                    kpk1 = elmediotram.apk
                    kalzam = elmediotram.alongi
                    kpkfintram = elmediotram.apkfintram
                End If
                FileGet(e2, elmediotram, c + 1)
                kpk3 = elmediotram.apk
                kalzap = elmediotram.alongi
                FileGet(e2, elmediotram, c - 1)
                kpk1 = elmediotram.apk
                kalzam = elmediotram.alongi
                FileGet(e2, elmediotram, c)
                kpk2 = elmediotram.apk
                cota2 = elmediotram.acota
                kalongi = elmediotram.alongi
                ' The first point starts at its own apk and ends where half of the next point's
                ' alongi begins.
                If c = 4 Then
                    kLiniz = kpk2
                    If kalzap = 0 Then
                        kLiniw = kpk3
                    End If
                    If kalzap <> 0 Then
                        kLiniw = kpk3 - kalzap / 2
                    End If
                End If
                If c <> 4 Then
                    ' A point with no length of its own starts where the previous point's
                    ' half-length ends. For example, a previous point at apk 100 with alongi 40
                    ' gives a start of 120. It ends at the next point's apk minus half of that
                    ' point's alongi.
                    If kalongi = 0 Then
                        If kalzam = 0 Then
                            kLiniz = kpk2
                        End If
                        If kalzam <> 0 Then
                            kLiniz = kpk1 + kalzam / 2
                        End If
                        If kalzap = 0 Then
                            kLiniw = kpk3
                        End If
                        If kalzap <> 0 Then
                            kLiniw = kpk3 - kalzap / 2
                        End If
                    End If
                    ' A point with a length is centred on its apk. For example, apk 300 with
                    ' alongi 60 spans 270 to 330.
                    If kalongi <> 0 Then
                        kLiniz = kpk2 - kalongi / 2
                        kLiniw = kpk2 + kalongi / 2
                    End If
                End If
                FileGet(e2, elmediotram, c)
                elmediotram.apkinitram = kLiniz
                elmediotram.apkfintram = kLiniw
                FilePut(e2, elmediotram, c)
            Next c
            ' The last record starts where the previous stretch ended and ends at its own apk.
            ' With a single point the loop never runs, so kLiniw keeps its starting value of 0.
            FileGet(e2, elmediotram, contlinea)
            elmediotram.apkinitram = kLiniw
            elmediotram.apkfintram = elmediotram.apk
            FilePut(e2, elmediotram, contlinea)
            ' The records are copied only when there are at least two points. alistalza is not
            ' cleared here, so entries are added after any already present, and totejealza counts
            ' only this call's entries.
            If contlinea > 4 Then
                totejealza = 0
                For c = 4 To contlinea
                    FileGet(e2, elmediotram, c)
                    totejealza = totejealza + 1
                    elementoalza.mapk = elmediotram.apk
                    elementoalza.macota = elmediotram.acota
                    elementoalza.makv = elmediotram.akv
                    elementoalza.malongi = elmediotram.alongi
                    elementoalza.mapenentra = elmediotram.apenentra
                    elementoalza.mapensale = elmediotram.apensale
                    elementoalza.mapkinitram = elmediotram.apkinitram
                    elementoalza.mapkfintram = elmediotram.apkfintram
                    alistalza.Add(elementoalza)
                Next c
            End If
            Finally
            ' Both files are closed here, even when a read, a write or a division fails inside the
            ' Try block.
            If e2 <> 0 Then
            ReDim elf(0)
            elf(0) = e2
            FileClose(elf)
            End If
            ReDim elf(0)
            elf(0) = n
            FileClose(elf)
            End Try
        End If
    End Sub
End Class
