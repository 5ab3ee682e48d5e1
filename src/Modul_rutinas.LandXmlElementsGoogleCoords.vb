' Reads LandXML horizontal curve elements from a sequential text file opened under a Visual Basic
' file number. It also turns a space-separated list of comma-delimited longitude, latitude and
' height tuples into rows of coordinates. The curve reader takes its attributes from the opening
' line, then reads lines until the closing curve tag, handing start and end point lines to two
' helpers that each pull three space-separated numbers. All of these results are appended to ByRef
' strings, so callers pass empty strings and convert them afterwards. The tuple routine fills a
' two-dimensional array through late-bound indexing, which Option Strict Off permits, and hands
' each point, split into degrees, minutes and seconds, to a projection routine.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Array
Imports System.Drawing.Printing
Imports System.Drawing

Partial Module Modul_rutinas

#Region "rutinas para importar ficheros GEOX o landxml desde el MDI"
    ''' <summary>
    ''' Each attribute value starts just after its name, the equals sign and the opening quote, and
    ''' runs to the closing double quote or the end of the line. Values are appended, so text
    ''' already in a string stays in front, and an attribute missing from the line leaves its string
    ''' unchanged. On return, the file position is past the curve's closing tag.
    ''' </summary>
    Private Sub procesa_arco_landxml(ByVal numfichasc As Integer, ByVal lineatxt As String, ByRef longitudstr As String, ByRef radistr As String, ByRef azimutstr As String, ByRef azimutsalidastr As String, ByRef pkstr As String, ByRef xstr As String, ByRef ystr As String, ByRef zstr As String, ByRef xendstr As String, ByRef yendstr As String, ByRef zendstr As String)
        'Buscamos los datos landxml
        Dim cont As Integer
        Dim giro As String

        giro = ""
        cont = InStr(1, lineatxt, "rot", CompareMethod.Text)
        If cont <> 0 Then
            ' The offset 5 skips the three letters plus the equals sign and quote. The later
            ' offsets work the same way, for example 8 for length and 10 for dirStart.
            cont = cont + 5
            Do While cont <= Len(lineatxt) AndAlso Mid(lineatxt, cont, 1) <> Chr(34)
                giro = giro & Mid(lineatxt, cont, 1)
                cont += 1
            Loop
        End If
        'Longitud
        cont = InStr(1, lineatxt, "length", CompareMethod.Text)
        If cont <> 0 Then
            cont = cont + 8
            Do While cont <= Len(lineatxt) AndAlso Mid(lineatxt, cont, 1) <> Chr(34)
                longitudstr = longitudstr & Mid(lineatxt, cont, 1)
                cont += 1
            Loop
        End If
        'radio
        cont = InStr(1, lineatxt, "radius", CompareMethod.Text)
        If cont <> 0 Then
            cont = cont + 8
            Do While cont <= Len(lineatxt) AndAlso Mid(lineatxt, cont, 1) <> Chr(34)
                radistr = radistr & Mid(lineatxt, cont, 1)
                cont += 1
            Loop
        End If
        'acimut inicial
        cont = InStr(1, lineatxt, "dirStart", CompareMethod.Text)
        If cont <> 0 Then
            cont = cont + 10
            Do While cont <= Len(lineatxt) AndAlso Mid(lineatxt, cont, 1) <> Chr(34)
                azimutstr = azimutstr & Mid(lineatxt, cont, 1)
                cont += 1
            Loop
        End If
        'acimut final
        cont = InStr(1, lineatxt, "dirEnd", CompareMethod.Text)
        If cont <> 0 Then
            cont = cont + 8
            Do While cont <= Len(lineatxt) AndAlso Mid(lineatxt, cont, 1) <> Chr(34)
                azimutsalidastr = azimutsalidastr & Mid(lineatxt, cont, 1)
                cont += 1
            Loop
        End If
        'pk
        cont = InStr(1, lineatxt, "staStart", CompareMethod.Text)
        If cont <> 0 Then
            cont = cont + 10
            Do While cont <= Len(lineatxt) AndAlso Mid(lineatxt, cont, 1) <> Chr(34)
                pkstr = pkstr & Mid(lineatxt, cont, 1)
                cont += 1
            Loop
        End If
        ' A counter-clockwise curve is marked by a leading minus on the radius text, so radius
        ' "150" becomes "-150".
        If Trim(giro) = "ccw" Then radistr = Trim("-" & radistr)
        ' Lines are read until one contains the closing curve tag, and if the opening line already
        ' holds that tag, no line is read. The searches for "<Start" and "<End" match both the
        ' attribute form and the plain tag form. LineInput raises an error at end of file.
        Do While InStr(1, lineatxt, "</Curve>", CompareMethod.Text) = 0
            lineatxt = LineInput(numfichasc)
            cont = 0
            cont = InStr(1, lineatxt, "<Start", CompareMethod.Text)
            If cont <> 0 Then
                procesa_hz_start_landxml(numfichasc, lineatxt, xstr, ystr, zstr)
            End If
            cont = InStr(1, lineatxt, "<End", CompareMethod.Text)
            If cont <> 0 Then
                procesa_hz_end_landxml(numfichasc, lineatxt, xendstr, yendstr, zendstr)
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Accepts two layouts, "&lt;Start code" and "&lt;Start&gt;". In both the coordinates are on the
    ''' following lines or follow the tag on the same line. The first number is stored as y,
    ''' then x, then z.
    ''' </summary>
    Private Sub procesa_hz_start_landxml(ByVal numfichasc As Integer, ByVal lineatxt As String, ByRef xstr As String, ByRef ystr As String, ByRef zstr As String)
        'Buscamos los datos landxml
        Dim cont As Integer
        ' In the attribute form, the outer loop ends only on a line that begins with exactly eight
        ' spaces and "</". It usually ends earlier through Exit Sub, when a value reaches the end
        ' of its line.
        cont = InStr(1, lineatxt, "<Start code", CompareMethod.Text)
        If cont <> 0 Then
            Do While Mid(lineatxt, 1, 10) <> "        </"
                ' If the line closes with "</Start>", the values follow the ">" of the opening tag.
                If lineatxt.EndsWith("</Start>") Then
                    ' cont still points at the tag, so InStr finds the ">" that closes the opening
                    ' tag, and cont moves to the character after it.
                    cont = InStr(cont, lineatxt, ">") + 1
                Else
                    lineatxt = LineInput(numfichasc)
                    cont = 1
                End If
                ' Only the space character separates numbers, so a tab would be copied into a
                ' value. Past the end of the line, Mid returns an empty string, which ends this
                ' loop.
                Do While Mid(lineatxt, cont, 1) = " "
                    cont += 1
                Loop
                Do While Mid(lineatxt, cont, 1) <> " "
                    ystr = ystr & Mid(lineatxt, cont, 1)
                    cont += 1
                    If cont > Len(lineatxt) Then Exit Sub
                Loop
                Do While Mid(lineatxt, cont, 1) = " "
                    cont += 1
                Loop
                Do While Mid(lineatxt, cont, 1) <> " "
                    xstr = xstr & Mid(lineatxt, cont, 1)
                    cont += 1
                    If cont > Len(lineatxt) Then Exit Sub
                Loop
                Do While Mid(lineatxt, cont, 1) = " "
                    cont += 1
                Loop
                Do While Mid(lineatxt, cont, 1) <> " "
                    zstr = zstr & Mid(lineatxt, cont, 1)
                    cont += 1
                    ' Exit Sub ends the whole routine here. For a next line of "  100 200 300", y
                    ' gets 100, x gets 200 and z gets 300, and no further line is read.
                    If cont > Len(lineatxt) Then Exit Sub
                Loop
            Loop
        End If
        ' The plain tag form works the same way, except that reading a "<" ends the routine, so a
        ' closing tag on the same line never enters a value.
        cont = InStr(1, lineatxt, "<Start>", CompareMethod.Text)
        If cont <> 0 Then
            Do While Mid(lineatxt, 1, 10) <> "        </"
                If Mid(lineatxt, Len(lineatxt) - 7, 8) = "</Start>" Then
                    ' cont is the position of "<Start>", and adding its seven characters lands
                    ' just after the tag. For "<Start>100 200 300</Start>" at position 1, reading
                    ' starts at 8 and stops at the "<" after 300.
                    cont += 7
                Else
                    lineatxt = LineInput(numfichasc)
                    cont = 1
                End If
                Do While Mid(lineatxt, cont, 1) = " "
                    cont += 1
                Loop
                Do While Mid(lineatxt, cont, 1) <> " "
                    If Mid(lineatxt, cont, 1) = "<" Then Exit Sub
                    ystr = ystr & Mid(lineatxt, cont, 1)
                    cont += 1
                    If cont > Len(lineatxt) Then Exit Sub
                Loop
                Do While Mid(lineatxt, cont, 1) = " "
                    cont += 1
                Loop
                Do While Mid(lineatxt, cont, 1) <> " "
                    If Mid(lineatxt, cont, 1) = "<" Then Exit Sub
                    xstr = xstr & Mid(lineatxt, cont, 1)
                    cont += 1
                    If cont > Len(lineatxt) Then Exit Sub
                Loop
                Do While Mid(lineatxt, cont, 1) = " "
                    cont += 1
                Loop
                Do While Mid(lineatxt, cont, 1) <> " "
                    If Mid(lineatxt, cont, 1) = "<" Then Exit Sub
                    zstr = zstr & Mid(lineatxt, cont, 1)
                    cont += 1
                    If cont > Len(lineatxt) Then Exit Sub
                Loop
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Mirrors procesa_hz_start_landxml for a curve's end point: the first number goes to yendstr,
    ''' the second to xendstr and the third to zendstr.
    ''' </summary>
    Private Sub procesa_hz_end_landxml(ByVal numfichasc As Integer, ByVal lineatxt As String, ByRef xendstr As String, ByRef yendstr As String, ByRef zendstr As String)
        'Buscamos los datos landxml
        Dim cont As Integer
        cont = InStr(1, lineatxt, "<End code", CompareMethod.Text)
        If cont <> 0 Then
            Do While Mid(lineatxt, 1, 10) <> "        </"
                ' If the line closes with "</End>", the values follow the ">" of the opening tag.
                If lineatxt.EndsWith("</End>") Then
                    cont = InStr(cont, lineatxt, ">") + 1
                Else
                    lineatxt = LineInput(numfichasc)
                    cont = 1
                End If
                Do While Mid(lineatxt, cont, 1) = " "
                    cont += 1
                Loop
                Do While Mid(lineatxt, cont, 1) <> " "
                    yendstr = yendstr & Mid(lineatxt, cont, 1)
                    cont += 1
                    If cont > Len(lineatxt) Then Exit Sub
                Loop
                Do While Mid(lineatxt, cont, 1) = " "
                    cont += 1
                Loop
                Do While Mid(lineatxt, cont, 1) <> " "
                    xendstr = xendstr & Mid(lineatxt, cont, 1)
                    cont += 1
                    If cont > Len(lineatxt) Then Exit Sub
                Loop
                Do While Mid(lineatxt, cont, 1) = " "
                    cont += 1
                Loop
                Do While Mid(lineatxt, cont, 1) <> " "
                    zendstr = zendstr & Mid(lineatxt, cont, 1)
                    cont += 1
                    If cont > Len(lineatxt) Then Exit Sub
                Loop
            Loop
        End If
        cont = InStr(1, lineatxt, "<End>", CompareMethod.Text)
        If cont <> 0 Then
            Do While Mid(lineatxt, 1, 10) <> "        </"
                ' This checks the last six characters for the closing tag. When the tag is found,
                ' adding the five characters of "<End>" moves cont to the first value on that
                ' line.
                If Mid(lineatxt, Len(lineatxt) - 5, 6) = "</End>" Then
                    cont += 5
                Else
                    lineatxt = LineInput(numfichasc)
                    cont = 1
                End If
                Do While Mid(lineatxt, cont, 1) = " "
                    cont += 1
                Loop
                Do While Mid(lineatxt, cont, 1) <> " "
                    If Mid(lineatxt, cont, 1) = "<" Then Exit Sub
                    yendstr = yendstr & Mid(lineatxt, cont, 1)
                    cont += 1
                    If cont > Len(lineatxt) Then Exit Sub
                Loop
                Do While Mid(lineatxt, cont, 1) = " "
                    cont += 1
                Loop
                Do While Mid(lineatxt, cont, 1) <> " "
                    If Mid(lineatxt, cont, 1) = "<" Then Exit Sub
                    xendstr = xendstr & Mid(lineatxt, cont, 1)
                    cont += 1
                    If cont > Len(lineatxt) Then Exit Sub
                Loop
                Do While Mid(lineatxt, cont, 1) = " "
                    cont += 1
                Loop
                Do While Mid(lineatxt, cont, 1) <> " "
                    If Mid(lineatxt, cont, 1) = "<" Then Exit Sub
                    zendstr = zendstr & Mid(lineatxt, cont, 1)
                    cont += 1
                    If cont > Len(lineatxt) Then Exit Sub
                Loop
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Stores the tuples from row 1 in columns 1 to 3 of matriz, then fills columns 4 and 5 for
    ''' each row. matriz must already hold every tuple and five columns, because nothing checks its
    ''' size. total returns the number of rows written, which is zero for empty or all-blank text.
    ''' </summary>
    Private Sub rut_ObtencionConversion_Google(ByVal texto As String, ByRef matriz As Array, ByRef total As Integer)
        Dim cont As Integer
        Dim datum, texto2 As String
        Dim longitud, latitud, gh As String
        Dim descarto, descarto2, descarto3, descarto4 As Double
        Dim cota, cota2 As Double
        Dim cont2, len_cadena_entrada, tabulador, cont3 As Integer
        Dim descarto7, descarto8, descarto5, descarto6, huso As Double
        Dim x_utm, y_utm, resto1, resto2, resto3, resto4, resto5, resto6 As Double
        cont2 = 1 : cont = 0
        texto2 = texto
        Do
            len_cadena_entrada = Len(texto2)
            ' Strips leading spaces and tabs. Empty or all-blank text leaves nothing to read.
            If Len(texto2) = 0 Then Exit Do
            cont3 = Asc(Mid(texto2, 1, 1))
            If Mid(texto2, 1, 1) <> " " And cont3 <> 9 Then Exit Do
            texto2 = Mid(texto2, 2, len_cadena_entrada - 1)
        Loop
        Do While 1
            ' After the leading blanks, only spaces separate tuples, so a tab between tuples stays
            ' inside a tuple.
            tabulador = InStr(1, texto2, " ", CompareMethod.Text)
            ' A final tuple without a trailing space runs to the end of the text.
            If tabulador = 0 Then
                If Len(texto2) = 0 Then Exit Do
                tabulador = Len(texto2) + 1
            End If
            datum = Mid(texto2, 1, tabulador - 1)
            texto2 = Mid(texto2, tabulador + 1)
            ' Two spaces in a row leave an empty tuple, which is no point.
            If Len(datum) = 0 Then Continue Do
            longitud = ""
            latitud = ""
            gh = ""
            cont2 = 1
            'coordenada longitud
            tabulador = InStr(1, datum, ",", CompareMethod.Text)
            If tabulador <> 0 Then
                longitud = Mid(datum, 1, tabulador - 1)
                cont2 = tabulador + 1
            End If
            'coordenada latitud
            tabulador = InStr(cont2, datum, ",", CompareMethod.Text)
            If tabulador <> 0 Then
                latitud = Mid(datum, cont2, tabulador - cont2)
                cont2 = tabulador + 1
            ElseIf cont2 > 1 Then
                ' With one comma the rest is the latitude and the height is left empty.
                latitud = Mid(datum, cont2)
                cont2 = Len(datum) + 1
            End If
            gh = Mid(datum, cont2, Len(datum) - (cont2 - 1))
            cont = cont + 1
            ' Val reads the leading number with a dot as the decimal separator regardless of
            ' regional settings, and gives 0 for empty or non-numeric text.
            matriz(cont, 1) = Val(longitud)
            matriz(cont, 2) = Val(latitud)
            matriz(cont, 3) = Val(gh)
        Loop 'CIERRE DO WHILE 1
        total = cont
        For cont = 1 To total
            descarto = matriz(cont, 1) : descarto3 = matriz(cont, 2) : cota = matriz(cont, 3)
            'grados, minutos y segundos
            descarto7 = System.Math.Truncate(descarto)
            descarto = descarto - descarto7
            descarto8 = System.Math.Truncate(descarto * 60)
            descarto6 = ((descarto * 60) - descarto8) * 60
            'grados, minutos y segundos
            descarto5 = System.Math.Truncate(descarto3)
            descarto3 = descarto3 - descarto5
            descarto2 = System.Math.Truncate(descarto3 * 60)
            descarto4 = ((descarto3 * 60) - descarto2) * 60
            ' datum is reused here to carry the name passed to the projection routine, no longer a
            ' tuple.
            cota2 = cota : datum = "global"
            ' The longitude parts come before the latitude parts, each as degrees, minutes and
            ' seconds, followed by the height.
            FFtrans_Geodesicas_ProyectadasUTM(datum, descarto7, descarto8, descarto6, descarto5, descarto2, descarto4, cota2, huso, x_utm, y_utm, resto1, resto2, resto3, resto4, resto5, resto6) 'donde original esta en sexagesimal
            ' Whatever x_utm and y_utm hold after the call goes into columns 4 and 5. They are
            ' declared outside the loop, so nothing resets them between rows.
            matriz(cont, 4) = x_utm
            matriz(cont, 5) = y_utm
        Next
    End Sub

#End Region

End Module
