' Builds two random-access work files from an alzado text file and a cross-section text file, then
' loads the resulting section list into the form's controls. The alzado vertices go into
' intermedio.maz from record 4 on. Two passes then give each vertex its outgoing grade, its curve
' length and the pk range of the straight or curved stretch it governs. The sections of the chosen
' profile go into intermedio.mse as a header record followed by one record per point. Each header
' then receives the grade-line elevation at its pk, and its point elevations are made absolute and
' written back in reverse order. The .mse handle is left open for the rest of the form through
' numfichmedio, and the method ends by clicking ToolPrimerPerfil.
Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

    Private Sub modelo_ISPOL()
        Dim alzado As Boolean
        Dim i As Boolean
        Dim descot As String
        Dim topo, ta, c, d, pos, va As Integer
        Dim cotaarriba, cotaabajo, auxp1x, auxp2x, aiypk1, auxkm, preten As Double
        Dim pk, cota, enmetx, longi, longiantes, longidespues As Double
        Dim ya As Boolean
        ' Caches each alzado record's stretch start and end pk by record number; rows go up to
        ' index 2000.
        Dim matcamino(,) As Double
        Dim linea() As String
        Dim cotaim() As Double
        Dim cotim() As Double
        Dim descotaim() As String
        Dim auxdatos, trozoalza, caracter, nomprov, kilome As String
        Dim k, numfichalz, totalza, punteh, longituddos As Integer
        Dim pk1, pk2, p1x1, p1x2, p1y0, p1y1, p1y2, apensale, pkini, pkfin, p0x1 As Double
        Dim numaux, longitot As Integer
        Dim pkantes, pkdespues, pkregrluz As Double
        Dim cr, cota1, cota2, pend, pendtr, incr, distpip, pendiente, dpendtr, cotip, linea1 As Double
        Dim aut, alz As Boolean
        Dim regalz As regismedioalza
        Dim regsecc As regismediosecc
        regsecc = New regismediosecc
        regalz = New regismedioalza
        linea = New String(200) {}
        ' Per-section point buffers with slots 1 to 50, filled by the point pass near the end.
        cotaim = New Double(50) {}
        cotim = New Double(50) {}
        descotaim = New String(50) {}
        matcamino = New Double(2000, 1) {}
        ' numfichasc, contasecc, matnomsecc, lineatxt, palabra, posi and the other undeclared
        ' names are form-level state shared with the rest of the form, not locals.
        numfichasc = FreeFile()

        contasecc = 0
        nomprov = ""

        FileOpen(numfichasc, nomseccion2tot, OpenMode.Input)
        Do While Not EOF(numfichasc)
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 1, 1) = "#" Then GoTo 1
            If lineatxt = "" Then GoTo 1
            ' A line counts as a profile name only if its first character is an ASCII letter
            ' (codes 65–90 or 97–122). A line such as "1000 -5 2 A" is data and is skipped, while
            ' "Eje1" is taken as a name.
            If Asc(Mid(lineatxt, 1, 1)) < 65 Or Asc(Mid(lineatxt, 1, 1)) > 122 Or _
            (Asc(Mid(lineatxt, 1, 1)) > 90 And Asc(Mid(lineatxt, 1, 1)) < 97) Then GoTo 1
            nomprov = Trim(lineatxt)
            contasecc = contasecc + 1
            matnomsecc(contasecc) = nomprov
1:
        Loop
        ' With no names, the whole file is one unnamed profile (aut = True), the selection dialog
        ' is skipped, and alz later starts True so every data line is taken.
        If contasecc = 0 Then
            aut = True
            contasecc = 1
            matnomsecc(contasecc) = "sin_nombre"
        Else
            aut = False
        End If
        FileClose(numfichasc)
        ' The dialog returns the chosen name in vcadena1; an empty choice shows a message, sets
        ' finalizar and leaves before any work file is opened.
        If aut = False Then
            selec_secc.ShowDialog()
            If Trim(vcadena1) = "" Then
                mensaje(frase26, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
            Else
                nomprov = vcadena1
            End If
        End If
        If Trim(nomalzado2tot) <> "" Then
            alzado = True
        Else
            alzado = False
        End If
        If Not alzado Then
            mensaje("Necesita un archivo de Alzado, para poder ser procesado.", _
                    "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        If alzado Then
            numfichalz = FreeFile()
            FileOpen(numfichalz, nomalzado2tot, OpenMode.Input)
            ' The record length is the byte size of the structure, so each FileGet or FilePut
            ' below moves one whole regismedioalza by record number.
            longitot = Len(regalz)
            numaux = FreeFile()
            FileOpen(numaux, direccionbase + "\" + "intermedio.maz", _
             OpenMode.Random, OpenAccess.ReadWrite, , longitot)
        End If
        numfichasc = FreeFile()
        FileOpen(numfichasc, nomseccion2tot, OpenMode.Input)
        longitot = Len(regsecc)
        numfichmediosecc = FreeFile()
        FileOpen(numfichmediosecc, direccionbase + "\" + "intermedio.mse", _
                 OpenMode.Random, OpenAccess.ReadWrite, , longitot)


        ' Record 1 gets 9.0 in apk and records 2 and 3 are not written here, so the vertices start
        ' at record 4; that is why every later loop over this file starts at 4.
        regalz.apk = 9.0#
        FilePut(numaux, regalz, 1)
        totmedioalza = 3
        k = 0
        Do
            auxdatos = LineInput(numfichalz)
            k = k + 1
            longituddos = Len(auxdatos)
            ' Reading stops at the first empty line as well as at end of file, so any lines after
            ' a blank line are not read.
            If longituddos = 0 Then Exit Do
            If Mid(auxdatos, 1, 1) = "#" Then GoTo omitir
            ' Only slots 1 to 8 are cleared, so a line with fewer fields leaves the missing ones
            ' empty and Val turns them into 0.
            For c = 1 To 8
                linea(c) = ""
            Next
            pos = 1
            ta = 0
            trozoalza = ""
            ' Splits the line into tokens on spaces, commas and control characters, with ta
            ' counting tokens; "1000, 250.3 X" gives linea(1)="1000", linea(2)="250.3",
            ' linea(3)="X". The HH3 loop stops on the separator without moving past it, so the
            ' outer loop skips it next.
            While pos <= longituddos
                caracter = Mid(auxdatos, pos, 1)
                topo = Asc(caracter)
                If caracter = " " Or caracter = "," Or topo < 33 Then
                    pos = pos + 1
                    If pos <= longituddos Then
                        GoTo finpal
                    Else
                        Exit While
                    End If
                End If
                ta = ta + 1
HH3:
                caracter = Mid(auxdatos, pos, 1)
                topo = Asc(caracter)
                If caracter = " " Or caracter = "," Or topo < 33 Then
                    trozoalza = ""
                    GoTo finpal
                End If
                trozoalza = trozoalza + caracter
                linea(ta) = trozoalza
                pos = pos + 1
                If pos <= longituddos Then GoTo HH3
finpal:
            End While

            ' Each token goes through rutina_punto via the shared palabra variable, and the result
            ' replaces the token.
            For c = 1 To 8
                palabra = linea(c)
                rutina_punto()
                linea(c) = palabra
            Next
            totmedioalza = totmedioalza + 1
            ' Field 1 is the vertex pk, field 2 its elevation, field 7 the incoming grade (in
            ' percent, as used later) and field 8 the value kept in akv; fields 3 and 5 are kept
            ' as text for the curve length.
            regalz.apk = Val(linea(1))
            regalz.acota = Val(linea(2))
            regalz.akv = Val(linea(8))
            regalz.alongi = 0.0#
            regalz.apenentra = Val(linea(7))
            regalz.apensale = 0.0#
            regalz.apkinitram = 0.0#
            regalz.apkfintram = 0.0#
            regalz.columna1 = linea(8)
            regalz.columna2 = linea(3)
            regalz.columna3 = linea(5)
            FilePut(numaux, regalz, totmedioalza)
omitir:
        Loop Until EOF(numfichalz)
        If numfichalz <> 0 Then FileClose(numfichalz)
end_omitir:
        '----------------------------------------------
        For c = 4 To totmedioalza - 1
            FileGet(numaux, regalz, c)
            pk1 = regalz.apk
            cota = regalz.acota
            p1x1 = regalz.apenentra
            p1y1 = regalz.akv
            pkini = Val(regalz.columna2)
            pkfin = Val(regalz.columna3)
            FileGet(numaux, regalz, c + 1)
            pk2 = regalz.apk
            p1x2 = regalz.acota
            apensale = regalz.apenentra
            p1y2 = regalz.apensale
            aiypk1 = regalz.akv
            ' akv is made negative when the grade drops across the vertex, e.g. incoming 2 and
            ' next incoming -1.5 gives -1.5 - 2 < 0.
            If (apensale - p1x1) < 0.0# Then p1y1 = p1y1 * (-1.0#)
            ' The first vertex never gets a curve: its length stays 0 and its akv is left as read.
            If c = 4 Then
                FileGet(numaux, regalz, c)
                regalz.apk = pk1
                regalz.acota = cota
                regalz.alongi = 0.0#
                regalz.apenentra = p1x1
                regalz.apensale = apensale
                regalz.apkinitram = 0.0#
                regalz.apkfintram = 0.0#
                FilePut(numaux, regalz, c)
            End If
            If c <> 4 Then
                If p1y1 <> 0.0# Then
                    FileGet(numaux, regalz, c)
                    regalz.apk = pk1
                    regalz.acota = cota
                    regalz.akv = p1y1
                    ' With fields 3 and 5 equal to 900 and 1100 the curve length is 200, centred
                    ' on the vertex by the next pass.
                    regalz.alongi = pkfin - pkini
                    regalz.apenentra = p1x1
                    regalz.apensale = apensale
                    regalz.apkinitram = 0.0#
                    regalz.apkfintram = 0.0#
                    FilePut(numaux, regalz, c)
                End If
                If p1y1 = 0.0# Then
                    FileGet(numaux, regalz, c)
                    regalz.apk = pk1
                    regalz.acota = cota
                    regalz.alongi = 0.0#
                    regalz.apenentra = p1x1
                    regalz.apensale = apensale
                    regalz.apkinitram = 0.0#
                    regalz.apkfintram = 0.0#
                    FilePut(numaux, regalz, c)

                End If
            End If
            ' The last vertex has no outgoing grade or curve; its incoming grade is written back
            ' unchanged.
            If c = totmedioalza - 1 Then
                FileGet(numaux, regalz, c + 1)
                regalz.apk = pk2
                regalz.acota = p1x2
                regalz.alongi = 0.0#
                regalz.apenentra = apensale
                regalz.apensale = 0.0#
                regalz.apkinitram = 0.0#
                regalz.apkfintram = 0.0#
                FilePut(numaux, regalz, c + 1)
            End If
        Next c
        ' Second pass: sets for each vertex the pk range it governs, so that the elevation lookup
        ' can find the right stretch.
        For c = 4 To totmedioalza - 1
            'Trozos de vía entre pkes y cálculo de longi
            If c > 4 Then
                FileGet(numaux, regalz, c - 1)
                p0x1 = regalz.apk
                longiantes = regalz.alongi
                pkantes = regalz.apkfintram
            End If
            ' At c = 4 only pk2 and longidespues are used, so the values read from record c-1 do
            ' not matter there.
            FileGet(numaux, regalz, c + 1)
            pk2 = regalz.apk
            longidespues = regalz.alongi
            FileGet(numaux, regalz, c - 1)
            p0x1 = regalz.apk
            longiantes = regalz.alongi
            FileGet(numaux, regalz, c)
            pk1 = regalz.apk
            cota = regalz.acota
            longi = regalz.alongi
            'Cálculo de pkinitram y pkfintram
            If c = 4 Then
                pkregrluz = pk1
                If longidespues = 0.0# Then pkdespues = pk2
                If longidespues <> 0.0# Then pkdespues = pk2 - longidespues / 2.0#
            End If
            If c <> 4 Then
                ' A vertex without a curve governs the straight from the end of the previous curve
                ' (or the previous vertex) to the start of the next curve (or the next vertex).
                If longi = 0.0# Then
                    If longiantes = 0.0# Then
                        pkregrluz = pk1
                    End If
                    If longiantes <> 0.0# Then
                        pkregrluz = p0x1 + longiantes / 2.0#
                    End If
                    If longidespues = 0.0# Then
                        pkdespues = pk2
                    End If
                    If longidespues <> 0.0# Then
                        pkdespues = pk2 - longidespues / 2.0#
                    End If

                End If
                ' A curved vertex governs only its curve: pk 1000 with length 200 gives 900 to
                ' 1100.
                If longi <> 0.0# Then
                    pkregrluz = pk1 - longi / 2.0#
                    pkdespues = pk1 + longi / 2.0#
                End If
            End If
            FileGet(numaux, regalz, c)
            regalz.apkinitram = pkregrluz
            regalz.apkfintram = pkdespues
            FilePut(numaux, regalz, c)
        Next c
        ' The last vertex covers the stretch from the end of the previous range up to its own pk.
        FileGet(numaux, regalz, totmedioalza)
        regalz.apkinitram = pkdespues
        regalz.apkfintram = regalz.apk
        FilePut(numaux, regalz, totmedioalza)
        ' Same layout as the alzado file: section data start at record 4.
        regsecc.sepk = 9.0#
        FilePut(numfichmediosecc, regsecc, 1)
        totalza = 3
        k = 0
        If aut = True Then alz = True Else alz = False
        'no se sabe si el perfil viene pk o sino viene pk es con valores de cotas relativas
        kilome = "desconocido"
        Do  ' lectura del archivo seciones
            For c = 1 To 103
                linea(c) = ""
            Next
            auxdatos = LineInput(numfichasc)
            k = k + 1
            longituddos = Len(auxdatos)
            If Mid(auxdatos, 1, 1) = "#" Then
                ' A "#" line whose text after the "#" is "PK" is a column header. "DespVrt" marks
                ' elevations relative to the grade line and "Cota" marks absolute ones; "Cota" is
                ' tested second, so it wins when both appear.
                If UCase(Trim(Mid(auxdatos, 2, 10))) = "PK" Then ' Linea de cabezera de seccion que indica valores kilometricos
                    punteh = InStr(1, auxdatos, "DespVrt", CompareMethod.Text)
                    If punteh <> 0 Then kilome = "relativo"
                    punteh = InStr(1, auxdatos, "Cota", CompareMethod.Text)
                    If punteh <> 0 Then
                        kilome = "absoluto"
                        mensaje("Se esta realizando la conversión con valores de cotas absolutas", _
                                "A", "INFORMACION", respuesta)

                    End If
                End If
            Else
                ' In named mode a non-empty line starting above "9" is a profile name: it switches
                ' alz on only for the lines that follow the chosen name, until the next name.
                If Not aut AndAlso auxdatos <> "" AndAlso Asc(Mid(auxdatos, 1, 1)) > 57 Then
                    If Trim(auxdatos) = nomprov Then alz = True Else alz = False
                    GoTo fincurso
                End If

                If Not alz Then GoTo fincurso


                ' An empty line inside the taken profile ends the reading of the whole file.
                If longituddos = 0 Then Exit Do
                pos = 1
                ta = 0
                trozoalza = ""
                Do While pos <= longituddos
                    caracter = Mid(auxdatos, pos, 1)
                    topo = Asc(caracter)
                    If caracter = " " Or caracter = "," Or topo < 33 Then
                        pos = pos + 1
                        If pos <= longituddos Then
                            GoTo finpalseccion
                        Else
                            Exit Do
                        End If
                    End If
                    ta = ta + 1
HH5:
                    caracter = Mid(auxdatos, pos, 1)
                    topo = Asc(caracter)
                    If caracter = " " Or caracter = "," Or topo < 33 Then
                        trozoalza = ""
                        GoTo finpalseccion
                    End If
                    trozoalza = trozoalza + caracter
                    linea(ta) = trozoalza
                    pos = pos + 1
                    If pos <= longituddos Then GoTo HH5
finpalseccion:

                Loop
                For c = 1 To 103
                    palabra = linea(c)
                    rutina_punto()
                    linea(c) = palabra
                Next
                ' Header record: pk from field 1 and the point count in senumpun. Its elevation is
                ' filled in later from the alzado.
                regsecc.sepk = Val(linea(1))
                regsecc.secota = 0.0#
                ' The fields after the pk come in triples, so "1000 -5 2 A -4 3 B" has ta = 7 and
                ' 2 points.
                regsecc.senumpun = (ta - 1) / 3
                regsecc.sedista = 0.0#
                regsecc.secodig = ""
                totalza = totalza + 1
                FilePut(numfichmediosecc, regsecc, totalza)

                ' Each triple is offset, elevation and code; offset goes to sedista, elevation to
                ' secota and code to secodig, one record per point.
                For c = 2 To ta - 2 Step 3
                    regsecc.sepk = 0.0#
                    regsecc.secota = Val(linea(c + 1))
                    regsecc.senumpun = 0.0#
                    regsecc.sedista = Val(linea(c))
                    regsecc.secodig = linea(c + 2)
                    totalza = totalza + 1
                    FilePut(numfichmediosecc, regsecc, totalza)
                Next c
            End If
fincurso:
        Loop Until EOF(numfichasc)
        FileClose(numfichasc)
fincursoo:
        '----------------------------------------------------------------------------
        If kilome = "relativo" Then i = False
        If kilome = "absoluto" Then i = True
        ya = False ' Las pks estan en orden
        ' The first and last vertex pks bound the alzado range; the range test below expects the
        ' pks in ascending order.
        If totmedioalza <> 0 Then
            FileGet(numaux, regalz, 4)
            cotaarriba = regalz.apk
        End If
        If totmedioalza <> 0 Then
            FileGet(numaux, regalz, totmedioalza)
            cotaabajo = regalz.apk
        End If
        For va = 4 To totmedioalza
            FileGet(numaux, regalz, va)
            auxp1x = regalz.apkinitram
            auxp2x = regalz.apkfintram
            matcamino(va, 0) = auxp1x
            matcamino(va, 1) = auxp2x
        Next

        ' Header records are the ones with a nonzero senumpun; point records have 0 there and are
        ' passed over in this loop.
        For c = 4 To totalza
            FileGet(numfichmediosecc, regsecc, c)
            pk = regsecc.sepk
            cota = regsecc.secota
            preten = regsecc.senumpun
            linea1 = regsecc.sedista
            descot = regsecc.secodig
            auxkm = pk
            If preten <> 0.0# Then
                If totmedioalza = 0 Then
                    mensaje(frase28, "A", frase0, respuesta)
                    GoTo siguien1
                End If
                ' Outside the alzado range the absolute case gets 9999 as its grade-line
                ' elevation, while the relative case leaves the header elevation at 0.
                If auxkm < cotaarriba Or auxkm > cotaabajo Then ' La seccion no esta en el rango del alzado
                    ya = True
                    If i Then
                        cr = 9999.0#
                        GoTo siguien
                    Else
                        GoTo sigcota
                    End If
                End If
                ' Linear search for the first stretch containing the pk; a pk on a shared boundary
                ' goes to the lower record.
                For va = 4 To totmedioalza
                    auxp1x = matcamino(va, 0)
                    auxp2x = matcamino(va, 1)
                    If auxp1x <= auxkm And auxkm <= auxp2x Then GoTo esta
                Next va
                ' With no stretch found, the elevation comes from straight-line interpolation
                ' between neighbouring vertices.
                GoTo siguienn
esta:
                FileGet(numaux, regalz, va)
                pk1 = regalz.apk
                cota1 = regalz.acota
                longi = regalz.alongi
                p1x1 = regalz.apenentra
                apensale = regalz.apensale
                auxp1x = regalz.apkinitram
                auxp2x = regalz.apkfintram
                ' pend is nonzero only for a vertex with a curve; it only chooses between the
                ' straight and parabola formulas.
                If longi = 0.0# Then pend = 0.0# Else pend = longi / (apensale - p1x1)
                If auxp1x <= auxkm And auxkm <= auxp2x Then ' La seccion si esta en el rango de la polilinea ini del tramo seccion
                    If auxp1x = auxkm And auxp2x = auxkm Then
                        cr = cota1
                    End If
                    ' Straight: after the vertex the outgoing grade applies, before it the
                    ' incoming one. With elevation 100 at pk 1000, pk 1050 with 2% gives 101, and
                    ' pk 950 with 1.5% gives 99.25.
                    If pend = 0.0# Then ' Entra recta
                        If auxkm > pk1 Then cr = cota1 + (auxkm - pk1) * (apensale / 100.0#) Else cr = cota1 + (auxkm - pk1) * (p1x1 / 100.0#)
                    End If
                    ' Parabola from the curve start: elevation at the start, plus the incoming
                    ' grade times the distance, plus incr²/(2·pendiente). With pk 1000, elevation
                    ' 100, grades 2 and -2 and length 200, pendiente is -5000 and pk 1000 gives 98
                    ' + 2 - 1 = 99.
                    If pend <> 0.0# Then
                        incr = auxkm - auxp1x
                        distpip = incr * (p1x1 / 100.0#)
                        pendiente = longi / ((apensale - p1x1) / 100.0#)
                        dpendtr = incr * incr / (2.0# * pendiente)
                        ' Elevation at the curve start: half the curve length back along the
                        ' incoming grade; the p1y0 term adds nothing because that local keeps its
                        ' default of zero.
                        cotip = cota1 - (p1x1 / 100.0#) * (longi / 2.0#) + p1y0 * (longi / 2.0#)
                        cr = cotip + distpip + dpendtr
                    End If
                    GoTo siguien
                End If
' With pk 1000 at 100 and pk 1100 at 104, pk 1025 gives 100 + 0.04·25 = 101.
siguienn:
                For va = 4 To totmedioalza - 1
                    FileGet(numaux, regalz, va)
                    pk1 = regalz.apk
                    cota1 = regalz.acota
                    FileGet(numaux, regalz, va + 1)
                    pk2 = regalz.apk
                    cota2 = regalz.acota
                    If pk1 <= auxkm And auxkm <= pk2 Then
                        pendtr = (cota2 - cota1) / (pk2 - pk1)
                        cr = cota1 + pendtr * (auxkm - pk1)
                        GoTo siguien
                    End If
                Next va
siguien:

                FileGet(numfichmediosecc, regsecc, c)
                pk = regsecc.sepk
                cota = regsecc.secota
                preten = regsecc.senumpun
                linea1 = regsecc.sedista
                descot = regsecc.secodig
                regsecc.sepk = pk
                ' The header now holds the grade-line elevation at its pk, which the point pass
                ' below uses as the base for relative points.
                regsecc.secota = cr
                regsecc.senumpun = preten
                FilePut(numfichmediosecc, regsecc, c)
            End If
sigcota:

        Next c
        ' The alzado work file is needed only for the elevations and is closed here; the section
        ' file stays open.
        If numaux <> 0 Then FileClose(numaux)
        If ya Then
            mensaje(frase29, "A", frase0, respuesta)
        End If

        For c = 4 To totalza
            FileGet(numfichmediosecc, regsecc, c)
            pk = regsecc.sepk
            enmetx = regsecc.secota
            preten = regsecc.senumpun
            linea1 = regsecc.sedista
            descot = regsecc.secodig
            If preten <> 0.0# Then
                ' posi starts at the point count, so the buffers are filled from the top down; a
                ' section's points must fit in slots 1 to 50.
                posi = preten

                For d = c + 1 To c + preten
                    FileGet(numfichmediosecc, regsecc, d)
                    cota = regsecc.secota
                    linea1 = regsecc.sedista
                    descot = regsecc.secodig
                    cotaim(posi) = linea1
                    descotaim(posi) = descot
                    ' Absolute elevations are kept as read; relative ones are added to the
                    ' header's grade-line elevation, e.g. 101 + (-0.5) = 100.5.
                    If i Then
                        cotim(posi) = cota
                    Else
                        cotim(posi) = enmetx + cota
                    End If
                    posi = posi - 1
                Next
                ' Reading the buffers upward writes the points back in reverse file order, so the
                ' first point read ends up in the last record.
                posi = 0
                For d = c + 1 To c + preten
                    FileGet(numfichmediosecc, regsecc, d)
                    posi = posi + 1
                    cota = cotim(posi) 'en metros
                    linea1 = cotaim(posi) 'en metros
                    descot = descotaim(posi)
                    regsecc.secota = cota
                    regsecc.sedista = linea1
                    regsecc.secodig = descot
                    FilePut(numfichmediosecc, regsecc, d)
                Next d
            End If
        Next c

siguien1:

        ' The .mse file stays open after this method, and its handle is passed to the rest of the
        ' form through numfichmedio.
        numfichmedio = numfichmediosecc
        formconvereje.proceso.Text = frase18
        formrepregraf.proceso.Text = frase18
        ToolComboPK.Items.Clear()
        posimat = 0
        For c = 4 To totalza
            FileGet(numfichmediosecc, regsecc, c)
            pk = regsecc.sepk
            cotarasan = regsecc.secota
            preten = regsecc.senumpun
            If preten <> 0.0# Then
                ToolComboPK.Items.Add(pk)
                posimat = posimat + 1
                ' One row per section: its header record number, pk, grade-line elevation and
                ' point count, numbered to match the combo list entries.
                localpk(posimat, 0) = c
                localpk(posimat, 1) = pk
                localpk(posimat, 2) = cotarasan
                localpk(posimat, 3) = preten
            End If
        Next

        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "
        TrackBar1.Minimum = 0
        ' One track bar step per section, 0 to posimat-1.
        TrackBar1.Maximum = posimat - 1
        ' Raises the ToolPrimerPerfil Click handler, so the handler runs once the list, localpk
        ' and the track bar are filled.
        ToolPrimerPerfil.PerformClick()
    End Sub

End Class
