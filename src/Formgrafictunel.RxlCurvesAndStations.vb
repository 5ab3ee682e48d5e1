' Reads parts of an XML file line by line through the shared file number numfichasc, taking the
' text between a known opening tag and the next "<" on each matching line. All three methods share
' the current line in lineatxt and the same file position, so each starts where the previous
' reader stopped. Each expects its tags on separate lines in a fixed order. Values are appended as
' strings, either to form fields or to the caller's ByRef strings, and none is converted to a
' number here.
Partial Public Class Formgrafictunel
  Inherits System.Windows.Forms.Form

#Region " partt 7 "

  ''' <summary>
  ''' Gathers one vertical curve's values and stops at the closing VerticalParabola tag or at end of
  ''' file. The first line read is discarded without being examined. In each pass the current line
  ''' is tested against each tag in a fixed order. The IntersectionPoint, StartPoint and EndPoint
  ''' blocks read further lines, so the line one block leaves behind is the line the next test sees.
  ''' </summary>
  Private Sub procesa_acuerdoRXL()

    Dim I, x As Integer

    If Not EOF(numfichasc) Then
      lineatxt = LineInput(numfichasc)

    End If
    While True
read_again:
      If Not EOF(numfichasc) Then
        lineatxt = LineInput(numfichasc)
        ' Blank or whitespace-only lines jump back to the read, so they never reach the tag tests.
        If Trim(lineatxt) = "" Then GoTo read_again
      Else
        Exit While
      End If

      ' CompareMethod.Text matches the tag regardless of case; InStr returns its 1-based position,
      ' or 0 when the tag is absent.
      I = InStr(1, lineatxt, "<IntersectionPoint>", CompareMethod.Text)

      If I <> 0 Then
        If Not EOF(numfichasc) Then
          lineatxt = LineInput(numfichasc)
        End If
        I = InStr(1, lineatxt, "<Station>", CompareMethod.Text)
        If I <> 0 Then
          I = I + 9
          While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
            pkstr = pkstr + Mid(lineatxt, I, 1)
            I = I + 1
          End While
        End If

        ' Elevation is expected on the line right after Station.
        If Not EOF(numfichasc) Then
          lineatxt = LineInput(numfichasc)
        End If
        I = InStr(1, lineatxt, "<Elevation>", CompareMethod.Text)
        I = I + 11
        While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
          cotastr = cotastr + Mid(lineatxt, I, 1)
          I = I + 1
        End While

        ' The line after Elevation stays in lineatxt and is tested below for Length and the later
        ' tags.
        If Not EOF(numfichasc) Then
          lineatxt = LineInput(numfichasc)
        End If
      End If

      I = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
      If I <> 0 Then
        I = I + 8
        While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
          longitudstr = longitudstr + Mid(lineatxt, I, 1)
          I = I + 1
        End While
      End If

      I = InStr(1, lineatxt, "<StartPoint>", CompareMethod.Text)
      If I <> 0 Then
        If Not EOF(numfichasc) Then
          lineatxt = LineInput(numfichasc)
        End If
        I = InStr(1, lineatxt, "<Station>", CompareMethod.Text)
        I = I + 9
        While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
          pkinitramstr = pkinitramstr + Mid(lineatxt, I, 1)
          I = I + 1
        End While

        If Not EOF(numfichasc) Then
          lineatxt = LineInput(numfichasc)
        End If
        I = InStr(1, lineatxt, "<Elevation>", CompareMethod.Text)
        I = I + 11
        While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
          cotainitramstr = cotainitramstr + Mid(lineatxt, I, 1)
          I = I + 1
        End While

        If Not EOF(numfichasc) Then
          lineatxt = LineInput(numfichasc)
        End If
      End If

      I = InStr(1, lineatxt, "<EndPoint>", CompareMethod.Text)
      If I <> 0 Then
        If Not EOF(numfichasc) Then
          lineatxt = LineInput(numfichasc)
        End If
        I = InStr(1, lineatxt, "<Station>", CompareMethod.Text)
        I = I + 9
        While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
          pkfintramstr = pkfintramstr + Mid(lineatxt, I, 1)
          I = I + 1
        End While

        If Not EOF(numfichasc) Then
          lineatxt = LineInput(numfichasc)
        End If
        I = InStr(1, lineatxt, "<Elevation>", CompareMethod.Text)
        I = I + 11
        While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
          cotafintramstr = cotafintramstr + Mid(lineatxt, I, 1)
          I = I + 1
        End While

        If Not EOF(numfichasc) Then
          lineatxt = LineInput(numfichasc)
        End If
      End If

      I = InStr(1, lineatxt, "<GradeIn>", CompareMethod.Text)
      If I <> 0 Then
        I = I + 9
        While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
          pendientrastr = pendientrastr + Mid(lineatxt, I, 1)
          I = I + 1
        End While
      End If

      I = InStr(1, lineatxt, "<GradeOut>", CompareMethod.Text)
      If I <> 0 Then
        I = I + 10
        While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
          pendisalstr = pendisalstr + Mid(lineatxt, I, 1)
          I = I + 1
        End While
      End If
      I = InStr(1, lineatxt, "<KFactor>", CompareMethod.Text)
      If I <> 0 Then
        I = I + 9
        While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
          kvstr = kvstr + Mid(lineatxt, I, 1)
          I = I + 1
        End While
      End If

      ' The loop ends on the closing VerticalParabola tag or at end of file. Every tag met before it is
      ' appended in turn.
      I = InStr(1, lineatxt, "</VerticalParabola", CompareMethod.Text)
      If I <> 0 Then

        Exit While
      End If

    End While

  End Sub
  ''' <summary>
  ''' Collects consecutive Station and Name lines into the caller's strings and skips blank lines.
  ''' It leaves at the first line holding neither tag, or at end of file, and that line stays in
  ''' lineatxt. Several Station or Name lines run together with no separator.
  ''' </summary>
  Private Sub procesa_listpkseccion(ByRef pkstr As String, ByRef seccionstr As String)

    Dim I, x As Integer

    While True
read_again:
      If Not EOF(numfichasc) Then
        lineatxt = LineInput(numfichasc)
        If Trim(lineatxt) = "" Then GoTo read_again
      Else
        Exit While
      End If
      I = InStr(1, lineatxt, "<Station>", CompareMethod.Text)
      If I <> 0 Then
        I = I + 9
        While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
          pkstr = pkstr + Mid(lineatxt, I, 1)
          I = I + 1
        End While
        ' After a Station value the loop reads the next line, so a Name on the same line is never
        ' read.
        GoTo read_again
      End If

      I = InStr(1, lineatxt, "<Name>", CompareMethod.Text)
      If I <> 0 Then
        I = I + 6
        While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
          seccionstr = seccionstr + Mid(lineatxt, I, 1)
          I = I + 1
        End While
      Else
        Exit While
      End If


    End While

    I = InStr(1, lineatxt, "</ApplyTemplates>", CompareMethod.Text)
    If I <> 0 Then
    End If

  End Sub
  ''' <summary>
  ''' Reads a run of Station and Name lines as procesa_listpkseccion does, then any Surface blocks
  ''' that follow. Each surface whose Used value is "true" is appended to superficiesstr in square
  ''' brackets. For surfaces Top (true) and Bottom (false), only "[Top]" is added.
  ''' </summary>
  Private Sub procesa_listpkseccion_ver2(ByRef pkstr As String, ByRef seccionstr As String, ByRef superficiesstr As String)

    Dim I, x As Integer
    Dim nombre As String = "", usado As String = ""

read_again:
    If Not EOF(numfichasc) Then
      lineatxt = LineInput(numfichasc)
      If Trim(lineatxt) = "" Then GoTo read_again
    Else
      Exit Sub
    End If
    I = InStr(1, lineatxt, "<Station>", CompareMethod.Text)
    If I <> 0 Then
      I = I + 9
      While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
        pkstr = pkstr + Mid(lineatxt, I, 1)
        I = I + 1
      End While
      GoTo read_again
    End If

    I = InStr(1, lineatxt, "<Name>", CompareMethod.Text)
    If I <> 0 Then
      I = I + 6
      While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
        seccionstr = seccionstr + Mid(lineatxt, I, 1)
        I = I + 1
      End While
      GoTo read_again
    End If

' Each Surface block is read as fixed lines: Name, then Used, then the closing tag. After the
' closing tag the next line is read and tested for another Surface.
lee_superficie:
    I = InStr(1, lineatxt, "<Surface>", CompareMethod.Text)
    If I <> 0 Then
read_again2:

      ' End of file here ends the method, while the later reads in the block keep the last line.
      If Not EOF(numfichasc) Then
        lineatxt = LineInput(numfichasc)
      Else
        Exit Sub
      End If
      I = InStr(1, lineatxt, "<Name>", CompareMethod.Text)
      ' nombre and usado are cleared for each surface, so a missing tag gives an empty value
      ' instead of the previous surface's value.
      nombre = ""
      If I <> 0 Then
        I = I + 6
        While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
          nombre = nombre + Mid(lineatxt, I, 1)
          I = I + 1
        End While

      End If
      If Not EOF(numfichasc) Then
        lineatxt = LineInput(numfichasc)
      End If
      I = InStr(1, lineatxt, "<Used>", CompareMethod.Text)
      usado = ""
      If I <> 0 Then
        I = I + 6
        While I <= Len(lineatxt) AndAlso Mid(lineatxt, I, 1) <> "<"
          usado = usado + Mid(lineatxt, I, 1)
          I = I + 1
        End While

      End If
      If usado = "true" Then
        superficiesstr = superficiesstr + "[" + nombre + "]"
      End If

      If Not EOF(numfichasc) Then
        lineatxt = LineInput(numfichasc)
      End If
      I = InStr(1, lineatxt, "</Surface>", CompareMethod.Text)
      If I <> 0 Then
        If Not EOF(numfichasc) Then
          lineatxt = LineInput(numfichasc)
        End If
        GoTo lee_superficie

      End If
      ' When the line after Used is not the closing tag, reading resumes and treats the next line
      ' as a Name line.
      GoTo read_again2

    End If


    I = InStr(1, lineatxt, "</ApplyTemplates>", CompareMethod.Text)
    If I <> 0 Then
    End If

  End Sub
#End Region


End Class
