' Converts alignment records from an already open random-access file into a text file of
' code=value lines, using intermedio3.mpl as a scratch copy. Records with a non-negative pk are
' copied into the scratch file from record 4 onward. They are then checked three at a time for
' parameter patterns that stop the run with a message. Next the records are reshaped: a tiny
' straight goes ahead of a first element that has a radius or parameter, arcs longer than half
' their circle are split in two through cargareje and calsircl, and a short straight follows a
' final arc. Finally each scratch record is written out and a completion message is shown.
Option Strict Off
Option Explicit On
Partial Module Modul_rutinas

    Public Sub converplan_a_GEODIMETER3D(ByVal cerrarfichsal As Boolean, ByVal fichPlan As String, ByVal fichinterPlan As String, _
                                 ByVal numfichmedio As Integer, ByRef totinterPlan As Integer, _
                                 ByRef sserror As String, ByRef numfichsal As Integer)
        Dim regis1 As regismedioplanta
        Dim justpar, angulo1, angulo2, angulo3, longiarc, longiant As Double
        Dim nombre As String, fich, falta As Integer
        Dim niveloper(9) As String, nivel As String, nivel2 As Integer, lin As String
        Dim lin1, lin2, lin3, lin4, lin5, lin6 As String
        Dim angx, angy, angz As Double
        Dim radio As Double
        Dim xx2q, yy2q, zz2q As Double
        Dim zz1p As Double
        Dim alin4, rotorbita As Double
        Dim acaba As Integer
        ' Index of the last record to read from numfichmedio; records 1 to 3 of both files are
        ' skipped, and data starts at record 4.
        Dim buf As Integer = totinterPlan
        Dim comparacion As String
        Dim pk, PK2 As Double
        Dim numfil, i, NUMSAL, numfich As Integer
        Dim ptipo As Integer
        Dim pk1, xx, yy As Double
        Dim pkcad, xxcad, yycad, paramcad, radiocad As String
        Dim Pi2 As Double = 3.1415926535
        lin1 = leeretiqueta("conver_ejes", "frase0")
        lin3 = leeretiqueta("conver_ejes", "frase89")
        lin4 = leeretiqueta("conver_ejes", "frase90")
        lin5 = leeretiqueta("conver_ejes", "frase91")
        lin6 = leeretiqueta("conver_ejes", "frase92")
        lin = leeretiqueta("conver_ejes", "frase157")
        ' The scratch file's record length comes from the regismedioplanta structure, so it can
        ' hold exactly one such record per position.
        Dim taminterPlan As Integer = Len(regis1)
        numfich = FreeFile()
        FileOpen(numfich, direccionbase & "\intermedio3.mpl", OpenMode.Random, OpenAccess.ReadWrite, , taminterPlan)
        nombre = Trim(fichPlan)
        ' The two characters checked are taken at a position set by the length of the global
        ' nomplanta2tot, not by the length of nombre. Unless they are "#1", that suffix is
        ' appended to the output name.
        comparacion = Mid(nombre, Len(nomplanta2tot) - 1, 2)
        If comparacion <> "#1" Then nombre = nombre & "#1"

        fich = FreeFile()
        FileOpen(fich, nombre, OpenMode.Output, OpenAccess.Default)
        ' numsal counts the last used scratch record; it starts at 3 so that the first kept record
        ' lands in record 4.
        numsal = 3
        For i = 4 To buf
            FileGet(numfichmedio, regis1, i)
            pk = regis1.ppk
            xx = regis1.pxx
            yy = regis1.pyy
            zz1p = regis1.paz
            radio = regis1.pradio
            justpar = regis1.pparam
            longiarc = regis1.plongi
            ptipo = regis1.ptipo
            ' Records with a negative pk are dropped, so scratch numbering can fall behind source
            ' numbering.
            If pk < 0 Then
            Else
                ' The parameter takes the opposite sign whenever the radius is negative, so a
                ' parameter of 80 with radius -200 is stored as -80.
                If radio < 0 Then justpar = justpar * (-1)
                numsal = numsal + 1

                regis1.ppk = pk
                regis1.pxx = xx
                regis1.pyy = yy
                regis1.paz = zz1p
                regis1.pradio = radio
                regis1.pparam = justpar
                regis1.plongi = longiarc
                regis1.ptipo = ptipo
                FilePut(numfich, regis1, numsal)
            End If
        Next i

        ' Each window reads records i, i+1 and i+2, so the last window covers numsal-3 to
        ' numsal-1. Any matching pattern shows its message, closes both files and leaves the sub,
        ' and the output file, already opened for Output, stays empty.
        For i = 4 To numsal - 3
            angulo1 = 0 : angulo2 = 0 : angulo3 = 0
            angx = 0 : angy = 0 : angz = 0
            FileGet(numfich, regis1, i)
            angulo1 = regis1.pradio
            angx = regis1.pparam
            FileGet(numfich, regis1, i + 1)
            angulo2 = regis1.pradio
            angy = regis1.pparam
            FileGet(numfich, regis1, i + 2)
            angulo3 = regis1.pradio
            angz = regis1.pparam
            ' Three consecutive records that all carry a nonzero parameter are refused with
            ' message frase89.
            If angx <> 0 And angy <> 0 And angz <> 0 Then
                nivel = "A"
                nivel2 = respuesta
                mensaje(lin3, nivel, lin1, nivel2)
                respuesta = nivel2
                FileClose(fich)
                FileClose(numfich)
                Exit Sub
            End If
            'voy con las anormalidades
            If angx = 0 And angulo1 = 0 And angy <> 0 And angz <> 0 Then
                nivel = "A"
                nivel2 = respuesta
                mensaje(lin4, nivel, lin1, nivel2)
                respuesta = nivel2
                FileClose(fich)
                FileClose(numfich)
                Exit Sub
            End If
            ' Refused when the first two records have a parameter and the third has neither
            ' parameter nor radius.
            If angx <> 0 And angy <> 0 And (angz = 0 And angulo3 = 0) Then
                nivel = "A"
                nivel2 = respuesta
                mensaje(lin5, nivel, lin1, nivel2)
                respuesta = nivel2
                FileClose(fich)
                FileClose(numfich)
                Exit Sub
            End If
            ' Refused when only the middle record has a parameter and both neighbours have zero
            ' parameter and zero radius.
            If angx = 0 And angulo1 = 0 And angy <> 0 And (angz = 0 And angulo3 = 0) Then
                nivel = "A"
                nivel2 = respuesta
                mensaje(lin6, nivel, lin1, nivel2)
                respuesta = nivel2
                FileClose(fich)
                FileClose(numfich)
                Exit Sub
            End If
        Next i

        falta = 0
        FileGet(numfich, regis1, 4)
        radio = regis1.pradio
        justpar = regis1.pparam
        ' If the first element already bends, for example with radius 50, a straight must be
        ' placed in front of it.
        If radio <> 0 Or justpar <> 0 Then falta = 1
        If falta = 1 Then
            ' Records are shifted up one place from the end backward so none is overwritten before
            ' it is copied.
            For i = numsal To 4 Step -1
                FileGet(numfich, regis1, i)
                FilePut(numfich, regis1, i + falta)
            Next i
            numsal = numsal + falta
            FileGet(numfich, regis1, 4)
            PK2 = regis1.ppk
            xx2q = regis1.pxx
            yy2q = regis1.pyy
            zz2q = regis1.paz
            regis1.pradio = 0
            regis1.pparam = 0
            regis1.ptipo = 1
            ' Record 4 keeps the original start point but becomes a straight with no radius or
            ' parameter. Record 5, the original first element, is moved 0.001 in pk and x, giving
            ' a straight only 0.001 long.
            FilePut(numfich, regis1, 4)
            FileGet(numfich, regis1, 5)
            regis1.ppk = PK2 + 0.001
            regis1.pxx = xx2q + 0.001
            regis1.pyy = yy2q
            regis1.paz = zz2q
            FilePut(numfich, regis1, 5)
        End If

        'al haber movido los datos hay que recoger de nuevo los datos principales
        i = 4
        ' A Do loop is used because numsal grows when an arc is split, and the bound must be
        ' re-read on each pass.
        Do While i <= numsal 'numero de filas a buscar a continuaci
            FileGet(numfich, regis1, i)
            pk = regis1.ppk
            xx = regis1.pxx
            yy = regis1.pyy
            zz1p = regis1.paz
            radio = regis1.pradio
            justpar = regis1.pparam
            longiarc = regis1.plongi
            ptipo = regis1.ptipo
            If ptipo = 2 Then
                ' alin4 is the full circumference 2·π·|radius|. For radius 100 it is about 628.32,
                ' so an arc of length 400 exceeds the half, 314.16, and is split.
                alin4 = 2 * Pi2 * radio
                If alin4 < 0 Then alin4 = alin4 * (-1)
                If longiarc > alin4 / 2 Then
                    ' Both halves get half the length; with the example, the first keeps pk and
                    ' length 200, and the second starts at pk+200.
                    pk1 = pk : longiant = longiarc / 2
                    rotorbita = radio
                    ' Opens a free slot at i+1 by shifting later records up one place, last first.
                    ' falta is reused here as the loop counter.
                    For falta = numsal To i + 1 Step -1
                        FileGet(numfich, regis1, falta)
                        FilePut(numfich, regis1, falta + 1)
                    Next falta
                    FileGet(numfich, regis1, i)
                    regis1.plongi = longiant
                    FilePut(numfich, regis1, i)
                    FileGet(numfich, regis1, i + 1)
                    regis1.ppk = pk1 + longiant
                    regis1.pxx = 0
                    regis1.pyy = 0
                    regis1.paz = 0
                    regis1.pradio = 0
                    regis1.pparam = 0
                    regis1.plongi = 0
                    regis1.ptipo = 0
                    FilePut(numfich, regis1, i + 1)
                    numsal = numsal + 1
                    ' Records 4 through i+1 are fed into cargareje through campocal, the new
                    ' placeholder included with only its pk set. A type-1 record resets lineaeje,
                    ' trazoant and alinin1 to alinin4 to its own values before loading.
                    For acaba = 4 To i + 1
                        FileGet(numfich, regis1, acaba)
                        pk = regis1.ppk
                        xx = regis1.pxx
                        yy = regis1.pyy
                        zz1p = regis1.paz
                        radio = regis1.pradio
                        justpar = regis1.pparam
                        longiarc = regis1.plongi
                        ptipo = regis1.ptipo
                        If ptipo = 1 Then
                            lineaeje = 0 : trazoant = ""
                            alinin1 = pk : alinin2 = xx : alinin3 = yy : alinin4 = zz1p
                        End If
                        campocal(1) = pk : campocal(2) = xx : campocal(3) = yy : campocal(4) = zz1p : campocal(5) = radio : campocal(6) = justpar
                        cargareje()
                    Next acaba
                    ' calsircl leaves the coordinates and azimuth of the split point in xp, yp and
                    ' azm, which are used just below.
                    calsircl()
                    'cargamos el segundo registro del arco dividido.
                    FileGet(numfich, regis1, i + 1)
                    regis1.pxx = xp
                    regis1.pyy = yp
                    regis1.paz = azm
                    regis1.pradio = rotorbita
                    regis1.pparam = 0
                    regis1.plongi = longiant
                    regis1.ptipo = 2
                    ' The second half becomes an arc with the original radius and half length. The
                    ' loop then reaches it as i+1, so it is split again if it is still longer than
                    ' half the circle.
                    FilePut(numfich, regis1, i + 1)
                End If
            End If

            i = i + 1
        Loop
        FileGet(numfich, regis1, numsal - 1)
        ptipo = regis1.ptipo
        ' When the last element before the final record is an arc, the final record becomes a
        ' straight of length 0.001 with zero radius. A new end record is appended 0.001 further in
        ' pk and x.
        If ptipo = 2 Then
            FileGet(numfich, regis1, numsal)
            pk = regis1.ppk
            xx = regis1.pxx
            yy = regis1.pyy
            zz1p = regis1.paz
            regis1.ptipo = 1
            regis1.plongi = 0.001
            regis1.pradio = 0
            FilePut(numfich, regis1, numsal)
            regis1.ppk = pk + 0.001
            regis1.pxx = xx + 0.001
            regis1.plongi = 0
            regis1.ptipo = 0
            FilePut(numfich, regis1, numsal + 1)
            numsal = numsal + 1
        End If
        pk = regis1.ppk
        xx = regis1.pxx - 0.001
        yy = regis1.pyy
        zz1p = regis1.paz
        radio = 0
        justpar = 0
        longiarc = regis1.plongi - 0.001
        ptipo = 1
        ' For each record, pk, y and x are written under codes 80, 37 and 38, in that order. The
        ' radius is added under 64 only for type 2, and the parameter under 81 only for type 3.
        For i = 4 To numsal  'numero de filas a buscar a continuaci
            FileGet(numfich, regis1, i)
            pk = regis1.ppk
            xx = regis1.pxx
            yy = regis1.pyy
            zz1p = regis1.paz
            radio = regis1.pradio
            justpar = regis1.pparam
            longiarc = regis1.plongi
            ptipo = regis1.ptipo
            ' Every value is formatted to three decimals and passed to rutpunto before it is
            ' written.
            pkcad = Format(pk, "0.000") : rutpunto(pkcad)
            xxcad = Format(xx, "0.000") : rutpunto(xxcad)
            yycad = Format(yy, "0.000") : rutpunto(yycad)
            radiocad = Format(radio, "0.000") : rutpunto(radiocad)
            paramcad = Format(justpar, "0.000") : rutpunto(paramcad)
            lin2 = "80=" & Trim(pkcad)
            PrintLine(fich, lin2)
            lin2 = "37=" & Trim(yycad)
            PrintLine(fich, lin2)
            lin2 = "38=" & Trim(xxcad)
            PrintLine(fich, lin2)
            If ptipo = 2 Then
                lin2 = "64=" & Trim(radiocad)
                PrintLine(fich, lin2)
            End If
            If ptipo = 3 Then
                lin2 = "81=" & Trim(paramcad)
                PrintLine(fich, lin2)
            End If
        Next i
        FileClose(fich)
        FileClose(numfich)
        ' The completion message frase157 is shown after both files are closed, and respuesta is
        ' updated from nivel2 as in the error paths.
        nivel = "A"
        nivel2 = respuesta
        mensaje(lin, nivel, lin1, nivel2)
        respuesta = nivel2

    End Sub


End Module
