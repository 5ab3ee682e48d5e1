Imports Microsoft.VisualBasic.FileSystem

Partial Public Class Formgraficpunt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These methods only append characters to the coordinate strings and nothing here clears them,
    ''' so values read are joined to whatever the strings already held. Values stay as text and are
    ''' not parsed as numbers.
    ''' </summary>
    ''' <summary>
    ''' Reads the alignment start coordinates in the newer layout. Tokens on each line are split on
    ''' runs of spaces and taken in the order Y, X, Z.
    ''' </summary>
    Private Sub procesa_hz_start_landxml()

        'ara mirem si existeix preconstrucció 1a alineació 
        posicio = InStr(1, lineatxt, "<Start code", CompareMethod.Text)
        If posicio <> 0 Then
            ' The loop ends only on a line whose first ten characters are eight spaces followed by
            ' "</", so the closing tag must sit at exactly that indent. A closing line with any
            ' other indent is read as another coordinate line.
            While Mid(lineatxt, 1, 10) <> "        </"
                ' If the line closes with "</Start>", the values follow the ">" of the opening tag.
                If lineatxt.EndsWith("</Start>") Then
                    posicio = InStr(posicio, lineatxt, ">") + 1
                Else
                    lineatxt = LineInput(numfichasc)
                    posicio = 1
                End If
                'CASO1:  PRECONSTRUICIÓ
                'AL PRINCIPIO SACAMOS Y, Y, Z, D ÉSTE CASO TIENE <Start code="">
                'Primer saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem Y
                While Mid(lineatxt, posicio, 1) <> " "
                    ystr = ystr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then Exit Sub
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem x
                While Mid(lineatxt, posicio, 1) <> " "
                    xstr = xstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        ' Exit Sub leaves the whole method, so the "<Start>" check below is
                        ' skipped for this call.
                        Exit Sub
                    End If
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem la z
                While Mid(lineatxt, posicio, 1) <> " "
                    zstr = zstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
            End While
        End If
        'ara mirem si existeix alineació sense preconstrucció
        posicio = InStr(1, lineatxt, "<Start>", CompareMethod.Text)
        If posicio <> 0 Then
            While Mid(lineatxt, 1, 10) <> "        </"
                ' CASO 2: ALINEACIÓN SIN PRECONSTRUCIÓN
                'COMIENZA CON la tag <start> éste caso de alineación no existe, 
                'y Y, X, Z A
                'Primer trossejem la lectura per agafar la última linea.
                If Mid(lineatxt, Len(lineatxt) - 7, 8) = "</Start>" Then
                    ' posicio still holds where InStr found "<Start>", so adding the tag's 7
                    ' characters points at the first coordinate on the same line. Example: in "
                    ' <Start>1 2 3</Start>" the tag is found at 9 and reading begins at 16, the
                    ' "1".
                    posicio += 7
                Else
                    lineatxt = LineInput(numfichasc)
                    posicio = 1
                End If
                'Primer saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem Y
                While Mid(lineatxt, posicio, 1) <> " "
                    ' Hitting "<" means the closing tag has been reached on this line. The whole
                    ' method ends, so no further lines are read.
                    If Mid(lineatxt, posicio, 1) = "<" Then
                        Exit Sub
                    End If
                    ystr = ystr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem x
                While Mid(lineatxt, posicio, 1) <> " "
                    If Mid(lineatxt, posicio, 1) = "<" Then
                        Exit Sub
                    End If
                    xstr = xstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem la z
                While Mid(lineatxt, posicio, 1) <> " "
                    If Mid(lineatxt, posicio, 1) = "<" Then
                        Exit Sub
                    End If
                    zstr = zstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
            End While
        End If
    End Sub
    ''' <summary>
    ''' Same steps as the start reader, for the end tag, filling yendstr, xendstr and zendstr.
    ''' </summary>
    Private Sub procesa_hz_end_landxml()
        'ara mirem si existeix preconstrucció 2a alineació 
        posicio = InStr(1, lineatxt, "<End code", CompareMethod.Text)
        If posicio <> 0 Then
            While Mid(lineatxt, 1, 10) <> "        </"
                ' If the line closes with "</End>", the values follow the ">" of the opening tag.
                If lineatxt.EndsWith("</End>") Then
                    posicio = InStr(posicio, lineatxt, ">") + 1
                Else
                    lineatxt = LineInput(numfichasc)
                    posicio = 1
                End If
                'CASO1:  PRECONSTRUICIÓ
                'AL PRINCIPIO SACAMOS Y, Y, Z, D ÉSTE CASO TIENE <Start code="">
                'Primer saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem Y
                While Mid(lineatxt, posicio, 1) <> " "
                    yendstr = yendstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem x
                While Mid(lineatxt, posicio, 1) <> " "
                    xendstr = xendstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem la z
                While Mid(lineatxt, posicio, 1) <> " "
                    zendstr = zendstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
            End While
        End If
        'ara mirem si existeix alineació sense preconstrucció
        posicio = InStr(1, lineatxt, "<End>", CompareMethod.Text)
        If posicio <> 0 Then
            While Mid(lineatxt, 1, 10) <> "        </"
                ' CASO 2: ALINEACIÓN SIN PRECONSTRUCIÓN
                'COMIENZA CON la tag <start> éste caso de alineación no existe, 
                'y Y, X, Z A
                'Primer trossejem la lectura per agafar la última linea.
                If Mid(lineatxt, Len(lineatxt) - 5, 6) = "</End>" Then
                    ' Adding the 5 characters of "<End>" to the InStr position moves reading to
                    ' just past the opening tag on the same line.
                    posicio += 5
                Else
                    lineatxt = LineInput(numfichasc)
                    posicio = 1
                End If
                'Primer saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem Y
                While Mid(lineatxt, posicio, 1) <> " "
                    If Mid(lineatxt, posicio, 1) = "<" Then
                        Exit Sub
                    End If
                    yendstr = yendstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem x
                While Mid(lineatxt, posicio, 1) <> " "
                    If Mid(lineatxt, posicio, 1) = "<" Then
                        Exit Sub
                    End If
                    xendstr = xendstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem la z
                While Mid(lineatxt, posicio, 1) <> " "
                    If Mid(lineatxt, posicio, 1) = "<" Then
                        Exit Sub
                    End If
                    zendstr = zendstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
            End While
        End If
    End Sub
    ''' <summary>
    ''' Start coordinates in the older layout. Here the coordinates always come on the lines after
    ''' the opening tag, so a line is read before any token is taken.
    ''' </summary>
    Private Sub procesa_hz_start_anterior()
        'ara mirem si existeix preconstrucció 1a alineació 
        posicio = InStr(1, lineatxt, "<Start code", CompareMethod.Text)
        If posicio <> 0 Then
            While Mid(lineatxt, 1, 10) <> "        </"
                lineatxt = LineInput(numfichasc)
                'CASO1:  PRECONSTRUICIÓ
                'AL PRINCIPIO SACAMOS Y, Y, Z, D ÉSTE CASO TIENE <Start code="">
                'Primer saltem els espais
                posicio = 1
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem Y
                While Mid(lineatxt, posicio, 1) <> " "
                    ystr = ystr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then Exit Sub
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem x
                While Mid(lineatxt, posicio, 1) <> " "
                    xstr = xstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem la z
                While Mid(lineatxt, posicio, 1) <> " "
                    zstr = zstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
            End While
        End If
        'ara mirem si existeix alineació sense preconstrucció
        posicio = InStr(1, lineatxt, "<Start>", CompareMethod.Text)
        If posicio <> 0 Then
            'Saltem els espais
            'Primer saltem el <Start></Start>
            While Mid(lineatxt, 1, 10) <> "        </"
                ' CASO 2: ALINEACIÓN SIN PRECONSTRUCIÓN
                'COMIENZA CON la tag <start> éste caso de alineación no existe, 
                'y Y, X, Z A
                lineatxt = LineInput(numfichasc)
                posicio = 1
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem Y
                While Mid(lineatxt, posicio, 1) <> " "
                    ystr = ystr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then Exit Sub
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem x
                While Mid(lineatxt, posicio, 1) <> " " And Mid(lineatxt, posicio, 1) <> "<"
                    xstr = xstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem la z
                While Mid(lineatxt, posicio, 1) <> " "
                    zstr = zstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
            End While
        End If

    End Sub
    ''' <summary>
    ''' Older-layout end reader, with the same steps as the start reader, filling the end strings.
    ''' </summary>
    Private Sub procesa_hz_end_anterior()
        'ara mirem si existeix preconstrucció 2a alineació 
        posicio = InStr(1, lineatxt, "<End code", CompareMethod.Text)
        If posicio <> 0 Then
            While Mid(lineatxt, 1, 10) <> "        </"
                lineatxt = LineInput(numfichasc)
                'CASO1:  PRECONSTRUICIÓ
                'AL PRINCIPIO SACAMOS Y, Y, Z, D ÉSTE CASO TIENE <Start code="">
                'Primer saltem els espais
                posicio = 1
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem Y
                While Mid(lineatxt, posicio, 1) <> " "
                    yendstr = yendstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then Exit Sub
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem x
                While Mid(lineatxt, posicio, 1) <> " "
                    xendstr = xendstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem la z
                While Mid(lineatxt, posicio, 1) <> " "
                    zendstr = zendstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
            End While
        End If
        'ara mirem si existeix alineació sense preconstrucció
        posicio = InStr(1, lineatxt, "<End>", CompareMethod.Text)
        If posicio <> 0 Then
            'Saltem els espais
            'Primer saltem el <End></End>
            While Mid(lineatxt, 1, 10) <> "        </"
                ' CASO 2: ALINEACIÓN SIN PRECONSTRUCIÓN
                'COMIENZA CON la tag <start> éste caso de alineación no existe, 
                'y Y, X, Z A
                lineatxt = LineInput(numfichasc)
                posicio = 1
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem Y
                While Mid(lineatxt, posicio, 1) <> " "
                    yendstr = yendstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then Exit Sub
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem x
                While Mid(lineatxt, posicio, 1) <> " "
                    xendstr = xendstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
                'Saltem els espais
                While Mid(lineatxt, posicio, 1) = " "
                    posicio += 1
                End While
                'Agafem la z
                While Mid(lineatxt, posicio, 1) <> " "
                    zendstr = zendstr & Mid(lineatxt, posicio, 1)
                    posicio += 1
                    If posicio > Len(lineatxt) Then
                        Exit Sub
                    End If
                End While
            End While
        End If

    End Sub
    ''' <summary>
    ''' MouseMove sets the hover image boto_2 with dark red text and MouseLeave puts back boto_1
    ''' with white text. Each navigation button uses this same pair.
    ''' </summary>
    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        salir.BackgroundImage = My.Resources.Resources.boto_1
        salir.ForeColor = Color.White
    End Sub
    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        salir.BackgroundImage = My.Resources.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub
    Private Sub primerperfil_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        primerperfil.BackgroundImage = My.Resources.Resources.boto_1
        primerperfil.ForeColor = Color.White
    End Sub
    Private Sub primerperfil_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        primerperfil.BackgroundImage = My.Resources.Resources.boto_2
        primerperfil.ForeColor = Color.DarkRed
    End Sub
    Private Sub menosperfil_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        menosperfil.BackgroundImage = My.Resources.Resources.boto_1
        menosperfil.ForeColor = Color.White
    End Sub
    Private Sub menosperfil_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        menosperfil.BackgroundImage = My.Resources.Resources.boto_2
        menosperfil.ForeColor = Color.DarkRed
    End Sub
    Private Sub masperfil_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        masperfil.BackgroundImage = My.Resources.Resources.boto_1
        masperfil.ForeColor = Color.White
    End Sub
    Private Sub masperfil_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        masperfil.BackgroundImage = My.Resources.Resources.boto_2
        masperfil.ForeColor = Color.DarkRed
    End Sub
    Private Sub ultimoperfil_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ultimoperfil.BackgroundImage = My.Resources.Resources.boto_1
        ultimoperfil.ForeColor = Color.White
    End Sub
    Private Sub ultimoperfil_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ultimoperfil.BackgroundImage = My.Resources.Resources.boto_2
        ultimoperfil.ForeColor = Color.DarkRed
    End Sub
    ''' <summary>
    ''' Zoom buttons swap only their image between the _1 and _2 versions. Their text colour is left
    ''' unchanged.
    ''' </summary>
    Private Sub zoommenos_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        zoommenos.BackgroundImage = My.Resources.Resources.lupamenos_1
    End Sub
    Private Sub zoommenos_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        zoommenos.BackgroundImage = My.Resources.Resources.lupamenos_2
    End Sub
    Private Sub zoommas_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        zoommas.BackgroundImage = My.Resources.Resources.lupamas_1
    End Sub
    Private Sub zoommas_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        zoommas.BackgroundImage = My.Resources.Resources.lupamas_2
    End Sub
    Private Sub zoomtot_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        zoomtot.BackgroundImage = My.Resources.Resources.lupatot_1
    End Sub
    Private Sub zoomtot_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        zoomtot.BackgroundImage = My.Resources.Resources.lupatot_2
    End Sub
    Private Sub zoomventana_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        zoomventana.BackgroundImage = My.Resources.Resources.lupaventa_1
    End Sub
    Private Sub zoomventana_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        zoomventana.BackgroundImage = My.Resources.Resources.lupaventa_2
    End Sub

End Class
