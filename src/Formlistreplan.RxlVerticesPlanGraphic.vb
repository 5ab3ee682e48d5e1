' Reads the vertical alignment of an RXL-style text file and validates the station range boxes,
' drawing on the plan and elevation lists. It also centres text and swaps hover images, and
' exports plan data to two random-access files before a points dialog is opened. The two RXL
' readers scan one line at a time from an already open file number and stop at a closing tag or
' end of file. They append each tag's text into string fields shared with the rest of the form.
' The export writes a header record, then data from record 4 on, and finally rewrites the header
' with the last record number.
Imports System.Math


Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the lines of one vertical point. Station and elevation come from the two lines that
    ''' follow an IntersectionPoint tag, and grades can come from any line.
    ''' </summary>
    Private Sub procesa_verticeRXL(ByVal numfichasc As Integer)
        Dim i As Integer
        Dim ua As Integer
        ' The first line is discarded without being checked for any tag.
        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
        Do
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                ' GoTo 1 jumps to the label at the loop end, so a blank line just moves on to the
                ' next read.
                If Trim(lineatxt) = "" Then GoTo 1
            Else
                Exit Do
            End If

            ' InStr with compare mode 1 is text comparison, so tag matching ignores case.
            i = InStr(1, lineatxt, "<IntersectionPoint>", 1)

            If i Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                ' Station must be on the line after the tag and Elevation on the line after that.
                ' Each value runs up to the next "<" or the end of its line.
                i = InStr(1, lineatxt, "<Station>", 1)
                i = i + 9
                ' The length bound ends the value at the end of the line when no closing "<"
                ' follows.
                Do While i <= Len(lineatxt) AndAlso Mid(lineatxt, i, 1) <> "<"
                    ' Appends to the field's current contents instead of replacing them, so
                    ' repeated tags concatenate.
                    pkstr = pkstr & Mid(lineatxt, i, 1)
                    i = i + 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                i = InStr(1, lineatxt, "<Elevation>", 1)
                i = i + 11
                Do While i <= Len(lineatxt) AndAlso Mid(lineatxt, i, 1) <> "<"
                    cotastr = cotastr & Mid(lineatxt, i, 1)
                    i = i + 1
                Loop
                ' Moves past the Elevation line, so the grade checks below start on the next line.
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            ' GradeIn and GradeOut are both tested on the same line, so one line may supply both.
            i = InStr(1, lineatxt, "<GradeIn>", 1)
            If i Then
                i = i + 9
                Do While i <= Len(lineatxt) AndAlso Mid(lineatxt, i, 1) <> "<"
                    pendentstr = pendentstr & Mid(lineatxt, i, 1)
                    i = i + 1
                Loop
            End If

            i = InStr(1, lineatxt, "<GradeOut>", 1)
            If i Then
                i = i + 10
                Do While i <= Len(lineatxt) AndAlso Mid(lineatxt, i, 1) <> "<"
                    pendentfinalstr = pendentfinalstr & Mid(lineatxt, i, 1)
                    i = i + 1
                Loop
            End If

            ' The closing tag is tested after the value tags, so values on that same line are
            ' still taken.
            i = InStr(1, lineatxt, "</VerticalPoint", 1)
            If i Then Exit Do

1:
        Loop
    End Sub
    ''' <summary>
    ''' Same line-scan as the vertex reader, extended for a parabola: Length and KFactor are also
    ''' collected, and reading ends at the closing VerticalParabola tag.
    ''' </summary>
    Private Sub procesa_acuerdoRXL(ByVal numfichasc As Integer)
        Dim i As Integer
        Dim ua As Integer
        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
        Do
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then GoTo 1
            Else
                Exit Do
            End If

            i = InStr(1, lineatxt, "<IntersectionPoint>", 1)

            If i Then
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                i = InStr(1, lineatxt, "<Station>", 1)
                i = i + 9
                Do While i <= Len(lineatxt) AndAlso Mid(lineatxt, i, 1) <> "<"
                    pkstr = pkstr & Mid(lineatxt, i, 1)
                    i = i + 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                i = InStr(1, lineatxt, "<Elevation>", 1)
                i = i + 11
                Do While i <= Len(lineatxt) AndAlso Mid(lineatxt, i, 1) <> "<"
                    cotastr = cotastr & Mid(lineatxt, i, 1)
                    i = i + 1
                Loop
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
            End If
            ' Length is searched on every line, including the one read after the Elevation line.
            i = InStr(1, lineatxt, "<Length>", 1)
            If i Then
                i = i + 8
                Do While i <= Len(lineatxt) AndAlso Mid(lineatxt, i, 1) <> "<"
                    longitudstr = longitudstr & Mid(lineatxt, i, 1)
                    i = i + 1
                Loop
            End If
            i = InStr(1, lineatxt, "<GradeIn>", 1)
            If i Then
                i = i + 9
                Do While i <= Len(lineatxt) AndAlso Mid(lineatxt, i, 1) <> "<"
                    pendentstr = pendentstr & Mid(lineatxt, i, 1)
                    i = i + 1
                Loop
            End If

            i = InStr(1, lineatxt, "<GradeOut>", 1)
            If i Then
                i = i + 10
                Do While i <= Len(lineatxt) AndAlso Mid(lineatxt, i, 1) <> "<"
                    pendentfinalstr = pendentfinalstr & Mid(lineatxt, i, 1)
                    i = i + 1
                Loop
            End If

            i = InStr(1, lineatxt, "<KFactor>", 1)
            If i Then
                i = i + 9
                Do While i <= Len(lineatxt) AndAlso Mid(lineatxt, i, 1) <> "<"
                    Kvstr = Kvstr & Mid(lineatxt, i, 1)
                    i = i + 1
                Loop
            End If
            ' Reading also stops at end of file when no closing tag is found.
            i = InStr(1, lineatxt, "</VerticalParabola", 1)
            If i Then Exit Do
1:
        Loop

    End Sub

    ''' <summary>
    ''' Clamps both station boxes to the span from the first to the last plan entry. When elevation
    ''' is checked, that span is widened to the elevation list's ends.
    ''' </summary>
    Private Sub PKini_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PKini.LostFocus

        Dim pkini, pkfin As Double
        If alist.Count = 0 Then Exit Sub

        elemento = CType(alist(0), regismatNXYZC)
        pkiniplan = elemento.mpunpk
        elemento = CType(alist(alist.Count - 1), regismatNXYZC)
        pkfinplan = elemento.mpunpk
        pkini = pkiniplan
        pkfin = pkfinplan
        ' Each list's first and last entries are taken as its ends, so each list is assumed to be
        ' ordered by station.
        If Checkalzado.Checked Then
            elementoalza = CType(alistalza(0), regismatalza)
            pkinialza = elementoalza.mapk
            elementoalza = CType(alistalza(alistalza.Count - 1), regismatalza)
            pkfinalza = elementoalza.mapk
            If pkinialza < pkini Then pkini = pkinialza
            If pkfinalza > pkfin Then pkfin = pkfinalza
        End If

        ' Val reads the leading number, so text that is not numeric counts as 0 and is raised to
        ' the lower end.
        If Val(Me.PKini.Text) < pkini Then Me.PKini.Text = Format(pkini, "0.000")
        ' A start past the upper end is reset to the lower end. With a range of 100 to 500, a
        ' start of 600 becomes 100.000.
        If Val(Me.PKini.Text) > pkfin Then Me.PKini.Text = Format(pkini, "0.000")
        If Val(Me.PKfin.Text) > pkfin Then Me.PKfin.Text = Format(pkfin, "0.000")
        ' An end below the range is set to the upper end. With 100 to 500, an end of 50 becomes
        ' 500.000.
        If Val(Me.PKfin.Text) < pkini Then Me.PKfin.Text = Format(pkfin, "0.000")
    End Sub

    ''' <summary>
    ''' Runs the same check as the start box, so leaving either box revalidates both values.
    ''' </summary>
    Private Sub PKfin_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PKfin.LostFocus
        Dim pkini, pkfin As Double
        If alist.Count = 0 Then Exit Sub


        elemento = CType(alist(0), regismatNXYZC)
        pkiniplan = elemento.mpunpk
        elemento = CType(alist(alist.Count - 1), regismatNXYZC)
        pkfinplan = elemento.mpunpk
        pkini = pkiniplan
        pkfin = pkfinplan
        If Checkalzado.Checked Then
            elementoalza = CType(alistalza(0), regismatalza)
            pkinialza = elementoalza.mapk
            elementoalza = CType(alistalza(alistalza.Count - 1), regismatalza)
            pkfinalza = elementoalza.mapk
            If pkinialza < pkini Then pkini = pkinialza
            If pkfinalza > pkfin Then pkfin = pkfinalza
        End If

        If Val(Me.PKini.Text) < pkini Then Me.PKini.Text = Format(pkini, "0.000")
        If Val(Me.PKini.Text) > pkfin Then Me.PKini.Text = Format(pkini, "0.000")
        If Val(Me.PKfin.Text) > pkfin Then Me.PKfin.Text = Format(pkfin, "0.000")
        If Val(Me.PKfin.Text) < pkini Then Me.PKfin.Text = Format(pkfin, "0.000")

    End Sub

    ''' <summary>
    ''' Centres frase in a width of num by adding spaces alternately to the left and right. "AB"
    ''' with num 5 gives "  AB ", with the odd space on the left. Text already at least num long is
    ''' returned unchanged and never cut.
    ''' </summary>
    Private Sub rut_espacios(ByVal frase As String, ByVal num As Integer, ByRef frasefinal As String)
        Dim i As Integer
        frasefinal = frase
        Do
            If Len(frasefinal) < num Then frasefinal = " " & frasefinal Else Exit Do
            If Len(frasefinal) < num Then frasefinal = frasefinal & " " Else Exit Do
        Loop
    End Sub


    Private Sub eligealzado_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligealzado.MouseLeave
        ' The hover image only changes while the elevation option is checked; the leave image is
        ' looked up by the resource name held in AAcarpeta.
        If Checkalzado.Checked Then eligealzado.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligealzado_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligealzado.MouseMove
        If Checkalzado.Checked Then eligealzado.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' Writes the offset points of alist3 to intermedio.mpp and the plan elements of alist to
    ''' intermedio.mej, then opens the points dialog modally.
    ''' </summary>
    Private Sub graficplan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficplan.Click

        Dim puntopro As regismatPunto_proyec
        Dim medio As regismedioplanta
        Dim i, cuantos, j0, geocod As Integer
        Dim nume, longit, azimut, radio, param, pk, azimutreal, angulo, ppkini, ppkfin As Double
        Dim cotadespla, cota, distancia, angcent, dista As Double
        puntopro = Nothing
        medio = Nothing
        ' Len of the structure gives the record length used for random access, so each FilePut
        ' fills exactly one record.
        i = Len(puntopro)
        j0 = FreeFile()
        FileOpen(j0, direccionbase & "\intermedio.mpp", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, i)
        puntopro.punproX = 3
        ' Record 1 is a header whose X holds the last record number. Data begins at record 4, and
        ' records 2 and 3 are not written here.
        FilePut(j0, puntopro, 1)
        Dim stri, strj, pkstr As String
        Dim jv, numicor As Integer

        cuantos = alist3.Count
        For i = 0 To cuantos - 1
            elemento = CType(alist3(i), regismatNXYZC)
            strj = CStr(elemento.mpunN)
            nume = elemento.mpunXdespla
            longit = elemento.mpunYdespla
            cotadespla = elemento.mpunZdespla
            ppkini = elemento.mpunX
            ppkfin = elemento.mpunY
            cota = elemento.mpunZ
            azimutreal = elemento.mpunAz
            radio = elemento.mpunradio
            param = elemento.mpunparam
            pk = elemento.mpunpk
            ' Planar distance from the projected point on the alignment (mpunX, mpunY) to the
            ' offset point.
            distancia = Sqrt((nume - ppkini) ^ 2 + (longit - ppkfin) ^ 2)
            halla_angulo_centesimal(ppkini, ppkfin, nume, longit, angcent)
            ' Angles use a 400-unit circle, as the wrap at 400 shows. Subtracting 100 turns the
            ' direction a quarter turn so it can be compared with the alignment azimuth.
            azimut = angcent - 100

            If azimut >= 400 Then azimut = azimut - 400
            angulo = Abs(azimut - azimutreal)
            If angulo < 0 Then angulo = angulo + 400
            If angulo >= 400 Then angulo = angulo - 400
            ' Within 1 unit of the azimuth, taking the wrap near 400 into account, the offset is
            ' positive; otherwise it is negative. For an azimuth of 350 and a turned direction of
            ' -50, Abs gives 400, which wraps to 0, so the offset is positive.
            If angulo >= 399 Or angulo <= 1.0# Then
                dista = distancia
            Else
                dista = -distancia
            End If
            pkstr = Format(pk, "0.000")
            stri = "PK_" & Trim(pkstr)
            ' Type 1 has no radius and no parameter. Type 2 has a radius but no parameter. Type 3
            ' is any element with a non-zero parameter.
            If radio = 0 And param = 0 Then geocod = 1
            If radio <> 0 And param = 0 Then geocod = 2
            If param <> 0 Then geocod = 3
            puntopro.punproNP = strj
            puntopro.punproX = nume
            puntopro.punproY = longit
            puntopro.punproZ = cotadespla
            puntopro.punprocodigo = stri
            puntopro.punpropk = pk
            puntopro.punprodista = dista
            puntopro.punproXpro = ppkini
            puntopro.punproYpro = ppkfin
            puntopro.punproZpro = cota
            puntopro.punproAcimut = azimutreal
            puntopro.punproRadio = radio
            puntopro.punproParam = param
            puntopro.punproTipo = geocod
            ' jv keeps the last record written. If alist3 is empty it stays 0, and the header then
            ' stores 0.
            jv = i + 4
            FilePut(j0, puntopro, jv)
        Next
        FileGet(j0, puntopro, 1)
        puntopro.punproX = jv
        FilePut(j0, puntopro, 1)
        FileClose(j0)

        ' The second file uses the same header layout, with ppk in record 1 holding the last
        ' record number.
        i = Len(medio)
        j0 = FreeFile()
        FileOpen(j0, direccionbase & "\intermedio.mej", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, i)
        ' numicor is increased before each write, so the first element goes to record 4. With no
        ' elements the header keeps 3.
        numicor = 3
        medio.ppk = 3
        FilePut(j0, medio, 1)
        cuantos = alist.Count
        For i = 0 To cuantos - 1
            elemento = CType(alist(i), regismatNXYZC)
            pk = elemento.mpunpk
            ppkini = elemento.mpunX
            ppkfin = elemento.mpunY
            geocod = elemento.mpuntipo
            azimutreal = elemento.mpunAz
            longit = elemento.mpunlongitud
            radio = elemento.mpunradio
            param = elemento.mpunparam
            numicor = numicor + 1
            medio.ppk = pk
            medio.pxx = ppkini
            medio.pyy = ppkfin
            medio.plongi = longit
            medio.pradio = radio
            medio.pparam = param
            medio.paz = azimutreal
            medio.ptipo = geocod
            FilePut(j0, medio, numicor)
        Next
        FileGet(j0, medio, 1)
        medio.ppk = numicor
        FilePut(j0, medio, 1)
        FileClose(j0)
        ' Both files are closed before the dialog opens modally.
        FormReplanProyec_Puntos.ShowDialog()
    End Sub

    Private Sub graficplan_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficplan.MouseLeave
        ' The hover images only change while the button is enabled, so a disabled button keeps its
        ' current image.
        If graficplan.Enabled Then graficplan.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
    End Sub

    Private Sub graficplan_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficplan.MouseMove
        If graficplan.Enabled Then graficplan.BackgroundImage = My.Resources.planta_222
    End Sub

End Class
