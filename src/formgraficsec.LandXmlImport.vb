' Imports a LandXML file into two fixed-length random-access work files in the base folder: a
' vertical profile (intermedio.maz) and cross sections (intermedio.mse). modelo_LANDXML reads the
' source file several times, each time from the start. The first reads confirm the LandXML tag and
' list the profile names so the search dialog can pick one. The chosen profile's PVI and ParaCurve
' vertices are then written, cleaned and given grades, repeating until no vertex is dropped.
' Finally every CrossSect station gets a grade elevation, the sections are written, and
' ToolComboPK, localpk and TrackBar1 are filled from the section headers.
Partial Public Class formgraficsec
    Inherits System.Windows.Forms.Form

#Region "input LANDXML"
    ''' <summary>
    ''' The source path comes from nomjobtot and the work folder from direccionbase. Results reach
    ''' other code only through form-level state: the two open file numbers, matnomalza,
    ''' matlistpkstr, localpk, ToolComboPK and TrackBar1. Every failure exit shows a message and
    ''' either sets finalizar or clicks SalirToolStripMenuItem.
    ''' </summary>
    Private Sub modelo_LANDXML()

        Dim c, d, e, f, g, t As Integer
        Dim v1, v2 As Integer
        Dim longitud, longitud2, wkart, puntos As Integer
        Dim nomalza, vcort1, auxdesc As String
        Dim penentstr, pensalestr, disgrastr, wkaystr, entcontstr, km1, km2, km3 As String

        Dim wkey As Double
        Dim cota, cotai, cotae, pki, pke, lon, loni, lone, sali As Double
        Dim aum1dist, aum2dist, apk1, apk2, pendent, pendsal, kane2, entro, salio As Double
        Dim dista, auxdist, auxdistc, auxcota, difdist, difcota, incrcota As Double
        Dim b, h, alza As Boolean
        Dim regmedioalza As regismedioalza
        ' tretor is set when a synthetic point at offset 0 is added to a type-2 section, so that
        ' point gets an elevation after re-sorting. vernube is set from matsec(0,2) and decides
        ' whether a type-2 section is written at all.
        Dim tretor As Boolean = False
        Dim vernube As Boolean = False

        ' Reads the file up to the first line containing "<LandXML" in any letter case, then jumps
        ' to esLandXML. The file is closed before the jump because every later pass reopens it
        ' from the beginning with a fresh FreeFile number.
        numfichasc = FreeFile()
        FileOpen(numfichasc, nomjobtot, OpenMode.Input)
        Do While Not EOF(numfichasc)
            lineatxt = LineInput(numfichasc)
            If InStr(1, lineatxt, "<LandXML", vbTextCompare) <> 0 Then
                FileClose(numfichasc)
                GoTo esLandXML
            End If
        Loop
        FileClose(numfichasc)

        ' No line has the tag, so the method warns and sets finalizar for the caller instead of
        ' parsing.
        mensaje(frase30, "A", frase0, respuesta)
        finalizar = True
        Exit Sub

esLandXML:
        numfichasc = FreeFile()
        ' Counts the ProfAlign elements and stores each name from index 1 in matnomalza. The array
        ' grows by one slot only when contaalza passes its upper bound, so earlier names are kept.
        contaalza = 0
        FileOpen(numfichasc, nomjobtot, OpenMode.Input)
        Do While Not EOF(numfichasc)
            lineatxt = LineInput(numfichasc)
            If InStr(1, lineatxt, "<ProfAlign", vbTextCompare) <> 0 Then
                ' Takes the first "name" anywhere on the line, and +6 skips the six characters of
                ' name=" to land on the value's first character. For example, if "name" starts at
                ' 12, the value starts at 18.
                v1 = InStr(1, lineatxt, "name", vbTextCompare)
                v1 = v1 + 6
                nomalza = ""
                ' Stops at the closing quote or past the line's end. Or evaluates both tests, but
                ' Mid with a start beyond the length returns an empty string, so a missing quote
                ' just ends the loop.
                Do Until Mid(lineatxt, v1, 1) = Chr(34) Or v1 > Len(lineatxt)
                    nomalza = nomalza & Mid(lineatxt, v1, 1)
                    v1 = v1 + 1
                Loop
                contaalza = contaalza + 1
                ' ReDim Preserve keeps the names already stored while adding room for the new one.
                If contaalza > UBound(matnomalza) Then ReDim Preserve matnomalza(contaalza)
                matnomalza(contaalza) = nomalza
            End If
        Loop
        FileClose(numfichasc)

        ' Sets the four inputs before the search dialog opens and blanks vcadena22 and vcadena33.
        ' A dialog that fills neither leaves them empty and triggers the aborts below. vcadena22
        ' is the profile to import, and vcadena33 is kept in nom1.
        vcadena6 = "LANDXML"
        vcadena4 = nomjobtot
        vcadena00 = "SoloAlzadoSeccion"
        vcadena22 = ""
        vcadena33 = ""
        formBusqueda_entradaUnica.ShowDialog()
        If Trim(vcadena22) = "" Then
            mensaje(frase31, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If

        If Trim(vcadena33) = "" Then
            mensaje(frase32, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If
        vcort1 = Trim(vcadena22)
        nom1 = Trim(vcadena33)

        numfichasc = FreeFile()
        FileOpen(numfichasc, nomjobtot, OpenMode.Input)

        ' Record length is Len(regmedioalza), so every record number addresses one whole
        ' structure. Record 1 is written with apk = 9. totmedioalza starts at 3 and is incremented
        ' before each write, so vertices occupy records 4 to totmedioalza, and 3 means no vertex
        ' was read.
        longitud = Len(regmedioalza)
        numfichmedioalza = FreeFile()
        FileOpen(numfichmedioalza, direccionbase & "\intermedio.maz", OpenMode.Random, OpenAccess.ReadWrite, , longitud)

        regmedioalza.apk = 9
        FilePut(numfichmedioalza, regmedioalza, 1)

        totmedioalza = 3

        wkart = 0
        wkey = 0

        ' Third pass: a ProfAlign line sets b only if its name equals vcort1 exactly, with case
        ' counting. The inner loop then reads lines by itself until </ProfAlign>, so lines inside
        ' the chosen profile never reach the outer ProfAlign test.
        Do While Not EOF(numfichasc)
            lineatxt = LineInput(numfichasc)
            If InStr(1, lineatxt, "<ProfAlign", vbTextCompare) <> 0 Then
                v1 = InStr(1, lineatxt, "name", vbTextCompare)
                v1 = v1 + 6
                nomalza = ""
                Do Until Mid(lineatxt, v1, 1) = Chr(34) Or v1 > Len(lineatxt)
                    nomalza = nomalza & Mid(lineatxt, v1, 1)
                    v1 = v1 + 1
                Loop

                If nomalza = vcort1 Then
                    b = True
                Else
                    b = False
                End If
            End If

            Do While b = True
                lineatxt = LineInput(numfichasc)

                If InStr(1, lineatxt, "<PVI>", vbTextCompare) <> 0 Then

                    ' The shared string fields are cleared first, so a value left by an earlier
                    ' element can't leak into this vertex if the helper leaves one unset.
                    pkstr = ""
                    cotastr = ""
                    longitudstr = ""
                    penentstr = ""
                    pensalestr = ""
                    kvstr = ""
                    disgrastr = ""
                    wkaystr = ""
                    entcontstr = ""
                    km1 = ""
                    km2 = ""
                    km3 = ""

                    ' pkstr and cotastr are read right after procesa_verticeinicial_landxml and
                    ' pass through rutpunto before Val. Val reads only a period as the decimal
                    ' mark and stops at the first character it can't parse.
                    procesa_verticeinicial_landxml()

                    rutpunto(pkstr)
                    rutpunto(cotastr)

                    totmedioalza = totmedioalza + 1

                    ' A PVI becomes a vertex with no curve: alongi 0, and all grade, K and range
                    ' fields zero, with blank text columns.
                    regmedioalza.apk = Val(pkstr)
                    regmedioalza.acota = Val(cotastr)
                    regmedioalza.alongi = 0
                    regmedioalza.akv = 0
                    regmedioalza.apenentra = 0
                    regmedioalza.apensale = 0
                    regmedioalza.apkinitram = 0
                    regmedioalza.apkfintram = 0
                    regmedioalza.columna1 = ""
                    regmedioalza.columna2 = ""
                    regmedioalza.columna3 = ""
                    regmedioalza.columna6 = ""
                    FilePut(numfichmedioalza, regmedioalza, totmedioalza)
                End If

                If InStr(1, lineatxt, "<ParaCurve", vbTextCompare) <> 0 Then
                    pkstr = ""
                    cotastr = ""
                    longitudstr = ""
                    penentstr = ""
                    pensalestr = ""
                    kvstr = ""
                    disgrastr = ""
                    wkaystr = ""
                    entcontstr = ""
                    km1 = ""
                    km2 = ""
                    km3 = ""

                    ' A ParaCurve is stored like a PVI except that alongi takes longitudstr. A
                    ' nonzero alongi is what later passes use to treat the vertex as a curve.
                    procesa_acord_landxml()

                    rutpunto(pkstr)
                    rutpunto(cotastr)
                    rutpunto(longitudstr)

                    totmedioalza = totmedioalza + 1

                    regmedioalza.apk = Val(pkstr)
                    regmedioalza.acota = Val(cotastr)
                    regmedioalza.alongi = Val(longitudstr)
                    regmedioalza.akv = 0
                    regmedioalza.apenentra = 0
                    regmedioalza.apensale = 0
                    regmedioalza.apkinitram = 0
                    regmedioalza.apkfintram = 0
                    regmedioalza.columna1 = ""
                    regmedioalza.columna2 = ""
                    regmedioalza.columna3 = ""
                    regmedioalza.columna6 = ""
                    FilePut(numfichmedioalza, regmedioalza, totmedioalza)

                End If

                If InStr(1, lineatxt, "</ProfAlign>", vbTextCompare) <> 0 Then
                    b = False
                End If

            Loop

        Loop
        FileClose(numfichasc)

        ' calcula rasantes
loop0:
        ' Removes a vertex that repeats the next one's station and elevation, both rounded to 4
        ' decimals, by shifting every later record down one. It restarts from record 4 after each
        ' removal. Example: 4=(0,100), 5=(0,100), 6=(50,102) becomes 4=(0,100), 5=(50,102), and
        ' totmedioalza drops from 6 to 5.
        For c = 4 To totmedioalza - 1

            FileGet(numfichmedioalza, regmedioalza, c)
            pk = regmedioalza.apk
            cota = regmedioalza.acota

            FileGet(numfichmedioalza, regmedioalza, c + 1)
            pke = regmedioalza.apk
            cotae = regmedioalza.acota

            If Math.Round(pk, 4) = Math.Round(pke, 4) And Math.Round(cota, 4) = Math.Round(cotae, 4) Then
                For d = c + 1 To totmedioalza
                    FileGet(numfichmedioalza, regmedioalza, d)
                    FilePut(numfichmedioalza, regmedioalza, d - 1)
                Next d
                totmedioalza = totmedioalza - 1
                GoTo loop0
            End If

        Next c

loop1:
        ' Stores in apkinitram and apkfintram the station range each vertex governs. A curve
        ' vertex spans pk±lon/2. A plain vertex runs from pk, or from the previous curve's end, to
        ' the next pk or the next curve's start. The first vertex starts at its own pk. Example: a
        ' PVI at 100, between a curve at 50 of length 40 and one at 200 of length 60, spans 70 to
        ' 170.
        For c = 4 To totmedioalza - 1
            If c > 4 Then
                FileGet(numfichmedioalza, regmedioalza, c - 1)
                pki = regmedioalza.apk
                loni = regmedioalza.alongi
                sali = regmedioalza.apkfintram
            End If
            FileGet(numfichmedioalza, regmedioalza, c + 1)
            pke = regmedioalza.apk
            lone = regmedioalza.alongi
            FileGet(numfichmedioalza, regmedioalza, c - 1)
            pki = regmedioalza.apk
            loni = regmedioalza.alongi
            FileGet(numfichmedioalza, regmedioalza, c)
            pk = regmedioalza.apk
            cota = regmedioalza.acota
            lon = regmedioalza.alongi
            If c = 4 Then
                aum2dist = pk
                If lone = 0 Then
                    aum1dist = pke
                End If
                If lone <> 0 Then
                    aum1dist = pke - lone / 2
                End If
            End If
            If c <> 4 Then
                If lon = 0 Then
                    If loni = 0 Then
                        aum2dist = pk
                    End If
                    If loni <> 0 Then
                        aum2dist = pki + loni / 2
                    End If
                    If lone = 0 Then
                        aum1dist = pke
                    End If
                    If lone <> 0 Then
                        aum1dist = pke - lone / 2
                    End If
                End If
                If lon <> 0 Then
                    aum2dist = pk - lon / 2
                    aum1dist = pk + lon / 2
                End If
            End If
            FileGet(numfichmedioalza, regmedioalza, c)
            regmedioalza.apkinitram = aum2dist
            regmedioalza.apkfintram = aum1dist
            FilePut(numfichmedioalza, regmedioalza, c)
        Next c

        ' elimina tramos con rampa 0/0
        FileGet(numfichmedioalza, regmedioalza, totmedioalza)
        ' The last vertex's range runs from aum1dist, left by the final iteration of the loop
        ' above for the record before it, up to its own station.
        regmedioalza.apkinitram = aum1dist
        regmedioalza.apkfintram = regmedioalza.apk
        FilePut(numfichmedioalza, regmedioalza, totmedioalza)

loop2:
        ' Drops interior vertices whose range has zero length to 4 decimals. Example: a PVI
        ' between a curve at 100 of length 40 (ending at 120) and a curve at 160 of length 80
        ' (starting at 120) spans 120 to 120 and is removed. Starting at 5 and stopping before
        ' totmedioalza keeps the first and last vertices.
        For c = 5 To totmedioalza - 1
            FileGet(numfichmedioalza, regmedioalza, c)
            pk = regmedioalza.apk
            cota = regmedioalza.acota
            lon = regmedioalza.alongi
            apk1 = regmedioalza.apkinitram
            apk2 = regmedioalza.apkfintram
            If Math.Round(apk1, 4) = Math.Round(apk2, 4) Then
                For d = c + 1 To totmedioalza
                    FileGet(numfichmedioalza, regmedioalza, d)
                    FilePut(numfichmedioalza, regmedioalza, d - 1)
                Next d
                totmedioalza = totmedioalza - 1
                GoTo loop2

            End If
        Next c

        ' Replaces the range fields with grades in percent, (Δcota/Δpk)×100, toward the previous
        ' and the next vertex. For a curve, akv = lon/((pendsal−pendent)/100). Example: pendent 2,
        ' pendsal −1 and lon 90 give 90/(−0.03) = −3000. FileGet before each rewrite keeps the
        ' text columns already in the record.
        For c = 4 To totmedioalza - 1
            FileGet(numfichmedioalza, regmedioalza, c - 1)
            pki = regmedioalza.apk
            cotai = regmedioalza.acota
            loni = regmedioalza.alongi
            FileGet(numfichmedioalza, regmedioalza, c)
            pk = regmedioalza.apk
            cota = regmedioalza.acota
            lon = regmedioalza.alongi
            FileGet(numfichmedioalza, regmedioalza, c + 1)
            pke = regmedioalza.apk
            cotae = regmedioalza.acota
            lone = regmedioalza.alongi
            If c = 4 Then
                ' The first vertex only gets a leaving grade. Its entering grade, curve length and
                ' ranges are zeroed.
                pendsal = (cotae - cota) / (pke - pk) * 100
                FileGet(numfichmedioalza, regmedioalza, c)
                regmedioalza.apk = pk
                regmedioalza.acota = cota
                regmedioalza.alongi = 0
                regmedioalza.apenentra = 0
                regmedioalza.apensale = pendsal
                regmedioalza.apkinitram = 0
                regmedioalza.apkfintram = 0
                FilePut(numfichmedioalza, regmedioalza, c)
            End If

            If c <> 4 Then
                If lon <> 0 Then
                    pendent = (cota - cotai) / (pk - pki) * 100
                    pendsal = (cotae - cota) / (pke - pk) * 100
                    kane2 = lon / ((pendsal - pendent) / 100)

                    FileGet(numfichmedioalza, regmedioalza, c)
                    regmedioalza.apk = pk
                    regmedioalza.acota = cota
                    regmedioalza.alongi = lon
                    regmedioalza.akv = kane2
                    regmedioalza.apenentra = pendent
                    regmedioalza.apensale = pendsal
                    regmedioalza.apkinitram = 0
                    regmedioalza.apkfintram = 0
                    FilePut(numfichmedioalza, regmedioalza, c)
                End If
                If lon = 0 Then
                    pendent = (cota - cotai) / (pk - pki) * 100
                    pendsal = (cotae - cota) / (pke - pk) * 100
                    kane2 = 0
                    FileGet(numfichmedioalza, regmedioalza, c)
                    regmedioalza.apk = pk
                    regmedioalza.acota = cota
                    regmedioalza.alongi = lon
                    regmedioalza.akv = kane2
                    regmedioalza.apenentra = pendent
                    regmedioalza.apensale = pendsal
                    regmedioalza.apkinitram = 0
                    regmedioalza.apkfintram = 0
                    FilePut(numfichmedioalza, regmedioalza, c)
                End If
            End If

            ' At the second-to-last vertex, also writes the last record with pendsal as its
            ' entering grade and no leaving grade. Exit For then ends the pass.
            If c = totmedioalza - 1 Then
                FileGet(numfichmedioalza, regmedioalza, totmedioalza)
                regmedioalza.apk = pke
                regmedioalza.acota = cotae
                regmedioalza.alongi = 0
                regmedioalza.apenentra = pendsal
                regmedioalza.apensale = 0
                regmedioalza.apkinitram = 0
                regmedioalza.apkfintram = 0
                FilePut(numfichmedioalza, regmedioalza, totmedioalza)
                Exit For
            End If
        Next

        ' elimina tramos de pendiente 0%
        e = 0
loop01:
        ' Drops interior vertices without a curve (akv 0) where entering and leaving grades agree
        ' once rounded to 6 decimals, multiplied by 100 and truncated. Example: 1.23456 and 1.2349
        ' both give 123, so the vertex goes. Each removal changes its neighbours' grades, so e
        ' sends control back to loop1 to recompute ranges and grades until a pass removes nothing.
        For c = 5 To totmedioalza - 1
            FileGet(numfichmedioalza, regmedioalza, c)
            entro = regmedioalza.apenentra
            salio = regmedioalza.apensale
            kane2 = regmedioalza.akv
            entro = Math.Round(entro, 6)
            salio = Math.Round(salio, 6)
            entro = entro * 100
            salio = salio * 100
            If Math.Truncate(entro) = Math.Truncate(salio) And kane2 = 0 Then
                For d = c + 1 To totmedioalza
                    FileGet(numfichmedioalza, regmedioalza, d)
                    FilePut(numfichmedioalza, regmedioalza, d - 1)
                Next d
                totmedioalza = totmedioalza - 1
                e = 1
                GoTo loop01
            End If
        Next c
        If e = 1 Then
            e = 0
            GoTo loop1
        End If

        ' forma intermedio.mse

        numfichasc = FreeFile()
        ' intermedio.mse uses the length of regmediosecc, so t below counts whole section records.
        FileOpen(numfichasc, nomjobtot, OpenMode.Input)
        longitud2 = Len(regmediosecc)
        numfichmediosecc = FreeFile()
        FileOpen(numfichmediosecc, direccionbase & "\intermedio.mse", OpenMode.Random, OpenAccess.ReadWrite, , longitud2)

        nlistpk = 0

        ' At least one vertex must have survived in records 4 and up. Otherwise all three files
        ' are closed, both status labels are cleared, and the form exits through
        ' SalirToolStripMenuItem.
        If totmedioalza > 3 Then
            alza = True
        Else
            alza = False
        End If

        If alza = False Then
            FileClose(numfichasc)
            FileClose(numfichmedioalza)
            FileClose(numfichmediosecc)
            convereje.proceso.Text = " "
            convereje.proceso.BackColor = colorfase0
            repregraf.proceso.Text = " "
            repregraf.proceso.BackColor = colorfase0
            mensaje(frase33, "A", frase0, respuesta)
            SalirToolStripMenuItem.PerformClick()

        Else
            ' From here on, alza is reused to mean that a <CrossSects> block was entered. If it
            ' stays False, the second exit below is taken.
            convereje.proceso.Text = frase34
            convereje.proceso.BackColor = colorfase1
            repregraf.proceso.Text = frase34
            repregraf.proceso.BackColor = colorfase1
            alza = False
            Do While Not EOF(numfichasc)
                lineatxt = LineInput(numfichasc)
                ' Inside <CrossSects>, each line first updates v2 with the surface kind it names:
                ' 1 for CrossSectSurf, 2 for DesignCrossSectSurf. The last kind seen decides which
                ' parser handles every section later. The leading "<" stops DesignCrossSectSurf
                ' from matching the first test.
                If InStr(1, lineatxt, "<CrossSects>", vbTextCompare) <> 0 Then
                    h = True
                End If

                While h = True
                    alza = True
                    If Not EOF(numfichasc) Then
                        lineatxt = LineInput(numfichasc)
                    Else 'fin de archivo
                        h = False
                        b = False
                        Exit While
                    End If

                    If InStr(1, lineatxt, "<CrossSectSurf ", vbTextCompare) <> 0 Then v2 = 1
                    If InStr(1, lineatxt, "<DesignCrossSectSurf ", vbTextCompare) <> 0 Then v2 = 2

                    ' +16 skips the sixteen characters of <CrossSect sta=" to reach the station
                    ' value. A non-empty value is appended as text to matlistpkstr column 0,
                    ' starting at row 1.
                    v1 = InStr(1, lineatxt, "<CrossSect sta", vbTextCompare)

                    If v1 <> 0 Then
                        pkstr = ""
                        v1 = v1 + 16
                        Do Until v1 > Len(lineatxt) OrElse Mid(lineatxt, v1, 1) = Chr(34)
                            pkstr = pkstr & Mid(lineatxt, v1, 1)
                            v1 = v1 + 1
                        Loop

                        If pkstr <> "" Then
                            nlistpk = nlistpk + 1
                            matlistpkstr(nlistpk, 0) = pkstr
                        End If
                    End If


                    ' Exit Do also leaves the outer read loop, so only the first <CrossSects>
                    ' block supplies stations.
                    If InStr(1, lineatxt, "</CrossSects>", vbTextCompare) <> 0 Then
                        h = False
                        Exit Do
                    End If
                End While
            Loop
            FileClose(numfichasc)

            If alza = False Then
                FileClose(numfichasc)
                FileClose(numfichmedioalza)
                FileClose(numfichmediosecc)
                convereje.proceso.Text = " "
                convereje.proceso.BackColor = colorfase0
                repregraf.proceso.Text = " "
                repregraf.proceso.BackColor = colorfase0
                mensaje(frase35, "A", frase0, respuesta)
                SalirToolStripMenuItem.PerformClick()
            Else

                ' extrae cota roja segun PK de lista
                formconvereje.proceso.Text = frase23
                convereje.proceso.BackColor = colorfase1
                formrepregraf.proceso.Text = frase23
                repregraf.proceso.BackColor = colorfase1

                ' For each listed station, pkbus is set and calcula_cota_rasante is called, and
                ' cotaseccion is read straight after. Str keeps the result as text in column 3 and
                ' puts a leading space before non-negative numbers, which Val ignores later.
                For f = 1 To nlistpk
                    pkbus = Val(matlistpkstr(f, 0))
                    calcula_cota_rasante()
                    matlistpkstr(f, 3) = Str(cotaseccion)
                Next f

                ' No later code in this method reads the profile file, so it is closed before the
                ' sections are written.
                If numfichmedioalza <> 0 Then
                    FileClose(numfichmedioalza)
                End If

                ' t starts at 3, so the first section header lands in record 4. Each section is
                ' one header record (station, grade elevation, point count) followed by one record
                ' per point (station, elevation, offset, code). Example: three points fill records
                ' 4 to 7, and the next header goes to 8.
                If v2 = 1 Then ' CrossSectSurf con puntos desplazados respesctice de diseño
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, nomjobtot, OpenMode.Input)
                    h = False
                    t = 3

                    Do While Not EOF(numfichasc)
                        lineatxt = LineInput(numfichasc)
                        If InStr(1, lineatxt, "<CrossSects>", vbTextCompare) <> 0 Then
                            h = True
                        Else
                            h = False
                        End If

                        ' This inner loop ends only at end of file, so each call to
                        ' procesa_seccion_Land has to read the file onward. Its results arrive in
                        ' matsec, with the count in (0,0) and the station in (1,0), and in
                        ' matsecstr.
                        Do While h = True
                            If Not EOF(numfichasc) Then
                                procesa_seccion_Land()

                                cuenta = matsec(0, 0)
                                pkbus = Val(matsec(1, 0))

                                ' Stations are matched by exact Double equality. If none matches,
                                ' cotaseccion keeps its previous value.
                                For g = 1 To nlistpk
                                    If pkbus = Val(matlistpkstr(g, 0)) Then cotaseccion = Val(matlistpkstr(g, 3))
                                Next g

                                t = t + 1
                                regmediosecc.sepk = matsec(1, 0)
                                regmediosecc.secota = cotaseccion
                                regmediosecc.senumpun = cuenta
                                regmediosecc.sedista = 0
                                regmediosecc.secodig = ""
                                FilePut(numfichmediosecc, regmediosecc, t)

                                For f = 1 To cuenta
                                    t = t + 1
                                    regmediosecc.sepk = matsec(f, 0)
                                    regmediosecc.secota = matsec(f, 2)
                                    regmediosecc.senumpun = 0
                                    regmediosecc.sedista = matsec(f, 1)
                                    regmediosecc.secodig = matsecstr(f)
                                    FilePut(numfichmediosecc, regmediosecc, t)
                                Next f

                            Else 'fin de archivo
                                h = False
                            End If
                        Loop

                    Loop
                    FileClose(numfichasc)

                End If


                If v2 = 2 Then ' DesignCrossSectSurf puntos en coordenadas paralelas con Raseante
                    numfichasc = FreeFile()
                    FileOpen(numfichasc, nomjobtot, OpenMode.Input)
                    h = False
                    t = 3

                    Do While Not EOF(numfichasc)

                        lineatxt = LineInput(numfichasc)
                        If InStr(1, lineatxt, "<CrossSects>", vbTextCompare) <> 0 Then
                            h = True
                        Else
                            h = False
                        End If

                        Do While h = True
                            If Not EOF(numfichasc) Then

                                procesa_seccion_Land_tipo2()

                                cuenta = matsec(0, 0)
                                ' In this format matsec(0,1) carries the section's station, which
                                ' is used when the section has no points. A zero in matsec(0,2)
                                ' skips the section without writing any record.
                                dista = matsec(0, 1)
                                If matsec(0, 2) = 0 Then
                                    vernube = False
                                Else
                                    vernube = True
                                End If

                                If vernube = True Then

                                    If cuenta <> 0 Then
                                        pkbus = Val(matsec(1, 0))

                                        For g = 1 To nlistpk
                                            If pkbus = Val(matlistpkstr(g, 0)) Then cotaseccion = Val(matlistpkstr(g, 3))
                                        Next g
                                        tretor = False
100:                                        e = 0

                                        ' Bubble sort by offset (column 1), ascending, moving the
                                        ' station, elevation and code together. Label 100 repeats
                                        ' the pass until one makes no swap.
                                        For g = 1 To cuenta - 1
                                            If matsec(g, 1) > matsec(g + 1, 1) Then
                                                auxdist = matsec(g, 0)
                                                auxdistc = matsec(g, 1)
                                                auxcota = matsec(g, 2)
                                                auxdesc = matsecstr(g)
                                                matsec(g, 0) = matsec(g + 1, 0)
                                                matsec(g, 1) = matsec(g + 1, 1)
                                                matsec(g, 2) = matsec(g + 1, 2)
                                                matsecstr(g) = matsecstr(g + 1)
                                                matsec(g + 1, 0) = auxdist
                                                matsec(g + 1, 1) = auxdistc
                                                matsec(g + 1, 2) = auxcota
                                                matsecstr(g + 1) = auxdesc
                                                e = 1
                                            End If
                                        Next g
                                        If e = 1 Then GoTo 100

                                        ' If no point has offset 0, one is appended with the first
                                        ' point's station and elevation 0, and the list is
                                        ' re-sorted so it falls into place by offset.
                                        For g = 1 To cuenta
                                            If matsec(g, 1) = 0 Then
                                                GoTo 110
                                            End If
                                        Next g
                                        cuenta = cuenta + 1
                                        matsec(cuenta, 0) = matsec(1, 0)
                                        matsec(cuenta, 1) = 0
                                        matsec(cuenta, 2) = 0
                                        matsecstr(cuenta) = ""
                                        tretor = True
                                        GoTo 100
110:                                        If tretor = True Then
                                            tretor = False
                                            For g = 1 To cuenta
                                                If matsec(g, 1) = 0 Then
                                                    GoTo 115
                                                End If
                                            Next g
                                            Stop
115:                                            If g = 1 Then
                                                matsec(g, 2) = matsec(g + 1, 2)
                                            End If
                                            If g = cuenta Then
                                                matsec(g, 2) = matsec(g - 1, 2)
                                            End If
                                            If g <> 1 And g <> cuenta Then
                                                difdist = matsec(g + 1, 1) - matsec(g - 1, 1)
                                                difcota = matsec(g + 1, 2) - matsec(g - 1, 2)
                                                incrcota = Math.Abs(matsec(g - 1, 1)) * difcota / difdist
                                                matsec(g, 2) = matsec(g - 1, 2) + incrcota
                                            End If
                                        End If
120:                                        For g = 1 To cuenta - 1
                                            If matsec(g + 1, 1) = matsec(g, 1) And matsec(g + 1, 2) = matsec(g, 2) Then
                                                For d = g + 1 To cuenta
                                                    matsec(d, 0) = matsec(d + 1, 0)
                                                    matsec(d, 1) = matsec(d + 1, 1)
                                                    matsec(d, 2) = matsec(d + 1, 2)
                                                    matsecstr(d) = matsecstr(d + 1)
                                                Next d
                                                cuenta = cuenta - 1
                                                matsec(0, 0) = cuenta
                                                GoTo 120
                                            End If
                                        Next g
                                        ' Each point's elevation becomes cotaseccion plus its
                                        ' stored value. Example: 102.5 + (−0.3) = 102.2. This
                                        ' includes the point interpolated above.
                                        For g = 1 To cuenta
                                            matsec(g, 2) = cotaseccion + matsec(g, 2)
                                        Next g

                                        t = t + 1
                                        regmediosecc.sepk = matsec(1, 0)
                                        regmediosecc.secota = cotaseccion
                                        regmediosecc.senumpun = cuenta
                                        regmediosecc.sedista = 0
                                        regmediosecc.secodig = ""
                                        FilePut(numfichmediosecc, regmediosecc, t)

                                        For f = 1 To cuenta
                                            t = t + 1
                                            regmediosecc.sepk = matsec(f, 0)
                                            regmediosecc.secota = matsec(f, 2)
                                            regmediosecc.senumpun = 0
                                            regmediosecc.sedista = matsec(f, 1)
                                            regmediosecc.secodig = matsecstr(f)
                                            FilePut(numfichmediosecc, regmediosecc, t)
                                        Next f

                                    Else 'SECCIONES SIN CUBIERTA

                                        ' A section with no points still gets a header, with its
                                        ' station taken from dista and senumpun set to −1. No
                                        ' point records follow it.
                                        pkbus = dista
                                        For g = 1 To nlistpk
                                            If pkbus = Val(matlistpkstr(g, 0)) Then cotaseccion = Val(matlistpkstr(g, 3))
                                        Next g
                                        t = t + 1
                                        regmediosecc.sepk = dista
                                        regmediosecc.secota = cotaseccion
                                        regmediosecc.senumpun = -1
                                        regmediosecc.sedista = 0
                                        regmediosecc.secodig = ""
                                        FilePut(numfichmediosecc, regmediosecc, t)

                                    End If

                                End If

                            Else 'fin de archivo
                                h = False
                            End If
                        Loop

                    Loop
                    FileClose(numfichasc)

                End If
                ' ************************************************************************ 
                ' mensajes pormenores
                formconvereje.proceso.Text = frase18
                formrepregraf.proceso.Text = frase18
                ' Walks the .mse records from 4 to t. Only headers with a positive point count are
                ' listed. Point records (count 0) and empty sections (−1) are skipped. Each listed
                ' row in localpk holds the record number, the station rounded to 3 decimals, the
                ' grade elevation and the point count. Example: headers at 4 (3 points), 8 (−1)
                ' and 9 (2 points) give two rows, with record numbers 4 and 9.
                ToolComboPK.Items.Clear()
                posimat = 0
                For c = 4 To t
                    FileGet(numfichmediosecc, regmediosecc, c)
                    pk = regmediosecc.sepk
                    cotarasan = regmediosecc.secota
                    puntos = regmediosecc.senumpun
                    pk = Math.Round(pk, 3)
                    If puntos > 0 Then
                        ToolComboPK.Items.Add(pk)
                        posimat = posimat + 1
                        localpk(posimat, 0) = c
                        localpk(posimat, 1) = pk
                        localpk(posimat, 2) = cotarasan
                        localpk(posimat, 3) = puntos
                    End If
                Next c
                formconvereje.proceso.Text = " "
                formrepregraf.proceso.Text = " "
                ' TrackBar1 gets one position per listed section, from 0 to posimat−1. The .mse
                ' file is not closed in this method, and ToolPrimerPerfil's click handler runs
                ' once the list is filled.
                TrackBar1.Minimum = 0
                TrackBar1.Maximum = posimat - 1
                ToolPrimerPerfil.PerformClick()

            End If
        End If

    End Sub
#End Region

End Class
