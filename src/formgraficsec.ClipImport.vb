' Builds the working model for a cross-section run from two text files: an optional vertical
' alignment file and a required cross-section file. Each file is parsed into a fixed-length
' random-access file in direccionbase, with data records starting at record 4. Successive passes
' over the alignment records fill in each vertex's chainage, elevation, incoming and outgoing
' grades, curve length and the chainage range it governs. That range table then gives a grade-line
' elevation for every section header record. The section chainages are listed in ToolComboPK and
' localpk, TrackBar1 is sized to match, and ToolPrimerPerfil is clicked, with the section file
' left open under numfichmedio.
Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Needs nomseccion2tot to name a readable file and direccionbase a writable folder; a blank
    ''' nomalzado2tot means no alignment is read and intermedio.alm is not opened.
    ''' </summary>
    Private Sub modelo_CLIP()

        ' creación modelo para clip aunque esté sólo formado por 4 ptos. estándar Nova también

        Dim cotaact, pksig As Double
        Dim fichalzado, cont As Integer
        Dim registroalza As regismedioalza


        ' si existe fichero alzado

        If Trim(nomalzado2tot) <> "" Then
            ' The alignment file is opened only when a name was given, so every later use of
            ' fichalzado sits inside the same Trim(nomalzado2tot) <> "" test.
            fichalzado = FreeFile()
            FileOpen(fichalzado, nomalzado2tot, OpenMode.Input)
        End If

        ' ficheros de secciones, siempre !!!!!!!!!!!!!!
        Dim fichseccion As Integer
        fichseccion = FreeFile()
        FileOpen(fichseccion, nomseccion2tot, OpenMode.Input)

        ' fichero intermedio y descargar pks y cotas...

        Dim longit As Integer
        Dim registroseccion As regismediosecc

        If Trim(nomalzado2tot) <> "" Then
            longit = Len(registroalza)
            numfichmedioalza = FreeFile()
            ' The record length comes from the regismedioalza structure so FileGet and FilePut can
            ' address vertices by record number; this method writes nothing to records 1 to 3 of
            ' intermedio.alm.
            FileOpen(numfichmedioalza, direccionbase & "\intermedio.alm", OpenMode.Random, OpenAccess.ReadWrite, , longit)
        End If

        longit = Len(registroseccion)
        numfichmediosecc = FreeFile()
        ' Same scheme for the section file, where only record 1 and the records from 4 onward are
        ' written.
        FileOpen(numfichmediosecc, direccionbase & "\intermedio.sem", OpenMode.Random, OpenAccess.ReadWrite, , longit)

        ' hoja de perfil, sólo para la alineación 2

        Dim campo(10) As String
        Dim linea, simbolo, n1, n2, cotaalzado, secodig As String
        Dim c, i, j, cualpalabra, codigo, cod1, totmediosecc, numkpspordenados, senumpun As Integer
        Dim praso1, praso2, porc1, porc2, cota1 As String
        Dim porc1b, porc2b, alguno, fiju As String
        Dim longitseg, enteant, cotax, pkinitram, pkfintram, dist3 As Double
        Dim cota, longibus As Double
        Dim pkant, nant, salioant As Double
        Dim pksegini, pksegfin As Double

        '####################################################################
        '#                  LECTURA DATOS ALINEACION 1                     #
        '####################################################################
        If Trim(nomalzado2tot) <> "" Then

            campo(1) = ""
            campo(2) = ""
            campo(3) = ""
            campo(4) = ""
            campo(5) = ""

            ' The counter is raised before each FilePut, so the first accepted vertex lands in
            ' record 4 and, after the loop, totmedioalza is the record number of the last vertex.
            totmedioalza = 3

            formconvereje.proceso.Text = frase19
            formrepregraf.proceso.Text = frase19

            Do
                linea = Trim(LineInput(fichalzado))
                cont += 1
                If linea = "" Then
                    GoTo salta
                End If
                longit = Len(linea)

                ' primer caracter

                If cont = 1 And Mid(linea, 1, 4) <> "*ALZ" Then
                    mensaje(frase24, "A", frase0, respuesta)
                    FileClose(fichseccion)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
                If cont = 1 And Mid(linea, 1, 4) = "*ALZ" Then
                    GoTo salta
                End If

                ' ver que los 14 primeros caracteres de la linea son numericos

                If cont > 1 Then
                    ' Lines whose first 14 characters hold anything other than spaces, tabs or the
                    ' characters from comma to 9 (comma, minus, period, slash and digits) are
                    ' skipped, so titles and notes in the file are ignored.
                    alguno = Mid(linea, 1, 14)
                    For c = 1 To Len(alguno)
                        simbolo = Mid(alguno, c, 1)
                        codigo = Asc(simbolo)
                        If codigo <> 32 And codigo <> 9 And (codigo < 44 Or codigo > 57) Then
                            GoTo salta
                        End If
                    Next c
                End If

                If longit = 0 Then GoTo salta

                ' Splits the line on commas and control characters, jumping over runs of
                ' separators, so an empty field gets no slot of its own: "10,,5" gives campo(1) =
                ' "10" and campo(2) = "5". Spaces are not separators and stay inside a field.
                cualpalabra = 1
                cod1 = 0
                fiju = ""
                ' Clearing the array stops a short line from inheriting fields from the previous
                ' one.
                ReDim campo(10)

buscaitem1:
                simbolo = Mid(linea, cualpalabra, 1)
                codigo = Asc(simbolo)
                If simbolo = "," Or codigo < 32 Then
                    cualpalabra = cualpalabra + 1
                    If cualpalabra <= longit Then
                        GoTo buscaitem1
                    Else
                        GoTo seguir1
                    End If
                End If

                ' nuevo item

                cod1 = cod1 + 1
sigue_item1:
                simbolo = Mid(linea, cualpalabra, 1)
                codigo = Asc(simbolo)
                If simbolo = "," Or codigo < 32 Then
                    fiju = ""
                    GoTo buscaitem1
                End If
                fiju = fiju & simbolo
                ' campo(cod1) is rewritten with the growing text after every character, so it
                ' holds the whole field once a separator or the end of the line is reached.
                campo(cod1) = fiju
                cualpalabra = cualpalabra + 1
                If cualpalabra <= longit Then
                    GoTo sigue_item1
                End If

seguir1:
                pk = 0.0#
                cotaact = 0.0#
                longibus = 0.0#
                enteant = 0.0#
                cotax = 0.0#
                pkinitram = 0.0#
                pkfintram = 0.0#

                ' rutina para cambiar . por , en formato americano

                For c = 1 To 10
                    ' rutina_punto works through the shared variable palabra, so each field is
                    ' copied in, converted and copied back.
                    palabra = campo(c)
                    rutina_punto()
                    campo(c) = palabra
                Next c

                ' descargo en fichero intermedio

                totmedioalza = totmedioalza + 1       ' numero de puntos que empiezan en 4

                registroalza.apk = 0.0#
                registroalza.acota = 0.0#
                registroalza.alongi = 0.0#
                registroalza.apenentra = 0.0#
                registroalza.apensale = 0.0#
                registroalza.apkinitram = 0.0#
                registroalza.apkfintram = 0.0#

                ' columna1 keeps the chainage text, columna2 the elevation or grade ending in its
                ' code letter, columna3 the curve data ending in its code letter; the numeric
                ' fields start at zero and are filled by the passes below.
                registroalza.columna1 = campo(1)
                registroalza.columna2 = Trim(campo(2))
                ' An elevation without its code letter ends in a digit and counts as "C".
                If Trim(campo(2)) Like "*#" Then registroalza.columna2 = Trim(campo(2)) & "C"
                registroalza.columna3 = Trim(campo(3))

                FilePut(numfichmedioalza, registroalza, totmedioalza)

salta:
            Loop Until EOF(fichalzado) = True

            If fichalzado <> 0 Then FileClose(fichalzado)

            ' calculo pk, cota y distancia ida y vuelta

            For i = 4 To (totmedioalza - 1)

                ' First pass. The first vertex has no incoming grade or curve, so only its
                ' outgoing grade is worked out from vertex 5. In this pass longitseg and enteant
                ' hold the outgoing and incoming grades in percent, not lengths.
                If i = 4 Then
                    FileGet(numfichmedioalza, registroalza, 4)
                    With registroalza
                        cotaalzado = Trim(.columna1)
                        n1 = Trim(.columna2)
                        n2 = Trim(.columna3)
                    End With
                    pk = Val(cotaalzado)
                    ' All but the last character is taken to drop the code letter; the import
                    ' added C to values that ended in a digit.
                    cotaact = Val(Mid(n1, 1, Len(n1) - 1))

                    FileGet(numfichmedioalza, registroalza, 5)
                    With registroalza
                        cota1 = Trim(.columna1)
                        porc1 = Trim(.columna2)
                        porc2 = Trim(.columna3)
                    End With
                    porc1b = Mid(porc1, Len(porc1), 1)
                    porc2b = Mid(porc2, Len(porc2), 1)
                    pksig = Val(cota1)
                    If Asc(porc1b) >= 48 And Asc(porc1b) <= 57 Then porc1b = "C"
                    If porc1b = "C" Then
                        cota = Val(Mid(porc1, 1, Len(porc1) - 1))
                        ' With a C code the next value is an elevation and the grade is derived:
                        ' from pk 0 at 100.00 to pk 200 at 104.00 gives (104 - 100) / (200 - 0) *
                        ' 100 = 2 percent.
                        longitseg = (cota - cotaact) / (pksig - pk) * 100
                    End If
                    If porc1b = "P" Then
                        longitseg = Val(Mid(porc1, 1, Len(porc1) - 1))
                        ' With a P code the number is the grade itself and the next elevation is
                        ' derived: 2 percent from pk 0 at 100.00 to pk 200 gives 104.00.
                        cota = longitseg / 100 * (pksig - pk) + cotaact
                    End If

                    FileGet(numfichmedioalza, registroalza, 4)

                    registroalza.apk = pk
                    registroalza.acota = cotaact
                    registroalza.alongi = 0.0#
                    registroalza.apenentra = 0.0#
                    registroalza.apensale = longitseg
                    registroalza.apkinitram = 0.0#
                    registroalza.apkfintram = 0.0#
                    FilePut(numfichmedioalza, registroalza, 4)
                End If

                If i <> 4 Then
                    ' The previous record has already been completed by this loop, so its chainage
                    ' and elevation are computed numbers, not raw text; this is why vertices must
                    ' be processed in order.
                    FileGet(numfichmedioalza, registroalza, (i - 1))
                    With registroalza
                        pkant = .apk
                        nant = .acota
                        salioant = .apensale
                    End With
                    FileGet(numfichmedioalza, registroalza, i)
                    With registroalza
                        cotaalzado = Trim(.columna1)
                        n1 = Trim(.columna2)
                        n2 = Trim(.columna3)
                    End With

                    praso1 = Mid(n1, Len(n1), 1)
                    praso2 = Mid(n2, Len(n2), 1)
                    pk = Val(cotaalzado)
                    If Asc(praso1) >= 48 And Asc(praso1) <= 57 Then praso1 = "C"
                    If praso1 = "C" Then
                        cotaact = Val(Mid(n1, 1, Len(n1) - 1))
                        enteant = (cotaact - nant) / (pk - pkant) * 100
                    End If
                    If praso1 = "P" Then
                        enteant = Val(Mid(n1, 1, Len(n1) - 1))
                        cotaact = enteant / 100 * (pk - pkant) + nant
                    End If

                    ' The next vertex is read from its raw text because its numeric fields are
                    ' still zero at this point.
                    FileGet(numfichmedioalza, registroalza, (i + 1))
                    With registroalza
                        cota1 = Trim(.columna1)
                        porc1 = Trim(.columna2)
                        porc2 = Trim(.columna3)
                    End With
                    porc1b = Mid(porc1, Len(porc1), 1)
                    porc2b = Mid(porc2, Len(porc2), 1)
                    pksig = Val(cota1)
                    If Asc(porc1b) >= 48 And Asc(porc1b) <= 57 Then porc1b = "C"
                    If porc1b = "C" Then
                        cota = Val(Mid(porc1, 1, Len(porc1) - 1))
                        longitseg = (cota - cotaact) / (pksig - pk) * 100
                    End If
                    If porc1b = "P" Then
                        longitseg = Val(Mid(porc1, 1, Len(porc1) - 1))
                        cota = longitseg / 100 * (pksig - pk) + cotaact
                    End If

                    longibus = 0.0#
                    ' Curve length comes from the third column by its code letter. T doubles the
                    ' number. R multiplies it by the grade change, so 3000R between grades 2 and
                    ' -2 gives 3000 * 4 / 100 = 120. F multiplies it by 8 and divides by the grade
                    ' change as a fraction, so 0.6F gives 8 * 0.6 / 0.04 = 120. Any other letter
                    ' leaves the length at 0.
                    If praso2 = "T" Then longibus = 2 * Val(Mid(n2, 1, Len(n2) - 1))
                    If praso2 = "R" Then longibus = Val(Mid(n2, 1, Len(n2) - 1)) * (Math.Abs(longitseg - enteant) / 100)
                    If praso2 = "F" Then longibus = 8 * Val(Mid(n2, 1, Len(n2) - 1)) * (1 / Math.Abs((longitseg - enteant) / 100))
                    ' Abs keeps the length positive whether the grade change is upward or
                    ' downward.
                    longibus = Math.Abs(longibus)

                    FileGet(numfichmedioalza, registroalza, i)

                    registroalza.apk = pk
                    registroalza.acota = cotaact
                    registroalza.alongi = longibus
                    registroalza.apenentra = enteant
                    registroalza.apensale = longitseg
                    registroalza.apkinitram = 0.0#
                    registroalza.apkfintram = 0.0#
                    FilePut(numfichmedioalza, registroalza, i)

                    ' The last vertex never gets its own pass, so it is completed here. Its
                    ' chainage, its elevation derived from the last interior vertex, and that
                    ' vertex's outgoing grade as its incoming grade are written.
                    If i = (totmedioalza - 1) Then

                        FileGet(numfichmedioalza, registroalza, i + 1)

                        registroalza.apk = pksig
                        registroalza.acota = cota
                        registroalza.alongi = 0.0#
                        registroalza.apenentra = longitseg
                        registroalza.apensale = 0.0#
                        registroalza.apkinitram = 0.0#
                        registroalza.apkfintram = 0.0#
                        FilePut(numfichmedioalza, registroalza, i + 1)

                    End If

                End If
            Next i

            ' With exactly two vertices the loop runs only for i = 4, which skips the block above,
            ' so the second vertex is completed here. With one vertex the loop does not run and
            ' the numeric fields stay zero.
            If totmedioalza = 5 Then

                FileGet(numfichmedioalza, registroalza, totmedioalza)

                registroalza.apk = pksig
                registroalza.acota = cota
                registroalza.alongi = 0.0#
                registroalza.apenentra = longitseg
                registroalza.apensale = 0.0#
                registroalza.apkinitram = 0.0#
                registroalza.apkfintram = 0.0#
                FilePut(numfichmedioalza, registroalza, totmedioalza)

            End If

            Dim pkantseg, pksegsig, longseg, longsegsig, pkfinant As Double

            ' Second pass: each vertex gets the chainage range it governs, apkinitram to
            ' apkfintram. A vertex with a curve governs pk ± length / 2. One without a curve
            ' governs from the end of the previous curve, or its own pk, to the start of the next
            ' curve, or the next pk. Vertices at 0, 100 (curve 40) and 200 get 0-80, 80-120 and
            ' 120-200, joining end to end.
            For i = 4 To (totmedioalza - 1)

                If i > 4 Then

                    FileGet(numfichmedioalza, registroalza, i - 1)
                    With registroalza
                        pkantseg = .apk
                        longseg = .alongi
                        pkfinant = .apkfintram
                    End With

                End If

                FileGet(numfichmedioalza, registroalza, i + 1)
                With registroalza
                    pksegsig = .apk
                    longsegsig = .alongi
                End With

                FileGet(numfichmedioalza, registroalza, i - 1)
                With registroalza
                    pkantseg = .apk
                    longseg = .alongi
                End With

                FileGet(numfichmedioalza, registroalza, i)
                With registroalza
                    pk = .apk
                    cota = .acota
                    longitseg = .alongi
                End With

                If i = 4 Then

                    pksegini = pk

                    If longsegsig = 0.0# Then

                        pksegfin = pksegsig

                    End If

                    If longsegsig <> 0.0# Then


                        pksegfin = pksegsig - longsegsig / 2

                    End If

                End If

                If i <> 4 Then

                    If longitseg = 0.0# Then
                        If longseg = 0.0# Then
                            pksegini = pk
                        End If
                        If longseg <> 0.0# Then

                            ' The range starts where the previous vertex's curve ends.
                            pksegini = pkantseg + longseg / 2
                        End If
                        If longsegsig = 0.0# Then
                            pksegfin = pksegsig
                        End If
                        If longsegsig <> 0.0# Then
                            pksegfin = pksegsig - longsegsig / 2
                        End If
                    End If

                    If longitseg <> 0.0# Then
                        pksegini = pk - longitseg / 2
                        pksegfin = pk + longitseg / 2
                    End If

                End If

                FileGet(numfichmedioalza, registroalza, i)
                With registroalza
                    .apkinitram = pksegini
                    .apkfintram = pksegfin
                End With
                FilePut(numfichmedioalza, registroalza, i)

            Next i

            ' The last vertex runs from the pksegfin left by the final loop pass, the end of the
            ' last interior vertex's range, up to its own chainage.
            FileGet(numfichmedioalza, registroalza, totmedioalza)
            With registroalza
                .apkinitram = pksegfin
                .apkfintram = .apk
            End With
            FilePut(numfichmedioalza, registroalza, totmedioalza)

            Dim penentra, pensale, porcen As Double

            ' Third pass: the curve length divided by the grade change as a fraction is written
            ' into columna1. For example, 40 / ((-2 - 2) / 100) = -1000, and vertices without a
            ' curve get 0. Only numeric fields are read after this point in this method.
            For i = 4 To totmedioalza
                FileGet(numfichmedioalza, registroalza, i)
                With registroalza
                    pk = .apk
                    cotaact = .acota
                    longitseg = .alongi
                    penentra = .apenentra
                    pensale = .apensale
                    pkinitram = .apkinitram
                    pkfintram = .apkfintram
                End With
                If longitseg = 0.0# Then
                    porcen = 0
                Else
                    porcen = longitseg / ((pensale - penentra) / 100)
                End If
                registroalza.columna1 = porcen
                FilePut(numfichmedioalza, registroalza, i)
            Next i

            formconvereje.proceso.Text = frase17
            formrepregraf.proceso.Text = frase17

        End If

        '#########################################################################
        '#                                                                       #
        '#                  LECTURA DATOS DE SECCIONES                           #
        '#                                                                       #
        '#########################################################################

        registroseccion.sepk = 9.0#
        ' Record 1 of the section file gets sepk set to 9 before any data; section data again
        ' starts at record 4.
        FilePut(numfichmediosecc, registroseccion, 1)

        totmediosecc = 3
        cont = 0
        i = 0
        numkpspordenados = 0
        ' cuenta counts the point lines still expected for the current section; 0 means the next
        ' accepted line is read as a section header.
        cuenta = 0

        Do

            For c = 1 To 8
                campo(c) = ""
            Next c

            ' Lines are not trimmed here, so leading spaces count toward the 10-character check
            ' and stay in the field text.
            linea = LineInput(fichseccion)
            cont = cont + 1

            longit = Len(linea)

            ' primer caracter

            If cont = 1 And Mid(linea, 1, 4) <> "*TRV" Then
                mensaje(frase25, "A", frase0, respuesta)
                FileClose(fichseccion)
                FileClose(numfichmedio)
                FileClose(numfichmedioalza)
                Exit Sub
            End If
            If cont = 1 And Mid(linea, 1, 4) = "*TRV" Then
                GoTo salta2
            End If

            ' ver que los 10 primeros caracteres de la linea son numericos

            If cont > 1 Then
                alguno = Mid(linea, 1, 10)
                For c = 1 To Len(alguno)
                    simbolo = Mid(alguno, c, 1)
                    codigo = Asc(simbolo)
                    If codigo <> 32 And codigo <> 9 And (codigo < 44 Or codigo > 57) Then
                        GoTo salta2
                    End If
                Next c
            End If

            If longit = 0 Then GoTo salta2

            cualpalabra = 1
            cod1 = 0
            fiju = ""

buscaitem2:
            simbolo = Mid(linea, cualpalabra, 1)
            codigo = Asc(simbolo)
            If simbolo = "," Or codigo < 32 Then
                cualpalabra = cualpalabra + 1
                If cualpalabra <= longit Then
                    GoTo buscaitem2
                Else
                    GoTo seguir2
                End If
            End If

            ' nuevo item

            cod1 = cod1 + 1
sigue_item2:
            simbolo = Mid(linea, cualpalabra, 1)
            codigo = Asc(simbolo)
            If simbolo = "," Or codigo < 32 Then
                fiju = ""
                GoTo buscaitem2
            End If
            fiju = fiju & simbolo
            campo(cod1) = fiju
            cualpalabra = cualpalabra + 1
            If cualpalabra <= longit Then
                GoTo sigue_item2
            End If

seguir2:
            pk = 0.0#
            cotaact = 0.0#
            longibus = 0.0#
            enteant = 0.0#
            cotax = 0.0#
            pkinitram = 0.0#
            pkfintram = 0.0#

            ' rutina para cambiar . por , en formato americano

            For c = 1 To 8
                palabra = campo(c)
                rutina_punto()
                campo(c) = palabra
            Next c

            ' The second line read from the file, counting blank and skipped lines, supplies two
            ' end chainages and a distance in fields 5 to 7. Both chainages are overwritten at the
            ' lookup stage whenever totmedioalza is not 0.
            If cont = 2 Then

                ' son los dos ptos extremos alza 2

                pksegini = Val(campo(5))
                pksegfin = Val(campo(6))
                dist3 = Val(campo(7))

            Else

                totmediosecc = totmediosecc + 1

                ' Header record: chainage from field 1 and point count from field 2, which also
                ' sets cuenta. A count of 0 leaves cuenta at 0, so the next line is read as
                ' another header, and the record is passed over below because senumpun is 0.
                If cuenta = 0 Then

                    registroseccion.sepk = Val(campo(1))
                    registroseccion.secota = 0.0#
                    registroseccion.senumpun = Val(campo(2))
                    registroseccion.sedista = 0.0#
                    registroseccion.secodig = ""
                    FilePut(numfichmediosecc, registroseccion, totmediosecc)

                    cuenta = Val(campo(2))
                Else

                    If cuenta <> 0 Then

                        ' Point record: offset from field 1, elevation from field 2, code from
                        ' field 3. Its sepk and senumpun are 0, which the later loops use to tell
                        ' points from headers.
                        registroseccion.sepk = 0.0#
                        registroseccion.secota = Val(campo(2))
                        registroseccion.senumpun = 0.0#
                        registroseccion.sedista = Val(campo(1))
                        registroseccion.secodig = campo(3)
                        FilePut(numfichmediosecc, registroseccion, totmediosecc)

                        cuenta = cuenta - 1
                    End If
                End If

            End If

salta2:
        Loop Until EOF(fichseccion) = True

        FileClose(fichseccion)

        '##########################################################################################
        '#                                                                                        #
        '#  ***   BUSCADOR PK, PENDIENTE, COTA RASANTE (se puede conservar para otros procesos)  #
        '#                                                                                        #
        '##########################################################################################

        Dim tipopk, volverhacerpendiente As Boolean
        Dim sepkant, secotaant, longitant, pkcoincidente, porcala, pksiginipend, pksigfinpend, pendtraz As Double
        Dim sepksig, secotasig, pksiginiant, pend, cotabase, radio, op, alfa As Double
        ' tipopk is not changed anywhere in this method, so chainages outside the alignment get
        ' 9999.
        tipopk = True
        volverhacerpendiente = False

        ' The search range runs from the first vertex chainage to the last.
        If totmedioalza <> 0 Then
            FileGet(numfichmedioalza, registroalza, 4)
            pksegini = registroalza.apk
        End If

        If totmedioalza <> 0 Then
            FileGet(numfichmedioalza, registroalza, totmedioalza)
            pksegfin = registroalza.apk
        End If

        For i = 4 To totmediosecc

            FileGet(numfichmediosecc, registroseccion, i)

            With registroseccion
                pk = .sepk
                cotaact = .secota
                senumpun = .senumpun
                dista = .sedista
                secodig = .secodig
            End With

            pkbus = pk

            ' Only header records get a grade-line elevation, stored in their secota field, which
            ' the import left at 0.
            If senumpun <> 0 Then

                If totmedioalza = 0 Then

                    cotaseccion = 9999

                Else

                    ' The marker is set before the search; the ranges tested below all start at or
                    ' after the first vertex chainage.
                    If pkbus < pksegini Or pkbus > pksegfin Then

                        volverhacerpendiente = True

                        If tipopk = True Then

                            cotaseccion = 9999

                        Else

                            cotaseccion = 8888

                        End If

                    End If

                    ' Vertices are scanned in order, and the first range that contains the
                    ' chainage sets the elevation and leaves through dentro2.
                    For j = 4 To totmedioalza

                        FileGet(numfichmedioalza, registroalza, j)
                        With registroalza
                            sepkant = .apk
                            secotaant = .acota
                            longitant = .alongi
                            pkcoincidente = .apenentra
                            porcala = .apensale
                            pksiginipend = .apkinitram
                            pksigfinpend = .apkfintram
                        End With

                        ' pendtraz is non-zero when the vertex has a curve length, and it picks
                        ' between the straight and curved formulas below.
                        If longitant = 0.0# Then
                            pendtraz = 0.0#
                        Else
                            pendtraz = longitant / (porcala - pkcoincidente)
                        End If

                        If pkbus >= pksiginipend And pkbus <= pksigfinpend Then

                            If pkbus = pksiginipend And pkbus = pksigfinpend Then
                                cotaseccion = secotaant
                            End If

                            ' Without a curve the elevation follows a straight grade through the
                            ' vertex: the outgoing grade after it, the incoming grade before it. A
                            ' vertex at pk 200, elevation 106.00 with 2 percent incoming, gives
                            ' 106 + (150 - 200) * 0.02 = 105.00 at pk 150.
                            If pendtraz = 0.0# Then
                                If pkbus > sepkant Then
                                    cotaseccion = secotaant + ((pkbus - sepkant) * (porcala / 100))
                                Else
                                    cotaseccion = secotaant + ((pkbus - sepkant) * (pkcoincidente / 100))
                                End If

                            End If

                            ' On a curve the elevation is a parabola measured from the curve
                            ' start: start elevation, plus incoming grade times distance, plus
                            ' distance squared over twice radio. Vertex pk 100 at 50.00, grades 2
                            ' and -2, length 40, at pk 90: xp = 10, op = 0.2, radio = -1000, alfa
                            ' = -0.05, cotabase = 49.6, result 49.75.
                            If pendtraz <> 0.0# Then
                                xp = pkbus - pksiginipend
                                op = xp * (pkcoincidente / 100)
                                radio = longitant / ((porcala - pkcoincidente) / 100)
                                alfa = xp * xp / (2 * radio)
                                cotabase = secotaant - (pkcoincidente / 100 * (longitant / 2))
                                cotaseccion = cotabase + op + alfa
                            End If

                            GoTo dentro2

                        Else

                            ' A chainage lying between this range's end and the next vertex's
                            ' range start is interpolated on the straight line joining the two
                            ' vertex elevations.
                            If j < totmedioalza Then

                                FileGet(numfichmedioalza, registroalza, j + 1)
                                With registroalza
                                    sepksig = .apk
                                    secotasig = .acota
                                    pksiginiant = .apkinitram
                                End With

                                If pksigfinpend <= pkbus And pkbus <= pksiginiant Then

                                    pend = (secotasig - secotaant) / (sepksig - sepkant)
                                    cotaseccion = secotaant + (pend * (pkbus - sepkant))

                                    GoTo dentro2

                                End If

                            End If

                        End If
                    Next j

dentro2:
                End If

                ' The header record is read again so only secota changes and the other fields are
                ' kept.
                FileGet(numfichmediosecc, registroseccion, i)
                registroseccion.secota = cotaseccion

                FilePut(numfichmediosecc, registroseccion, i)

            End If


        Next i

        ' The alignment file is closed here; the section file stays open and its number is copied
        ' into numfichmedio.
        If numfichmedioalza <> 0 Then FileClose(numfichmedioalza)

        numfichmedio = numfichmediosecc

        formconvereje.proceso.Text = frase18
        formrepregraf.proceso.Text = frase18

        ' pk actual, cota rasante

        ToolComboPK.Items.Clear()
        ' posimat counts listed sections from 1, so combo item k (counted from 0) matches row k +
        ' 1 of localpk, and the trackbar range 0 to posimat - 1 matches the combo indices.
        posimat = 0

        For i = 4 To totmediosecc

            FileGet(numfichmediosecc, registroseccion, i)

            With registroseccion
                pk = .sepk
                cotarasan = .secota
                senumpun = .senumpun
            End With

            If senumpun <> 0 Then

                ToolComboPK.Items.Add(pk)

                posimat = posimat + 1
                ' Each localpk row holds the record number in intermedio.sem, the chainage, the
                ' grade-line elevation and the point count.
                localpk(posimat, 0) = i
                localpk(posimat, 1) = pk
                localpk(posimat, 2) = cotarasan
                localpk(posimat, 3) = senumpun

            End If
        Next i

        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "

        TrackBar1.Minimum = 0
        TrackBar1.Maximum = posimat - 1

        ' PerformClick raises the Click event of ToolPrimerPerfil, so its handler runs once the
        ' model is built.
        ToolPrimerPerfil.PerformClick()

    End Sub

End Class
