' Runs a road-alignment format conversion when the conversion button is clicked. It first checks
' the user's part selections and names, then asks before overwriting output files that already
' exist. Next it runs conversion_primera_fase, the three comprobacion checks and
' conversion_segunda_fase, in that order. Finally it turns on the view and graphic buttons that
' fit the target format held in modelofin. The steps share form-level state: the finalizar flag
' lets a phase or check stop the run, plantacheck, alzadocheck and seccioncheck add to the
' checkboxes, and mensaje leaves the user's answer in respuesta.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each failed rule shows one message through mensaje and leaves with Exit Sub, so the first
    ''' failing check is the only one the user sees. Exits before the button reset below leave the
    ''' buttons from any earlier run as they were. Exits after it leave every view and graphic
    ''' button disabled.
    ''' </summary>
    Private Sub conversion_Click(sender As Object, e As EventArgs) Handles conversion.Click
        Panel1.Focus()
        ' While grupconvertir is enabled, at least one of planta, alzado or seccion must be
        ' checked, and each checked part needs a name. Trim makes a name made only of spaces count
        ' as blank. For example, planta checked with nomplanta holding "  " shows frase98. The
        ' checks are an ElseIf chain, so only the first failure is reported.
        If grupconvertir.Enabled = True Then
            If Checkplanta.Checked = False And Checkalzado.Checked = False And Checkseccion.Checked = False Then
                Call mensaje(frase156, "A", frase0, respuesta)

                Exit Sub
            ElseIf Checkplanta.Checked = True And Trim(nomplanta.Text) = "" Then
                Call mensaje(frase98, "A", frase0, respuesta)

                Exit Sub
            ElseIf Checkalzado.Checked = True And Trim(nomalzado.Text) = "" Then
                Call mensaje(frase154, "A", frase0, respuesta)

                Exit Sub
            ElseIf Checkseccion.Checked = True And Trim(nomseccion.Text) = "" Then
                Call mensaje(frase155, "A", frase0, respuesta)

                Exit Sub
            End If
        End If
        ' This is a separate If and not an ElseIf, so when both groups are enabled both sets of
        ' rules apply. Here only the single name in nomEjeUnic is needed, and it reuses frase156.
        If grupconverEnUnic.Enabled = True Then
            If Trim(nomEjeUnic.Text) = "" Then
                Call mensaje(frase156, "A", frase0, respuesta)

                Exit Sub
            End If
        End If

        ' Every result button is disabled and given its greyed image before anything is written.
        ' This way a run that is cancelled or fails later cannot leave buttons that point at
        ' output from an earlier conversion. The blocks after conversion_segunda_fase turn back on
        ' only the ones that fit the target format.
        verplanta2.Enabled = False
        verplanta2.BackgroundImage = My.Resources.llistat_3

        veralzado2.Enabled = False
        veralzado2.BackgroundImage = My.Resources.llistat_3

        verseccion2.Enabled = False
        verseccion2.BackgroundImage = My.Resources.llistat_3

        verperalte2.Enabled = False
        verperalte2.BackgroundImage = My.Resources.llistat_3

        graficplan2.Enabled = False
        graficplan2.BackgroundImage = My.Resources.planta_333

        graficalza2.Enabled = False
        graficalza2.BackgroundImage = My.Resources.alzado_3

        graficsec2.Enabled = False
        graficsec2.BackgroundImage = My.Resources.seccion_tipo_3

        graficplan3.Enabled = False
        graficplan3.BackgroundImage = My.Resources.planta_333

        graficalza3.Enabled = False
        graficalza3.BackgroundImage = My.Resources.alzado_3

        graficsec3.Enabled = False
        graficsec3.BackgroundImage = My.Resources.seccion_tipo_3

        graficplan4.Enabled = False
        graficplan4.BackgroundImage = My.Resources.planta_333

        graficalza4.Enabled = False
        graficalza4.BackgroundImage = My.Resources.alzado_3

        graficsec4.Enabled = False
        graficsec4.BackgroundImage = My.Resources.seccion_tipo_3

        verplanta3.Enabled = False
        verplanta3.BackgroundImage = My.Resources.llistat_3

        verplanta4.Enabled = False
        verplanta4.BackgroundImage = My.Resources.llistat_3

        ' The order of these tests matters. A Trimble target with no job name reports frase134
        ' even when the source format is the same. A matching source and target, modeloini =
        ' modelofin, is only caught after that.
        If (modelofin = "TRIMBLE ROADS (RXL/DC)" Or modelofin = "TRIMBLE TUNEL (TXL)") And Trim(nomjob.Text) = "" Then
            Call mensaje(frase134, "A", frase0, respuesta)

            Exit Sub
        ElseIf modeloini = modelofin Then
            Call mensaje(frase132, "A", frase0, respuesta)

            Exit Sub
        ElseIf modelofin <> "TRIMBLE ROADS (RXL/DC)" And modelofin <> "TRIMBLE TUNEL (TXL)" And modelofin <> "LANDXML" And modelofin <> "INROADS" Then
            If Checkplanta.Checked = True Or plantacheck = True Then

                Dim nomverific As String = ""

                nomverific = Dir(nomplanta2tot)

                If nomverific <> "" And nomplanta2tot <> "" Then

                    Call mensaje(frase1 & nomplanta2.Text & frase2, "SN", frase0, respuesta)

                    ' A reply of 7 ends the whole click without converting. Any other reply goes
                    ' on to the next part, so the user may be asked once for each existing file.
                    If respuesta = 7 Then
                        Exit Sub
                    End If

                End If
            End If
            ' Same overwrite check for the alzado output path nomalzado2tot, shown with the name
            ' in nomalzado2.
            If Checkalzado.Checked = True Or alzadocheck = True Then

                Dim nomverific As String = ""

                nomverific = Dir(nomalzado2tot)

                If nomverific <> "" And nomalzado2tot <> "" Then

                    Call mensaje(frase3 & nomalzado2.Text & frase2, "SN", frase0, respuesta)

                    If respuesta = 7 Then
                        Exit Sub
                    End If


                End If
            End If
            ' Same overwrite check for the seccion output path nomseccion2tot.
            If Checkseccion.Checked = True Or seccioncheck = True Then

                Dim nomverific As String = ""

                nomverific = Dir(nomseccion2tot)

                If nomverific <> "" And nomseccion2tot <> "" Then

                    Call mensaje(frase4 & nomseccion2.Text & frase2, "SN", frase0, respuesta)

                    If respuesta = 7 Then
                        Exit Sub
                    End If
                End If
            End If
            ' Peralte only looks at its checkbox. There is no matching flag here as there is for
            ' the other three parts.
            If Checkperalte.Checked = True Then
                Dim nomverific As String = ""

                nomverific = Dir(nomperalte2tot)

                If nomverific <> "" And nomperalte2tot <> "" Then

                    Call mensaje(frase5 & nomperalte2.Text & frase2, "SN", frase0, respuesta)

                    If respuesta = 7 Then
                        Exit Sub
                    End If
                End If
            End If

        ElseIf modelofin = "TRIMBLE ROADS (RXL/DC)" Or modelofin = "TRIMBLE TUNEL (TXL)" Then
            ' Trimble targets write a single job file at nomjobtot, so there is one overwrite
            ' prompt in place of one per part. A blank job name was already turned away above.
            Dim nomverific As String = ""

            nomverific = Dir(nomjobtot)

            If nomverific <> "" Then

                Call mensaje(frase6 & nomjob.Text & frase2, "SN", frase0, respuesta)

                If respuesta = 7 Then
                    Exit Sub
                End If
            End If
        ElseIf modelofin = "LANDXML" Or modelofin = "INROADS" Then
            ' LandXML and InRoads also write a single file, using nomjobtot4 and the name shown in
            ' nomjob4.
            Dim nomverific As String = ""

            nomverific = Dir(nomjobtot4)

            If nomverific <> "" Then

                Call mensaje(frase144 & nomjob4.Text & frase2, "SN", frase0, respuesta)

                If respuesta = 7 Then
                    Exit Sub
                End If
            End If

        End If

        ' mismonombre is cleared before the prompt, so this warning is shown once each time the
        ' flag is set. The conversion stops only on a reply of 7.
        If mismonombre = True Then
            mismonombre = False
            Call mensaje(frase101, "AC", frase0, respuesta)

            If respuesta = 7 Then
                Exit Sub
            End If


        End If

        ' conversion_primera_fase reports an abort through finalizar. Clearing the flag here means
        ' the next click starts with it off. No message is shown at this point.
        Call conversion_primera_fase()

        If finalizar = True Then
            finalizar = False
            Exit Sub
        End If

        ' All three checks run before finalizar is tested, so any one of them can stop the run,
        ' and a single frase7 message covers them all. They have to run after the first phase and
        ' before the second.
        comprobacion_planta()
        comprobacion_alzado()
        comprobacion_seccion()

        If finalizar = True Then
            finalizar = False
            Call mensaje(frase7, "A", frase0, respuesta)

            Exit Sub
        End If

        ' The second phase is reached only when the overwrite prompts, the first phase and all
        ' three checks have let the run continue.
        Call conversion_segunda_fase()

        'APARTADO DE LOS BOTONES ROJOS Y VERDES MODELOS DE VISUALZACION
        If modelofin = "CARTOMAP" Then

            If Checkplanta.Checked = True Or plantacheck = True Then
                graficplan2.Enabled = True
                graficplan2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
            End If
            If Checkplanta.Checked = True Or plantacheck = True Then
                verplanta2.Enabled = True
                verplanta2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If

            If Checkalzado.Checked = True Or alzadocheck = True Then
                graficalza2.Enabled = True
                graficalza2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
            End If
            If Checkalzado.Checked = True Or alzadocheck = True Then
                veralzado2.Enabled = True
                veralzado2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If

            If Checkseccion.Checked = True Or seccioncheck = True Then
                graficsec2.Enabled = True
                graficsec2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
            End If
            If Checkseccion.Checked = True Or seccioncheck = True Then
                verseccion2.Enabled = True
                verseccion2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If

        End If

        ' These formats use the same second set of buttons as CARTOMAP, and also turn on the
        ' peralte list when Checkperalte is ticked. GOOGLE EARTH is in this list and also has its
        ' own block further down, which sets verplanta2 again to the same state.
        If modelofin = "ISPOL" Or modelofin = "MDT" Or modelofin = "CLIP" Or modelofin = "DATACONVERT" Or modelofin = "HTRAZADO" _
            Or modelofin = "PROTOPO" Or modelofin = "SIERRASOFT" Or modelofin = "GOOGLE EARTH" Then

            If Checkplanta.Checked = True Or plantacheck = True Then
                graficplan2.Enabled = True
                graficplan2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
            End If
            If Checkplanta.Checked = True Or plantacheck = True Then
                verplanta2.Enabled = True
                verplanta2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If

            If Checkalzado.Checked = True Or alzadocheck = True Then
                graficalza2.Enabled = True
                graficalza2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
            End If
            If Checkalzado.Checked = True Or alzadocheck = True Then
                veralzado2.Enabled = True
                veralzado2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If

            If Checkseccion.Checked = True Or seccioncheck = True Then
                graficsec2.Enabled = True
                graficsec2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
            End If
            If Checkseccion.Checked = True Or seccioncheck = True Then
                verseccion2.Enabled = True
                verseccion2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If
            If Checkperalte.Checked = True Then
                verperalte2.Enabled = True
                verperalte2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If

        End If

        ' InRoads uses the fourth set of buttons. That set has a plan list but no alzado or
        ' seccion list. The Else branches put back the greyed image from the reset, and Enabled
        ' stays False.
        If modelofin = "INROADS" Then

            If Checkplanta.Checked = True Or plantacheck = True Then
                verplanta4.Enabled = True
                verplanta4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            Else
                verplanta4.BackgroundImage = My.Resources.llistat_3

            End If

            If Checkplanta.Checked = True Or plantacheck = True Then
                graficplan4.Enabled = True
                graficplan4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
            Else
                graficplan4.BackgroundImage = My.Resources.planta_333
            End If

            If Checkalzado.Checked = True Or alzadocheck = True Then
                graficalza4.Enabled = True
                graficalza4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
            Else
                graficalza4.BackgroundImage = My.Resources.alzado_3
            End If

            If Checkseccion.Checked = True Or seccioncheck = True Then
                graficsec4.Enabled = True
                graficsec4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
            Else
                graficsec4.BackgroundImage = My.Resources.seccion_tipo_3
            End If

        End If
        ' Both Trimble formats use the third set of buttons, with the same pattern: enable it and
        ' load the named image when the part is selected, otherwise show the greyed image again.
        If modelofin = "TRIMBLE ROADS (RXL/DC)" Or modelofin = "TRIMBLE TUNEL (TXL)" Then

            If Checkplanta.Checked = True Or plantacheck = True Then
                verplanta3.Enabled = True
                verplanta3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            Else
                verplanta3.BackgroundImage = My.Resources.llistat_3
            End If
            If Checkplanta.Checked = True Or plantacheck = True Then
                graficplan3.Enabled = True
                graficplan3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
            Else
                graficplan3.BackgroundImage = My.Resources.planta_333
            End If

            If Checkalzado.Checked = True Or alzadocheck = True Then
                graficalza3.Enabled = True
                graficalza3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
            Else
                graficalza3.BackgroundImage = My.Resources.alzado_3
            End If

            If Checkseccion.Checked = True Or seccioncheck = True Then
                graficsec3.Enabled = True
                graficsec3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
            Else
                graficsec3.BackgroundImage = My.Resources.seccion_tipo_3
            End If

        End If

        ' LandXML fills the same fourth set of buttons as InRoads, in the same way.
        If modelofin = "LANDXML" Then

            If Checkplanta.Checked = True Or plantacheck = True Then
                verplanta4.Enabled = True
                verplanta4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            Else
                verplanta4.BackgroundImage = My.Resources.llistat_3

            End If

            If Checkplanta.Checked = True Or plantacheck = True Then
                graficplan4.Enabled = True
                graficplan4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
            Else
                graficplan4.BackgroundImage = My.Resources.planta_333
            End If

            If Checkalzado.Checked = True Or alzadocheck = True Then
                graficalza4.Enabled = True
                graficalza4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
            Else
                graficalza4.BackgroundImage = My.Resources.alzado_3
            End If

            If Checkseccion.Checked = True Or seccioncheck = True Then
                graficsec4.Enabled = True
                graficsec4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
            Else
                graficsec4.BackgroundImage = My.Resources.seccion_tipo_3
            End If

        End If

        ' The 2D CU-ROAD target only turns on the plan buttons. Alzado and seccion stay disabled
        ' even when they are selected.
        If modelofin = "GEODIMETER CU-ROAD 2D" Then

            If Checkplanta.Checked = True Or plantacheck = True Then
                verplanta2.Enabled = True
                verplanta2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If
            If Checkplanta.Checked = True Or plantacheck = True Then
                graficplan2.Enabled = True
                graficplan2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
            End If

        End If

        ' The 3D CU-ROAD target turns on plan, alzado, seccion and peralte, each based on its own
        ' selection.
        If modelofin = "GEODIMETER CU-ROAD 3D" Then

            If Checkplanta.Checked = True Or plantacheck = True Then
                verplanta2.Enabled = True
                verplanta2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If
            If Checkplanta.Checked = True Or plantacheck = True Then
                graficplan2.Enabled = True
                graficplan2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
            End If

            If Checkalzado.Checked = True Or alzadocheck = True Then
                veralzado2.Enabled = True
                veralzado2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If
            If Checkalzado.Checked = True Or alzadocheck = True Then
                graficalza2.Enabled = True
                graficalza2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
            End If

            If Checkseccion.Checked = True Or seccioncheck = True Then
                verseccion2.Enabled = True
                verseccion2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If
            If Checkseccion.Checked = True Or seccioncheck = True Then
                graficsec2.Enabled = True
                graficsec2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficsec)
            End If
            If Checkperalte.Checked = True Then
                verperalte2.Enabled = True
                verperalte2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If

        End If

        ' SPECTRA SURVEY PRO only turns on the plan list in the fourth set, with no graphic
        ' button.
        If modelofin = "SPECTRA SURVEY PRO" Then
            If Checkplanta.Checked = True Or plantacheck = True Then
                verplanta4.Enabled = True
                verplanta4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If
        End If

        If modelofin = "GOOGLE EARTH" Then
            If Checkplanta.Checked = True Or plantacheck = True Then
                verplanta2.Enabled = True
                verplanta2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If
        End If

        ' FOCUS2 turns on only the plan and alzado buttons of the second set.
        If modelofin = "SPECTRA PRECISION FOCUS2" Then

            If Checkplanta.Checked = True Or plantacheck = True Then
                graficplan2.Enabled = True
                graficplan2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficplan)
            End If
            If Checkplanta.Checked = True Or plantacheck = True Then
                verplanta2.Enabled = True
                verplanta2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If

            If Checkalzado.Checked = True Or alzadocheck = True Then
                graficalza2.Enabled = True
                graficalza2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficalza)
            End If
            If Checkalzado.Checked = True Or alzadocheck = True Then
                veralzado2.Enabled = True
                veralzado2.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
            End If


        End If

        ' The progress bar is set back to 0 on a 0–100 range only when the click gets this far.
        ' Every earlier Exit Sub leaves it showing whatever value it had.
        progreso1.Minimum = 0
        progreso1.Maximum = 100
        progreso1.Value = 0


    End Sub
End Class
