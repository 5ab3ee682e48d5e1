' Converts a profile file from one of two input formats into the random-access file
' intermedio.maz, then loads it for drawing. The form also handles wheel zoom, layout on resize
' and the data grid. Each loader calls its converter and takes i as the record count. If the
' converter sets finalizar, the loader shows a message and clicks Exit. It then reads records 4 to
' totmedio twice: once to fill ToolComboPK and once to find the range. The range goes into the
' xminalza/ymaxalza fields for rut_cargafichero_al_Array and drawing. Last, the loader sets the
' TrackBar range, resets zoom to 0 and selects the first station.
Partial Public Class Formgraficalza
    Inherits System.Windows.Forms.Form

    Private Sub modelo_SIERRASOFT()
        Dim salche As String
        Dim altales As regismedioalza
        salche = nomalzado2tot
        Dim alzadointer As String
        alzadointer = direccionbase + "\" + "intermedio.maz"
        Dim i As Integer = 0
        Dim reinsert As String = ""
        ' The conversion writes intermedio.maz, and the code below takes i as the number of the
        ' last record written.
        converalza_de_SIERRASOFT(salche, alzadointer, i, reinsert)
        ' The flag is cleared here so that a later load does not find it still set.
        If finalizar = True Then
            finalizar = False
            mensaje(frase18, "A", frase0, respuesta)
            SalirToolStripMenuItem.PerformClick()
        End If

        Dim longitud As Integer
        ' In Random mode the record length passed to FileOpen must equal the structure's length,
        ' or FileGet reads records out of alignment.
        longitud = Len(altales)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, alzadointer, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud)
        totmedio = i
        Dim xm As Double
        Dim ycot As Double
        Dim numliss As Double
        FormConvereje.proceso.Text = frase15
        Formrepregraf.proceso.Text = frase15
        ToolComboPK.Items.Clear()
        ' There is one combo item per record, starting at record 4, so item index equals record
        ' number minus 4. This matches TrackBar1's range of 0 to totmedio-4. For example,
        ' totmedio=10 gives records 4..10, 7 items and a slider range of 0..6.
        For j As Integer = 4 To totmedio Step 1
            FileGet(numfichmedio, altales, j)
            ' Val parses the station, and rounding to three decimals matches the "0.000" format
            ' used in the grid.
            numliss = Val(altales.apk)
            numliss = Math.Round(numliss, 3)
            ToolComboPK.Items.Add(numliss)
        Next j
        ' The first data record seeds all four extremes, so the loop needs no sentinel values.
        FileGet(numfichmedio, altales, 4)
        xmin = altales.apk
        ymin = altales.acota
        xmax = xmin
        ymax = ymin
        ' calculo de los maximos y minimos 
        For j As Integer = 4 To totmedio Step 1
            FileGet(numfichmedio, altales, j)
            xm = altales.apk
            ycot = altales.acota
            If xm < xmin Then
                xmin = xm
            End If
            If xm > xmax Then
                xmax = xm
            End If
            If ycot < ymin Then
                ymin = ycot
            End If
            If ycot > ymax Then
                ymax = ycot
            End If
        Next j
        ' A flat profile would give a zero vertical range, so it is widened by 1 on each side. For
        ' example, all heights at 100 become 99..101.
        If ymin = ymax Then
            ymin = ymin - 1
            ymax = ymax + 1
        End If
        ' The drawing code reads the range from these fields.
        xminalza = xmin
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax
        rut_cargafichero_al_Array()
        FormConvereje.proceso.Text = " "
        Formrepregraf.proceso.Text = " "
        TrackBar1.Minimum = 0
        TrackBar1.Maximum = totmedio - 4

        ' Zoom 0 is set before SelectedIndex, so the selection change works from the unzoomed
        ' view.
        zoom = 0
        ToolComboPK.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' This loader follows the same steps as modelo_SIERRASOFT, but it reads through the shared
    ''' regmedioalza record instead of a local variable.
    ''' </summary>
    Private Sub modelo_FOCUS2()
        Dim salche As String
        salche = nomalzado2tot
        Dim alzadointer As String
        alzadointer = direccionbase + "\" + "intermedio.maz"
        Dim i As Integer = 0
        Dim reinsert As String = ""
        converalza_de_FOCUS2(salche, alzadointer, i, reinsert)
        If finalizar = True Then
            finalizar = False
            mensaje(frase18, "A", frase0, respuesta)
            SalirToolStripMenuItem.PerformClick()
        End If

        Dim longitud As Integer
        longitud = Len(regmedioalza)
        numfichmedio = FreeFile()
        FileOpen(numfichmedio, alzadointer, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud)
        ' As in the other loader, i from the converter becomes the index of the last record.
        totmedio = i
        Dim xm As Double
        Dim ycot As Double
        Dim numliss As Double
        FormConvereje.proceso.Text = frase15
        Formrepregraf.proceso.Text = frase15
        ToolComboPK.Items.Clear()
        For j As Integer = 4 To totmedio Step 1
            FileGet(numfichmedio, regmedioalza, j)
            numliss = Val(regmedioalza.apk)
            numliss = Math.Round(numliss, 3)
            ToolComboPK.Items.Add(numliss)
        Next j
        FileGet(numfichmedio, regmedioalza, 4)
        xmin = regmedioalza.apk
        ymin = regmedioalza.acota
        xmax = xmin
        ymax = ymin
        ' calculo de los maximos y minimos 
        For j As Integer = 4 To totmedio Step 1
            FileGet(numfichmedio, regmedioalza, j)
            xm = regmedioalza.apk
            ycot = regmedioalza.acota
            If xm < xmin Then
                xmin = xm
            End If
            If xm > xmax Then
                xmax = xm
            End If
            If ycot < ymin Then
                ymin = ycot
            End If
            If ycot > ymax Then
                ymax = ycot
            End If
        Next j
        If ymin = ymax Then
            ymin = ymin - 1
            ymax = ymax + 1
        End If
        xminalza = xmin
        xmaxalza = xmax
        yminalza = ymin
        ymaxalza = ymax
        rut_cargafichero_al_Array()
        FormConvereje.proceso.Text = " "
        Formrepregraf.proceso.Text = " "
        TrackBar1.Minimum = 0
        TrackBar1.Maximum = totmedio - 4
        zoom = 0
        ToolComboPK.SelectedIndex = 0
    End Sub

    Private Sub Formgraficalza_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel1.Focus()
    End Sub


    Private Sub formgraficalza_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' The wheel does nothing when accion is 1009, or when the pointer is outside ventaalza
        ' (edges excluded). A positive delta sets zoom 5 and a negative delta sets zoom 6; a zero
        ' delta leaves everything unchanged.
        If accion <> 1009 Then
            If e.Location.X > ventaalza.Left And e.Location.X < ventaalza.Left + ventaalza.Width Then
                If e.Location.Y > ventaalza.Top And e.Location.Y < ventaalza.Top + ventaalza.Height Then
                    If e.Delta > 0 Then
                        zoom = 5
                        dibuja_alzado()
                    End If
                    If e.Delta < 0 Then
                        zoom = 6
                        dibuja_alzado()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Formgraficalza_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        VentaFondo.Top = 44
        VentaFondo.Left = 12
        ' VentaFondo takes the width left over after the margins and the grid. Panel3 overlaps its
        ' bottom edge by one pixel. ventaalza sits 53 px in from the left and 25 px down, leaving
        ' 9 px on the right (62-53) and 29 px at the bottom (54-25).
        VentaFondo.Width = Me.Width - 12 - 4 - graficgridalza.Width - 25
        VentaFondo.Height = Me.Height - 120 - 25
        Panel3.Top = VentaFondo.Top + VentaFondo.Height - 1
        Panel3.Left = 12
        Panel3.Width = VentaFondo.Width
        Panel3.Height = 31
        TrackBar1.Left = 0
        TrackBar1.Top = 0
        TrackBar1.Width = Panel3.Width - 2
        graficgridalza.Top = 44
        graficgridalza.Left = 12 + VentaFondo.Width + 3
        ventaalza.Width = VentaFondo.Width - 62
        ventaalza.Height = VentaFondo.Height - 54
        ventaalza.Top = VentaFondo.Top + 25
        ventaalza.Left = VentaFondo.Left + 53
        ' Any size change drops the current zoom before the redraw.
        zoom = 0
        dibuja_alzado()
    End Sub

    Private Sub actualiza_lista_datos()
        Dim fila As Integer
        Dim col As Integer
        fila = 0
        col = 0
        ' Cell (0,0) is deselected so that no cell stays highlighted while the values are
        ' rewritten.
        graficgridalza.Item(col, fila).Selected = False
        Dim titu As String
        ' A zero length marks a plain vertex; a nonzero length marks a curve ("Acuerdo").
        If dlongi = 0 Then
            titu = "Vertice"
        Else
            titu = "Acuerdo"
        End If
        fila = 0
        col = 1
        graficgridalza.Item(col, fila).Value = titu
        fila = 1
        col = 1
        graficgridalza.Item(col, fila).Value = Format(dpk, "0.000")
        fila = 2
        col = 1
        graficgridalza.Item(col, fila).Value = Format(dcota, "0.000")
        fila = 3
        col = 1
        graficgridalza.Item(col, fila).Value = Format(dkv, "0.000")
        fila = 4
        col = 1
        graficgridalza.Item(col, fila).Value = Format(dlongi, "0.000")
        fila = 5
        col = 1
        graficgridalza.Item(col, fila).Value = Format(dpenentra, "0.000")
        fila = 6
        col = 1
        graficgridalza.Item(col, fila).Value = Format(dpensale, "0.000")

        ' esfuerzo no se usa
        fila = 8
        col = 1
        graficgridalza.Item(col, fila).Value = Format(dpkinitram, "0.000")
        fila = 9
        col = 1
        graficgridalza.Item(col, fila).Value = Format(dcotainitram, "0.000")
        ' Row 10 is skipped, like row 7 above, so whatever it already holds is left unchanged.
        fila = 11
        col = 1
        graficgridalza.Item(col, fila).Value = Format(dpkfintram, "0.000")
        fila = 12
        col = 1
        graficgridalza.Item(col, fila).Value = Format(dcotafintram, "0.000")
        ' The redraw runs after all rows are written, so the profile matches the grid.
        dibuja_alzado()
    End Sub

End Class
