' Reads blocks of a JXL file, treated as line-based XML, through the numbered file I/O of Visual
' Basic, and copies the text of chosen elements into ByRef string arguments. Each procedure starts
' at the current read position of an already open file number. It consumes lines until the closing
' tag of its record or the end of the file, so which record it reads depends on where the file
' stands when it is called. Values are appended, not assigned, so the caller's strings should be
' empty on entry; a tag seen twice yields both values joined. No text is converted to numbers
' here.
Imports System.Runtime.InteropServices

Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form
#Region "Procedimientos para la conversión al formato JXL"

    ''' <summary>
    ''' Fills the station name and theodolite height from a StationRecord block. It returns on the
    ''' first line containing &lt;/StationRecord&gt;, after that line has also been searched for
    ''' both tags, or when the file ends.
    ''' </summary>
    Private Sub procesa_StationRecord_JXL(ByVal numfichACU As Integer, ByRef Lestacionstr As String, _
                    ByRef Listr As String)

        Dim lineaACU As String
        Dim i As Integer

        While Not EOF(numfichACU)
            lineaACU = LineInput(numfichACU)
            If Trim(lineaACU) = "" Then Continue While
            ' Tags match without regard to case (vbTextCompare). Each line is checked for every
            ' tag, so several tags on one line are all taken. The value must close on the same
            ' line, because copying stops at the next "<" or at the end of the line.
            i = InStr(1, lineaACU, "<StationName>", vbTextCompare)
            If i <> 0 Then
                ' Skips the 13 characters of "<StationName>": for "<StationName>ST1</StationName>"
                ' found at 1, copying starts at 14 and takes "ST1" before stopping at "<".
                i = i + 13
                While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                    Lestacionstr = Lestacionstr + Mid(lineaACU, i, 1)
                    i += 1
                End While
            End If
            i = InStr(1, lineaACU, "<TheodoliteHeight>", vbTextCompare)
            If i <> 0 Then
                ' 18 is the length of "<TheodoliteHeight>", so copying starts right after the tag.
                i = i + 18
                While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                    Listr = Listr + Mid(lineaACU, i, 1)
                    i += 1
                End While
            End If
            'BUSCA si ha llegado al final
            i = InStr(1, lineaACU, "</StationRecord>", vbTextCompare)
            ' Leaving here puts the file just past the closing line, ready for whatever is read
            ' next.
            If i <> 0 Then Exit Sub
        End While

    End Sub

    ''' <summary>
    ''' Collects the prism constant and target height of a TargetRecord block with the same
    ''' line-by-line scan and the same matching rules as the station reader.
    ''' </summary>
    Private Sub procesa_TargetRecord_JXL(ByVal numfichACU As Integer, ByRef Lkprismastr As String, _
                   ByRef Lmstr As String)

        Dim lineaACU As String
        Dim i As Integer

        While Not EOF(numfichACU)
            lineaACU = LineInput(numfichACU)
            If Trim(lineaACU) = "" Then Continue While
            i = InStr(1, lineaACU, "<PrismConstant>", vbTextCompare)
            If i <> 0 Then
                ' 15 here and 14 below are the lengths of "<PrismConstant>" and "<TargetHeight>".
                i = i + 15
                While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                    Lkprismastr = Lkprismastr + Mid(lineaACU, i, 1)
                    i += 1
                End While
            End If
            i = InStr(1, lineaACU, "<TargetHeight>", vbTextCompare)
            If i <> 0 Then
                i = i + 14
                While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                    Lmstr = Lmstr + Mid(lineaACU, i, 1)
                    i += 1
                End While
            End If
            'BUSCA si ha llegado al final
            i = InStr(1, lineaACU, "</TargetRecord>", vbTextCompare)
            ' Without a closing tag, reading runs to the end of the file and the whole remainder
            ' is searched for these two tags.
            If i <> 0 Then Exit Sub
        End While

    End Sub

    ''' <summary>
    ''' Collects a PointRecord block: name, code and classification at the top level, angles,
    ''' distance and face from the Circle block, pressure and temperature, and raw and computed
    ''' coordinates from the Grid and ComputedGrid blocks. Each nested block is read by an inner
    ''' loop that takes over the file until that block's closing tag.
    ''' </summary>
    Private Sub procesa_PointRecord_JXL(ByVal numfichACU As Integer, ByRef Lnombrestr As String, _
                    ByRef Lcodicstr As String, _
                    ByRef Lxstr As String, ByRef Lystr As String, ByRef Lzstr As String, _
                    ByRef Lclasestr As String, ByRef Lahstr As String, ByRef Lavstr As String, _
                    ByRef Ldrstr As String, ByRef Lcarastr As String, ByRef Lpresionstr As String, _
                    ByRef Ltemperaturastr As String, ByRef Lxcalculadastr As String, _
        ByRef Lycalculadastr As String, ByRef Lzcalculadastr As String)

        Dim lineaACU As String
        Dim i As Integer

        While Not EOF(numfichACU)
            lineaACU = LineInput(numfichACU)
            If Trim(lineaACU) = "" Then Continue While
            ' "<Name>" does not match inside "<StationName>" or similar tags, because the search
            ' includes the opening "<".
            i = InStr(1, lineaACU, "<Name>", vbTextCompare)
            If i <> 0 Then
                i = i + 6
                While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                    Lnombrestr = Lnombrestr + Mid(lineaACU, i, 1)
                    i += 1
                End While
            End If
            i = InStr(1, lineaACU, "<Code>", vbTextCompare)
            If i <> 0 Then
                i = i + 6
                While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                    Lcodicstr = Lcodicstr + Mid(lineaACU, i, 1)
                    i += 1
                End While
            End If
            i = InStr(1, lineaACU, "<Classification>", vbTextCompare)
            If i <> 0 Then
                i = i + 16
                While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                    Lclasestr = Lclasestr + Mid(lineaACU, i, 1)
                    i += 1
                End While
            End If
            ' The inner loop starts with the next line, so values on the same line as <Circle> are
            ' not read; blank lines inside the block need no skipping because InStr finds nothing
            ' in them.
            i = InStr(1, lineaACU, "<Circle>", vbTextCompare)
            If i <> 0 Then
                Do While Not EOF(numfichACU)
                    lineaACU = LineInput(numfichACU)
                    i = InStr(1, lineaACU, "<HorizontalCircle>", vbTextCompare)
                    If i <> 0 Then
                        i = i + 18
                        While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                            Lahstr = Lahstr + Mid(lineaACU, i, 1)
                            i += 1
                        End While
                    End If
                    i = InStr(1, lineaACU, "<VerticalCircle>", vbTextCompare)
                    If i <> 0 Then
                        i = i + 16
                        While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                            Lavstr = Lavstr + Mid(lineaACU, i, 1)
                            i += 1
                        End While
                    End If
                    i = InStr(1, lineaACU, "<EDMDistance>", vbTextCompare)
                    If i <> 0 Then
                        i = i + 13
                        While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                            Ldrstr = Ldrstr + Mid(lineaACU, i, 1)
                            i += 1
                        End While
                    End If
                    i = InStr(1, lineaACU, "<Face>", vbTextCompare)
                    If i <> 0 Then
                        i = i + 6
                        While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                            Lcarastr = Lcarastr + Mid(lineaACU, i, 1)
                            i += 1
                        End While
                    End If
                    ' Continue While targets the enclosing While loop, not this Do loop, so it
                    ' leaves the block and reads a fresh line; the outer checks, including
                    ' </PointRecord>, are not applied to the </Circle> line. If the file ends
                    ' first, the loop falls through and the last line read goes through the checks
                    ' below.
                    i = InStr(1, lineaACU, "</Circle>", vbTextCompare)
                    If i <> 0 Then Continue While
                Loop
            End If
            ' Pressure and temperature are only seen at the top level of the record; the inner
            ' loops for Circle, Grid and ComputedGrid do not look for them.
            i = InStr(1, lineaACU, "<Pressure>", vbTextCompare)
            If i <> 0 Then
                i = i + 10
                While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                    Lpresionstr = Lpresionstr + Mid(lineaACU, i, 1)
                    i += 1
                End While
            End If
            i = InStr(1, lineaACU, "<Temperature>", vbTextCompare)
            If i <> 0 Then
                i = i + 13
                While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                    Ltemperaturastr = Ltemperaturastr + Mid(lineaACU, i, 1)
                    i += 1
                End While
            End If
            ' North goes to the y string and East to the x string, so a line
            ' "<North>4500.2</North>" inside this block fills Lystr with "4500.2".
            i = InStr(1, lineaACU, "<Grid>", vbTextCompare)
            If i <> 0 Then
                Do While Not EOF(numfichACU)
                    lineaACU = LineInput(numfichACU)
                    i = InStr(1, lineaACU, "<North>", vbTextCompare)
                    If i <> 0 Then
                        i = i + 7
                        While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                            Lystr = Lystr + Mid(lineaACU, i, 1)
                            i += 1
                        End While
                    End If
                    i = InStr(1, lineaACU, "<East>", vbTextCompare)
                    If i <> 0 Then
                        i = i + 6
                        While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                            Lxstr = Lxstr + Mid(lineaACU, i, 1)
                            i += 1
                        End While
                    End If
                    i = InStr(1, lineaACU, "<Elevation>", vbTextCompare)
                    If i <> 0 Then
                        i = i + 11
                        While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                            Lzstr = Lzstr + Mid(lineaACU, i, 1)
                            i += 1
                        End While
                    End If
                    i = InStr(1, lineaACU, "</Grid>", vbTextCompare)
                    If i <> 0 Then Continue While
                Loop
            End If
            ' The same three tags as in Grid, sent to the computed strings instead. Which set a
            ' value reaches depends only on which block is open, since North, East and Elevation
            ' are not searched at the top level.
            i = InStr(1, lineaACU, "<ComputedGrid>", vbTextCompare)
            If i <> 0 Then
                Do While Not EOF(numfichACU)
                    lineaACU = LineInput(numfichACU)
                    i = InStr(1, lineaACU, "<North>", vbTextCompare)
                    If i <> 0 Then
                        i = i + 7
                        While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                            Lycalculadastr = Lycalculadastr + Mid(lineaACU, i, 1)
                            i += 1
                        End While
                    End If
                    i = InStr(1, lineaACU, "<East>", vbTextCompare)
                    If i <> 0 Then
                        i = i + 6
                        While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                            Lxcalculadastr = Lxcalculadastr + Mid(lineaACU, i, 1)
                            i += 1
                        End While
                    End If
                    i = InStr(1, lineaACU, "<Elevation>", vbTextCompare)
                    If i <> 0 Then
                        i = i + 11
                        While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                            Lzcalculadastr = Lzcalculadastr + Mid(lineaACU, i, 1)
                            i += 1
                        End While
                    End If
                    i = InStr(1, lineaACU, "</ComputedGrid>", vbTextCompare)
                    If i <> 0 Then Continue While
                Loop
            End If
            'BUSCA si ha llegado al final
            i = InStr(1, lineaACU, "</PointRecord>", vbTextCompare)
            If i <> 0 Then Exit Sub
        End While

    End Sub

    ''' <summary>
    ''' Gathers the system, zone and datum names of a CoordinateSystemRecord block with the same
    ''' line-by-line copy used above.
    ''' </summary>
    Private Sub procesa_CoordinateSystemRecord_JXL(ByVal numfichACU As Integer, ByRef Lpaisstr As String, _
                 ByRef Lzonastr As String, ByRef Ldatumstr As String)

        Dim lineaACU As String
        Dim i As Integer

        While Not EOF(numfichACU)
            lineaACU = LineInput(numfichACU)
            If Trim(lineaACU) = "" Then Continue While
            i = InStr(1, lineaACU, "<SystemName>", vbTextCompare)
            If i <> 0 Then
                ' 12, 10 and 11 are the lengths of "<SystemName>", "<ZoneName>" and "<DatumName>".
                i = i + 12
                While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                    Lpaisstr = Lpaisstr + Mid(lineaACU, i, 1)
                    i += 1
                End While
            End If
            i = InStr(1, lineaACU, "<ZoneName>", vbTextCompare)
            If i <> 0 Then
                i = i + 10
                While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                    Lzonastr = Lzonastr + Mid(lineaACU, i, 1)
                    i += 1
                End While
            End If
            i = InStr(1, lineaACU, "<DatumName>", vbTextCompare)
            If i <> 0 Then
                i = i + 11
                While i <= Len(lineaACU) AndAlso Mid(lineaACU, i, 1) <> "<"
                    Ldatumstr = Ldatumstr + Mid(lineaACU, i, 1)
                    i += 1
                End While
            End If
            'BUSCA si ha llegado al final
            i = InStr(1, lineaACU, "</CoordinateSystemRecord>", vbTextCompare)
            ' As in the other readers, the closing tag line is consumed and also searched for
            ' values before the procedure returns.
            If i <> 0 Then Exit Sub
        End While

    End Sub

#End Region

End Class
