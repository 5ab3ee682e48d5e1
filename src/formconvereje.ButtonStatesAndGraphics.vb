' Sets which input controls and picture buttons are active from the plan checkbox and the chosen
' output format. It walks a random-access file of alignment records (numfichmedio) to chain each
' element's end point into the next record, and to find the point at a requested chainage. It also
' opens the plan, profile and section graph forms, and reads one cross-section surface from a
' LandXML text file into matsec and matsecstr. The geometry routines talk to analiza_recta,
' analiza_circulo, analiza_clotoide and analiza_rep_clotoide only through shared fields in
' Modul_variables: inputs are set, the routine is called, then xsal, ysal and azsal are read back.
' calcula_posicion_XY reads the same pxx, pyy and paz fields that calculo_valores_reales writes
' into each following record.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The second plan group is switched on first, and later blocks add controls for the format in
    ''' modelofin. When neither the checkbox nor plantacheck is set, the final block turns
    ''' everything off again, nomplanta2 included, and swaps in the grey _3 images.
    ''' </summary>
    Private Sub cambios()
        '' ACTIVA BOTONES Y NOMBRES SEGUN DISPONIBILIDADES

        With Me
            .nomplanta2.Enabled = True
            .eligeplanta2.Enabled = True
            ' The active image is looked up by the resource name held in AAcarpeta, while the
            ' disabled state uses the fixed carpeta_3, llapis_3 and llistat_3 resources.
            .eligeplanta2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        End With

        If Me.Checkplanta.Checked = True Or plantacheck = True Then
            With Me
                .nomplanta.Enabled = True
                .eligeplanta.Enabled = True
                .eligeplanta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
            End With
        End If

        ' The RXL/DC and TXL branches below enable the same job, road, interval and folder
        ' controls, so a change to one usually belongs in both.
        If (Me.Checkplanta.Checked = True Or plantacheck = True) And modelofin = "TRIMBLE ROADS (RXL/DC)" Then
            With Me
                .nomjob.Enabled = True
                .nomctra.Enabled = True
                .intervalopk.Enabled = True
                .eligeplanta3.Enabled = True
                .eligeplanta3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
            End With
        End If

        If (Me.Checkplanta.Checked = True Or plantacheck = True) And modelofin = "TRIMBLE TUNEL (TXL)" Then
            With Me
                .nomjob.Enabled = True
                .nomctra.Enabled = True
                .intervalopk.Enabled = True
                .eligeplanta3.Enabled = True
                .eligeplanta3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
            End With
        End If

        ' These three formats share the nomjob4 group instead of the nomjob/nomctra group.
        If (Me.Checkplanta.Checked = True Or plantacheck = True) And (modelofin = "LANDXML" Or modelofin = "SPECTRA SURVEY PRO" Or modelofin = "INROADS") Then
            With Me
                Me.nomjob4.Enabled = True
                Me.eligeplanta4.Enabled = True
                Me.eligeplanta4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
            End With
        End If

        ' This And condition is the exact complement of the Or used above, so exactly one of the
        ' enabling or disabling paths takes effect.
        If Me.Checkplanta.Checked = False And plantacheck = False Then
            With Me
                .nomplanta.Enabled = False
                .eligeplanta.Enabled = False
                .editplanta.Enabled = False
                .eligeplanta.BackgroundImage = My.Resources.carpeta_3
                .editplanta.BackgroundImage = My.Resources.llapis_3
                .verplanta2.BackgroundImage = My.Resources.llistat_3
                .nomjob.Enabled = False
                .nomctra.Enabled = False
                .intervalopk.Enabled = False
                .eligeplanta3.Enabled = False
                .eligeplanta3.BackgroundImage = My.Resources.carpeta_3
                .verplanta3.Enabled = False
                .verplanta3.BackgroundImage = My.Resources.llistat_3
                .nomplanta2.Enabled = False
                .eligeplanta2.Enabled = False
                .eligeplanta2.BackgroundImage = My.Resources.carpeta_3
                .nomjob4.Enabled = False
                .eligeplanta4.Enabled = False
                .eligeplanta4.BackgroundImage = My.Resources.carpeta_3
            End With
        End If

    End Sub

    ''' <summary>
    ''' For each element record i, its start point, azimuth and length go into Modul_variables, the
    ''' routine for its type runs, and the resulting end point is written into record i+1. Iteration
    ''' i+1 then reads that updated record as its own start, so coordinates propagate down the file:
    ''' record 4 fills record 5, which fills record 6, and so on up to record totmedioanalisis.
    ''' </summary>
    Private Sub calculo_valores_reales()

        Dim tipo As Integer, xtraz As Double, ytraz As Double, aztraz As Double, longitraz As Double, radiotraz As Double, paramtraz As Double
        Dim pktraz As Double, xsal As Double, ysal As Double, azsal As Double
        Dim i, planta As Integer, registro As regismedioplanta

        ' Records below 4 are never read as elements. With fewer than 5 records the loop does not
        ' run and only the progress bar reset at the end happens.
        For i = 4 To totmedioanalisis - 1
            ' Inside the loop the count is at least 5, so the bar is reset to the range
            ' 0..totmedioanalisis-1 each time, and i always fits that range.
            If totmedioanalisis > 0 Then
                progreso1.Minimum = 0
                progreso1.Maximum = totmedioanalisis - 1
                progreso1.Value = 0
            End If
            progreso1.Value = i
            ' Reads the next record's type before registro is reused for record i. Inside the loop
            ' i is always below the total.
            If i < totmedioanalisis Then
                FileGet(numfichmedio, registro, i + 1)
                planta = registro.ptipo
            End If
            ' This read replaces the next-record contents loaded just above.
            FileGet(numfichmedio, registro, i)
            pktraz = registro.ppk
            xtraz = registro.pxx
            ytraz = registro.pyy
            aztraz = registro.paz
            radiotraz = registro.pradio
            paramtraz = registro.pparam
            longitraz = registro.plongi
            tipo = registro.ptipo

            If tipo = 1 Then
                Modul_variables.pktraz = pktraz
                Modul_variables.xtraz = xtraz
                Modul_variables.ytraz = ytraz
                Modul_variables.aztraz = aztraz
                Modul_variables.longitraz = longitraz
                Call analiza_recta()
                xsal = Modul_variables.xsal
                ysal = Modul_variables.ysal
                azsal = Modul_variables.azsal
                ' Record i+1 is re-read so that only its coordinates change and all its other
                ' fields are written back unchanged.
                FileGet(numfichmedio, registro, i + 1)
                registro.pxx = xsal
                registro.pyy = ysal
                ' When the next element is also type 1, that record keeps its own stored azimuth
                ' and only its position is updated.
                If planta <> 1 Then registro.paz = azsal
                FilePut(numfichmedio, registro, i + 1)

            End If

            ' Type 2 (labelled arco below) also passes the radius, and it always overwrites the
            ' next record's azimuth.
            If tipo = 2 Then
                Modul_variables.pktraz = pktraz
                Modul_variables.xtraz = xtraz
                Modul_variables.ytraz = ytraz
                Modul_variables.aztraz = aztraz
                Modul_variables.longitraz = longitraz
                Modul_variables.radiotraz = radiotraz
                Call analiza_circulo()
                xsal = Modul_variables.xsal
                ysal = Modul_variables.ysal
                azsal = Modul_variables.azsal
                FileGet(numfichmedio, registro, i + 1)
                registro.pxx = xsal
                registro.pyy = ysal
                registro.paz = azsal
                FilePut(numfichmedio, registro, i + 1)

            End If

            If tipo = 3 Then
                Modul_variables.pktraz = pktraz
                Modul_variables.xtraz = xtraz
                Modul_variables.ytraz = ytraz
                Modul_variables.aztraz = aztraz
                Modul_variables.longitraz = longitraz
                Modul_variables.radiotraz = radiotraz
                Modul_variables.paramtraz = paramtraz
                ' At the first element (i = 4) there is no previous record read, so radioanttraz,
                ' paramanttraz and trazoant keep whatever values they already held. They are also
                ' left unchanged if the previous type is not 1, 2 or 3.
                If i > 4 Then
                    FileGet(numfichmedio, registro, i - 1)
                    radioanttraz = registro.pradio
                    paramanttraz = registro.pparam
                    If registro.ptipo = 1 Then trazoant = "recta"
                    If registro.ptipo = 2 Then trazoant = "arco"
                    If registro.ptipo = 3 Then trazoant = "clotoide"
                End If
                ' The clothoid routine also gets the following element's radius, parameter and
                ' type label through shared fields.
                FileGet(numfichmedio, registro, i + 1)
                radiopostraz = registro.pradio
                parampostraz = registro.pparam
                If registro.ptipo = 1 Then trazopos = "recta"
                If registro.ptipo = 2 Then trazopos = "arco"
                If registro.ptipo = 3 Then trazopos = "clotoide"
                Call analiza_clotoide()
                xsal = Modul_variables.xsal
                ysal = Modul_variables.ysal
                azsal = Modul_variables.azsal


                FileGet(numfichmedio, registro, i + 1)
                registro.pxx = xsal
                registro.pyy = ysal
                registro.paz = azsal
                FilePut(numfichmedio, registro, i + 1)
            End If

        Next
        ' After the pass, the bar returns to a 0..100 range for other uses.
        progreso1.Minimum = 0
        progreso1.Maximum = 100
        progreso1.Value = 0
    End Sub

    ''' <summary>
    ''' Scans element records from 4 upward for the one whose chainage range contains pkbus, and
    ''' returns its position and azimuth through the ByRef arguments. The analyzers receive the
    ''' distance into the element instead of its full length. For example, pktraz = 100, longitraz =
    ''' 50 and pkbus = 120 gives longrecorrida = 20. If no element matches, the three outputs keep
    ''' the caller's values.
    ''' </summary>
    Private Sub calcula_posicion_XY(ByVal totmedioplan As Integer, ByVal pkbus As Double, ByRef coorxsal As Double, ByRef coorysal As Double, ByRef acimutsal As Double)

        Dim i As Integer, planta As Integer, registro As regismedioplanta, tipo As Integer, pktraz As Double
        Dim xtraz As Double, ytraz As Double, aztraz As Double, longitraz As Double, radiotraz As Double, paramtraz As Double
        Dim xsal As Double, ysal As Double, azsal As Double, longrecorrida As Double

        For i = 4 To totmedioplan - 1

            If i < totmedioplan Then
                FileGet(numfichmedio, registro, i + 1)
                planta = registro.ptipo
            End If
            FileGet(numfichmedio, registro, i)
            pktraz = registro.ppk
            xtraz = registro.pxx
            ytraz = registro.pyy
            aztraz = registro.paz
            radiotraz = registro.pradio
            paramtraz = registro.pparam
            longitraz = registro.plongi
            tipo = registro.ptipo

            ' The range is half-open: pkbus = 150 in the example above falls into the element that
            ' starts at 150, and the exact end of the last element matches nothing.
            If pktraz <= pkbus And pkbus < pktraz + longitraz Then
                longrecorrida = pkbus - pktraz
                If tipo = 1 Then
                    Modul_variables.pktraz = pktraz
                    Modul_variables.xtraz = xtraz
                    Modul_variables.ytraz = ytraz
                    Modul_variables.aztraz = aztraz
                    Modul_variables.longitraz = longrecorrida
                    Call analiza_recta()
                    xsal = Modul_variables.xsal
                    ysal = Modul_variables.ysal
                    azsal = Modul_variables.azsal
                    coorxsal = Modul_variables.xsal
                    coorysal = Modul_variables.ysal
                    acimutsal = Modul_variables.azsal

                    ' Types 1 and 2 return at the first match. The type 3 branch has no Exit Sub,
                    ' so the scan goes on after it.
                    Exit Sub
                End If
                If tipo = 2 Then
                    Modul_variables.pktraz = pktraz
                    Modul_variables.xtraz = xtraz
                    Modul_variables.ytraz = ytraz
                    Modul_variables.aztraz = aztraz
                    Modul_variables.longitraz = longrecorrida
                    Modul_variables.radiotraz = radiotraz
                    Call analiza_circulo()
                    xsal = Modul_variables.xsal
                    ysal = Modul_variables.ysal
                    azsal = Modul_variables.azsal
                    coorxsal = Modul_variables.xsal
                    coorysal = Modul_variables.ysal
                    acimutsal = Modul_variables.azsal

                    Exit Sub
                End If


                If tipo = 3 Then
                    ' Zero-length type 3 records are skipped, so no clothoid routine is called
                    ' with an empty span.
                    If longitraz = 0 Then Continue For
                    Modul_variables.pktraz = pktraz
                    Modul_variables.xtraz = xtraz
                    Modul_variables.ytraz = ytraz
                    Modul_variables.aztraz = aztraz
                    Modul_variables.longitraz = longitraz
                    Modul_variables.radiotraz = radiotraz
                    Modul_variables.paramtraz = paramtraz
                    If i > 4 Then
                        FileGet(numfichmedio, registro, i - 1)
                        radioanttraz = registro.pradio
                        paramanttraz = registro.pparam
                        If registro.ptipo = 1 Then trazoant = "recta"
                        If registro.ptipo = 2 Then trazoant = "arco"
                        If registro.ptipo = 3 Then trazoant = "clotoide"
                    End If
                    ' Unlike calculo_valores_reales, this also loads the next element's chainage,
                    ' coordinates and azimuth into shared fields for analiza_rep_clotoide.
                    FileGet(numfichmedio, registro, i + 1)
                    pkpostraz = registro.ppk
                    radiopostraz = registro.pradio
                    parampostraz = registro.pparam
                    xpostraz = registro.pxx
                    ypostraz = registro.pyy
                    azpostraz = registro.paz
                    If registro.ptipo = 1 Then trazopos = "recta"
                    If registro.ptipo = 2 Then trazopos = "arco"
                    If registro.ptipo = 3 Then trazopos = "clotoide"
                    ' Replaces the full length set a few lines up with the distance into the
                    ' element, so analiza_rep_clotoide sees the partial length together with the
                    ' neighbour data.
                    Modul_variables.longitraz = pkbus - pktraz
                    Call analiza_rep_clotoide()
                    coorxsal = Modul_variables.xsal
                    coorysal = Modul_variables.ysal
                    acimutsal = Modul_variables.azsal

                End If
            End If
        Next
        Exit Sub

    End Sub

    ''' <summary>
    ''' Shows texto_pro and processes pending window messages so the label repaints during long
    ''' loops on the UI thread.
    ''' </summary>
    Private Sub t_proceso()
        proceso.Text = texto_pro
        System.Windows.Forms.Application.DoEvents()
    End Sub

#Region "graficos en planta y alzado"

    ''' <summary>
    ''' For the GOOGLE EARTH format vcadena11 is set before the form opens. llamaconvereje is set
    ''' before Show, and the graph form is shown modeless.
    ''' </summary>
    Private Sub graficplan2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficplan2.Click

        Dim form As New formgraficplan

        If modelofin = "GOOGLE EARTH" Then
            vcadena11 = "Eje"
        End If


        Me.Panel1.Focus()
        llamaconvereje = True
        form.Show()

    End Sub

    Private Sub graficplan3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficplan3.Click

        Dim form As New formgraficplan, nomjob3 As String

        Me.Panel1.Focus()

        nomjob3 = Trim(Me.nomjob.Text)
        ' The last two characters of the job name are compared case-sensitively. A name shorter
        ' than two characters never matches.
        If Strings.Right(nomjob3, 2) = "DC" Then
            ' Job names ending in DC show message frase123 instead of opening the graph.
            Call mensaje(frase123, "A", frase0, respuesta)
        Else
            llamaconvereje = True
            form.Show()
        End If

    End Sub

    ''' <summary>
    ''' Opens the plan graph with no check on the job name.
    ''' </summary>
    Private Sub graficplan4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficplan4.Click

        Dim form As New formgraficplan, nomjob4 As String

        Me.Panel1.Focus()

        nomjob4 = Trim(Me.nomjob4.Text)
        llamaconvereje = True
        form.Show()

    End Sub

    ''' <summary>
    ''' Opens the profile graph with no format or name checks.
    ''' </summary>
    Private Sub graficalza2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficalza2.Click

        Dim form As New Formgraficalza

        Me.Panel1.Focus()


        llamaconvereje = True
        form.Show()

    End Sub

    ''' <summary>
    ''' Applies the same case-sensitive DC rule as graficplan3 before opening the profile graph.
    ''' </summary>
    Private Sub graficalza3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficalza3.Click

        Dim form As New Formgraficalza, nomjob3 As String

        Me.Panel1.Focus()

        nomjob3 = Trim(Me.nomjob.Text)
        If Strings.Right(nomjob3, 2) = "DC" Then
            Call mensaje(frase123, "A", frase0, respuesta)
        Else
            llamaconvereje = True
            form.Show()
        End If

    End Sub

    Private Sub graficalza4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficalza4.Click

        Dim form As New Formgraficalza, nomjob4 As String

        Me.Panel1.Focus()
        nomjob4 = Trim(Me.nomjob4.Text)
        llamaconvereje = True


        form.Show()

    End Sub

    Private Sub graficsec2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficsec2.Click

        Dim form1 As New formgraficsec, form2 As New Formgrafictunel

        Me.Panel1.Focus()

        ' The flag is set before either form is chosen.
        llamaconvereje = True

        ' Both forms are built, but only one is shown: names ending in MTU or TXL open the tunnel
        ' graph. Shorter names open the section graph.
        If UCase(Strings.Right(Me.nomseccion2.Text, 3)) = "MTU" Or UCase(Strings.Right(Me.nomseccion2.Text, 3)) = "TXL" Then
            form2.Show()
        Else
            form1.Show()
        End If

    End Sub

    ''' <summary>
    ''' Names ending in DC only show a message. Otherwise the ending, compared case-insensitively,
    ''' picks the form: RXL opens the section graph and TXL the tunnel graph. Any other ending opens
    ''' nothing, although llamaconvereje has already been set.
    ''' </summary>
    Private Sub graficsec3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficsec3.Click

        Dim form1 As New formgraficsec, form2 As New Formgrafictunel, nomjob3 As String

        Me.Panel1.Focus()
        nomjob3 = Trim(Me.nomjob.Text)
        If Strings.Right(nomjob3, 2) = "DC" Then
            Call mensaje(frase123, "A", frase0, respuesta)
        Else
            llamaconvereje = True
            If UCase(Strings.Right(nomjob3, 3)) = "RXL" Then form1.Show()

            If UCase(Strings.Right(nomjob3, 3)) = "TXL" Then
                form2.Show()
            End If


            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Opens the section graph for the nomjob4 formats with no name check.
    ''' </summary>
    Private Sub graficsec4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficsec4.Click

        Dim form As New formgraficsec, nomjob4 As String

        Me.Panel1.Focus()

        nomjob4 = Trim(Me.nomjob4.Text)
        llamaconvereje = True
        form.Show()

    End Sub

#End Region

#Region "procedimientos lectura"
    ''' <summary>
    ''' Fills matsec with the points of surface nom1 in one LandXML cross-section. Row 0, column 0
    ''' holds the point count, and each row i from 1 holds the station, offset and elevation in
    ''' columns 0 to 2. The feature codes that follow go into matsecstr from index 1. It relies on
    ''' the current file position and on each tag sitting on its own line.
    ''' </summary>
    Private Sub procesa_seccion_Land()

        Dim i As Integer, j As Integer, fin_desc As Boolean
        Dim valor As String
        Dim separador1 As Integer

        ' Skips blank lines. The first non-blank line is expected to hold the section's opening
        ' tag.
        Do While Not EOF(numfichasc)
            lineatxt = LineInput(numfichasc)
            If Trim(lineatxt) = "" Then Continue Do
            Exit Do
        Loop

        i = 0
        j = 0
        fin_desc = False

        ''matsec(0, 0) identifica el valor de pto más proximo
        matsec(0, 0) = 0
        '' matsec(1, 0) corresponderá al valor de PK de la sección.

        ''ahora busca la sección que contenga nom1
        separador1 = 0
        ' InStr is 1-based, and adding 16 steps past the 16 characters of the tag text and opening
        ' quote onto the value. For the line <CrossSect sta="125.5"> found at position 1, reading
        ' starts at position 17, the '1'.
        separador1 = InStr(1, lineatxt, "<CrossSect sta", CompareMethod.Text)
        If separador1 <> 0 Then
            pkstr = CStr("")
            separador1 += +16
            ' Copies characters until the closing quote or the end of the line.
            Do Until separador1 > Len(lineatxt) OrElse Mid(lineatxt, separador1, 1) = Chr(34)
                pkstr = pkstr & Mid(lineatxt, separador1, 1)
                separador1 = separador1 + 1
            Loop
            Do 'Detectado que es la sección deseada, busca en el fichero la seleccion de dd punto
                valor = ""
                If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                ' Reaching the section end without finding nom1 leaves the count at 0 and stores
                ' the station in matsec(1, 0).
                If InStr(1, lineatxt, "</CrossSect>", CompareMethod.Text) <> 0 Then
                    '' ha llegado a final de la sección, y sale del bucle
                    matsec(0, 0) = 0
                    matsec(1, 0) = Val(pkstr)

                    Exit Do

                End If
                separador1 = 0
                If InStr(1, lineatxt, "<CrossSectSurf name", CompareMethod.Text) <> 0 Then separador1 = InStr(1, lineatxt, "<CrossSectSurf name", CompareMethod.Text)
                If InStr(1, lineatxt, "<CrossSect ", CompareMethod.Text) <> 0 Then separador1 = InStr(1, lineatxt, "<CrossSect ", CompareMethod.Text)
                If separador1 <> 0 Then
                    valor = CStr("")
                    ' For a CrossSectSurf name line, adding 21 lands on the first character of the
                    ' quoted surface name.
                    separador1 += 21
                    Do Until separador1 > Len(lineatxt) OrElse Mid(lineatxt, separador1, 1) = Chr(34)
                        valor = valor & Mid(lineatxt, separador1, 1)
                        separador1 = separador1 + 1
                    Loop

                    ' Surfaces with other names are passed over, and reading goes on to the next
                    ' line.
                    If Trim(valor) <> Trim(nom1) Then Continue Do
                    Do 'continua leyendo el fichero y busca el punto "PntList2D" donde el valor sea el del punto a buscar.
                        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                        separador1 = 0
                        separador1 = InStr(1, lineatxt, "<PntList2D>", CompareMethod.Text)
                        If separador1 <> 0 Then
                            ' Adding 11 skips the tag itself. For the text -3.5 100.2 0 100.4
                            ' followed by the closing tag, the parse gives rows (pk, -3.5, 100.2)
                            ' and (pk, 0, 100.4). The '<' after 100.4 sets fin_desc, which ends
                            ' the point list after that row is stored.
                            separador1 += 11
                            Do
                                distastr = CStr("")
                                cotastr = CStr("")
                                ' Each value must be followed by a single space. The offset loop
                                ' has no other stop condition.
                                Do Until Mid(lineatxt, separador1, 1) = Chr(32)
                                    distastr = distastr & Mid(lineatxt, separador1, 1)
                                    separador1 = separador1 + 1
                                Loop
                                separador1 = separador1 + 1
                                Do Until Mid(lineatxt, separador1, 1) = Chr(32)
                                    If Mid(lineatxt, separador1, 1) = "<" Then fin_desc = True : Exit Do
                                    cotastr = cotastr & Mid(lineatxt, separador1, 1)
                                    separador1 = separador1 + 1
                                Loop
                                i = i + 1
                                matsec(0, 0) = i
                                matsec(i, 0) = Val(pkstr)
                                matsec(i, 1) = Val(distastr)
                                matsec(i, 2) = Val(cotastr)
                                ' fin_desc is cleared here so that the feature-code parse below
                                ' starts fresh.
                                If fin_desc Then fin_desc = False : Exit Do 'que salga del bucle.
                                separador1 = separador1 + 1
                            Loop

                        End If
                    Loop Until separador1 <> 0

                    Do
                        If Not EOF(numfichasc) Then lineatxt = LineInput(numfichasc)
                        separador1 = InStr(1, lineatxt, "<Feature", CompareMethod.Text)
                        If separador1 = 0 And (EOF(numfichasc) Or InStr(1, lineatxt, "</CrossSectSurf>", CompareMethod.Text) <> 0 Or InStr(1, lineatxt, "</CrossSect>", CompareMethod.Text) <> 0) Then Exit Sub
                        If separador1 <> 0 Then
                            ' Moves past the end of the opening Feature tag onto its text content.
                            Do While Mid(lineatxt, separador1, 1) <> ">"
                                separador1 = separador1 + 1
                            Loop
                            j = 0
                            separador1 += 1
                            Do
                                codicstr = CStr("")
                                ' Codes are comma-separated, and the last one ends at the '<' of
                                ' the closing tag. For the content A,B, matsecstr(1) gets "A" and
                                ' matsecstr(2) gets "B". j restarts at 1 on each Feature line.
                                Do Until Mid(lineatxt, separador1, 1) = ","
                                    If Mid(lineatxt, separador1, 1) = "<" Then fin_desc = True : Exit Do
                                    codicstr = codicstr & Mid(lineatxt, separador1, 1)
                                    separador1 = separador1 + 1
                                Loop
                                j = j + 1
                                matsecstr(j) = codicstr
                                ' The last code ends the whole routine, as does the end of the
                                ' surface or of the file when no Feature is found.
                                If fin_desc Then Exit Sub
                                separador1 = separador1 + 1
                            Loop
                        End If
                    Loop

                End If
            Loop
        End If
    End Sub


#End Region

End Class
