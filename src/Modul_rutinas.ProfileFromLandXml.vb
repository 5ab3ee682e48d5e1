' Reads one vertical profile (a ProfAlign element) from a LandXML file into a random-access file
' of regismedioalza records, after the user picks the profile name in formBusqueda_entradaUnica.
' Each PVI adds a record with station and elevation, and each ParaCurve adds one that also carries
' a curve length; these vertex records start at record 4. Later passes depend on one another:
' remove repeated vertices, compute each vertex's span, remove zero-length spans, compute entering
' and leaving grades, remove vertices with no grade change and redo the spans and grades. Each
' curve vertex then gets its K value, and the last record number goes back in totinterAlza. The
' dialog and the caller also exchange data through module-level variables such as vcadena22,
' finalizar and respuesta.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Drawing.Printing
Partial Module Modul_rutinas
    Public Sub converalza_de_LANDXML(ByVal fichAlza As String, ByVal fichinterAlza As String, ByRef totinterAlza As Integer, ByRef sserror As String)
        'lee alzado de LANDXML
        Dim REGt As New regismedioalza
        Dim ncar As Integer
        Dim titulo As String
        Dim titulo1a As String
        Dim titulo24 As String
        Dim titulo29 As String
        Dim titulo43 As String
        Dim fichero As Integer
        Dim fichero1 As Integer
        Dim jnt As Integer
        Dim i As Integer
        Dim jyy As Integer
        Dim jy2 As Integer
        Dim ncod As Integer
        Dim k As Double
        Dim v2 As Double
        Dim v2a As Double
        Dim vo As Double
        Dim g As Double
        Dim h As Double
        Dim h2 As Double
        Dim ltramos As Double
        Dim ltramosant As Double
        Dim ltramospost As Double
        Dim ltotal As Double
        Dim pe As Double
        Dim pe2 As Double
        Dim vapk2a As Double
        Dim vapk2b As Double
        Dim pkinitram As Double
        Dim pkfintram As Double
        Dim pkinitramos As Double
        Dim pkfinramos As Double
        Dim vkini As Double
        Dim vkfin As Double
        Dim cadena
        Dim vkv As Double
        Dim slongitud As String
        Dim scoorpk As String
        Dim scoorcota As String
        Dim sxpk As String
        Dim sconsreferencia As String
        Dim ssindatos As String
        Dim scota As String
        Dim ssdatos As String
        Dim sxpkant As String
        Dim sxpkpost As String
        Dim ssalign As String
        Dim sconsreferencia1 As String
        Dim ssind12 As Integer
        Dim sval2 As String
        Dim searchperfil As Boolean
        Dim eliminar As Integer
        ' Any runtime error jumps to the handler at 14464, which closes whichever files were
        ' opened.
        On Error GoTo 14464
        titulo1a = leeretiqueta("conver_ejes", "frase0")
        titulo24 = leeretiqueta("conver_ejes", "frase24")
        titulo29 = leeretiqueta("conver_ejes", "frase29")
        titulo43 = leeretiqueta("conver_ejes", "frase43")
        '_____________________________________________________________________________________________
        '_____________________________________________________________________________________________
        vcadena6 = "LANDXML"
        ' These module-level values tell the search dialog which file to look in and that only
        ' vertical profiles are wanted.
        vcadena4 = fichAlza
        vcadena00 = "SoloAlzado"
        ' vcadena22 is cleared first so that an empty value after the dialog means nothing was
        ' chosen. Otherwise it holds the profile name that is matched against each ProfAlign name
        ' below.
        vcadena22 = ""
        formBusqueda_entradaUnica.ShowDialog()
        If vcadena22 = "" Then Exit Sub
        '_______________________________________________________________________________________
        ReDim matnomalza(20)
        cadena = Trim(fichAlza)
        ' Only paths ending in XML, in any case, are read. Any other path skips the whole reading
        ' block and reaches the vertex-count check with jnt still 0, so the "too few vertices"
        ' message is shown.
        If UCase(Mid(cadena, Len(cadena) - 2, 3)) = "XML" Then
            'archivo es de tipo XML
            fichero = FreeFile()
            FileOpen(fichero, fichAlza, OpenMode.Input)
            ' The file must contain a <LandXML tag on some line before it is parsed. It is
            ' reopened at 1060 so that reading starts again from the top.
            Do Until EOF(fichero)
                titulo = LineInput(fichero)
                If InStr(1, titulo, "<LandXML", CompareMethod.Text) Then
                    FileClose(fichero)
                    GoTo 1060
                End If
            Loop
            FileClose(fichero)
            mensaje(titulo43, "A", titulo1a, respuesta)
            finalizar = True
            Exit Sub

        '_______________________________________________________________________________________________
        '_____________________________________________________________________________________________
        '_______________________________________________________________________________________________
1060:
            fichero = FreeFile()
            FileOpen(fichero, fichAlza, OpenMode.Input)

            ' For Random mode the record length must equal the size of the structure, so every
            ' FilePut and FileGet below addresses whole regismedioalza records by number.
            ncar = Len(REGt)
            fichero1 = FreeFile()
            FileOpen(fichero1, fichinterAlza, OpenMode.Random, OpenAccess.ReadWrite, , ncar)
            With REGt
                ' Record 1 gets apk = 9 as a header marker, and records 2 and 3 are left alone.
                ' jnt starts at 3 and is incremented before each write, so the first vertex lands
                ' in record 4 and jnt always holds the last used record.
                .apk = 9
                FilePut(fichero1, REGt, 1)
            End With
            jnt = 3
            i = 0
            ltotal = 0
            Do Until EOF(fichero)
                titulo = LineInput(fichero)
                If InStr(1, titulo, "<ProfAlign", CompareMethod.Text) Then

                    ' Adding 6 skips `name="` and reaches the first character of the value.
                    ' Characters are then copied up to the closing double quote or the end of the
                    ' line.
                    ssind12 = InStr(1, titulo, "name", CompareMethod.Text)
                    ssind12 = ssind12 + 6
                    sval2 = ""
                    Do While Mid(titulo, ssind12, 1) <> Chr(34) And ssind12 <= Len(titulo)
                        sval2 = sval2 + Mid(titulo, ssind12, 1)
                        ssind12 = ssind12 + 1
                    Loop

                    If sval2 = vcadena22 Then
                        searchperfil = True
                    Else
                        searchperfil = False
                    End If
                End If
                ' While the matching profile is open, lines are read here instead of in the outer
                ' loop, until </ProfAlign> is found. A ProfAlign with any other name leaves
                ' searchperfil False, so its PVI and ParaCurve lines are ignored.
                Do While searchperfil = True
                    titulo = LineInput(fichero)
                    If InStr(1, titulo, "<PVI>", CompareMethod.Text) Then
                        scoorpk = ""
                        scoorcota = ""
                        slongitud = ""
                        sxpk = ""
                        sconsreferencia = ""
                        ssindatos = ""
                        scota = ""
                        ssdatos = ""
                        sxpkant = ""
                        sxpkpost = ""
                        ssalign = ""
                        sconsreferencia1 = ""

                        ' Every field of REGt is reset before the write because the same structure
                        ' is reused for all records. A PVI has no curve, so alongi is 0, and that
                        ' zero later marks a plain grade break.
                        procesa_verticeinicial_LandXML(fichero, titulo, scoorpk, scoorcota)
                        rutpunto(scoorpk)
                        rutpunto(scoorcota)
                        jnt = jnt + 1
                        REGt.apk = Val(scoorpk)
                        REGt.acota = Val(scoorcota)
                        REGt.alongi = 0
                        REGt.apenentra = 0
                        REGt.apensale = 0
                        REGt.apkinitram = 0
                        REGt.apkfintram = 0
                        REGt.columna1 = ""
                        REGt.columna2 = ""
                        REGt.columna3 = ""
                        REGt.columna6 = ""
                        With REGt
                            FilePut(fichero1, REGt, jnt)
                        End With

                    End If


                    If InStr(1, titulo, "<ParaCurve", CompareMethod.Text) Then
                        scoorpk = ""
                        scoorcota = ""
                        slongitud = ""
                        sxpk = ""
                        sconsreferencia = ""
                        ssindatos = ""
                        scota = ""
                        ssdatos = ""
                        sxpkant = ""
                        sxpkpost = ""
                        ssalign = ""
                        sconsreferencia1 = ""

                        ' ParaCurve records use the same layout as PVI records, but alongi holds
                        ' the curve length that later sets the span and the K value.
                        procesa_acord_Landxml(fichero, titulo, slongitud, scoorpk, scoorcota)
                        rutpunto(scoorpk)
                        rutpunto(scoorcota)
                        rutpunto(slongitud)
                        jnt = jnt + 1
                        REGt.apk = Val(scoorpk)
                        REGt.acota = Val(scoorcota)
                        REGt.alongi = Val(slongitud)
                        REGt.apenentra = 0
                        REGt.apensale = 0
                        REGt.apkinitram = 0
                        REGt.apkfintram = 0
                        REGt.columna1 = ""
                        REGt.columna2 = ""
                        REGt.columna3 = ""
                        REGt.columna6 = ""
                        With REGt
                            FilePut(fichero1, REGt, jnt)
                        End With

                    End If
                    If InStr(1, titulo, "</ProfAlign>", CompareMethod.Text) Then
                        searchperfil = False
                    End If
                Loop
            Loop

4066:
4070:
            ' Adjacent vertices with equal station and elevation, rounded to 4 decimals, are
            ' merged: later records shift down one place and jnt drops by one. The scan then
            ' restarts from record 4.
            For jyy = 4 To jnt - 1
                FileGet(fichero1, REGt, jyy)
                v2 = REGt.apk
                k = REGt.acota
                FileGet(fichero1, REGt, jyy + 1)
                v2a = REGt.apk
                h = REGt.acota
                If Round(v2, 4) = Round(v2a, 4) And Round(k, 4) = Round(h, 4) Then
                    For jy2 = jyy + 1 To jnt
                        FileGet(fichero1, REGt, jy2)
                        FilePut(fichero1, REGt, jy2 - 1)
                    Next jy2
                    jnt = jnt - 1
                    GoTo 4066

                End If

            Next jyy

            '___________________________________________________________________________________________
            '___________________________________________________________________________________________
            '->calculamos las pks exactas de ini tramo y fin tramo
448:
            ' Each vertex gets the station where its span starts and ends. A curve of length L at
            ' station S spans S-L/2 to S+L/2. A vertex without a curve spans from the end of the
            ' previous curve, or its own station, to the start of the next curve, or the next
            ' station. Example: previous 100 with L=40, this 200 with L=0, next 300 with L=60
            ' gives 120 to 270.
            For jyy = 4 To jnt - 1
                If jyy > 4 Then
                    FileGet(fichero1, REGt, jyy - 1)
                    vo = REGt.apk
                    ltramosant = REGt.alongi
                    h2 = REGt.apkfintram
                End If
                FileGet(fichero1, REGt, jyy + 1)
                v2a = REGt.apk
                ltramospost = REGt.alongi
                FileGet(fichero1, REGt, jyy - 1)
                vo = REGt.apk
                ltramosant = REGt.alongi
                FileGet(fichero1, REGt, jyy)
                v2 = REGt.apk
                k = REGt.acota
                ltramos = REGt.alongi
                If jyy = 4 Then
                    pkinitram = v2
                    If ltramospost = 0 Then pkfintram = v2a
                    If ltramospost <> 0 Then pkfintram = v2a - (ltramospost / 2)
                End If
                If jyy <> 4 Then
                    If ltramos = 0 Then
                        If ltramosant = 0 Then pkinitram = v2
                        If ltramosant <> 0 Then pkinitram = vo + (ltramosant / 2)
                        If ltramospost = 0 Then pkfintram = v2a
                        If ltramospost <> 0 Then pkfintram = v2a - (ltramospost / 2)
                    End If
                    If ltramos <> 0 Then
                        pkinitram = v2 - (ltramos / 2)
                        pkfintram = v2 + (ltramos / 2)
                    End If
                End If
                FileGet(fichero1, REGt, jyy)
                With REGt
                    .apkinitram = pkinitram
                    .apkfintram = pkfintram
                    FilePut(fichero1, REGt, jyy)
                End With
            Next jyy
            ' The last vertex spans from the end station computed for the one before it up to its
            ' own station.
            FileGet(fichero1, REGt, jnt)
            With REGt
                .apkinitram = pkfintram
                .apkfintram = .apk
                FilePut(fichero1, REGt, jnt)
            End With
4488:
            ' Interior vertices whose span start equals its end, to 4 decimals, are removed, and
            ' the scan restarts. This happens, for example, when one curve ends exactly where the
            ' next begins.
            For jyy = 5 To jnt - 1
                FileGet(fichero1, REGt, jyy)
                v2 = REGt.apk
                k = REGt.acota
                ltramos = REGt.alongi
                pkinitramos = REGt.apkinitram
                pkfinramos = REGt.apkfintram
                If Round(pkinitramos, 4) = Round(pkfinramos, 4) Then
                    For jy2 = jyy + 1 To jnt
                        FileGet(fichero1, REGt, jy2)
                        FilePut(fichero1, REGt, jy2 - 1)
                    Next jy2
                    jnt = jnt - 1
                    GoTo 4488

                End If

            Next jyy
            ' Grades are in percent: rise over the station difference, times 100. Example:
            ' vertices (0, 100) and (100, 102) give 2/100*100 = 2. The first vertex keeps only a
            ' leaving grade and zero length.
            For jyy = 4 To jnt - 1
                FileGet(fichero1, REGt, jyy - 1)
                vo = REGt.apk
                g = REGt.acota
                ltramosant = REGt.alongi
                FileGet(fichero1, REGt, jyy)
                v2 = REGt.apk
                k = REGt.acota
                ltramos = REGt.alongi
                FileGet(fichero1, REGt, jyy + 1)
                v2a = REGt.apk
                h = REGt.acota
                ltramospost = REGt.alongi
                If jyy = 4 Then
                    pe2 = (h - k) / (v2a - v2) * 100
                    FileGet(fichero1, REGt, jyy)
                    With REGt
                        .apk = v2
                        .acota = k
                        .alongi = 0
                        .apenentra = 0
                        .apensale = pe2

                        FilePut(fichero1, REGt, jyy)
                    End With
                End If
                If jyy <> 4 Then
                    If ltramos <> 0 Then
                        pe = (k - g) / (v2 - vo) * 100
                        pe2 = (h - k) / (v2a - v2) * 100
                        FileGet(fichero1, REGt, jyy)
                        With REGt
                            .apk = v2
                            .acota = k
                            .alongi = ltramos
                            .apenentra = pe
                            .apensale = pe2
                            FilePut(fichero1, REGt, jyy)
                        End With
                    End If
                    If ltramos = 0 Then
                        pe = (k - g) / (v2 - vo) * 100
                        pe2 = (h - k) / (v2a - v2) * 100
                        FileGet(fichero1, REGt, jyy)
                        With REGt
                            .apk = v2
                            .acota = k
                            .alongi = ltramos
                            .apenentra = pe
                            .apensale = pe2
                            FilePut(fichero1, REGt, jyy)
                        End With
                    End If
                End If
                ' At the second-to-last vertex the last record is also written. It enters with the
                ' final grade, leaves at 0 and has length 0, and the loop ends.
                If jyy = (jnt - 1) Then

                    FileGet(fichero1, REGt, jnt)
                    With REGt
                        .apk = v2a
                        .acota = h
                        .alongi = 0
                        .apenentra = pe2
                        .apensale = 0
                        FilePut(fichero1, REGt, jnt)
                    End With
                    Exit For
                End If
445:
            Next jyy
            '_____________________________________________________________________________________________
            '_____________________________________________________________________________________________
            '_____________________________________________________________________________________________
            '_____________________________________________________________________________________________
1075:
            ' eliminar stays 1 through the restarts at 1080 if any vertex was removed, so that
            ' spans and grades are recomputed afterwards.
            eliminar = 0
1080:
            For jyy = 5 To jnt - 1
                FileGet(fichero1, REGt, jyy)
                vapk2a = REGt.apenentra
                vapk2b = REGt.apensale
                vkv = REGt.akv
                vapk2a = Round(vapk2a, 6)
                vapk2b = Round(vapk2b, 6)
                vapk2a = vapk2a * 100
                vapk2b = vapk2b * 100
                ' Grades are compared in hundredths of a percent, truncated: 2.004 and 2.009 both
                ' become 200, so the vertex counts as a grade that does not change and is removed
                ' when akv is 0.
                If Fix(vapk2a) = Fix(vapk2b) And vkv = 0 Then
                    For jy2 = jyy + 1 To jnt
                        FileGet(fichero1, REGt, jy2)
                        FilePut(fichero1, REGt, jy2 - 1)
                    Next jy2
                    jnt = jnt - 1
                    eliminar = 1
                    GoTo 1080

                End If

            Next jyy
            ' Removing a vertex changes its neighbours' grades and spans, so control goes back to
            ' 448 to recompute them and then checks for removals again.
            If eliminar = 1 Then
                eliminar = 0
                GoTo 448
            End If
        End If
4499:
        ' Fewer than two vertices (records 4 onward) cannot form a profile, so the caller is
        ' signalled through finalizar and the message.
        If jnt <= 4 Then
            mensaje(titulo29, "A", titulo1a, respuesta)
            finalizar = True
            GoTo 4444
        End If

        If jnt > 4 Then
            For jyy = 4 To jnt
                FileGet(fichero1, REGt, jyy)
                v2 = REGt.apk
                k = REGt.acota
                ltramos = REGt.alongi
                vapk2a = REGt.apenentra
                vapk2b = REGt.apensale
                vkini = REGt.apkinitram
                vkfin = REGt.apkfintram
                If ltramos <> 0 Then
                    ' K is curve length divided by the grade change as a fraction. Example: L=200,
                    ' entering -1, leaving 1 gives 200/0.02 = 10000. A falling grade change gives
                    ' a negative K, and vertices without a curve get 0.
                    vkv = ltramos / ((vapk2b - vapk2a) / 100)
                Else
                    vkv = 0
                End If
                REGt.akv = vkv
                FilePut(fichero1, REGt, jyy)
1130:
            Next jyy
        End If
4444:
        FileClose(fichero)
        FileClose(fichero1)
        ' totinterAlza is the last record number, so it includes the three header records before
        ' the first vertex.
        totinterAlza = jnt
        sserror = ""
        Exit Sub
14464:
        ' The files are closed only when a handle was assigned. Error 9 gets its own message, and
        ' any other error ends the routine silently.
        ncod = Err.Number
        If fichero <> 0 Then FileClose(fichero)
        If fichero1 <> 0 Then FileClose(fichero1)
        Select Case ncod
            Case 9
                mensaje(titulo24, "A", titulo1a, respuesta)
            Case Else


        End Select
    End Sub
End Module
