' Turns a plain-text horizontal alignment listing into fixed-length records in a random-access
' work file, checks each element's geometry against the start of the next, and builds the station
' table behind the pk combo box. abrir_analizar_planta tokenizes the listing and stores one record
' per element from record 4 onward. For each element it sets the shared *traz fields, calls the
' straight, arc or clothoid analyzer, and passes the computed end (xsal, ysal) to comprueba_final,
' which sets xbueno and ybueno. A mismatch fills the val* fields and shows formerrores_plan, and
' answering cancelar sets finalizar and stops. Otherwise the element starts and evenly spaced
' intermediate stations are gathered in matcorteejestr, the intermediate ones are located through
' hallar_xyacimut_pkbus and given a template from the pk ranges, and the plan extents and first
' ten stations are stored in shared fields.
Partial Public Class FormMovimentT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets xbueno and ybueno: the computed end (valorxp, valoryp) lies strictly within
    ''' tolerancia of the next record's start (x, y), tested on x and y separately.
    ''' </summary>
    Private Sub comprueba_final(ByVal x As Double, ByVal y As Double, ByVal tolerancia As Single)
        ' Example: x = 100 and tolerancia = 0.015 give the open interval 99.985 to 100.015, so a
        ' computed valorxp of 100.01 sets xbueno True and 100.02 sets it False; the caller tests
        ' both flags immediately after this call.
        xbueno = x - tolerancia < valorxp And valorxp < x + tolerancia
        ybueno = y - tolerancia < valoryp And valoryp < y + tolerancia
    End Sub

    ''' <summary>
    ''' Nothing here closes the work file, so it stays open on numfichmedioplan when the procedure
    ''' returns, including the return on cancel.
    ''' </summary>
    Private Sub abrir_analizar_planta()
        Dim palabras(10) As String
        Dim numfichlect As Integer = FreeFile()
        FileOpen(numfichlect, nomplantatot, OpenMode.Input)
        '
        Dim tamreg As Integer = Len(regmedioplan)
        numfichmedioplan = FreeFile()
        ' The record length is Len(regmedioplan), so each FilePut or FileGet index reads or writes
        ' exactly one whole structure at a fixed offset.
        FileOpen(numfichmedioplan, direccionbase & "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, tamreg)
        ' Record 1 holds a marker with ppk = 9, and starting totmedioplan at 3 puts the first
        ' element at record 4, which is why every later loop begins at j = 4.
        regmedioplan.ppk = 9
        FilePut(numfichmedioplan, regmedioplan, 1)
        totmedioplan = 3
        '
        Dim j As Integer = 0
        Dim i As Integer = 0
        Dim k As Integer = 0
        Dim tipo As Integer = 0
        '
        Dim linea As String
        Dim contador As Integer
        Dim longi As Integer
        Dim letra As String
        Dim palante As String
        '
        Dim nsecc As Integer = 0
        Dim nlinea As Integer = 0
        '
        Dim pk As Double
        Dim x As Double
        Dim y As Double
        Dim az As Double
        Dim lon As Double
        Dim par As Double
        Dim pkbajo As Double
        Dim pkalto As Double
        Dim plant As String
        '
        Dim acimutmedio As Single
        Dim acimut As Single
        Dim pk1 As Double
        '
        convereje.proceso.Text = "Leyendo fichero secciones. "
        repregraf.proceso.Text = "Leyendo fichero secciones. "
        '
        Try
        Do
            linea = LineInput(numfichlect)
            ' nlinea counts every line read; the test below skips the first two lines and any
            ' empty line, so records come only from the third line onward.
            nlinea = nlinea + 1
            '
            If nlinea >= 3 And Len(linea) > 0 Then
                longi = Len(linea)
                ' Label 1560 skips separators (space, comma, or any character below code 33), and
                ' label 1570 appends characters to palante until the next separator. For "rec
                ' 0.0,10.5" this yields palabras(1) = "rec", palabras(2) = "0.0" and palabras(3) =
                ' "10.5".
                k = 1
                j = 0
                palante = ""
1560:           letra = Mid(linea, k, 1)
                contador = Asc(letra)
                If letra = " " Or letra = "," Or contador < 33 Then
                    k = k + 1
                    If k <= longi Then
                        GoTo 1560
                    End If
                Else
                    j = j + 1
1570:               letra = Mid(linea, k, 1)
                    contador = Asc(letra)
                    If letra = " " Or letra = "," Or contador < 33 Then
                        palante = ""
                        ' k is not advanced here: the jump to 1560 rereads the same character,
                        ' treats it as a separator and steps past it, and j grows only when the
                        ' next token begins.
                        GoTo 1560
                    Else
                        palante = palante + letra
                        ' The slot is rewritten after every character, so it holds the full token
                        ' even when the line ends without a trailing separator.
                        palabras(j) = palante
                        k = k + 1
                        If k <= longi Then
                            GoTo 1570
                        End If
                    End If
                End If
                '
                For i = 1 To 10
                    ' Each token goes through rutina_punto by way of the shared palabra field, and
                    ' the result is written back before any Val conversion.
                    palabra = palabras(i)
                    Call rutina_punto()
                    palabras(i) = palabra
                Next
                '
                '
                If Trim(palabras(1)) = "rec" Then
                    tipo = 1
                End If

                If Trim(palabras(1)) = "cir" Then
                    tipo = 2
                End If

                If Trim(palabras(1)) = "clo" Then
                    tipo = 3
                End If

                '
                regmedioplan.ptipo = tipo
                ' Fields 2 to 8 are pk, x, y, azimuth, length, radius and parameter, and Val gives
                ' 0 for a missing or non-numeric field. tipo is not reset per line, so a first
                ' word other than rec, cir or clo repeats the previous line's type (0 before any
                ' match).
                regmedioplan.ppk = Val(palabras(2))
                regmedioplan.pxx = Val(palabras(3))
                regmedioplan.pyy = Val(palabras(4))
                regmedioplan.paz = Val(palabras(5))
                regmedioplan.plongi = Val(palabras(6))
                regmedioplan.pradio = Val(palabras(7))
                regmedioplan.pparam = Val(palabras(8))
                '
                totmedioplan = totmedioplan + 1
                ' totmedioplan is incremented before the write, so it always equals the index of
                ' the last record written.
                FilePut(numfichmedioplan, regmedioplan, totmedioplan)
                '
                For i = 1 To 10
                    palabras(i) = ""
                Next

            End If
        Loop While EOF(numfichlect) = False
        Finally
        ' The listing is closed even if reading throws; the work file stays open for the passes
        ' below.
        FileClose(numfichlect)
        End Try
        '
        For j = 4 To totmedioplan - 1
            ' Element j is checked against record j + 1. The loop stops at totmedioplan - 1, so
            ' the final record serves only as the end point of the element before it.
            FileGet(numfichmedioplan, regmedioplan, j)
            pk = regmedioplan.ppk
            x = regmedioplan.pxx
            y = regmedioplan.pyy
            az = regmedioplan.paz
            radio = regmedioplan.pradio
            par = regmedioplan.pparam
            '
            lon = regmedioplan.plongi
            tipo = regmedioplan.ptipo
            '
            If tipo = 1 Then
                pktraz = pk
                xtraz = x
                ytraz = y
                aztraz = az
                longitraz = lon
                ' analiza_recta takes its inputs from the *traz fields just set, and its result is
                ' read back from xsal, ysal and azsal.
                analiza_recta()
                valorxp = xsal
                valoryp = ysal
                valorazp = azsal
                '
                FileGet(numfichmedioplan, regmedioplan, j + 1)
                '
                x = regmedioplan.pxx
                y = regmedioplan.pyy
                az = regmedioplan.paz

                ' The same 0.015 acts as the coordinate tolerance for both x and y in all three
                ' element branches.
                acimutmedio = 0.015

                comprueba_final(x, y, acimutmedio)

                ' Failing on either axis fills the val* fields before the dialog opens: the
                ' element's start data, the next record's start (valxori, valyori) and the
                ' computed end (valxcal, valycal).
                If xbueno = False Or ybueno = False Then
                    valtipo = "recta"
                    valpkini = pktraz
                    valxini = xtraz
                    valyini = ytraz
                    valazini = aztraz
                    vallonini = longitraz
                    valradioini = 0
                    valparamini = 0
                    valxori = x
                    valyori = y
                    valxcal = xsal
                    valycal = ysal

                    formerrores_plan.ShowDialog()

                    ' Any answer other than cancelar moves on to the next element; cancelar leaves
                    ' before the station table is built.
                    If respuesta = "cancelar" Then
                        finalizar = True
                        Exit Sub
                    End If
                End If
                '
                trazoant = "recta"
                '
            End If
            '
            If tipo = 2 Then

                pktraz = pk
                xtraz = x
                ytraz = y
                aztraz = az
                longitraz = lon
                radiotraz = radio
                analiza_circulo()
                valorxp = xsal
                valoryp = ysal
                valorazp = azsal

                FileGet(numfichmedioplan, regmedioplan, j + 1)

                x = regmedioplan.pxx
                y = regmedioplan.pyy
                az = regmedioplan.paz

                acimutmedio = 0.015

                comprueba_final(x, y, acimutmedio)

                If xbueno = False Or ybueno = False Then
                    valtipo = "arco"
                    valpkini = pktraz
                    valxini = xtraz
                    valyini = ytraz
                    valazini = aztraz
                    vallonini = longitraz
                    valradioini = radiotraz
                    valparamini = 0
                    valxori = x
                    valyori = y
                    valxcal = xsal
                    valycal = ysal
                    valazcal = azsal

                    formerrores_plan.ShowDialog()

                    If respuesta = "cancelar" Then
                        finalizar = True
                        Exit Sub
                    End If
                End If

                trazoant = "arco"

            End If
            '
            If tipo = 3 Then
                '
                pktraz = pk
                xtraz = x
                ytraz = y
                aztraz = az
                longitraz = lon
                radiotraz = radio
                paramtraz = par
                '
                If j > 1 Then
                    ' The neighbouring records supply the radius, parameter and kind of the
                    ' elements before and after, with codes 1, 2 and 3 mapped to recta, arco and
                    ' clotoide. Any other code leaves trazoant or trazopos at its earlier value.
                    FileGet(numfichmedioplan, regmedioplan, j - 1)
                    radioanttraz = regmedioplan.pradio
                    paramanttraz = regmedioplan.pparam
                    If regmedioplan.ptipo = 1 Then trazoant = "recta"
                    If regmedioplan.ptipo = 2 Then trazoant = "arco"
                    If regmedioplan.ptipo = 3 Then trazoant = "clotoide"
                End If
                '
                FileGet(numfichmedioplan, regmedioplan, j + 1)
                radiopostraz = regmedioplan.pradio
                parampostraz = regmedioplan.pparam
                If regmedioplan.ptipo = 1 Then trazopos = "recta"
                If regmedioplan.ptipo = 2 Then trazopos = "arco"
                If regmedioplan.ptipo = 3 Then trazopos = "clotoide"

                ' A clothoid preceded by a straight and followed by another clothoid is analyzed
                ' as if followed by an arc of its own radius with parameter 0; the next block
                ' applies the mirror case.
                If trazoant = "recta" And trazopos = "clotoide" Then
                    trazopos = "arco"
                    radiopostraz = radiotraz
                    parampostraz = 0
                End If

                If trazoant = "clotoide" And trazopos = "recta" Then
                    trazoant = "arco"
                    radioanttraz = radiotraz
                    paramanttraz = 0
                End If
                '
                analiza_clotoide()
                valorxp = xsal
                valoryp = ysal
                valorazp = azsal
                '
                FileGet(numfichmedioplan, regmedioplan, j + 1)
                '
                x = regmedioplan.pxx
                y = regmedioplan.pyy
                az = regmedioplan.paz

                acimutmedio = 0.015

                comprueba_final(x, y, acimutmedio)

                If xbueno = False Or ybueno = False Then
                    valtipo = "clotoide"
                    valpkini = pktraz
                    valxini = xtraz
                    valyini = ytraz
                    valazini = aztraz
                    vallonini = longitraz
                    valradioini = radiotraz
                    ' Only the clothoid report passes the parameter as its absolute value.
                    valparamini = Math.Abs(paramtraz)
                    valxori = x
                    valyori = y
                    valxcal = xsal
                    valycal = ysal
                    formerrores_plan.ShowDialog()
                    If respuesta = "cancelar" Then
                        finalizar = True
                        Exit Sub
                    End If
                End If
                '
                trazoant = "clotoide"
                '
            End If
            '
        Next
        '
        '***************************************************
        '
        Dim pkanterior As Double = -9999
        ' Int truncates the typed interval. A value of 0 or less, or a non-numeric entry, falls
        ' back to 4 and is written back to the box.
        Dim intervalo As Integer = Int(Val(textintervalo.Text))
        ' total counts the rows of matcorteejestr, which start at index 1.
        total = 0
        If intervalo <= 0 Then
            textintervalo.Text = "4"
            intervalo = 4
        End If
        '
        For j = 4 To totmedioplan - 1
            FileGet(numfichmedioplan, regmedioplan, j)
            pk = Val(regmedioplan.ppk)
            ' Rounding to 3 decimals means an element starting at the same rounded pk as the
            ' previous one adds no second start row.
            pk = Math.Round(pk, 3)
            acimut = regmedioplan.paz
            x = regmedioplan.pxx
            y = regmedioplan.pyy

            ' pk1 only bounds the intermediate stations, so the final record's own station never
            ' gets a row.
            FileGet(numfichmedioplan, regmedioplan, j + 1)
            pk1 = Val(regmedioplan.ppk)
            pk1 = Math.Round(pk1, 3)
            ' Element-start rows carry flag "1" in column 5, with the azimuth, x and y taken from
            ' the record. Column 4 holds a space until a template is assigned.
            If pk <> pkanterior Then
                total = total + 1
                matcorteejestr(total, 0) = Str(pk)
                matcorteejestr(total, 1) = Str(acimut)
                matcorteejestr(total, 2) = Str(x)
                matcorteejestr(total, 3) = Str(y)
                matcorteejestr(total, 4) = " "
                matcorteejestr(total, 5) = "1"
            End If
            pkanterior = pk
            Dim bueno2 As Double = Int(pk)

            ' Intermediate stations step from the whole part of pk, not from zero, and stay
            ' strictly below pk1. Example: pk = 12.3, pk1 = 25 and intervalo 4 give 16, 20 and 24,
            ' since 28 is not below 25. Their rows get flag "0" and blank coordinates, which are
            ' filled later.
            Do While bueno2 + intervalo < pk1
                bueno2 = bueno2 + intervalo
                total = total + 1
                matcorteejestr(total, 0) = Str(bueno2)
                matcorteejestr(total, 1) = " "
                matcorteejestr(total, 2) = " "
                matcorteejestr(total, 3) = " "
                matcorteejestr(total, 4) = " "
                matcorteejestr(total, 5) = "0"
            Loop
        Next
        '

        Combopk.Items.Clear()
        '
        For j = 1 To total
            ' The combo mirrors matcorteejestr row for row, so item i - 1 is row i; the pkbus1 to
            ' pkbus10 assignments at the end rely on this.
            pk = Math.Round(Val(matcorteejestr(j, 0)), 3)
            Combopk.Items.Add(Str(pk))
        Next
        '
        Combopk.SelectedIndex = 0
        pkbus = Val(Combopk.Text)
        '
        FileGet(numfichmedioplan, regmedioplan, 4)
        ' The extents start from the first element and, unlike the earlier loops, also include the
        ' final record at totmedioplan.
        Dim xmin As Double = regmedioplan.pxx
        Dim ymin As Double = regmedioplan.pyy
        Dim xmax As Double = xmin
        Dim ymax As Double = ymin
        Dim xx As Double
        Dim yy As Double
        For j = 4 To totmedioplan
            FileGet(numfichmedioplan, regmedioplan, j)
            xx = regmedioplan.pxx
            yy = regmedioplan.pyy
            If xx < xmin Then xmin = xx
            If xx > xmax Then xmax = xx

            If yy < ymin Then ymin = yy
            If yy > ymax Then ymax = yy

        Next

        ' totmedioplan = 5 means one element plus its end record. If that element is an arc and an
        ' axis has zero extent, the axis is widened by |radio| below and 2·|radio| above, so radio
        ' = -50 turns ymin = ymax = 100 into 50 to 200. A single non-arc element gets no widening.
        If totmedioplan = 5 Then
            FileGet(numfichmedioplan, regmedioplan, 4)
            xx = regmedioplan.pxx
            yy = regmedioplan.pyy

            radio = regmedioplan.pradio

            tipo = regmedioplan.ptipo
            If tipo = 2 Then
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
            ' With more than one element, a zero extent on an axis is widened by 30 above its
            ' minimum.
            If xmin = xmax Then xmax = xmin + 30
            If ymin = ymax Then ymax = ymin + 30
        End If
        '
        xminplan = xmin
        xmaxplan = xmax
        yminplan = ymin
        ymaxplan = ymax
        zoom = 0
        '
        For j = 1 To total
            ' Only rows whose flag is not 1 are recomputed. pkbus is set first because
            ' hallar_xyacimut_pkbus works from it, and the position is then read from valorazp,
            ' valorxp and valoryp.
            pkbus = Val(matcorteejestr(j, 0))
            Dim bueno As Integer = Val(matcorteejestr(j, 5))
            If bueno <> 1 Then
                hallar_xyacimut_pkbus()
                matcorteejestr(j, 1) = Str(valorazp)
                matcorteejestr(j, 2) = Str(valorxp)
                matcorteejestr(j, 3) = Str(valoryp)
                matcorteejestr(j, 4) = ""
            End If
        Next
        '
        For j = 1 To total
            pkbus = Val(matcorteejestr(j, 0))
            For k = 1 To totlistapk
                nsecc = matlistapkpk(k, 0)
                pkbajo = matlistapkpk(k, 1)
                pkalto = matlistapkpk(k, 2)
                plant = matlistaplantilla(k)
                ' The first range with pkbajo <= pkbus <= pkalto wins, with both ends inclusive,
                ' so a station on a shared boundary takes the earlier template. A station outside
                ' every range keeps its blank.
                If pkbajo <= pkbus And pkbus <= pkalto Then
                    matcorteejestr(j, 4) = plant
                    Exit For
                End If
            Next
        Next
        '
        pkbus1 = Val(Combopk.Items.Item(0))
        ' pkbus1 to pkbus10 take the first ten combo entries, each only when that many stations
        ' exist, and matpkplano(i) is set to i. pkbus then points back at the first station.
        matpkplano(1) = 1
        '
        If total > 1 Then
            pkbus2 = Val(Combopk.Items.Item(1))
            matpkplano(2) = 2
        End If
        '
        If total > 2 Then
            pkbus3 = Val(Combopk.Items.Item(2))
            matpkplano(3) = 3
        End If
        '
        If total > 3 Then
            pkbus4 = Val(Combopk.Items.Item(3))
            matpkplano(4) = 4
        End If
        '
        If total > 4 Then
            pkbus5 = Val(Combopk.Items.Item(4))
            matpkplano(5) = 5
        End If
        '
        If total > 5 Then
            pkbus6 = Val(Combopk.Items.Item(5))
            matpkplano(6) = 6
        End If
        '
        If total > 6 Then
            pkbus7 = Val(Combopk.Items.Item(6))
            matpkplano(7) = 7
        End If
        '
        If total > 7 Then
            pkbus8 = Val(Combopk.Items.Item(7))
            matpkplano(8) = 8
        End If
        '
        If total > 8 Then
            pkbus9 = Val(Combopk.Items.Item(8))
            matpkplano(9) = 9
        End If
        '
        If total > 9 Then
            pkbus10 = Val(Combopk.Items.Item(9))
            matpkplano(10) = 10
        End If
        '
        pkbus = pkbus1
    End Sub

End Class
