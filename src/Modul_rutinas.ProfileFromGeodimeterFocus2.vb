' Converts a vertical-profile listing into a random-access file of regismedioalza records, with
' one sub for each input layout: converalza_de_GEODIMETER3D reads code=value lines and
' converalza_de_FOCUS2 reads lines of separated fields. Both subs write a header record with apk 9
' in record 1 and leave records 2 and 3 unwritten. Each point or curve then gets its own record
' from record 4 on. Later passes reread neighbouring records to fill incoming and outgoing grades
' in percent, the chainages where each element starts and ends, and a curve value in akv. The
' number of the last record goes back in totinterAlza, and sserror is empty on success.
Option Strict Off
Option Explicit On

Partial Module Modul_rutinas

    ''' <summary>
    ''' Reads every code=value pair into alzfich. Pairs coded 80 and 39 become point records, and
    ''' each 80,39,84,80,39 run becomes one curve record. A second pass fills grades and element
    ''' limits, and a third replaces akv by curve length over grade change. Callers read records 4
    ''' through totinterAlza.
    ''' </summary>
    Public Sub converalza_de_GEODIMETER3D(ByVal fichAlza As String, ByVal fichinterAlza As String, ByRef totinterAlza As Integer, ByRef sserror As String)

        '**   PROCEDIMIENTO PARA PASAR EL FICHERO ALZAS DE UNA
        '**   LECTURA  ORIGINAL DEL GEODIMETER3D AL FICHERO ALZAS NORMALIZADO
        '**   =====================================================================================

        Dim a As String
        Dim codigo As String
        Dim h As String
        Dim lindato As String

        Dim i, j, k, jj, jjj, fichalz, fichintalz As Integer
        Dim lonreg As Integer
        Dim ssnumpre, ssnumpk, bbbb As Integer

        Dim numelem As Double

        Dim apk As Double
        Dim acota As Double
        Dim sradio As Double
        Dim apenant As Double
        Dim apenpos As Double

        Dim ssradioant As Double
        Dim ssradiopost As Double

        Dim adea As Double
        Dim adelc As Double

        Dim cotaant As Double
        Dim cotapost As Double
        Dim apenantant As Double
        Dim apenposant As Double
        Dim apkfinant As Double
        Dim apkinipost As Double
        Dim apkfinpost As Double
        Dim akinipost As Double

        ' Rows 1 to 2000 hold the code in column 0 and the value in column 1, and row 0 is unused.
        ' A 2001st entry raises error 9, which the handler reports with frase24.
        Dim alzfich(2000, 1) As Double

        Dim sslinea As String
        Dim linea1 As String

        Dim apkinitra As Double
        Dim akinitra As Double
        Dim apkfintra As Double
        Dim akfintra As Double

        Dim regalza As regismedioalza

        On Error GoTo Err_Handler

        a = leeretiqueta("conver_ejes", "frase0")

        sslinea = leeretiqueta("conver_ejes", "frase24")
        linea1 = leeretiqueta("conver_ejes", "frase29")

        fichalz = FreeFile()
        FileOpen(fichalz, fichAlza, OpenMode.Input)
        ' The record length comes from the structure size, so FilePut and FileGet by record number
        ' address fixed slots.
        lonreg = Len(regalza)
        fichintalz = FreeFile()
        FileOpen(fichintalz, fichinterAlza, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonreg)

        '***     ESCRIBIMOS UNA CABECERA EN EL FICHERO INTERMEDIO ALZADO
        regalza.apk = 9
        ' Data starts at record 4 because jjj starts at 3 and is incremented before each put.
        FilePut(fichintalz, regalza, 1)

        'LEO EL FICHERO COMPLETO DE DATOS ALZADO PARA TRABAJARLO

        jjj = 3
        ssnumpre = 0 : ssnumpk = 0 : j = 0 : k = 0
        Do
            lindato = LineInput(fichalz)
            lindato = Trim(lindato)
            ' Blank lines are skipped rather than ending the read.
            If Len(lindato) = 0 Then Continue Do
            ' Splits at the first '='. A nonblank line without one gives jj 0, and Mid with length
            ' -1 then raises an error that ends in the handler's Case Else.
            jj = InStr(1, lindato, "=", CompareMethod.Text)
            codigo = Mid(lindato, 1, jj - 1)
            h = Mid(lindato, jj + 1, Len(lindato) - jj)
            ' rutpunto is applied to the value text before Val reads it. Val stops at the first
            ' character it cannot parse.
            rutpunto(h)
            'se pone  el trabajo en el array file(,)

            k = k + 1
            alzfich(k, 0) = Val(codigo)
            alzfich(k, 1) = Val(h)
        Loop Until EOF(fichalz)
        FileClose(fichalz)

        bbbb = k

        'COGE DEL ARRAY
        i = 1
        Do Until i + 1 > bbbb
            ' Because of the And, a pair is skipped only when the code here is not 80 and the next
            ' code is not 39. When just one of them matches, the other of apk and acota keeps its
            ' value from the previous pair. A skip ends the scan when fewer than two entries would
            ' remain.
            If Not alzfich(i, 0) = 80 And Not alzfich(i + 1, 0) = 39 Then
                If Not i + 2 > bbbb Then
                    i = i + 1
                    Continue Do
                End If
                Exit Do
            End If

            If alzfich(i, 0) = 80 Then
                apk = alzfich(i, 1)
            End If

            If alzfich(i + 1, 0) = 39 Then
                acota = alzfich(i + 1, 1)
            End If

            ' A pair that ends the array is written as the last point, and the scan stops there.
            If i + 1 = bbbb Then
                jjj = jjj + 1
                regalza.apk = apk
                regalza.acota = acota
                regalza.akv = 0
                regalza.alongi = 0
                regalza.apenentra = 0
                regalza.apensale = 0
                regalza.apkinitram = 0
                regalza.apkfintram = 0
                regalza.columna1 = ""
                regalza.columna2 = ""
                regalza.columna3 = ""
                FilePut(fichintalz, regalza, jjj)
                Exit Do
            End If

            ' The pattern 80,39,80 is a plain change point, and 80,39,84,80,39 is a curve between
            ' the two chainages. A curve must have an entry after it, since the last record must
            ' be a point. Any other layout ends the scan and drops the remaining entries.
            If i + 3 <= bbbb And alzfich(i + 2, 0) = 80 Then
                jjj = jjj + 1
                regalza.apk = apk
                regalza.acota = acota
                regalza.akv = 0
                regalza.alongi = 0
                regalza.apenentra = 0
                regalza.apensale = 0
                regalza.apkinitram = 0
                regalza.apkfintram = 0
                regalza.columna1 = ""
                regalza.columna2 = ""
                regalza.columna3 = ""
                FilePut(fichintalz, regalza, jjj)
                i = i + 2
            Else
                If i + 4 < bbbb And alzfich(i + 2, 0) = 84 And alzfich(i + 3, 0) = 80 And alzfich(i + 4, 0) = 39 Then
                    ' The value coded 84 becomes 1/(2v) in akv, so v = 0.0005 gives 1000. The next
                    ' pass only checks whether it is non-zero, to tell curves from points, and the
                    ' third pass overwrites it.
                    sradio = 1 / alzfich(i + 2, 1) / 2
                    apkfintra = alzfich(i + 3, 1)
                    akfintra = alzfich(i + 4, 1)
                    jjj = jjj + 1
                    regalza.apk = 0
                    regalza.acota = 0
                    regalza.akv = sradio
                    regalza.alongi = 0
                    regalza.apenentra = 0
                    regalza.apensale = 0
                    ' A curve record keeps its start and end chainages in the tram fields, and its
                    ' start and end elevations as text in columna1 and columna2. apk and acota
                    ' stay 0 until the next pass.
                    regalza.apkinitram = apk
                    regalza.apkfintram = apkfintra
                    regalza.columna1 = Str(acota)
                    regalza.columna2 = Str(akfintra)
                    regalza.columna3 = ""
                    FilePut(fichintalz, regalza, jjj)
                    ' Skips the five entries of the curve and lands on the point that follows it.
                    i = i + 5
                Else
                    Exit Do
                End If
            End If
        Loop

        ' The second pass walks records 4 to jjj in order. The previous record's outgoing grade
        ' and end chainage feed this record's incoming side. The next record's chainage and
        ' elevation give the outgoing grade, or its start chainage and start elevation when it is
        ' a curve.
        apkinipost = 0 : akinipost = 0
        i = 4
        Do While i <= jjj
            If i <> 4 Then
                FileGet(fichintalz, regalza, i - 1)
                adea = regalza.apk
                cotaant = regalza.acota
                ssradioant = regalza.akv
                apenantant = regalza.apenentra
                apkfinant = regalza.apkfintram
                apenposant = regalza.apensale
            End If

            FileGet(fichintalz, regalza, i)
            apk = regalza.apk
            acota = regalza.acota
            sradio = regalza.akv
            apenant = regalza.apenentra
            apenpos = regalza.apensale
            apkinitra = regalza.apkinitram
            apkfintra = regalza.apkfintram
            akinitra = Val(regalza.columna1)
            akfintra = Val(regalza.columna2)

            'tratando las 2 primeras columnas
            If Not i + 1 > jjj Then
                FileGet(fichintalz, regalza, i + 1)
                adelc = regalza.apk
                cotapost = regalza.acota
                ssradiopost = regalza.akv
                apkinipost = regalza.apkinitram
                apkfinpost = regalza.apkfintram
                akinipost = Val(regalza.columna1)
            End If

            If i = 4 Then
                apenant = 0

                If ssradiopost = 0 Then
                    ' Grade in percent: chainage 0 at elevation 100 and chainage 100 at elevation
                    ' 102 give (102-100)/(100-0)*100 = 2.
                    apenpos = (cotapost - acota) / (adelc - apk) * 100
                Else
                    apenpos = (akinipost - acota) / (apkinipost - apk) * 100
                End If

                apkinitra = apk
                If ssradiopost = 0 Then
                    apkfintra = adelc
                Else
                    apkfintra = apkinipost
                End If

                FileGet(fichintalz, regalza, i)
                regalza.apenentra = apenant
                regalza.apensale = apenpos
                regalza.apkinitram = apkinitra
                regalza.apkfintram = apkfintra
                FilePut(fichintalz, regalza, i)
            End If

            ' A middle point starts where the previous element ended. This relies on each record's
            ' predecessor having been rewritten earlier in the same pass.
            If Not (i = 4) And Not i = jjj Then
                If sradio = 0 Then
                    apkinitra = apkfinant

                    If ssradiopost = 0 Then
                        apkfintra = adelc
                    Else
                        apkfintra = apkinipost
                    End If

                    apenant = apenposant

                    If ssradiopost = 0 Then
                        apenpos = (cotapost - acota) / (adelc - apk) * 100
                    Else
                        apenpos = (akinipost - acota) / (apkinipost - apk) * 100
                    End If

                    'guarda columnas 10 a 13
                    FileGet(fichintalz, regalza, i)
                    regalza.apenentra = apenant
                    regalza.apensale = apenpos
                    regalza.apkinitram = apkinitra
                    regalza.apkfintram = apkfintra
                    FilePut(fichintalz, regalza, i)
                End If
                If Not sradio = 0 Then
                    apenant = apenposant
                    If ssradiopost = 0 Then
                        ' A curve's outgoing grade is measured from its end chainage and end
                        ' elevation.
                        apenpos = (cotapost - akfintra) / (adelc - apkfintra) * 100
                    Else
                        apenpos = (akinipost - akfintra) / (apkinipost - apkfintra) * 100
                    End If
                    numelem = apkfintra - apkinitra
                    ' The curve's own chainage becomes the midpoint of its span, and its elevation
                    ' is the incoming grade carried to that midpoint. Start 200, end 400, start
                    ' elevation 50 and incoming grade 2 give chainage 300 and elevation 50 +
                    ' 0.02*100 = 52.
                    apk = apkinitra + numelem / 2
                    acota = akinitra + apenant / 100 * (apk - apkinitra)
                    FileGet(fichintalz, regalza, i)
                    regalza.apk = apk
                    regalza.acota = acota
                    regalza.alongi = numelem
                    regalza.apenentra = apenant
                    regalza.apensale = apenpos
                    regalza.apkinitram = apkinitra
                    regalza.apkfintram = apkfintra
                    FilePut(fichintalz, regalza, i)
                End If
            End If

            ' The last record, a point in every path that writes one, takes the previous outgoing
            ' grade as incoming and gets outgoing grade 0. It spans from the previous end to its
            ' own chainage. With a single data record, both this branch and the i = 4 branch run.
            If i = jjj Then
                apenant = apenposant
                apenpos = 0
                apkinitra = apkfinant
                apkfintra = apk
                FileGet(fichintalz, regalza, i)
                regalza.apenentra = apenant
                regalza.apensale = apenpos
                regalza.apkinitram = apkinitra
                regalza.apkfintram = apkfintra
                FilePut(fichintalz, regalza, i)
            End If

            i = i + 1
        Loop

        ' This third pass runs only with more than one data record. akv becomes length divided by
        ' the grade change as a fraction, so a point gets 0. A curve of length 200 going from
        ' grade 2 to -1 gets 200/(-0.03) ≈ -6666.67. Equal grades divide by zero in Double and
        ' give an infinite value instead of an error.
        If jjj > 4 Then
            i = 4
            Do While i <= jjj
                FileGet(fichintalz, regalza, i)
                apk = regalza.apk
                acota = regalza.acota
                numelem = regalza.alongi
                apenant = regalza.apenentra
                apenpos = regalza.apensale
                apkinitra = regalza.apkinitram
                apkfintra = regalza.apkfintram
                If numelem = 0 Then
                    sradio = 0
                Else
                    sradio = numelem / ((apenpos - apenant) / 100)
                End If
                regalza.akv = sradio

                FilePut(fichintalz, regalza, i)

                i = i + 1

            Loop
        End If

        FileClose(fichintalz)
        FileClose(fichintalz)

        ' This is the last record number, so the data count is jjj - 3.
        totinterAlza = jjj
        sserror = ""

        Exit Sub
Err_Handler:

        ' Error 9 (subscript out of range) shows frase24 and leaves totinterAlza as the caller
        ' passed it. Every error is returned in sserror; any other is also shown, with
        ' totinterAlza at 0, and sets finalizar.
        sserror = Err().Description
        Select Case Err().Number
            Case 9
                mensaje(sslinea, "A", a, respuesta)

            Case Else
                totinterAlza = 0
                mensaje(sserror, "A", a, respuesta)
                finalizar = True
        End Select
        If fichalz > 0 Then FileClose(fichalz)
        If fichintalz > 0 Then FileClose(fichintalz)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Reads one point per line, with chainage, elevation and curve length in the first three
    ''' fields, and writes the points from record 4 on. It then fills grades and akv and the start
    ''' and end chainages of each element. Finally it makes the sign of akv follow the grade change.
    ''' </summary>
    Public Sub converalza_de_FOCUS2(ByVal fichAlza As String, ByVal fichinterAlza As String, ByRef totinterAlza As Integer, ByRef sserror As String)

        '**   PROCEDIMIENTO PARA PASAR EL FICHERO ALZAS DE UNA
        '**   LECTURA  ORIGINAL DEL  FOCUS600 AL FICHERO ALZAS NORMALIZADO
        '**   =====================================================================================


        Dim a As String
        Dim j As String
        Dim prim_carac As Integer
        Dim cadena As String
        Dim LiENT As Integer

        Dim columna As Integer

        Dim ssnumpk As Integer
        Dim adadeppost As Double
        Dim ssponan As Double
        Dim adatamppost As Double
        Dim ssponpo As Double

        Dim adea As Double

        Dim scotant As Double
        Dim distanter As Double

        Dim cadenvar(40) As String

        Dim i As Integer
        Dim numlin As Integer
        Dim coment, k, l, linea1 As String
        Dim fichalz As Integer

        Dim fichintalz As Integer
        Dim lon As Integer
        Dim bbb As Integer

        Dim inix, indx As Double

        Dim scotpealante As Double

        Dim apenpren As Double
        Dim descam, apenant, apenpos As Double

        Dim apkinitra As Double
        Dim apkfintra As Double

        Dim divisor As Double

        Dim regalza As regismedioalza


        On Error GoTo Err_Handler

        a = leeretiqueta("conver_ejes", "frase0")
        coment = leeretiqueta("conver_ejes", "frase24")
        linea1 = leeretiqueta("conver_ejes", "frase29")
        l = leeretiqueta("conver_ejes", "frase146")

        fichalz = FreeFile()
        FileOpen(fichalz, fichAlza, OpenMode.Input)
        lon = Len(regalza)
        fichintalz = FreeFile()
        FileOpen(fichintalz, fichinterAlza, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lon)


        '***     ESCRIBIMOS UNA CABECERA EN EL FICHERO INTERMEDIO ALZADO
        regalza.apk = 9
        FilePut(fichintalz, regalza, 1)

        i = 3
        numlin = 0

        Do
            cadena = LineInput(fichalz)

            '***     CONTAMOS EL NUMERO DE ELEMENTOS DE LA CADENA
            numlin = numlin + 1

            LiENT = Len(cadena)
            ' An empty line ends the read, so any lines after it are ignored, and i is not
            ' advanced for it.
            If LiENT = 0 Then Exit Do

            columna = 1
            ssnumpk = 0
            k = "" : ReDim cadenvar(40)
            ' Splits the line at spaces, commas and control characters into cadenvar(1),
            ' cadenvar(2) and so on, and more than 40 fields raises error 9. cadenvar is cleared
            ' for each line, so fields missing on a line read as 0.
            Do
                j = Mid(cadena, columna, 1)
                prim_carac = Asc(j)

                ' Any character below 33 counts as a separator, which includes tabs and other
                ' control characters.
                If j = " " Or j = "," Or prim_carac < 33 Then
                    columna = columna + 1
                    If columna > LiENT Then Exit Do

                Else
                    ssnumpk = ssnumpk + 1
' Gathers the characters of one field into k until a separator is reached, then resumes the outer
' loop with k cleared. ssnumpk rises once for each field start.
TRAMITE:            j = Mid(cadena, columna, 1)
                    prim_carac = Asc(j)

                    If j = " " Or j = "," Or prim_carac < 33 Then
                        k = ""
                        Continue Do
                    End If
                    k = k & j
                    cadenvar(ssnumpk) = k
                    columna = columna + 1
                    If columna > LiENT Then Exit Do
                    GoTo TRAMITE
                End If
            Loop Until columna > LiENT

212:        adadeppost = 0 : ssponan = 0 : descam = 0
            apenant = 0 : apenpos = 0 : apkinitra = 0 : apkfintra = 0

            'paso de coma a punto los nros decimales
            For bbb = 1 To 5
                ' The first five fields pass through rutpunto, though only the first three are
                ' read.
                rutpunto(cadenvar(bbb))
            Next

            i = i + 1
            regalza.apk = Val(cadenvar(1))
            regalza.acota = Val(cadenvar(2))
            regalza.akv = 0
            regalza.alongi = Val(cadenvar(3))
            regalza.apenentra = 0
            regalza.apensale = 0
            regalza.apkinitram = 0
            regalza.apkfintram = 0
            regalza.columna1 = 0
            regalza.columna2 = 0
            regalza.columna3 = 0

            FilePut(fichintalz, regalza, i)

        Loop Until EOF(fichalz)

AA:     'colocando las pendientes en las longitudes intermedias
        ' This grade pass covers records 4 to i-1, and each step writes its own record using the
        ' next one. The last record is finished when bbb = i-1, or by the block after the loop
        ' when it runs only once (i = 5). With a single data record the loop does not run.
        For bbb = 4 To i - 1
            If bbb = 4 Then
                FileGet(fichintalz, regalza, 4)
                adadeppost = regalza.apk
                ssponan = regalza.acota

                FileGet(fichintalz, regalza, 5)
                adatamppost = regalza.apk
                scotant = regalza.acota
                ' The first record gets only an outgoing grade, with incoming grade 0. Its curve
                ' length is set to 0, so a curve given on the first line is dropped.
                distanter = (scotant - ssponan) / (adatamppost - adadeppost) * 100
                FileGet(fichintalz, regalza, 4)
                regalza.apk = adadeppost
                regalza.acota = ssponan
                regalza.alongi = 0
                regalza.apenentra = 0
                regalza.apensale = distanter
                regalza.apkinitram = 0
                regalza.apkfintram = 0
                FilePut(fichintalz, regalza, 4)
            End If


            If Not bbb = 4 Then
                FileGet(fichintalz, regalza, bbb - 1)
                adea = regalza.apk
                scotpealante = regalza.acota
                FileGet(fichintalz, regalza, bbb)
                adadeppost = regalza.apk
                ssponan = regalza.acota
                descam = regalza.alongi
                FileGet(fichintalz, regalza, bbb + 1)
                adatamppost = regalza.apk
                scotant = regalza.acota

                ' Incoming and outgoing grades are both computed from the neighbouring points'
                ' chainages and elevations, not carried over from the previous record.
                ssponpo = (ssponan - scotpealante) / (adadeppost - adea) * 100
                distanter = (scotant - ssponan) / (adatamppost - adadeppost) * 100
                If Not descam = 0 Then
                    ' For a curve, akv = length/(out - in)*100. Length 200 with in 2 and out -1
                    ' gives 200/(-3)*100 ≈ -6666.67, the same measure as the third pass of
                    ' converalza_de_GEODIMETER3D.
                    apenpren = (descam / (distanter - ssponpo)) * 100
                Else
                    apenpren = 0
                End If
                FileGet(fichintalz, regalza, bbb)
                regalza.apk = adadeppost
                regalza.acota = ssponan
                regalza.akv = apenpren
                regalza.alongi = descam
                regalza.apenentra = ssponpo
                regalza.apensale = distanter
                regalza.apkinitram = 0
                regalza.apkfintram = 0
                FilePut(fichintalz, regalza, bbb)

                ' The record after the last step becomes the final point: its incoming grade is
                ' the outgoing grade just computed, and its outgoing grade is 0.
                If bbb = i - 1 Then
                    FileGet(fichintalz, regalza, bbb + 1)
                    regalza.apk = adatamppost
                    regalza.acota = scotant
                    regalza.alongi = 0
                    regalza.apenentra = distanter
                    regalza.apensale = 0
                    regalza.apkinitram = 0
                    regalza.apkfintram = 0
                    FilePut(fichintalz, regalza, bbb + 1)
                End If
            End If
        Next

        ' With exactly two data records the loop above only ran for record 4, so record 5 is
        ' finished here.
        If i = 5 Then
            FileGet(fichintalz, regalza, i)
            regalza.apk = adatamppost
            regalza.acota = scotant
            regalza.alongi = 0
            regalza.apenentra = distanter
            regalza.apensale = 0
            regalza.apkinitram = 0
            regalza.apkfintram = 0
            FilePut(fichintalz, regalza, i)
        End If

        'colocando kilometrajes al principio y al final de las ahuellas
        '*************************************************************************************
        'tratando las 2 primeras columnas

        For bbb = 4 To i - 1
            If bbb > 4 Then
                FileGet(fichintalz, regalza, bbb - 1)
                adea = regalza.apk
                descam = regalza.alongi
                divisor = regalza.apkfintram
            End If

            ' In this pass, distanter is the next record's curve length, descam is the previous
            ' record's and apenpren is this record's; all three come from alongi.
            FileGet(fichintalz, regalza, bbb + 1)
            adatamppost = regalza.apk
            distanter = regalza.alongi
            FileGet(fichintalz, regalza, bbb - 1)
            adea = regalza.apk
            descam = regalza.alongi
            FileGet(fichintalz, regalza, bbb)
            adadeppost = regalza.apk
            ssponan = regalza.acota
            apenpren = regalza.alongi

            'tratando columnas 10 a 13
            '*************************************************************************************
            If bbb = 4 Then
                ' The first record starts at its own chainage. It ends at the next vertex, or half
                ' the next curve's length before it.
                inix = adadeppost
                If distanter = 0 Then indx = adatamppost
                If Not distanter = 0 Then indx = adatamppost - distanter / 2
            End If

            If Not bbb = 4 Then
                If apenpren = 0 Then
                    ' A middle point starts at its own chainage when the previous record has no
                    ' curve. Otherwise it starts where the previous curve ends, half that curve's
                    ' length past the previous vertex.
                    If descam = 0 Then inix = adadeppost
                    If Not descam = 0 Then inix = adea + descam / 2

                    If distanter = 0 Then indx = adatamppost
                    If Not distanter = 0 Then indx = adatamppost - distanter / 2
                End If

                If Not apenpren = 0 Then
                    ' A curve spans its length centred on its vertex, so vertex 500 with length
                    ' 200 gives 400 to 600.
                    inix = adadeppost - apenpren / 2
                    indx = adadeppost + apenpren / 2
                End If
            End If

            'guarda columnas 10 a 13
            '*************************************************************************************
            FileGet(fichintalz, regalza, bbb)
            regalza.apkinitram = inix
            regalza.apkfintram = indx
            FilePut(fichintalz, regalza, bbb)

        Next

        ' The last record runs from the end computed for the record before it to its own chainage.
        ' With a single data record indx is never set and stays 0.
        FileGet(fichintalz, regalza, i)
        regalza.apkinitram = indx
        regalza.apkfintram = regalza.apk
        FilePut(fichintalz, regalza, i)


        ' Fewer than two data records are reported with frase29 and set finalizar. The records
        ' already written stay in the file, and totinterAlza still gets i.
        If Not i > 4 Then
            mensaje(linea1, "A", a, respuesta)
            finalizar = True

        Else

            If i > 4 Then

                'para que todas las distancias entre ejes del alzado sean positivas y las pendientes en sentido del km.

                For bbb = 4 To i
                    FileGet(fichintalz, regalza, bbb)
                    apenpren = regalza.akv
                    apenant = regalza.apenentra
                    apenpos = regalza.apensale
                    distanter = regalza.alongi

                    ' A curve's akv is negated when its sign disagrees with the grade change
                    ' apensale - apenentra. Since akv was length/(out-in)*100, this happens when
                    ' the third field on the line was negative. Afterwards akv has the sign of the
                    ' grade change, while alongi is left as read.
                    If Not distanter = 0 Then
                        If apenpren < 0 And apenpos - apenant > 0 Or apenpren > 0 And apenpos - apenant < 0 Then
                            regalza.akv = -apenpren
                            FilePut(fichintalz, regalza, bbb)
                        End If
                    End If
                Next

                For bbb = 4 To i
                    FileGet(fichintalz, regalza, bbb)
                    adea = regalza.apk
                    scotant = regalza.acota
                    distanter = regalza.alongi
                    apenant = regalza.apenentra
                    apenpos = regalza.apensale
                    apkinitra = regalza.apkinitram
                    apkfintra = regalza.apkfintram
                    apenpren = regalza.akv
                Next


            End If 'If i > 4 Then
        End If 'If Not i > 4 Then

        FileClose(fichalz)
        FileClose(fichintalz)

        ' This is the last record number, which counts the three slots before the data.
        totinterAlza = i
        sserror = ""

        Exit Sub
Err_Handler:

        ' Error 9 (subscript out of range) shows frase24 and leaves totinterAlza as the caller
        ' passed it. Every error is returned in sserror; any other is also shown, with
        ' totinterAlza at 0, and sets finalizar.
        sserror = Err().Description
        Select Case Err().Number
            Case 9
                mensaje(coment, "A", a, respuesta)

            Case Else
                totinterAlza = 0
                mensaje(sserror, "A", a, respuesta)
                finalizar = True
        End Select
        If fichalz > 0 Then FileClose(fichalz)
        If fichintalz > 0 Then FileClose(fichintalz)
        Exit Sub
    End Sub

End Module
