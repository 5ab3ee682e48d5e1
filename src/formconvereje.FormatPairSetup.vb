' Sets up the conversion form for the chosen pair of source and target formats, read from the
' formatoini and formatofin lists. When both are chosen, tipo_conversiones shows one input group,
' positions one output group beside it, optionally clears earlier file names and buttons, and
' enables the plan, profile, section and superelevation check boxes first by source and then by
' target. It also writes the open-dialog filters for the source, copying each into a filtro*
' field, and the save-dialog filters for the target. The blocks run in a fixed order, so a later
' block overrides an earlier one on the same control. The chosen pair is stored in modeloiniant
' and modelofinant so the next call can tell whether the source changed.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Math
Imports System.Text
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the whole form layout from the two list selections and field state, without opening
    ''' files or converting anything. With both selections present it ends with the conversion
    ''' button enabled. With either selection empty it returns without touching any control.
    ''' </summary>
    Private Sub tipo_conversiones()

        Dim formini As String
        Dim formfin As String

        ' SelectedItem is an Object that is implicitly converted to String. Trim turns a missing
        ' selection (Nothing) into an empty string, so no selection behaves the same as an empty
        ' one in the check below.
        formini = Trim(formatoini.SelectedItem)
        formfin = Trim(formatofin.SelectedItem)

        ' Both formats must be chosen. If only one is, every control keeps its previous state,
        ' including the conversion button.
        If formini <> "" And formfin <> "" Then

            ' Both input groups are hidden and disabled first, so exactly one of them is visible
            ' once the If/Else below has run.
            grupconvertir.Visible = False
            grupconvertir.Enabled = False

            grupconverEnUnic.Visible = False
            grupconverEnUnic.Enabled = False

            ' These three sources take their data from a single file, so they use grupconverEnUnic
            ' instead of the per-component group grupconvertir. That group's caption and rotul
            ' label depend on which of the three was chosen.
            If formini = "LANDXML" Or formini = "TRIMBLE ROADS (RXL)" Or formini = "GOOGLE EARTH" Then

                ' This is the same position used for grupconvertir in the Else branch, so
                ' whichever input group is shown sits in the same place.
                grupconverEnUnic.Left = 41
                grupconverEnUnic.Top = 122
                grupconverEnUnic.Visible = True
                grupconverEnUnic.Enabled = True

                ' The first and third of these sources both use the frase143 caption text, and the
                ' second uses frase145.
                If formini = "LANDXML" Then
                    grupconverEnUnic.Text = " LandXML "
                    rotul.Text = frase143

                End If

                If formini = "TRIMBLE ROADS (RXL)" Then
                    grupconverEnUnic.Text = " TRIMBLE ROADS (RXL) "
                    rotul.Text = frase145

                End If

                If formini = "GOOGLE EARTH" Then
                    grupconverEnUnic.Text = " Google Earth "
                    rotul.Text = frase143

                End If

            Else

                ' Every other source, including one not listed anywhere in this method, gets the
                ' per-component group with separate plan, profile, section and superelevation
                ' files.
                grupconvertir.Left = 41
                grupconvertir.Top = 122
                grupconvertir.Visible = True
                grupconvertir.Enabled = True

            End If

            ' A cambio value of exactly "ini" triggers a full reset. The check boxes are unticked,
            ' their mirrored flags are cleared, and every file-name box in all groups is emptied,
            ' so no file picked for a previous format pair stays selected. Any other value keeps
            ' the names, although the source-change check further down can still clear the first
            ' group's names. Note that peraltecheck is not among the flags reset here.
            If cambio = "ini" Then

                Checkplanta.Checked = False
                Checkalzado.Checked = False
                Checkseccion.Checked = False
                Checkperalte.Checked = False
                ' These flags mirror the check boxes' ticked state elsewhere in the class. They
                ' are cleared together with the Checked properties so the two stay in agreement.
                plantacheck = False
                alzadocheck = False
                seccioncheck = False
                nomplanta.Text = ""
                nomalzado.Text = ""
                nomseccion.Text = ""
                nomperalte.Text = ""
                nomEjeUnic.Text = ""
                nomplanta2.Text = ""
                nomalzado2.Text = ""
                nomseccion2.Text = ""
                nomperalte2.Text = ""
                nomjob.Text = ""
                nomjob4.Text = ""


                ' The output-side pick, view and graphic buttons are disabled and given their
                ' inactive images. Until the user ticks a component again, none of them can be
                ' used and their look matches their disabled state.
                eligeplanta2.Enabled = False
                eligeplanta2.BackgroundImage = My.Resources.carpeta_3
                eligealzado2.Enabled = False
                eligealzado2.BackgroundImage = My.Resources.carpeta_3
                eligeseccion2.Enabled = False
                eligeseccion2.BackgroundImage = My.Resources.carpeta_3
                eligeperalte2.Enabled = False
                eligeperalte2.BackgroundImage = My.Resources.carpeta_3

                eligeplanta3.Enabled = False
                eligeplanta3.BackgroundImage = My.Resources.carpeta_3
                eligeplanta4.Enabled = False
                eligeplanta4.BackgroundImage = My.Resources.carpeta_3

                ' The llistat_3 image marks each view button as inactive, just as carpeta_3 does
                ' for the pick buttons above.
                verplanta2.Enabled = False
                verplanta2.BackgroundImage = My.Resources.llistat_3
                veralzado2.Enabled = False
                veralzado2.BackgroundImage = My.Resources.llistat_3
                verseccion2.Enabled = False
                verseccion2.BackgroundImage = My.Resources.llistat_3
                verperalte2.Enabled = False
                verperalte2.BackgroundImage = My.Resources.llistat_3

                verplanta3.Enabled = False
                verplanta3.BackgroundImage = My.Resources.llistat_3
                verplanta4.Enabled = False
                verplanta4.BackgroundImage = My.Resources.llistat_3

                ' The graphic buttons in output groups 2, 3 and 4 all return to their inactive
                ' plan, profile and section images.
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


            End If

            ' For this source only the plan check box is enabled here. Because the same source is
            ' also listed in the wider block below, that later block runs afterwards and sets all
            ' four check boxes.
            If formini = "GEODIMETER CU-ROAD 3D" Then

                nomperalte.Text = ""

                Checkplanta.Enabled = True
                Checkalzado.Enabled = False
                Checkseccion.Enabled = False
                Checkperalte.Enabled = False

            End If

            ' These three sources offer plan, profile and sections but no superelevation file.
            ' nomperalte is cleared so no superelevation name is left over from an earlier source.
            If formini = "MXROAD" Or formini = "CARTOMAP" Or formini = "PROTOPO" Then

                nomperalte.Text = ""

                Checkplanta.Enabled = True
                Checkalzado.Enabled = True
                Checkseccion.Enabled = True
                Checkperalte.Enabled = False

            End If

            ' Sources listed here can supply all four components, so all four check boxes are
            ' enabled. The target checks after cambios() can still disable some of them.
            If formini = "CLIP" Or formini = "ISPOL" Or formini = "INROADS" Or formini = "MDT" Or formini = "SIERRASOFT" Or formini = "HTRAZADO" Or formini = "DATACONVERT" Or formini = "GEODIMETER CU-ROAD 3D" Then

                Checkplanta.Enabled = True
                Checkalzado.Enabled = True
                Checkseccion.Enabled = True
                Checkperalte.Enabled = True

            End If

            ' Each source block below follows the same pattern. It sets the plan and profile open
            ' filters, then picks section and superelevation filters according to whether the
            ' target is the tunnel format. Each filter is copied into its filtro* field so other
            ' code can restore or inspect the filter for the current source.
            If formini = "CLIP" Then

                ' A Filter string holds description|pattern pairs separated by "|". This one gives
                ' three choices in the open dialog: plt files, asc files and all files, in that
                ' order.
                dialogoplanta.Filter = "PLT(.plt)|*.plt|ascii(.asc)|*.asc|todos los archivos(*.*)|*.*"
                filtroplanta = dialogoplanta.Filter

                dialogoalzado.Filter = "ALZ(.alz)|*.alz|ascii(.asc)|*.asc|todos los archivos(*.*)|*.*"
                filtroalzado = dialogoalzado.Filter

                ' When the target is the tunnel format, the section and superelevation slots are
                ' reused for tunnel section (mtu) and rotation (rot) files. Their check-box
                ' captions are renamed to match.
                If formfin = "TRIMBLE TUNEL (TXL)" Then

                    dialogoseccion.Filter = "MTU(.mtu)|*.mtu"
                    filtroseccion = dialogoseccion.Filter

                    dialogoperalte.Filter = "ROT(.rot)|*.rot"
                    filtroperalte = dialogoperalte.Filter

                    ' The caption is only set when idioma is exactly "español" or "ingles". For
                    ' any other value the check boxes keep whatever text they already had.
                    If idioma = "español" Then
                        Checkseccion.Text = "Secc.Tunel DataConvert"
                        Checkperalte.Text = "Rotaciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sec.Tunnel DataConvert"
                        Checkperalte.Text = "Rotations"
                    End If
                Else

                    ' For any target other than the tunnel format, the section slot takes this
                    ' source's own section files and the check box gets its normal caption.
                    ' Checkperalte's caption is not written here, so it keeps its previous text,
                    ' which may be "Rotaciones" or "Rotations" from an earlier tunnel selection.
                    dialogoseccion.Filter = "TRV(.trv)|*.trv|ascii(.asc)|*.asc|todos los archivos(*.*)|*.*"
                    filtroseccion = dialogoseccion.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sections"
                    End If

                End If

                ' This duplicates the tunnel test with its opposite, so the superelevation filter
                ' is replaced only when the rot filter above was not set. The two conditions never
                ' both apply.
                If formfin <> "TRIMBLE TUNEL (TXL)" Then
                    dialogoperalte.Filter = "formato(.asc)|*.asc|todos los archivos(*.*)|*.*"
                    filtroperalte = dialogoperalte.Filter
                End If
            End If

            ' Uses the same structure as the block above, with this source's own extensions for
            ' alignment (ali/res), profile (ras/res/asc), sections (sc1) and superelevation (vol).
            If formini = "ISPOL" Then

                dialogoplanta.Filter = "ALI(.ali)|*.ali|RES(.res)|*.res|todos los archivos(*.*)|*.*"
                filtroplanta = dialogoplanta.Filter

                dialogoalzado.Filter = "RAS(.ras)|*.ras|RES(.res)|*.res|ascii(.asc)|*.asc|todos los archivos(*.*)|*.*"
                filtroalzado = dialogoalzado.Filter

                If formfin = "TRIMBLE TUNEL (TXL)" Then

                    dialogoseccion.Filter = "MTU(.mtu)|*.mtu"
                    filtroseccion = dialogoseccion.Filter

                    dialogoperalte.Filter = "ROT(.rot)|*.rot"
                    filtroperalte = dialogoperalte.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secc.Tunel DataConvert"
                        Checkperalte.Text = "Rotaciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sec.Tunnel DataConvert"
                        Checkperalte.Text = "Rotations"
                    End If
                Else

                    ' The sc1 filter is listed first, so it is the type the open dialog selects by
                    ' default unless FilterIndex is changed elsewhere.
                    dialogoseccion.Filter = "SC1(.sc1)|*.sc1|ascii(.asc)|*.asc|todos los archivos(*.*)|*.*"
                    filtroseccion = dialogoseccion.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sections"
                    End If

                End If

                ' The superelevation filter for this source accepts vol files or any file.
                If formfin <> "TRIMBLE TUNEL (TXL)" Then
                    dialogoperalte.Filter = "formato(.vol)|*.vol|todos los archivos(*.*)|*.*"
                    filtroperalte = dialogoperalte.Filter
                End If
            End If

            ' This source uses plain text files for every component. It has no non-tunnel
            ' superelevation filter, so outside the tunnel case dialogoperalte keeps whatever
            ' filter an earlier call gave it. The superelevation check box is disabled for this
            ' source by the earlier block.
            If formini = "CARTOMAP" Then

                dialogoplanta.Filter = "TEXTO(.txt)|*.txt|todos los archivos(*.*)|*.*"
                filtroplanta = dialogoplanta.Filter

                dialogoalzado.Filter = "TEXTO(.txt)|*.txt|todos los archivos(*.*)|*.*"
                filtroalzado = dialogoalzado.Filter

                ' The tunnel branch is identical in every source block: mtu sections, rot
                ' rotations and the renamed captions.
                If formfin = "TRIMBLE TUNEL (TXL)" Then

                    dialogoseccion.Filter = "MTU(.mtu)|*.mtu"
                    filtroseccion = dialogoseccion.Filter

                    dialogoperalte.Filter = "ROT(.rot)|*.rot"
                    filtroperalte = dialogoperalte.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secc.Tunel DataConvert"
                        Checkperalte.Text = "Rotaciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sec.Tunnel DataConvert"
                        Checkperalte.Text = "Rotations"
                    End If
                Else

                    dialogoseccion.Filter = "TEXTO(.txt)|*.txt|todos los archivos(*.*)|*.*"
                    filtroseccion = dialogoseccion.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sections"
                    End If
                End If
            End If

            ' Uses eje for the plan, ras for the profile, tra for sections and per for
            ' superelevation, each with asc or all-files options where listed.
            If formini = "MDT" Then

                dialogoplanta.Filter = "EJE(.eje)|*.eje|todos los archivos(*.*)|*.*"
                filtroplanta = dialogoplanta.Filter

                dialogoalzado.Filter = "RAS(.ras)|*.ras|ascii(.asc)|*.asc|todos los archivos(*.*)|*.*"
                filtroalzado = dialogoalzado.Filter

                If formfin = "TRIMBLE TUNEL (TXL)" Then

                    dialogoseccion.Filter = "MTU(.mtu)|*.mtu"
                    filtroseccion = dialogoseccion.Filter

                    dialogoperalte.Filter = "ROT(.rot)|*.rot"
                    filtroperalte = dialogoperalte.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secc.Tunel DataConvert"
                        Checkperalte.Text = "Rotaciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sec.Tunnel DataConvert"
                        Checkperalte.Text = "Rotations"
                    End If
                Else

                    dialogoseccion.Filter = "TRA(.tra)|*.tra|ascii(.asc)|*.asc|todos los archivos(*.*)|*.*"
                    filtroseccion = dialogoseccion.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sections"
                    End If

                End If

                If formfin <> "TRIMBLE TUNEL (TXL)" Then
                    dialogoperalte.Filter = "formato(.per)|*.per|todos los archivos(*.*)|*.*"
                    filtroperalte = dialogoperalte.Filter
                End If
            End If

            ' Offers several text and xml variants for each component, listed so that asc is the
            ' default entry in the plan and profile dialogs.
            If formini = "INROADS" Then

                dialogoplanta.Filter = "texto(.asc)|*.asc|TEXTO(.txt)|*.txt|texto(.pla)|*.pla|formato(.xml)|*.xml|todos los archivos(*.*)|*.*"
                filtroplanta = dialogoplanta.Filter

                dialogoalzado.Filter = "texto(.asc)|*.asc|TEXTO(.txt)|*.txt|texto(.alz)|*.alz|formato(.xml)|*.xml|todos los archivos(*.*)|*.*"
                filtroalzado = dialogoalzado.Filter

                If formfin = "TRIMBLE TUNEL (TXL)" Then

                    dialogoseccion.Filter = "MTU(.mtu)|*.mtu"
                    filtroseccion = dialogoseccion.Filter

                    dialogoperalte.Filter = "ROT(.rot)|*.rot"
                    filtroperalte = dialogoperalte.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secc.Tunel DataConvert"
                        Checkperalte.Text = "Rotaciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sec.Tunnel DataConvert"
                        Checkperalte.Text = "Rotations"
                    End If

                Else

                    ' This section filter has five entries, with soe listed first as the default.
                    dialogoseccion.Filter = "formato(.soe)|*.soe|formato(.txt)|*.txt|formato(.html)|*.html|formato(.xml)|*.xml|todos los archivos(*.*)|*.*"
                    filtroseccion = dialogoseccion.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sections"
                    End If

                End If

                If formfin <> "TRIMBLE TUNEL (TXL)" Then
                    ' For this source the non-tunnel superelevation file is xml.
                    dialogoperalte.Filter = "formato(.xml)|*.xml|todos los archivos(*.*)|*.*"
                    filtroperalte = dialogoperalte.Filter
                End If
            End If

            ' Like the text-only source above, this block sets no non-tunnel superelevation
            ' filter.
            If formini = "MXROAD" Then

                dialogoplanta.Filter = "texto(.txt)|*.txt|todos los archivos(*.*)|*.*"
                filtroplanta = dialogoplanta.Filter

                dialogoalzado.Filter = "texto(.txt)|*.txt|todos los archivos(*.*)|*.*"
                filtroalzado = dialogoalzado.Filter

                If formfin = "TRIMBLE TUNEL (TXL)" Then

                    dialogoseccion.Filter = "MTU(.mtu)|*.mtu"
                    filtroseccion = dialogoseccion.Filter

                    dialogoperalte.Filter = "ROT(.rot)|*.rot"
                    filtroperalte = dialogoperalte.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secc.Tunel DataConvert"
                        Checkperalte.Text = "Rotaciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sec.Tunnel DataConvert"
                        Checkperalte.Text = "Rotations"
                    End If
                Else

                    dialogoseccion.Filter = "texto(.txt)|*.txt|todos los archivos(*.*)|*.*"
                    filtroseccion = dialogoseccion.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sections"
                    End If
                End If
            End If

            ' The plan, profile and section filters all point to the same xml type, which fits the
            ' single-file input group chosen for this source above.
            If formini = "LANDXML" Then

                dialogoplanta.Filter = "texto LandXML(.xml)|*.xml|todos los archivos(*.*)|*.*"
                filtroplanta = dialogoplanta.Filter

                dialogoalzado.Filter = "texto LandXML(.xml)|*.xml|todos los archivos(*.*)|*.*"
                filtroalzado = dialogoalzado.Filter

                If formfin = "TRIMBLE TUNEL (TXL)" Then

                    dialogoseccion.Filter = "MTU(.mtu)|*.mtu"
                    filtroseccion = dialogoseccion.Filter

                    dialogoperalte.Filter = "ROT(.rot)|*.rot"
                    filtroperalte = dialogoperalte.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secc.Tunel DataConvert"
                        Checkperalte.Text = "Rotaciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sec.Tunnel DataConvert"
                        Checkperalte.Text = "Rotations"
                    End If
                Else

                    dialogoseccion.Filter = "texto LandXML(.xml)|*.xml|todos los archivos(*.*)|*.*"
                    filtroseccion = dialogoseccion.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sections"
                    End If

                End If
            End If

            ' The plan, profile and section filters all accept rxl files, in line with the
            ' single-file input group used for this source.
            If formini = "TRIMBLE ROADS (RXL)" Then

                dialogoplanta.Filter = "texto RXL(.rxl)|*.rxl|todos los archivos(*.*)|*.*"
                filtroplanta = dialogoplanta.Filter

                dialogoalzado.Filter = "texto RXL(.rxl)|*.rxl|todos los archivos(*.*)|*.*"
                filtroalzado = dialogoalzado.Filter

                If formfin = "TRIMBLE TUNEL (TXL)" Then

                    dialogoseccion.Filter = "MTU(.mtu)|*.mtu"
                    filtroseccion = dialogoseccion.Filter

                    dialogoperalte.Filter = "ROT(.rot)|*.rot"
                    filtroperalte = dialogoperalte.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secc.Tunel DataConvert"
                        Checkperalte.Text = "Rotaciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sec.Tunnel DataConvert"
                        Checkperalte.Text = "Rotations"
                    End If
                Else

                    dialogoseccion.Filter = "texto RXL(.rxl)|*.rxl|todos los archivos(*.*)|*.*"
                    filtroseccion = dialogoseccion.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sections"
                    End If
                End If
            End If

            ' Uses asc/plt for the plan, dat/per for the profile and txt for sections. No
            ' non-tunnel superelevation filter is set.
            If formini = "PROTOPO" Then

                dialogoplanta.Filter = "ascii(.asc)|*.asc|PLT(.plt)|*.plt|todos los archivos(*.*)|*.*"
                filtroplanta = dialogoplanta.Filter

                dialogoalzado.Filter = "DAT(.dat)|*.dat|PER(.per)|*.per|todos los archivos(*.*)|*.*"
                filtroalzado = dialogoalzado.Filter

                If formfin = "TRIMBLE TUNEL (TXL)" Then

                    dialogoseccion.Filter = "MTU(.mtu)|*.mtu"
                    filtroseccion = dialogoseccion.Filter

                    dialogoperalte.Filter = "ROT(.rot)|*.rot"
                    filtroperalte = dialogoperalte.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secc.Tunel DataConvert"
                        Checkperalte.Text = "Rotaciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sec.Tunnel DataConvert"
                        Checkperalte.Text = "Rotations"
                    End If
                Else

                    dialogoseccion.Filter = "texto(.txt)|*.txt|todos los archivos(*.*)|*.*"
                    filtroseccion = dialogoseccion.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sections"
                    End If
                End If
            End If

            ' Every component of this source uses the sal extension, including superelevation
            ' outside the tunnel case.
            If formini = "HTRAZADO" Then

                dialogoplanta.Filter = "ascii(.sal)|*.sal|todos los archivos(*.*)|*.*"
                filtroplanta = dialogoplanta.Filter

                dialogoalzado.Filter = "ascii(.sal)|*.sal|todos los archivos(*.*)|*.*"
                filtroalzado = dialogoalzado.Filter

                If formfin = "TRIMBLE TUNEL (TXL)" Then

                    dialogoseccion.Filter = "MTU(.mtu)|*.mtu"
                    filtroseccion = dialogoseccion.Filter

                    dialogoperalte.Filter = "ROT(.rot)|*.rot"
                    filtroperalte = dialogoperalte.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secc.Tunel DataConvert"
                        Checkperalte.Text = "Rotaciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sec.Tunnel DataConvert"
                        Checkperalte.Text = "Rotations"
                    End If
                Else

                    dialogoseccion.Filter = "ascii(.sal)|*.sal|todos los archivos(*.*)|*.*"
                    filtroseccion = dialogoseccion.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sections"
                    End If
                End If

                If formfin <> "TRIMBLE TUNEL (TXL)" Then
                    dialogoperalte.Filter = "ascii(.sal)|*.sal|todos los archivos(*.*)|*.*"
                    filtroperalte = dialogoperalte.Filter
                End If
            End If

            ' The plan and profile filters have no all-files fallback, so only gdx files can be
            ' picked there.
            If formini = "SIERRASOFT" Then


                dialogoplanta.Filter = "GDX(.gdx)|*.gdx"
                filtroplanta = dialogoplanta.Filter

                dialogoalzado.Filter = "GDX(.gdx)|*.gdx"
                filtroalzado = dialogoalzado.Filter

                If formfin = "TRIMBLE TUNEL (TXL)" Then

                    dialogoseccion.Filter = "MTU(.mtu)|*.mtu"
                    filtroseccion = dialogoseccion.Filter

                    dialogoperalte.Filter = "ROT(.rot)|*.rot"
                    filtroperalte = dialogoperalte.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secc.Tunel DataConvert"
                        Checkperalte.Text = "Rotaciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sec.Tunnel DataConvert"
                        Checkperalte.Text = "Rotations"
                    End If
                Else

                    dialogoseccion.Filter = "texto(.txt)|*.txt|todos los archivos(*.*)|*.*"
                    filtroseccion = dialogoseccion.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sections"
                    End If
                End If

                If formfin <> "TRIMBLE TUNEL (TXL)" Then
                    dialogoperalte.Filter = "GDX(.gdx)|*.gdx|todos los archivos(*.*)|*.*"
                    filtroperalte = dialogoperalte.Filter
                End If
            End If

            ' Files are matched by a "#n" suffix rather than an extension. #1 is the plan and #2
            ' the profile, #3 to #5 are section choices and #6 or #7 superelevation.
            If formini = "GEODIMETER CU-ROAD 3D" Then

                dialogoplanta.Filter = "archivos Geodimeter #1|*#1"
                filtroplanta = dialogoplanta.Filter

                dialogoalzado.Filter = "archivos Geodimeter #2|*#2"
                filtroalzado = dialogoalzado.Filter

                If formfin = "TRIMBLE TUNEL (TXL)" Then

                    dialogoseccion.Filter = "MTU(.mtu)|*.mtu"
                    filtroseccion = dialogoseccion.Filter

                    dialogoperalte.Filter = "ROT(.rot)|*.rot"
                    filtroperalte = dialogoperalte.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secc.Tunel DataConvert"
                        Checkperalte.Text = "Rotaciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sec.Tunnel DataConvert"
                        Checkperalte.Text = "Rotations"
                    End If
                Else

                    ' Three section patterns are offered, and the first (#3) is the default
                    ' choice.
                    dialogoseccion.Filter = "archivos Geodimeter #3|*#3|archivos Geodimeter #4|*#4|archivos Geodimeter #5|*#5"
                    filtroseccion = dialogoseccion.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sections"
                    End If

                End If

                If formfin <> "TRIMBLE TUNEL (TXL)" Then
                    dialogoperalte.Filter = "archivos Geodimeter #6|*#6|archivos Geodimeter #7|*#7"
                    filtroperalte = dialogoperalte.Filter
                End If
            End If

            ' Only the plan filter is set, to all files. This source's check boxes are not enabled
            ' by any block above, so they keep whatever state they already had.
            If formini = "GEODIMETER CU-ROAD 2D" Then

                dialogoplanta.Filter = "todos los archivos(*.*)|*.*"
                filtroplanta = dialogoplanta.Filter

            End If

            ' Only a kml plan filter is set. This source is also one of the three single-file
            ' sources shown in grupconverEnUnic.
            If formini = "GOOGLE EARTH" Then

                dialogoplanta.Filter = "Google(.kml)|*.kml"
                filtroplanta = dialogoplanta.Filter

            End If

            ' Each component has a single extension with no all-files fallback: mpl, maz, mse and
            ' mpr.
            If formini = "DATACONVERT" Then

                dialogoplanta.Filter = "MPL(.mpl)|*.mpl"
                filtroplanta = dialogoplanta.Filter

                dialogoalzado.Filter = "MAZ(.maz)|*.maz"
                filtroalzado = dialogoalzado.Filter

                If formfin = "TRIMBLE TUNEL (TXL)" Then

                    dialogoseccion.Filter = "MTU(.mtu)|*.mtu"
                    filtroseccion = dialogoseccion.Filter

                    dialogoperalte.Filter = "ROT(.rot)|*.rot"
                    filtroperalte = dialogoperalte.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secc.Tunel DataConvert"
                        Checkperalte.Text = "Rotaciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sec.Tunnel DataConvert"
                        Checkperalte.Text = "Rotations"
                    End If
                Else

                    dialogoseccion.Filter = "MSE(.mse)|*.mse"
                    filtroseccion = dialogoseccion.Filter

                    If idioma = "español" Then
                        Checkseccion.Text = "Secciones"
                    End If
                    If idioma = "ingles" Then
                        Checkseccion.Text = "Sections"
                    End If
                End If

                If formfin <> "TRIMBLE TUNEL (TXL)" Then
                    dialogoperalte.Filter = "MPR(.mpr)|*.mpr"
                    filtroperalte = dialogoperalte.Filter

                End If
            End If

            ' Two different list entries lead to the same plan filter, and only the plan filter is
            ' set for them.
            If formini = "EJE REGRESION" Or formini = "REGRESSION AXIS" Then

                dialogoplanta.Filter = "texto(.txt)|*.txt|todos los archivos(*.*)|*.*"
                filtroplanta = dialogoplanta.Filter


            End If


            ' If the source differs from the one stored by the previous call, the first group's
            ' file names are cleared even when cambio is not "ini". This prevents files chosen in
            ' one source format from being used with another. If the source is unchanged, the
            ' names are kept.
            If modeloiniant <> formini Then
                nomplanta.Text = ""
                nomalzado.Text = ""
                nomseccion.Text = ""
                nomperalte.Text = ""
            End If

            ' All three output groups are hidden before one is chosen below. A target that matches
            ' none of the lists therefore leaves no output group visible.
            grupconvertir2.Visible = False
            grupconvertir2.Enabled = False
            grupconvertir3.Visible = False
            grupconvertir3.Enabled = False
            grupconvertir4.Visible = False
            grupconvertir4.Enabled = False

            ' Twelve targets share the general output group grupconvertir2, which has separate
            ' save slots for plan, profile, section and superelevation.
            If formfin = "GEODIMETER CU-ROAD 2D" Or formfin = "GEODIMETER CU-ROAD 3D" Or formfin = "MDT" Or formfin = "DATACONVERT" Or formfin = "CLIP" Or formfin = "ISPOL" Or formfin = "CARTOMAP" Or formfin = "HTRAZADO" Or formfin = "PROTOPO" Or formfin = "SIERRASOFT" Or formfin = "GOOGLE EARTH" Or formfin = "SPECTRA PRECISION FOCUS2" Then

                ' The output group is placed to the right of grupconvertir, at its width plus 60,
                ' and at the same top. For example, a width of 400 gives Left = 460. The width
                ' used is grupconvertir's even when grupconverEnUnic is the visible input group.
                grupconvertir2.Left = grupconvertir.Width + 60
                grupconvertir2.Top = grupconvertir.Top
                grupconvertir2.Visible = True
                grupconvertir2.Enabled = True

                ' The output file names are only cleared on a full reset. Otherwise names chosen
                ' earlier for this group are kept.
                If cambio = "ini" Then
                    nomplanta2.Text = ""
                    nomalzado2.Text = ""
                    nomseccion2.Text = ""
                    nomperalte2.Text = ""
                End If
            End If

            ' Roads output uses grupconvertir3 with a road name and a chainage interval. Both
            ' defaults ("ROAD1" and "10") are written on every call, overwriting whatever the user
            ' typed.
            If formfin = "TRIMBLE ROADS (RXL/DC)" Then

                grupconvertir3.Left = grupconvertir.Width + 60
                grupconvertir3.Top = grupconvertir.Top
                grupconvertir3.Visible = True
                grupconvertir3.Enabled = True

                ' Checktalud is made visible below but stays disabled for this target.
                Checktalud.Enabled = False

                If cambio = "ini" Then
                    nomjob.Text = ""
                End If
                ' Label2's text is written only in Spanish, whatever idioma is set to.
                Label2.Text = "Nombre Ctra"
                nomctra.Text = "ROAD1"
                intervalopk.Text = "10"
                Labelplan.Visible = False
                tipapliplan.Visible = False
                tipapliplan.Enabled = False
                Checktalud.Visible = True

            End If

            ' The tunnel target shares grupconvertir3 with the roads target. It differs in the
            ' name label, the default "TUNNEL1" and interval "10", the visible but disabled
            ' tipapliplan with its label, and the hidden Checktalud.
            If formfin = "TRIMBLE TUNEL (TXL)" Then

                grupconvertir3.Left = grupconvertir.Width + 60
                grupconvertir3.Top = grupconvertir.Top
                grupconvertir3.Visible = True
                grupconvertir3.Enabled = True

                Checktalud.Enabled = False
                If cambio = "ini" Then
                    nomjob.Text = ""
                End If
                Label2.Text = "Nombre Tunel"
                nomctra.Text = "TUNNEL1"
                intervalopk.Text = "10"
                Labelplan.Visible = True
                tipapliplan.Visible = True
                tipapliplan.Enabled = False
                Checktalud.Visible = False

            End If

            ' These three targets use grupconvertir4. Only one of them hides the plan, profile and
            ' section graphic buttons. The other two show them disabled until a component is
            ' ticked.
            If formfin = "LANDXML" Or formfin = "SPECTRA SURVEY PRO" Or formfin = "INROADS" Then

                grupconvertir4.Left = grupconvertir.Width + 60
                grupconvertir4.Top = grupconvertir.Top
                grupconvertir4.Visible = True
                grupconvertir4.Enabled = True

                ' The group caption and the graphic-button visibility are set per target. All
                ' three use the same frase143 text for Label8.
                If formfin = "LANDXML" Then

                    grupconvertir4.Text = " LANDXML "
                    Label8.Text = frase143
                    graficplan4.Visible = True
                    graficplan4.Enabled = False
                    graficalza4.Visible = True
                    graficalza4.Enabled = False
                    graficsec4.Visible = True
                    graficsec4.Enabled = False

                End If

                If formfin = "SPECTRA SURVEY PRO" Then
                    grupconvertir4.Text = " SPECTRA SURVEY PRO "
                    Label8.Text = frase143
                    graficplan4.Visible = False
                    graficplan4.Enabled = False
                    graficalza4.Visible = False
                    graficalza4.Enabled = False
                    graficsec4.Visible = False
                    graficsec4.Enabled = False
                End If

                If formfin = "INROADS" Then
                    grupconvertir4.Text = " INROADS "
                    Label8.Text = frase143
                    graficplan4.Visible = True
                    graficplan4.Enabled = False
                    graficalza4.Visible = True
                    graficalza4.Enabled = False
                    graficsec4.Visible = True
                    graficsec4.Enabled = False
                End If
            End If

            ' cambios() runs after the groups are laid out and before the target-specific
            ' check-box rules below. Those rules therefore override any Enabled or Checked state
            ' cambios sets on the same check boxes.
            Call cambios()


            ' These targets take a plan only. The profile, section and superelevation check boxes
            ' are unticked and disabled, the mirrored flags are cleared, and the matching output
            ' controls are disabled with their inactive images.
            If formfin = "SPECTRA SURVEY PRO" Or formfin = "GEODIMETER CU-ROAD 2D" Or formfin = "GOOGLE EARTH" Then
                Checkplanta.Enabled = True
                Checkalzado.Checked = False
                Checkalzado.Enabled = False
                Checkseccion.Checked = False
                Checkseccion.Enabled = False
                Checkperalte.Checked = False
                Checkperalte.Enabled = False
                alzadocheck = False
                seccioncheck = False
                ' The profile output name box and its pick and view buttons are disabled together,
                ' so no profile file can be chosen for a plan-only target.
                nomalzado2.Enabled = False
                eligealzado2.Enabled = False
                veralzado2.Enabled = False
                eligealzado2.BackgroundImage = My.Resources.carpeta_3
                veralzado2.BackgroundImage = My.Resources.llistat_3
                nomseccion2.Enabled = False
                eligeseccion2.Enabled = False
                verseccion2.Enabled = False
                eligeseccion2.BackgroundImage = My.Resources.carpeta_3
                verseccion2.BackgroundImage = My.Resources.llistat_3
            End If
            ' This target takes plan and profile. Sections and superelevation are unticked and
            ' disabled, and only the section output controls are deactivated.
            If formfin = "SPECTRA PRECISION FOCUS2" Then
                Checkplanta.Enabled = True
                Checkalzado.Enabled = True
                Checkseccion.Checked = False
                Checkseccion.Enabled = False
                Checkperalte.Checked = False
                Checkperalte.Enabled = False

                seccioncheck = False

                nomseccion2.Enabled = False
                eligeseccion2.Enabled = False
                verseccion2.Enabled = False

                eligeseccion2.BackgroundImage = My.Resources.carpeta_3
                verseccion2.BackgroundImage = My.Resources.llistat_3
            End If

            ' These targets accept plan, profile and sections but never superelevation, so that
            ' box is unticked and disabled. Other targets not named in these three blocks keep the
            ' Enabled state left by the source rules and cambios().
            If formfin = "LANDXML" Or formfin = "TRIMBLE ROADS (RXL/DC)" Or formfin = "CARTOMAP" Or formfin = "INROADS" Or formfin = "PROTOPO" Then

                Checkplanta.Enabled = True
                Checkalzado.Enabled = True
                Checkseccion.Enabled = True
                Checkperalte.Checked = False
                Checkperalte.Enabled = False
            End If


            ' The save-dialog filters below are set only for the components each target can write.
            ' A dialog whose filter is not set here keeps the filter from an earlier call.
            If formfin = "GEODIMETER CU-ROAD 2D" Then
                dialogosalvaplanta2.Filter = "todos los archivos(*.*)|*.*"

            End If

            If formfin = "GEODIMETER CU-ROAD 3D" Then
                dialogosalvaplanta2.Filter = "todos los archivos(*.*)|*.*"
                dialogosalvaalzado2.Filter = "todos los archivos(*.*)|*.*"
            End If

            ' The roads target offers two save types in one dialog, rxl or DC, with rxl first as
            ' the default.
            If formfin = "TRIMBLE ROADS (RXL/DC)" Then

                dialogosalvaplanta2.Filter = "archivos RXL(.rxl)|*.rxl|archivos ACU(*.DC)|*.DC"

            End If

            If formfin = "TRIMBLE TUNEL (TXL)" Then

                dialogosalvaplanta2.Filter = "archivos TXL(.txl)|*.txl"

            End If

            If formfin = "CARTOMAP" Then

                dialogosalvaplanta2.Filter = "archivos TXT(.txt)|*.txt"
                dialogosalvaalzado2.Filter = "archivos TXT(.txt)|*.txt"
                dialogosalvaseccion2.Filter = "archivos TXT(.txt)|*.txt"

            End If

            If formfin = "MDT" Then

                dialogosalvaplanta2.Filter = "EJE(.eje)|*.eje"
                dialogosalvaalzado2.Filter = "RAS(.ras)|*.ras"
                dialogosalvaseccion2.Filter = "TRA(.tra)|*.tra"
                dialogosalvaperalte2.Filter = "PER(.per)|*.per"
            End If

            If formfin = "SPECTRA SURVEY PRO" Then
                dialogosalvaplanta2.Filter = "archivo(.rd5)|*.rd5"
            End If

            If formfin = "DATACONVERT" Then

                dialogosalvaplanta2.Filter = "MPL(.mpl)|*.mpl"
                dialogosalvaalzado2.Filter = "MAZ(.maz)|*.maz"
                ' Data-conversion sections can be saved as either mse or mtu, with mse as the
                ' default.
                dialogosalvaseccion2.Filter = "MSE(.mse)|*.mse|MTU(.mtu)|*.mtu"
                dialogosalvaperalte2.Filter = "MPR(.mpr)|*.mpr"

            End If

            If formfin = "SPECTRA PRECISION FOCUS2" Then
                dialogosalvaplanta2.Filter = "FOCUS2(.hf2)|*.hf2"
                dialogosalvaalzado2.Filter = "FOCUS2(.vf2)|*.vf2"
            End If
            If formfin = "CLIP" Then

                dialogosalvaplanta2.Filter = "PLT(.plt)|*.plt"
                dialogosalvaalzado2.Filter = "ALZ(.alz)|*.alz"
                dialogosalvaseccion2.Filter = "TRV(.trv)|*.trv"
                dialogosalvaperalte2.Filter = "formato(.asc)|*.asc"

            End If


            If formfin = "ISPOL" Then

                dialogosalvaplanta2.Filter = "ALI(.ali)|*.ali"
                dialogosalvaalzado2.Filter = "RAS(.ras)|*.ras"
                dialogosalvaseccion2.Filter = "SC1(.sc1)|*.sc1"
                dialogosalvaperalte2.Filter = "formato(.vol)|*.vol"

            End If


            If formfin = "INROADS" Then

                dialogosalvaplanta2.Filter = "XML(.xml|*.xml"
                dialogosalvaalzado2.Filter = "XML(.xml|*.xml"
                dialogosalvaseccion2.Filter = "XML(.xml|*.xml"

            End If

            If formfin = "LANDXML" Then

                dialogosalvaplanta2.Filter = "XML(.xml|*.xml"

            End If


            If formfin = "HTRAZADO" Then

                dialogosalvaplanta2.Filter = "ascii(.sal)|*.sal"
                dialogosalvaalzado2.Filter = "ascii(.sal)|*.sal"
                dialogosalvaseccion2.Filter = "ascii(.sal)|*.sal"
                dialogosalvaperalte2.Filter = "ascii(.sal)|*.sal"
            End If

            If formfin = "PROTOPO" Then

                dialogosalvaplanta2.Filter = "ascii(.asc)|*.asc"
                dialogosalvaalzado2.Filter = "DAT(.dat)|*.dat"
                dialogosalvaseccion2.Filter = "TXT(.txt)|*.txt"


            End If

            If formfin = "SIERRASOFT" Then

                dialogosalvaplanta2.Filter = "ascii(.gdx)|*.gdx"
                dialogosalvaalzado2.Filter = "ascii(.gdx)|*.gdx"
                dialogosalvaseccion2.Filter = "ascii(.txt)|*.txt"
                dialogosalvaperalte2.Filter = "ascii(.gdx)|*.gdx"

            End If

            ' The plan-only kml target sets only the plan save filter, matching the check boxes
            ' disabled above.
            If formfin = "GOOGLE EARTH" Then
                dialogosalvaplanta2.Filter = "Google Earth(.kml)|*.kml"
            End If
            ' The conversion button is enabled as soon as both formats are chosen, whether or not
            ' any file names have been filled in.
            conversion.Enabled = True
            ' The button image is looked up by the resource name held in AAboton. If the resource
            ' manager has no object with that name, GetObject returns Nothing and the button shows
            ' no background image.
            conversion.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            conversion.ForeColor = Color.White

            ' Storing the pair last means the source-change test above always compares against the
            ' selection from the previous completed call. That previous call must have had both
            ' formats chosen.
            modeloiniant = formini
            modelofinant = formfin

        End If

    End Sub

End Class
