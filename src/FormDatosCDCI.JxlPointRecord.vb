' Extracts the fields of one survey point record from a text file of XML-style tags by scanning it
' line by line, without an XML parser. The single method reads from a file number the caller has
' already opened with the legacy VB file functions, starting wherever the file is positioned, and
' returns every value through ByRef strings. Tag text is appended to those strings, so the caller
' must clear them before each record. Reading stops after the line holding </PointRecord>, leaving
' the file ready for the next record.
Imports System.Math
Partial Public Class FormDatosCDCI
    Inherits System.Windows.Forms.Form

#Region "Funciones JobXML"

    ''' <summary>
    ''' Each output receives the raw text between an opening tag and the next '&lt;' on the same
    ''' line, with no trimming or number conversion. A tag that never appears leaves its argument
    ''' unchanged, and a tag seen twice has both values concatenated. Angles, distance and face are
    ''' read only inside a Circle block, grid coordinates only inside Grid, and computed coordinates
    ''' only inside ComputedGrid.
    ''' </summary>
    Private Sub procesa_PointRecord_JXL(ByVal numfichACU As Integer, ByRef Lnombrestr As String, ByRef Lcodicstr As String, ByRef Lxstr As String, ByRef Lystr As String, ByRef Lzstr As String, ByRef Lclasestr As String, ByRef Lahstr As String, ByRef Lavstr As String, ByRef Ldrstr As String, ByRef Lcarastr As String, ByRef Lpresionstr As String, ByRef Ltemperaturastr As String, ByRef Lxcalculadastr As String, ByRef Lycalculadastr As String, ByRef Lzcalculadastr As String)
        Dim Linea As String
        Dim cont As Integer

        ' Reaching EOF without </PointRecord> simply returns with whatever has been collected so
        ' far.
        Do While Not EOF(numfichACU)
            Linea = LineInput(numfichACU)

            ' Blank lines are skipped before any tag is tested.
            If Trim(Linea) = "" Then
                Continue Do
            End If

            ' The match ignores case, and the offset added is the tag's length, so extraction
            ' starts at the first character after '>'. For '  <Name>P12</Name>', InStr gives 3,
            ' cont becomes 9, and 'P12' is appended, stopping at '</'. A value split across lines
            ' keeps only its first-line part, and a self-closing '<Name/>' does not match.
            cont = InStr(1, Linea, "<Name>", CompareMethod.Text)
            If Not (cont = 0) Then
                cont = cont + 6
                While cont <= Len(Linea) AndAlso Not (Mid(Linea, cont, 1) = "<")
                    Lnombrestr = Lnombrestr & Mid(Linea, cont, 1)
                    cont = cont + 1
                End While
            End If

            cont = InStr(1, Linea, "<Code>", CompareMethod.Text)
            If Not (cont = 0) Then
                cont = cont + 6
                While cont <= Len(Linea) AndAlso Not (Mid(Linea, cont, 1) = "<")
                    Lcodicstr = Lcodicstr & Mid(Linea, cont, 1)
                    cont = cont + 1
                End While
            End If


            cont = InStr(1, Linea, "<Classification>", CompareMethod.Text)
            If Not (cont = 0) Then
                cont = cont + 16
                While cont <= Len(Linea) AndAlso Not (Mid(Linea, cont, 1) = "<")
                    Lclasestr = Lclasestr & Mid(Linea, cont, 1)
                    cont = cont + 1
                End While
            End If

            ' On <Circle>, an inner loop takes over and reads the following lines, so any text
            ' after <Circle> on the same line is ignored.
            cont = InStr(1, Linea, "<Circle>", CompareMethod.Text)
            If Not (cont = 0) Then
                ' If EOF comes before </Circle>, control falls through to the Pressure and later
                ' checks using the last line read, and then the outer loop ends.
                While Not EOF(numfichACU)
                    Linea = LineInput(numfichACU)

                    cont = InStr(1, Linea, "<HorizontalCircle>", CompareMethod.Text)
                    If Not (cont = 0) Then
                        cont = cont + 18
                        While cont <= Len(Linea) AndAlso Not (Mid(Linea, cont, 1) = "<")
                            Lahstr = Lahstr & Mid(Linea, cont, 1)
                            cont = cont + 1
                        End While
                    End If

                    cont = InStr(1, Linea, "<VerticalCircle>", CompareMethod.Text)
                    If Not (cont = 0) Then
                        cont = cont + 16
                        While cont <= Len(Linea) AndAlso Not (Mid(Linea, cont, 1) = "<")
                            Lavstr = Lavstr & Mid(Linea, cont, 1)
                            cont = cont + 1
                        End While
                    End If


                    cont = InStr(1, Linea, "<EDMDistance>", CompareMethod.Text)
                    If Not (cont = 0) Then
                        cont = cont + 13
                        While cont <= Len(Linea) AndAlso Not (Mid(Linea, cont, 1) = "<")
                            Ldrstr = Ldrstr & Mid(Linea, cont, 1)
                            cont = cont + 1
                        End While
                    End If

                    cont = InStr(1, Linea, "<Face>", CompareMethod.Text)
                    If Not (cont = 0) Then
                        cont = cont + 6
                        While cont <= Len(Linea) AndAlso Not (Mid(Linea, cont, 1) = "<")
                            Lcarastr = Lcarastr & Mid(Linea, cont, 1)
                            cont = cont + 1
                        End While
                    End If


                    ' Continue Do restarts the outer loop, so the closing line is not re-tested
                    ' for other tags and the next line is read.
                    cont = InStr(1, Linea, "</Circle>", CompareMethod.Text)
                    If Not (cont = 0) Then
                        'Leemos la siguiente linea para salir con </PointRecord> hecho
                        Continue Do
                    End If
                End While
            End If

            ' Pressure and Temperature are matched only on lines outside the nested blocks.
            cont = InStr(1, Linea, "<Pressure>", CompareMethod.Text)
            If Not (cont = 0) Then
                cont = cont + 10
                While cont <= Len(Linea) AndAlso Not (Mid(Linea, cont, 1) = "<")
                    Lpresionstr = Lpresionstr & Mid(Linea, cont, 1)
                    cont = cont + 1
                End While
            End If

            cont = InStr(1, Linea, "<Temperature>", CompareMethod.Text)
            If Not (cont = 0) Then
                cont = cont + 13
                While cont <= Len(Linea) AndAlso Not (Mid(Linea, cont, 1) = "<")
                    Ltemperaturastr = Ltemperaturastr & Mid(Linea, cont, 1)
                    cont = cont + 1
                End While
            End If

            ' Uses the same inner-loop pattern as Circle, including the fall-through at EOF.
            cont = InStr(1, Linea, "<Grid>", CompareMethod.Text)
            If Not (cont = 0) Then
                While Not EOF(numfichACU)
                    Linea = LineInput(numfichACU)

                    ' North fills the Y output, East the X output and Elevation the Z output.
                    cont = InStr(1, Linea, "<North>", CompareMethod.Text)
                    If Not (cont = 0) Then
                        cont = cont + 7
                        While cont <= Len(Linea) AndAlso Not (Mid(Linea, cont, 1) = "<")
                            Lystr = Lystr & Mid(Linea, cont, 1)
                            cont = cont + 1
                        End While
                    End If

                    cont = InStr(1, Linea, "<East>", CompareMethod.Text)
                    If Not (cont = 0) Then
                        cont = cont + 6
                        While cont <= Len(Linea) AndAlso Not (Mid(Linea, cont, 1) = "<")
                            Lxstr = Lxstr & Mid(Linea, cont, 1)
                            cont = cont + 1
                        End While
                    End If

                    cont = InStr(1, Linea, "<Elevation>", CompareMethod.Text)
                    If Not (cont = 0) Then
                        cont = cont + 11
                        While cont <= Len(Linea) AndAlso Not (Mid(Linea, cont, 1) = "<")
                            Lzstr = Lzstr & Mid(Linea, cont, 1)
                            cont = cont + 1
                        End While
                    End If

                    cont = InStr(1, Linea, "</Grid>", CompareMethod.Text)
                    If Not (cont = 0) Then
                        'Leemos la siguiente linea para salir con </PointRecord> hecho
                        Continue Do
                    End If
                End While
            End If

            ' Computed coordinates use the same North, East and Elevation tags as Grid; only the
            ' enclosing block decides whether a value goes to the computed outputs.
            cont = InStr(1, Linea, "<ComputedGrid>", CompareMethod.Text)
            If Not (cont = 0) Then
                While Not EOF(numfichACU)
                    Linea = LineInput(numfichACU)

                    cont = InStr(1, Linea, "<North>", CompareMethod.Text)
                    If Not (cont = 0) Then
                        cont = cont + 7
                        While cont <= Len(Linea) AndAlso Not (Mid(Linea, cont, 1) = "<")
                            Lycalculadastr = Lycalculadastr & Mid(Linea, cont, 1)
                            cont = cont + 1
                        End While
                    End If

                    cont = InStr(1, Linea, "<East>", CompareMethod.Text)
                    If Not (cont = 0) Then
                        cont = cont + 6
                        While cont <= Len(Linea) AndAlso Not (Mid(Linea, cont, 1) = "<")
                            Lxcalculadastr = Lxcalculadastr & Mid(Linea, cont, 1)
                            cont = cont + 1
                        End While
                    End If

                    cont = InStr(1, Linea, "<Elevation>", CompareMethod.Text)
                    If Not (cont = 0) Then
                        cont = cont + 11
                        While cont <= Len(Linea) AndAlso Not (Mid(Linea, cont, 1) = "<")
                            Lzcalculadastr = Lzcalculadastr & Mid(Linea, cont, 1)
                            cont = cont + 1
                        End While
                    End If

                    cont = InStr(1, Linea, "</ComputedGrid>", CompareMethod.Text)
                    If Not (cont = 0) Then
                        'Leemos la siguiente linea para salir con </PointRecord> hecho
                        Continue Do
                    End If
                End While
            End If

            ' No opening <PointRecord> is required; the method returns as soon as the closing tag
            ' is seen, leaving the next unread line for the caller.
            cont = InStr(1, Linea, "</PointRecord>", CompareMethod.Text)
            If Not (cont = 0) Then
                Exit Sub
            End If
        Loop
    End Sub

#End Region

End Class
