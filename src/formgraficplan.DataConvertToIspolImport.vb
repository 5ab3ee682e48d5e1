' Builds the random-access file intermedio.mpl under direccionbase from the plan file named by
' nomplanta2tot, then prepares the plan view: it fills the PK combo and TrackBar and sets the
' drawing extents xminplan to ymaxplan. modelo_Data_Convert parses the text itself and writes one
' record per data line, starting at record 4. It then walks the records and checks that each
' segment's computed end point matches the next record within 0.015, reporting mismatches through
' formerrores_plan. modelo_MDT, modelo_CLIP and modelo_ISPOL leave the file conversion to their
' converplan_de_ routine, which supplies the record total. All four share numfichmedio, totmedio,
' regmedioplan and the xmin/xmax/ymin/ymax fields, and leave numfichmedio open when they return.
Partial Public Class formgraficplan
    Inherits System.Windows.Forms.Form

    'MODELO TEXTO
    Private Sub modelo_Data_Convert()
        'Modelo de datos DataConvert
        Dim numfich As Integer
        Dim regplan As regismedioplanta
        Dim trazo As Integer
        Dim pp As Double
        Dim alfa, alfax, alfay, back As Double
        Dim cadena(10) As String
        Dim caracter As String
        Dim i, j, es As Integer
        Dim linea As String
        Dim lente As Integer
        Dim incp As Double
        Dim lonptos As Integer
        Dim incx As Single
        Dim x1, y1, z1, x2, y2, z2, x3, y3, az2 As Double
        Dim param, longi As Double
        Dim inicial As Integer


        ' The input text file is read line by line on its own file number and is closed once the
        ' parse loop ends. The intermediate file stays open for all later steps.
        numfich = FreeFile()
        FileOpen(numfich, nomplanta2tot, OpenMode.Input)


        ' The record length is taken from the size of regmedioplan so that FilePut and FileGet
        ' record numbers step through whole structures.
        lonptos = Len(regmedioplan)

        numfichmedio = FreeFile()
        FileOpen(numfichmedio, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, lonptos)

        ' Record 1 is written with ppk = 9. totmedio starts at 3 and is incremented before each
        ' write, so the first data line lands in record 4. Every later loop starts at 4 for this
        ' reason.
        regmedioplan.ppk = 9
        FilePut(numfichmedio, regmedioplan, 1)
        totmedio = 3

        i = 0
        es = 0
        inicial = 0


        convereje.proceso.Text = frase13
        repregraf.proceso.Text = frase13

        ' The loop reads until EOF. Each non-empty line from the third on becomes exactly one
        ' record.
        Do
            linea = LineInput(numfich)
            i = i + 1

            If i < 3 Or Len(linea) = 0 Then
                ' no toco el primer renglón y tampoco el segundo
            Else
                'COMPONENTES DEL ARRAY CADENA
                lente = Len(linea)
                ' The tokenizer restarts at column 1 with no tokens counted. Spaces, commas and
                ' any character below code 33 all count as separators.
                j = 1
                es = 0
                Dim frase As String
                frase = ""

                Do
repite:
                    ' This label skips a run of separators. Reaching the end of the line while
                    ' skipping ends tokenizing for this line.
                    caracter = Mid(linea, j, 1) 'leeme 1 carácter
                    Dim codigo As Integer
                    codigo = Asc(caracter)
                    If caracter = " " Or caracter = "," Or codigo < 33 Then
                        j = j + 1
                        If j <= lente Then GoTo repite
                        Exit Do
                    End If

                    ' The first non-separator character opens a new token, so es counts tokens and
                    ' is the cadena slot that receives it.
                    es = es + 1

repite2:
                    ' Characters are appended to frase, and cadena(es) is rewritten after every
                    ' character. On a separator, frase is cleared and the outer Do returns to
                    ' repite, which skips that separator. Example: "rec, 100.5 2000" gives
                    ' cadena(1) = "rec", cadena(2) = "100.5" and cadena(3) = "2000".
                    caracter = Mid(linea, j, 1)
                    codigo = Asc(caracter)
                    If caracter = " " Or caracter = "," Or codigo < 33 Then
                        frase = ""
                    Else
                        frase = frase & caracter
                        cadena(es) = frase
                        j = j + 1 'leeme el siguiente caracter
                        If j <= lente Then GoTo repite2
                        Exit Do
                    End If
                Loop
                ' Each token is passed to rutina_punto through the shared field palabra and
                ' written back from palabra before Val parses it.
                For z = 1 To 10
                    palabra = cadena(z)
                    rutina_punto()
                    cadena(z) = palabra
                Next


                'pasa punto a coma

                If Trim(cadena(1)) = "rec" Then trazo = 1
                ' A first token other than rec, cir or clo leaves trazo at the value from the
                ' previous line.
                If Trim(cadena(1)) = "cir" Then trazo = 2
                If Trim(cadena(1)) = "clo" Then trazo = 3

                ' Tokens 2 to 8 map in fixed order onto ppk, pxx, pyy, paz, plongi, pradio and
                ' pparam. A missing token gives an empty string, which Val turns into 0.
                regmedioplan.ptipo = trazo
                regmedioplan.ppk = Val(cadena(2))
                regmedioplan.pxx = Val(cadena(3))
                regmedioplan.pyy = Val(cadena(4))
                regmedioplan.paz = Val(cadena(5))
                regmedioplan.plongi = Val(cadena(6))
                regmedioplan.pradio = Val(cadena(7))
                regmedioplan.pparam = Val(cadena(8))

                ' The record number is advanced before writing, so totmedio always holds the
                ' number of the last record written.
                totmedio = totmedio + 1
                FilePut(numfichmedio, regmedioplan, totmedio)

                ' The token slots are cleared so that a shorter next line cannot reuse this line's
                ' values.
                For z = 1 To 10
                    cadena(z) = ""
                Next


            End If


        Loop Until EOF(numfich) ' Loop until end of file.
        FileClose(numfich)

        ' Records 4 to totmedio - 1 are segment starts. The last record serves only as the end
        ' point of the one before it. Example: three data lines give records 4, 5 and 6, totmedio
        ' = 6, and records 4 and 5 are checked.
        For j = 4 To totmedio - 1

            FileGet(numfichmedio, regmedioplan, j)
            'graficación recta, clotoide o circunferencia
            'posición traz o recta traz
            ' posición traz1 o recta traz1

            ' punto traz1 y traz

            pp = regmedioplan.ppk
            x1 = regmedioplan.pxx
            y1 = regmedioplan.pyy
            z1 = regmedioplan.paz
            radio = regmedioplan.pradio
            param = regmedioplan.pparam
            longi = regmedioplan.plongi
            trazo = regmedioplan.ptipo


            ' For a straight segment the start data is handed to analiza_recta through the shared
            ' fields pktraz, xtraz, ytraz, aztraz and longitraz. The computed end point is read
            ' back from xsal, ysal and azsal.
            If trazo = 1 Then 'recta


                pktraz = pp
                xtraz = x1
                ytraz = y1
                aztraz = z1
                longitraz = longi

                analiza_recta()

                x3 = xsal
                y3 = ysal
                az2 = azsal

                'estrarto el punto final de temazoinicial para compararlo
                FileGet(numfichmedio, regmedioplan, j + 1)
                ' The following record is read into regmedioplan. Its start point is the expected
                ' end point of the current segment, and regmedioplan is refilled at the top of the
                ' next pass.
                x2 = regmedioplan.pxx
                y2 = regmedioplan.pyy
                z2 = regmedioplan.paz

                ' x and y are each checked separately against a strict window of ±0.015. Example:
                ' with x2 = 100, x3 = 100.01 passes and x3 = 100.02 fails.
                incx = 0.015
                If (x2 - incx < x3) And (x3 < x2 + incx) Then
                    xbueno = True
                Else
                    xbueno = False
                    'se meten los datos para posterior informe
                End If
                If (y2 - incx < y3) And (y3 < y2 + incx) Then
                    ybueno = True
                Else
                    ybueno = False
                    'se meten los datos para posterior informe
                End If

                ' On a mismatch, the segment's input data, the expected point (valxori, valyori)
                ' and the computed point (valxcal, valycal) are placed in the val fields for the
                ' modal formerrores_plan dialog.
                If xbueno = False Or ybueno = False Then
                    ' aquí trataré los errores

                    valtipo = "recta"
                    valpkini = pktraz
                    valxini = xtraz
                    valyini = ytraz
                    valazini = aztraz
                    vallonini = longitraz
                    valradioini = 0
                    valparamini = 0
                    valxori = x2
                    valyori = y2
                    valxcal = xsal
                    valycal = ysal


                    formerrores_plan.ShowDialog()
                    ' A "cancelar" answer sets finalizar and leaves the routine at once. The PK
                    ' combo, the parameter routines and the extents are then not updated, and
                    ' numfichmedio stays open.
                    If ssrespuesta = "cancelar" Then
                        finalizar = True
                        'cancela todo sale de la rutina
                        Exit Sub
                    End If


                End If
                trazoant = "recta"
            End If
            If trazo = 2 Then 'circulo

                pktraz = pp
                xtraz = x1
                ytraz = y1
                aztraz = z1
                longitraz = longi
                radiotraz = radio

                ' Arcs follow the same pattern as straight segments, with radiotraz added as input
                ' to analiza_circulo. The report also fills valazcal.
                analiza_circulo()

                x3 = xsal
                y3 = ysal
                az2 = azsal

                'extraer el punto final de temazoinicial para compararlo
                FileGet(numfichmedio, regmedioplan, j + 1)
                x2 = regmedioplan.pxx
                y2 = regmedioplan.pyy
                z2 = regmedioplan.paz

                incx = 0.015
                If (x2 - incx < x3) And (x3 < x2 + incx) Then
                    xbueno = True
                Else
                    xbueno = False
                    'se meten los datos para posterior informe
                End If
                If (y2 - incx < y3) And (y3 < y2 + incx) Then
                    ybueno = True
                Else
                    ybueno = False
                    'se meten los datos para posterior informe
                End If

                If xbueno = False Or ybueno = False Then
                    ' aquí trataré los errores

                    valtipo = "arco"
                    valpkini = pktraz
                    valxini = xtraz
                    valyini = ytraz
                    valazini = aztraz
                    vallonini = longitraz
                    valradioini = radiotraz
                    valparamini = 0
                    valxori = x2
                    valyori = y2
                    valxcal = xsal
                    valycal = ysal
                    valazcal = azsal


                    formerrores_plan.ShowDialog()
                    If ssrespuesta = "cancelar" Then
                        finalizar = True
                        'cancela todo sale de la rutina
                        Exit Sub
                    End If


                End If
                trazoant = "arco"
            End If
            If trazo = 3 Then 'circulo plan de MDT
                ' For a clothoid, analiza_clotoide also takes the kind, radius and parameter of
                ' the neighbouring records through trazoant/radioanttraz/paramanttraz and
                ' trazopos/radiopostraz/parampostraz.
                pktraz = pp
                xtraz = x1
                ytraz = y1
                aztraz = z1
                longitraz = longi
                radiotraz = radio
                paramtraz = param

                ' Record 4 is the first segment, so only later segments read record j - 1; the
                ' first one has no previous element.
                If j > 4 Then 'punto anterior
                    FileGet(numfichmedio, regmedioplan, j - 1)
                    radioanttraz = regmedioplan.pradio
                    paramanttraz = regmedioplan.pparam
                    If regmedioplan.ptipo = 1 Then trazoant = "recta"
                    If regmedioplan.ptipo = 2 Then trazoant = "arco"
                    If regmedioplan.ptipo = 3 Then trazoant = "clotoide"
                Else
                    trazoant = ""
                    radioanttraz = 0
                    paramanttraz = 0
                End If

                ' The next record always exists here, because j stops at totmedio - 1. If its
                ' ptipo is not 1 to 3, trazopos keeps its earlier value.
                FileGet(numfichmedio, regmedioplan, j + 1)
                radiopostraz = regmedioplan.pradio
                parampostraz = regmedioplan.pparam
                If regmedioplan.ptipo = 1 Then trazopos = "recta"
                If regmedioplan.ptipo = 2 Then trazopos = "arco"
                If regmedioplan.ptipo = 3 Then trazopos = "clotoide"

                ' After a straight element, a following clothoid is passed as an arc with this
                ' segment's radius and parameter 0. Example: straight, clothoid R = 500, clothoid
                ' gives trazopos = "arco" with radiopostraz = 500.
                If trazoant = "recta" And trazopos = "clotoide" Then
                    trazopos = "arco"
                    radiopostraz = radiotraz
                    parampostraz = 0
                End If

                ' The mirror case applies: before a straight element, a preceding clothoid is
                ' passed as an arc with this segment's radius and parameter 0.
                If trazoant = "clotoide" And trazopos = "recta" Then
                    trazoant = "arco"
                    radioanttraz = radiotraz
                    paramanttraz = 0
                End If

                analiza_clotoide()

                x3 = xsal
                y3 = ysal
                az2 = azsal

                'extraer el punto final de temazoinicial para compararlo
                FileGet(numfichmedio, regmedioplan, j + 1)
                x2 = regmedioplan.pxx
                y2 = regmedioplan.pyy
                z2 = regmedioplan.paz


                If xbueno = False Or ybueno = False Then
                    ' aquí trataré los errores

                    valtipo = "clotoide"
                    valpkini = pktraz
                    valxini = xtraz
                    valyini = ytraz
                    valazini = aztraz
                    vallonini = longitraz
                    valradioini = radiotraz
                    ' The clothoid report shows the parameter as an absolute value, so its sign
                    ' does not appear in the dialog.
                    valparamini = Math.Abs(paramtraz)
                    valxori = x2
                    valyori = y2
                    valxcal = xsal
                    valycal = ysal


                    formerrores_plan.ShowDialog()
                    If ssrespuesta = "cancelar" Then
                        finalizar = True
                        'cancela todo sale de la rutina
                        Exit Sub
                    End If


                End If

                trazoant = "clotoide"
            End If


        Next

        ' After validation, rutpasa_fich_array_parametros and then rut_calcula_parametros run with
        ' the intermediate file still open and totmedio set.
        convereje.proceso.Text = frase14
        repregraf.proceso.Text = frase14


        rutpasa_fich_array_parametros()
        rut_calcula_parametros()

        ' The combo receives one entry per run of equal PKs after rounding to 6 decimals. Only
        ' consecutive repeats are dropped. -9999 acts as a sentinel, so the first record's PK is
        ' added unless it equals -9999 itself.
        back = -9999
        ToolComboPK.Items.Clear()
        For k = 4 To totmedio - 1 Step 1

            FileGet(numfichmedio, regmedioplan, k)
            pp = Val(regmedioplan.ppk)
            pp = Math.Round(pp, 6)

            If back <> pp Then

                ToolComboPK.Items.Add(pp)

            End If

            back = pp

        Next
        ' determinar el minimo y el máximo en X e Y

        rut_busquedaMinMaxXY()

        ' totmedio = 5 means records 4 and 5 only, which is a single segment.
        If totmedio = 5 Then
            FileGet(numfichmedio, regmedioplan, 4)

            pp = regmedioplan.pxx
            z1 = regmedioplan.pyy


            radio = regmedioplan.pradio

            trazo = regmedioplan.ptipo


            ' A lone arc whose extent has collapsed on an axis is widened by its radius: min − |r|
            ' and max + 2|r|. Example: xmin = xmax = 100 with radio = 10 gives 90 to 120.
            If trazo = 2 Then

                If xmin = xmax Then
                    xmin = xmin - Math.Abs(radio)
                    xmax = xmax + Math.Abs(2 * radio)
                End If

                If ymin = ymax Then
                    ymin = ymin - Math.Abs(radio)
                    ymax = ymax + Math.Abs(2 * radio)
                End If
            End If

        Else
            ' With more than one segment, an axis that has collapsed to one value is given a width
            ' of 30 so that the view never has zero extent.
            If xmin = xmax Then
                xmax = xmin + 30
            End If
            If ymin = ymax Then
                ymax = ymin + 30
            End If
        End If


        ' carga de la maxima y minima absoluta

        xminplan = xmin
        ' The plan-wide extents are copied from the working xmin to ymax fields that
        ' rut_busquedaMinMaxXY and the widening just set.
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax

        convereje.proceso.Text = " "
        repregraf.proceso.Text = " "

        ' TrackBar positions 0 to Count − 1 match the combo entries one for one.
        TrackBar1.Minimum = 0
        TrackBar1.Maximum = ToolComboPK.Items.Count - 1

        zoom = 0
        ' zoom is reset before the first PK is selected. The selection happens here only when the
        ' combo has entries.
        If ToolComboPK.Items.Count > 0 Then ToolComboPK.SelectedIndex = 0
        Exit Sub

    End Sub

    'Modelo MDT
    Private Sub modelo_MDT()

        Dim lontotfi As Integer
        Dim topkini, topkfin As Double
        Dim optimo As Integer
        Dim optimax As Integer
        Dim lonentrada As Integer
        Dim regplan As regismedioplanta
        Dim cadena(10) As String
        Dim numfich As Integer
        Dim fichsal As String
        Dim fichent As String
        Dim i As Integer
        Dim pp As Double
        Dim alfa, alfax, alfay, back As Double
        Dim x1, y1 As Double
        Dim trazo As Integer

        ' The MDT variant writes the same intermediate file name, so running any of these routines
        ' replaces the previous file's contents through the converter.
        fichsal = direccionbase & "\intermedio.mpl"
        fichent = nomplanta2tot

        ' lontotfi is passed in unset and is afterwards used as totmedio, the record total for
        ' every loop below.
        converplan_de_MDT(fichent, fichsal, lontotfi, "")


        lonentrada = Len(regmedioplan)

        numfichmedio = FreeFile()
        ' The file is reopened with the record length of regmedioplan, matching the record size
        ' the other routines use.
        FileOpen(numfichmedio, fichsal, OpenMode.Random, OpenAccess.ReadWrite, , lonentrada)
        totmedio = lontotfi


        'determinar el rango de pk's del archivo
        'restaurar el primer pk con valor mayor que cero(temaza)
        convereje.proceso.Text = frase14
        repregraf.proceso.Text = frase14


        rutpasa_fich_array_parametros()
        rut_calcula_parametros()

        ' PK listing works as in modelo_Data_Convert: consecutive equal PKs, rounded to 6
        ' decimals, collapse to one entry, with -99999 as the start sentinel.
        back = -99999
        ToolComboPK.Items.Clear()
        For i = 4 To totmedio - 1 Step 1

            FileGet(numfichmedio, regmedioplan, i)
            pp = Val(regmedioplan.ppk)

            pp = Math.Round(pp, 6)

            If back <> pp Then

                ToolComboPK.Items.Add(pp)

            End If

            back = pp
        Next

        rut_busquedaMinMaxXY()

        ' A two-record file, 4 and 5, is checked for a lone arc. Other cases use the fixed 30-unit
        ' widening.
        If totmedio = 5 Then
            ' sólo hay dos trazos
            FileGet(numfichmedio, regmedioplan, 4)
            x1 = regmedioplan.pxx
            y1 = regmedioplan.pyy

            radio = regmedioplan.pradio

            trazo = regmedioplan.ptipo

            ' radio here is the shared field, so the widening also leaves the radius of record 4
            ' in that field.
            If trazo = 2 Then

                If xmin = xmax Then
                    xmin = xmin - Math.Abs(radio)
                    xmax = xmax + Math.Abs(2 * radio)
                End If

                If ymin = ymax Then
                    ymin = ymin - Math.Abs(radio)
                    ymax = ymax + Math.Abs(2 * radio)
                End If

            End If
        Else
            If xmin = xmax Then
                xmax = xmin + 30
            End If
            If ymin = ymax Then
                ymax = ymin + 30
            End If
        End If

        ' carga de la maxima y minima absoluta

        xminplan = xmin
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax

        convereje.proceso.Text = " "
        repregraf.proceso.Text = " "

        TrackBar1.Minimum = 0
        TrackBar1.Maximum = ToolComboPK.Items.Count - 1

        ' gráfico

        zoom = 0
        ' The first PK is selected after zoom is reset, and the plan extents are already stored by
        ' this point.
        ToolComboPK.SelectedIndex = 0
        Exit Sub

    End Sub

    'Modelo CLIP
    Private Sub modelo_CLIP()

        Dim lontotfi As Integer
        Dim topkini, topkfin As Double
        Dim optimo As Integer
        Dim optimax As Integer
        Dim lonentrada As Integer
        Dim regplan As regismedioplanta
        Dim cadena(10) As String
        Dim numfich As Integer
        Dim fichsal As String
        Dim fichent As String
        Dim i As Integer
        Dim pp As Double
        Dim alfa, alfax, alfay, back As Double
        Dim x1, y1 As Double
        Dim trazo As Integer

        fichsal = direccionbase & "\intermedio.mpl"
        fichent = nomplanta2tot

        ' The CLIP variant differs from modelo_MDT only in the converter it calls. Everything
        ' after the call repeats the same steps on intermedio.mpl.
        converplan_de_CLIP(fichent, fichsal, lontotfi, "")


        lonentrada = Len(regmedioplan)

        numfichmedio = FreeFile()
        FileOpen(numfichmedio, fichsal, OpenMode.Random, OpenAccess.ReadWrite, , lonentrada)
        totmedio = lontotfi


        'determinar el rango de pk's del archivo
        'restaurar el primer pk con valor mayor que cero(temaza)
        convereje.proceso.Text = frase14
        repregraf.proceso.Text = frase14


        rutpasa_fich_array_parametros()
        rut_calcula_parametros()

        ' Consecutive PKs that are equal after rounding to 6 decimals produce a single combo
        ' entry.
        back = -99999
        ToolComboPK.Items.Clear()
        For i = 4 To totmedio - 1 Step 1

            FileGet(numfichmedio, regmedioplan, i)
            pp = Val(regmedioplan.ppk)

            pp = Math.Round(pp, 6)

            If back <> pp Then

                ToolComboPK.Items.Add(pp)

            End If

            back = pp
        Next


        rut_busquedaMinMaxXY()

        ' Extent widening follows the same rules: radius-based for a single arc, and 30 units
        ' otherwise on any axis that has collapsed.
        If totmedio = 5 Then
            ' sólo hay dos trazos
            FileGet(numfichmedio, regmedioplan, 4)
            x1 = regmedioplan.pxx
            y1 = regmedioplan.pyy

            radio = regmedioplan.pradio

            trazo = regmedioplan.ptipo

            If trazo = 2 Then

                If xmin = xmax Then
                    xmin = xmin - Math.Abs(radio)
                    xmax = xmax + Math.Abs(2 * radio)
                End If

                If ymin = ymax Then
                    ymin = ymin - Math.Abs(radio)
                    ymax = ymax + Math.Abs(2 * radio)
                End If

            End If
        Else
            If xmin = xmax Then
                xmax = xmin + 30
            End If
            If ymin = ymax Then
                ymax = ymin + 30
            End If
        End If

        ' carga de la maxima y minima absoluta

        xminplan = xmin
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax

        convereje.proceso.Text = " "
        repregraf.proceso.Text = " "

        TrackBar1.Minimum = 0
        TrackBar1.Maximum = ToolComboPK.Items.Count - 1

        'determino un zoom

        ' gráfico

        zoom = 0
        ToolComboPK.SelectedIndex = 0
        Exit Sub
    End Sub

    'Modelo ISPOL
    Private Sub modelo_ISPOL()

        Dim lontotfi As Integer
        Dim topkini, topkfin As Double
        Dim optimo As Integer
        Dim optimax As Integer
        Dim lonentrada As Integer
        Dim regplan As regismedioplanta
        Dim cadena(30) As String
        Dim numfich As Integer
        Dim fichsal As String
        Dim fichent As String
        Dim i As Integer
        Dim pp As Double
        Dim alfa, alfax, alfay, back As Double
        ' radio and trazo are local Doubles here. The single-arc widening therefore does not
        ' change the shared radio field, unlike in the other three routines.
        Dim x1, y1, radio, trazo As Double

        fichsal = direccionbase & "\intermedio.mpl"
        fichent = nomplanta2tot ' paso de "," a "."
        'realizo el cambio en el archivo entrada pero con el nombre de la salida
        'por que como son borrables no me importa que se modifiquen
        converplan_de_ISPOL(fichent, fichsal, lontotfi, "")

        ' Len(regmedioplan) sets the random-access record length used to reopen the converter's
        ' output.
        lonentrada = Len(regmedioplan)

        numfichmedio = FreeFile()
        ' numfichmedio is reopened on the converter output, and totmedio is taken from the
        ' lontotfi value returned by converplan_de_ISPOL.
        FileOpen(numfichmedio, fichsal, OpenMode.Random, OpenAccess.ReadWrite, , lonentrada)
        totmedio = lontotfi


        'determinar el rango de pk's del archivo
        'restaurar el primer pk con valor mayor que cero(temaza)
        convereje.proceso.Text = frase14
        repregraf.proceso.Text = frase14


        rutpasa_fich_array_parametros()
        rut_calcula_parametros()

        back = -99999
        ToolComboPK.Items.Clear()
        For i = 4 To totmedio - 1 Step 1

            FileGet(numfichmedio, regmedioplan, i)
            pp = Val(regmedioplan.ppk)

            pp = Math.Round(pp, 6)

            If back <> pp Then

                ToolComboPK.Items.Add(pp)

            End If

            back = pp
        Next


        rut_busquedaMinMaxXY()

        If totmedio = 5 Then
            ' sólo hay dos trazos
            FileGet(numfichmedio, regmedioplan, 4)
            x1 = regmedioplan.pxx
            y1 = regmedioplan.pyy

            ' ptipo is compared with 2 after being stored in a Double, which matches exactly for
            ' the integer codes used.
            radio = regmedioplan.pradio

            trazo = regmedioplan.ptipo

            If trazo = 2 Then

                If xmin = xmax Then
                    xmin = xmin - Math.Abs(radio)
                    xmax = xmax + Math.Abs(2 * radio)
                End If

                If ymin = ymax Then
                    ymin = ymin - Math.Abs(radio)
                    ymax = ymax + Math.Abs(2 * radio)
                End If

            End If
        Else
            If xmin = xmax Then
                xmax = xmin + 30
            End If
            If ymin = ymax Then
                ymax = ymin + 30
            End If
        End If

        ' carga de la maxima y minima absoluta

        xminplan = xmin
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax

        convereje.proceso.Text = " "
        repregraf.proceso.Text = " "

        TrackBar1.Minimum = 0
        TrackBar1.Maximum = ToolComboPK.Items.Count - 1

        'determino un zoom


        zoom = 0

        ' The first PK entry is selected, and the TrackBar range has already been set from the
        ' combo count.
        ToolComboPK.SelectedIndex = 0
        Exit Sub
    End Sub
End Class
