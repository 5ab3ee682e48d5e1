' Parses a section points file and, when a second file name is set, an alignment file into
' fixed-length records kept in random-access intermediate files under direccionbase. For each
' alignment record, modelo_MDT computes the percent slopes to its neighbours and the apk range the
' record covers. It groups section points with equal sepk under header records and then gives each
' header an elevation. It relies on shared form state: the file names, palabra with rutina_punto,
' pkbus and cotaseccion with calcula_cota_rasante, and matalzalim and localpk. It leaves
' intermedio.sem open under numfichmedio, fills the station combo and the track bar, and finally
' clicks ToolPrimerPerfil.
Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

    Private Sub modelo_MDT()

        Dim c, d, m, n, p, aa, ab, tamregismedioalza, tamregismediosecc, tamregismediosecc2 As Integer
        Dim palabra_punto(10) As String, car, caracter, codigo As String
        Dim pk1, pko, cot1, cota2, cota3, dpkalzmin As Double, haydosfich As Boolean
        Dim pkalzmin, pkalzmax, pkfinant, longial, longial1 As Double
        Dim pendentrada, pendsalida, pktramini, pktramfin, pkini30000 As Double
        Dim tramini, tramfin As Integer
        Dim regismedioalza As regismedioalza
        Dim regismediosecc As regismediosecc
        Dim fichalzado As Integer
        Dim anseparacion As Integer
        Dim anasc As Integer
        Dim numascii As Integer
        Dim longitud As Integer
        Dim totmediosecc As Integer
        Dim PAK As Integer
        Dim dist As Integer
        Dim tramo, ab1, ab2, jj As Integer
        Dim codigputi As String

        If Trim(nomalzado2tot) <> "" Then haydosfich = True Else haydosfich = False

        ' A blank or whitespace-only nomalzado2tot skips every step that uses fichalzado and
        ' numfichmedioalza, and the section headers then get a fixed elevation instead of a
        ' computed one.
        If haydosfich = True Then fichalzado = FreeFile() : FileOpen(fichalzado, nomalzado2tot, OpenMode.Input)

        ' FreeFile returns the lowest unused file number, so each call must come right before its
        ' FileOpen; two calls in a row would hand out the same number.
        anasc = FreeFile()
        FileOpen(anasc, nomseccion2tot, OpenMode.Input)

        If haydosfich = True Then
            tamregismedioalza = Len(regismedioalza)
            numfichmedioalza = FreeFile()
            ' Random mode with the record length taken from Len of the structure lets FileGet and
            ' FilePut address whole records by number.
            FileOpen(numfichmedioalza, direccionbase & "\intermedio.alm", OpenMode.Random, OpenAccess.ReadWrite, , tamregismedioalza)
        End If

        tamregismediosecc = Len(regismediosecc)
        numfichmediosecc = FreeFile()
        FileOpen(numfichmediosecc, direccionbase & "\intermedio.sem", OpenMode.Random, OpenAccess.ReadWrite, , tamregismediosecc)

        tamregismediosecc2 = Len(regismediosecc)
        anseparacion = FreeFile()
        ' intermedio2.sem receives the raw section points; intermedio.sem receives the grouped
        ' copy that is built from it further down.
        FileOpen(anseparacion, direccionbase & "\intermedio2.sem", OpenMode.Random, OpenAccess.ReadWrite, , tamregismediosecc)

        If haydosfich = True Then

            palabra_punto(1) = "" : palabra_punto(2) = "" : palabra_punto(3) = "" : palabra_punto(4) = "" : palabra_punto(5) = ""

            ' Starting the counter at 3 makes the first record written number 4, which every later
            ' loop over records assumes.
            totmedioalza = 3

            formconvereje.proceso.Text = frase19
            formrepregraf.proceso.Text = frase19

            Do
                '*******************************recoge datos fichero medio alzado******************************************1
                car = LineInput(fichalzado)

                longitud = Len(car)
                ' Blank lines are skipped; Continue Do still evaluates the EOF test, so a blank
                ' last line ends the loop.
                If longitud = 0 Then Continue Do
                p = 1 : n = 0 : caracter = ""
' Spaces, commas and any character below code 33 separate tokens. Each run of other characters
' becomes palabra_punto(n), filled one character at a time, with n counting tokens from 1. For
' "100, 52.3  0 40" the slots hold 100, 52.3, 0 and 40.
recogedatos_fich_mt1:
                codigo = Mid(car, p, 1) : numascii = Asc(codigo)
                If codigo = " " Or codigo = "," Or numascii < 33 Then
                    p = p + 1 : If p <= longitud Then GoTo recogedatos_fich_mt1
                Else
                    n = n + 1
recogedatos_fich_mt2:
                    codigo = Mid(car, p, 1) : numascii = Asc(codigo)
                    If codigo = " " Or codigo = "," Or numascii < 33 Then caracter = "" : GoTo recogedatos_fich_mt1
                    caracter = caracter + codigo

                    palabra_punto(n) = caracter
                    p = p + 1 : If p <= longitud Then GoTo recogedatos_fich_mt2
                End If

                ' rutina_punto takes its input from the shared palabra field and returns its
                ' result there, so each slot is passed through it that way.
                For c = 1 To 10
                    palabra = palabra_punto(c)
                    rutina_punto()
                    palabra_punto(c) = palabra
                Next c

                pk = Val(palabra_punto(1))
                dpkalzmin = Val(palabra_punto(4))

                regismedioalza.apk = pk : regismedioalza.acota = Val(palabra_punto(2))
                ' alongi is twice the fourth token, so the half-length later used as apk ±
                ' alongi/2 equals the fourth token; apk 500 with a fourth token of 100 gives a
                ' range of 400 to 600.
                regismedioalza.alongi = dpkalzmin * 2
                regismedioalza.apenentra = 0 : regismedioalza.apensale = 0
                regismedioalza.apkinitram = 0 : regismedioalza.apkfintram = 0

                totmedioalza = totmedioalza + 1
                FilePut(numfichmedioalza, regismedioalza, totmedioalza)

                ' Clearing stops a line with fewer tokens from inheriting the previous line's
                ' values in these slots.
                palabra_punto(1) = "" : palabra_punto(2) = "" : palabra_punto(3) = "" : palabra_punto(4) = "" : palabra_punto(5) = ""

            Loop While EOF(fichalzado) = False

            If fichalzado <> 0 Then FileClose(fichalzado)

            '******************************************************************buscando trayectoria de acuerdos1

            formconvereje.proceso.Text = frase20
            formrepregraf.proceso.Text = frase20

            ' In this pass each record gets apenentra, the percent slope from the previous record,
            ' and apensale, the percent slope to the next one. For example, acota 50 at apk 100
            ' followed by acota 52 at apk 200 gives 2. Record 4 gets no entry slope and its alongi
            ' is set to 0.
            For c = 4 To totmedioalza - 1
                If c = 4 Then
                    FileGet(numfichmedioalza, regismedioalza, 4)
                    pk = regismedioalza.apk : cot1 = regismedioalza.acota
                    FileGet(numfichmedioalza, regismedioalza, 5)
                    pk1 = regismedioalza.apk : cota3 = regismedioalza.acota

                    pendsalida = (cota3 - cot1) / (pk1 - pk) * 100

                    FileGet(numfichmedioalza, regismedioalza, 4)
                    regismedioalza.apk = pk : regismedioalza.acota = cot1
                    regismedioalza.alongi = 0
                    regismedioalza.apenentra = 0 : regismedioalza.apensale = pendsalida
                    regismedioalza.apkinitram = 0 : regismedioalza.apkfintram = 0

                    FilePut(numfichmedioalza, regismedioalza, 4)
                End If

                If c <> 4 Then
                    FileGet(numfichmedioalza, regismedioalza, c - 1)
                    pko = regismedioalza.apk : cota2 = regismedioalza.acota

                    FileGet(numfichmedioalza, regismedioalza, c)
                    pk = regismedioalza.apk : cot1 = regismedioalza.acota
                    ' alongi passes through the Integer longitud, so only a whole-number value is
                    ' written back.
                    longitud = regismedioalza.alongi

                    FileGet(numfichmedioalza, regismedioalza, c + 1)
                    pk1 = regismedioalza.apk : cota3 = regismedioalza.acota

                    pendentrada = (cot1 - cota2) / (pk - pko) * 100
                    pendsalida = (cota3 - cot1) / (pk1 - pk) * 100

                    FileGet(numfichmedioalza, regismedioalza, c)
                    regismedioalza.apk = pk : regismedioalza.acota = cot1
                    regismedioalza.alongi = longitud
                    regismedioalza.apenentra = pendentrada : regismedioalza.apensale = pendsalida
                    regismedioalza.apkinitram = 0 : regismedioalza.apkfintram = 0

                    FilePut(numfichmedioalza, regismedioalza, c)

                    ' On the last pass the final record is written with the last exit slope as its
                    ' entry slope and with alongi 0.
                    If c = totmedioalza - 1 Then
                        FileGet(numfichmedioalza, regismedioalza, c + 1)
                        regismedioalza.apk = pk1 : regismedioalza.acota = cota3
                        regismedioalza.alongi = 0
                        regismedioalza.apenentra = pendsalida : regismedioalza.apensale = 0
                        regismedioalza.apkinitram = 0 : regismedioalza.apkfintram = 0

                        FilePut(numfichmedioalza, regismedioalza, c + 1)
                    End If

                End If
            Next c

            ' With exactly two data records the loop runs only for c = 4, which never reaches the
            ' last-record code above, so the final record is completed here.
            If totmedioalza = 5 Then
                FileGet(numfichmedioalza, regismedioalza, totmedioalza)
                regismedioalza.apk = pk1 : regismedioalza.acota = cota3
                regismedioalza.alongi = 0
                regismedioalza.apenentra = pendsalida : regismedioalza.apensale = 0
                regismedioalza.apkinitram = 0 : regismedioalza.apkfintram = 0

                FilePut(numfichmedioalza, regismedioalza, totmedioalza)
            End If

            '**************************************************************buscando tramo minimo acuerdos1

            formconvereje.proceso.Text = frase21
            formrepregraf.proceso.Text = frase21

            ' In this pass apkinitram and apkfintram get the apk range each record covers. A
            ' record with nonzero alongi covers apk ± alongi/2. A record with zero alongi covers
            ' the gap from the end of the previous record's half-length to the start of the next
            ' one's. With neighbours at 300 (alongi 100) and 700 (alongi 200), a zero-length
            ' record at 500 gets 350 to 600.
            For c = 4 To totmedioalza - 1
                If c > 4 Then
                    FileGet(numfichmedioalza, regismedioalza, c - 1)
                    pko = regismedioalza.apk : longial = regismedioalza.alongi
                    pkfinant = regismedioalza.apkfintram
                End If

                FileGet(numfichmedioalza, regismedioalza, c + 1)
                pk1 = regismedioalza.apk : longial1 = regismedioalza.alongi

                FileGet(numfichmedioalza, regismedioalza, c - 1)
                pko = regismedioalza.apk : longial = regismedioalza.alongi

                FileGet(numfichmedioalza, regismedioalza, c)
                pk = regismedioalza.apk : cot1 = regismedioalza.acota
                longitud = regismedioalza.alongi

                If c = 4 Then
                    ' Record 4 has no predecessor, so its range starts at its own apk.
                    pkalzmin = pk
                    If longial1 = 0 Then pkalzmax = pk1
                    If longial1 <> 0 Then pkalzmax = pk1 - (longial1 / 2)
                End If

                If c <> 4 Then
                    If longitud = 0 Then
                        If longial = 0 Then pkalzmin = pk
                        If longial <> 0 Then pkalzmin = pko + (longial / 2)
                        If longial1 = 0 Then pkalzmax = pk1
                        If longial1 <> 0 Then pkalzmax = pk1 - (longial1 / 2)
                    End If

                    If longitud <> 0 Then
                        pkalzmin = pk - (longitud / 2)
                        pkalzmax = pk + (longitud / 2)
                    End If
                End If

                FileGet(numfichmedioalza, regismedioalza, c)
                regismedioalza.apkinitram = pkalzmin : regismedioalza.apkfintram = pkalzmax
                FilePut(numfichmedioalza, regismedioalza, c)
            Next c

            ' The last record is outside the loop: it spans from the pkalzmax computed for the
            ' record before it up to its own apk. With a single data record the loop never runs,
            ' so pkalzmax is still 0.
            FileGet(numfichmedioalza, regismedioalza, totmedioalza)
            regismedioalza.apkinitram = pkalzmax
            regismedioalza.apkfintram = regismedioalza.apk
            FilePut(numfichmedioalza, regismedioalza, totmedioalza)

            formconvereje.proceso.Text = frase17
            formrepregraf.proceso.Text = frase17

        End If

        ' Record 1 of intermedio2.sem gets sepk 9 before any data; the point records start at 4.
        regismediosecc.sepk = 9
        FilePut(anseparacion, regismediosecc, 1)

        totmediosecc = 3 : tramini = 0 : tramfin = 0

        '*******************************recoge datos fichero secciones30000******************************************2

        dist = 0

        Do
            car = LineInput(anasc)
            longitud = Len(car)
            If longitud = 0 Then Continue Do
            p = 1 : n = 0 : caracter = ""
recogedatos_fich_mts:
            codigo = Mid(car, p, 1) : numascii = Asc(codigo)
            If codigo = " " Or codigo = "," Or numascii < 33 Then
                p = p + 1 : If p <= longitud Then GoTo recogedatos_fich_mts
            Else
                n = n + 1
recogedatos_fich_mt2s:
                codigo = Mid(car, p, 1) : numascii = Asc(codigo)
                If codigo = " " Or codigo = "," Or numascii < 33 Then caracter = "" : GoTo recogedatos_fich_mts
                caracter = caracter + codigo

                palabra_punto(n) = caracter
                p = p + 1 : If p <= longitud Then GoTo recogedatos_fich_mt2s
            End If

            For c = 1 To 10
                palabra = palabra_punto(c)
                rutina_punto()
                palabra_punto(c) = palabra
            Next c

            ' Token 1 goes to sepk, token 2 to sedista and token 3 to secota, and tokens 4 and 5
            ' are joined with a space into secodig. senumpun 0 marks a point record, as opposed to
            ' the header records made below.
            regismediosecc.sepk = Val(palabra_punto(1))
            regismediosecc.secota = Val(palabra_punto(3))

            regismediosecc.senumpun = 0
            regismediosecc.sedista = Val(palabra_punto(2))

            regismediosecc.secodig = palabra_punto(4) + " " + palabra_punto(5)

            totmediosecc = totmediosecc + 1
            FilePut(anseparacion, regismediosecc, totmediosecc)

            palabra_punto(1) = "" : palabra_punto(2) = "" : palabra_punto(3) = "" : palabra_punto(4) = "" : palabra_punto(5) = ""

        Loop While EOF(anasc) = False

        FileClose(anasc)

        ' Runs of consecutive records with equal sepk are copied to intermedio.sem, each run
        ' preceded by a header whose sepk is the run's value and whose senumpun is its length.
        ' Only adjacent equal values are grouped. For example, sepk 0,0,0,20,20 in records 4 to 8
        ' becomes header(0,3), three points, header(20,2) and two points in records 4 to 10.
        ab = 4
        pkbus = 0
        tramo = 1
        ab1 = 4
        d = 3

        FileGet(anseparacion, regismediosecc, 4)
        pk = regismediosecc.sepk : cot1 = regismediosecc.secota
        PAK = regismediosecc.senumpun
        dista = regismediosecc.sedista : codigputi = regismediosecc.secodig
        pkbus = pk
        Do
            ab = ab + 1 : If ab > totmediosecc Then Exit Do

            FileGet(anseparacion, regismediosecc, ab)
            pk = regismediosecc.sepk : cot1 = regismediosecc.secota
            PAK = regismediosecc.senumpun
            dista = regismediosecc.sedista : codigputi = regismediosecc.secodig

            If pk = pkbus Then
                ' tramo counts the records in the current run. A run that reaches the last record
                ' is written here, because no differing sepk follows to trigger the other branch.
                tramo = tramo + 1
                If ab = totmediosecc Then
                    d = d + 1
                    regismediosecc.sepk = pkbus
                    regismediosecc.senumpun = tramo : 'numero de puntos
                    regismediosecc.sedista = 0 : 'es la distancia entre pks
                    regismediosecc.secodig = "" : 'campo de codigo puntual
                    FilePut(numfichmediosecc, regismediosecc, d)
                    For m = ab1 To ab
                        FileGet(anseparacion, regismediosecc, m)
                        d = d + 1
                        FilePut(numfichmediosecc, regismediosecc, d)
                    Next m
                    totmediosecc = d
                    Exit Do
                End If
            ElseIf pk <> pkbus Then
                ' A new sepk closes the current run: the header goes first, then records ab1 to
                ' ab-1. The header keeps the secota left in the structure from the record just
                ' read, which the elevation pass later overwrites.
                pkini30000 = pk
                ab2 = ab
                d = d + 1
                regismediosecc.sepk = pkbus
                regismediosecc.senumpun = tramo : 'numero de puntos
                regismediosecc.sedista = 0 : 'es la distancia entre pks
                regismediosecc.secodig = "" : 'campo de codigo puntual
                FilePut(numfichmediosecc, regismediosecc, d)
                For m = ab1 To ab - 1
                    FileGet(anseparacion, regismediosecc, m)
                    d = d + 1
                    FilePut(numfichmediosecc, regismediosecc, d)

                Next m
                ' The new run starts at the current record with length 1. If that record is the
                ' last one, it is written at once as a one-point group.
                ab = ab2 : ab1 = ab2 : pkbus = pkini30000 : tramo = 1
                If ab = totmediosecc Then
                    d = d + 1
                    regismediosecc.sepk = pkbus
                    regismediosecc.senumpun = tramo : 'numero de puntos
                    regismediosecc.sedista = 0 : 'es la distancia entre pks
                    regismediosecc.secodig = "" : 'campo de codigo puntual
                    FilePut(numfichmediosecc, regismediosecc, d)
                    FileGet(anseparacion, regismediosecc, ab)
                    d = d + 1
                    FilePut(numfichmediosecc, regismediosecc, d)
                    totmediosecc = d
                    Exit Do
                End If
            End If

        Loop

        ' totmediosecc now holds the last record number written in intermedio.sem, which bounds
        ' every loop below.
        FileClose(anseparacion)

        formconvereje.proceso.Text = frase23
        formrepregraf.proceso.Text = frase23

        If haydosfich = True Then

            '*****************************************************************lee datos del medio alzado

            For jj = 4 To totmedioalza
                FileGet(numfichmedioalza, regismedioalza, jj)
                pktramini = regismedioalza.apkinitram : pktramfin = regismedioalza.apkfintram
                ' matalzalim rows use the alignment record numbers from 4, with column 0 as the
                ' range start and column 1 as the range end. They are filled before
                ' calcula_cota_rasante runs.
                matalzalim(jj, 0) = pktramini : matalzalim(jj, 1) = pktramfin
            Next jj

            For aa = 4 To totmediosecc
                FileGet(numfichmediosecc, regismediosecc, aa)
                pk = regismediosecc.sepk : PAK = regismediosecc.senumpun
                ' Only header records, which have a nonzero senumpun, get an elevation; pkbus
                ' carries the apk into calcula_cota_rasante and cotaseccion carries the result
                ' back.
                If PAK <> 0 Then
                    pkbus = pk
                    Call calcula_cota_rasante()
                    regismediosecc.secota = cotaseccion
                    FilePut(numfichmediosecc, regismediosecc, aa)
                End If
            Next aa

            If numfichmedioalza <> 0 Then FileClose(numfichmedioalza)

        Else
            For aa = 4 To totmediosecc
                FileGet(numfichmediosecc, regismediosecc, aa)
                pk = regismediosecc.sepk
                PAK = regismediosecc.senumpun : 'numero de puntos
                If PAK <> 0 Then
                    ' Without an alignment file every header gets the fixed secota 9999.
                    regismediosecc.secota = 9999
                    FilePut(numfichmediosecc, regismediosecc, aa)
                End If
            Next aa

        End If

        ' intermedio.sem stays open; other code reaches it through numfichmedio.
        numfichmedio = numfichmediosecc

        formconvereje.proceso.Text = frase18
        formrepregraf.proceso.Text = frase18

        ToolComboPK.Items.Clear()

        posimat = 0
        ' Row posimat of localpk, counted from 1, holds the header's record number, sepk, secota
        ' and point count. Rows follow the order in which sepk values enter ToolComboPK, so combo
        ' index i matches localpk row i + 1.
        For aa = 4 To totmediosecc
            FileGet(numfichmediosecc, regismediosecc, aa)
            pk = regismediosecc.sepk
            cotarasan = regismediosecc.secota
            PAK = regismediosecc.senumpun
            If PAK <> 0 Then
                ToolComboPK.Items.Add(pk)
                posimat = posimat + 1
                localpk(posimat, 0) = aa
                localpk(posimat, 1) = pk
                localpk(posimat, 2) = cotarasan
                localpk(posimat, 3) = PAK
            End If
        Next aa

        formconvereje.proceso.Text = " "
        formrepregraf.proceso.Text = " "

        'la barra horizontal debe reflejar nuevo PK

        TrackBar1.Minimum = 0
        ' The track bar gets one position per header, so its value uses the same zero-based index
        ' as the combo.
        TrackBar1.Maximum = posimat - 1
        ' PerformClick raises the button's Click event, so its handler runs only after localpk and
        ' the combo are filled.
        ToolPrimerPerfil.PerformClick()

    End Sub

End Class
