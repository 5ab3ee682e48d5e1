' Converts a CARTOMAP longitudinal-profile text export into a random-access file of regismedioalza
' records, one per vertex, with the first vertex at record 4. Lines are read one by one, the
' layout is recognised from header text, and each line that starts with a digit is split into
' fields whose PK, elevation, Kv and grade are written out. The file is then reworked in place in
' a fixed order: merge coincident PKs, grades between neighbours, curve lengths, removal of
' straight-through vertices, V7 vertex rebuilding, tangent start and end PKs, and Kv sign. Each
' pass reads what earlier passes wrote, and every deletion shifts later records down and
' decrements lc, so lc alone marks the last record. The sub returns lc in totinterAlza; on a
' failed check it shows a message and sets finalizar.
Imports System.Security.Cryptography
Imports System.Math
Imports Microsoft.Win32

Partial Module Modul_rutinas

    ''' <summary>
    ''' totinterAlza receives the index of the last record written, not the number of vertices,
    ''' because data starts at record 4. sserror is left empty even when a validation message
    ''' stopped the conversion, so callers must check finalizar for that case.
    ''' </summary>
    Public Sub converalza_de_CARTOMAP(ByVal fichAlza As String, ByVal fichinterAlza As String, ByRef totinterAlza As Integer, ByRef sserror As String)

        Dim Jestintra As Double
        Dim Jirregu As Double
        Dim iencon As Integer
        Dim k As Integer
        Dim kpk As Double
        Dim kcota As Double
        Dim iind As Integer
        Dim Kentrada As Double
        Dim iindc As Integer
        Dim kpkinicial As Double
        Dim kvariab As Double
        Dim vpensentra As Double
        Dim kcotainic As Double
        Dim kvinicial As Double
        Dim camber As Double
        Dim medio As regismedioalza
        medio = New regismedioalza

        Dim t As String
        Dim coma As Integer
        Dim campo(10) As String
        Dim car As String
        Dim punt As Double
        Dim lc, mifichaalzaent, miporcinter As Integer
        Dim cccaar As String
        Dim sseP8, sseP12, conver_alza_frase8, sseP4 As String
        Dim vpk4 As String
        Dim ktipoconver As String
        Dim entram As Double
        Dim entram1 As Double
        Dim entram2 As Double
        Dim psaleal As Double
        Dim longituddelregistro As Integer
        ' Holds the position of the last "+" in the PK text, which is used to join its two parts
        ' into one number.
        Dim troceocompuesto As Integer      'se usara cuando en cartomap, en lugar de un coma,
                                            'haya un "mas" entre 2 campos
        Dim ik, iascii, longit, i, ierr As Integer
        Dim parte1vpk4, parte2vpk4, trozotres As String
        Dim kpkinc, kcotainc, kvarinc, ielim, kpkin2, kcotai2, kvaria2 As Double
        Dim pendent, pendent1, pendent2 As Double
        Dim kpkant, kcotaant, kpk1, kcota1, kpk2, kcota2 As Double
        Dim longt, llinter, kpk4, kvarpk, kvarpk2 As Double
        Dim kvarka4, kvarentra, kvarsale, [long], llonginter, kint As Double

        On Error GoTo errcartomap

        sseP4 = leeretiqueta("conver_ejes", "frase0")   ' Error
        conver_alza_frase8 = leeretiqueta("conver_ejes", "frase24")
        sseP12 = leeretiqueta("conver_ejes", "frase29")
        sseP8 = leeretiqueta("conver_ejes", "frase28")

        ' The input is read sequentially, while the output is opened Random with the structure's
        ' length so that any record can be read or rewritten by index in the passes below.
        mifichaalzaent = FreeFile()
        FileOpen(mifichaalzaent, fichAlza, OpenMode.Input)

        longituddelregistro = Len(medio)   ' Nueva longitud del registro
        miporcinter = FreeFile()
        FileOpen(miporcinter, fichinterAlza, OpenMode.Random, OpenAccess.ReadWrite, , longituddelregistro)

        ' Record 1 only carries the value 9 in apk. Records 2 and 3 are not written here, and the
        ' first data record goes to 4 because lc starts at 3.
        medio.apk = 9
        FilePut(miporcinter, medio, 1)
        lc = 3                                'lc se usa para registrar en el porcentaje inter
        coma = 0
        ' The layout defaults to "antigua" and changes when a header line matches. The setting
        ' then holds for the rest of the file, and a later matching header overrides an earlier
        ' one.
        ktipoconver = "antigua"

        Do
            t = LineInput(mifichaalzaent)  ' Leer el siguiente registro del archivo
            t = Trim(t)

            ' The comparison is case-insensitive, so any line containing "longitud" in any case
            ' selects the V7 column layout.
            If InStr(1, t, "Longitud", CompareMethod.Text) Then
                ktipoconver = "V7"
            End If

            If InStr(1, t, "Kv", CompareMethod.Text) <> 0 And InStr(1, t, "Cota vértice", CompareMethod.Text) <> 0 Then
                ktipoconver = "antigua_2"
            End If

            coma = coma + 1           'registro leido en el fichero de cartomap

            longit = Len(t)        ' Para los datos de caracteres de alza
            If longit = 0 Then GoTo iintroCARTOMAP
            ' Only lines whose first character is a digit are treated as vertex data. Titles,
            ' headers and blank-led lines pass straight to the field reset.
            If Asc(Mid(t, 1, 1)) < 48 Or Asc(Mid(t, 1, 1)) > 57 Then

                'aqui cuando no es interpolacion

            Else

                'aquí el sub programa de interpolacion

                ik = 1
                k = 0
                cccaar = ""

                Do
                    car = Mid(t, ik, 1)
                    iascii = Asc(car)
                    ' Spaces, commas and any character below ASCII 33 (tabs included) separate
                    ' fields. Each run of other characters becomes campo(k) with k counting from
                    ' 1. More than ten fields raises error 9, which the handler reports
                    ' separately.
                    If car = " " Or car = "," Or iascii < 33 Then   'eliminamos espacios y comas
                        ik = ik + 1
                        If ik > longit Then Exit Do  ' Hemos procesado todos los caracteres de la línea
                    Else
                        k = k + 1
                        Do
                            car = Mid(t, ik, 1)
                            iascii = Asc(car)
                            If car = " " Or car = "," Or iascii < 33 Then   'eliminamos espacios y comas
                                cccaar = ""
                                Exit Do
                            Else
                                cccaar = cccaar & car
                                campo(k) = cccaar
                                ik = ik + 1
                                If ik > longit Then Exit Do
                            End If
                        Loop
                        If ik > longit Then Exit Do
                    End If

                Loop

                punt = 0
                kcota = 0
                Jirregu = 0
                kvarentra = 0
                kvarsale = 0
                Kentrada = 0
                kint = 0
                For i = 1 To 6
                    ' Each of the first six fields is passed through rutpunto before any of them
                    ' is converted with Val.
                    rutpunto(campo(i))
                Next i
                vpk4 = campo(1)
                ' The PK is written as kilometres "+" metres. For example, "1+250.5" has its "+"
                ' at position 2, which gives "1" and "250.5", joined as "1250.5", so Val yields
                ' 1250.5.
                For iencon = 1 To Len(vpk4)
                    If Mid(vpk4, iencon, 1) = "+" Then
                        troceocompuesto = iencon
                    End If
                Next
                parte1vpk4 = Mid(vpk4, 1, troceocompuesto - 1)
                parte2vpk4 = Mid(vpk4, troceocompuesto + 1, Len(vpk4) - troceocompuesto)
                trozotres = parte1vpk4 & parte2vpk4
                punt = Val(trozotres)

                ' In the old layout, field 3 is the elevation, field 5 the entry grade and field 6
                ' the Kv. The Kv text is also kept unchanged in columna1.
                If ktipoconver = "antigua" Then
                    lc = lc + 1
                    medio.apk = punt
                    medio.acota = Val(campo(3))
                    medio.akv = Val(campo(6))
                    medio.alongi = 0
                    medio.apenentra = Val(campo(5))
                    medio.apensale = 0
                    medio.apkinitram = 0
                    medio.apkfintram = 0
                    medio.columna1 = campo(6)
                    medio.columna2 = ""
                    medio.columna3 = ""
                    FilePut(miporcinter, medio, lc)
                End If

                If ktipoconver = "V7" Then
                    ' These values are overwritten on every data line, even ones skipped below.
                    ' After the loop they therefore hold the last line, which is appended as the
                    ' final vertex.
                    kpkinicial = punt
                    kcotainic = Val(campo(5))
                    kvinicial = Val(campo(9))
                    vpensentra = Val(campo(7))

                    ' A V7 line whose eighth field is zero is not written as a vertex. Its values
                    ' only survive if it turns out to be the last line.
                    If Val(campo(8)) = 0 Then GoTo saldelrepeat1

                    lc = lc + 1
                    medio.apk = punt
                    medio.acota = Val(campo(5))
                    medio.akv = Val(campo(9))
                    medio.alongi = 0
                    medio.apenentra = Val(campo(7))
                    medio.apensale = 0
                    medio.apkinitram = 0
                    medio.apkfintram = 0
                    medio.columna1 = campo(9)
                    medio.columna2 = ""
                    medio.columna3 = ""
                    FilePut(miporcinter, medio, lc)

saldelrepeat1:

                End If

                If ktipoconver = "antigua_2" Then
                    lc = lc + 1
                    medio.apk = punt
                    medio.acota = Val(campo(3))
                    medio.akv = Val(campo(6))
                    medio.alongi = 0
                    medio.apenentra = Val(campo(5))
                    medio.apensale = 0
                    medio.apkinitram = 0
                    medio.apkfintram = 0
                    medio.columna1 = campo(6)
                    ' The seventh field is kept as text in columna2. The coincident-PK pass below
                    ' uses it as the replacement elevation.
                    medio.columna2 = campo(7)
                    medio.columna3 = ""
                    FilePut(miporcinter, medio, lc)
                End If
            End If
iintroCARTOMAP:

            ' Fields are cleared so that a shorter next line cannot inherit values from this one.
            For i = 1 To 10 : campo(i) = "" : Next i
        Loop While Not EOF(mifichaalzaent)

        If ktipoconver = "V7" Then
            lc = lc + 1
            medio.apk = kpkinicial
            medio.acota = kcotainic
            medio.akv = kvinicial
            medio.alongi = 0
            medio.apenentra = vpensentra
            medio.apensale = 0
            medio.apkinitram = 0
            medio.apkfintram = 0
            medio.columna1 = CStr(kvinicial)
            medio.columna2 = ""
            medio.columna3 = ""
            FilePut(miporcinter, medio, lc)
        End If

        'CASOS EN QUE HAY PKs COINCIDENTES
        If ktipoconver = "antigua_2" Then
            ' Three consecutive records with the same Kv, where the middle one has a nonzero
            ' seventh field, collapse into one vertex. The middle record takes that elevation,
            ' then the record after it and the record before it are removed by shifting later
            ' records down.
            For iind = 5 To lc
                ' The For bound is fixed when the loop starts, but lc shrinks with each merge.
                ' This check keeps iind+1 within the records that still exist.
                If iind >= lc Then Exit For
                FileGet(miporcinter, medio, iind - 1)
                kpk = medio.apk
                kcota = medio.acota
                camber = medio.akv
                FileGet(miporcinter, medio, iind)
                kpkinc = medio.apk
                kcotainc = medio.acota
                kvarinc = medio.akv
                ielim = Val(medio.columna2)
                FileGet(miporcinter, medio, iind + 1)
                kpkin2 = medio.apk
                kcotai2 = medio.acota
                kvaria2 = medio.akv

                If camber = kvarinc And kvarinc = kvaria2 And ielim <> 0 Then
                    FileGet(miporcinter, medio, iind)
                    medio.acota = ielim
                    FilePut(miporcinter, medio, iind)

                    For i = iind + 2 To lc
                        FileGet(miporcinter, medio, i)
                        FilePut(miporcinter, medio, i - 1)
                        FileGet(miporcinter, medio, i - 1)
                        kpk = medio.apk
                        kcota = medio.acota
                    Next i
                    lc = lc - 1

                    For i = iind To lc
                        FileGet(miporcinter, medio, i)
                        FilePut(miporcinter, medio, i - 1)
                        FileGet(miporcinter, medio, i - 1)
                        kpk = medio.apk
                        kcota = medio.acota
                    Next i
                    lc = lc - 1
                End If
            Next iind
        End If

        ' Grades are in percent. For example, PK 1000 at elevation 100 followed by PK 1100 at
        ' elevation 102 gives (102-100)*100/100 = 2. The result becomes the exit grade of the
        ' first point and the entry grade of the next.
        For iind = 4 To lc - 1               'calculo de pendientes entre puntos de cota conocido
            FileGet(miporcinter, medio, iind)
            kpk = medio.apk
            kcota = medio.acota
            FileGet(miporcinter, medio, iind + 1)
            kpkin2 = medio.apk
            kcotai2 = medio.acota
            pendent = (kcotai2 - kcota) * 100 / (kpkin2 - kpk)
            ' The first vertex starts the profile, so it is given no Kv and no entry grade.
            If iind = 4 Then
                FileGet(miporcinter, medio, iind)
                medio.akv = 0
                medio.apenentra = 0
                FilePut(miporcinter, medio, iind)
            End If
            FileGet(miporcinter, medio, iind)
            medio.apensale = pendent
            FilePut(miporcinter, medio, iind)
            FileGet(miporcinter, medio, iind + 1)
            medio.apenentra = pendent
            FilePut(miporcinter, medio, iind + 1)
        Next iind

        If ktipoconver <> "V7" Then
            For iind = 4 To lc - 1            'calculos que afectan 'D'
                'calculos de los afectados por distancia
                FileGet(miporcinter, medio, iind)
                kpk = medio.apk
                kcota = medio.acota
                camber = medio.akv
                pendent1 = medio.apenentra
                pendent2 = medio.apensale

                If camber <> 0 Then
                    ' Curve length is |Kv × grade change / 100|. For example, Kv 5000 with grades
                    ' 2 and -1 gives |5000 × -3/100| = 150. Vertices with zero Kv keep alongi at
                    ' 0.
                    Jirregu = camber * ((pendent2 - pendent1) / 100)
                    Jirregu = Abs(Jirregu)
                    FileGet(miporcinter, medio, iind)
                    medio.alongi = Jirregu
                    FilePut(miporcinter, medio, iind)
                End If
            Next
        End If

        ' With lc below 4 no vertex was read, so conversion stops with the sseP8 message.
        If lc < 4 Then
            mensaje(sseP8, "A", sseP4, respuesta)
            finalizar = True
            GoTo fincartomap
        End If

        ' A vertex with zero Kv whose incoming and outgoing grades match to two decimals lies on a
        ' straight line, so it is removed. iind is stepped back so that the record shifted into
        ' its place is checked next.
        For iind = 5 To lc - 1           'Introduccion componentes de vértice
            FileGet(miporcinter, medio, iind - 1)           'lectura del punto anterior
            kpkant = medio.apk
            kcotaant = medio.acota

            FileGet(miporcinter, medio, iind)
            kpk1 = medio.apk
            kcota1 = medio.acota
            camber = medio.akv

            FileGet(miporcinter, medio, iind + 1)
            kpk2 = medio.apk
            kcota2 = medio.acota

            Jestintra = (kcota1 - kcotaant) / (kpk1 - kpkant) * 100
            pendent = (kcota2 - kcota1) / (kpk2 - kpk1) * 100

            If Round(Jestintra, 2) = Round(pendent, 2) And camber = 0 Then
                For iindc = iind + 1 To lc
                    FileGet(miporcinter, medio, iindc)
                    FilePut(miporcinter, medio, iindc - 1)
                Next
                lc = lc - 1
                iind = iind - 1
            Else

            End If
        Next iind

        ' In V7 the written points are not vertices. A point with Kv and the point after it are
        ' merged into one vertex halfway between them. The elevation is raised along the entry
        ' grade, and the distance between the two points becomes the curve length.
        If ktipoconver = "V7" Then
            For iind = 4 To lc - 1
                FileGet(miporcinter, medio, iind - 1)           'lectura del punto anterior
                kpkant = medio.apk
                kcotaant = medio.acota
                entram = medio.apenentra
                FileGet(miporcinter, medio, iind)
                kpk1 = medio.apk
                kcota1 = medio.acota
                entram1 = medio.apenentra
                camber = medio.akv
                FileGet(miporcinter, medio, iind + 1)
                kpk2 = medio.apk
                kcota2 = medio.acota
                entram2 = medio.apenentra
                kvarinc = medio.akv

                If iind = 4 Then
                    If camber = 0 Then
                        FileGet(miporcinter, medio, iind)
                        medio.apk = kpk1
                        medio.acota = kcota1
                        medio.akv = 0
                        medio.alongi = 0
                        medio.apenentra = 0
                        medio.apensale = entram1
                        medio.apkinitram = 0
                        medio.apkfintram = 0
                        FilePut(miporcinter, medio, iind)
                        psaleal = entram1
                        GoTo salir
                    End If

                    If camber <> 0 Then
                        ' Two consecutive points with different nonzero Kv cannot be merged into
                        ' one curve, so conversion stops with the sseP12 message.
                        If camber <> kvarinc And kvarinc <> 0 Then
                            mensaje(sseP12, "A", sseP4, respuesta)
                            finalizar = True
                            GoTo fincartomap
                        End If

                        ' For example, points at PK 1000 (elevation 50, entry grade 2) and PK 1100
                        ' give a vertex at PK 1050, elevation 50 + 50 × 0.02 = 51, with curve
                        ' length 100. The second point is then deleted by shifting later records
                        ' down.
                        Jirregu = kpk2 - kpk1
                        kpk1 = kpk1 + Jirregu / 2
                        kcota1 = kcota1 + (Jirregu / 2) * (entram1 / 100)
                        FileGet(miporcinter, medio, iind)
                        medio.apk = kpk1
                        medio.acota = kcota1
                        medio.akv = camber
                        medio.alongi = Jirregu
                        medio.apenentra = entram1
                        medio.apensale = entram2
                        medio.apkinitram = 0
                        medio.apkfintram = 0
                        FilePut(miporcinter, medio, iind)
                        psaleal = entram2

                        If iind < lc - 1 Then
                            For iindc = iind + 2 To lc
                                FileGet(miporcinter, medio, iindc)
                                FilePut(miporcinter, medio, iindc - 1)
                            Next
                            lc = lc - 1
                        End If
                    End If
                End If

                If iind <> 4 Then
                    If camber <> 0 Then
                        If camber <> kvarinc And kvarinc <> 0 Then
                            mensaje(sseP12, "A", sseP4, respuesta)
                            finalizar = True
                            GoTo fincartomap
                        End If

                        Jirregu = kpk2 - kpk1
                        kpk1 = kpk1 + Jirregu / 2
                        kcota1 = kcota1 + (Jirregu / 2) * (entram1 / 100)
                        FileGet(miporcinter, medio, iind)
                        medio.apk = kpk1
                        medio.acota = kcota1
                        medio.akv = camber
                        medio.alongi = Jirregu
                        medio.apenentra = entram1
                        medio.apensale = entram2
                        medio.apkinitram = 0
                        medio.apkfintram = 0
                        FilePut(miporcinter, medio, iind)
                        psaleal = entram2

                        If iind < lc - 1 Then
                            For iindc = iind + 2 To lc
                                FileGet(miporcinter, medio, iindc)
                                FilePut(miporcinter, medio, iindc - 1)
                            Next
                            lc = lc - 1
                        End If
                    End If

                    ' A vertex without Kv takes the exit grade carried from the previous vertex as
                    ' its entry grade, and takes its own stored entry grade as its exit grade.
                    ' That exit grade is then carried to the next vertex in psaleal.
                    If camber = 0 Then
                        Jirregu = 0
                        entram2 = entram1
                        entram1 = psaleal
                        FileGet(miporcinter, medio, iind)
                        medio.apk = kpk1
                        medio.acota = kcota1
                        medio.akv = 0
                        medio.alongi = Jirregu
                        medio.apenentra = entram1
                        medio.apensale = entram2
                        medio.apkinitram = 0
                        medio.apkfintram = 0
                        FilePut(miporcinter, medio, iind)
                        psaleal = entram2
                    End If
                End If
                ' At the last pair the final record takes the carried grade as its entry grade,
                ' has no exit grade, and the loop ends there.
                If iind = lc - 1 Then
                    entram1 = psaleal
                    FileGet(miporcinter, medio, iind + 1)
                    medio.alongi = 0
                    medio.apenentra = entram1
                    medio.apensale = 0
                    medio.apkinitram = 0
                    medio.apkfintram = 0
                    FilePut(miporcinter, medio, iind + 1)
                    Exit For
                End If
salir:
            Next
        End If

        ' For each vertex, the start of its tangent (apkinitram) and the end of its tangent
        ' (apkfintram) are derived from the curve lengths of its neighbours. In this loop "camber"
        ' holds the vertex's own curve length, not its Kv.
        For iind = 4 To lc - 1          'inicio final de cada tramo
            If iind > 4 Then
                FileGet(miporcinter, medio, iind - 1)
                kpk = medio.apk
                longt = medio.alongi
                kvariab = medio.apkfintram
            End If

            FileGet(miporcinter, medio, iind + 1)
            kpk4 = medio.apk
            llinter = medio.alongi

            If iind > 4 Then
                FileGet(miporcinter, medio, iind - 1)
                kpk = medio.apk
                longt = medio.alongi
            End If

            FileGet(miporcinter, medio, iind)
            kpk1 = medio.apk
            kcota1 = medio.acota
            camber = medio.alongi

            If iind = 4 Then
                If camber = 0 Then
                    kvarpk = kpk1

                    If llinter = 0 Then
                        kvarpk2 = kpk4
                    Else
                        kvarpk2 = kpk4 - llinter / 2
                    End If
                End If

                ' A vertex with a curve spans half the length on each side. For example, PK 1200
                ' with length 150 gives 1125 to 1275.
                If camber <> 0 Then
                    kvarpk = kpk1 - camber / 2
                    kvarpk2 = kpk1 + camber / 2
                End If
            End If

            If iind <> 4 Then
                If camber = 0 Then
                    If longt = 0 Then
                        kvarpk = kpk1
                    End If

                    If longt <> 0 Then
                        ' The tangent starts where the previous vertex's curve ends, at its PK
                        ' plus half its length.
                        kvarpk = kpk + longt / 2
                    End If

                    If llinter = 0 Then
                        kvarpk2 = kpk4
                    End If

                    If llinter <> 0 Then
                        ' The tangent ends where the next vertex's curve begins, at its PK minus
                        ' half its length.
                        kvarpk2 = kpk4 - llinter / 2
                    End If
                End If

                If camber <> 0 Then
                    kvarpk = kpk1 - camber / 2
                    kvarpk2 = kpk1 + camber / 2
                End If
            End If

            FileGet(miporcinter, medio, iind)
            medio.apkinitram = kvarpk
            medio.apkfintram = kvarpk2
            FilePut(miporcinter, medio, iind)
        Next iind

        ' The last vertex starts where the previous tangent ended and ends at its own PK.
        FileGet(miporcinter, medio, lc)
        medio.apkinitram = kvarpk2
        medio.apkfintram = medio.apk
        FilePut(miporcinter, medio, lc)

        ' CASOS EN QUE EL IRREGULAR ESTA EN SENTIDO CONTRARIO AL TRAMO
        For iind = 4 To lc
            FileGet(miporcinter, medio, iind)
            kvarka4 = medio.akv
            kvarentra = medio.apenentra
            kvarsale = medio.apensale
            [long] = medio.alongi

            If [long] = 0 Then
                GoTo huevos
            End If

            ' Kv is negated when its sign disagrees with the grade change. For example, Kv -3000
            ' with grades -1 then 2 (a rise of 3) becomes 3000. Vertices without a curve length
            ' are left unchanged.
            If kvarka4 < 0 And kvarsale - kvarentra > 0 Or kvarka4 > 0 And kvarsale - kvarentra < 0 Then
                medio.akv = -kvarka4
                FilePut(miporcinter, medio, iind)
            End If
huevos:
        Next

        ' At least two vertices (records 4 and 5) are needed to form a profile.
        If lc <= 4 Then
            mensaje(sseP12, "A", sseP4, respuesta)
            finalizar = True
            GoTo fincartomap
        End If

        If lc > 4 Then
            For iind = 4 To lc
                FileGet(miporcinter, medio, iind)
                kpk = medio.apk
                kcota = medio.acota
                llonginter = medio.alongi
                kvarentra = medio.apenentra
                kvarsale = medio.apensale

                Kentrada = medio.apkinitram
                kint = medio.apkfintram
                kvarka4 = medio.akv
            Next iind
        End If
fincartomap:

        ' Both files are closed on every normal exit, including the exits taken after a validation
        ' message.
        FileClose(mifichaalzaent)
        FileClose(miporcinter)

        totinterAlza = lc
        sserror = ""
        Exit Sub
errcartomap:
        ierr = Err.Number
        sserror = Err.Description
        If mifichaalzaent <> 0 Then FileClose(mifichaalzaent)
        If miporcinter <> 0 Then FileClose(miporcinter)
        ' Error 9 is raised for an index outside campo, for example a data line with more than ten
        ' fields. It gets its own message and returns without setting finalizar, leaving
        ' totinterAlza unchanged.
        If ierr = 9 Then
            mensaje(conver_alza_frase8, "A", sseP4, respuesta)
            Exit Sub
        End If
        mensaje(sserror, "A", sseP4, respuesta)
        finalizar = True
    End Sub  ' Fin Subrutina

End Module
