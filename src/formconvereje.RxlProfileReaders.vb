Partial Public Class formconvereje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads one vertical point block, up to the line containing &lt;/VerticalPoint. The first read
    ''' takes one line without looking at its content.
    ''' </summary>
    Private Sub procesa_verticeRXL()
        Dim ua As Integer

        'vigila EOF (por si acaso)
        If Not EOF(numfichasc) Then
            lineatxt = LineInput(numfichasc)
        End If
        'Busca la siguiente linea con texto
        While True
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                ' Blank lines are skipped. At end of file, the block ends.
                If Trim(lineatxt) = "" Then Continue While
            Else
                Exit While
            End If
            'Vigila la entrada: buscon <IntersectionPoint>
            posicio = InStr(1, lineatxt, "<IntersectionPoint>", CompareMethod.Text)
            ' Station must be on the line right after <IntersectionPoint>, and Elevation on the
            ' line after that. The other tags are searched on every line, in any order.
            If posicio <> 0 Then
                'vigila EOF (por si acaso)
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                'busca la palabra <Station> en la linea
                posicio = InStr(1, lineatxt, "<Station>", CompareMethod.Text)
                'Se sitúa al final de la palabra <Station>
                posicio = posicio + 9
                'Comienza a leer los caracteres del PK
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    ' InStr is 1-based. In "  <Station>1250.5</Station>" the tag is found at 3,
                    ' and 3+9=12 is where "1" starts. Characters are copied up to the next "<", so
                    ' the closing tag must be on the same line.
                    pkstr = pkstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                'vigila EOF (por si acaso)
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                'busca la palabra <Elevation> en la linea
                posicio = InStr(1, lineatxt, "<Elevation>", CompareMethod.Text)
                'Se sitúa al final de la palabra <Elevation>
                posicio = posicio + 11
                'Comienza a leer los caracteres del Elevation
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    ' The offset is 11, the length of "<Elevation>".
                    cotastr = cotastr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                'vigila EOF (por si acaso)
                If Not EOF(numfichasc) Then
                    ' This line is checked for grades in the same pass, so a grade on the line
                    ' after Elevation is still read.
                    lineatxt = LineInput(numfichasc)
                End If
            End If
            'Vigila la entrada: buscon <GradeIn>
            posicio = InStr(1, lineatxt, "<GradeIn>", CompareMethod.Text)
            'Ha encontrado en grade entrante
            If posicio <> 0 Then
                'Se sitúa al final de la palabra <GradeIn>
                posicio = posicio + 9
                'Comienza a leer los caracteres de la pendiente entrante
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    pendentstr = pendentstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If
            'Vigila la entrada: buscon <GradeOut>
            posicio = InStr(1, lineatxt, "<GradeOut>", CompareMethod.Text)
            'Ha encontrado en grade saliente
            If posicio <> 0 Then
                'Se sitúa al final de la palabra <GradeOut>
                posicio = posicio + 10
                'Comienza a leer los caracteres de la pendiente saliente
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    ' The offset is 10, the length of "<GradeOut>". CompareMethod.Text makes all
                    ' tag searches case-insensitive.
                    pendentfinalstr = pendentfinalstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If
            'Vigila la entrada: busca </VerticalPoint
            posicio = InStr(1, lineatxt, "</VerticalPoint", CompareMethod.Text)
            ' The end tag is checked after the values, so a value sharing a line with the closing
            ' tag is still captured.
            If posicio <> 0 Then
                Exit While
            End If
            If EOF(numfichasc) Then Exit While
        End While
    End Sub
    ''' <summary>
    ''' Same line rules as procesa_verticeRXL, and it also reads Length and KFactor. The block ends
    ''' at the line containing &lt;/VerticalParabola.
    ''' </summary>
    Private Sub procesa_acuerdoRXL()
        Dim ua As Integer

        'vigila EOF (por si acaso)
        If Not EOF(numfichasc) Then
            lineatxt = LineInput(numfichasc)
        End If
        'Busca la siguiente linea con texto
        While True
            If Not EOF(numfichasc) Then
                lineatxt = LineInput(numfichasc)
                If Trim(lineatxt) = "" Then Continue While
            Else
                Exit While
            End If
            'Vigila la entrada: buscon <IntersectionPoint>
            posicio = InStr(1, lineatxt, "<IntersectionPoint>", CompareMethod.Text)
            If posicio <> 0 Then
                'vigila EOF (por si acaso)
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                'busca la palabra <Station> en la linea
                posicio = InStr(1, lineatxt, "<Station>", CompareMethod.Text)
                'Se sitúa al final de la palabra <Station>
                posicio = posicio + 9
                'Comienza a leer los caracteres del PK
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    pkstr = pkstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                'vigila EOF (por si acaso)
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
                'busca la palabra <Elevation> en la linea
                posicio = InStr(1, lineatxt, "<Elevation>", CompareMethod.Text)
                'Se sitúa al final de la palabra <Elevation>
                posicio = posicio + 11
                'Comienza a leer los caracteres del Elevation
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    cotastr = cotastr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
                'vigila EOF (por si acaso)
                If Not EOF(numfichasc) Then
                    lineatxt = LineInput(numfichasc)
                End If
            End If
            'Vigila la entrada: buscon <Length>
            posicio = InStr(1, lineatxt, "<Length>", CompareMethod.Text)
            'Ha encontrado la longitud
            If posicio <> 0 Then
                'Se sitúa al final de la palabra <Length>
                posicio = posicio + 8
                'Comienza a leer los caracteres de la longitud
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    ' The offset is 8, the length of "<Length>".
                    longitudstr = longitudstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If
            'Vigila la entrada: buscon <GradeIn>
            posicio = InStr(1, lineatxt, "<GradeIn>", CompareMethod.Text)
            'Ha encontrado en grade entrante
            If posicio <> 0 Then
                'Se sitúa al final de la palabra <GradeIn>
                posicio = posicio + 9
                'Comienza a leer los caracteres de la pendiente entrante
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    pendentstr = pendentstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If
            'Vigila la entrada: buscon <GradeOut>
            posicio = InStr(1, lineatxt, "<GradeOut>", CompareMethod.Text)
            'Ha encontrado en grade saliente
            If posicio <> 0 Then
                'Se sitúa al final de la palabra <GradeOut>
                posicio = posicio + 10
                'Comienza a leer los caracteres de la pendiente saliente
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    pendentfinalstr = pendentfinalstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If
            'Vigila la entrada: buscon <KFactor>
            posicio = InStr(1, lineatxt, "<KFactor>", CompareMethod.Text)
            'Ha encontrado el KFactor
            If posicio <> 0 Then
                'Se sitúa al final de la palabra <KFactor>
                posicio = posicio + 9
                'Comienza a leer los caracteres del KFactor
                Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> "<"
                    kvstr = kvstr & Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If
            ' The search text has no closing ">", so any tag beginning with "</VerticalParabola"
            ' ends the block.
            posicio = InStr(1, lineatxt, "</VerticalParabola", CompareMethod.Text)
            If posicio <> 0 Then
                Exit While
            End If
            If EOF(numfichasc) Then Exit While
        End While
    End Sub

End Class
