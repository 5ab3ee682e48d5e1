' Converts a vertical profile file, either a text listing (ASC, TXT, ALZ) or an InRoads XML
' export, into a random-access file of regismedioalza records addressed by record number. Record 1
' is a header with apk 9, and records 4 to the returned count hold one profile point each:
' station, elevation, curve length, entering and leaving grade in percent, the curve value akv,
' and the stations where its stretch begins and ends. Each branch first writes raw points, then
' edits them in place with FileGet/FilePut: it deletes redundant points by shifting later records
' down, computes grades and fills the stretch bounds. A shared final pass sets the sign of akv
' from the grade change and drops straight points caught between two curves. Problems are reported
' through messages read with leeretiqueta, the shared finalizar flag and sserror.
Imports System.Drawing.Drawing2D
Partial Module Modul_rutinas
    ' SUBRUTINA DE CONVERSION DE FICHEROS DEL PROGRAMA ALZADOS 
    ' en versión INROADS  *****************************************
   Public Sub converalza_de_INROADS(ByVal fichAlza As String, ByVal fichinterAlza As String, ByRef totinterAlza As Integer, ByRef sserror As String)
       ' One buffer for every read and write. Any field not set before a FilePut keeps whatever
       ' the last FileGet loaded, which is why most updates reload the record first.
       Dim reg_med_alza As regismedioalza
        Const etiqindex As String = "conver_ejes"
        Dim frase(9) As String
        Dim eje(15000), errores(15000), kn(15000), rn(15000) As Double
        Dim scor(15000) As String
        Dim znt(15000) As Integer
        Dim almac(1, 15000) As Integer
        Dim mens3, msg1, msg2, msg3, msg4 As String
        Dim otro, ln, ant, letra, l2, cadena, d1, d2, cdet, l3, l4 As String
        Dim ssc, ht1, pdtnc, rtr1, rtr2, gstr, strltr, rdac1, estac, cadppos, xtsx, ytsx As String
        Dim f3, f4, contrec, l1, l5, p, w, codasc, z, u, j, j1, ben1, r1, cad As Integer
        Dim lar, scot, x, y, s, v, v1, vt, vt1, xt, ytot, xt1, ytot1, h1, h2, xv As Double
        Dim rctra, rctre, rctre1, pencur, stot1, rctot, rctot1, rc, rc1, rca, rp1, rpi, rpf, sc, rintram, rfintram As Double
        Dim cabe, cierreunico As Boolean
        ' Any runtime error jumps to label 2, which closes the open files and reports the error.
        On Error GoTo 2
        mens3 = leeretiqueta(etiqindex, "frase0")
        msg1 = leeretiqueta(etiqindex, "frase24")
        msg2 = leeretiqueta(etiqindex, "frase29")
        msg3 = leeretiqueta(etiqindex, "frase32")
        msg4 = leeretiqueta(etiqindex, "frase146")
        ''''' análisis del formato de entrada del fichero de alzado
        otro = Trim(fichAlza)
        nomantmenu = otro
        halla_terminacion()
        ' nomantmenu is set before halla_terminacion, and termin is tested right after it. An
        ' extension that is none of ASC, TXT or ALZ and does not end in XML runs neither branch,
        ' so contrec stays 0 and the later two-point check shows msg2 and returns 0.
        If UCase(termin) = "ASC" Or UCase(termin) = "TXT" Or UCase(termin) = "ALZ" Then
            f3 = FreeFile()
            FileOpen(f3, fichAlza, OpenMode.Input)
            ' lar first holds the record size for FileOpen, so each record number maps to a fixed
            ' slot that can be overwritten or shifted in place. Later it holds a curve length.
            lar = Len(reg_med_alza)
            f4 = FreeFile()
            FileOpen(f4, fichinterAlza, OpenMode.Random, OpenAccess.ReadWrite, , lar)
            ' Record 1 carries apk 9 as a header. Records 2 and 3 stay unwritten, and because
            ' contrec is incremented before each write, the first point lands in record 4.
            reg_med_alza.apk = 9
            FilePut(f4, reg_med_alza, 1)
            contrec = 3
            l1 = 0
            Do
                ln = LineInput(f3)
                l1 = l1 + 1
                l5 = Len(ln)
                ' An empty line ends reading even if more lines follow.
                If l5 = 0 Then Exit Do
                ant = Mid(ln, 1, 1)
                If ant = "*" Or ant = "{" Then
                Else
                    ' Splits the line into fields: p scans characters, w counts fields and l2
                    ' builds the current one into frase(w), with space and any code below 33 as
                    ' separators. Example: "P1  1+250.5  612.3" gives frase(1) "P1", frase(2)
                    ' "1+250.5" and frase(3) "612.3".
                    p = 1
                    w = 0
                    l2 = ""
                    For z = 0 To 9
                        frase(z) = ""
                    Next
                    Do
                        leecaracter:
                        letra = Mid(ln, p, 1)
                        codasc = Asc(letra)
                        If letra = " " Or codasc < 33 Then
                            p = p + 1
                            If p > l5 Then GoTo escribelin Else GoTo leecaracter
                        Else
                            w = w + 1
                        End If
                        leecadena:
                        letra = Mid(ln, p, 1)
                        codasc = Asc(letra)
                        If letra = " " Or codasc < 33 Then
                            l2 = ""
                        Else
                            l2 = l2 & letra
                            frase(w) = l2
                            p = p + 1
                            If p > l5 Then GoTo escribelin Else GoTo leecadena
                        End If
                    Loop
                    escribelin:
                    ' w es el número de campos leidos en ln.
                    If w = 0 Then Continue Do
                    scot = 0 : y = 0 : lar = 0 : rctra = 0 : rctre = 0 : rintram = 0 : rfintram = 0
                    For z = 1 To 5
                        rutpunto(frase(z))
                    Next
                    ' Field 2 is the station. A "+" is removed before Val, so "1+250.5" becomes
                    ' 1250.5; without one the text is converted as it stands.
                    cadena = frase(2)
                    ben1 = 0
                    For j = 1 To Len(cadena)
                        letra = Mid(cadena, j, 1)
                        If letra = "+" Then
                            j1 = j
                            d1 = Mid(cadena, 1, j1 - 1)
                            d2 = Mid(cadena, j1 + 1, Len(cadena) - (j1))
                            cadena = d1 & d2
                            scot = Val(cadena)
                            ben1 = 1
                        End If
                    Next
                    If ben1 = 0 Then
                        scot = Val(cadena)
                    End If
                    ' Field 3 is the elevation and field 5 the curve length. Field 4 sits in
                    ' apenentra only until the grade pass below overwrites it, and akv starts at
                    ' 0.
                    contrec = contrec + 1
                    reg_med_alza.apk = scot
                    reg_med_alza.acota = Val(frase(3))
                    reg_med_alza.akv = 0
                    reg_med_alza.alongi = Val(frase(5))
                    reg_med_alza.apenentra = Val(frase(4))
                    reg_med_alza.apensale = 0
                    reg_med_alza.apkinitram = 0
                    reg_med_alza.apkfintram = 0
                    reg_med_alza.columna1 = frase(1)
                    reg_med_alza.columna2 = ""
                    reg_med_alza.columna3 = ""
                    FilePut(f4, reg_med_alza, contrec)
                End If
            Loop Until EOF(f3)
            '''''''''''''''''''''''''''''' ya está obtenida la información del fichero de alzado,
            For z = 5 To contrec - 1
                FileGet(f4, reg_med_alza, z - 1)
                xt = reg_med_alza.apk
                ytot = reg_med_alza.acota
                FileGet(f4, reg_med_alza, z)
                x = reg_med_alza.apk
                y = reg_med_alza.acota
                v = reg_med_alza.akv
                FileGet(f4, reg_med_alza, z + 1)
                xt1 = reg_med_alza.apk
                ytot1 = reg_med_alza.acota
                h1 = (y - ytot) / (x - xt) * 100
                h2 = (ytot1 - y) / (xt1 - x) * 100
                ' akv is still 0 for every text record here, so only the grade comparison decides.
                If Math.Round(h1, 2) = Math.Round(h2, 2) And v = 0 Then
                    ' quitar el registro z, bajando a z-1 los registros de z+1 hasta contrec:
                    For u = (z + 1) To contrec
                        FileGet(f4, reg_med_alza, u)
                        FilePut(f4, reg_med_alza, u - 1)
                    Next
                    contrec = contrec - 1 ' decrementar número total de registros
                    z = z - 1   '  chequea el mismo nodo que acaba de recalcular
                End If
            Next
            ' ANÁLISIS DE LAS PENDIENTES, todos los tramos con curva entrante = 0 y curva saliente=0
            ' para ahorrar problemas conviene detectar los tramos que tengan curvas con radio= cero y pendiente
            ' igual en tramos sucesivos  y arreglarlos antes de pasar a análisis de pendientes

            For z = 4 To contrec - 1
                FileGet(f4, reg_med_alza, z - 1)
                xt = reg_med_alza.apk
                ytot = reg_med_alza.acota
                rctra = reg_med_alza.apenentra
                FileGet(f4, reg_med_alza, z)
                x = reg_med_alza.apk
                y = reg_med_alza.acota
                rctre = reg_med_alza.apenentra
                lar = reg_med_alza.alongi
                FileGet(f4, reg_med_alza, z + 1)
                xt1 = reg_med_alza.apk
                ytot1 = reg_med_alza.acota
                rctre1 = reg_med_alza.apenentra
                ' The first point gets only a leaving grade toward the second. Its curve length
                ' and entering grade are zeroed, and reloading the record keeps its columna
                ' fields.
                If z = 4 Then
                    pencur = (ytot1 - y) * 100 / (xt1 - x)
                    pencur = Math.Round(pencur, 4)
                    stot1 = pencur
                    FileGet(f4, reg_med_alza, z)
                    reg_med_alza.apk = x
                    reg_med_alza.acota = y
                    reg_med_alza.akv = 0
                    reg_med_alza.alongi = 0
                    reg_med_alza.apenentra = 0
                    reg_med_alza.apensale = stot1
                    reg_med_alza.apkinitram = 0
                    reg_med_alza.apkfintram = 0
                    FilePut(f4, reg_med_alza, z)
                End If
                ' Skips the grade rules but still reaches the closing check, so a two-point
                ' profile also gets its last record written.
                If z = 4 Then GoTo sigue
                ' With a curve of length lar, the point moves lar/2 forward along the entering
                ' grade. The leaving grade is taken from the moved point to the next one, and akv
                ' is lar divided by the grade change as a fraction. Example: lar 100, entering 2%,
                ' leaving -1% gives 100 / -0.03 = -3333.33.
                If lar <> 0 Then
                    pencur = (y - ytot) * 100 / (x - xt)
                    pencur = Math.Round(pencur, 4)
                    rctre = pencur
                    x = x + lar / 2
                    y = y + lar / 2 * (rctre / 100)
                    pencur = (ytot1 - y) * 100 / (xt1 - x)
                    pencur = Math.Round(pencur, 4)
                    rctre1 = pencur
                    stot1 = rctre1
                    xv = lar / ((stot1 - rctre) / 100)
                    FileGet(f4, reg_med_alza, z)
                    reg_med_alza.apk = x
                    reg_med_alza.acota = y
                    reg_med_alza.akv = xv
                    reg_med_alza.alongi = lar
                    reg_med_alza.apenentra = rctre
                    reg_med_alza.apensale = stot1
                    reg_med_alza.apkinitram = 0
                    reg_med_alza.apkfintram = 0
                    FilePut(f4, reg_med_alza, z)
                End If
                ' The block above leaves lar unchanged, so at most one of the two blocks runs.
                ' Here the point keeps its place, and akv keeps the value read.
                If lar = 0 Then
                    pencur = (y - ytot) * 100 / (x - xt)
                    pencur = Math.Round(pencur, 4)
                    rctre = pencur

                    pencur = (ytot1 - y) * 100 / (xt1 - x)
                    pencur = Math.Round(pencur, 4)
                    rctre1 = pencur
                    stot1 = rctre1
                    lar = 0
                    stot1 = rctre1
                    FileGet(f4, reg_med_alza, z)
                    reg_med_alza.apk = x
                    reg_med_alza.acota = y
                    reg_med_alza.alongi = lar
                    reg_med_alza.apenentra = rctre
                    reg_med_alza.apensale = stot1
                    reg_med_alza.apkinitram = 0
                    reg_med_alza.apkfintram = 0
                    FilePut(f4, reg_med_alza, z)
                End If
                sigue:
                ' On the last pass, the final record gets the previous leaving grade as its
                ' entering grade and nothing else, and the loop ends.
                If z = contrec - 1 Then
                    FileGet(f4, reg_med_alza, z + 1)
                    reg_med_alza.alongi = 0
                    reg_med_alza.apenentra = stot1
                    reg_med_alza.apensale = 0
                    reg_med_alza.apkinitram = 0
                    reg_med_alza.apkfintram = 0
                    FilePut(f4, reg_med_alza, z + 1)
                    Exit For
                End If
            Next

            ' en este punto x y v son decimales 0', 2", l2, l4, sc, rd se depuran .... .
            ' determinar el punto central
            ' descargar el primer registro en el fichero definitivo 1
            ' cargar el segundo registro y comprobar si existe radio de acuerdo; si existe radio de acuerdo
            ' tomar la mitad de la longitud y descargar el planimétrico en el fichero 1, luego cargar el tercero
            ' seguir hasta llegar al último nodo, que se descarga sin más. Si no hay acuerdo se descarga directamente
            ' refresh= nº de renglón del fichero del que se toma el punto.

            If contrec = 0 Then
                mensaje(msg2, "A", "Atención", respuesta)
                finalizar = True
                Exit Sub
            End If
            ' Fills apkinitram and apkfintram for each point. A point with curve length rca spans
            ' scot ± rca/2. A point without a curve starts at its own station, or half a curve
            ' past the previous point if that one is curved, and ends at the next station, or half
            ' a curve before it. Example: previous point at 400 with curve 60, next at 700 with
            ' curve 100, gives bounds 430 and 650.
            For z = 4 To contrec - 1
                If z > 4 Then
                    FileGet(f4, reg_med_alza, z - 1)
                    rctot = reg_med_alza.apk
                    rc = reg_med_alza.alongi
                    rp1 = reg_med_alza.apkfintram
                End If
                FileGet(f4, reg_med_alza, z + 1)
                rctot1 = reg_med_alza.apk
                rc1 = reg_med_alza.alongi
                FileGet(f4, reg_med_alza, z - 1)
                rctot = reg_med_alza.apk
                rc = reg_med_alza.alongi
                FileGet(f4, reg_med_alza, z)
                scot = reg_med_alza.apk
                s = reg_med_alza.acota
                rca = reg_med_alza.alongi
                If z = 4 Then
                    rpi = scot
                    If rc1 = 0 Then
                        rpf = rctot1
                    End If
                    If rc1 <> 0 Then
                        rpf = rctot1 - rc1 / 2
                    End If
                End If
                ' The first point already has its bounds: from its own station to the next point,
                ' less half of any curve there.
                If z = 4 Then GoTo sigue1
                If rca = 0 Then
                    If rc = 0 Then
                        rpi = scot
                    End If
                    If rc <> 0 Then
                        rpi = rctot + rc / 2
                    End If
                    If rc1 = 0 Then
                        rpf = rctot1
                    End If
                    If rc1 <> 0 Then
                        rpf = rctot1 - rc1 / 2
                    End If
                End If
                If rca <> 0 Then
                    rpi = scot - rca / 2
                    rpf = scot + rca / 2
                End If
                sigue1:
                FileGet(f4, reg_med_alza, z)
                reg_med_alza.apkinitram = rpi
                reg_med_alza.apkfintram = rpf
                FilePut(f4, reg_med_alza, z)
            Next
            ' The last record starts where the stretch before it ended and ends at its own
            ' station.
            FileGet(f4, reg_med_alza, contrec)
            reg_med_alza.apkinitram = rpf
            reg_med_alza.apkfintram = reg_med_alza.apk
            FilePut(f4, reg_med_alza, contrec)
        Else  ' es un fichero XML de INROADS  .xalz
            otro = Trim(fichAlza)
            ' Only the last three characters of the name are tested, without regard to case.
            If UCase(Mid(otro, Len(otro) - 2, 3)) = "XML" Then
                f3 = FreeFile()
                FileOpen(f3, fichAlza, OpenMode.Input)
                ' A file with no line containing "<InRoads" is rejected with msg3 before anything
                ' is written.
                Do While Not EOF(f3)
                    ln = LineInput(f3)
                    cad = InStr(1, ln, "<InRoads", CompareMethod.Text)
                    If cad <> 0 Then
                        FileClose(f3)
                        GoTo daxml
                    End If
                Loop
                FileClose(f3)
                mensaje(msg3, "A", mens3, respuesta)
                finalizar = True
                Exit Sub
                daxml:
                f3 = FreeFile()
                FileOpen(f3, fichAlza, OpenMode.Input)
                lar = Len(reg_med_alza)
                f4 = FreeFile()
                FileOpen(f4, fichinterAlza, OpenMode.Random, OpenAccess.ReadWrite, , lar)
                ' Same layout as the text branch: header in record 1 and first point in record 4.
                reg_med_alza.apk = 9
                FilePut(f4, reg_med_alza, 1)
                contrec = 3
                l1 = 0
                sc = 0
                cdet = ""
                l3 = ""
                l4 = ""
                Do While Not EOF(f3)
                    ln = LineInput(f3)
                    ' The element list starts only on a line equal to this text, eight leading
                    ' spaces included. From there the inner loop reads line by line until the
                    ' closing tag clears cabe.
                    If ln = "        <VerticalElements>" Then cabe = True
                    Do While cabe <> False
                        ln = LineInput(f3)
                        cad = InStr(1, ln, "VerticalLine", CompareMethod.Text)
                        If cad <> 0 Then
                            ssc = ""
                            ht1 = ""
                            pdtnc = ""
                            rtr1 = ""
                            l4 = ""
                            l3 = ""
                            estac = ""
                            cadppos = ""
                            ' The helper fills the strings. ssc and ht1 become station and
                            ' elevation, and rtr1 is multiplied by 100, so 0.05058 is stored as
                            ' 5.058. l4 and l3 go to columna2 and columna3, which later give the
                            ' end elevation and station.
                            procesa_pendent_INROADS(f3, ln, pdtnc, rtr1, ht1, estac, ssc, l4, cadppos, l3)
                            rutpunto(ssc)
                            rutpunto(ht1)
                            rutpunto(rtr1)
                            rutpunto(l3)
                            rutpunto(l4)
                            reg_med_alza.apk = Val(ssc)
                            reg_med_alza.acota = Val(ht1)
                            reg_med_alza.akv = 0
                            reg_med_alza.alongi = 0
                            reg_med_alza.apenentra = 0
                            reg_med_alza.apensale = Val(rtr1) * 100
                            reg_med_alza.apkinitram = 0
                            reg_med_alza.apkfintram = 0
                            reg_med_alza.columna1 = "0"
                            reg_med_alza.columna2 = l4
                            reg_med_alza.columna3 = l3
                            reg_med_alza.columna4 = estac
                            reg_med_alza.columna5 = cadppos
                            ' sc keeps the last leaving grade. It becomes the entering grade of
                            ' the closing record added when only one element is read.
                            sc = reg_med_alza.apensale
                            contrec = contrec + 1
                            FilePut(f4, reg_med_alza, contrec)
                        End If
                        cad = InStr(1, ln, "VerticalSymmetricalParabola", CompareMethod.Text)
                        If cad <> 0 Then
                            '<VerticalElements>
                            '<VerticalSymmetricalParabola>
                            '<Radius>4000</Radius>
                            '<GStart>0.05058</GStart>
                            '<GEnd>0</GEnd>
                            '<Start>
                            '<Location>
                            '<X>33504.93388025</X>
                            '<Y>52174.844728</Y>
                            '<Z>0</Z>
                            '</Location>
                            '</Start>
                            '<Curve>
                            '<Location>
                            '<X>33593.7102575</X>
                            '<Y>52175.02095174</Y>
                            '<Z>0</Z>
                            '</Location>
                            '</Curve>
                            '<End>
                            '<Location>
                            '<X>33635.16365625</X>
                            '<Y>52176.1544955</Y>
                            '<Z>0</Z>
                            '</Location>
                            '</End>
                            '</VerticalSymmetricalParabola>
                            ssc = ""
                            ht1 = ""
                            pdtnc = ""
                            rtr1 = ""
                            rtr2 = ""
                            gstr = ""
                            strltr = ""
                            rdac1 = ""
                            l4 = ""
                            l3 = ""
                            estac = ""
                            cadppos = ""
                            xtsx = "" : ytsx = ""
                            ' The helper fills the parabola strings. xtsx and ytsx become the
                            ' point, pdtnc the curve length, and rtr1 and rtr2 the start and end
                            ' grades, both multiplied by 100.
                            procesa_acord_INROADS(f3, ln, pdtnc, rtr1, rtr2, gstr, strltr, ht1, estac, ssc, l4, cadppos, l3, ytsx, xtsx)
                            rutpunto(ytsx)
                            rutpunto(xtsx)
                            rutpunto(pdtnc)
                            rutpunto(rtr1)
                            rutpunto(rtr2)
                            rutpunto(l3)
                            rutpunto(l4)
                            rutpunto(strltr)
                            rutpunto(gstr)
                            contrec = contrec + 1
                            reg_med_alza.apk = Val(xtsx)
                            reg_med_alza.acota = Val(ytsx)
                            reg_med_alza.alongi = Val(pdtnc)
                            reg_med_alza.apenentra = Val(rtr1) * 100
                            reg_med_alza.apensale = Val(rtr2) * 100
                            reg_med_alza.apkinitram = 0
                            reg_med_alza.apkfintram = 0
                            reg_med_alza.columna1 = "0"
                            reg_med_alza.columna2 = l4
                            reg_med_alza.columna3 = l3
                            reg_med_alza.columna4 = estac
                            reg_med_alza.columna5 = cadppos
                            reg_med_alza.columna6 = Val(strltr)
                            ' akv is gstr times 100, positive when the start grade is below the
                            ' end grade and negative otherwise. Example: gstr 40, rtr1 0.05, rtr2
                            ' 0 gives -4000.
                            If Val(rtr1) < Val(rtr2) Then
                                reg_med_alza.akv = Val(gstr) * 100
                            Else
                                reg_med_alza.akv = Val(gstr) * 100 * -1
                            End If
                            sc = reg_med_alza.apensale
                            FilePut(f4, reg_med_alza, contrec)

                        End If
                        cad = InStr(1, ln, "</VerticalElements", CompareMethod.Text)
                        If cad <> 0 Then
                            ' If the list closed after a single element, a closing record is added
                            ' at station l3 and elevation l4 of that element, entering with sc.
                            ' cierreunico marks that this last record leaves with no grade.
                            If contrec = 4 Then
                                cierreunico = True
                                ''''''''' descargar el registro inicial fic xalz
                                rutpunto(l3)
                                rutpunto(l4)
                                contrec = contrec + 1
                                reg_med_alza.apk = Val(l3)
                                reg_med_alza.acota = Val(l4)
                                reg_med_alza.akv = 0
                                reg_med_alza.alongi = 0
                                reg_med_alza.apenentra = sc
                                reg_med_alza.apensale = 0
                                reg_med_alza.apkinitram = 0
                                reg_med_alza.apkfintram = 0
                                reg_med_alza.columna1 = 0
                                reg_med_alza.columna2 = 0
                                reg_med_alza.columna3 = 0
                                reg_med_alza.columna6 = 0
                                FilePut(f4, reg_med_alza, contrec)

                            End If
                            cabe = False
                        End If
                    Loop
                Loop
                reperfil:
                ' With fewer than two points, msg4 is shown and the routine returns; totinterAlza
                ' still receives contrec.
                If contrec <= 4 Then
                    mensaje(msg4, "A", mens3, respuesta)
                    finalizar = True
                    GoTo saleralz
                End If
                ' Removes a point without a curve lying between two curved ones. It then rescans
                ' from the start by jumping back to reperfil, which repeats the two-point check.
                For z = 5 To contrec - 1
                    FileGet(f4, reg_med_alza, z - 1)
                    xt = reg_med_alza.apk
                    rc = reg_med_alza.alongi

                    FileGet(f4, reg_med_alza, z + 1)
                    xt1 = reg_med_alza.apk  ' xt desfasado
                    rc1 = reg_med_alza.alongi
                    FileGet(f4, reg_med_alza, z)
                    scot = reg_med_alza.apk ' sc actuando
                    s = reg_med_alza.acota
                    rca = reg_med_alza.alongi
                    If rc <> 0 And rca = 0 And rc1 <> 0 Then
                        For u = z To contrec - 1
                            FileGet(f4, reg_med_alza, u + 1)
                            FilePut(f4, reg_med_alza, u)
                        Next
                        contrec = contrec - 1
                        GoTo reperfil
                    End If
                Next
                reperfil2:
                ' Removes each record whose trimmed columna4 is "PVT", rescanning from the start
                ' after every removal. Record 4 is never tested.
                For z = 5 To contrec - 1
                    FileGet(f4, reg_med_alza, z)
                    scot = reg_med_alza.apk
                    If Trim(reg_med_alza.columna4) = "PVT" Then
                        For u = z To contrec - 1
                            FileGet(f4, reg_med_alza, u + 1)
                            FilePut(f4, reg_med_alza, u)
                        Next
                        contrec = contrec - 1
                        GoTo reperfil2
                    End If
                Next
                If contrec = 0 Then
                    mensaje(msg4, "A", mens3, respuesta)
                    finalizar = True
                    GoTo saleralz
                End If

                ' Same stretch-bound pass as in the text branch.
                For z = 4 To contrec - 1
                    If z > 4 Then
                        FileGet(f4, reg_med_alza, z - 1)
                        rctot = reg_med_alza.apk
                        rc = reg_med_alza.alongi
                        rp1 = reg_med_alza.apkfintram
                    End If
                    FileGet(f4, reg_med_alza, z + 1)
                    rctot1 = reg_med_alza.apk
                    rc1 = reg_med_alza.alongi
                    FileGet(f4, reg_med_alza, z - 1)
                    rctot = reg_med_alza.apk
                    rc = reg_med_alza.alongi
                    FileGet(f4, reg_med_alza, z)
                    scot = reg_med_alza.apk
                    s = reg_med_alza.acota
                    rca = reg_med_alza.alongi
                    If z = 4 Then
                        rpi = scot
                        If rc1 = 0 Then
                            rpf = rctot1
                        End If
                        If rc1 <> 0 Then
                            rpf = rctot1 - rc1 / 2
                        End If
                    End If
                    If z = 4 Then GoTo sigue2
                    If rca = 0 Then
                        If rc = 0 Then
                            rpi = scot
                        End If
                        If rc <> 0 Then
                            rpi = rctot + rc / 2
                        End If
                        If rc1 = 0 Then
                            rpf = rctot1
                        End If
                        If rc1 <> 0 Then
                            rpf = rctot1 - rc1 / 2
                        End If
                    End If
                    If rca <> 0 Then
                        rpi = scot - rca / 2
                        rpf = scot + rca / 2
                    End If
                    sigue2:
                    FileGet(f4, reg_med_alza, z)
                    reg_med_alza.apkinitram = rpi
                    reg_med_alza.apkfintram = rpf
                    FilePut(f4, reg_med_alza, z)
                Next
                FileGet(f4, reg_med_alza, contrec)
                reg_med_alza.apkinitram = rpf
                reg_med_alza.apkfintram = reg_med_alza.apk
                FilePut(f4, reg_med_alza, contrec)
                ' Replaces the element grades with grades between consecutive points, in percent.
                ' Example: previous (1000, 98) and current (1100, 100) give an entering grade of
                ' 2%.
                For z = 4 To contrec
                    If z > 4 Then
                        FileGet(f4, reg_med_alza, z - 1)
                        xt = reg_med_alza.apk
                        ytot = reg_med_alza.acota
                        rctra = reg_med_alza.apenentra
                        vt = reg_med_alza.akv
                    End If
                    FileGet(f4, reg_med_alza, z)
                    x = reg_med_alza.apk
                    y = reg_med_alza.acota
                    rctre = reg_med_alza.apenentra
                    v = reg_med_alza.akv
                    cdet = Val(reg_med_alza.columna3)
                    l3 = Val(reg_med_alza.columna2)
                    If z <> contrec Then
                        FileGet(f4, reg_med_alza, z + 1)
                        xt1 = reg_med_alza.apk
                        ytot1 = reg_med_alza.acota
                        rctre1 = reg_med_alza.apenentra
                        v1 = reg_med_alza.akv
                    End If
                    ' The first point has no curve length and no entering grade.
                    If z = 4 Then
                        FileGet(f4, reg_med_alza, z)
                        reg_med_alza.apk = x
                        reg_med_alza.acota = y
                        reg_med_alza.alongi = 0
                        reg_med_alza.apenentra = 0
                        FilePut(f4, reg_med_alza, z)
                    End If
                    If Not (z = 4) Then
                        pencur = (y - ytot) * 100 / (x - xt)
                        pencur = Math.Round(pencur, 4)
                        rctre = pencur
                        If z = contrec Then
                            FileGet(f4, reg_med_alza, z)
                            ' The last record has no following point. Its columna3 and columna2
                            ' give the station and elevation to aim at, so its leaving grade can
                            ' still be computed. The closing record of a single element is the
                            ' end itself: it leaves with no grade.
                            xt1 = Val(reg_med_alza.columna3)
                            ytot1 = Val(reg_med_alza.columna2)
                        End If
                        pencur = (ytot1 - y) * 100 / (xt1 - x)
                        pencur = Math.Round(pencur, 4)
                        rctre1 = pencur
                        If z = contrec And cierreunico Then rctre1 = 0
                        FileGet(f4, reg_med_alza, z)
                        reg_med_alza.apenentra = rctre
                        reg_med_alza.apensale = rctre1
                        FilePut(f4, reg_med_alza, z)
                    End If

                    ' When more than one element was read, the last record's stretch ends at its
                    ' columna3 station. If it has no curve, one more record is appended there at
                    ' the columna2 elevation, entering with the last leaving grade. The buffer
                    ' still holds record z, so its columna fields carry over, and Exit For stops
                    ' the loop now that contrec has grown.
                    If z = contrec And Not (z = 4) And Not cierreunico Then
                        FileGet(f4, reg_med_alza, z)
                        x = reg_med_alza.apk
                        y = reg_med_alza.acota
                        rctre1 = reg_med_alza.apensale
                        rctre1 = reg_med_alza.apensale
                        v = reg_med_alza.akv
                        cdet = Val(reg_med_alza.columna3)
                        l3 = Val(reg_med_alza.columna2)
                        FileGet(f4, reg_med_alza, z)
                        reg_med_alza.apkfintram = cdet
                        FilePut(f4, reg_med_alza, z)
                        If v = 0 Then
                            reg_med_alza.apk = cdet
                            reg_med_alza.acota = l3
                            reg_med_alza.alongi = 0
                            reg_med_alza.akv = 0
                            reg_med_alza.apenentra = rctre1
                            reg_med_alza.apensale = 0
                            reg_med_alza.apkinitram = cdet
                            reg_med_alza.apkfintram = cdet
                            contrec = contrec + 1
                            FilePut(f4, reg_med_alza, contrec)
                            Exit For
                        End If
                    End If
                Next
            End If
        End If

        ' For each record with a curve, akv is made to match the grade change: positive when the
        ' leaving grade exceeds the entering one, negative when it is lower. Example: entering 2,
        ' leaving -1 turns akv 3333 into -3333. And binds tighter than Or in this test.
        For z = 4 To contrec
            FileGet(f4, reg_med_alza, z)
            v = reg_med_alza.akv
            rctra = reg_med_alza.apenentra
            rctre = reg_med_alza.apensale
            lar = reg_med_alza.alongi
            If lar <> 0 Then
                If v < 0 And rctre - rctra > 0 Or v > 0 And rctre - rctra < 0 Then
                    reg_med_alza.akv = -v
                    FilePut(f4, reg_med_alza, z)
                End If
            End If
        Next z

        ' At least two points, records 4 and 5, are needed.
        If contrec <= 4 Then
            mensaje(msg2, "A", mens3, respuesta)
            finalizar = True
            GoTo saleralz
        End If
        If contrec > 4 Then
            ' vt holds the akv of the last point kept. Starting it at 0 means the first point is
            ' never removed.
            vt = 0
            For z = 4 To contrec
                ' The For limit is evaluated once, so this stops the loop once deletions have
                ' lowered contrec below it.
                If z > contrec Then Exit For
                ' On the last record, vt1 keeps the value from the pass before.
                If z <> contrec Then
                    FileGet(f4, reg_med_alza, z + 1)
                    vt1 = reg_med_alza.akv
                End If
                FileGet(f4, reg_med_alza, z)
                scot = reg_med_alza.apk
                s = reg_med_alza.acota
                rca = reg_med_alza.alongi
                rctra = reg_med_alza.apenentra
                rctre = reg_med_alza.apensale
                rintram = reg_med_alza.apkinitram
                rfintram = reg_med_alza.apkfintram
                v = reg_med_alza.akv
                ' A point without a curve that lies between two curved points is removed. Later
                ' records shift down one place; vt keeps the curve of the point before, which stays.
                If vt <> 0 And v = 0 And vt1 <> 0 Then
                    'encuentra tramo(Z) sin curva y borra X(Z+1) hasta X(contrec)
                    For u = (z + 1) To contrec
                        FileGet(f4, reg_med_alza, u)
                        FilePut(f4, reg_med_alza, u - 1)
                    Next
                    contrec = contrec - 1
                    ' Lowering z makes the loop re-examine the same slot, which now holds the
                    ' following record.
                    z = z - 1
                Else
                    If z = contrec - 1 And vt <> 0 And v = 0 And vt1 = 0 Then 'ultimo tramo sin curva
                        vt = v
                        GoTo seguirc
                    End If
seguirc:
                    vt = v
                End If
            Next
        End If

        ' totinterAlza returns the number of the last data record, so the points fill records 4
        ' through it. sserror is cleared on this path.
        saleralz:
        If f3 > 0 Then FileClose(f3)
        If f4 > 0 Then FileClose(f4)
        totinterAlza = contrec
        sserror = ""
        Exit Sub
2:
        ' Error 9, subscript out of range (for example a text line with more than nine fields),
        ' shows msg1 and returns without setting finalizar, sserror or totinterAlza. Any other
        ' error passes its description back in sserror and sets finalizar.
        r1 = Err.Number
        If f3 > 0 Then FileClose(f3)
        If f4 > 0 Then FileClose(f4)
        If r1 = 9 Then
            'mensaje la operación ha causado overflow. intente una cantidad menor
            mensaje(msg1, "A", mens3, respuesta)
            Exit Sub

        Else
            sserror = Err.Description
            finalizar = True
         
        End If
    End Sub

End Module
