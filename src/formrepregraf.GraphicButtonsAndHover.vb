' Keeps the graphic-representation form's buttons in step with its name text boxes, opens the
' viewer forms, and swaps button images on hover. When a name box gets text, its listing and
' graphic buttons are enabled. For the RXL, LandXML and InRoads models the job file is scanned
' first, and each graphic button is enabled only when its count (contaplan, contaalza or
' contasecc) is nonzero. A graphic click sets a shared llamarepregraf flag and opens a new viewer:
' the tunnel section form for names ending in MTU or TXL, and a refusal for names ending in .DC.
' buscar_plantasLandXML fills matnomplan and sets finalizar when the file looks compacted, which
' makes nomjob4_TextChanged stop early.
Partial Public Class formrepregraf
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both section buttons are enabled only when Checkse is ticked and the trimmed name is
    ''' non-blank, so a name of spaces alone disables them. The disabled branch leaves the current
    ''' images in place.
    ''' </summary>
    Private Sub nomseccion2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomseccion2.TextChanged

        If Checkse.Checked = True And Trim(nomseccion2.Text) <> "" Then
            verseccion2.Enabled = True
            ' GetObject looks up the resource whose name is held in AAver and returns an Object,
            ' which is converted implicitly to the button's Image.
            verseccion2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)

            graficsec2.Enabled = True
            graficsec2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
        Else
            verseccion2.Enabled = False
            graficsec2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Both forms are created on each click, but only one is shown. The flag is set before Show, so
    ''' it is already True when the chosen form loads.
    ''' </summary>
    Private Sub graficsec2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficsec2.Click
        Dim vformgrafsec As New formgraficsec
        Dim vformgrafseccunel As New Formgrafictunel

        llamarepregrafsec = True
        ' The last three characters of the section name are compared in upper case, for example
        ' "eje1.mtu" (length 8) gives Mid(text, 6, 3) = "MTU", so the tunnel form opens;
        ' "eje1.xml" gives "XML" and the ordinary section form opens.
        If UCase(Mid(nomseccion2.Text, Len(nomseccion2.Text) - 2, 3)) = "MTU" Or UCase(Mid(nomseccion2.Text, Len(nomseccion2.Text) - 2, 3)) = "TXL" Then
            vformgrafseccunel.Show()
        Else
            vformgrafsec.Show()
        End If
    End Sub

    Private Sub graficsec3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficsec3.Click
        Dim vformgrafsec As New formgraficsec
        Dim vformgrafseccunel As New Formgrafictunel

        ' Here the extension test reads nomjobtot, not a text box. The three characters include
        ' the dot, so "obra.dc" gives ".DC" and only the warning is shown. The flag is set only in
        ' the Else branch, so a refused file leaves it as it was.
        If UCase(Mid(nomjobtot, Len(nomjobtot) - 2, 3)) = ".DC" Then
            Call mensaje("El formato  (.DC)  no esta contemplado en la representación gráfica.", "A", "Atención", respuesta)
        Else
            llamarepregrafsec = True
            ' Same MTU/TXL choice as graficsec2_Click, but applied to the whole job name in
            ' nomjobtot.
            If UCase(Mid(nomjobtot, Len(nomjobtot) - 2, 3)) = "MTU" Or UCase(Mid(nomjobtot, Len(nomjobtot) - 2, 3)) = "TXL" Then
                vformgrafseccunel.Show()
            Else
                vformgrafsec.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' No extension check in this set: the plan viewer always opens.
    ''' </summary>
    Private Sub graficplan2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficplan2.Click
        Dim formplan1 As New formgraficplan
        llamarepregrafplan = True
        formplan1.Show()
    End Sub

    Private Sub graficplan3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficplan3.Click
        Dim formplan1 As New formgraficplan
        ' The .DC refusal mirrors graficsec3_Click; llamarepregrafplan is only raised when the
        ' viewer actually opens.
        If UCase(Mid(nomjobtot, Len(nomjobtot) - 2, 3)) = ".DC" Then
            Call mensaje("El formato  (.DC)  no esta contemplado en la representación gráfica.", "A", "Atención", respuesta)
        Else
            llamarepregrafplan = True
            formplan1.Show()
        End If
    End Sub

    Private Sub graficalza2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficalza2.Click
        Dim formalza As New Formgraficalza
        llamarepregrafalza = True
        formalza.Show()
    End Sub

    Private Sub graficalza3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficalza3.Click
        Dim formalza As New Formgraficalza
        ' Same .DC guard as the other set-3 buttons, this time for the profile viewer.
        If UCase(Mid(nomjobtot, Len(nomjobtot) - 2, 3)) = ".DC" Then
            Call mensaje("El formato  (.DC)  no esta contemplado en la representación gráfica.", "A", "Atención", respuesta)
        Else
            llamarepregrafalza = True
            formalza.Show()
        End If
    End Sub

    ''' <summary>
    ''' Set-4 buttons open their viewers without any extension test.
    ''' </summary>
    Private Sub graficplan4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficplan4.Click
        Dim formplan1 As New formgraficplan

        llamarepregrafplan = True
        formplan1.Show()
    End Sub

    Private Sub graficalza4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficalza4.Click
        Dim formalza As New Formgraficalza
        llamarepregrafalza = True
        formalza.Show()
    End Sub

    ''' <summary>
    ''' Unlike the other section buttons, this one always opens formgraficsec, with no tunnel
    ''' branch.
    ''' </summary>
    Private Sub graficsec4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficsec4.Click
        Dim formsec1 As New formgraficsec
        llamarepregrafsec = True
        formsec1.Show()
    End Sub

    ''' <summary>
    ''' Raises the point flag before showing the point viewer.
    ''' </summary>
    Private Sub graficpunt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficpunt.Click
        Dim formpunt1 As New formgraficpunto
        llamarepregrafpunt = True
        formpunt1.Show()
    End Sub

    ''' <summary>
    ''' Index 0 opens the plan cartography form and index 1 the profile one. Any other index, such
    ''' as -1 with nothing selected, opens nothing and leaves llamarepregrafcarto unchanged.
    ''' </summary>
    Private Sub graficcarto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles graficcarto.Click
        If formatocartograf.SelectedIndex = 0 Then
            Dim Formcarto1 As New FormgraficCartografia
            llamarepregrafcarto = True
            Formcarto1.Show()
        End If
        If formatocartograf.SelectedIndex = 1 Then
            Dim FormAlzadoCarto1 As New FormgraficCartografiaAlza
            llamarepregrafcarto = True
            FormAlzadoCarto1.Show()
        End If
    End Sub

    ''' <summary>
    ''' The test compares against "" without Trim, so text of spaces alone still enables the
    ''' buttons.
    ''' </summary>
    Private Sub nomjob_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomjob.TextChanged
        If nomjob.Text <> "" Then
            verplanta3.Enabled = True
            verplanta3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)

            ' Only this model triggers a scan; the three searches receive nomjobtot rather than
            ' nomjob.Text, so nomjobtot has to hold the job name before this text changes.
            If modelofin = "TRIMBLE ROADS (RXL/DC)" Then
                Dim nomplantatot As String
                nomplantatot = nomjobtot
                Call buscar_plantasRXL(nomplantatot)
                Call buscar_alzadosRXL(nomplantatot)
                Call buscar_seccionesRXL(nomplantatot)
                ' Each button follows its own count, for example contaplan = 2 and contaalza = 0
                ' enable the plan button with its normal image but disable the profile button and
                ' give it the alzado_3 image.
                If contaplan <> 0 Then
                    graficplan3.Enabled = True
                    graficplan3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
                Else
                    graficplan3.Enabled = False
                    graficplan3.BackgroundImage = My.Resources.planta_333
                End If
                If contaalza <> 0 Then
                    graficalza3.Enabled = True
                    graficalza3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
                Else
                    graficalza3.Enabled = False
                    graficalza3.BackgroundImage = My.Resources.alzado_3
                End If
                If contasecc <> 0 Then
                    graficsec3.Enabled = True
                    graficsec3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
                Else
                    graficsec3.Enabled = False
                    graficsec3.BackgroundImage = My.Resources.seccion_tipo_3
                End If
            Else
                ' Other models skip the scan and enable all three graphic buttons unconditionally.
                graficplan3.Enabled = True
                graficplan3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
                graficalza3.Enabled = True
                graficalza3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
                graficsec3.Enabled = True
                graficsec3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
            End If
        Else
            ' Clearing the name disables the buttons but does not change their images.
            verplanta3.Enabled = False
            graficplan3.Enabled = False
            graficsec3.Enabled = False
            graficalza3.Enabled = False
        End If
    End Sub

    Private Sub nomjob4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomjob4.TextChanged

        If nomjob4.Text <> "" Then
            ' proceso is used as a progress line: it shows frase1, frase2 and frase3 while each
            ' search runs and is cleared afterwards.
            proceso.Text = ""

            verplanta4.Enabled = True
            verplanta4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            ' Only LandXML and InRoads are scanned; the plan, profile and section buttons are then
            ' driven by the three counts exactly as in nomjob_TextChanged.
            If modelofin = "LANDXML" Or modelofin = "INROADS" Then
                Dim nomplantatot As String
                nomplantatot = nomjobtot
                If modelofin = "LANDXML" Then
                    proceso.Text = frase1
                    Call buscar_plantasLandXML(nomplantatot)
                    ' buscar_plantasLandXML sets finalizar for a possibly compacted file. The flag
                    ' is reset here so the next run starts clear, all three buttons are disabled,
                    ' and the profile and section searches are skipped.
                    If finalizar = True Then
                        finalizar = False
                        proceso.Text = ""
                        graficplan4.Enabled = False
                        graficplan4.BackgroundImage = My.Resources.planta_333
                        graficalza4.Enabled = False
                        graficalza4.BackgroundImage = My.Resources.alzado_3
                        graficsec4.Enabled = False
                        graficsec4.BackgroundImage = My.Resources.seccion_tipo_3
                        ' proceso was already cleared above, so leaving before the final clear
                        ' still leaves it empty.
                        Exit Sub
                    End If
                    proceso.Text = frase2
                    Call buscar_alzadosLandXML(nomplantatot)
                    proceso.Text = frase3
                    Call buscar_seccionesLandXML(nomplantatot)
                    proceso.Text = ""
                End If
                ' The InRoads path has no finalizar check, so its three searches always run in
                ' order.
                If modelofin = "INROADS" Then
                    proceso.Text = frase1
                    Call buscar_plantasInroads(nomplantatot)
                    proceso.Text = frase2
                    Call buscar_alzadosInroads(nomplantatot)
                    proceso.Text = frase3
                    Call buscar_seccionesInroads(nomplantatot)
                    proceso.Text = ""
                End If
                If contaplan <> 0 Then
                    graficplan4.Enabled = True
                    graficplan4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
                Else
                    graficplan4.Enabled = False
                    graficplan4.BackgroundImage = My.Resources.planta_333
                End If
                If contaalza <> 0 Then
                    graficalza4.Enabled = True
                    graficalza4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
                Else
                    graficalza4.Enabled = False
                    graficalza4.BackgroundImage = My.Resources.alzado_3
                End If
                If contasecc <> 0 Then
                    graficsec4.Enabled = True
                    graficsec4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
                Else
                    graficsec4.Enabled = False
                    graficsec4.BackgroundImage = My.Resources.seccion_tipo_3
                End If
            Else
                graficplan4.Enabled = True
                graficplan4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
                graficalza4.Enabled = True
                graficalza4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
                graficsec4.Enabled = True
                graficsec4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
            End If
        Else
            verplanta4.Enabled = False
            graficplan4.Enabled = False
            graficsec4.Enabled = False
            graficalza4.Enabled = False
        End If

        ' Clears the progress line on every path that reaches the end.
        proceso.Text = ""
    End Sub

    Private Sub nompunt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nompunt.TextChanged
        ' Uses Trim, unlike nomjob, so a name of spaces disables the point buttons.
        If Trim(nompunt.Text) <> "" Then
            verpunt.Enabled = True
            verpunt.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)

            graficpunt.Enabled = True
            graficpunt.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgrafic)
        Else
            verpunt.Enabled = False
            graficpunt.Enabled = False
        End If
    End Sub

    Private Sub nomcarto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomcarto.TextChanged
        If Trim(nomcarto.Text) <> "" Then
            vercarto.Enabled = True
            vercarto.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)

            graficcarto.Enabled = True
            ' The graphic image is picked from the format selected at this moment. With an index
            ' other than 0 or 1 the button is enabled but its image is not changed.
            If formatocartograf.SelectedIndex = 0 Then
                graficcarto.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficcartoplan)
            End If
            If formatocartograf.SelectedIndex = 1 Then
                graficcarto.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficcartoalza)
            End If
        Else
            vercarto.Enabled = False
            graficcarto.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Each MouseLeave/MouseMove pair restores the resource named by an AA variable when the
    ''' pointer leaves and shows a fixed hover image while it moves. MouseMove fires on every
    ''' movement, so the hover image is reassigned repeatedly.
    ''' </summary>
    Private Sub eligeplanta2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeplanta2.MouseLeave
        eligeplanta2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligeplanta2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeplanta2.MouseMove
        eligeplanta2.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' Same folder-button hover pair as eligeplanta2, using AAcarpeta and carpeta_2.
    ''' </summary>
    Private Sub eligealzado2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligealzado2.MouseLeave
        eligealzado2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligealzado2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligealzado2.MouseMove
        eligealzado2.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub eligeseccion2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeseccion2.MouseLeave
        eligeseccion2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligeseccion2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeseccion2.MouseMove
        eligeseccion2.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' The plan-folder buttons of sets 3 and 4 follow the same pattern.
    ''' </summary>
    Private Sub eligeplanta3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeplanta3.MouseLeave
        eligeplanta3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligeplanta3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeplanta3.MouseMove
        eligeplanta3.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub eligeplanta4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligeplanta4.MouseLeave
        eligeplanta4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligeplanta4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeplanta4.MouseMove
        eligeplanta4.BackgroundImage = My.Resources.carpeta_2
    End Sub

    ''' <summary>
    ''' The listing buttons restore the image named by AAver on leave and show llistat_2 on hover.
    ''' </summary>
    Private Sub verplanta2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles verplanta2.MouseLeave
        verplanta2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
    End Sub

    Private Sub verplanta2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles verplanta2.MouseMove
        verplanta2.BackgroundImage = My.Resources.llistat_2
    End Sub

    Private Sub veralzado2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles veralzado2.MouseLeave
        veralzado2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
    End Sub

    Private Sub veralzado2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles veralzado2.MouseMove
        veralzado2.BackgroundImage = My.Resources.llistat_2
    End Sub

    Private Sub verseccion2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles verseccion2.MouseLeave
        verseccion2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
    End Sub

    Private Sub verseccion2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles verseccion2.MouseMove
        verseccion2.BackgroundImage = My.Resources.llistat_2
    End Sub

    ''' <summary>
    ''' The exit button also swaps its text colour, white when idle and dark red on hover, so the
    ''' text stays readable against each image.
    ''' </summary>
    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    Private Sub verplanta3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles verplanta3.MouseLeave
        verplanta3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
    End Sub

    Private Sub verplanta3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles verplanta3.MouseMove
        verplanta3.BackgroundImage = My.Resources.llistat_2
    End Sub

    Private Sub verplanta4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles verplanta4.MouseLeave
        verplanta4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
    End Sub

    Private Sub verplanta4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles verplanta4.MouseMove
        verplanta4.BackgroundImage = My.Resources.llistat_2
    End Sub

    ''' <summary>
    ''' Disabled controls raise no mouse events in Windows Forms, so these handlers only run for
    ''' enabled buttons and never overwrite the disabled images set in the TextChanged handlers.
    ''' </summary>
    Private Sub graficplan2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficplan2.MouseLeave
        graficplan2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
    End Sub

    Private Sub graficplan2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficplan2.MouseMove
        graficplan2.BackgroundImage = My.Resources.planta_222
    End Sub

    Private Sub graficalza2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficalza2.MouseLeave
        graficalza2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
    End Sub

    Private Sub graficalza2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficalza2.MouseMove
        graficalza2.BackgroundImage = My.Resources.alzado_2
    End Sub

    Private Sub graficsec2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficsec2.MouseLeave
        graficsec2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
    End Sub

    Private Sub graficsec2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficsec2.MouseMove
        graficsec2.BackgroundImage = My.Resources.seccion_tipo_2
    End Sub

    ''' <summary>
    ''' Set 3 graphic buttons reuse the hover images of set 2: planta_222, alzado_2 and
    ''' seccion_tipo_2.
    ''' </summary>
    Private Sub graficplan3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficplan3.MouseLeave
        graficplan3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
    End Sub

    Private Sub graficplan3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficplan3.MouseMove
        graficplan3.BackgroundImage = My.Resources.planta_222
    End Sub

    Private Sub graficalza3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficalza3.MouseLeave
        graficalza3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
    End Sub

    Private Sub graficalza3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficalza3.MouseMove
        graficalza3.BackgroundImage = My.Resources.alzado_2
    End Sub

    Private Sub graficsec3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficsec3.MouseLeave
        graficsec3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
    End Sub

    Private Sub graficsec3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficsec3.MouseMove
        graficsec3.BackgroundImage = My.Resources.seccion_tipo_2
    End Sub

    ''' <summary>
    ''' Set 4 follows the same pairs, so a change to one set's hover images should be repeated in
    ''' the others.
    ''' </summary>
    Private Sub graficplan4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficplan4.MouseLeave
        graficplan4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
    End Sub

    Private Sub graficplan4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficplan4.MouseMove
        graficplan4.BackgroundImage = My.Resources.planta_222
    End Sub

    Private Sub graficalza4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficalza4.MouseLeave
        graficalza4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
    End Sub

    Private Sub graficalza4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficalza4.MouseMove
        graficalza4.BackgroundImage = My.Resources.alzado_2
    End Sub

    Private Sub graficsec4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficsec4.MouseLeave
        graficsec4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
    End Sub

    Private Sub graficsec4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficsec4.MouseMove
        graficsec4.BackgroundImage = My.Resources.seccion_tipo_2
    End Sub

    ''' <summary>
    ''' The point button restores the image named by AAgrafic, the same one nompunt_TextChanged sets
    ''' when it enables it.
    ''' </summary>
    Private Sub graficpunt_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficpunt.MouseLeave
        graficpunt.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgrafic)
    End Sub

    Private Sub graficpunt_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficpunt.MouseMove
        graficpunt.BackgroundImage = My.Resources.puntos_22
    End Sub

    ''' <summary>
    ''' Fires only while the pointer is over the form's own surface, not over child controls, and
    ''' moves focus to Panel1 on each movement.
    ''' </summary>
    Private Sub formrepregraf_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub

    ''' <summary>
    ''' Each line containing "&lt;Alignment " (case-insensitive; the trailing space excludes
    ''' "&lt;Alignments") adds one name to matnomplan. Names are stored from index 1, and contaplan
    ''' ends as the number found, reset to 0 at the start of each call.
    ''' </summary>
    Private Sub buscar_plantasLandXML(ByVal nomplantatot As String)

        Dim registre As String, matriunom As String, contalin As Integer, res As Integer, fitxer As Integer
        fitxer = FreeFile() 'mira el identificador de fichero libre
        contaplan = 0
        res = 0
        'abro fichero

        FileOpen(fitxer, nomplantatot, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' contalin counts every line read; it is used after the loop to judge whether the file
        ' might be compacted.
        Do While Not EOF(fitxer)
            registre = LineInput(fitxer)
            contalin = contalin + 1
            If InStr(1, registre, "<Alignment ", CompareMethod.Text) <> 0 Then
                ' InStr returns the position of the first "name" on the line, or 0. A line without
                ' it is stored as "sin_nombre".
                res = InStr(1, registre, "name", CompareMethod.Text)
                If res = 0 Then
                    matriunom = "sin_nombre"
                Else
                    ' Adding 6 skips the four letters, the equals sign and the opening quote. For
                    ' `<Alignment name="Eje1" length="100">`, "name" starts at 12, so copying
                    ' starts at 18 and yields "Eje1".
                    res = res + 6
                    matriunom = ""
                    ' Characters are copied until the next double quote or the end of the line.
                    Do While res <= Len(registre) AndAlso Mid(registre, res, 1) <> "" & Chr(34) & ""
                        matriunom = matriunom & Mid(registre, res, 1)
                        res = res + 1
                    Loop
                End If
                contaplan = contaplan + 1
                ' The array grows by exactly one slot when needed. Slots above contaplan left over
                ' from a previous, longer file are not cleared.
                If contaplan > UBound(matnomplan) Then ReDim Preserve matnomplan(contaplan)
                matnomplan(contaplan) = matriunom
            End If
        Loop
        FileClose(fitxer)

        ' A file of fewer than four lines is treated as possibly compacted, and the user is asked
        ' whether to decompress it. respuesta is compared with 6 and 7, the values of
        ' MsgBoxResult.Yes and MsgBoxResult.No.
        If contalin < 4 Then
            Call mensaje("Posiblemente este fichero este compactado, ¿ desea descompactarlo ?.", "SN", "Atención", respuesta)
            If respuesta = 6 Then
                ' The job name is handed to the decompression form through nomEjeUnictot.
                ' ShowDialog is modal, so vcadena00 is read only after that form closes.
                nomEjeUnictot = nomjobtot
                FormDescompactar.ShowDialog()
                ' Both outcomes set finalizar, so the caller stops either way. After a successful
                ' decompression the user is told to reopen the new file, and the names gathered
                ' from the short file are never used.
                If vcadena00 = "NoDescompactado" Then
                    finalizar = True
                Else
                    Call mensaje("Realice la conversión o visualización, con este nuevo fichero descompactado.", "A", "Atención", respuesta)
                    finalizar = True
                    Exit Sub
                End If
            End If
            ' Declining also ends the caller's scan. Any other respuesta leaves finalizar as it
            ' was, and so does a file of four or more lines.
            If respuesta = 7 Then
                finalizar = True
            End If
        End If
    End Sub


End Class
