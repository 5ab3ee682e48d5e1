' Drives the format-selection side of the point-conversion form: two combo handlers keep the input
' and output formats consistent, and they enable the file pickers and convert button only when
' both formats are set and differ (ASCII to ASCII is allowed). They also set the save dialog
' filter and the option groups for each format. When the input file name changes, the output name
' is derived from it by replacing the extension for the chosen output format, both for the shown
' name and for the full-path pair nomasctot/nomgentot. In the second conversion phase, the output
' format text picks the writer routine, then the shared file numfichmedio is closed and the
' progress display is reset. Every format test compares the exact combo text, so a reworded item
' would match no branch.
Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    Private Sub conver_segunda_fase()

        ' Each test compares the exact item text of formatogen. At most one writer runs, and if
        ' the text matches no item, none runs, but the steps after the tests still execute.
        If formatogen.Text = "ASCII" Then conversion_ASCII()

        If formatogen.Text = "DXF" Then conversion_DXF()

        If formatogen.Text = "DC (Trimble)" Then conversion_DC_Trimble()

        If formatogen.Text = "JXL (Trimble)" Then conversion_JXL_Trimble()

        If formatogen.Text = "DiNI (format M5)" Then conversion_DiNI_M5()

        If formatogen.Text = "LandXML" Then conversion_LandXML()

        If formatogen.Text = "Google Earth" Then conversion_Google()

        ' The shared file number is closed here after whichever writer ran, so a writer must leave
        ' numfichmedio open for this call.
        FileClose(numfichmedio)

        ' Resets the progress bar and status label whether or not a writer matched.
        progresopun.Value = 0
        procesopun.Text = " "

    End Sub

    Private Sub nomasc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomasc.TextChanged

        ' A blank name never disables these buttons here. The output-format handler disables
        ' vergen itself when it clears the names.
        If Trim(nomasc.Text) <> "" Then
            editasc.Enabled = True
            editasc.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)
            vergen.Enabled = True
            vergen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
        End If

        ' Each branch derives two names. The first call writes into nomgen.Text through the ByRef
        ' parameter and may warn about a clash. The second call silently rebuilds the full path
        ' nomgentot from nomasctot.
        If formatogen.Text = "ASCII" Then
            termi = ""
            terminacion = "asc"
            rutina_sustitucion_terminacion(termi, terminacion, True, nomasc.Text, nomgen.Text)
            termi = ""
            terminacion = "asc"
            rutina_sustitucion_terminacion(termi, terminacion, False, nomasctot, nomgentot)
            ' Only ASCII output can reuse the input extension, so the full paths are compared here
            ' as well, ignoring case. For example, with C:\d\p.asc both paths are equal, so the
            ' text before the last dot gets -N, giving C:\d\p-N.asc.
            If Trim(UCase(nomasctot)) = Trim(UCase(nomgentot)) Then nomgentot = Mid(nomgentot, 1, InStrRev(nomgentot, ".") - 1) & "-N." & termi & terminacion
        End If

        If formatogen.Text = "DXF" Then
            termi = ""
            terminacion = "dxf"
            rutina_sustitucion_terminacion(termi, terminacion, True, nomasc.Text, nomgen.Text)
            termi = ""
            terminacion = "dxf"
            rutina_sustitucion_terminacion(termi, terminacion, False, nomasctot, nomgentot)
        End If

        If formatogen.Text = "DC (Trimble)" Then
            termi = ""
            terminacion = "DC"
            rutina_sustitucion_terminacion(termi, terminacion, True, nomasc.Text, nomgen.Text)
            termi = ""
            terminacion = "DC"
            rutina_sustitucion_terminacion(termi, terminacion, False, nomasctot, nomgentot)
        End If

        If formatogen.Text = "JXL (Trimble)" Then
            termi = ""
            terminacion = "JXL"
            rutina_sustitucion_terminacion(termi, terminacion, True, nomasc.Text, nomgen.Text)
            termi = ""
            terminacion = "JXL"
            rutina_sustitucion_terminacion(termi, terminacion, False, nomasctot, nomgentot)
        End If

        If formatogen.Text = "DiNI (format M5)" Then
            termi = ""
            terminacion = "dat"
            rutina_sustitucion_terminacion(termi, terminacion, True, nomasc.Text, nomgen.Text)
            termi = ""
            terminacion = "dat"
            rutina_sustitucion_terminacion(termi, terminacion, False, nomasctot, nomgentot)
        End If

        If formatogen.Text = "LandXML" Then
            termi = ""
            terminacion = "xml"
            rutina_sustitucion_terminacion(termi, terminacion, True, nomasc.Text, nomgen.Text)
            termi = ""
            terminacion = "xml"
            rutina_sustitucion_terminacion(termi, terminacion, False, nomasctot, nomgentot)
        End If

        If formatogen.Text = "Google Earth" Then
            termi = ""
            terminacion = "kml"
            rutina_sustitucion_terminacion(termi, terminacion, True, nomasc.Text, nomgen.Text)
            termi = ""
            terminacion = "kml"
            rutina_sustitucion_terminacion(termi, terminacion, False, nomasctot, nomgentot)
        End If


    End Sub

    ''' <summary>
    ''' Builds in nomgen a copy of nomasc with its extension replaced. termi is placed just before
    ''' the new extension, after the dot. When comprobacion is True and the result equals the input,
    ''' ignoring case and surrounding spaces, the user is warned and -N is added before the dot. On
    ''' an empty nomasc it returns at once, and the caller's nomgen stays as it was.
    ''' </summary>
    Private Sub rutina_sustitucion_terminacion(ByVal termi As String, ByVal terminacion As String, ByVal comprobacion As Boolean, ByVal nomasc As String, ByRef nomgen As String)

        Dim letra As String
        Dim ult As Integer
        Dim nomnou, aux As String
        Dim karacter As Integer

        aux = ""
        nomnou = nomasc
        karacter = Len(nomnou)
        ult = 0
        If karacter = 0 Then Exit Sub
        ' Scans from the end of the name and stops at the first \ or /, so a dot inside a folder
        ' name is never taken as the extension dot. Example: C:\data\pts.txt sets ult to 12, the
        ' position of its dot.
        For vv = karacter To 1 Step -1
            letra = Mid(nomnou, vv, 1)
            If letra = "\" Or letra = "/" Then Exit For
            If letra = "." Then
                ult = vv
                Exit For
            End If
        Next
        'ult ens diu la posició del caracter "."

        If ult = 0 Then aux = nomnou & termi & "." & terminacion
        ' Keeps everything up to and including the dot. With C:\data\pts.txt and extension dxf,
        ' the first 12 characters C:\data\pts. are followed by dxf.
        If ult <> 0 And Trim(terminacion) <> "" Then aux = Mid(nomnou, 1, ult) & termi & terminacion
        ' An empty or single-space extension drops the dot itself, cutting the name at ult - 1.
        ' The single space is tested apart because Trim makes it fail the check on the line above.
        If ult <> 0 And terminacion = "" Then aux = Mid(nomnou, 1, ult - 1) & termi & terminacion
        If ult <> 0 And terminacion = " " Then aux = Mid(nomnou, 1, ult - 1) & termi & terminacion

        ' Only the first call from nomasc_TextChanged passes True, so only the shown name triggers
        ' the warning. For example, pts.asc with ASCII output rebuilds to pts.asc, so the result
        ' becomes pts-N.asc.
        If comprobacion = True And Trim(UCase(nomnou)) = Trim(UCase(aux)) Then
            Call mensaje(frase13 & Chr(10) & frase14, "A", frase0, respuesta)
            If ult = 0 Then aux = nomnou & termi & "-N." & terminacion
            If ult <> 0 Then aux = Mid(nomnou, 1, ult - 1) & "-N." & termi & terminacion
        End If

        ' Assigned once at the end, so every path that gets past the empty-name exit overwrites
        ' the caller's value.
        nomgen = aux

    End Sub

    ''' <summary>
    ''' Input-format handler. The formatogen handler below follows the same three-way pattern, but
    ''' this one sets only the DXF group and the save filter, so the options that handler sets per
    ''' format stay as they were.
    ''' </summary>
    Private Sub formatoini_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles formatoini.SelectedIndexChanged


        ' Identical non-ASCII formats would make the conversion pointless, so the user is warned
        ' and both file groups and the convert button are disabled until one combo changes.
        If Trim(formatoini.Text) = Trim(formatogen.Text) And Trim(formatoini.Text) <> "ASCII" Then
            Call mensaje(frase32, "A", frase0, respuesta)
            conversion.Enabled = False
            grupconvertir.Enabled = False
            grupconvertir.ForeColor = Color.DimGray
            eligeasc.BackgroundImage = My.Resources.carpeta_3
            grupconvertir2.Enabled = False
            grupconvertir2.ForeColor = Color.DimGray
            eligegen.BackgroundImage = My.Resources.carpeta_3

        ElseIf formatoini.Text <> "" And formatogen.Text <> "" Then
            ' Clearing nomasc raises nomasc_TextChanged if it held text. With an empty name that
            ' handler enables nothing and the name routine returns at once for it. nomgen is then
            ' cleared here afterwards.
            nomasc.Text = ""
            nomgen.Text = ""
            conversion.Enabled = True
            conversion.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            conversion.ForeColor = Color.White
            grupconvertir.Enabled = True
            grupconvertir.ForeColor = Color.White
            eligeasc.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
            grupconvertir2.Enabled = True
            grupconvertir2.ForeColor = Color.White
            eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
            grupoduplica.Enabled = True
            grupoduplica.ForeColor = Color.White

            ' With tipomenu 1 the codes option is always off. Otherwise it is switched on for DXF
            ' output, and for other formats this handler leaves enacheckcodigos unchanged.
            If tipomenu = 1 Then
                enacheckcodigos = False
                Checkcodigos.ForeColor = Color.Gray
            ElseIf formatogen.Text = "DXF" Then
                enacheckcodigos = True
                Checkcodigos.ForeColor = Color.White
            End If

            If formatogen.Text = "ASCII" Then
                grupodxf.Visible = False
                grupodxf.Enabled = False
                grupodxf.ForeColor = Color.DimGray

                ' The save dialog filter follows the output format, so a later output name gets
                ' the matching default extension. An output format with no branch here keeps the
                ' filter set earlier.
                dialogogen.Filter = "texto(.asc)|*.asc|texto(.txt)|*.txt|todos(.*)|*.*"
                dialogogen.DefaultExt = "asc"

            End If

            If formatogen.Text = "DXF" Then
                grupodxf.Visible = True
                grupodxf.Enabled = True
                grupodxf.ForeColor = Color.White

                dialogogen.Filter = "dibujo(.dxf)|*.dxf"
                dialogogen.DefaultExt = "dxf"
            End If

            If formatogen.Text = "DC (Trimble)" Then
                grupodxf.Visible = False
                grupodxf.Enabled = False
                grupodxf.ForeColor = Color.DimGray

                dialogogen.Filter = "Trimble(.DC)|*.DC"
                dialogogen.DefaultExt = "DC"
            End If

            If formatogen.Text = "JXL (Trimble)" Then
                grupodxf.Visible = False
                grupodxf.Enabled = False
                grupodxf.ForeColor = Color.DimGray

                dialogogen.Filter = "Trimble(.JXL)|*.JXL"
                dialogogen.DefaultExt = "JXL"
            End If

            If formatogen.Text = "LandXML" Then
                grupodxf.Visible = False
                grupodxf.Enabled = False
                grupodxf.ForeColor = Color.DimGray

                dialogogen.Filter = "LandXML(.xml)|*.xml"
                dialogogen.DefaultExt = "xml"
            End If

            If formatogen.Text = "Google Earth" Then
                grupodxf.Visible = False
                grupodxf.Enabled = False
                grupodxf.ForeColor = Color.DimGray

                dialogogen.Filter = "Google(.kml)|*.kml"
                dialogogen.DefaultExt = "kml"
            End If

        Else
            ' Reached when either combo is still empty, so nothing can be picked or converted
            ' until both formats are chosen.
            conversion.Enabled = False
            grupconvertir.Enabled = False
            grupconvertir.ForeColor = Color.DimGray
            eligeasc.BackgroundImage = My.Resources.carpeta_3
            grupconvertir2.Enabled = False
            grupconvertir2.ForeColor = Color.DimGray
            eligegen.BackgroundImage = My.Resources.carpeta_3
        End If

    End Sub

    ''' <summary>
    ''' Output-format handler. It repeats the same-format check and, for each format, also sets
    ''' point duplication, the codes option, the quality check and the DXF and Google Earth groups.
    ''' </summary>
    Private Sub formatogen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles formatogen.SelectedIndexChanged

        If Trim(formatoini.Text) = Trim(formatogen.Text) And Trim(formatoini.Text) <> "ASCII" Then
            Call mensaje(frase32, "A", frase0, respuesta)
            conversion.Enabled = False
            grupconvertir.Enabled = False
            grupconvertir.ForeColor = Color.DimGray
            eligeasc.BackgroundImage = My.Resources.carpeta_3
            grupconvertir2.Enabled = False
            grupconvertir2.ForeColor = Color.DimGray
            eligegen.BackgroundImage = My.Resources.carpeta_3

        ElseIf formatoini.Text <> "" And formatogen.Text <> "" Then
            ' Clearing both names would leave the view and plot buttons pointing at nothing, so
            ' they are disabled here. nomasc_TextChanged only re-enables vergen once a name is
            ' typed.
            nomasc.Text = ""
            nomgen.Text = ""
            vergen.Enabled = False
            vergen.BackgroundImage = My.Resources.llistat_3
            graficpunt.Enabled = False
            graficpunt.BackgroundImage = My.Resources.puntos_33
            conversion.Enabled = True
            conversion.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            conversion.ForeColor = Color.White
            grupconvertir.Enabled = True
            grupconvertir.ForeColor = Color.White
            eligeasc.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
            grupconvertir2.Enabled = True
            grupconvertir2.ForeColor = Color.White
            eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
            grupoduplica.Enabled = True
            grupoduplica.ForeColor = Color.White

            ' This preset is overridden by every format branch below. After them, codes end up
            ' enabled only for DXF output when tipomenu is not 1.
            If tipomenu = 1 Then
                enacheckcodigos = False
                Checkcodigos.ForeColor = Color.Gray
            ElseIf formatogen.Text = "DXF" Then
                enacheckcodigos = True
                Checkcodigos.ForeColor = Color.White
            End If

            If formatogen.Text = "ASCII" Then
                ' Point duplication is checked only for DC and DiNI output, and each branch sets
                ' it explicitly so that it never carries over from the previous format.
                duplicacionpun.Checked = False
                enacheckcodigos = False
                Checkcodigos.ForeColor = Color.Gray
                grupodxf.Visible = False
                grupodxf.Enabled = False
                grupodxf.ForeColor = Color.DimGray
                grupoGoogle.Visible = False
                grupoGoogle.Enabled = False
                grupoGoogle.ForeColor = Color.DimGray
                checkcalidad.Enabled = False
                checkcalidad.Visible = False

                dialogogen.Filter = "texto(.asc)|*.asc|texto(.txt)|*.txt|todos(.*)|*.*"
                dialogogen.DefaultExt = "asc"

            End If

            If formatogen.Text = "DXF" Then
                duplicacionpun.Checked = False

                If tipomenu = 1 Then
                    enacheckcodigos = False
                    Checkcodigos.ForeColor = Color.Gray
                Else
                    enacheckcodigos = True
                    Checkcodigos.ForeColor = Color.White
                End If

                grupodxf.Visible = True
                grupodxf.Enabled = True
                grupodxf.ForeColor = Color.White
                grupoGoogle.Visible = False
                grupoGoogle.Enabled = False
                grupoGoogle.ForeColor = Color.DimGray
                checkcalidad.Enabled = False
                checkcalidad.Visible = False

                dialogogen.Filter = "dibujo(.dxf)|*.dxf"
                dialogogen.DefaultExt = "dxf"
            End If

            If formatogen.Text = "DC (Trimble)" Then
                duplicacionpun.Checked = True
                enacheckcodigos = False
                Checkcodigos.ForeColor = Color.Gray
                grupodxf.Visible = False
                grupodxf.Enabled = False
                grupodxf.ForeColor = Color.DimGray
                grupoGoogle.Visible = False
                grupoGoogle.Enabled = False
                grupoGoogle.ForeColor = Color.DimGray
                ' The quality check is shown only for the two Trimble formats, DC and JXL.
                checkcalidad.Enabled = True
                checkcalidad.Visible = True

                dialogogen.Filter = "Trimble(.DC)|*.DC"
                dialogogen.DefaultExt = "DC"
            End If

            If formatogen.Text = "JXL (Trimble)" Then
                duplicacionpun.Checked = False
                enacheckcodigos = False
                Checkcodigos.ForeColor = Color.Gray
                grupodxf.Visible = False
                grupodxf.Enabled = False
                grupodxf.ForeColor = Color.DimGray
                grupoGoogle.Visible = False
                grupoGoogle.Enabled = False
                grupoGoogle.ForeColor = Color.DimGray
                checkcalidad.Enabled = True
                checkcalidad.Visible = True

                dialogogen.Filter = "Trimble(.JXL)|*.JXL"
                dialogogen.DefaultExt = "JXL"
            End If

            If formatogen.Text = "DiNI (format M5)" Then
                duplicacionpun.Checked = True
                enacheckcodigos = False
                Checkcodigos.ForeColor = Color.Gray
                grupodxf.Visible = False
                grupodxf.Enabled = False
                grupodxf.ForeColor = Color.DimGray
                grupoGoogle.Visible = False
                grupoGoogle.Enabled = False
                grupoGoogle.ForeColor = Color.DimGray
                checkcalidad.Enabled = False
                checkcalidad.Visible = False

                dialogogen.Filter = "DiNI(.DAT)|*.DAT"
                dialogogen.DefaultExt = "DAT"
            End If

            If formatogen.Text = "LandXML" Then
                duplicacionpun.Checked = False
                enacheckcodigos = False
                Checkcodigos.ForeColor = Color.Gray
                grupodxf.Visible = False
                grupodxf.Enabled = False
                grupodxf.ForeColor = Color.DimGray
                grupoGoogle.Visible = False
                grupoGoogle.Enabled = False
                grupoGoogle.ForeColor = Color.DimGray
                checkcalidad.Enabled = False
                checkcalidad.Visible = False

                dialogogen.Filter = "LandXML(.xml)|*.xml"
                dialogogen.DefaultExt = "xml"
            End If

            If formatogen.Text = "Google Earth" Then
                duplicacionpun.Checked = False
                enacheckcodigos = False
                Checkcodigos.ForeColor = Color.Gray
                grupodxf.Visible = False
                grupodxf.Enabled = False
                grupodxf.ForeColor = Color.DimGray

                ' The Google Earth group is moved to a fixed position on the form each time it is
                ' shown, since it is the only format-specific group this handler places.
                grupoGoogle.Top = 220
                grupoGoogle.Left = 505

                grupoGoogle.Visible = True
                grupoGoogle.Enabled = True
                grupoGoogle.ForeColor = Color.White
                checkcalidad.Enabled = False
                checkcalidad.Visible = False

                dialogogen.Filter = "Google(.kml)|*.kml"
                dialogogen.DefaultExt = "kml"
            End If
        Else
            ' Same disabled state as in the input handler, used while either format is still
            ' empty.
            conversion.Enabled = False
            grupconvertir.Enabled = False
            grupconvertir.ForeColor = Color.DimGray
            eligeasc.BackgroundImage = My.Resources.carpeta_3
            grupconvertir2.Enabled = False
            grupconvertir2.ForeColor = Color.DimGray
            eligegen.BackgroundImage = My.Resources.carpeta_3
        End If
    End Sub

End Class
