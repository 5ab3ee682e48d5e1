' Converts an ISPOL vertical alignment file into a random-access intermediate file of
' regismedioalza records; the input is either a point listing (extension RAS) or a results listing
' (extension RES). Each branch parses its text into one record per vertex from record 4 on. It
' then drops vertices that carry no curve and have the same grade on both sides, and fills in
' entering and exiting grades, curve lengths and the start and end chainage of each alignment
' stretch. Every pass reads neighbouring records with FileGet and writes them back with FilePut,
' so each pass depends on fields written by the pass before it. A final shared pass makes each
' curve parameter's sign agree with the change of grade, and the caller gets the index of the last
' record through totinterAlza.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module Modul_rutinas

    ''' <summary>
    ''' fichAlza is the source file, and its last three characters choose the format; fichinterAlza
    ''' is opened in Random mode and written in place. On success totinterAlza holds the last record
    ''' number and sserror is empty. If the extension is neither RAS nor RES, no file is opened and
    ''' totitera stays 0, so the common code at the end reports mens3 and sets finalizar.
    ''' </summary>
    Public Sub converalza_de_ISPOL(ByVal fichAlza As String, ByVal fichinterAlza As String, ByRef totinterAlza As Integer, ByRef sserror As String)
        '--- convierte ficheros ALZADO ISPOL al formato inteermedio
        Dim campos(30) As String
        Dim nomfich As String
        Dim mens1, mens2, mens3 As String
        Dim vv As Integer
        Dim j, k As Integer
        Dim scadena1, scadena2 As String
        Dim la As Integer
        Dim Ia As Integer
        Dim recorde As String
        Dim L1 As Integer
        Dim existek As Boolean
        Dim pkini, pkfin As Double
        Dim pka1, pka2, pka3, pkmed As Double
        Dim cota1, cota2, cota3 As Double
        Dim p1, p2 As Double
        Dim pkcodo, pkcodofin As Double
        Dim sentrada, ssalida, smedia, Larg, Taltecurv As Double
        Dim dsaltere, dsaltesal As Double
        Dim penentra, pensale, pkinitram, pkfintram As Double
        Dim iter, totitera As Integer
        Dim fileno, filen As Integer
        Dim icurv, curvac As Double
        Dim registroalza As regismedioalza


        '-- Alzado de ISPOL

        On Error GoTo 14464

        ' The message texts are read before any file work so the error handler at 14464 can show
        ' them.
        mens1 = leeretiqueta("conver_ejes", "frase0")
        mens2 = leeretiqueta("conver_ejes", "frase24")
        mens3 = leeretiqueta("conver_ejes", "frase29")

        ' Mid starting at Len - 2 takes the last three characters. A name shorter than three
        ' characters makes Mid raise an error, which lands in the handler.
        nomfich = Trim(fichAlza)

        ' Hay dos tipos de ficheros 
        ' primero Ficheros de pasos que tienen la extension RAS

        If UCase(Mid(nomfich, Len(nomfich) - 2, 3)) = "RAS" Then

            ' fileno is taken before the input file is opened and filen after it, so FreeFile
            ' hands out two different numbers.
            fileno = FreeFile()

            FileOpen(fileno, fichAlza, OpenMode.Input) 'rasante auxiliar

            ' The record length for Random mode is the size of the regismedioalza structure, so
            ' each FileGet/FilePut index addresses one whole record.
            vv = Len(registroalza)
            filen = FreeFile()

            FileOpen(filen, fichinterAlza, OpenMode.Random, OpenAccess.ReadWrite, , vv)
            ' primera linea del extension
            registroalza.apk = 9.0#
            ' Record 1 is a header whose apk is set to 9.0. Records 2 and 3 are not written, and
            ' vertex data starts at record 4 because totitera starts at 3 and is raised before
            ' each write.
            FilePut(filen, registroalza, 1)

            totitera = 3
            iter = 0


            '-- lee todos los registros fichero Alzado REC ispol

            Do

3055:               recorde = LineInput(fileno)
                iter = iter + 1
                L1 = Len(recorde)

                ' In a RAS file an empty line ends reading altogether, while lines starting with #
                ' are skipped through label 3044.
                If L1 = 0 Then
                    Exit Do
                End If
                If Mid(recorde, 1, 1) = "#" Then
                    GoTo 3044
                End If

                '-- Separacion de valores en colunmas
                j = 1
                k = 0
                ' Clearing campos keeps tokens from a longer previous line out of this one.
                Array.Clear(campos, 0, campos.Length)
                scadena2 = ""
                ' Spaces, commas and any character below code 33 separate fields, and each run of
                ' other characters becomes campos(k), with k counting from 1. For example,
                ' "1200.5, 834.2  x" gives campos(1)="1200.5", campos(2)="834.2" and
                ' campos(3)="x". Label 3024 skips separators and 3030 builds one token; at the
                ' next separator scadena2 is reset and the loop goes back to 3024 at the same
                ' position.
                Do Until j > L1

3024:                   scadena1 = Mid(recorde, j, 1)
                    la = Asc(scadena1)
                    If scadena1 = " " Or scadena1 = "," Or la < 33 Then
                        j = j + 1
                        If j <= L1 Then
                            GoTo 3024
                        Else
                            GoTo 3034
                        End If
                    End If
                    k = k + 1
3030:                   scadena1 = Mid(recorde, j, 1)
                    la = Asc(scadena1)

                    If scadena1 = " " Or scadena1 = "," Or la < 33 Then
                        scadena2 = ""
                    Else
                        scadena2 = scadena2 & scadena1
                        campos(k) = scadena2

                        j = j + 1
                        If j <= L1 Then
                            GoTo 3030
                        Else
                            GoTo 3034
                        End If
                    End If
                Loop

3034:               pka2 = 0.0#
                cota2 = 0.0#
                smedia = 0.0#
                penentra = 0.0#
                pensale = 0.0#
                pkinitram = 0.0#
                pkfintram = 0.0#
                icurv = 0.0#
                ' Each of the first eight fields goes through rutpunto before Val reads it.
                For j = 1 To 8
                    rutpunto(campos(j))
                Next j

                ' RAS layout used here: field 1 is the chainage, 2 the elevation, 7 the grade
                ' entering the vertex and 8 the curve parameter (also kept as text in columna1).
                ' Fields 3 and 5 are kept as text in columna2 and columna3 and are later read as
                ' the curve's start and end chainage.
                totitera = totitera + 1
                'almacena el total de abscisas en un matriz
                ' segun se van leyendo coordenadas
                registroalza.apk = Val(campos(1))
                registroalza.acota = Val(campos(2))
                registroalza.akv = Val(campos(8))
                registroalza.alongi = 0
                registroalza.apenentra = Val(campos(7))
                registroalza.apensale = 0
                registroalza.apkinitram = 0
                registroalza.apkfintram = 0
                registroalza.columna1 = campos(8)
                registroalza.columna2 = campos(3)
                registroalza.columna3 = campos(5)

                FilePut(filen, registroalza, totitera)

3044:
            Loop Until EOF(fileno)

            '----------------
            '     tableta
            '-----------

3066:           For Ia = 5 To totitera - 1
                ' For each inner vertex Ia, p1 and p2 are the grades in percent before and after
                ' it. When they agree to two decimals and akv is 0, the vertex is removed by
                ' shifting every later record down one place. Ia is then decremented so the record
                ' now at Ia is tested next. Example: (0,100), (100,101), (200,102) give p1 = p2 =
                ' 1, so the middle point goes. Starting at 5 means record 4 is always kept.
                FileGet(filen, registroalza, Ia - 1)
                pka1 = registroalza.apk
                cota1 = registroalza.acota

                FileGet(filen, registroalza, Ia)
                pka2 = registroalza.apk
                cota2 = registroalza.acota
                icurv = registroalza.akv
                FileGet(filen, registroalza, Ia + 1)
                pka3 = registroalza.apk
                cota3 = registroalza.acota
                ' These are Double divisions, so two neighbouring records with equal chainage give
                ' infinity or NaN here rather than raising an error.
                p1 = (cota2 - cota1) / (pka2 - pka1) * 100
                p2 = (cota3 - cota2) / (pka3 - pka2) * 100


                If Round(p1, 2) = Round(p2, 2) And icurv = 0 Then
                    ' recorre los registro para eliminar las rectas
                    For j = Ia + 1 To totitera
                        FileGet(filen, registroalza, j)
                        FilePut(filen, registroalza, j - 1)
                    Next j
                    ' The old copy of the last record stays in the file past the new totitera,
                    ' outside the range later passes read.
                    totitera = totitera - 1
                    Ia = Ia - 1
                End If

838:            Next Ia

            ' calculo a penciente entrada , pendiente salida y alineacion
            For Ia = 4 To totitera - 1
                ' The grade stored on record Ia is its entering grade, and the grade stored on Ia
                ' + 1 serves as its exiting grade.
                FileGet(filen, registroalza, Ia)
                pka2 = registroalza.apk
                cota2 = registroalza.acota
                sentrada = registroalza.apenentra
                icurv = registroalza.akv
                ' The curve's start and end chainage come back from the text columns filled while
                ' reading.
                pkcodo = Val(registroalza.columna2)
                pkcodofin = Val(registroalza.columna3)

                FileGet(filen, registroalza, Ia + 1)

                pka3 = registroalza.apk
                cota3 = registroalza.acota
                ssalida = registroalza.apenentra
                dsaltesal = registroalza.apensale
                curvac = registroalza.akv

                ' When the grade falls, the parameter's sign is flipped whatever it was; a zero
                ' parameter stays zero. Example: sentrada 2, ssalida -1, akv 3000 gives -3000.
                If (ssalida - sentrada) < 0 Then
                    icurv = -1 * icurv

                End If

                ' For the first vertex without a curve, both grades are set to the exiting grade.
                ' Both first-vertex cases jump to label 45, which also bypasses the final-record
                ' block further down.
                If Ia = 4 Then
                    ' primias coordenadas ver varios casos si curva o recta
                    If icurv = 0 Then
                        FileGet(filen, registroalza, Ia)
                        registroalza.apk = pka2
                        registroalza.acota = cota2
                        registroalza.akv = 0
                        registroalza.alongi = 0
                        registroalza.apenentra = ssalida
                        registroalza.apensale = ssalida
                        registroalza.apkinitram = 0
                        registroalza.apkfintram = 0
                        FilePut(filen, registroalza, Ia)

                        dsaltere = sentrada
                        GoTo 45
                    End If

                    ' es una curva circular de lectura
                    If icurv <> 0 Then
                        FileGet(filen, registroalza, Ia)
                        registroalza.apk = pka2
                        registroalza.acota = cota2
                        registroalza.akv = icurv
                        ' The curve length is end minus start of the curve; for example, 1150 and
                        ' 1350 give 200.
                        registroalza.alongi = pkcodofin - pkcodo

                        registroalza.apenentra = sentrada
                        registroalza.apensale = ssalida
                        registroalza.apkinitram = 0
                        registroalza.apkfintram = 0
                        FilePut(filen, registroalza, Ia)
                        GoTo 45
                    End If
                End If

                ' Inner vertices get the same fields. For a vertex without a curve, akv keeps the
                ' value already in the record.
                If Ia <> 4 Then
                    'ULTIMA coordenadas ver varios casos si curva o recta
                    If icurv <> 0 Then
                        'aqui tenemos que hacer la curva circular ya que el campo lee
                        FileGet(filen, registroalza, Ia)
                        registroalza.apk = pka2
                        registroalza.acota = cota2
                        registroalza.akv = icurv
                        registroalza.alongi = pkcodofin - pkcodo
                        registroalza.apenentra = sentrada
                        registroalza.apensale = ssalida
                        registroalza.apkinitram = 0
                        registroalza.apkfintram = 0
                        FilePut(filen, registroalza, Ia)
                    End If

                    If icurv = 0 Then
                        FileGet(filen, registroalza, Ia)
                        registroalza.apk = pka2
                        registroalza.acota = cota2
                        registroalza.alongi = 0
                        registroalza.apenentra = sentrada
                        registroalza.apensale = ssalida
                        registroalza.apkinitram = 0
                        registroalza.apkfintram = 0
                        FilePut(filen, registroalza, Ia)
                    End If
                End If
                ' On the last iteration the final record gets the last exiting grade as its
                ' entering grade, with no exiting grade and no curve length.
                If Ia = totitera - 1 Then
                    FileGet(filen, registroalza, Ia + 1)
                    registroalza.apk = pka3
                    registroalza.acota = cota3
                    registroalza.alongi = 0
                    registroalza.apenentra = ssalida
                    registroalza.apensale = 0
                    registroalza.apkinitram = 0
                    registroalza.apkfintram = 0
                    FilePut(filen, registroalza, Ia + 1)
                End If

45:
            Next Ia


            ' tramos de alineacion
            For Ia = 4 To totitera - 1
                ' This pass sets apkinitram and apkfintram, where the stretch for vertex Ia starts
                ' and ends. Ia + 1 supplies the next chainage and its curve length (Larg), and Ia
                ' - 1 supplies the previous ones (pkmed). At Ia = 4 that previous record is record
                ' 3, which this routine never writes, and its values are not used for the first
                ' vertex.
                If Ia > 4 Then
                    FileGet(filen, registroalza, Ia - 1)
                    pka1 = registroalza.apk
                    pkmed = registroalza.alongi
                    Taltecurv = registroalza.apkfintram
                End If
                FileGet(filen, registroalza, Ia + 1)
                pka3 = registroalza.apk
                Larg = registroalza.alongi
                FileGet(filen, registroalza, Ia - 1)
                pka1 = registroalza.apk
                pkmed = registroalza.alongi


                FileGet(filen, registroalza, Ia)
                pka2 = registroalza.apk
                cota2 = registroalza.acota
                smedia = registroalza.alongi

                ' The first stretch runs from the first vertex to the start of the next curve,
                ' which is the next chainage minus half that curve's length.
                If Ia = 4 Then
                    pkini = pka2
                    If Larg = 0 Then
                        pkfin = pka3
                    End If
                    If Larg <> 0 Then
                        pkfin = pka3 - Larg / 2
                    End If

                End If

                If Ia <> 4 Then

                    ' For a vertex without a curve, the stretch is the straight grade from the end
                    ' of the previous curve to the start of the next one.
                    If smedia = 0 Then
                        If pkmed = 0 Then
                            pkini = pka2
                        End If
                        If pkmed <> 0 Then
                            pkini = pka1 + pkmed / 2
                        End If

                        If Larg = 0 Then
                            pkfin = pka3
                        End If
                        If Larg <> 0 Then
                            pkfin = pka3 - Larg / 2
                        End If

                    End If


                    '-- quedan dos casos entre coordenadas medias con  medias-medias, medias-extremas


                    If smedia <> 0 Then
                        ' For a vertex with a curve, the stretch is the curve itself, centred on
                        ' the vertex. Example: vertices at 0, 500 (curve length 200) and 1000 give
                        ' stretches 0–400 and 400–600, and the last-stretch step below gives
                        ' 600–1000.
                        pkini = pka2 - smedia / 2
                        pkfin = pka2 + smedia / 2
                    End If
                End If

                FileGet(filen, registroalza, Ia)
                registroalza.apkinitram = pkini
                registroalza.apkfintram = pkfin
                FilePut(filen, registroalza, Ia)

            Next Ia

            'ultimo tramo
            FileGet(filen, registroalza, totitera)
            ' The final record's stretch starts where the last computed stretch ended and ends at
            ' its own chainage.
            registroalza.apkinitram = pkfin
            registroalza.apkfintram = registroalza.apk

            FilePut(filen, registroalza, totitera)

        End If

        '----------------------------------------------------------------************************************+

        nomfich = Trim(fichAlza)

        ' Hay dos tipos de ficheros 
        ' segundo ficheros de resultados que tienen la extension RES
        If UCase(Mid(nomfich, Len(nomfich) - 2, 3)) = "RES" Then

            ' The RES branch uses the same file opening and header layout as the RAS branch.
            fileno = FreeFile()

            FileOpen(fileno, fichAlza, OpenMode.Input) 'rasante auxiliar

            vv = Len(registroalza)
            filen = FreeFile()

            FileOpen(filen, fichinterAlza, OpenMode.Random, OpenAccess.ReadWrite, , vv)


            registroalza.apk = 9.0#
            FilePut(filen, registroalza, 1)


            totitera = 3
            iter = 0


            '-- lee todos los registros fichero Alzado REC ispol

            Do

13231:              recorde = LineInput(fileno)
                ' Asc needs a non-empty string, hence the guard. A line starting with character
                ' code 12 closes any open table and is skipped.
                If recorde <> "" Then
                    scadena1 = Mid(recorde, 1, 1)
                    la = Asc(scadena1)

                    If la = 12 Then
                        existek = False
                        GoTo 13220
                    End If
                End If


                iter = iter + 1
                L1 = Len(recorde)

                ' Unlike in RAS, an empty line is skipped and reading goes on.
                If L1 = 0 Then
                    GoTo 13220
                End If


                '-- Separacion de valores en colunmas
                j = 1
                ' campos is emptied only after a row is stored, so the checks below can still see
                ' tokens from a longer line read earlier.
                k = 0
                scadena2 = ""
                Do Until j > L1

13200:                  scadena1 = Mid(recorde, j, 1)
                    la = Asc(scadena1)
                    If scadena1 = " " Or scadena1 = "," Or la < 33 Then
                        j = j + 1
                        If j <= L1 Then
                            GoTo 13200
                        Else
                            GoTo 13210
                        End If
                    End If
                    k = k + 1
13206:                  scadena1 = Mid(recorde, j, 1)
                    la = Asc(scadena1)

                    If scadena1 = " " Or scadena1 = "," Or la < 33 Then
                        scadena2 = ""
                    Else
                        scadena2 = scadena2 & scadena1
                        campos(k) = scadena2

                        j = j + 1
                        If j <= L1 Then
                            GoTo 13206
                        Else
                            GoTo 13210
                        End If
                    End If
                Loop

13210:              If Trim(campos(1)) = "PENDIENTE" And Trim(campos(2)) = "LONGITUD" Then
                    ' A line whose first two tokens are PENDIENTE and LONGITUD opens the table,
                    ' and the next two lines are read and discarded unparsed.
                    existek = True
                    recorde = LineInput(fileno)
                    recorde = LineInput(fileno)
                    GoTo 13220
                End If

                ' Inside the table, lines starting with ---- are skipped, and a row whose first
                ' six fields all read as zero closes the table.
                If existek = True And Mid(campos(1), 1, 4) = "----" Then
                    GoTo 13220
                End If
                If existek = True And Val(campos(1)) = 0 And Val(campos(2)) = 0 And Val(campos(3)) = 0 And Val(campos(4)) = 0 And Val(campos(5)) = 0 And Val(campos(6)) = 0 Then
                    existek = False
                    GoTo 13220

                End If

                pka2 = 0.0#
                cota2 = 0.0#
                smedia = 0.0#
                penentra = 0.0#
                pensale = 0.0#
                pkinitram = 0.0#
                pkfintram = 0.0#
                For j = 1 To 10
                    rutpunto(campos(j))
                Next j

                ' Only rows inside an open table become records.
                If existek = False Then
                    GoTo 13220
                Else

                    ' RES layout: the first stored row gives chainage and elevation in fields 1
                    ' and 2 and has no curve. Later rows give the entering grade in field 1, curve
                    ' length in 2, curve parameter in 3, chainage in 4, elevation in 5, and curve
                    ' start and end chainage in fields 6 and 8.
                    If totitera = 3 Then
                        pka2 = Val(campos(1))
                        cota2 = Val(campos(2))
                        smedia = 0
                        sentrada = 0
                        icurv = 0

                    End If
                    If totitera <> 3 Then
                        pka2 = Val(campos(4))
                        cota2 = Val(campos(5))
                        smedia = Val(campos(2))
                        sentrada = Val(campos(1))
                        icurv = Val(campos(3))
                        pkcodo = Val(campos(6))
                        pkcodofin = Val(campos(8))
                    End If


                    totitera = totitera + 1

                    'almacena el total de abscisas en un matriz
                    ' segun se van leyendo coordenadas
                    registroalza.apk = pka2
                    registroalza.acota = cota2
                    registroalza.akv = icurv

                    registroalza.alongi = smedia
                    registroalza.apenentra = sentrada
                    registroalza.apensale = 0

                    registroalza.apkinitram = 0
                    registroalza.apkfintram = 0
                    ' columna1 receives the parameter converted to text under Option Strict Off.
                    ' columna2 and columna3 hold the curve chainages as text via Str and are read
                    ' back with Val in the grade pass.
                    registroalza.columna1 = icurv
                    registroalza.columna2 = Str(pkcodo)
                    registroalza.columna3 = Str(pkcodofin)

                    FilePut(filen, registroalza, totitera)
                    For j = 1 To 10
                        campos(j) = ""
                    Next j
                End If

13220:
            Loop Until EOF(fileno)


            '----------------
            ' crea tableta
            '-----------

13242:          For Ia = 5 To totitera - 1

                ' This is the same straight-grade removal as in the RAS branch, applied to the RES
                ' records.
                FileGet(filen, registroalza, Ia - 1)
                pka1 = registroalza.apk
                cota1 = registroalza.acota

                FileGet(filen, registroalza, Ia)
                pka2 = registroalza.apk
                cota2 = registroalza.acota
                icurv = registroalza.akv
                FileGet(filen, registroalza, Ia + 1)
                pka3 = registroalza.apk
                cota3 = registroalza.acota
                p1 = (cota2 - cota1) / (pka2 - pka1) * 100
                p2 = (cota3 - cota2) / (pka3 - pka2) * 100


                If Round(p1, 2) = Round(p2, 2) And icurv = 0 Then
                    ' recorre los registro para eliminar las rectas
                    For j = Ia + 1 To totitera
                        FileGet(filen, registroalza, j)
                        FilePut(filen, registroalza, j - 1)
                    Next j
                    totitera = totitera - 1
                    Ia = Ia - 1
                End If

840:            Next Ia


            '---- calculo a penciente entrada , pendiente salida y alineacion


            For Ia = 4 To totitera - 1
                FileGet(filen, registroalza, Ia)
                pka2 = registroalza.apk
                cota2 = registroalza.acota
                sentrada = registroalza.apenentra
                ' Each text column goes through rutpunto and then Val to recover the curve
                ' parameter and the curve's start and end chainage.
                palabra = registroalza.columna1
                rutpunto(palabra)
                icurv = Val(palabra)
                palabra = registroalza.columna2
                rutpunto(palabra)
                pkcodo = Val(palabra)
                palabra = registroalza.columna3
                rutpunto(palabra)
                pkcodofin = Val(palabra)


                FileGet(filen, registroalza, Ia + 1)

                ' For every pair except the last, the next vertex's values come from its apk,
                ' acota and apenentra fields.
                If Ia <> totitera - 1 Then
                    pka3 = registroalza.apk
                    cota3 = registroalza.acota
                    ssalida = registroalza.apenentra
                    dsaltesal = registroalza.apensale
                    curvac = registroalza.akv
                End If
                ' For the last pair, the next chainage is read from the final record's alongi
                ' field and its elevation from columna1, and the final record is rewritten with
                ' these below.
                If Ia = totitera - 1 Then
                    pka3 = registroalza.alongi
                    ssalida = registroalza.apenentra

                    palabra = registroalza.columna1
                    rutpunto(palabra)
                    cota3 = Val(palabra)

                End If


                ' This branch leaves akv unchanged; its sign is settled by the pass after both
                ' branches. The first vertex always gets curve length 0 and has no jump, so the
                ' final-record block still runs.
                If Ia = 4 Then
                    FileGet(filen, registroalza, Ia)
                    registroalza.apk = pka2
                    registroalza.acota = cota2
                    registroalza.alongi = 0

                    registroalza.apenentra = sentrada
                    registroalza.apensale = ssalida
                    registroalza.apkinitram = 0
                    registroalza.apkfintram = 0
                    FilePut(filen, registroalza, Ia)

                End If

                If Ia <> 4 Then
                    '--
                    If icurv <> 0 Then
                        FileGet(filen, registroalza, Ia)
                        registroalza.apk = pka2
                        registroalza.acota = cota2
                        ' The curve length is recomputed from the curve chainages and replaces the
                        ' length read from field 2.
                        registroalza.alongi = pkcodofin - pkcodo

                        registroalza.apenentra = sentrada
                        registroalza.apensale = ssalida
                        registroalza.apkinitram = 0
                        registroalza.apkfintram = 0
                        FilePut(filen, registroalza, Ia)
                    End If
                    If icurv = 0 Then
                        FileGet(filen, registroalza, Ia)
                        registroalza.apk = pka2
                        registroalza.acota = cota2

                        registroalza.alongi = 0

                        registroalza.apenentra = sentrada
                        registroalza.apensale = ssalida
                        registroalza.apkinitram = 0
                        registroalza.apkfintram = 0
                        FilePut(filen, registroalza, Ia)

                    End If
                End If

                ' The final record gets the last exiting grade as its entering grade, and its
                ' curve length and exiting grade are cleared.
                If Ia = totitera - 1 Then
                    FileGet(filen, registroalza, Ia + 1)
                    registroalza.apk = pka3
                    registroalza.acota = cota3
                    registroalza.alongi = 0

                    registroalza.apenentra = ssalida
                    registroalza.apensale = 0
                    registroalza.apkinitram = 0
                    registroalza.apkfintram = 0
                    FilePut(filen, registroalza, Ia + 1)
                End If

            Next Ia


            ' tramos de alineacion
            For Ia = 4 To totitera - 1
                ' This is the same stretch computation as in the RAS branch.
                If Ia > 4 Then
                    FileGet(filen, registroalza, Ia - 1)
                    pka1 = registroalza.apk
                    pkmed = registroalza.alongi
                    Taltecurv = registroalza.apkfintram
                End If
                FileGet(filen, registroalza, Ia + 1)
                pka3 = registroalza.apk
                Larg = registroalza.alongi
                FileGet(filen, registroalza, Ia - 1)
                pka1 = registroalza.apk
                pkmed = registroalza.alongi


                FileGet(filen, registroalza, Ia)
                pka2 = registroalza.apk
                cota2 = registroalza.acota
                smedia = registroalza.alongi

                If Ia = 4 Then
                    pkini = pka2
                    If Larg = 0 Then
                        pkfin = pka3
                    End If
                    If Larg <> 0 Then
                        pkfin = pka3 - Larg / 2
                    End If

                End If

                If Ia <> 4 Then
                    If smedia = 0 Then
                        If pkmed = 0 Then
                            pkini = pka2
                        End If
                        If pkmed <> 0 Then
                            pkini = pka1 + pkmed / 2
                        End If

                        If Larg = 0 Then
                            pkfin = pka3
                        End If
                        If Larg <> 0 Then
                            pkfin = pka3 - Larg / 2
                        End If

                    End If


                    '-- quedan dos casos entre coordenadas medias con  medias-medias, medias-extremas


                    If smedia <> 0 Then
                        pkini = pka2 - smedia / 2
                        pkfin = pka2 + smedia / 2
                    End If
                End If

                FileGet(filen, registroalza, Ia)

                registroalza.apkinitram = pkini
                registroalza.apkfintram = pkfin

                FilePut(filen, registroalza, Ia)

            Next Ia
            ' ultimo tramo

            FileGet(filen, registroalza, totitera)
            registroalza.apkinitram = pkfin
            registroalza.apkfintram = registroalza.apk


            FilePut(filen, registroalza, totitera)
        End If


        ' This pass runs for both formats. For each vertex with a curve length, akv is negated
        ' when its sign disagrees with pensale - penentra; since And binds tighter than Or, the
        ' test is (negative and grade rising) or (positive and grade falling). Example: penentra
        ' 2, pensale -1, akv 3000 gives -3000.
        For Ia = 4 To totitera
            FileGet(filen, registroalza, Ia)
            icurv = registroalza.akv

            penentra = registroalza.apenentra
            pensale = registroalza.apensale
            smedia = registroalza.alongi

            If smedia <> 0 Then
                If icurv < 0 And (pensale - penentra) > 0 Or icurv > 0 And (pensale - penentra) < 0 Then
                    registroalza.akv = -icurv
                    FilePut(filen, registroalza, Ia)
                End If
            End If
        Next Ia


        ' A totitera of 4 or less means fewer than two vertices are left, or no format matched.
        ' The routine then shows mens3, sets finalizar and returns without touching totinterAlza
        ' or sserror.
        If totitera <= 4 Then
            mensaje(mens3, "A", mens1, respuesta)
            finalizar = True

            If fileno <> 0 Then FileClose(fileno)
            If filen <> 0 Then FileClose(filen)
            Exit Sub
        End If

        If totitera > 4 Then


            For Ia = 4 To totitera
                FileGet(filen, registroalza, Ia)
                pka2 = registroalza.apk
                cota2 = registroalza.acota
                smedia = registroalza.alongi
                penentra = registroalza.apenentra
                pensale = registroalza.apensale
                pkinitram = registroalza.apkinitram
                pkfintram = registroalza.apkfintram
                icurv = registroalza.akv
            Next Ia

        End If

        FileClose(fileno)
        FileClose(filen)

        ' The value returned is the last record number, which is 3 plus the number of kept
        ' vertices; five vertices give 8.
        totinterAlza = totitera
        sserror = ""
        Exit Sub

14464:      Select Case Err.Number
            ' Error 9 (an index out of range, such as a line with more than 30 tokens) only shows
            ' mens2 and leaves totinterAlza as it was. Any other error sets it to 0 and sets
            ' finalizar. Both paths return the error text in sserror and close whichever files are
            ' open.
            Case 9
                mensaje(mens2, "A", mens1, respuesta)
            Case Else
                totinterAlza = 0
                mensaje(Err.Description, "A", mens1, respuesta)
                finalizar = True
        End Select
        sserror = Err.Description
        If fileno <> 0 Then FileClose(fileno)
        If filen <> 0 Then FileClose(filen)


    End Sub
End Module
