' Holds the section-drawing part of a form that edits a profile as rows of seven text columns (a
' segment type, then numeric values). The rows being edited sit in matfilas (0 to totmedio), and
' saved layers sit in matfilasTot (0 to totmedioTot), each headed by a row whose first column
' starts with "[". Guardar_Capa replaces a saved layer with the current rows. pinta_sec rebuilds
' the picture box bitmap with axes, then copies rows into matfilasdibu and calls pintar_secmentos.
' That routine walks the rows with a running pen position, drawing lines directly and arcs through
' pinta_arco3. The combo and text-box handlers enable the inputs each segment type takes and move
' focus on Enter.
Partial Public Class Formsecctunel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Removes the block stored under nombrecapa in matfilasTot and appends a fresh copy of it,
    ''' built from matfilas, at the end of the list. For example, with totmedioTot = 9, the layer
    ''' header at row 3, its rows at 4 to 5 and the next header at 6, the header and two rows go to
    ''' 10 to 12 (totmedioTot 12). Rows 6 to 12 then move up to 3 to 9, and totmedioTot ends at 9.
    ''' </summary>
    Private Sub Guardar_Capa(ByVal nombrecapa As String)
        Dim c, d As Integer
        Dim primre, ultre, comc As Integer
        comc = 0
        ' primre is the header row whose trimmed name matches, and ultre is the last row before
        ' the next "[" header or the end of the list.
        For c = comc To totmedioTot
            If Trim(matfilasTot(c, 1)) = Trim(nombrecapa) Then
                primre = c
                If c = totmedioTot Then
                    ultre = c
                    Exit For
                Else
                    ' On the last row, a non-header ends the block there, while a header there
                    ' ends it one row earlier, through the Else branch.
                    For d = c + 1 To totmedioTot
                        If d = totmedioTot And Mid(Trim(matfilasTot(d, 1)), 1, 1) <> "[" Then
                            ultre = totmedioTot
                            Exit For
                        Else
                            If Mid(Trim(matfilasTot(d, 1)), 1, 1) = "[" Then
                                ultre = d - 1
                                Exit For
                            End If
                        End If
                    Next
                    Exit For
                End If
            End If
        Next
        ' The header row keeps only the name, and columns 2 to 7 are blanked so it carries no
        ' segment data.
        totmedioTot = totmedioTot + 1
        matfilasTot(totmedioTot, 1) = nombrecapa
        For d = 2 To 7
            matfilasTot(totmedioTot, d) = ""

        Next
        ' Columns 1 to 7 of every edited row are appended right after the new header, which makes
        ' the new block contiguous.
        For d = 0 To totmedio
            totmedioTot = totmedioTot + 1
            matfilasTot(totmedioTot, 1) = matfilas(d, 1)
            matfilasTot(totmedioTot, 2) = matfilas(d, 2)
            matfilasTot(totmedioTot, 3) = matfilas(d, 3)
            matfilasTot(totmedioTot, 4) = matfilas(d, 4)
            matfilasTot(totmedioTot, 5) = matfilas(d, 5)
            matfilasTot(totmedioTot, 6) = matfilas(d, 6)
            matfilasTot(totmedioTot, 7) = matfilas(d, 7)
        Next
        ' Each row after the old block, the newly appended block included, moves down to start at
        ' primre, which overwrites the old header and its rows.
        c = primre - 1
        For d = ultre + 1 To totmedioTot
            c = c + 1
            matfilasTot(c, 1) = matfilasTot(d, 1)
            matfilasTot(c, 2) = matfilasTot(d, 2)
            matfilasTot(c, 3) = matfilasTot(d, 3)
            matfilasTot(c, 4) = matfilasTot(d, 4)
            matfilasTot(c, 5) = matfilasTot(d, 5)
            matfilasTot(c, 6) = matfilasTot(d, 6)
            matfilasTot(c, 7) = matfilasTot(d, 7)
        Next
        ' The old block held ultre - primre + 1 rows, so the count shrinks by that much to drop
        ' the stale duplicates now left at the tail.
        totmedioTot = totmedioTot - (ultre - primre) - 1
    End Sub

    ''' <summary>
    ''' Redraws the whole picture from scratch. Ver = 1 shows only the edited rows, while Ver = 2
    ''' first shows every other saved layer in OrangeRed and then the edited rows on top.
    ''' </summary>
    Private Sub pinta_sec()
        Dim c, d As Integer
        If g IsNot Nothing Then g.Dispose()
        ' Only the bitmap this box shows is released: bmp is shared, and another graphic window
        ' may still show the one it made.
        If bmp IsNot Nothing And Me.ventagraf.Image Is bmp Then
            Me.ventagraf.Image = Nothing
            bmp.Dispose()
        End If
        ' The bitmap matches the box's current size, so a resize takes effect on the next redraw,
        ' and g draws into it for the shared drawing helpers.
        bmp = New Bitmap(Me.ventagraf.Width, Me.ventagraf.Height)
        g = Graphics.FromImage(bmp)
        Me.ventagraf.Image = bmp
        pintacolor = Color.LightGray
        pintatipolinea = 1
        ' World origin is at pixel (increx, Height - increy). The y axis is flipped, so positive y
        ' goes up the screen, the same mapping every segment below uses.
        xextremo1 = 0 : yextremo1 = Me.ventagraf.Height - increy
        xextremo2 = Me.ventagraf.Width : yextremo2 = Me.ventagraf.Height - increy
        pinta_recta()
        xextremo1 = increx : yextremo1 = 0
        xextremo2 = increx : yextremo2 = Me.ventagraf.Height
        pinta_recta()
        ' Tick marks at each whole unit from -50 to 50 on both axes, each reaching half a unit
        ' (0.5 * escala pixels) either side of its axis.
        For c = -50 To 50
            xextremo1 = increx + c * escala : yextremo1 = Me.ventagraf.Height - (increy + 0.5 * escala)
            xextremo2 = increx + c * escala : yextremo2 = Me.ventagraf.Height - (increy + -0.5 * escala)
            pinta_recta()
            xextremo1 = increx + 0.5 * escala : yextremo1 = Me.ventagraf.Height - (increy + c * escala)
            xextremo2 = increx + -0.5 * escala : yextremo2 = Me.ventagraf.Height - (increy + c * escala)
            pinta_recta()
        Next
        xextremo1 = Me.ventagraf.Width - 15 : yextremo1 = Me.ventagraf.Height - increy - 5
        pintacolor = Color.Black
        cadenatext = "X"
        pinta_texto()
        xextremo1 = increx + 7 : yextremo1 = 15
        pintacolor = Color.Black
        cadenatext = "Y"
        pinta_texto()

        ' The drawing routine reads only matfilasdibu and totmediodibu, so the rows being edited
        ' are copied there first. principal = True enables the Magenta highlight of the row at
        ' registro.
        If Ver = 1 Then
            For c = 0 To totmedio
                matfilasdibu(c, 1) = matfilas(c, 1)
                matfilasdibu(c, 2) = matfilas(c, 2)
                matfilasdibu(c, 3) = matfilas(c, 3)
                matfilasdibu(c, 4) = matfilas(c, 4)
                matfilasdibu(c, 5) = matfilas(c, 5)
                matfilasdibu(c, 6) = matfilas(c, 6)
                matfilasdibu(c, 7) = matfilas(c, 7)
            Next
            totmediodibu = totmedio
            principal = True
            pintar_secmentos()
        End If

        ' Only header rows start a copy. The layer named in ListCap is skipped here because its
        ' edited rows in matfilas are drawn last, over the others.
        If Ver = 2 Then
            For c = 0 To totmedioTot
                If Mid(Trim(matfilasTot(c, 1)), 1, 1) = "[" Then
                    If Trim(matfilasTot(c, 1)) <> Trim(ListCap.Text) Then
                        ' Starting at -1 means a header with no rows before the next "[" leaves
                        ' totmediodibu at -1, and pintar_secmentos then draws nothing for it.
                        totmediodibu = -1
                        For d = c + 1 To totmedioTot
                            If Mid(Trim(matfilasTot(d, 1)), 1, 1) = "[" Then
                                Exit For
                            Else
                                totmediodibu = totmediodibu + 1
                                matfilasdibu(totmediodibu, 1) = matfilasTot(d, 1)
                                matfilasdibu(totmediodibu, 2) = matfilasTot(d, 2)
                                matfilasdibu(totmediodibu, 3) = matfilasTot(d, 3)
                                matfilasdibu(totmediodibu, 4) = matfilasTot(d, 4)
                                matfilasdibu(totmediodibu, 5) = matfilasTot(d, 5)
                                matfilasdibu(totmediodibu, 6) = matfilasTot(d, 6)
                                matfilasdibu(totmediodibu, 7) = matfilasTot(d, 7)
                            End If
                        Next
                        principal = False
                        pintar_secmentos()
                    End If
                End If
            Next
            ' Drawn after the background layers so the edited section and its highlighted row stay
            ' visible where they overlap.
            For c = 0 To totmedio
                matfilasdibu(c, 1) = matfilas(c, 1)
                matfilasdibu(c, 2) = matfilas(c, 2)
                matfilasdibu(c, 3) = matfilas(c, 3)
                matfilasdibu(c, 4) = matfilas(c, 4)
                matfilasdibu(c, 5) = matfilas(c, 5)
                matfilasdibu(c, 6) = matfilas(c, 6)
                matfilasdibu(c, 7) = matfilas(c, 7)
            Next
            totmediodibu = totmedio
            principal = True
            pintar_secmentos()
        End If

    End Sub

    ''' <summary>
    ''' Draws rows 0 to totmediodibu in order. A pen position (x1, y1) in world units carries from
    ''' each segment to the next, so relative lines and arcs depend on the rows above them. Each
    ''' segment is mapped to pixels by increx + x * escala and Height - (increy + y * escala). An
    ''' "Arc FR" whose end point is too far away shows a message and stops the rest of the drawing.
    ''' </summary>
    Private Sub pintar_secmentos()
        Dim pi As Double = 3.14159274
        Dim factconv As Double
        Dim c As Integer
        Dim tipotraz, apoyo, inclinado As String
        Dim x1, y1, dx, dy, alfa, beta, pendiente, angulo As Single
        Dim aa, bb, cc, x2, y2, x3, y3, a, b, c1, c2, d, e As Double
        Dim restau1, restaf, longarco, xx22, yy22 As Double
        Dim raizantf, radex1, radex2, raizanti As Double
        Dim extre, extrex, extrey As Boolean
        factconv = 360 / (2 * pi)
        pintacolor = Color.Blue
        ' In the main drawing the row at index registro is Magenta and the others Blue. Every row
        ' of a background layer is OrangeRed.
        For c = 0 To totmediodibu
            If principal = True Then
                If c = registro Then
                    pintacolor = Color.Magenta
                Else
                    pintacolor = Color.Blue
                End If
            Else
                pintacolor = Color.OrangeRed
            End If
            ' Columns are read by position: 2 and 3 as dx and dy, 4 as a slope, 5 as an angle, 6
            ' as a radius and 7 as a direction flag. Val turns blank or non-numeric text into 0.
            tipotraz = Trim(matfilasdibu(c, 1))
            dx = Val(matfilasdibu(c, 2))
            dy = Val(matfilasdibu(c, 3))
            pendiente = Val(matfilasdibu(c, 4))
            angulo = Val(matfilasdibu(c, 5))
            radio = Val(matfilasdibu(c, 6))
            apoyo = matfilasdibu(c, 7)
            ' Sets the pen to the absolute point (dx, dy) and marks it with a small circle. The
            ' circle's size goes through the shared radio, overwriting the row's value.
            If tipotraz = "Punto I" Then
                radio = 2
                xextremo1 = increx + dx * escala : yextremo1 = ventagraf.Height - (increy + dy * escala)
                pinta_circulo()
                x1 = dx : y1 = dy
            End If
            ' Relative line: draws from the pen to the pen plus (dx, dy), then moves the pen to
            ' the end.
            If tipotraz = "Línea HV" Then
                xextremo1 = increx + x1 * escala : yextremo1 = ventagraf.Height - (increy + y1 * escala)
                xextremo2 = increx + (x1 + dx) * escala : yextremo2 = ventagraf.Height - (increy + (y1 + dy) * escala)
                pinta_recta()
                x1 = x1 + dx : y1 = y1 + dy
            End If
            If tipotraz = "Línea PD" Then
                ' dy comes from the run and a slope in percent, so dx = 10 with pendiente = 5
                ' gives dy = 0.5 and overrides the row's own dy.
                dy = dx * pendiente / 100

                xextremo1 = increx + x1 * escala : yextremo1 = ventagraf.Height - (increy + y1 * escala)
                xextremo2 = increx + (x1 + dx) * escala : yextremo2 = ventagraf.Height - (increy + (y1 + dy) * escala)
                pinta_recta()
                x1 = x1 + dx : y1 = y1 + dy
            End If
            ' Draws a line from the pen to the absolute point (dx, dy) and marks that point. x1
            ' and y1 are left as they were.
            If tipotraz = "Línea F" Then
                xextremo1 = increx + x1 * escala : yextremo1 = ventagraf.Height - (increy + y1 * escala)
                xextremo2 = increx + dx * escala : yextremo2 = ventagraf.Height - (increy + dy * escala)
                pinta_recta()
                radio = 2
                xextremo1 = increx + dx * escala : yextremo1 = ventagraf.Height - (increy + dy * escala)
                pinta_circulo()
            End If
            ' Arc about the centre (dx, dy), starting at the pen. The radius is the pen's distance
            ' from that centre, and the column 5 angle sets the sweep.
            If tipotraz = "Arc CA" Then
                radio = Math.Sqrt((x1 - dx) ^ 2 + (y1 - dy) ^ 2)
                inclinado = "D"
                beta = y1 - dy
                alfa = x1 - dx
                ' Atan2 gives the direction from centre to pen in radians, from -pi to pi, and
                ' negative values are moved into 0 to 2pi.
                angini = Math.Atan2(beta, alfa)
                If angini < 0 Then
                    angini = 2 * pi + angini
                End If
                ' After conver_pi_cen the arithmetic below treats 400 as a full turn and 100 as a
                ' quarter turn.
                angconvert = angini
                conver_pi_cen()
                angini = angconvert
                ' inclinado is always "D" on this path, so the start azimuth is the radius
                ' direction turned a quarter turn forward, wrapped back below 400.
                If inclinado = "D" Then
                    angini = angini + 100
                    If angini > 400 Then
                        angini = angini - 400
                    End If
                End If
                If inclinado = "I" Then
                    angini = angini - 100
                    If angini < 0 Then
                        angini = angini + 400
                    End If
                End If
                ' Arc length is the circumference times the swept share of 400. For example, radio
                ' = 10 and angulo = 100 give 2 * pi * 10 * 100 / 400, about 15.71.
                longarco = 2 * pi * radio * angulo / 400
                If inclinado = "D" Then
                    radiotrazo = radio
                Else
                    radiotrazo = -radio
                End If
                ' pinta_arco3 reads these shared fields, and its end point in xxxpos, yyypos
                ' becomes the new pen.
                xx1 = x1 : yy1 = y1 : longitrazo = longarco : acimuttrazo = angini
                pinta_arco3()
                x1 = xxxpos : y1 = yyypos
            End If
            ' Same as "Arc CA" with the centre fixed at the origin, so column 2 and 3 values are
            ' not read.
            If tipotraz = "Arc A" Then
                radio = Math.Sqrt((x1 - 0) ^ 2 + (y1 - 0) ^ 2)
                inclinado = "D"
                beta = y1 - 0
                alfa = x1 - 0
                angini = Math.Atan2(beta, alfa)
                If angini < 0 Then
                    angini = 2 * pi + angini
                End If
                angconvert = angini
                conver_pi_cen()
                angini = angconvert
                If inclinado = "D" Then
                    angini = angini + 100
                    If angini > 400 Then
                        angini = angini - 400
                    End If
                End If
                If inclinado = "I" Then
                    angini = angini - 100
                    If angini < 0 Then
                        angini = angini + 400
                    End If
                End If
                longarco = 2 * pi * radio * angulo / 400
                If inclinado = "D" Then
                    radiotrazo = radio
                Else
                    radiotrazo = -radio
                End If
                xx1 = x1 : yy1 = y1 : longitrazo = longarco : acimuttrazo = angini
                pinta_arco3()
                x1 = xxxpos : y1 = yyypos
            End If
            ' Arc of a given radius (column 6) from the pen to the end point (dx, dy). Column 7
            ' picks the direction: "NO", in any case, means "D", and anything else means "I".
            If tipotraz = "Arc FR" Then

                x3 = x1 : y3 = y1
                ' When the two points share an x or a y, tiny offsets are added to the end point
                ' and radius. This keeps the divisor e (and d) off zero, and the offsets are
                ' removed again once the centre is found.
                If x1 = dx Or y1 = dy Then
                    radio = radio + 0.00001
                    extre = True
                Else
                    extre = False
                End If
                If x1 = dx Then
                    dx = dx + 0.000001
                    extrex = True
                Else
                    extrex = False
                End If
                If y1 = dy Then
                    dy = dy + 0.000001
                    extrey = True
                Else
                    extrey = False
                End If
                x2 = dx : y2 = dy
                dista = Math.Sqrt((x3 - x2) ^ 2 + (y3 - y2) ^ 2)
                ' No circle of this radius passes through two points more than a diameter apart. A
                ' gap of up to 0.002 over the diameter is absorbed by growing the radius by 0.001,
                ' and a larger gap shows frase15 and abandons the remaining rows.
                If dista > 2 * radio Then
                    If dista > 2 * (radio + 0.001) Then
                        mensaje(frase15, "A", frase0, respuesta)
                        Exit Sub
                    Else
                        radio = radio + 0.001
                    End If
                End If
                ' Writing each circle as x^2 + y^2 - 2x*xi - 2y*yi + ci = 0 and subtracting gives
                ' d*x + e*y = c2, so the centre lies on y = a - b*x. cc and c1 hold xi^2 + yi^2 -
                ' r^2 for the pen and the end point.
                cc = x3 ^ 2 + y3 ^ 2 - radio ^ 2
                c1 = x2 ^ 2 + y2 ^ 2 - radio ^ 2
                c2 = c1 - cc
                d = 2 * (x2 - x3)
                e = 2 * (y2 - y3)
                a = c2 / e : If c2 = 0 Then a = 0
                b = d / e : If d = 0 Then b = 0
                If e = 0 Then
                    a = 999999
                    b = 999999
                End If
                aa = b ^ 2 + 1
                bb = 2 * y3 * b - 2 * a * b - 2 * x3
                cc = -(2 * y3 * a) + a ^ 2 + cc
                ' Putting y = a - b*x into the circle about the pen gives (1 + b^2)x^2 + bb*x + cc
                ' = 0, and its two roots are the x values of the two possible centres.
                raizanti = (-bb + Math.Sqrt(bb ^ 2 - 4 * aa * cc)) / (2 * aa)
                raizantf = (-bb - Math.Sqrt(bb ^ 2 - 4 * aa * cc)) / (2 * aa)
                radex1 = a - b * raizanti
                radex2 = a - b * raizantf
                ' Whatever the direction, the centre with the smaller y is taken.
                If radex1 < radex2 Then
                    xx22 = raizanti : yy22 = radex1
                Else
                    xx22 = raizantf : yy22 = radex2
                End If
                ' The centre is rounded to 3 decimals, and the offsets added above are then taken
                ' back off the radius and end point.
                xx22 = Math.Round(xx22, 3) : yy22 = Math.Round(yy22, 3)
                If extre Then
                    radio = radio - 0.00001
                End If
                If extrex Then
                    dx = dx - 0.000001
                End If
                If extrey Then
                    dy = dy - 0.000001
                End If
                ' The start azimuth is built as in the other arcs, but "I" turns it a quarter turn
                ' back instead of forward. restau1 keeps the unturned angle of the pen around the
                ' centre for the sweep below.
                If UCase(apoyo) = "NO" Then
                    inclinado = "D"
                Else
                    inclinado = "I"
                End If
                beta = y1 - yy22
                alfa = x1 - xx22
                angini = Math.Atan2(beta, alfa)
                If angini < 0 Then
                    angini = 2 * pi + angini
                End If
                angconvert = angini
                conver_pi_cen()
                angini = angconvert
                restau1 = angini
                If inclinado = "D" Then
                    angini = angini + 100
                    If angini > 400 Then
                        angini = angini - 400
                    End If
                End If
                If inclinado = "I" Then
                    angini = angini - 100
                    If angini < 0 Then
                        angini = angini + 400
                    End If
                End If

                ' The same conversion for the end point, with restaf keeping its unturned angle.
                If UCase(apoyo) = "NO" Then
                    inclinado = "D"
                Else
                    inclinado = "I"
                End If
                beta = dy - yy22
                alfa = dx - xx22
                angfin = Math.Atan2(beta, alfa)
                If angfin < 0 Then
                    angfin = 2 * pi + angfin
                End If
                angconvert = angfin
                conver_pi_cen()
                angfin = angconvert
                restaf = angfin
                If inclinado = "D" Then
                    angfin = angfin + 100
                    If angfin > 400 Then
                        angfin = angfin - 400
                    End If
                End If
                If inclinado = "I" Then
                    angfin = angfin - 100
                    If angfin < 0 Then
                        angfin = angfin + 400
                    End If
                End If
                ' Sweep is measured forward for "D" and backward for "I", wrapping through 400.
                ' For example, "D" with restau1 = 350 and restaf = 50 gives 400 - 350 + 50 = 100.
                If UCase(apoyo) = "NO" Then
                    If restau1 < restaf Then
                        angulo = restaf - restau1
                    Else
                        angulo = 400 - restau1 + restaf
                    End If
                Else
                    If restau1 > restaf Then
                        angulo = restau1 - restaf
                    Else
                        angulo = 400 - restaf + restau1
                    End If
                End If
                ' A negative radiotrazo tells pinta_arco3 to bend the other way for "I".
                longarco = 2 * pi * radio * angulo / 400
                If inclinado = "D" Then
                    radiotrazo = radio
                Else
                    radiotrazo = -radio
                End If
                xx1 = x1 : yy1 = y1 : longitrazo = longarco : acimuttrazo = angini
                pinta_arco3()
                x1 = xxxpos : y1 = yyypos
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws an arc as 30 straight chords. It starts at (xx1, yy1) with azimuth acimuttrazo, and
    ''' the sign of radiotrazo gives the bend side. The end point is left in xxxpos, yyypos for the
    ''' caller.
    ''' </summary>
    Private Sub pinta_arco3()
        Dim c, d As Double
        Dim restoaz, restaf, xx22, yy22 As Double

        ' A zero length or radius draws nothing and returns the start as the end point.
        If longitrazo = 0 Or radiotrazo = 0 Then
            xxxpos = xx1 : yyypos = yy1
            Exit Sub
        End If
        ' analiza_circulo works on these shared fields: the start in xtraz and ytraz, the azimuth
        ' in aztraz and the radius in radiotraz.
        xtraz = xx1 : ytraz = yy1
        aztraz = acimuttrazo
        c = longitrazo
        radiotraz = radiotrazo
        longitraz = c
        ' Step length is one thirtieth of the arc, for example 15.71 / 30 = 0.5236.
        d = c / 30
        xx22 = xx1 : yy22 = yy1
        longitraz = d
        ' longitraz grows by one step each pass, and the point analiza_circulo leaves in xsal,
        ' ysal is joined to the previous point. The 0.000001 margin lets the thirtieth pass run
        ' even when the summed steps land a hair above c.
        Do
            analiza_circulo()
            xxxpos = xsal : yyypos = ysal
            xx1 = xx22 : yy1 = yy22
            restoaz = xxxpos
            restaf = yyypos
            xextremo1 = increx + xx22 * escala : yextremo1 = ventagraf.Height - (increy + yy22 * escala)
            xextremo2 = increx + xxxpos * escala : yextremo2 = ventagraf.Height - (increy + yyypos * escala)
            pinta_recta()
            xx22 = xxxpos : yy22 = yyypos
            longitraz = longitraz + d
        Loop Until longitraz > c + 0.000001
    End Sub

    ''' <summary>
    ''' Redraws when this option changes. None of these three handlers has a Handles clause, so they
    ''' run only where they are wired up.
    ''' </summary>
    Private Sub opcionx1_CheckedChanged(ByVal sender As Object, _
                ByVal e As EventArgs)
        pinta_sec()
    End Sub

    Private Sub opcionx2_CheckedChanged(ByVal sender As Object, _
                ByVal e As EventArgs)
        pinta_sec()
    End Sub

    Private Sub opcionx4_CheckedChanged(ByVal sender As Object, _
                ByVal e As EventArgs)
        pinta_sec()
    End Sub

    ''' <summary>
    ''' Enables only the inputs the chosen segment type takes. Only "Arc FR" uses TextR and Combo3,
    ''' and "Arc A" leaves just TextAng.
    ''' </summary>
    Private Sub Combo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged
        If Combo2.Text = "Punto I" Or Combo2.Text = "Línea HV" Or Combo2.Text = "Línea F" Then
            TextH.Enabled = True : TextV.Enabled = True : TextP.Enabled = False : TextR.Enabled = False : TextAng.Enabled = False : Combo3.Enabled = False
        End If
        If Combo2.Text = "Línea PD" Then
            TextH.Enabled = True : TextV.Enabled = False : TextP.Enabled = True : TextR.Enabled = False : TextAng.Enabled = False : Combo3.Enabled = False
        End If
        If Combo2.Text = "Arc CA" Then
            TextH.Enabled = True : TextV.Enabled = True : TextP.Enabled = False : TextR.Enabled = False : TextAng.Enabled = True : Combo3.Enabled = False
        End If
        If Combo2.Text = "Arc FR" Then
            TextH.Enabled = True : TextV.Enabled = True : TextP.Enabled = False : TextR.Enabled = True : TextAng.Enabled = False : Combo3.Enabled = True
        End If
        If Combo2.Text = "Arc A" Then
            TextH.Enabled = False : TextV.Enabled = False : TextP.Enabled = False : TextR.Enabled = False : TextAng.Enabled = True : Combo3.Enabled = False
        End If

        ' Shows the help phrase for the chosen type. "Punto I" joins two phrases with a carriage
        ' return.
        If Combo2.Text = "Punto I" Then
            informa.Text = frase1 & vbCr & frase23
        End If
        If Combo2.Text = "Línea HV" Then
            informa.Text = frase2
        End If
        If Combo2.Text = "Línea F" Then
            informa.Text = frase3
        End If
        If Combo2.Text = "Línea PD" Then
            informa.Text = frase4
        End If
        If Combo2.Text = "Arc CA" Then
            informa.Text = frase5
        End If
        If Combo2.Text = "Arc FR" Then
            informa.Text = frase6
        End If
        If Combo2.Text = "Arc A" Then
            informa.Text = frase7
        End If
    End Sub

    ''' <summary>
    ''' Enter moves focus to the first input the current type takes: TextAng for "Arc A", TextH
    ''' otherwise. The trimmed type goes into the class field tipotraz.
    ''' </summary>
    Private Sub Combo2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Combo2.KeyPress
        tipotraz = Trim(Combo2.Text)
        If e.KeyChar = Chr(13) And tipotraz <> "Arc A" Then TextH.Focus()
        If e.KeyChar = Chr(13) And tipotraz = "Arc A" Then TextAng.Focus()
    End Sub

    ''' <summary>
    ''' After TextH, Enter goes to TextV for types with a vertical value, TextP for "Línea PD" and
    ''' TextAng for "Arc A".
    ''' </summary>
    Private Sub TextH_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextH.KeyPress
        tipotraz = Trim(Combo2.Text)
        If e.KeyChar = Chr(13) And (tipotraz = "Punto I" Or tipotraz = "Línea HV" Or tipotraz = "Línea F" Or tipotraz = "Arc FR" Or tipotraz = "Arc CA") Then TextV.Focus()
        If e.KeyChar = Chr(13) And tipotraz = "Línea PD" Then TextP.Focus()
        If e.KeyChar = Chr(13) And tipotraz = "Arc A" Then TextAng.Focus()
    End Sub

    ''' <summary>
    ''' After TextV, point and line types finish at Boton1, while "Arc FR" goes on to TextR and "Arc
    ''' CA" goes on to TextAng.
    ''' </summary>
    Private Sub TextV_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextV.KeyPress
        tipotraz = Trim(Combo2.Text)
        If e.KeyChar = Chr(13) And (tipotraz = "Punto I" Or tipotraz = "Línea HV" Or tipotraz = "Línea F") Then Boton1.Focus()
        If e.KeyChar = Chr(13) And tipotraz = "Arc FR" Then TextR.Focus()
        If e.KeyChar = Chr(13) And tipotraz = "Arc CA" Then TextAng.Focus()
    End Sub

    ''' <summary>
    ''' TextAng is the last input for both angle-driven arcs, so Enter moves to Boton1.
    ''' </summary>
    Private Sub TextAng_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextAng.KeyPress
        tipotraz = Trim(Combo2.Text)
        If e.KeyChar = Chr(13) And (tipotraz = "Arc A" Or tipotraz = "Arc CA") Then Boton1.Focus()
    End Sub

End Class
