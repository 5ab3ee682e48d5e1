' Builds a DXF drawing of a road alignment and of surveyed points with their projections by
' streaming a template DXF one pair of lines at a time and splicing generated content into it. The
' click handler reads alignment segments from the random-access file intermedioDXF.mpl and points
' from intermedioDXF.mpu; in both files the first three records are skipped. Geometry comes from
' Modul_rutinas routines, which take their inputs and return their results through shared
' Modul_variables fields, so every field a call reads must be set just before that call. Entities
' are written by routines that read the shared cap, xx1e/yy1e, s and incli values, so those values
' are assigned immediately before each call.
Partial Public Class Formdxf_eje_puntproyec
    Inherits System.Windows.Forms.Form

#Region "PROGRAMA DE GENERACION DE DXF A PARTIR DE EJE-NP"
    ''' <summary>
    ''' Works in a fixed order: save the form options, load every point into memory, validate the
    ''' output name and the scale, precompute the positions of the regular stations when master
    ''' stations are enabled, then copy the template, adding nine layers to its LAYER table and all
    ''' generated entities after its ENTITIES marker. The station positions must exist before the
    ''' ENTITIES section is reached, because the tick drawing only looks them up. After the Try
    ''' starts, any exception closes the open files and is rethrown to the caller.
    ''' </summary>
    Private Sub generar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles generar.Click
        Dim angrot As Single
        Dim numpkdibu, ndec As Integer
        Dim radioanterior As Double
        Dim matmedioplanta As regismedioplanta
        Dim i, nseg, indice As Integer
        Dim azatras, azperp1, azperp2, az, azpost, radiopunto As Double
        Dim angulo As Single
        Dim aztexto1, aztexto2, azpk As Double
        Dim textocota, textonp, codi As String
        Dim cotapunto, longitud, distatexto, difx, dify, cuerda, flecha As Double
        Dim valx, valy As Integer
        Dim longseg As Double
        Dim enterox, enteroy, intervx, intervy As Integer
        Dim longtexto As Double
        Dim lineacodigo, lineavalor As String
        Dim longi As Double
        Dim loncfg, lonreg As Integer
        ' campos is used from index 1. Row n holds the name of the n-th injected layer in column 1
        ' and, in column 2, the value written after group code 62 for that layer. Row 0 and column
        ' 0 stay unused, and rows 10 and 11 are never filled.
        Dim campos(11, 2) As String
        Dim numseg As Integer
        Dim dxfbase, np As String
        Dim fichcfg, numfichbase, numfich As Integer
        Dim parametro, pkactual, pkinicio, pk1, pkfinal, pkprimero, pk2 As Double
        Dim xt, yt, xt2, yt2, radio1, radio2 As Double
        Dim anchocar As Double
        Dim tamtexto As Single
        Dim partedec, parteent, textokm, textopk As String
        Dim margen As Single
        Dim alturatexto As String
        Dim tamanio As Single
        Dim tipotramo, vertices, totregistros, totpuntos As Integer
        Dim X, XP, xmax, xmin As Double
        Dim gridxmax, gridxmin, gridymax, gridymin As Integer
        Dim xpk, xtrazo, xmedio, xcuerda, x1, x2, xorigen As Double
        Dim Y, YP, ymax, ymin As Double
        Dim ypk, ytrazo, ymedio, ycuerda, y1, y2, yorigen As Double
        Dim Z, ZP, cotaredondeada, pkmaestra As Double
        Dim esmaestra As Boolean
        ' Cargando config.
        Dim cfg As regisconfig
        Dim matpunto_proyec As regismatPunto_proyec

        Modul_variables.calculadografpla = False
        ' Len of the structure gives the record length used to open dataconvert.cfg for random
        ' access; only record 11 is read and written here.
        loncfg = Len(cfg)
        fichcfg = FreeFile()
        ' Record 11 is read first so that the cfg fields not set from the form keep their stored
        ' values when the whole record is written back below.
        FileOpen(fichcfg, Modul_variables.direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, loncfg)
        FileGet(fichcfg, cfg, 11)
        ' Each form option is folded into a field. Check boxes become 1 or 0, and the decimals
        ' choice becomes 3 when deci3 is checked and 2 otherwise. The text size goes through Val,
        ' so non-numeric text is stored as 0.
        If Checkpkp.Checked Then cfg.ci1 = 1 Else cfg.ci1 = 0
        If Checkpkp2.Checked Then cfg.ci2 = 1 Else cfg.ci2 = 0
        If Checkpkp3.Checked Then cfg.ci3 = 1 Else cfg.ci3 = 0
        cfg.ci4 = ComboMaestras.SelectedIndex
        cfg.ci5 = ComboNormales.SelectedIndex
        If deci3.Checked Then cfg.ci6 = 3 Else cfg.ci6 = 2
        cfg.cd1 = Val(Texttamaño.Text)
        If mostrargrid.Checked Then cfg.ci7 = 1 Else cfg.ci7 = 0
        ' cd2 to cd4 receive the SelectedIndex of the grid-interval and scale combos, not their
        ' displayed values; the values themselves are read again from .Text further down.
        cfg.cd2 = comboejex.SelectedIndex
        cfg.cd3 = comboejey.SelectedIndex
        cfg.cd4 = textescala.SelectedIndex
        FilePut(fichcfg, cfg, 11)
        FileClose(fichcfg)

        ' Len of matpunto_proyec sets the record length of the point file, which the loop below
        ' reads one record at a time.
        lonreg = Len(matpunto_proyec)
        numfich = FreeFile()
        FileOpen(numfich, Modul_variables.direccionbase & "\intermedioDXF.mpu", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonreg)
        ' Points occupy records 4 through totmediopundxf and are copied into the shared arrays
        ' from index 1, so record i lands at index i - 3. With totmediopundxf = 10, records 4..10
        ' fill indexes 1..7 and totpuntos becomes 7. A value of 3 or less leaves the loop empty
        ' and totpuntos at zero or below, so no points are drawn later.
        For i = 4 To Modul_variables.totmediopundxf
            FileGet(numfich, matpunto_proyec, i)
            ' matnomcod holds the point name in column 0 and the code in column 1. matvalxyz holds
            ' the measured X, Y, Z in columns 0 to 2 and the projected X, Y, Z in columns 3 to 5,
            ' and the point loop at the end reads them back in this order.
            matnomcod(i - 3, 0) = matpunto_proyec.punproNP
            matnomcod(i - 3, 1) = matpunto_proyec.punprocodigo
            matvalxyz(i - 3, 0) = matpunto_proyec.punproX
            matvalxyz(i - 3, 1) = matpunto_proyec.punproY
            matvalxyz(i - 3, 2) = matpunto_proyec.punproZ
            matvalxyz(i - 3, 3) = matpunto_proyec.punproXpro
            matvalxyz(i - 3, 4) = matpunto_proyec.punproYpro
            matvalxyz(i - 3, 5) = matpunto_proyec.punproZpro
        Next
        FileClose(numfich)
        totpuntos = Modul_variables.totmediopundxf - 3

        ' The two station options are copied to shared flags, and the station loops read these
        ' flags rather than the check boxes. dibupkp2 gates all regular-station work, while
        ' dibupkp3 only changes the stepping once dibupkp2 is set.
        If Checkpkp2.Checked Then Modul_variables.dibupkp2 = True Else Modul_variables.dibupkp2 = False
        If Checkpkp3.Checked Then Modul_variables.dibupkp3 = True Else Modul_variables.dibupkp3 = False
        ' Station spacings come from the combo text through Val and CInt, so non-numeric text
        ' gives 0. A zero spacing ends each station loop after a single pass, because the loop
        ' repeats only while the spacing is positive.
        Modul_variables.distamaestras = CInt(Val(ComboMaestras.Text))
        Modul_variables.distanormales = CInt(Val(ComboNormales.Text))

        ' A blank output name or a scale that reads as zero stops here with a message, before
        ' any output file is opened. The options saved and the points loaded above are kept.
        ' Val gives 0 for non-numeric text.
        If Trim(nomgentot) = "" Then
            Modul_rutinas.mensaje(frase1, "A", frase0, Modul_variables.respuesta)
        ElseIf CSng(Val(textescala.Text)) = 0 Then
            Modul_rutinas.mensaje(frase2, "A", frase0, Modul_variables.respuesta)
        Else
            ' The alignment file is opened before the Try, so a failure to open it propagates
            ' without running the Catch cleanup.
            lonreg = Len(matmedioplanta)
            numfich = FreeFile()
            FileOpen(numfich, Modul_variables.direccionbase & "\intermedioDXF.mpl", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonreg)
            Try
            ' totregistros is the last record number of the alignment file, whose segments begin
            ' at record 4. Each segment is read as record i (start point and properties) plus
            ' record i + 1 (end point, station and azimuth). This is why the segment loops stop at
            ' totregistros - 1, and the final record supplies only an end.
            totregistros = Modul_variables.totmedioplandxf
            numfichdxf = FreeFile()
            ' The output is opened for sequential writing, which replaces any existing file of
            ' that name, and the template DXFBASE_2.dxf from the base folder is read alongside it.
            FileOpen(numfichdxf, nomgentot, OpenMode.Output)
            dxfbase = Modul_variables.direccionbase & "\DXFBASE_2.dxf"
            numfichbase = FreeFile()
            FileOpen(numfichbase, dxfbase, OpenMode.Input)
            ' ndec carries the precision choice to every station, level and coordinate text below.
            ' If neither option is checked, ndec stays 0 and every ndec = 2 test falls to the
            ' three-decimal branch.
            If deci2.Checked Then ndec = 2
            If deci3.Checked Then ndec = 3

            campos(1, 1) = "TRAZADO"
            campos(2, 1) = "PK_SINGULARES"
            campos(3, 1) = "GRID"
            campos(4, 1) = "PK_MAESTRAS"
            campos(5, 1) = "PK_NORMALES"
            campos(6, 1) = "PUNTO"
            campos(7, 1) = "CODIGO"
            campos(8, 1) = "N_PUNTO"
            campos(9, 1) = "COTA"
            ' Column 2 holds the values written after group code 62 in each injected layer record,
            ' emitted as text exactly as given.
            campos(1, 2) = "92"
            campos(2, 2) = "253"
            campos(3, 2) = "251"
            campos(4, 2) = "253"
            campos(5, 2) = "253"
            campos(6, 2) = "253"
            campos(7, 2) = "92"
            campos(8, 2) = "160"
            campos(9, 2) = "10"

            ' Val gives 0 for non-numeric text, and a zero scale was rejected above. s is the
            ' text height handed to the text routines.
            tamanio = CSng(Val(Texttamaño.Text))
            escala = CSng(Val(textescala.Text))
            tamtexto = tamanio
            s = tamtexto
                ' Grid spacings along X and Y, in the same units as the alignment coordinates, are
                ' read from the combo text through Val and CInt.
                intervx = CInt(Val(comboejex.Text))
                intervy = CInt(Val(comboejey.Text))
                ' During the segment passes the progress bar follows the alignment record number,
                ' hence its maximum of totregistros; it is reconfigured for the point count before
                ' the point loop.
                progresopun.Minimum = 0
                progresopun.Maximum = totregistros
                progresopun.Value = 0

                ' calculadografpla was set to False at the start of the click, so this
                ' precomputation runs on every generation. It fills matdibupla and matdibuplatip,
                ' which the tick drawing inside ENTITIES searches by station.
                If Not Modul_variables.calculadografpla Then
                    If Modul_variables.dibupkp2 Then
                        ' The first station is taken from record 4 and the last from record
                        ' totregistros, the end of the alignment.
                        FileGet(numfich, matmedioplanta, 4)
                        pkprimero = matmedioplanta.ppk
                        FileGet(numfich, matmedioplanta, totregistros)
                        pkfinal = matmedioplanta.ppk
                        ' pkinicio is aligned down to a multiple of the master spacing. With a
                        ' first station of 1234.56 and a spacing of 100, Int gives 1234 and the
                        ' second test gives Int(12.34) * 100 = 1200. A first station of 50 is
                        ' raised to 100 instead, while a first station of 0 stays 0.
                        pkinicio = Int(pkprimero)
                        If Modul_variables.dibupkp2 Then
                            If pkinicio < Modul_variables.distamaestras And Not (pkinicio = 0) Then pkinicio = Modul_variables.distamaestras
                            If pkinicio > Modul_variables.distamaestras Then pkinicio = Int(pkinicio / Modul_variables.distamaestras) * Modul_variables.distamaestras
                        End If
                        ' When normal stations are also drawn, the lower-bound test uses the
                        ' normal spacing, but the rounding step again uses the master spacing.
                        ' With spacings of 100 and 20, a start of 1200 therefore stays 1200.
                        If Modul_variables.dibupkp3 Then
                            If pkinicio < Modul_variables.distanormales And Not (pkinicio = 0) Then pkinicio = Modul_variables.distanormales
                            If pkinicio > Modul_variables.distanormales Then pkinicio = Int(pkinicio / Modul_variables.distamaestras) * Modul_variables.distamaestras
                        End If
                        ' numpkdibu counts the recorded stations. Each found station is appended
                        ' at the next index from 1, so matdibupla holds the stations in the order
                        ' they are found along the sequence.
                        pkactual = pkinicio
                        numpkdibu = 0
                        ' For each target station pkactual, every segment is scanned. A station
                        ' strictly between a segment's start and end stations is located on that
                        ' segment, so a station exactly at a segment boundary is not recorded and
                        ' gets no tick later.
                        Do
                            For i = 4 To totregistros - 1
                                FileGet(numfich, matmedioplanta, i)
                                tipotramo = matmedioplanta.ptipo
                                pk1 = matmedioplanta.ppk
                                xx1 = matmedioplanta.pxx
                                yy1 = matmedioplanta.pyy
                                az = matmedioplanta.paz
                                radio1 = matmedioplanta.pradio
                                longi = matmedioplanta.plongi
                                parametro = matmedioplanta.pparam
                                FileGet(numfich, matmedioplanta, i + 1)
                                pk2 = matmedioplanta.ppk
                                xx2 = matmedioplanta.pxx
                                yy2 = matmedioplanta.pyy
                                ' Rounding the start station to six decimals keeps small floating
                                ' differences out of the strict comparison with pkactual.
                                pk1 = Math.Round(pk1, 6)
                                If pk1 < pkactual And pkactual < pk2 Then
                                    If tipotramo = 1 Then
                                        ' Zero-length segments are skipped in every pass, so the
                                        ' geometry routines are never called for them.
                                        If longi = 0 Then Continue For
                                        ' analiza_recta is given the segment start point, azimuth,
                                        ' radius and the distance longitraz through shared fields,
                                        ' and its result is read from xsal, ysal and azsal. The
                                        ' distance is pkactual - pk1, so a target of 1200 on a
                                        ' segment that starts at 1170 gives longitraz 30.
                                        Modul_variables.pktraz = pk1
                                        Modul_variables.xtraz = xx1
                                        Modul_variables.ytraz = yy1
                                        Modul_variables.aztraz = az
                                        longitud = longi
                                        Modul_variables.radiotraz = radio1
                                        xtrazo = xx1
                                        ytrazo = yy1
                                        xorigen = xx1
                                        yorigen = yy1
                                        Modul_variables.longitraz = pkactual - pk1
                                        Modul_rutinas.analiza_recta()
                                        xpk = Modul_variables.xsal
                                        ypk = Modul_variables.ysal
                                        azpk = Modul_variables.azsal
                                        Modul_variables.trazoant = "recta"
                                        numpkdibu = numpkdibu + 1
                                        ' Each recorded station stores its segment kind in
                                        ' matdibuplatip, and its station, X, Y and azimuth in
                                        ' matdibupla columns 0 to 3; the tick drawing reads these
                                        ' four columns back.
                                        matdibuplatip(numpkdibu) = 1
                                        matdibupla(numpkdibu, 0) = pkactual
                                        matdibupla(numpkdibu, 1) = xpk
                                        matdibupla(numpkdibu, 2) = Modul_variables.ysal
                                        matdibupla(numpkdibu, 3) = Modul_variables.azsal
                                    End If
                                    ' Circular segments receive the same inputs, but are evaluated
                                    ' by analiza_circulo.
                                    If tipotramo = 2 Then
                                        If longi = 0 Then Continue For
                                        Modul_variables.pktraz = pk1
                                        Modul_variables.xtraz = xx1
                                        Modul_variables.ytraz = yy1
                                        Modul_variables.aztraz = az
                                        longitud = longi
                                        Modul_variables.radiotraz = radio1
                                        xtrazo = xx1
                                        ytrazo = yy1
                                        xorigen = xx1
                                        yorigen = yy1
                                        Modul_variables.longitraz = pkactual - pk1
                                        Modul_rutinas.analiza_circulo()
                                        xpk = Modul_variables.xsal
                                        ypk = Modul_variables.ysal
                                        azpk = Modul_variables.azsal
                                        Modul_variables.trazoant = "arco"
                                        numpkdibu = numpkdibu + 1
                                        matdibuplatip(numpkdibu) = 2
                                        matdibupla(numpkdibu, 0) = pkactual
                                        matdibupla(numpkdibu, 1) = xpk
                                        matdibupla(numpkdibu, 2) = Modul_variables.ysal
                                        matdibupla(numpkdibu, 3) = Modul_variables.azsal
                                    End If
                                    ' A clothoid also needs its neighbours. analiza_rep_clotoide
                                    ' is given the previous record's radius, parameter and kind,
                                    ' and the next record's station, point, azimuth, radius,
                                    ' parameter and kind, all through shared fields set before the
                                    ' call.
                                    If tipotramo = 3 Then
                                        If longi = 0 Then Continue For
                                        Modul_variables.pktraz = pk1
                                        Modul_variables.xtraz = xx1
                                        Modul_variables.ytraz = yy1
                                        Modul_variables.aztraz = az
                                        longitud = longi
                                        Modul_variables.radiotraz = radio1
                                        Modul_variables.paramtraz = parametro
                                        xtrazo = xx1
                                        ytrazo = yy1
                                        ' The first segment has no previous record, so
                                        ' radioanttraz, paramanttraz and trazoant keep whatever
                                        ' values they held from earlier work.
                                        If i > 4 Then
                                            FileGet(numfich, matmedioplanta, i - 1)
                                            Modul_variables.radioanttraz = matmedioplanta.pradio
                                            Modul_variables.paramanttraz = matmedioplanta.pparam
                                            If matmedioplanta.ptipo = 1 Then Modul_variables.trazoant = "recta"
                                            If matmedioplanta.ptipo = 2 Then Modul_variables.trazoant = "arco"
                                            If matmedioplanta.ptipo = 3 Then Modul_variables.trazoant = "clotoide"
                                        End If
                                        ' Record i + 1 is read again because the read of record i
                                        ' - 1 above overwrote matmedioplanta.
                                        FileGet(numfich, matmedioplanta, i + 1)
                                        Modul_variables.pkpostraz = matmedioplanta.ppk
                                        Modul_variables.radiopostraz = matmedioplanta.pradio
                                        Modul_variables.parampostraz = matmedioplanta.pparam
                                        Modul_variables.xpostraz = matmedioplanta.pxx
                                        Modul_variables.ypostraz = matmedioplanta.pyy
                                        Modul_variables.azpostraz = matmedioplanta.paz
                                        ' On the last segment the following record is the
                                        ' alignment's end, not a segment, so the next kind is
                                        ' inferred. After a straight it becomes an arc with the
                                        ' current radius, and after an arc it becomes a straight,
                                        ' both with parameter 0. After a clothoid, trazopos keeps
                                        ' its previous value.
                                        If Not (i = totregistros - 1) Then
                                            If matmedioplanta.ptipo = 1 Then Modul_variables.trazopos = "recta"
                                            If matmedioplanta.ptipo = 2 Then Modul_variables.trazopos = "arco"
                                            If matmedioplanta.ptipo = 3 Then Modul_variables.trazopos = "clotoide"
                                        Else
                                            If Modul_variables.trazoant = "recta" Then
                                                Modul_variables.trazopos = "arco"
                                                Modul_variables.radiopostraz = Modul_variables.radiotraz
                                                Modul_variables.parampostraz = 0
                                            End If
                                            If Modul_variables.trazoant = "arco" Then
                                                Modul_variables.trazopos = "recta"
                                                Modul_variables.radiopostraz = 0
                                                Modul_variables.parampostraz = 0
                                            End If
                                        End If
                                        xorigen = xx1
                                        yorigen = yy1
                                        Modul_variables.longitraz = pkactual - pk1
                                        Modul_variables.aztraz = az
                                        Modul_variables.radiotraz = radio1
                                        Modul_variables.paramtraz = parametro
                                        Modul_rutinas.analiza_rep_clotoide()
                                        xpk = Modul_variables.xsal
                                        ypk = Modul_variables.ysal
                                        azpk = Modul_variables.azsal
                                        ' trazoant is left holding the kind just processed. A
                                        ' later clothoid reads it without reloading only when that
                                        ' clothoid sits at record 4.
                                        Modul_variables.trazoant = "clotoide"
                                        numpkdibu = numpkdibu + 1
                                        matdibuplatip(numpkdibu) = 3
                                        matdibupla(numpkdibu, 0) = pkactual
                                        matdibupla(numpkdibu, 1) = xpk
                                        matdibupla(numpkdibu, 2) = Modul_variables.ysal
                                        matdibupla(numpkdibu, 3) = Modul_variables.azsal
                                    End If
                                End If
                            Next
                            ' After each scan the target advances by the normal spacing when both
                            ' options are on, or by the master spacing when only masters are on,
                            ' and the scan repeats while the target stays below the final station.
                            ' For example, from 1200 with a spacing of 20 the targets are 1220,
                            ' 1240 and so on, up to the last one below pkfinal.
                            If Modul_variables.dibupkp2 And Modul_variables.dibupkp3 Then
                                pkactual = pkactual + Modul_variables.distanormales
                                If pkactual < pkfinal And Modul_variables.distanormales > 0 Then Continue Do
                            End If
                            If Modul_variables.dibupkp2 And Not Modul_variables.dibupkp3 Then
                                pkactual = pkactual + Modul_variables.distamaestras
                                If pkactual < pkfinal And Modul_variables.distamaestras > 0 Then Continue Do
                            End If
                            ' The loop ends once the target reaches pkfinal or the spacing is not
                            ' positive.
                            Exit Do
                        Loop
                    End If
                    Modul_variables.calculadografpla = True
                End If

                ' incremento seeds the handles of the injected layers, which become 401 to 409 as
                ' the nine records are written.
                incremento = 400
                ' The template is consumed as group-code and value line pairs, as in the DXF
                ' format. Each pair is copied unchanged by the copiar block unless it opens a
                ' table or is the ENTITIES marker. Reading past the end with LineInput throws, so
                ' the template must end on a complete pair.
                Do
                    lineacodigo = LineInput(numfichbase)
                    lineavalor = LineInput(numfichbase)
                    ' After a "0 / TABLE" pair is written, the next pair names the table. The
                    ' listed names jump to copiar, which writes that pair, and an unlisted name
                    ' falls through to the same copy at the end of the loop body.
                    If Trim(lineacodigo) = "0" And Trim(lineavalor) = "TABLE" Then
                        PrintLine(numfichdxf, lineacodigo)
                        PrintLine(numfichdxf, lineavalor)
                        lineacodigo = LineInput(numfichbase)
                        lineavalor = LineInput(numfichbase)
                        If Trim(lineacodigo) = "2" And Trim(lineavalor) = "VPORT" Then GoTo copiar
                        If Trim(lineacodigo) = "2" And Trim(lineavalor) = "LTYPE" Then GoTo copiar
                        ' For the LAYER table, its name pair and the next 36 template lines are
                        ' copied verbatim. Nine layer records built from campos are then inserted,
                        ' and the template's remaining layer content is copied after them.
                        If Trim(lineacodigo) = "2" And Trim(lineavalor) = "LAYER" Then
                            PrintLine(numfichdxf, lineacodigo)
                            PrintLine(numfichdxf, lineavalor)
                            For i = 1 To 36
                                lineacodigo = LineInput(numfichbase)
                                PrintLine(numfichdxf, lineacodigo)
                            Next
                            ' Each injected record writes one value per line in a fixed order:
                            ' entity type LAYER, the handle under code 5, an extension dictionary
                            ' group under codes 102 and 360, the owner under 330, subclass markers
                            ' under 100, the name from campos under 2, flags 0 under 70, the value
                            ' from campos under 62, linetype Continuous under 6, and then codes
                            ' 370 and 390.
                            For indice = 1 To 9
                                incremento = incremento + 1
                                linea = CStr(0)
                                PrintLine(numfichdxf, linea)
                                linea = "LAYER"
                                PrintLine(numfichdxf, linea)
                                linea = CStr(5)
                                PrintLine(numfichdxf, linea)
                                ' Str prefixes a space to positive numbers, so the handle is
                                ' written as " 401", " 402" and so on.
                                linea = Str(incremento)
                                PrintLine(numfichdxf, linea)
                                linea = CStr(102)
                                PrintLine(numfichdxf, linea)
                                linea = "{ACAD_XDICTIONARY"
                                PrintLine(numfichdxf, linea)
                                linea = CStr(360)
                                PrintLine(numfichdxf, linea)
                                linea = "4AB"
                                PrintLine(numfichdxf, linea)
                                linea = CStr(102)
                                PrintLine(numfichdxf, linea)
                                linea = "}"
                                PrintLine(numfichdxf, linea)
                                linea = CStr(330)
                                PrintLine(numfichdxf, linea)
                                linea = "2"
                                PrintLine(numfichdxf, linea)
                                linea = CStr(100)
                                PrintLine(numfichdxf, linea)
                                linea = "AcDbSymbolTableRecord"
                                PrintLine(numfichdxf, linea)
                                linea = CStr(100)
                                PrintLine(numfichdxf, linea)
                                linea = "AcDbLayerTableRecord"
                                PrintLine(numfichdxf, linea)
                                linea = CStr(2)
                                PrintLine(numfichdxf, linea)
                                linea = campos(indice, 1)
                                PrintLine(numfichdxf, linea)
                                linea = CStr(70)
                                PrintLine(numfichdxf, linea)
                                linea = "0"
                                PrintLine(numfichdxf, linea)
                                linea = CStr(62)
                                PrintLine(numfichdxf, linea)
                                linea = campos(indice, 2)
                                PrintLine(numfichdxf, linea)
                                linea = CStr(6)
                                PrintLine(numfichdxf, linea)
                                linea = "Continuous"
                                PrintLine(numfichdxf, linea)
                                linea = CStr(370)
                                PrintLine(numfichdxf, linea)
                                linea = "-3"
                                PrintLine(numfichdxf, linea)
                                linea = CStr(390)
                                PrintLine(numfichdxf, linea)
                                linea = "F"
                                PrintLine(numfichdxf, linea)
                            Next
                            ' Continue Do skips copiar, because every LAYER line handled here has
                            ' already been written.
                            Continue Do
                        End If
                        If Trim(lineacodigo) = "2" And Trim(lineavalor) = "STYLE" Then GoTo copiar
                        If Trim(lineacodigo) = "2" And Trim(lineavalor) = "VIEW" Then GoTo copiar
                        If Trim(lineacodigo) = "2" And Trim(lineavalor) = "APPID" Then GoTo copiar
                        If Trim(lineacodigo) = "2" And Trim(lineavalor) = "DIMSTYLE" Then GoTo copiar
                        If Trim(lineacodigo) = "2" And Trim(lineavalor) = "BLOCK_RECORD" Then GoTo copiar
                        If Trim(lineacodigo) = "2" And Trim(lineavalor) = "BLOCKS" Then GoTo copiar
                    End If

                    ' Reaching the ENTITIES marker triggers all generated geometry, written in
                    ' this order: the alignment polyline, singular station labels, regular station
                    ' ticks, the grid, and the points. The template's remaining pairs are copied
                    ' afterwards.
                    If Trim(lineacodigo) = "2" And Trim(lineavalor) = "ENTITIES" Then
                        PrintLine(numfichdxf, lineacodigo)
                        PrintLine(numfichdxf, lineavalor)
                        ' cuenta is tallied before the polyline starts. It begins at 1 for the
                        ' first vertex, adds one per straight or arc, and adds one per unit of
                        ' truncated length (at least 1) for each clothoid; it is left in the
                        ' shared cuenta for INICIO_POLILINEA_2D.
                        cuenta = 1
                        vertices = 0
                        For i = 4 To totregistros - 1
                            progresopun.Value = i
                            FileGet(numfich, matmedioplanta, i)
                            tipotramo = matmedioplanta.ptipo
                            longi = matmedioplanta.plongi
                            ' A zero-length record is treated as kind 0, so it adds nothing to the
                            ' count.
                            If longi = 0 Then tipotramo = 0
                            If tipotramo = 1 Then cuenta = cuenta + 1
                            If tipotramo = 2 Then cuenta = cuenta + 1
                            If tipotramo = 3 Then
                                If longi <= 1 Then numseg = 1 Else numseg = CInt(Math.Truncate(longi))
                                cuenta = cuenta + numseg
                            End If
                        Next

                        cap = "TRAZADO"
                        INICIO_POLILINEA_2D()
                        ' The polyline is built on layer TRAZADO from the start point of record 4
                        ' followed by the end point of each segment. Arcs carry a bulge factor,
                        ' and clothoids are split into straight chords.
                        For i = 4 To totregistros - 1
                            progresopun.Value = i
                            FileGet(numfich, matmedioplanta, i)
                            tipotramo = matmedioplanta.ptipo
                            pk1 = matmedioplanta.ppk
                            x1 = matmedioplanta.pxx
                            y1 = matmedioplanta.pyy
                            az = matmedioplanta.paz
                            radio1 = matmedioplanta.pradio
                            longi = matmedioplanta.plongi
                            parametro = matmedioplanta.pparam
                            FileGet(numfich, matmedioplanta, i + 1)
                            pk2 = matmedioplanta.ppk
                            x2 = matmedioplanta.pxx
                            y2 = matmedioplanta.pyy
                            azpost = matmedioplanta.paz
                            radio2 = matmedioplanta.pradio
                            ' Stations are rounded to the chosen decimals here. The rounded pk1 is
                            ' what the arc and clothoid routines receive as pktraz.
                            If ndec = 2 Then pk1 = Math.Round(pk1, 2) Else pk1 = Math.Round(pk1, 3)
                            If ndec = 2 Then pk2 = Math.Round(pk2, 2) Else pk2 = Math.Round(pk2, 3)
                            ' The first vertex is the start of the first segment. It is written
                            ' once, before that segment adds its own end vertex.
                            If i = 4 Then
                                xx1e = x1
                                yy1e = y1
                                zz1e = 0
                                ESCALAR()
                                cap = "TRAZADO"
                                colocap = 92
                                RUT_VERTICE_2D()
                            End If
                            ' Each vertex is staged in xx1e, yy1e and zz1e, passed through
                            ' ESCALAR, and written by RUT_VERTICE_2D with the layer and colour
                            ' held in cap and colocap.
                            If tipotramo = 1 Then
                                If longi = 0 Then Continue For
                                xx1e = x2
                                yy1e = y2
                                zz1e = 0
                                ESCALAR()
                                cap = "TRAZADO"
                                colocap = 92
                                RUT_VERTICE_2D()
                            End If
                            ' For an arc, the arc midpoint comes from evaluating half the arc
                            ' length with analiza_circulo, and the sagitta flecha is its distance
                            ' to the chord midpoint. factor = 2 * flecha / cuerda is the DXF
                            ' bulge: a half circle of radius 10 has chord 20 and sagitta 10,
                            ' giving 1.
                            If tipotramo = 2 Then
                                If longi = 0 Then Continue For
                                cuerda = Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
                                difx = x2 - x1
                                dify = y2 - y1
                                xcuerda = x1 + difx / 2
                                ycuerda = y1 + dify / 2
                                Modul_variables.pktraz = pk1
                                Modul_variables.xtraz = x1
                                Modul_variables.ytraz = y1
                                Modul_variables.aztraz = az
                                Modul_variables.longitraz = longi / 2
                                Modul_variables.radiotraz = radio1
                                Modul_rutinas.analiza_circulo()
                                xmedio = Modul_variables.xsal
                                ymedio = Modul_variables.ysal
                                flecha = Math.Sqrt((xmedio - xcuerda) ^ 2 + (ymedio - ycuerda) ^ 2)
                                ' A zero chord is replaced by a tiny value so the division cannot
                                ' fail. flecha was computed before this, so only the division sees
                                ' the replacement.
                                If cuerda = 0 Then cuerda = 1.0E-13
                                factor = 2 * (flecha / cuerda)
                                ' A positive radius gives a negative bulge, which DXF reads as a
                                ' clockwise arc. RUT_FACTOR_ARC_2D runs before the arc's end
                                ' vertex, right after the vertex where the arc starts.
                                If radio1 > 0 Then factor = -factor
                                RUT_FACTOR_ARC_2D()
                                xx1e = x2
                                yy1e = y2
                                zz1e = 0
                                ESCALAR()
                                cap = "TRAZADO"
                                colocap = 92
                                RUT_VERTICE_2D()
                            End If
                            ' The clothoid neighbour setup repeats the one in the precomputation,
                            ' so both passes give analiza_rep_clotoide the same inputs for a given
                            ' segment.
                            If tipotramo = 3 Then
                                If longi = 0 Then Continue For
                                Modul_variables.pktraz = pk1
                                Modul_variables.xtraz = x1
                                Modul_variables.ytraz = y1
                                Modul_variables.aztraz = az
                                longitud = longi
                                Modul_variables.radiotraz = radio1
                                Modul_variables.paramtraz = parametro
                                If i > 4 Then
                                    FileGet(numfich, matmedioplanta, i - 1)
                                    Modul_variables.radioanttraz = matmedioplanta.pradio
                                    Modul_variables.paramanttraz = matmedioplanta.pparam
                                    If matmedioplanta.ptipo = 1 Then Modul_variables.trazoant = "recta"
                                    If matmedioplanta.ptipo = 2 Then Modul_variables.trazoant = "arco"
                                    If matmedioplanta.ptipo = 3 Then Modul_variables.trazoant = "clotoide"
                                End If
                                FileGet(numfich, matmedioplanta, i + 1)
                                Modul_variables.pkpostraz = matmedioplanta.ppk
                                Modul_variables.radiopostraz = matmedioplanta.pradio
                                Modul_variables.parampostraz = matmedioplanta.pparam
                                Modul_variables.xpostraz = matmedioplanta.pxx
                                Modul_variables.ypostraz = matmedioplanta.pyy
                                Modul_variables.azpostraz = matmedioplanta.paz
                                If Not (i = totregistros - 1) Then
                                    If matmedioplanta.ptipo = 1 Then Modul_variables.trazopos = "recta"
                                    If matmedioplanta.ptipo = 2 Then Modul_variables.trazopos = "arco"
                                    If matmedioplanta.ptipo = 3 Then Modul_variables.trazopos = "clotoide"
                                Else
                                    If Modul_variables.trazoant = "recta" Then
                                        Modul_variables.trazopos = "arco"
                                        Modul_variables.radiopostraz = Modul_variables.radiotraz
                                        Modul_variables.parampostraz = 0
                                    End If
                                    If Modul_variables.trazoant = "arco" Then
                                        Modul_variables.trazopos = "recta"
                                        Modul_variables.radiopostraz = 0
                                        Modul_variables.parampostraz = 0
                                    End If
                                End If
                                ' When the previous radius equals the current one and the next
                                ' radius has the opposite sign, the next kind is forced to
                                ' straight before the segment is sampled.
                                If Modul_variables.radioanttraz = Modul_variables.radiotraz And (Modul_variables.radioanttraz < 0 And Modul_variables.radiopostraz > 0 Or Modul_variables.radioanttraz > 0 And Modul_variables.radiopostraz < 0) Then Modul_variables.trazopos = "recta"
                                ' The clothoid is sampled at numseg evenly spaced lengths. A
                                ' length of 50 gives CInt(50 / 4) = 12, since 12.5 rounds to even,
                                ' so vertices fall at multiples of about 4.17 up to 50. Lengths of
                                ' 1 or less, or lengths short enough to round to 0 chords, use one
                                ' chord to the end.
                                If longitud <= 1 Then numseg = 1 Else numseg = CInt(Math.Truncate(longitud) / 4)
                                If numseg < 1 Then numseg = 1
                                longseg = longitud / numseg
                                Modul_variables.aztraz = az
                                Modul_variables.radiotraz = radio1
                                Modul_variables.paramtraz = parametro
                                ' Each call evaluates the clothoid from its start at longseg *
                                ' nseg. The last sample lands at the full length, so the segment's
                                ' end vertex needs no separate write.
                                For nseg = 1 To numseg
                                    Modul_variables.longitraz = longseg * nseg
                                    Modul_rutinas.analiza_rep_clotoide()
                                    xx1e = Modul_variables.xsal
                                    yy1e = Modul_variables.ysal
                                    zz1e = 0
                                    ESCALAR()
                                    cap = "TRAZADO"
                                    colocap = 92
                                    RUT_VERTICE_2D()
                                Next
                            End If
                        Next

                        ' Singular station labels mark the segment boundaries: the start of the
                        ' first segment, and the end of each segment at least 0.01 long.
                        If Checkpkp.Checked Then
                            For i = 4 To totregistros - 1
                                progresopun.Value = i
                                ' radioanterior keeps the radius of the previous record, so a
                                ' straight last segment can choose its label side from the segment
                                ' before it.
                                If i > 4 Then
                                    FileGet(numfich, matmedioplanta, i - 1)
                                    radioanterior = matmedioplanta.pradio
                                End If
                                FileGet(numfich, matmedioplanta, i)
                                tipotramo = matmedioplanta.ptipo
                                pk1 = matmedioplanta.ppk
                                x1 = matmedioplanta.pxx
                                y1 = matmedioplanta.pyy
                                az = matmedioplanta.paz
                                radio1 = matmedioplanta.pradio
                                longi = matmedioplanta.plongi
                                parametro = matmedioplanta.pparam
                                FileGet(numfich, matmedioplanta, i + 1)
                                pk2 = matmedioplanta.ppk
                                x2 = matmedioplanta.pxx
                                y2 = matmedioplanta.pyy
                                azpost = matmedioplanta.paz
                                radio2 = matmedioplanta.pradio
                                ' Station text is built in kilometre form. With three decimals,
                                ' 1234.567 formats as "1234.567"; its integer part "1234" becomes
                                ' "1+234", giving the label " 1+234.567". With two decimals, 45.5
                                ' gives integer part "45", padded to "0+045", and the label "
                                ' 0+045.50".
                                If ndec = 2 Then texto = Format(pk1, "0.00") Else texto = Format(pk1, "0.000")
                                textopk = texto
                                textokm = ""
                                If ndec = 2 Then
                                    parteent = Mid(textopk, 1, Len(textopk) - 3)
                                    partedec = Mid(textopk, Len(textopk) - 2, 3)
                                Else
                                    parteent = Mid(textopk, 1, Len(textopk) - 4)
                                    partedec = Mid(textopk, Len(textopk) - 3, 4)
                                End If
                                If Len(parteent) > 3 Then textokm = Mid(parteent, 1, Len(parteent) - 3) & "+" & Mid(parteent, Len(parteent) - 2, 3)
                                If Len(parteent) = 3 Then textokm = "0+" & parteent
                                If Len(parteent) = 2 Then textokm = "0+0" & parteent
                                If Len(parteent) = 1 Then textokm = "0+00" & parteent
                                textopk = textokm & partedec
                                texto = " " & textopk
                                ' longtexto is the label's character count plus one. It pushes
                                ' labels on the az - 100 side further out so that they end near
                                ' the offset.
                                longtexto = Len(texto) + 1

                                ' The first segment also gets a label at its start, placed with
                                ' the start azimuth az; the label text built just above is rebuilt
                                ' here identically.
                                If i = 4 Then
                                    ' Azimuths are in gradians, 400 to a full turn, so az * 0.9
                                    ' gives degrees. The branches map that value to (90 - degrees)
                                    ' reduced into 0..360; for example, 150 gradians gives 135
                                    ' degrees and angrot 315. Subtracting 90 then leaves a text
                                    ' inclination at right angles to the axis direction.
                                    angulo = CSng(az * 0.9)
                                    If angulo = 0 Or angulo = 360 Then angrot = 90
                                    If angulo = 90 Then angrot = 0
                                    If angulo = 180 Then angrot = 270
                                    If angulo = 270 Then angrot = 180
                                    If angulo > 0 And angulo < 90 Then angrot = 90 - angulo
                                    If angulo > 90 And angulo < 180 Then angrot = 360 - (angulo - 90)
                                    If angulo > 180 And angulo < 270 Then angrot = 270 - (angulo - 180)
                                    If angulo > 270 And angulo < 360 Then angrot = 180 - (angulo - 270)
                                    angulo = angrot - 90
                                    If ndec = 2 Then texto = Format(pk1, "0.00") Else texto = Format(pk1, "0.000")
                                    textopk = texto
                                    textokm = ""
                                    If ndec = 2 Then
                                        parteent = Mid(textopk, 1, Len(textopk) - 3)
                                        partedec = Mid(textopk, Len(textopk) - 2, 3)
                                    Else
                                        parteent = Mid(textopk, 1, Len(textopk) - 4)
                                        partedec = Mid(textopk, Len(textopk) - 3, 4)
                                    End If
                                    If Len(parteent) > 3 Then textokm = Mid(parteent, 1, Len(parteent) - 3) & "+" & Mid(parteent, Len(parteent) - 2, 3)
                                    If Len(parteent) = 3 Then textokm = "0+" & parteent
                                    If Len(parteent) = 2 Then textokm = "0+0" & parteent
                                    If Len(parteent) = 1 Then textokm = "0+00" & parteent
                                    textopk = textokm & partedec
                                    texto = " " & textopk
                                    longtexto = Len(texto) + 1
                                    ' A straight segment has radius 0, so the side test borrows
                                    ' the next segment's radius. A radius of zero or more puts the
                                    ' label on the az + 100 side, and a negative radius puts it on
                                    ' the az - 100 side.
                                    If radio1 = 0 Then radio1 = radio2
                                    ' The anchor is first moved half a text size backwards along
                                    ' the axis (azimuth + 200, wrapped past 400), so the text
                                    ' height straddles the station.
                                    azatras = az + 200
                                    If azatras > 400 Then azatras = azatras - 400
                                    Modul_variables.xtraz = x1
                                    Modul_variables.ytraz = y1
                                    Modul_variables.aztraz = azatras
                                    Modul_variables.longitraz = tamtexto / 2
                                    Modul_rutinas.analiza_recta()
                                    xt = Modul_variables.xsal
                                    yt = Modul_variables.ysal
                                    ' On the az + 100 side the text starts 33.5 units out. On the
                                    ' other side the offset adds longtexto times anchocar (the
                                    ' text size divided by 1.3333333), so the text runs toward the
                                    ' axis and ends near the same distance.
                                    distatexto = 33.5
                                    If radio1 >= 0 Then
                                        aztexto1 = az + 100
                                        If aztexto1 > 400 Then aztexto1 = aztexto1 - 400
                                        Modul_variables.xtraz = xt
                                        Modul_variables.ytraz = yt
                                        Modul_variables.aztraz = aztexto1
                                        Modul_variables.longitraz = distatexto
                                    Else
                                        anchocar = tamtexto / 1.3333333
                                        aztexto2 = az - 100
                                        If aztexto2 < 0 Then aztexto2 = aztexto2 + 400
                                        Modul_variables.xtraz = xt
                                        Modul_variables.ytraz = yt
                                        Modul_variables.aztraz = aztexto2
                                        Modul_variables.longitraz = distatexto + longtexto * anchocar
                                    End If
                                    Modul_rutinas.analiza_recta()
                                    xt = Modul_variables.xsal
                                    yt = Modul_variables.ysal
                                    xx1e = xt
                                    yy1e = yt
                                    zz1e = 0
                                    ESCALAR()
                                    cap = "PK_SINGULARES"
                                    incli = angulo
                                    s = tamtexto
                                    RUTINA_TEXTO()
                                    ' The tick is a line across the axis, running from 33.5 out on
                                    ' the label side to 3.5 out on the other side. Its endpoints
                                    ' are staged in xx1e/yy1e and xx2e/yy2e and written by
                                    ' RUT_RECTA on layer PK_SINGULARES.
                                    azperp1 = az + 100
                                    If azperp1 >= 400 Then azperp1 = azperp1 - 400
                                    azperp2 = az - 100
                                    If azperp2 < 0 Then azperp2 = azperp2 + 400
                                    If radio1 >= 0 Then
                                        Modul_variables.xtraz = x1
                                        Modul_variables.ytraz = y1
                                        Modul_variables.aztraz = azperp1
                                        Modul_variables.longitraz = 33.5
                                        Modul_rutinas.analiza_recta()
                                        xt = Modul_variables.xsal
                                        yt = Modul_variables.ysal
                                        Modul_variables.xtraz = x1
                                        Modul_variables.ytraz = y1
                                        Modul_variables.aztraz = azperp2
                                        Modul_variables.longitraz = 3.5
                                        Modul_rutinas.analiza_recta()
                                        xt2 = Modul_variables.xsal
                                        yt2 = Modul_variables.ysal
                                    Else
                                        Modul_variables.xtraz = x1
                                        Modul_variables.ytraz = y1
                                        Modul_variables.aztraz = azperp1
                                        Modul_variables.longitraz = 3.5
                                        Modul_rutinas.analiza_recta()
                                        xt = Modul_variables.xsal
                                        yt = Modul_variables.ysal
                                        Modul_variables.xtraz = x1
                                        Modul_variables.ytraz = y1
                                        Modul_variables.aztraz = azperp2
                                        Modul_variables.longitraz = 33.5
                                        Modul_rutinas.analiza_recta()
                                        xt2 = Modul_variables.xsal
                                        yt2 = Modul_variables.ysal
                                    End If
                                    xx1e = xt
                                    yy1e = yt
                                    zz1e = 0
                                    ESCALAR()
                                    xx2e = xt2
                                    yy2e = yt2
                                    zz1e = 0
                                    ESCALAR()
                                    cap = "PK_SINGULARES"
                                    RUT_RECTA()
                                End If

                                ' On the last segment a zero radius falls back to the previous
                                ' record's radius. Further down, a zero radio2 falls back to
                                ' radio1.
                                If i = totregistros - 1 And radio1 = 0 Then radio1 = radioanterior
                                angulo = CSng(azpost * 0.9)
                                If angulo = 0 Or angulo = 360 Then angrot = 90
                                If angulo = 90 Then angrot = 0
                                If angulo = 180 Then angrot = 270
                                If angulo = 270 Then angrot = 180
                                If angulo > 0 And angulo < 90 Then angrot = 90 - angulo
                                If angulo > 90 And angulo < 180 Then angrot = 360 - (angulo - 90)
                                If angulo > 180 And angulo < 270 Then angrot = 270 - (angulo - 180)
                                If angulo > 270 And angulo < 360 Then angrot = 180 - (angulo - 270)
                                angulo = angrot - 90
                                ' Segments shorter than 0.01 get no end label.
                                If longi < 0.01 Then
                                Else
                                    ' The end label follows the same construction as the start
                                    ' label, using the next record's station pk2, point x2, y2 and
                                    ' azimuth azpost.
                                    If ndec = 2 Then texto = Format(pk2, "0.00") Else texto = Format(pk2, "0.000")
                                    textopk = texto
                                    textokm = ""
                                    If ndec = 2 Then
                                        parteent = Mid(textopk, 1, Len(textopk) - 3)
                                        partedec = Mid(textopk, Len(textopk) - 2, 3)
                                    Else
                                        parteent = Mid(textopk, 1, Len(textopk) - 4)
                                        partedec = Mid(textopk, Len(textopk) - 3, 4)
                                    End If
                                    If Len(parteent) > 3 Then textokm = Mid(parteent, 1, Len(parteent) - 3) & "+" & Mid(parteent, Len(parteent) - 2, 3)
                                    If Len(parteent) = 3 Then textokm = "0+" & parteent
                                    If Len(parteent) = 2 Then textokm = "0+0" & parteent
                                    If Len(parteent) = 1 Then textokm = "0+00" & parteent
                                    textopk = textokm & partedec
                                    texto = " " & textopk
                                    longtexto = Len(texto) + 1
                                    If radio2 = 0 Then radio2 = radio1
                                    azatras = azpost + 200
                                    If azatras > 400 Then azatras = azatras - 400
                                    Modul_variables.xtraz = x2
                                    Modul_variables.ytraz = y2
                                    Modul_variables.aztraz = azatras
                                    Modul_variables.longitraz = tamtexto / 2
                                    Modul_rutinas.analiza_recta()
                                    xt = Modul_variables.xsal
                                    yt = Modul_variables.ysal
                                    distatexto = 33.5
                                    If radio2 >= 0 Then
                                        aztexto1 = azpost + 100
                                        If aztexto1 > 400 Then aztexto1 = aztexto1 - 400
                                        Modul_variables.xtraz = xt
                                        Modul_variables.ytraz = yt
                                        Modul_variables.aztraz = aztexto1
                                        Modul_variables.longitraz = distatexto
                                    Else
                                        anchocar = tamtexto / 1.3333333
                                        aztexto2 = azpost - 100
                                        If aztexto2 < 0 Then aztexto2 = aztexto2 + 400
                                        Modul_variables.xtraz = xt
                                        Modul_variables.ytraz = yt
                                        Modul_variables.aztraz = aztexto2
                                        Modul_variables.longitraz = distatexto + longtexto * anchocar
                                    End If
                                    Modul_rutinas.analiza_recta()
                                    xt = Modul_variables.xsal
                                    yt = Modul_variables.ysal
                                    xx1e = xt
                                    yy1e = yt
                                    zz1e = 0
                                    ESCALAR()
                                    cap = "PK_SINGULARES"
                                    incli = angulo
                                    s = tamtexto
                                    RUTINA_TEXTO()
                                    azperp1 = azpost + 100
                                    If azperp1 >= 400 Then azperp1 = azperp1 - 400
                                    azperp2 = azpost - 100
                                    If azperp2 < 0 Then azperp2 = azperp2 + 400
                                    If radio2 >= 0 Then
                                        Modul_variables.xtraz = x2
                                        Modul_variables.ytraz = y2
                                        Modul_variables.aztraz = azperp1
                                        Modul_variables.longitraz = 33.5
                                        Modul_rutinas.analiza_recta()
                                        xt = Modul_variables.xsal
                                        yt = Modul_variables.ysal
                                        Modul_variables.xtraz = x2
                                        Modul_variables.ytraz = y2
                                        Modul_variables.aztraz = azperp2
                                        Modul_variables.longitraz = 3.5
                                        Modul_rutinas.analiza_recta()
                                        xt2 = Modul_variables.xsal
                                        yt2 = Modul_variables.ysal
                                    Else
                                        Modul_variables.xtraz = x2
                                        Modul_variables.ytraz = y2
                                        Modul_variables.aztraz = azperp1
                                        Modul_variables.longitraz = 3.5
                                        Modul_rutinas.analiza_recta()
                                        xt = Modul_variables.xsal
                                        yt = Modul_variables.ysal
                                        Modul_variables.xtraz = x2
                                        Modul_variables.ytraz = y2
                                        Modul_variables.aztraz = azperp2
                                        Modul_variables.longitraz = 33.5
                                        Modul_rutinas.analiza_recta()
                                        xt2 = Modul_variables.xsal
                                        yt2 = Modul_variables.ysal
                                    End If
                                    xx1e = xt
                                    yy1e = yt
                                    zz1e = 0
                                    ESCALAR()
                                    xx2e = xt2
                                    yy2e = yt2
                                    zz1e = 0
                                    ESCALAR()
                                    cap = "PK_SINGULARES"
                                    RUT_RECTA()
                                End If
                            Next
                        End If

                        ' The regular station sequence is regenerated with exactly the same start
                        ' and steps as the precomputation, so each target can be matched by exact
                        ' equality against the stored stations.
                        If Modul_variables.dibupkp2 Then
                            esmaestra = False
                            FileGet(numfich, matmedioplanta, 4)
                            pkprimero = matmedioplanta.ppk
                            FileGet(numfich, matmedioplanta, totregistros)
                            pkfinal = matmedioplanta.ppk
                            pkinicio = Int(pkprimero)
                            If Modul_variables.dibupkp2 Then
                                If pkinicio < Modul_variables.distamaestras And Not (pkinicio = 0) Then pkinicio = Modul_variables.distamaestras
                                If pkinicio > Modul_variables.distamaestras Then pkinicio = Int(pkinicio / Modul_variables.distamaestras) * Modul_variables.distamaestras
                            End If
                            If Modul_variables.dibupkp3 Then
                                If pkinicio < Modul_variables.distanormales And Not (pkinicio = 0) Then pkinicio = Modul_variables.distanormales
                                If pkinicio > Modul_variables.distanormales Then pkinicio = Int(pkinicio / Modul_variables.distamaestras) * Modul_variables.distamaestras
                            End If
                            pkactual = pkinicio
                            Do
                                ' When no stored station matches, the For loop leaves i at
                                ' numpkdibu + 1. The test below therefore skips targets that fell
                                ' on a boundary or outside the alignment.
                                For i = 1 To numpkdibu
                                    If pkactual = matdibupla(i, 0) Then
                                        tipotramo = matdibuplatip(i)
                                        xpk = matdibupla(i, 1)
                                        ypk = matdibupla(i, 2)
                                        azpk = matdibupla(i, 3)
                                        Exit For
                                    End If
                                Next
                                If i <= numpkdibu Then
                                    ' A station is a master when it is a whole multiple of the
                                    ' master spacing. With a master spacing of 100 and a normal
                                    ' spacing of 20, 1200 is a master and 1220 is a normal.
                                    pkmaestra = Int(pkactual / Modul_variables.distamaestras) * Modul_variables.distamaestras
                                    If pkactual - pkmaestra = 0 Then esmaestra = True Else esmaestra = False
                                    ' Only masters get text, on layer PK_MAESTRAS. It is always
                                    ' placed on the az - 100 side, offset 18.5 plus the text
                                    ' length times anchocar.
                                    If esmaestra Then
                                        angulo = CSng(azpk * 0.9)
                                        If angulo = 0 Or angulo = 360 Then angrot = 90
                                        If angulo = 90 Then angrot = 0
                                        If angulo = 180 Then angrot = 270
                                        If angulo = 270 Then angrot = 180
                                        If angulo > 0 And angulo < 90 Then angrot = 90 - angulo
                                        If angulo > 90 And angulo < 180 Then angrot = 360 - (angulo - 90)
                                        If angulo > 180 And angulo < 270 Then angrot = 270 - (angulo - 180)
                                        If angulo > 270 And angulo < 360 Then angrot = 180 - (angulo - 270)
                                        angulo = angrot - 90
                                        If ndec = 2 Then texto = Format(pkactual, "0.00") Else texto = Format(pkactual, "0.000")
                                        textopk = texto
                                        textokm = ""
                                        If ndec = 2 Then
                                            parteent = Mid(textopk, 1, Len(textopk) - 3)
                                            partedec = Mid(textopk, Len(textopk) - 2, 3)
                                        Else
                                            parteent = Mid(textopk, 1, Len(textopk) - 4)
                                            partedec = Mid(textopk, Len(textopk) - 3, 4)
                                        End If
                                        If Len(parteent) > 3 Then textokm = Mid(parteent, 1, Len(parteent) - 3) & "+" & Mid(parteent, Len(parteent) - 2, 3)
                                        If Len(parteent) = 3 Then textokm = "0+" & parteent
                                        If Len(parteent) = 2 Then textokm = "0+0" & parteent
                                        If Len(parteent) = 1 Then textokm = "0+00" & parteent
                                        textopk = textokm & partedec
                                        texto = " " & textopk
                                        longtexto = Len(texto) + 1
                                        azatras = azpk + 200
                                        If azatras > 400 Then azatras = azatras - 400
                                        Modul_variables.xtraz = xpk
                                        Modul_variables.ytraz = ypk
                                        Modul_variables.aztraz = azatras
                                        Modul_variables.longitraz = tamtexto / 2
                                        Modul_rutinas.analiza_recta()
                                        xt = Modul_variables.xsal
                                        yt = Modul_variables.ysal
                                        distatexto = 18.5
                                        anchocar = tamtexto / 1.3333333
                                        aztexto2 = azpk - 100
                                        If aztexto2 < 0 Then aztexto2 = aztexto2 + 400
                                        Modul_variables.xtraz = xt
                                        Modul_variables.ytraz = yt
                                        Modul_variables.aztraz = aztexto2
                                        Modul_variables.longitraz = distatexto + longtexto * anchocar
                                        Modul_rutinas.analiza_recta()
                                        xt = Modul_variables.xsal
                                        yt = Modul_variables.ysal
                                        xx1e = xt
                                        yy1e = yt
                                        zz1e = 0
                                        ESCALAR()
                                        cap = "PK_MAESTRAS"
                                        incli = angulo
                                        s = tamtexto
                                        RUTINA_TEXTO()
                                    End If
                                    ' Ticks are drawn across the axis. Masters run from 3.5 on the
                                    ' az + 100 side to 18.5 on the other side, on PK_MAESTRAS;
                                    ' normals extend 1.5 each way, on PK_NORMALES.
                                    azperp1 = azpk + 100
                                    If azperp1 >= 400 Then azperp1 = azperp1 - 400
                                    azperp2 = azpk - 100
                                    If azperp2 < 0 Then azperp2 = azperp2 + 400
                                    Modul_variables.xtraz = xpk
                                    Modul_variables.ytraz = ypk
                                    Modul_variables.aztraz = azperp1
                                    If esmaestra Then Modul_variables.longitraz = 3.5 Else Modul_variables.longitraz = 1.5
                                    Modul_rutinas.analiza_recta()
                                    xt = Modul_variables.xsal
                                    yt = Modul_variables.ysal
                                    Modul_variables.xtraz = xpk
                                    Modul_variables.ytraz = ypk
                                    Modul_variables.aztraz = azperp2
                                    If esmaestra Then Modul_variables.longitraz = 18.5 Else Modul_variables.longitraz = 1.5
                                    Modul_rutinas.analiza_recta()
                                    xt2 = Modul_variables.xsal
                                    yt2 = Modul_variables.ysal
                                    xx1e = xt
                                    yy1e = yt
                                    zz1e = 0
                                    ESCALAR()
                                    xx2e = xt2
                                    yy2e = yt2
                                    zz1e = 0
                                    ESCALAR()
                                    If esmaestra Then
                                        cap = "PK_MAESTRAS"
                                        RUT_RECTA()
                                    Else
                                        cap = "PK_NORMALES"
                                        RUT_RECTA()
                                    End If
                                End If
                                If Modul_variables.dibupkp2 And Modul_variables.dibupkp3 Then
                                    pkactual = pkactual + Modul_variables.distanormales
                                    If pkactual < pkfinal And Modul_variables.distanormales > 0 Then Continue Do
                                End If
                                If Modul_variables.dibupkp2 And Not Modul_variables.dibupkp3 Then
                                    pkactual = pkactual + Modul_variables.distamaestras
                                    If pkactual < pkfinal And Modul_variables.distamaestras > 0 Then Continue Do
                                End If
                                Exit Do
                            Loop
                        End If

                        ' The grid frames the alignment. The bounding box of all alignment points
                        ' from record 4 to totregistros is padded by 16 times margen, where margen
                        ' = tamtexto * escala / 1000. For example, text size 2 at scale 1000 gives
                        ' margen 2 and 32 units of padding on each side.
                        If mostrargrid.Checked Then
                            FileGet(numfich, matmedioplanta, 4)
                            xmin = matmedioplanta.pxx
                            ymin = matmedioplanta.pyy
                            xmax = xmin
                            ymax = ymin
                            For i = 4 To totregistros
                                progresopun.Value = i
                                FileGet(numfich, matmedioplanta, i)
                                x1 = matmedioplanta.pxx
                                y1 = matmedioplanta.pyy
                                If x1 < xmin Then xmin = x1
                                If x1 > xmax Then xmax = x1
                                If y1 < ymin Then ymin = y1
                                If y1 > ymax Then ymax = y1
                            Next
                            margen = tamtexto * escala / 1000
                            xmin = xmin - 16 * margen
                            xmax = xmax + 16 * margen
                            ymin = ymin - 16 * margen
                            ymax = ymax + 16 * margen
                            ' Grid lines fall on multiples of the interval. xmin 1234.5 with
                            ' interval 100 gives Int 12, then 1200, so the first line is at 1300;
                            ' xmax 1987 puts the last line at 1900. An interval of 0 makes the
                            ' division infinite, so CInt throws and the exception reaches the
                            ' Catch.
                            enterox = CInt(Int(xmin / intervx))
                            valx = enterox * intervx
                            gridxmin = valx + intervx
                            enterox = CInt(Int(xmax / intervx))
                            valx = enterox * intervx
                            gridxmax = valx
                            enteroy = CInt(Int(ymin / intervy))
                            valy = enteroy * intervy
                            gridymin = valy + intervy
                            enteroy = CInt(Int(ymax / intervy))
                            valy = enteroy * intervy
                            gridymax = valy
                            ' If the first vertical line is closer than two text sizes to the left
                            ' edge, that edge moves out by two text sizes to leave room for
                            ' labels. The same applies when the last horizontal line is that close
                            ' to the top edge.
                            If gridxmin - xmin < 2 * tamtexto Then xmin = xmin - 2 * tamtexto
                            If ymax - gridymax < 2 * tamtexto Then ymax = ymax + 2 * tamtexto

                            ' The frame is drawn as four lines on GRID: the left side, the top,
                            ' the right side and the bottom.
                            xx1e = xmin
                            yy1e = ymin
                            zz1e = 0
                            ESCALAR()
                            xx2e = xmin
                            yy2e = ymax
                            zz1e = 0
                            ESCALAR()
                            cap = "GRID"
                            RUT_RECTA()
                            xx1e = xmin
                            yy1e = ymax
                            zz1e = 0
                            ESCALAR()
                            xx2e = xmax
                            yy2e = ymax
                            zz1e = 0
                            ESCALAR()
                            cap = "GRID"
                            RUT_RECTA()
                            xx1e = xmax
                            yy1e = ymax
                            zz1e = 0
                            ESCALAR()
                            xx2e = xmax
                            yy2e = ymin
                            zz1e = 0
                            ESCALAR()
                            cap = "GRID"
                            RUT_RECTA()
                            xx1e = xmax
                            yy1e = ymin
                            zz1e = 0
                            ESCALAR()
                            xx2e = xmin
                            yy2e = ymin
                            zz1e = 0
                            ESCALAR()
                            cap = "GRID"
                            RUT_RECTA()

                            ' Vertical lines span the full frame height. With singular labels
                            ' enabled, each line gets its X value as text rotated 90 degrees at
                            ' the bottom and at the top, with the top one moved down by eight text
                            ' sizes. These shifts act on xx1 and yy1 after ESCALAR has run.
                            For i = gridxmin To gridxmax Step intervx
                                xx1e = i
                                yy1e = ymin
                                zz1e = 0
                                ESCALAR()
                                xx2e = i
                                yy2e = ymax
                                zz1e = 0
                                ESCALAR()
                                cap = "GRID"
                                RUT_RECTA()
                                If Checkpkp.Checked Then
                                    xx1e = i
                                    yy1e = ymin
                                    zz1e = 0
                                    ESCALAR()
                                    xx1 = xx1 - tamtexto
                                    cap = "GRID"
                                    incli = 90
                                    s = tamtexto
                                    ' Str gives a leading space for positive values and always
                                    ' uses a period as the decimal separator.
                                    texto = Str(i)
                                    RUTINA_TEXTO()
                                    xx1e = i
                                    yy1e = ymax
                                    zz1e = 0
                                    ESCALAR()
                                    xx1 = xx1 - tamtexto
                                    yy1 = yy1 - 8 * tamtexto
                                    cap = "GRID"
                                    incli = 90
                                    s = tamtexto
                                    texto = Str(i)
                                    RUTINA_TEXTO()
                                End If
                            Next
                            ' Horizontal lines span the frame width. Each is labelled with its Y
                            ' value at the left edge, and again at the right edge moved left by
                            ' eight text sizes; both labels are raised one text size.
                            For i = gridymin To gridymax Step intervy
                                xx1e = xmin
                                yy1e = i
                                zz1e = 0
                                ESCALAR()
                                xx2e = xmax
                                yy2e = i
                                zz1e = 0
                                ESCALAR()
                                cap = "GRID"
                                RUT_RECTA()
                                If Checkpkp.Checked Then
                                    xx1e = xmin
                                    yy1e = i
                                    zz1e = 0
                                    ESCALAR()
                                    yy1 = yy1 + tamtexto
                                    cap = "GRID"
                                    incli = 0
                                    s = tamtexto
                                    texto = Str(i)
                                    RUTINA_TEXTO()
                                    xx1e = xmax
                                    yy1e = i
                                    zz1e = 0
                                    ESCALAR()
                                    yy1 = yy1 + tamtexto
                                    xx1 = xx1 - 8 * tamtexto
                                    cap = "GRID"
                                    incli = 0
                                    s = tamtexto
                                    texto = Str(i)
                                    RUTINA_TEXTO()
                                End If
                            Next
                        End If

                        progresopun.Minimum = 1
                        progresopun.Maximum = totpuntos
                        progresopun.Value = 1
                        dimensio = 3
                        ' alturatexto holds the last text size set in s, as a string. Str writes
                        ' it with a period separator whatever the regional settings.
                        alturatexto = Str(s)
                        ' Each point is drawn twice: at its measured position with its level, and
                        ' at its projected position with the projected level. The marker comes
                        ' from whichever of opcionpunto, opcioncruz and opcionaspa are checked,
                        ' and more than one can be checked at once.
                        For indice = 1 To totpuntos
                            progresopun.Value = indice
                            np = " "
                            codi = " "
                            np = Trim(matnomcod(indice, 0))
                            codi = Trim(matnomcod(indice, 1))
                            X = matvalxyz(indice, 0)
                            Y = matvalxyz(indice, 1)
                            Z = matvalxyz(indice, 2)
                            XP = matvalxyz(indice, 3)
                            YP = matvalxyz(indice, 4)
                            ZP = matvalxyz(indice, 5)

                            ' The level text is rounded and formatted to the chosen decimals, so Z
                            ' = 102.3456 with three decimals gives "102.346".
                            cotapunto = Z
                            If ndec = 2 Then cotaredondeada = Math.Round(Z, 2) Else cotaredondeada = Math.Round(Z, 3)
                            If ndec = 2 Then textocota = Format(cotaredondeada, "0.00") Else textocota = Format(cotaredondeada, "0.000")
                            Modul_rutinas.rutpunto(textocota)
                            textonp = " " & np
                            ' The marker size is a fifth of the text size, for example 0.4 for
                            ' text size 2. It is set in the shared radio and passed to the cross
                            ' routines as a string.
                            Modul_variables.radio = tamtexto / 5
                            radiopunto = Modul_variables.radio
                            If opcionpunto.Checked Then
                                ' rutescalar fills xx1, yy1 and zz1 from escala and the given
                                ' coordinates and level. These values are turned into strings with
                                ' Str before each *_2000 routine is called.
                                rutescalar(escala, X, Y, cotapunto, xx1, yy1, zz1)
                                cap = "PUNTO"
                                xx1p = Str(xx1)
                                yy1p = Str(yy1)
                                zz1p = Str(zz1)
                                punto_punto_2000(cap, xx1p, yy1p, zz1p)
                            End If
                            If opcioncruz.Checked Then
                                rutescalar(escala, X, Y, cotapunto, xx1, yy1, zz1)
                                cap = "PUNTO"
                                xx1p = Str(xx1)
                                yy1p = Str(yy1)
                                zz1p = Str(zz1)
                                rutina_cruz_2000(cap, xx1p, yy1p, zz1p, CStr(radiopunto))
                            End If
                            If opcionaspa.Checked Then
                                rutescalar(escala, X, Y, cotapunto, xx1, yy1, zz1)
                                cap = "PUNTO"
                                xx1p = Str(xx1)
                                yy1p = Str(yy1)
                                zz1p = Str(zz1)
                                rutina_aspa_2000(cap, xx1p, yy1p, zz1p, CStr(radiopunto))
                            End If
                            ' Labels are offset in ground units before scaling: the code 2.2 text
                            ' sizes below the point, the level half a text size above it, and the
                            ' point name one text size below it. With text size 2 this gives Y -
                            ' 4.4, Y + 1 and Y - 2.
                            rutescalar(escala, X, Y - 2.2 * tamtexto, cotapunto, xx1, yy1, zz1)
                            texto = " " & codi
                            cap = "CODIGO"
                            xx1p = Str(xx1)
                            yy1p = Str(yy1)
                            zz1p = Str(zz1)
                            rutina_texto_2000(cap, texto, xx1p, yy1p, zz1p, alturatexto)
                            rutescalar(escala, X, Y + tamtexto / 2, cotapunto, xx1, yy1, zz1)
                            texto = textocota
                            cap = "COTA"
                            xx1p = Str(xx1)
                            yy1p = Str(yy1)
                            zz1p = Str(zz1)
                            rutina_texto_2000(cap, texto, xx1p, yy1p, zz1p, alturatexto)
                            rutescalar(escala, X, Y - tamtexto, cotapunto, xx1, yy1, zz1)
                            texto = textonp
                            cap = "N_PUNTO"
                            xx1p = Str(xx1)
                            yy1p = Str(yy1)
                            zz1p = Str(zz1)
                            rutina_texto_2000(cap, texto, xx1p, yy1p, zz1p, alturatexto)

                            ' The projected point repeats the marker, the level and the name, but
                            ' not the code label.
                            cotapunto = ZP
                            If ndec = 2 Then cotaredondeada = Math.Round(ZP, 2) Else cotaredondeada = Math.Round(ZP, 3)
                            If ndec = 2 Then textocota = Format(cotaredondeada, "0.00") Else textocota = Format(cotaredondeada, "0.000")
                            Modul_rutinas.rutpunto(textocota)
                            textonp = " " & np
                            Modul_variables.radio = tamtexto / 5
                            radiopunto = Modul_variables.radio
                            If opcionpunto.Checked Then
                                rutescalar(escala, XP, YP, cotapunto, xx1, yy1, zz1)
                                cap = "PUNTO"
                                xx1p = Str(xx1)
                                yy1p = Str(yy1)
                                zz1p = Str(zz1)
                                punto_punto_2000(cap, xx1p, yy1p, zz1p)
                            End If
                            If opcioncruz.Checked Then
                                rutescalar(escala, XP, YP, cotapunto, xx1, yy1, zz1)
                                cap = "PUNTO"
                                xx1p = Str(xx1)
                                yy1p = Str(yy1)
                                zz1p = Str(zz1)
                                rutina_cruz_2000(cap, xx1p, yy1p, zz1p, CStr(radiopunto))
                            End If
                            If opcionaspa.Checked Then
                                rutescalar(escala, XP, YP, cotapunto, xx1, yy1, zz1)
                                cap = "PUNTO"
                                xx1p = Str(xx1)
                                yy1p = Str(yy1)
                                zz1p = Str(zz1)
                                rutina_aspa_2000(cap, xx1p, yy1p, zz1p, CStr(radiopunto))
                            End If
                            rutescalar(escala, XP, YP + tamtexto / 2, cotapunto, xx1, yy1, zz1)
                            texto = textocota
                            cap = "COTA"
                            xx1p = Str(xx1)
                            yy1p = Str(yy1)
                            zz1p = Str(zz1)
                            rutina_texto_2000(cap, texto, xx1p, yy1p, zz1p, alturatexto)
                            rutescalar(escala, XP, YP - tamtexto, cotapunto, xx1, yy1, zz1)
                            texto = textonp
                            cap = "N_PUNTO"
                            xx1p = Str(xx1)
                            yy1p = Str(yy1)
                            zz1p = Str(zz1)
                            rutina_texto_2000(cap, texto, xx1p, yy1p, zz1p, alturatexto)
                        Next
                        ' Continue Do skips copiar, because the ENTITIES pair was already written
                        ' at the start of this block; the template's next pair is read on the
                        ' following pass.
                        Continue Do
                    End If
copiar:
                    PrintLine(numfichdxf, lineacodigo)
                    PrintLine(numfichdxf, lineavalor)
                Loop While Not EOF(numfichbase)

                ' The files are closed only after the template ends. The progress bar is then
                ' reset to the alignment range and the completion message is shown.
                FileClose(numfichbase)
                FileClose(numfichdxf)
                FileClose(numfich)
                progresopun.Minimum = 0
                progresopun.Maximum = totregistros
                progresopun.Value = 0
                Modul_rutinas.mensaje(frase3, "A", frase0, Modul_variables.respuesta)
            Catch ex As Exception
                ' numfichbase is 0 until assigned, and FileClose(0) would close every open file.
                If numfichbase <> 0 Then FileClose(numfichbase)
                FileClose(numfichdxf)
                FileClose(numfich)
                ' Throw rethrows the original exception, with its stack, once the files are
                ' closed.
                Throw
            End Try
        End If
    End Sub
#End Region

End Class
