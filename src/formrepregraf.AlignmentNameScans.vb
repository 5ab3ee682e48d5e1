' Scans road-design text files line by line and collects the names of horizontal alignments,
' vertical profiles and cross-section surfaces into the shared arrays matnomplan, matnomalza and
' matnomsecc, with their counts in contaplan, contaalza and contasecc. Each scan resets its count,
' opens the file through FreeFile and FileOpen, and finds a tag with case-insensitive InStr. It
' copies the quoted value after "name" and writes it at the new count, so entries start at index
' 1, growing the array with ReDim Preserve. The remaining handlers keep the option buttons and
' format lists consistent, swap button images on hover, and save a path to the configuration file.
Partial Public Class formrepregraf
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills matnomalza with one profile name per LandXML alignment: for each &lt;Alignment line it
    ''' reads ahead and keeps only the first &lt;ProfAlign name before the alignment or profile
    ''' closes.
    ''' </summary>
    Private Sub buscar_alzadosLandXML(ByVal nomalzadotot As String)
        Dim registroalza As String
        Dim nwm1, ij As Integer
        Dim nomalza As String


        If nomalzadotot <> "" Then
            nwm1 = FreeFile()
            contaalza = 0
            ' FreeFile returns an unused file number; this same number is closed at the end of the
            ' sub, after either branch.
            FileOpen(nwm1, nomalzadotot, OpenMode.Input)

            Do Until EOF(nwm1)

                registroalza = LineInput(nwm1)
                If InStr(1, registroalza, "<Alignment ", vbTextCompare) <> 0 Then

                    ' Adding 6 skips over name=" to the first character of the value; for example,
                    ' in <Alignment name="Eje1" "name" starts at position 12, so the copy begins
                    ' at 18 and yields Eje1 when it stops at the closing quote.
                    ij = InStr(1, registroalza, "name", vbTextCompare)
                    ij = ij + 6
                    nomalza = ""

                    ' The length test ends the copy at the end of the line when the value has no
                    ' closing quote on the same line.
                    Do While ij <= Len(registroalza) AndAlso Mid(registroalza, ij, 1) <> Chr(34)
                        nomalza = nomalza & Mid(registroalza, ij, 1)
                        ij = ij + 1
                    Loop

                    ' This inner loop reads lines with the same file number, so any lines it
                    ' consumes are not seen again by the outer loop.
                    Do Until EOF(nwm1)
                        registroalza = LineInput(nwm1)
                        'VERIFICAS QUE NO SEA EL FINAL
                        If InStr(1, registroalza, "</Alignment>", vbTextCompare) <> 0 Then GoTo 82

                        ' Reaching the end of a profile element before any <ProfAlign line leaves
                        ' this alignment without an entry.
                        If InStr(1, registroalza, "</ProfAlign>", vbTextCompare) <> 0 Then GoTo 82

                        'EMPIEZAS BUSCANDO EL PRIMER INROADS
                        If InStr(1, registroalza, "<ProfAlign", vbTextCompare) <> 0 Then
                            ' Same quoted-value extraction as for the alignment, applied to the
                            ' profile tag on this line.
                            ij = InStr(1, registroalza, "name", vbTextCompare)
                            ij = ij + 6
                            Dim nomalz As String
                            nomalz = ""
                            Do While Mid(registroalza, ij, 1) <> Chr(34) And ij <= Len(registroalza)
                                nomalz = nomalz & Mid(registroalza, ij, 1)
                                ij = ij + 1
                            Loop
                            contaalza = contaalza + 1
                            ' The array grows by exactly one slot when the new count passes its
                            ' upper bound, so slot 0 is never written here.
                            If contaalza > UBound(matnomalza) Then ReDim Preserve matnomalza(contaalza)
                            matnomalza(contaalza) = nomalz
                            ' This resumes the outer loop at the next alignment, so the first
                            ' profile found under each alignment is listed.
                            GoTo 82
                        End If
                    Loop

                End If
82:
            Loop

        Else

            nwm1 = FreeFile()
            contaalza = 0
            FileOpen(nwm1, nomalzadotot, OpenMode.Input)

            ' In this branch, every <ProfAlign line in the file adds an entry, with no grouping by
            ' alignment.
            Do Until EOF(nwm1)
                registroalza = LineInput(nwm1)
                'EMPIEZAS BUSCANDO EL PRIMER INROADS
                If InStr(1, registroalza, "<ProfAlign", vbTextCompare) <> 0 Then
                    ij = InStr(1, registroalza, "name", vbTextCompare)
                    ij = ij + 6
                    Dim nomalz As String
                    nomalz = ""
                    Do While Mid(registroalza, ij, 1) <> Chr(34) And ij <= Len(registroalza)
                        nomalz = nomalz & Mid(registroalza, ij, 1)
                        ij = ij + 1
                    Loop
                    contaalza = contaalza + 1
                    If contaalza > UBound(matnomalza) Then ReDim Preserve matnomalza(contaalza)
                    matnomalza(contaalza) = nomalz
                End If

            Loop


        End If
83:
        FileClose(nwm1)
    End Sub
    ''' <summary>
    ''' Collects the distinct cross-section surface names from a LandXML file into matnomsecc. If no
    ''' &lt;CrossSectSurf line is found, it repeats the scan with &lt;DesignCrossSectSurf tags
    ''' instead.
    ''' </summary>
    Private Sub buscar_seccionesLandXML(ByVal nomsecciontot As String)
        Dim registrosecc As String
        Dim i, nwm1, ij As Integer
        Dim nomsecc As String

        ' Any runtime error in either pass, including failure to open the file, jumps to label
        ' 8000 and ends the sub with contasecc at whatever count was reached.
        On Error GoTo 8000
1070:
        nwm1 = FreeFile()
        contasecc = 0
        ij = 0
        FileOpen(nwm1, nomsecciontot, OpenMode.Input)
        Do Until EOF(nwm1)

            registrosecc = LineInput(nwm1)

            'EMPIEZAS BUSCANDO EL PRIMER INROADS
            If InStr(1, registrosecc, "<CrossSectSurf", vbTextCompare) <> 0 Then

                ' A tag without a name attribute is stored as "sin_nombre" and skips the duplicate
                ' check, so each unnamed surface adds its own entry.
                ij = InStr(1, registrosecc, "name", vbTextCompare)

                If ij = 0 Then

                    nomsecc = "sin_nombre"

                Else

                    ij = ij + 6
                    nomsecc = ""

                    Do While ij <= Len(registrosecc) AndAlso Mid(registrosecc, ij, 1) <> Chr(34)
                        nomsecc = nomsecc & Mid(registrosecc, ij, 1)
                        ij = ij + 1
                    Loop

                    ' Linear search over the names stored so far; a match jumps past the append,
                    ' so a surface repeated on many lines is listed once. For example, three lines
                    ' naming Terreno give contasecc = 1.
                    For i = 1 To contasecc
                        If matnomsecc(i) = nomsecc Then GoTo 1072
                    Next

                End If

1071:
                ' The count is raised before the write, so the first name lands at index 1.
                contasecc = contasecc + 1
                If contasecc > UBound(matnomsecc) Then ReDim Preserve matnomsecc(contasecc)
                matnomsecc(contasecc) = nomsecc

            End If
1072:
        Loop

        FileClose(nwm1)


        ' The second pass runs only when the first found nothing, so a file with both tag kinds
        ' lists only <CrossSectSurf names.
        If contasecc = 0 Then
            nwm1 = FreeFile()
            contasecc = 0
            ij = 0
            FileOpen(nwm1, nomsecciontot, OpenMode.Input)
            Do Until EOF(nwm1)

                registrosecc = LineInput(nwm1)

                'EMPIEZAS BUSCANDO EL PRIMER INROADS
                If InStr(1, registrosecc, "<DesignCrossSectSurf ", vbTextCompare) <> 0 Then

                    ij = InStr(1, registrosecc, "name", vbTextCompare)

                    If ij = 0 Then

                        nomsecc = "sin_nombre"

                    Else

                        ij = ij + 6
                        nomsecc = ""

                        Do While ij <= Len(registrosecc) AndAlso Mid(registrosecc, ij, 1) <> Chr(34)
                            nomsecc = nomsecc & Mid(registrosecc, ij, 1)
                            ij = ij + 1
                        Loop

                        For i = 1 To contasecc
                            If matnomsecc(i) = nomsecc Then GoTo 2072
                        Next

                    End If

2071:
                    contasecc = contasecc + 1
                    If contasecc > UBound(matnomsecc) Then ReDim Preserve matnomsecc(contasecc)
                    matnomsecc(contasecc) = nomsecc

                End If
2072:
            Loop

            FileClose(nwm1)

        End If

        Exit Sub
8000:
        ' The error number and description are read into locals, and the sub returns without
        ' raising the error further.
        Dim errofile As Integer : errofile = 0
        Dim errodesc As String : errodesc = ""
        errofile = Err.Number
        errodesc = Err.Description
    End Sub
    ''' <summary>
    ''' Lists one horizontal alignment per &lt;HorizontalElements&gt; line, using that line's name
    ''' attribute or "sin_nombre".
    ''' </summary>
    Private Sub buscar_plantasInroads(ByVal nomplantatot As String)
        Dim registroplan, nomplan As String
        Dim nwm1, ij As Integer

        nwm1 = FreeFile()
        contaplan = 0
        ij = 0
        FileOpen(nwm1, nomplantatot, OpenMode.Input)
        Do Until EOF(nwm1)

            registroplan = LineInput(nwm1)

            'EMPIEZAS BUSCANDO EL PRIMER INROADS
            If InStr(1, registroplan, "<HorizontalElements>", vbTextCompare) <> 0 Then
                ij = InStr(1, registroplan, "name", vbTextCompare)
                If ij = 0 Then
                    nomplan = "sin_nombre"
                Else
                    ij = ij + 6
                    nomplan = ""
                    Do While ij <= Len(registroplan) AndAlso Mid(registroplan, ij, 1) <> Chr(34)
                        nomplan = nomplan & Mid(registroplan, ij, 1)
                        ij = ij + 1
                    Loop
                End If
                ' There is no duplicate check here, so repeated names each get their own slot.
                contaplan = contaplan + 1
                If contaplan > UBound(matnomplan) Then ReDim Preserve matnomplan(contaplan)
                matnomplan(contaplan) = nomplan
            End If

        Loop
        FileClose(nwm1)


    End Sub
    ''' <summary>
    ''' Lists one vertical alignment per &lt;VerticalAlignment line. The trailing space in the
    ''' search text means only tags written with attributes on the same line match.
    ''' </summary>
    Private Sub buscar_alzadosInroads(ByVal nomalzadotot As String)
        Dim registroalza, nomalza As String
        Dim nwm1, ij As Integer

        nwm1 = FreeFile()
        contaalza = 0
        ij = 0
        FileOpen(nwm1, nomalzadotot, OpenMode.Input)
        Do Until EOF(nwm1)

            registroalza = LineInput(nwm1)

            'EMPIEZAS BUSCANDO EL PRIMER INROADS
            If InStr(1, registroalza, "<VerticalAlignment ", vbTextCompare) <> 0 Then
                ' With no name attribute the entry becomes "sin_nombre"; otherwise the value after
                ' name=" is copied up to the next quote.
                ij = InStr(1, registroalza, "name", vbTextCompare)
                If ij = 0 Then
                    nomalza = "sin_nombre"
                Else
                    ij = ij + 6
                    nomalza = ""
                    Do While ij <= Len(registroalza) AndAlso Mid(registroalza, ij, 1) <> Chr(34)
                        nomalza = nomalza & Mid(registroalza, ij, 1)
                        ij = ij + 1
                    Loop
                End If
                contaalza = contaalza + 1
                If contaalza > UBound(matnomalza) Then ReDim Preserve matnomalza(contaalza)
                matnomalza(contaalza) = nomalza
            End If

        Loop
        FileClose(nwm1)


    End Sub
    ''' <summary>
    ''' Collects distinct surface names from the surfaceName attribute of &lt;StationOffsetPoint
    ''' lines into matnomsecc.
    ''' </summary>
    Private Sub buscar_seccionesInroads(ByVal nomsecciontot As String)
        Dim registrosecc, nomsecc As String
        Dim nwm1, i, ij As Integer

        nwm1 = FreeFile()
        contasecc = 0
        ij = 0
        FileOpen(nwm1, nomsecciontot, OpenMode.Input)
        Do Until EOF(nwm1)

            registrosecc = LineInput(nwm1)

            If InStr(1, registrosecc, "<StationOffsetPoint ", vbTextCompare) <> 0 Then
                ' Adding 13 skips surfaceName=" (11 letters plus = and the quote); a match at
                ' position 30 starts the copy at 43.
                ij = InStr(1, registrosecc, "surfaceName", vbTextCompare)
                If ij = 0 Then
                    nomsecc = "sin_nombre"
                Else
                    ij = ij + 13
                    nomsecc = ""
                    Do While ij <= Len(registrosecc) AndAlso Mid(registrosecc, ij, 1) <> Chr(34)
                        nomsecc = nomsecc & Mid(registrosecc, ij, 1)
                        ij = ij + 1
                    Loop
                    ' A name already stored jumps to label 87, which is the loop bottom, so the
                    ' append is skipped.
                    For i = 1 To contasecc
                        If matnomsecc(i) = nomsecc Then GoTo 87
                    Next
                End If
                contasecc = contasecc + 1
                If contasecc > UBound(matnomsecc) Then ReDim Preserve matnomsecc(contasecc)
                matnomsecc(contasecc) = nomsecc
            End If
87:
        Loop
        FileClose(nwm1)


    End Sub
    ''' <summary>
    ''' Gets a single plan name through a modal dialog instead of reading the file. It passes the
    ''' source label and path in the shared strings vcadena6 and vcadena4, and reads the result from
    ''' vcadena11.
    ''' </summary>
    Private Sub buscar_plantasGoogle(ByVal nomplantatot As String)


        vcadena6 = "GOOGLE EARTH"
        vcadena4 = nomplantatot
        formBusqueda_entradaUnica.ShowDialog()

        ' An empty answer clears the plan count, and any earlier names are then ignored.
        If vcadena11 = "" Then
            contaplan = 0
        Else
            ' The count is not reset first, so a non-empty answer is added after any names already
            ' counted.
            contaplan = contaplan + 1
            matnomplan(contaplan) = vcadena11
        End If

    End Sub
    ''' <summary>
    ''' Counts &lt;HorizontalAlignment&gt; tags; because no name is read, each occurrence stores the
    ''' placeholder "--------", and only the number of entries carries information.
    ''' </summary>
    Private Sub buscar_plantasRXL(ByVal nomplantatot As String)
        Dim registroplan As String
        Dim nwm1, ij As Integer

        nwm1 = FreeFile()
        contaplan = 0
        ij = 0
        FileOpen(nwm1, nomplantatot, OpenMode.Input)
        Do Until EOF(nwm1)

            registroplan = LineInput(nwm1)

            'EMPIEZAS BUSCANDO EL PRIMER ROADEXTENSION
            If InStr(1, registroplan, "<HorizontalAlignment>", vbTextCompare) <> 0 Then

                contaplan = contaplan + 1
                If contaplan > UBound(matnomplan) Then ReDim Preserve matnomplan(contaplan)
                matnomplan(contaplan) = "--------"

            End If

        Loop
        FileClose(nwm1)


    End Sub
    ''' <summary>
    ''' Same counting scheme for &lt;VerticalAlignment&gt; tags, which fill matnomalza with
    ''' placeholders.
    ''' </summary>
    Private Sub buscar_alzadosRXL(ByVal nomalzadotot As String)
        Dim registroalza As String
        Dim nwm1, ij As Integer

        nwm1 = FreeFile()
        contaalza = 0
        ij = 0
        FileOpen(nwm1, nomalzadotot, OpenMode.Input)
        Do Until EOF(nwm1)

            registroalza = LineInput(nwm1)

            'EMPIEZAS BUSCANDO EL PRIMER INROADS
            If InStr(1, registroalza, "<VerticalAlignment>", vbTextCompare) <> 0 Then

                contaalza = contaalza + 1
                If contaalza > UBound(matnomalza) Then ReDim Preserve matnomalza(contaalza)
                matnomalza(contaalza) = "--------"

            End If

        Loop
        FileClose(nwm1)


    End Sub
    ''' <summary>
    ''' Same counting scheme for &lt;TemplatePositioning&gt; tags, which fill matnomsecc with
    ''' placeholders.
    ''' </summary>
    Private Sub buscar_seccionesRXL(ByVal nomsecciontot As String)
        Dim registrosecc As String
        Dim nwm1, ij As Integer

        nwm1 = FreeFile()
        contasecc = 0
        ij = 0
        FileOpen(nwm1, nomsecciontot, OpenMode.Input)
        Do Until EOF(nwm1)

            registrosecc = LineInput(nwm1)

            'EMPIEZAS BUSCANDO EL PRIMER ROADEXTENSION
            If InStr(1, registrosecc, "<TemplatePositioning>", vbTextCompare) <> 0 Then

                contasecc = contasecc + 1
                If contasecc > UBound(matnomsecc) Then ReDim Preserve matnomsecc(contasecc)
                matnomsecc(contasecc) = "--------"

            End If

        Loop
        FileClose(nwm1)


    End Sub
    ''' <summary>
    ''' CheckedChanged also fires when a button is unchecked, so each handler acts only on the
    ''' button that became checked. It enables that button's format list in white and turns the
    ''' other lists silver, disabled and cleared.
    ''' </summary>
    Private Sub opcionpuntos_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opcionpuntos.CheckedChanged
        If opcionpuntos.Checked = True Then
            formatopun.Enabled = True
            formatopun.BackColor = Color.White
            formatoeje.Enabled = False
            formatoeje.BackColor = Color.Silver
            ' SelectedIndex -1 clears the selection, so a choice made under another option does
            ' not stay active.
            formatoeje.SelectedIndex = -1
            grupconvertir2.Visible = False
            grupconvertir2.Enabled = False
            grupconvertir3.Visible = False
            grupconvertir3.Enabled = False
            grupconvertir4.Visible = False
            grupconvertir4.Enabled = False
            formatocartograf.Enabled = False
            formatocartograf.BackColor = Color.Silver
            formatocartograf.SelectedIndex = -1
            grupCarto.Visible = False
            grupCarto.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' The grupconvertir groups are left as they are here, while the point and cartography groups
    ''' are hidden.
    ''' </summary>
    Private Sub opcionejes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opcionejes.CheckedChanged
        If opcionejes.Checked = True Then
            formatoeje.Enabled = True
            formatoeje.BackColor = Color.White
            formatopun.Enabled = False
            formatopun.BackColor = Color.Silver
            formatopun.SelectedIndex = -1
            grupPunt.Visible = False
            grupPunt.Enabled = False
            formatocartograf.Enabled = False
            formatocartograf.BackColor = Color.Silver
            formatocartograf.SelectedIndex = -1
            grupCarto.Visible = False
            grupCarto.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Hides every group that belongs to the point and axis options, leaving only cartography
    ''' settings reachable.
    ''' </summary>
    Private Sub opcioncartografia_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opcioncartografia.CheckedChanged
        If opcioncartografia.Checked = True Then
            formatocartograf.Enabled = True
            formatocartograf.BackColor = Color.White
            formatopun.Enabled = False
            formatopun.BackColor = Color.Silver
            formatopun.SelectedIndex = -1
            grupPunt.Visible = False
            grupPunt.Enabled = False
            formatoeje.Enabled = False
            formatoeje.BackColor = Color.Silver
            formatoeje.SelectedIndex = -1
            grupconvertir2.Visible = False
            grupconvertir2.Enabled = False
            grupconvertir3.Visible = False
            grupconvertir3.Enabled = False
            grupconvertir4.Visible = False
            grupconvertir4.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Stores a path in the cs3 field of record 41 of dataconvert.cfg under direccionbase. It reads
    ''' the whole record first so the other fields are written back unchanged.
    ''' </summary>
    Private Sub rut_guardacamino(ByVal camino As String)
        Dim mireg As regisconfig
        Dim nummm As Integer
        Dim nwm1 As Integer
        mireg = New regisconfig
        ' Random-access mode needs a fixed record length, taken here from the size of a
        ' regisconfig structure; record 41 starts at byte 40 times that length plus one.
        nummm = Len(mireg)
        nwm1 = FreeFile()
        FileOpen(nwm1, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , nummm)
        ' FileGet fills mireg with the stored record before cs3 is replaced, and FilePut writes it
        ' back to the same position.
        FileGet(nwm1, mireg, 41)
        mireg.cs3 = camino
        FilePut(nwm1, mireg, 41)
        FileClose(nwm1)
    End Sub
    ''' <summary>
    ''' MouseMove sets the hover image and MouseLeave restores the image whose resource name is held
    ''' in AAcarpeta, so the button returns to its current theme image.
    ''' </summary>
    Private Sub eligepunt_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligepunt.MouseLeave
        eligepunt.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub
    Private Sub eligepunt_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligepunt.MouseMove
        eligepunt.BackgroundImage = My.Resources.carpeta_2
    End Sub
    ''' <summary>
    ''' The ver buttons change image only while enabled, so a disabled button keeps its inactive
    ''' look under the pointer.
    ''' </summary>
    Private Sub verpunt_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles verpunt.MouseLeave
        If verpunt.Enabled = True Then
            verpunt.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
        End If
    End Sub
    Private Sub verpunt_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles verpunt.MouseMove
        If verpunt.Enabled = True Then
            verpunt.BackgroundImage = My.Resources.llistat_2
        End If
    End Sub
    Private Sub eligecarto_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligecarto.MouseLeave
        eligecarto.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub
    Private Sub eligecarto_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligecarto.MouseMove
        eligecarto.BackgroundImage = My.Resources.carpeta_2
    End Sub
    Private Sub vercarto_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles vercarto.MouseLeave
        If vercarto.Enabled = True Then
            vercarto.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
        End If
    End Sub
    Private Sub vercarto_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles vercarto.MouseMove
        If vercarto.Enabled = True Then
            vercarto.BackgroundImage = My.Resources.llistat_2
        End If
    End Sub
    ''' <summary>
    ''' Selection 0 and selection 1 of formatocartograf each restore their own resource image; any
    ''' other selection, including none, leaves the current image unchanged.
    ''' </summary>
    Private Sub graficcarto_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles graficcarto.MouseLeave
        If formatocartograf.SelectedIndex = 0 Then graficcarto.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficcartoplan)
        If formatocartograf.SelectedIndex = 1 Then graficcarto.BackgroundImage = My.Resources.ResourceManager.GetObject(AAgraficcartoalza)
    End Sub
    ''' <summary>
    ''' Hover images follow the same two selections as the leave handler, so the image pairs stay
    ''' matched.
    ''' </summary>
    Private Sub graficcarto_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graficcarto.MouseMove
        If formatocartograf.SelectedIndex = 0 Then graficcarto.BackgroundImage = My.Resources.cartografia_planta_2
        If formatocartograf.SelectedIndex = 1 Then graficcarto.BackgroundImage = My.Resources.cartografia_alzado_2
    End Sub
End Class
