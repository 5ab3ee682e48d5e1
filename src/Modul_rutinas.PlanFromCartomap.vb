' Converts a plain-text alignment listing into a random-access file of fixed-length plan records.
' Each data line is split on spaces or commas into up to nine fields and stored from record 4 on.
' The records are then classed as straight, arc or transition, and transitions lying between two
' straights are split in two. Each transition is given the radius of the neighbouring arc, and
' missing segment lengths are filled from chainage differences. Every pass reads and rewrites
' records through the same channel, so the passes must run in this order; the last record index is
' returned in totinterPlan.
Partial Module Modul_rutinas

    Sub converplan_de_CARTOMAP(ByVal fichPlan As String, ByVal fichinterPlan As String, ByRef totinterPlan As Integer, ByRef sserror As String)
        Dim chnum As Integer, ishots As Double, hform As Double, npto As Integer, pxyz(9) As String, sfrase0 As String
        Dim pbd As Integer, lonre As Integer, param As Double, cadeva As String, zinit As Double, nini As Integer, nfin As Integer
        Dim sfrase24 As String, sfrase29 As String, vpto As String

        Dim pxx, pyy, zpk, az, xxc As Double, nptoMal As Integer, chfPlan As Integer, chfinterPlan As Integer, lonreg3 As Integer, esppk As Double, cadazteo As String, cadpkteo As String, direx As Double
        Dim cadpk As String, npuntos As Integer
        Dim lpunto As String, long1 As String, long2 As String, i2, repeticion, rtipo As Double
        Dim b, c, d, e As Integer, dorden As Integer, relleno As String, linea As String, nlineas As Integer, longi, condatos As Double
        Dim xx, yy, xyt1, xyt2, p0x, p0y, p0rot, pnx, pny, salin, ssec, zini, fuerapl, zrad, zparam, zlong As Double
        Dim punto1 As regismedioplanta, punto2 As regismedioalza
        Dim point3 As Double, pk As Double, pk1 As Double, pant1 As Double, pant2 As Integer, direx0 As Double, param0 As Double, direx1 As Double, param1 As Double, nmuns1 As Double, nmuns2 As Double, i As Integer, j As Integer

        point3 = 3.1415926535

        ' Any run-time error jumps to the handler at label 14464, which reports it and closes
        ' whatever channels are open.
        On Error GoTo 14464

        relleno = leeretiqueta("conver_ejes", "frase0")
        sfrase24 = leeretiqueta("conver_ejes", "frase24")
        sfrase29 = leeretiqueta("conver_ejes", "frase29")

        chfPlan = FreeFile()
        FileOpen(chfPlan, fichPlan, OpenMode.Input)
        ' Record length is taken from the punto1 structure, so every FilePut and FileGet below
        ' moves one whole punto1 record.
        lonre = Len(punto1)
        chnum = FreeFile()
        FileOpen(chnum, fichinterPlan, OpenMode.Random, OpenAccess.ReadWrite, , lonre)

        punto1.ppk = 9
        ' Record 1 is written with only ppk set. Data records start at 4 because nptoMal begins at
        ' 3 and is raised before each write, and records 2 and 3 are not written here.
        FilePut(chnum, punto1, 1)

        nptoMal = 3
        nfin = 0
        cadpkteo = ""
        Dim cadena, cadeni, punt, primero, nombre As String
        Dim prim As Boolean

        'es el fichero de puntos como poliplot
        Do
55:
            ' Fields are cleared for each line, so a line with fewer than nine values leaves the
            ' rest empty and Val turns them into 0; for example, three values give a record with
            ' no radius or parameter.
            For b = 1 To 9
                pxyz(b) = ""
            Next b

58:
            ' The appended CR LF survives Trim, which strips only spaces, and is cut off again
            ' below; an empty line therefore starts with CR and fails the digit test.
            vpto = LineInput(chfPlan) & (Chr(13) + Chr(10))
            vpto = Trim(vpto)

            If Trim(vpto) = "" Or Len(vpto) = 0 Then GoTo 44

            ' Only lines whose first non-space character is 0 to 9 are data; headers, text and
            ' lines starting with a sign are skipped.
            If Asc(Mid(vpto, 1, 1)) < 48 Or Asc(Mid(vpto, 1, 1)) > 57 Then GoTo 44

            lonreg3 = Len(vpto)

            vpto = Mid(vpto, 1, lonreg3 - 2)
            lonreg3 = lonreg3 - 2
            If lonreg3 = 0 Then Exit Do
            c = 1
            npuntos = 0
            cadeva = ""

            'para punto20 no hay espacio de p1, de p2 ni de p3,...
            'pero si para el numero de punto. En el de planta es totalmente libre
            'las separaciones entre datos son "," y " "

            Do
1024:
                ' Separators (space, comma or any control character) move c on; any other
                ' character starts field npuntos+1, which is built one character at a time under
                ' label 1030.
                cadena = Mid(vpto, c, 1)
                longi = Asc(cadena)

                'si es un espacio, busca hasta pto y empieza de nuevo
                If cadena = " " Or cadena = "," Or longi < 33 Then
                    c = c + 1
                    If c > lonreg3 Then Exit Do
                Else
                    npuntos = npuntos + 1

1030:               'conforma cada dato
                    cadena = Mid(vpto, c, 1)
                    longi = Asc(cadena)
                    ' On a separator the field is closed and control returns to 1024 without
                    ' advancing c, where the separator branch steps past it. A tenth field would
                    ' index pxyz(10) and raise error 9, handled at the end with the frase24 text.
                    If cadena = " " Or cadena = "," Or longi < 33 Then cadeva = "" : GoTo 1024
                    cadeva = cadeva + cadena
                    pxyz(npuntos) = cadeva
                    c = c + 1
                    If c <= lonreg3 Then GoTo 1030
                    Exit Do
                End If
            Loop

1034:
            punt = ""
            zpk = 0
            az = 0
            zrad = 0
            rtipo = 0
            direx = 0
            cadpk = ""
            xxc = 0

            For b = 1 To 9
                rutpunto(pxyz(b))
            Next b

            ' Field 2 is stored in pxx, 3 in pyy, 5 in paz, 6 in plongi, 8 in pradio and 9 in
            ' pparam; the first field becomes the chainage.
            punt = pxyz(1)
            zpk = Val(pxyz(2))
            az = Val(pxyz(3))
            zinit = Val(pxyz(4))
            zrad = Val(pxyz(5))
            xxc = Val(pxyz(6))
            cadpk = pxyz(7)
            direx = Val(pxyz(8))
            rtipo = Val(pxyz(9))

            'para quitar el punto decimal y arreglar el pk
            pbd = 0
            ' pbd ends at the last '+' in the first field, and that one sign is removed before
            ' Val, so '12+345.678' becomes 12345.678.
            For c = 1 To Len(punt)
                If Mid(punt, c, 1) = "+" Then pbd = c
            Next c
            If pbd > 0 Then
                primero = Mid(punt, 1, pbd - 1)
                nombre = Mid(punt, pbd + 1, Len(punt) - pbd)
                cadena = primero + nombre
            Else
                cadena = punt
            End If

            pk = Val(cadena)

            nptoMal = nptoMal + 1
            punto1.ppk = pk
            punto1.pxx = zpk
            punto1.pyy = az
            punto1.paz = zrad
            punto1.pradio = direx
            punto1.pparam = rtipo
            punto1.plongi = xxc
            FilePut(chnum, punto1, nptoMal)

44:
        Loop Until EOF(chfPlan)

66:
        ' The type is set from radius and parameter: 1 when both are 0, 2 when only pradio is set,
        ' and 3 whenever pparam is set. The last record is not classified and keeps the ptipo it
        ' was written with.
        For c = 4 To nptoMal - 1
            FileGet(chnum, punto1, c)
            direx = punto1.pradio
            rtipo = punto1.pparam
            If direx = 0 And rtipo = 0 Then pant1 = 1
            If direx <> 0 And rtipo = 0 Then pant1 = 2
            If rtipo <> 0 Then pant1 = 3
            punto1.ptipo = pant1
            punto1.pradio = direx
            FilePut(chnum, punto1, c)
            dorden = pant1
        Next c
        'found tramos tectos

        i = 4
        ' The two records split from one transition both have type 3, so neither window they start
        ' matches 1-3-1, and they are not split again.
        Do While i <= (nptoMal - 2)
            FileGet(chnum, punto1, i)
            direx0 = punto1.pradio
            param0 = punto1.pparam
            dorden = punto1.ptipo
            FileGet(chnum, punto1, i + 1)
            direx = punto1.pradio
            param = punto1.pparam
            pant1 = punto1.ptipo
            FileGet(chnum, punto1, i + 2)
            direx1 = punto1.pradio
            param1 = punto1.pparam
            pant2 = punto1.ptipo

            ' A transition between two straights is split in two. Records from i+1 up are shifted
            ' one place, the first copy gets radius 0, and the second copy's chainage is raised by
            ' 0.001. The limit is read again on each pass, so records added here are checked too.
            If dorden = 1 And pant1 = 3 And pant2 = 1 Then
                For j = nptoMal To i + 1 Step -1
                    FileGet(chnum, punto1, j)
                    FilePut(chnum, punto1, j + 1)
                Next j
                FileGet(chnum, punto1, i + 1)
                punto1.pradio = 0
                FilePut(chnum, punto1, i + 1)
                FileGet(chnum, punto1, i + 2)
                punto1.ppk = punto1.ppk + 0.001
                FilePut(chnum, punto1, i + 2)
                nptoMal = nptoMal + 1
            End If
            i = i + 1
        Loop

        ' This pass gives each transition (record i+1) the radius of the arc next to it. Windows
        ' that match no rule keep the record's own pradio, so the radius 0 set on a split
        ' straight-to-straight transition stays. The For limit is fixed on entry.
        For i = 4 To (nptoMal - 2)
            FileGet(chnum, punto1, i)
            direx0 = punto1.pradio
            param0 = punto1.pparam
            dorden = punto1.ptipo
            FileGet(chnum, punto1, i + 1)
            direx = punto1.pradio
            param = punto1.pparam
            pant1 = punto1.ptipo
            longi = punto1.plongi
            FileGet(chnum, punto1, i + 2)
            direx1 = punto1.pradio
            param1 = punto1.pparam
            pant2 = punto1.ptipo

            If pant1 = 3 Then
                If dorden = 1 And pant2 = 2 Then direx = direx1
                If dorden = 2 And pant2 = 1 Then direx = direx0
                If dorden = 2 And pant1 = 3 And pant2 = 2 Then
                    ' Same-sign arcs give the smaller absolute radius, so 300 and 500 give 300.
                    ' For opposite signs, the lines below then test the transition's plongi
                    ' against param squared over the absolute radius of each arc.
                    If (direx0 > 0 And direx1 > 0 Or direx0 < 0 And direx1 < 0) And Math.Abs(direx0) < Math.Abs(direx1) Then direx = direx0 Else direx = direx1
                    If direx0 > 0 And direx1 < 0 Or direx0 < 0 And direx1 > 0 Then
                        ' With param 100 and direx0 500, nmuns1 is 20, so a plongi from 19.99 to
                        ' 20.01 picks the previous arc; if both match, the next arc wins because
                        ' it is tested last. plongi here is still the value read from the file,
                        ' before lengths are filled below.
                        nmuns1 = Math.Abs(param ^ 2 / direx0)
                        nmuns2 = Math.Abs(param ^ 2 / direx1)
                        If nmuns1 - 0.01 < longi And longi < nmuns1 + 0.01 Then direx = direx0
                        If nmuns2 - 0.01 < longi And longi < nmuns2 + 0.01 Then direx = direx1
                    End If
                End If
                If dorden = 2 And pant1 = 3 And pant2 = 3 Then direx = direx0
                If dorden = 3 And pant1 = 3 And pant2 = 2 Then direx = direx1
                FileGet(chnum, punto1, i + 1)
                punto1.pradio = direx
                FilePut(chnum, punto1, i + 1)
            End If
        Next i


        ' Fewer than two data records stop the conversion with the frase29 message and finalizar
        ' set; totinterPlan and sserror are left as passed in.
        If nptoMal <= 4 Then
            mensaje(sfrase29, "A", relleno, respuesta)
            finalizar = True
            FileClose(chfPlan)
            FileClose(chnum)
            Exit Sub
        End If

        'da los valores si es en pkm
        If nptoMal > 4 Then
            For i = 4 To nptoMal
                FileGet(chnum, punto1, i)
                pk = punto1.ppk
                pxx = punto1.pxx
                pyy = punto1.pyy
                az = punto1.paz
                direx = punto1.pradio
                param = punto1.pparam
                longi = punto1.plongi
                pant1 = punto1.ptipo
                ' A missing length becomes the chainage step to the next record, so 1000 and
                ' 1250.5 give 250.5; a split transition's first copy gets 0.001 if its length was
                ' 0. The last record's length is always set to 0.
                If i <> nptoMal And longi = 0 Then
                    FileGet(chnum, punto1, i + 1)
                    pk1 = punto1.ppk
                    longi = pk1 - pk
                    FileGet(chnum, punto1, i)
                    punto1.plongi = longi
                    FilePut(chnum, punto1, i)
                ElseIf i = nptoMal Then
                    longi = 0
                    pant1 = 0
                    FileGet(chnum, punto1, i)
                    punto1.plongi = longi
                    FilePut(chnum, punto1, i)
                End If
144:
            Next i

        End If

        FileClose(chfPlan)
        FileClose(chnum)
        ' totinterPlan is the index of the last record, so it also counts the three leading
        ' records.
        totinterPlan = nptoMal
        sserror = ""
        Exit Sub

14464:
        ' Error 9 only shows the frase24 text. Any other error returns its description in sserror,
        ' sets totinterPlan to 0 and sets finalizar.
        Select Case Err.Number
            Case 9
                mensaje(sfrase24, "A", relleno, respuesta)
            Case Else
                sserror = Err.Description
                totinterPlan = 0
                mensaje(sserror, "A", relleno, respuesta)
                finalizar = True
        End Select
        ' A channel is closed only if FreeFile has already assigned it, since both variables start
        ' at 0.
        If chfPlan <> 0 Then FileClose(chfPlan)
        If chnum <> 0 Then FileClose(chnum)
    End Sub

End Module
