' Runs a two-phase conversion of road alignment data on a Windows form, and parses
' vertical-profile elements from text read line by line. The first phase takes the input format
' chosen in formatoini and calls one entra_ reader. The second takes the output format from
' formatofin and calls one sale_ writer. Both phases close the three shared file numbers first.
' The profile helpers work on the current line in lineatxt, read further lines from numfichasc
' when needed, and append what they extract to shared string fields, so callers must clear those
' fields before each element. The finalizar flag decides how each phase finishes.
Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    Private Sub conversion_primera_fase()
        FileClose(numfichasc)
        FileClose(numfichasc2)
        FileClose(numfichmedio)
        Dim formatoinstr As String = Me.formatoini.SelectedItem
        ' An empty selection stops here with a prompt, and nothing is read.
        If formatoinstr = "" Then
            Call mensaje(frase97, "A", frase0, respuesta)
        ElseIf Me.Checkplanta.Checked = True And (Me.nomplanta.Text = "" Or Me.nomplanta2.Text = "") Then
            Call mensaje(frase98, "A", frase0, respuesta)
        Else
            ' The format text must match the list entry exactly. The tests are separate Ifs, but
            ' since the strings differ at most one reader runs, and an unknown entry runs none.
            If formatoinstr = "CLIP" Then Call entra_clip()
            If formatoinstr = "ISPOL" Then Call entra_ispol()
            If formatoinstr = "CARTOMAP" Then Call entra_cartomap()
            If formatoinstr = "INROADS" Then Call entra_inroads()
            If formatoinstr = "MDT" Then Call entra_mdt()
            If formatoinstr = "MXROAD" Then Call entra_mxroad()
            If formatoinstr = "LANDXML" Then Call entra_landxml()
            If formatoinstr = "TRIMBLE ROADS (RXL)" Then Call entra_rxl()
            If formatoinstr = "PROTOPO" Then Call entra_protopo()
            If formatoinstr = "HTRAZADO" Then Call entra_htrazado()
            If formatoinstr = "SIERRASOFT" Then Call entra_sierrasoft()
            If formatoinstr = "GEODIMETER CU-ROAD 2D" Then Call entra_geodimeter2D()
            If formatoinstr = "GEODIMETER CU-ROAD 3D" Then Call entra_geodimeter3D()
            If formatoinstr = "GOOGLE EARTH" Then Call entra_Google()
            If formatoinstr = "DATACONVERT" Then Call entra_Data_Convert()
            ' Both labels of the regression-axis format go to the same reader.
            If formatoinstr = "EJE REGRESION" Or formatoinstr = "REGRESSION AXIS" Then Call entra_eje_regresion()
            ' Minimum is raised before Value because Value may not be below Minimum, so the bar
            ' stays pinned at 4 until Minimum is lowered again.
            If finalizar = True Then
                progreso1.Minimum = 4
                progreso1.Value = 4
            End If
        End If
    End Sub
    Private Sub conversion_segunda_fase()
        FileClose(numfichasc)
        FileClose(numfichasc2)
        FileClose(numfichmedio)
        ' modelofin is a shared field, so the chosen output format is still available after this
        ' returns.
        modelofin = formatofin.SelectedItem
        If modelofin = "" Then
            Call mensaje(frase99, "A", frase0, respuesta)
        Else
            ' Both Geodimeter variants go to sale_cu, and modelofin still records which one was
            ' picked.
            If modelofin = "GEODIMETER CU-ROAD 2D" Or modelofin = "GEODIMETER CU-ROAD 3D" Then Call sale_cu()
            ' Some output names differ from the input list, such as the Trimble entry carrying
            ' RXL/DC here, and each test must match the formatofin list text exactly.
            If modelofin = "TRIMBLE ROADS (RXL/DC)" Then Call sale_acu()
            If modelofin = "TRIMBLE TUNEL (TXL)" Then Call sale_acu_tunel()
            If modelofin = "MDT" Then Call sale_MDT()
            If modelofin = "SPECTRA SURVEY PRO" Then Call sale_Spectra()
            If modelofin = "SPECTRA PRECISION FOCUS2" Then Call sale_SpectraFOCUS2()
            If modelofin = "CLIP" Then Call sale_CLIP()
            If modelofin = "ISPOL" Then Call sale_ISPOL()
            If modelofin = "INROADS" Then Call sale_INROADS()
            If modelofin = "LANDXML" Then Call sale_LANDXML()
            If modelofin = "DATACONVERT" Then Call sale_Data_Convert()
            If modelofin = "CARTOMAP" Then Call sale_CARTOMAP()
            If modelofin = "HTRAZADO" Then Call sale_HTRAZADO()
            If modelofin = "PROTOPO" Then Call sale_PROTOPO()
            If modelofin = "SIERRASOFT" Then Call sale_SIERRASOFT()
            If modelofin = "GOOGLE EARTH" Then Call sale_Google()
            If finalizar = True Then
                ' A stopped run ends without the end-of-conversion message (frase100); the flag is
                ' cleared for the next run.
                finalizar = False
                Me.progreso1.Value = 4
                Me.proceso.Text = ""
            Else
                ' respuesta is reset before the message call, which receives it as its last
                ' argument.
                respuesta = 0
                Call mensaje(frase100, "A", frase0, respuesta)
                Me.progreso1.Value = 4
                Me.proceso.Text = ""
            End If
        End If
    End Sub

    Private Sub procesa_pendent()
        ' CompareMethod.Text makes the search case-insensitive, and it takes the first match
        ' anywhere on the line.
        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        ' Adding 8 skips the six letters of length plus the equals sign and opening quote; for
        ' length="25.5" found at column 10, copying starts at column 18, on the 2.
        posicio = posicio + 8
        ' Copies up to the closing quote or the end of the line.
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            ' Characters are appended rather than assigned, so longitudstr must be empty before
            ' this runs.
            longitudstr = longitudstr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "grade", CompareMethod.Text)
        ' 7 skips grade, the equals sign and the quote.
        posicio = posicio + 7
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = Chr(34)
            pendentstr = pendentstr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' The current line is tested before any read, and the loop ends only on a closing tag
        ' indented exactly ten spaces. Child tags are recognised only at column 13, and each child
        ' handler leaves lineatxt on its own closing tag before the next line is read.
        Do Until lineatxt = "          </VerticalLine>"
            If Mid(lineatxt, 13, 14) = "<VerticalStart" Then Call procesa_verticalstartstyle()
            If Mid(lineatxt, 13, 12) = "<VerticalEnd" Then Call procesa_verticalendstyle()
            lineatxt = LineInput(numfichasc)
        Loop
    End Sub
    Private Sub procesa_acord()
        Dim p As Integer = InStr(1, lineatxt, "verticalCurveLength", CompareMethod.Text)
        ' 21 is the 19 letters of verticalCurveLength plus the equals sign and quote.
        p = p + 21
        Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = Chr(34)
            longitudstr = longitudstr & Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "startGrade", CompareMethod.Text)
        ' The offsets 12, 10, 8 and 18 below follow the same rule: the attribute name's length
        ' plus two.
        p = p + 12
        Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = Chr(34)
            pendentstr = pendentstr & Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "endGrade", CompareMethod.Text)
        p = p + 10
        Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = Chr(34)
            ' The end grade goes to its own field, separate from the start grade in pendentstr.
            pendentfinalstr = pendentfinalstr & Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "kvalue", CompareMethod.Text)
        p = p + 8
        Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = Chr(34)
            kvstr = kvstr & Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "externalDistance", CompareMethod.Text)
        p = p + 18
        Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = Chr(34)
            flechastr = flechastr & Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        ' Unlike procesa_pendent, this loop reads a line before testing, so the parabola's own
        ' line is never checked for child tags. The space after <PVI means only a PVI tag with
        ' attributes matches.
        Do Until lineatxt = "          </VerticalSymmetricalParabola>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 13, 14) = "<VerticalStart" Then
                Call procesa_verticalstartstyle()
                ' Clearing tipo after each child means a later VerticalEnd finds tipo empty, so
                ' procesa_verticalendstyle reads its type attribute into tipofinstr.
                tipo = ""
            End If
            If Mid(lineatxt, 13, 5) = "<PVI " Then
                Call procesa_verticalpvi()
                tipo = ""
            End If
            If Mid(lineatxt, 13, 12) = "<VerticalEnd" Then
                Call procesa_verticalendstyle()
                tipo = ""
            End If
        Loop
    End Sub
    Private Sub procesa_acord_landxml()
        ' The case-insensitive search matches length in any case, and 8 skips the word, the equals
        ' sign and the quote.
        Dim p As Integer = InStr(1, lineatxt, "Length", CompareMethod.Text)
        p = p + 8
        Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = Chr(34)
            longitudstr = longitudstr & Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        ' Moves to the > that ends the opening tag.
        Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = ">"
            p = p + 1
        Loop
        ' Without the closing tag on this line, station and elevation sit on the next line and
        ' parsing restarts at column 1; otherwise it starts just after the >.
        If InStr(1, lineatxt, "</ParaCurve>", CompareMethod.Text) = 0 Then
            lineatxt = LineInput(numfichasc)
            p = 1
        Else
            p = p + 1
        End If
        ' Example: <ParaCurve length="100">1250.5 340.2</ParaCurve> gives longitudstr 100, pkstr
        ' 1250.5 and cotastr 340.2, the last stopping at the < of the closing tag.
        Do Until Mid(lineatxt, p, 1) <> " "
            p = p + 1
        Loop
        ' The station runs to the first space or the end of the line.
        Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = " "
            pkstr = pkstr & Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        ' Mid past the end returns an empty string, so these space-skipping loops also stop at the
        ' end of the line.
        Do Until Mid(lineatxt, p, 1) <> " "
            p = p + 1
        Loop
        ' The elevation ends at a space, at the end of the line, or at a <, where the routine
        ' returns at once.
        Do While Mid(lineatxt, p, 1) <> " " And p <= Len(lineatxt)
            If Mid(lineatxt, p, 1) = "<" Then Exit Sub
            cotastr = cotastr & Mid(lineatxt, p, 1)
            p = p + 1
        Loop
    End Sub

    Private Sub procesa_verticeinicial()

        ' 5 is the length of <PVI>, so posicio lands on the first character after the tag.
        posicio = InStr(1, lineatxt, "<PVI>", CompareMethod.Text)
        posicio = posicio + 5
        ' For <PVI>0.000 125.300</PVI> on one line, pkstr gets 0.000 and cotastr 125.300; without
        ' </PVI> the values are read from the next line, starting at column 1.
        If InStr(1, lineatxt, "</PVI>", CompareMethod.Text) = 0 Then
            lineatxt = LineInput(numfichasc)
            posicio = 1
        End If
        ' This routine uses the shared posicio field rather than a local, so its final position
        ' remains set after return.
        Do Until Mid(lineatxt, posicio, 1) <> " "
            posicio = posicio + 1
        Loop
        Do Until posicio > Len(lineatxt) OrElse Mid(lineatxt, posicio, 1) = " "
            pkstr = pkstr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        Do Until Mid(lineatxt, posicio, 1) <> " "
            posicio = posicio + 1
        Loop
        Do While Mid(lineatxt, posicio, 1) <> " " And posicio <= Len(lineatxt)
            If Mid(lineatxt, posicio, 1) = "<" Then Exit Sub
            cotastr = cotastr & Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop

    End Sub
    Private Sub procesa_verticalstartstyle()
        ' 11 skips elevation, the equals sign and the quote.
        Dim p As Integer = InStr(1, lineatxt, "elevation", CompareMethod.Text)
        p = p + 11
        Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = Chr(34)
            cotastr = cotastr & Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        ' InStr takes the first occurrence of type on the line, case-insensitively, and 6 skips it
        ' plus the equals sign and quote.
        p = InStr(1, lineatxt, "type", CompareMethod.Text)
        p = p + 6
        Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = Chr(34)
            tipoinistr = tipoinistr & Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        ' The loop ends only on </VerticalStart> preceded by exactly twelve spaces, and a station
        ' line is recognised only when its tag starts at column 15.
        Do Until lineatxt = "            </VerticalStart>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 15, 24) = "<station internalStation" Then
                p = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                ' 25 is the 23 characters of station internalStation plus the equals sign and
                ' quote.
                p = p + 25
                Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = Chr(34)
                    pkstr = pkstr & Mid(lineatxt, p, 1)
                    p = p + 1
                Loop
            End If
        Loop
    End Sub

    Private Sub procesa_verticalendstyle()
        Dim p As Integer = InStr(1, lineatxt, "elevation", CompareMethod.Text)
        p = p + 11
        Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = Chr(34)
            cotaendstr = cotaendstr & Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        ' When tipo is ORPRO it is kept and the type attribute is skipped, so tipofinstr keeps
        ' what it held; otherwise tipo is cleared first.
        If tipo <> "ORPRO" Then
            tipo = ""
            p = InStr(1, lineatxt, "type", CompareMethod.Text)
            p = p + 6
            Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = Chr(34)
                tipofinstr = tipofinstr & Mid(lineatxt, p, 1)
                p = p + 1
            Loop
        End If

        ' The station found inside this element goes to pkendstr, the counterpart of pkstr in the
        ' start handler.
        Do Until lineatxt = "            </VerticalEnd>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 15, 24) = "<station internalStation" Then
                p = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                p = p + 25
                Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = Chr(34)
                    pkendstr = pkendstr & Mid(lineatxt, p, 1)
                    p = p + 1
                Loop
            End If
        Loop
    End Sub

    Private Sub procesa_verticalpvi()
        Dim p As Integer = InStr(1, lineatxt, "elevation", CompareMethod.Text)
        p = p + 11
        Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = Chr(34)
            cotavtx = cotavtx & Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        ' As in the start and end handlers, reading stops only at a </PVI> line with twelve
        ' leading spaces, and the station is appended to pkv.
        Do Until lineatxt = "            </PVI>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 15, 24) = "<station internalStation" Then
                p = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                p = p + 25
                Do Until p > Len(lineatxt) OrElse Mid(lineatxt, p, 1) = Chr(34)
                    pkv = pkv & Mid(lineatxt, p, 1)
                    p = p + 1
                Loop
            End If
        Loop
    End Sub
End Class
