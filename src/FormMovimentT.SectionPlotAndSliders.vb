' Draws sections of a closed profile into the ventatu picture box as a simple perspective view and
' redraws it when the sliders or section counter change. dibuja_seccion_4 reads colours and grid
' settings from a random-access config file, then projects each vertex of matvertices and hands
' each segment to pinta_recta through the shared xextremo/yextremo fields. Section 1 must be drawn
' first: it sets the scale, origin, zini and desplay that later sections reuse. Each call stores
' its projected points in matversimil so the next section can join its vertices to them. The
' slider handlers only update av, dv or ns and ask organiza_dibuja_cortes to redraw.
Partial Public Class FormMovimentT
    Inherits System.Windows.Forms.Form

    Private Sub dibuja_seccion_4(ByVal seccion As Integer)
        'dibuixem seccio
        Dim cr As New regisconfig
        Dim i, color_bucle As Integer
        Dim xp1, xp2, yp1, yp2 As Double
        Dim colores1, colores2, colores3, colores4, COL_70, COL_90 As New Color
        Dim MI_FONDO_CV As Int32
        Dim f As Integer
        Dim numcuad As Integer
        Dim X1, Y1, X2, Y2 As Single
        Dim z1, z2, x3, y3 As Single
        Dim x1v, y1v, x2v, y2v As Double


        ' Len of the structure gives the record length that Random mode needs, so each
        ' FileGet/FilePut reads or writes one whole regisconfig record.
        MI_FONDO_CV = Len(cr)
        f = FreeFile()
        FileOpen(f, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , MI_FONDO_CV)
        cr.ccheck1 = True
        ' Record 1 is overwritten with a fresh record whose ccheck1 is True before the other
        ' records are read.
        FilePut(f, cr, 1)
        FileGet(f, cr, 4)
        activagrids = cr.ccheck1
        gridxys = cr.cd1
        numcuad = cr.cd2
        FileGet(f, cr, 5)
        autogrids = cr.ccheck1
        colores1 = Color.FromArgb(cr.cd1)
        colores2 = Color.FromArgb(cr.cd2)
        colores3 = Color.FromArgb(cr.cd3)
        colores4 = Color.FromArgb(cr.cd4)
        FileGet(f, cr, 6)
        COL_70 = Color.FromArgb(cr.cd1)
        COL_90 = Color.FromArgb(cr.cd2)
        FileClose(f)


        ' Record 5 holds the colours: cd1 is the window background and cd2 the default line
        ' colour.
        ventatu.BackColor = colores1



        If seccion = 1 Then
            Dim bmpant As Image = ventatu.Image
            If g IsNot Nothing Then g.Dispose()
            If gmom IsNot Nothing Then gmom.Dispose()
            ' A new bitmap is made and attached before the old image is disposed, so the picture
            ' box never points at a freed image.
            bmp = New Bitmap(ventatu.Width, ventatu.Height)
            g = Graphics.FromImage(bmp)
            ventatu.Image = bmp
            gmom = ventatu.CreateGraphics
            If bmpant IsNot Nothing Then bmpant.Dispose()
        End If


        'calcul dels punts extrems dels punts
        If seccion = 1 Then
            xminsec = matvertices(1, 1)
            yminsec = matvertices(1, 2)
            z = matvertices(1, 3)
            xmaxsec = xminsec
            ymaxsec = yminsec
            ' The bounding box covers vertices 1 to totcont in x and y only. Section 1 uses it to
            ' fix the scale for all later sections.
            For i = 1 To totcont
                If matvertices(i, 1) < xminsec Then xminsec = matvertices(i, 1)
                If matvertices(i, 1) > xmaxsec Then xmaxsec = matvertices(i, 1)
                If matvertices(i, 2) < yminsec Then yminsec = matvertices(i, 2)
                If matvertices(i, 2) > ymaxsec Then ymaxsec = matvertices(i, 2)
            Next i
            ' The maximum is set from the top y before av is subtracted, and TrackBar1_Scroll
            ' divides by 10, so the slider can shift up to the profile's highest point.
            TrackBar1.Maximum = ymaxsec * 10
            yminsec = Math.Round(yminsec - av, 3)
            ymaxsec = Math.Round(ymaxsec - av, 3)
            Dim anchov, altov As Integer
            Dim esc_x, esc_y As Single
            anchov = ventatu.Width
            altov = ventatu.Height
            ' Fits the box into the window with a 20 px margin on each side and keeps the smaller
            ' scale. For example, a 440 x 240 window and a 100 x 20 box give esc_x 4 and esc_y 10,
            ' so escala is 4, xcero 20 and ycero (240 - 80) / 2 = 80.
            esc_x = (anchov - 20 - 20) / (xmaxsec - xminsec)
            esc_y = (altov - 20 - 20) / (ymaxsec - yminsec)
            If esc_x < esc_y Then
                escala = esc_x
                escala = Math.Abs(escala)
                xcero = 20 - xminsec * escala
                ycero = (altov - (Math.Abs(ymaxsec - yminsec) * escala)) / 2
            Else
                escala = esc_y
                escala = Math.Abs(escala)
                xcero = (anchov - (Math.Abs(xmaxsec - xminsec) * escala)) / 2 - xminsec * escala
                ycero = 20 + Math.Abs(yminsec) * escala

            End If

        End If

        pintacolor = colores2
        pintatipolinea = 1

        'dibuixem el perfil en el 3D equivalent
        x3 = xcero 'poso el valor del zero que s'ha calculat com a origen
        y3 = ycero

        d = dv

        x1v = matvertices(1, 1)
        y1v = matvertices(1, 2)
        z = matvertices(1, 3)

        ' Only the first vertex's fourth column chooses the colour, which then applies to the
        ' whole section.
        color_bucle = matvertices(1, 4)
        If color_bucle = 1 Then
            pintacolor = Color.Cyan
        Else
            pintacolor = colores2
        End If

        y1v = y1v - av

        If seccion = 1 Then
            ' On section 1 z equals d, so the divisor z / d is 1 and the points keep their true
            ' size. Later sections add zini to each vertex z, which shrinks them toward the
            ' origin. With d = 100, zini = 100 and z = 100, the divisor is 2.
            z = d
            zini = z
        End If

        If seccion <> 1 Then
            z = z + zini
        End If

        x1v = x1v / (z / d)
        y1v = y1v / (z / d)

        If seccion = 1 Then 'empiezo a pintar el primer punto (la primera seccion)
            xp1 = x1v * escala
            yp1 = y1v * escala
            X1 = x3 + xp1
            ' desplay places the first point of section 1 exactly at ycero. The same offset is
            ' kept for every later segment and section.
            desplay = -yp1
            Y1 = y3 + yp1 + desplay
            radio = 3
            xextremo1 = X1
            yextremo1 = Y1
            ' Screen y grows downward, so y is flipped against the window height, with 3 px of
            ' padding.
            yextremo1 = ventatu.Height - yextremo1 - 3
            pinta_circulo()
        End If

        x2v = x1v
        y2v = y1v

        'pintar
        For i = 2 To totcont
            x1v = matvertices(i, 1)
            y1v = matvertices(i, 2)
            z = matvertices(i, 3)

            y1v = y1v - av

            If seccion = 1 Then
                z = zini
            Else
                z = z + zini
            End If

            x1v = x1v / (z / d)
            y1v = y1v / (z / d)
            '----------------
            xp1 = x2v * escala
            yp1 = y2v * escala
            X1 = x3 + xp1
            Y1 = y3 + yp1
            Y1 = Y1 + desplay

            xp2 = x1v * escala
            yp2 = y1v * escala
            X2 = x3 + xp2
            Y2 = y3 + yp2
            Y2 = Y2 + desplay


            xextremo1 = X1
            yextremo1 = Y1
            yextremo1 = ventatu.Height - yextremo1 - 3
            xextremo2 = X2
            yextremo2 = Y2
            yextremo2 = ventatu.Height - yextremo2 - 3
            pinta_recta()
            x2v = x1v
            y2v = y1v

            ' From section 2 on, each vertex is joined to the same vertex of the previous section,
            ' whose projected point was stored in matversimil by the last call.
            If seccion <> 1 Then
                z1 = matversimil(i, 1)
                z2 = matversimil(i, 2)
                xp2 = z1 * escala
                yp2 = z2 * escala
                X1 = x3 + xp2
                Y1 = y3 + yp2
                Y1 = Y1 + desplay


                xp2 = x1v * escala
                yp2 = y1v * escala
                X2 = x3 + xp2
                Y2 = y3 + yp2
                Y2 = Y2 + desplay


                xextremo1 = X1
                yextremo1 = Y1
                yextremo1 = ventatu.Height - yextremo1 - 3
                xextremo2 = X2
                yextremo2 = Y2
                yextremo2 = ventatu.Height - yextremo2 - 3
                pinta_recta()
            End If

            ' Saves this section's projected point for the next call to join to.
            matversimil(i, 1) = x1v
            matversimil(i, 2) = y1v
        Next i


    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        ' The slider works in tenths, so a value of 25 shifts the profile down by 2.5 in y.
        av = TrackBar1.Value / 10
        textav.Text = av
        organiza_dibuja_cortes()
    End Sub
    Private Sub TrackBar2_Scroll(sender As Object, e As System.EventArgs) Handles TrackBar2.Scroll
        ' dv becomes d, the perspective distance used in the next redraw.
        dv = TrackBar2.Value
        textdv.Text = dv
        organiza_dibuja_cortes()
    End Sub
    Private Sub numsec_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles numsec.ValueChanged
        ns = numsec.Value
        organiza_dibuja_cortes()
    End Sub

End Class
