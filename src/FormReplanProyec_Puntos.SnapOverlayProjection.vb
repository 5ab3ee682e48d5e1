' Provides the form's point and alignment tooling: it exports the alignment records and point
' arrays to intermediate files for the DXF dialog, imports a background drawing back, snaps the
' cursor to nearby points or background line ends, draws temporary selection and measuring shapes,
' and projects a point onto the alignment. rutpasa_fich_array_parametros builds alisteje from
' record 4 onward of the open alignment file. rutlocaliza_dista_xyproyec then walks alisteje and
' passes arc and clothoid evaluation to shared trazado fields (pktraz, xtraz, longitraz and the
' rest), reading the results back from xp/yp or xsal/ysal/azsal. World coordinates map to the
' screen as (x - xmin)*escala + increx across, and as panel height minus ((y - ymin)*escala +
' increy + 3) down. Angles throughout are centesimal, with a full turn of 400.
Imports VB = Microsoft.VisualBasic
Partial Public Class FormReplanProyec_Puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the alignment and the point lists to intermediate files, opens the DXF dialog, and,
    ''' when the dialog reports an import, loads the chosen drawing as background and stores its
    ''' folder in the configuration file. The dialog's answer is read from vcadena2, vcadena3 and
    ''' vcadena4.
    ''' </summary>
    Private Sub ToolDXF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolDXF.Click
        Dim ser As New Formdxf_eje_puntproyec
        Dim tamreg, nreg, nreg2 As Integer
        Dim regconfig1 As New regisconfig
        Dim solapat As String
        Dim regmatpunt As New regismatPunto_proyec

        Panel1.Focus()
        ' vcadena1 carries the background-loaded state as a string and is set before the dialog is
        ' shown.
        If fondoplantacargado = True Then
            vcadena1 = "fondoplantacargadoSI"
        Else
            vcadena1 = "fondoplantacargadoNO"
        End If

        tamreg = Len(regmedioplan)
        nreg2 = FreeFile()
        ' The record length comes from Len of the record structure, so the file must be read back
        ' with the same structure. Records 4 to totmedioeje are copied with their numbers
        ' unchanged, and records 1 to 3 are not written here.
        FileOpen(nreg2, direccionbase & "\intermedioDXF.mpl", OpenMode.Random, OpenAccess.ReadWrite, , tamreg)
        For i = 4 To totmedioeje
            FileGet(numfichmedio, regmedioplan, i)
            FilePut(nreg2, regmedioplan, i)
        Next
        ' totmedioplandxf holds the last record number, not a count: with totmedioeje = 10,
        ' records 4 to 10 (seven records) are copied and the total is 10.
        totmedioplandxf = totmedioeje
        FileClose(nreg2)

        tamreg = Len(regmatpunt)
        nreg2 = FreeFile()
        FileOpen(nreg2, direccionbase & "\intermedioDXF.mpu", OpenMode.Random, OpenAccess.ReadWrite, , tamreg)
        ' Point i goes to record i + 3, which keeps the three-record offset of the alignment file.
        ' With totmedio = 5, records 4 to 8 are filled and totmediopundxf becomes 8.
        For i = 1 To totmedio
            regmatpunt.punproNP = matnomcod(i, 0)
            regmatpunt.punprocodigo = matnomcod(i, 1)
            regmatpunt.punproX = matvalxyz(i, 0)
            regmatpunt.punproY = matvalxyz(i, 1)
            regmatpunt.punproZ = matvalxyz(i, 2)

            ' Each record carries both the measured coordinates and the projected coordinates
            ' (matvalxyzpro) of the same point.
            regmatpunt.punproXpro = matvalxyzpro(i, 0)
            regmatpunt.punproYpro = matvalxyzpro(i, 1)
            regmatpunt.punproZpro = matvalxyzpro(i, 2)
            FilePut(nreg2, regmatpunt, i + 3)
        Next
        totmediopundxf = totmedio + 3

        FileClose(nreg2)

        ' Both intermediate files are closed before the modal dialog opens, so their content is
        ' complete on disk while it runs.
        ser.ShowDialog()
        If vcadena3 = "importarSI" Then
            ' With sustituir the existing background elements are discarded; with any other answer
            ' alist keeps its current elements when cargar_fondoDXF runs.
            If vcadena2 = "sustituir" Then alist.Clear()
            nomfondotot = Trim(vcadena4)
            cargar_fondoDXF()
            fondoplantacargado = True
            dibuja_puntos()
            nomantmenu = nomfondotot
            ' halla_solo_path is called for its effect on solopath, which is copied and then
            ' saved.
            Call halla_solo_path()
            solapat = solopath
            'cargamos el path introducido en el fichero de configuracion
            'sobre todo, para el caso en que se saque o no un mensaje advirtiendo que se va a crear un nueva mat
            tamreg = Len(regconfig1)
            nreg2 = FreeFile()
            FileOpen(nreg2, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , tamreg)
            ' Record 8 is read first and only its cs3 field is replaced, so the other fields of
            ' that configuration record are written back unchanged.
            FileGet(nreg2, regconfig1, 8)
            regconfig1.cs3 = solapat
            FilePut(nreg2, regconfig1, 8)
            FileClose(nreg2)
        End If

    End Sub

    ''' <summary>
    ''' Finds the snap target nearest to a world position among measured points, projected points
    ''' and, when the background is shown, both ends of each background recta. It returns the
    ''' target's coordinates when it lies within Npixels on screen. tipoextrem is "p" for a point
    ''' and "f" for a background end. A value of 99999 in Xextrem and Yextrem means no snap, and in
    ''' that case tipoextrem keeps the caller's value.
    ''' </summary>
    Private Sub rut_buscarextremo_puntos_trazofondo(ByVal coordenadax As Double, ByVal coordenaday As Double, ByRef Xextrem As Double, ByRef Yextrem As Double, ByRef tipoextrem As String)
        Dim nombreculpable As String = ""
        Dim xneutro, yneutro As Double
        Dim distmin1, distmin2 As Double
        Dim ordenparasalir As Integer


        Xextrem = 99999
        Yextrem = 99999
        distmin1 = 99999
        distmin2 = 99999
        ' Comparisons are strict, so on equal distances the earlier candidate wins. Measured
        ' points come before projected points, projected points before background ends, and lower
        ' indices first.
        ordenparasalir = 0

        ' The point arrays are 1-based (1 to totmedio) while alist is 0-based, so ordenparasalir
        ' is read according to nombreculpable.
        For i = 1 To totmedio
            xneutro = matvalxyz(i, 0)
            yneutro = matvalxyz(i, 1)
            distmin1 = Math.Sqrt((coordenadax - xneutro) ^ 2 + (coordenaday - yneutro) ^ 2)
            If distmin1 < distmin2 Then
                distmin2 = distmin1
                ordenparasalir = i
                nombreculpable = "puntos"
            End If
        Next i
        For i = 1 To totmedio
            xneutro = matvalxyzpro(i, 0)
            yneutro = matvalxyzpro(i, 1)
            distmin1 = Math.Sqrt((coordenadax - xneutro) ^ 2 + (coordenaday - yneutro) ^ 2)
            If distmin1 < distmin2 Then
                distmin2 = distmin1
                ordenparasalir = i
                nombreculpable = "puntosproyectados"
            End If
        Next i

        ' Background ends compete only while the background is displayed, and element types other
        ' than recta are ignored.
        If enseñafondo = True Then
            If alist.Count <> 0 Then
                For i = 0 To alist.Count - 1
                    elemento = alist.Item(i)
                    Dim ident As String = elemento.ftipo
                    Dim x1, y1, z1, x2, y2, z2 As Double
                    x1 = elemento.fx1
                    y1 = elemento.fy1
                    z1 = elemento.fz1
                    x2 = elemento.fx2
                    y2 = elemento.fy2
                    z2 = elemento.fz2
                    If ident = "recta" Then
                        distmin1 = Math.Sqrt((coordenadax - x1) ^ 2 + (coordenaday - y1) ^ 2)
                        If distmin1 < distmin2 Then
                            distmin2 = distmin1
                            ordenparasalir = i
                            nombreculpable = "fondo1"
                        End If
                        distmin1 = Math.Sqrt((coordenadax - x2) ^ 2 + (coordenaday - y2) ^ 2)
                        If distmin1 < distmin2 Then
                            distmin2 = distmin1
                            ordenparasalir = i
                            nombreculpable = "fondo2"
                        End If
                    End If
                Next i
            End If
        End If

        ' The world distance is scaled to pixels before the comparison. With escala 2 and Npixels
        ' 10, a target 3 units away is 6 pixels and snaps, while one 6 units away (12 pixels) does
        ' not. With no candidates, nombreculpable stays empty, so no branch sets the outputs.
        If escala * Math.Abs(distmin2) < Npixels Then
            If nombreculpable = "puntos" Then
                Xextrem = matvalxyz(ordenparasalir, 0)
                Yextrem = matvalxyz(ordenparasalir, 1)
                tipoextrem = "p"
            End If
            If nombreculpable = "puntosproyectados" Then
                Xextrem = matvalxyzpro(ordenparasalir, 0)
                Yextrem = matvalxyzpro(ordenparasalir, 1)
                tipoextrem = "p"
            End If
            If nombreculpable = "fondo1" Then
                elemento = alist.Item(ordenparasalir)
                Xextrem = elemento.fx1
                Yextrem = elemento.fy1
                tipoextrem = "f"
            End If
            If nombreculpable = "fondo2" Then
                elemento = alist.Item(ordenparasalir)
                Xextrem = elemento.fx2
                Yextrem = elemento.fy2
                tipoextrem = "f"
            End If
        Else
            Xextrem = 99999
            Yextrem = 99999
        End If


    End Sub


    ''' <summary>
    ''' Cancels measuring modes 1012 and 2012 by clearing accionmom, hiding the distance readout and
    ''' the four info labels, and restoring the default cursor; any other mode is left as it is. The
    ''' grid window is hidden regardless of the mode.
    ''' </summary>
    Private Sub rut_deshabilitar_acciones()
        If accionmom = 1012 Or accionmom = 2012 Then
            dinamicDist.Visible = False
            accionmom = 0
            ToolProceso1.Text = ""
            ToolText1.Visible = False
            ToolInfo1.Visible = False
            ToolInfo1.Text = ""
            ToolText2.Visible = False
            ToolInfo2.Visible = False
            ToolInfo2.Text = ""
            ToolText3.Visible = False
            ToolInfo3.Visible = False
            ToolInfo3.Text = ""
            ToolText4.Visible = False
            ToolInfo4.Visible = False
            ToolInfo4.Text = ""
            ventapunt.Cursor = Cursors.Default
            ventapunt.Refresh()
        End If

        If graficgridEje.Visible = True Then
            graficgridEje.Visible = False
            Me.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Draws the temporary feedback for the current mode. Mode 2010 draws a selection rectangle
    ''' between corners cxx2mom,cyy2mom and cxx3mom,cyy3mom, and mode 2012 draws a measuring line
    ''' from the first point to the cursor. Each draw refreshes ventapunt first, so only the latest
    ''' shape stays on screen.
    ''' </summary>
    Private Sub rut_dibuja_NoPermanentes()

        Dim alto, ancho As Single
        Dim Acimu As Double

        If accionmom = 2010 Then
            Dim xinimom2, yinimom2, xinimom3, yinimom3 As Single
            ' Screen y grows downward, so the scaled world y is subtracted from the panel height:
            ' with ymin 0, escala 1, increy 10 and Height 500, y = 100 maps to 500 - 113 = 387.
            ancho = (cxx2mom - xmin) * escala + increx
            xinimom2 = ancho
            ancho = (cxx3mom - xmin) * escala + increx
            xinimom3 = ancho
            alto = -((cyy2mom - ymin) * escala + increy + 3 - Me.ventapunt.Height)
            yinimom2 = alto
            alto = -((cyy3mom - ymin) * escala + increy + 3 - Me.ventapunt.Height)
            yinimom3 = alto
            ' DrawRectangle needs the top-left corner and a non-negative width and height, so the
            ' corners are sorted on each axis whatever direction the user dragged.
            If xinimom3 < xinimom2 Then
                Dim xmom3 As Single
                xmom3 = xinimom3
                xinimom3 = xinimom2
                xinimom2 = xmom3
            End If
            If yinimom3 < yinimom2 Then
                Dim ymom3 As Single
                ymom3 = yinimom3
                yinimom3 = yinimom2
                yinimom2 = ymom3
            End If
            alto = yinimom3 - yinimom2
            ancho = xinimom3 - xinimom2
            ventapunt.Refresh()
            gmom.DrawRectangle(pmom, xinimom2, yinimom2, ancho, alto)

        End If
        If accionmom = 2012 Then
            ' In this mode the second point follows the cursor, taken from the form's coordenadax
            ' and coordenaday.
            cxx3mom = coordenadax
            cyy3mom = coordenaday
            Dim xinimom2, yinimom2, xinimom3, yinimom3 As Single

            ancho = (cxx2mom - xmin) * escala + increx
            xinimom2 = ancho
            ancho = (cxx3mom - xmin) * escala + increx
            xinimom3 = ancho
            alto = -((cyy2mom - ymin) * escala + increy + 3 - Me.ventapunt.Height)
            yinimom2 = alto
            alto = -((cyy3mom - ymin) * escala + increy + 3 - Me.ventapunt.Height)
            yinimom3 = alto

            ' Here ancho and alto are reused for world-unit differences rather than screen sizes
            ' and are shown as dx and dy. The azimuth runs from the first point to the cursor, in
            ' centesimal degrees to four decimals.
            alto = cyy3mom - cyy2mom
            ancho = cxx3mom - cxx2mom
            Call halla_angulo_centesimal(cxx2mom, cyy2mom, cxx3mom, cyy3mom, Acimu)
            distanciamedida = Math.Sqrt((cxx2mom - cxx3mom) ^ 2 + (cyy2mom - cyy3mom) ^ 2)
            ventapunt.Refresh()
            gmom.DrawLine(pmom, xinimom2, yinimom2, xinimom3, yinimom3)
            ToolInfo1.Text = VB.Format$(ancho, "0.000")
            ToolInfo2.Text = VB.Format$(alto, "0.000")
            ToolInfo3.Text = VB.Format$(Acimu, "0.0000")
            ToolInfo4.Text = VB.Format$(distanciamedida, "0.000")

        End If


    End Sub
    ''' <summary>
    ''' Projects a point onto each element of alisteje and keeps the element with the smallest
    ''' absolute offset. It returns the signed offset, the foot point, the element index, the
    ''' chainage at the foot, the azimuth, the radius, the parameter and the element type (1
    ''' straight, 2 arc, 3 clothoid). An element competes only when the foot falls inside it. When
    ''' nothing matches, dista, the foot, the index and the chainage are 0, while acimutproyec,
    ''' radioproyec, paramproyec and tipoelementproyec keep the caller's values.
    ''' </summary>
    Private Sub rutlocaliza_dista_xyproyec(ByVal xxpun As Double, ByVal yypun As Double, ByRef dista As Double, ByRef xproyec As Double, ByRef yproyec As Double, ByRef Ntrazo As Integer, ByRef pkproyec As Double, ByRef acimutproyec As Double, ByRef radioproyec As Double, ByRef paramproyec As Double, ByRef tipoelementproyec As Integer)
        Dim disparcial As Double = 999999999
        Dim xperp, yperp, acimutc, radio, p1, pkeje, param As Double
        Dim x1, y1, x2, y2, x0, y0, m, n, dx, dy, peralte, acimuperp1, acimuperp2, acimuzona As Double
        Dim tipo, tipo1, tipo2, i1 As Integer
        Dim areal, centx As Double
        Dim centy, radoant, radopos, pkpos As Double
        Dim acimupos2, ac1, ac2, kaz, distancia As Double
        Dim parampos, paramant, dist1clot, dist2clot, dist3clot, lonhalf, longi As Double
        Dim x1clot, y1clot, x2clot, y2clot, acim1clot, acim2clot, distreduci, dist2, dist3 As Double
        Dim acantpos As Double
        xproyec = 0
        yproyec = 0
        Ntrazo = 0
        pkproyec = 0


        ' The last element of alisteje is read only as the successor of the one before it, so i +
        ' 1 is always valid. For i = 0 the predecessor fields keep their earlier values, which are
        ' 0 on entry. With fewer than two elements the loop does not run and dista is left
        ' untouched.
        For i = 0 To toteje - 2
            If i <> 0 Then
                elementoeje = alisteje.Item(i - 1)
                tipo = elementoeje.protipo
                radoant = elementoeje.proradio
                paramant = elementoeje.proparam
                x2 = elementoeje.proX
                y2 = elementoeje.proY
                acimupos2 = elementoeje.proAz
            End If
            elementoeje = alisteje.Item(i + 1)
            tipo1 = elementoeje.protipo
            radopos = elementoeje.proradio
            parampos = elementoeje.proparam
            x1 = elementoeje.proX
            y1 = elementoeje.proY
            acantpos = elementoeje.proAz
            pkpos = elementoeje.propk

            elementoeje = alisteje.Item(i)
            tipo2 = elementoeje.protipo
            pkeje = elementoeje.propk
            x0 = elementoeje.proX
            y0 = elementoeje.proY
            acimutc = elementoeje.proAz
            longi = elementoeje.prolongitud
            radio = elementoeje.proradio
            param = elementoeje.proparam
            x2clot = elementoeje.proX2
            y2clot = elementoeje.proY2
            centx = elementoeje.proxcentro
            centy = elementoeje.proycentro
            m = elementoeje.proM
            n = elementoeje.proN
            acimuperp1 = elementoeje.proAzperpen1
            acimuperp2 = elementoeje.proAzperpen2

            '''''''' ELEMENTO i ES UNA RECTA
            If tipo2 = 1 Then
                ' The line is stored as y = m·x + n. For m = 0 the foot lies directly above or
                ' below the point. Otherwise the foot is the intersection with the perpendicular
                ' of slope -1/m through the point: for m = 1, n = 0 and point (2, 0), dx = -1 and
                ' dy = 2, so the foot is x = (0 - 2)/(-1 - 1) = 1, y = 1.
                If m = 0 Then
                    xperp = xxpun
                    yperp = n
                Else
                    dx = -1 / m
                    dy = yypun - dx * xxpun
                    xperp = (n - dy) / (dx - m)
                    yperp = n + m * xperp
                End If
                ' The foot must lie inside the box spanned by the start (x0, y0) and the end
                ' (proX2, proY2) on both axes; a foot beyond either end rejects the element.
                If (x0 <= xperp) And (xperp <= x2clot) Or (x0 >= xperp) And (xperp >= x2clot) Then
                    If (y0 <= yperp) And (yperp <= y2clot) Or (y0 >= yperp) And (yperp >= y2clot) Then
                        distancia = Math.Sqrt((xxpun - xperp) ^ 2 + (yypun - yperp) ^ 2)
                        If Math.Abs(distancia) < Math.Abs(disparcial) Then
                            ' The offset is positive when the direction from foot to point, turned
                            ' back by 100 gon, matches the element azimuth within 1 gon (kaz ≤ 1
                            ' or ≥ 399). Otherwise it is negative. Example: with azimuth 50, a
                            ' point lying at 150 from the foot gives 50 and a positive offset,
                            ' while a point at 350 gives 250 and a negative one.
                            Call halla_angulo_centesimal(xperp, yperp, xxpun, yypun, acim2clot)
                            acim1clot = acim2clot - 100
                            If acim1clot >= 400 Then acim1clot = acim1clot - 400
                            kaz = Math.Abs(acim1clot - acimutc)
                            If kaz < 0 Then kaz = kaz + 400
                            If kaz >= 400 Then kaz = kaz - 400
                            If (kaz >= 399) Or (kaz <= 1) Then
                                disparcial = distancia
                            Else
                                disparcial = -distancia
                            End If
                            xproyec = xperp
                            yproyec = yperp
                            Ntrazo = i
                            acimutproyec = acimutc
                            radioproyec = 0
                            paramproyec = 0
                            tipoelementproyec = 1
                            ' The chainage is the start chainage plus the straight distance from
                            ' the start to the foot.
                            pkproyec = pkeje + Math.Sqrt((x0 - xperp) ^ 2 + (y0 - yperp) ^ 2)
                        End If
                    End If
                End If
            End If


            '''''''' ELEMENTO i ES UN ARCO
            If tipo2 = 2 Then
                ' The arc is tested by angle: the azimuth from the centre to the point must fall
                ' between the bounding azimuths acimuperp1 and acimuperp2.
                Call halla_angulo_centesimal(centx, centy, xxpun, yypun, acimuzona)
                areal = acimuzona
                'Cuando se trate de un arco de radio positivo 
                'redefinimos los acimutes perpendiculares de los bisectrices,
                'para que en cualquier caso el primero sea el menor
                If radio > 0 Then
                    ' peralte rotates every angle so that acimuperp1 (positive radius) or
                    ' acimuperp2 (negative radius) lands on 0, so the range no longer wraps past
                    ' 400. Example with a positive radius: bounds 380 and 20 and a point at 390
                    ' give peralte = 20, bounds 0 and 40, and the point at 10, which is inside.
                    If acimuperp1 <= 200 Then peralte = -acimuperp1
                    If acimuperp1 > 200 Then peralte = 400 - acimuperp1
                Else
                    If acimuperp2 <= 200 Then peralte = -acimuperp2
                    If acimuperp2 > 200 Then peralte = 400 - acimuperp2
                End If
                acimuperp1 = acimuperp1 + peralte
                acimuperp2 = acimuperp2 + peralte
                areal = areal + peralte
                If acimuperp1 < 0 Then acimuperp1 = acimuperp1 + 400
                If acimuperp1 >= 400 Then acimuperp1 = acimuperp1 - 400
                If acimuperp2 < 0 Then acimuperp2 = acimuperp2 + 400
                If acimuperp2 >= 400 Then acimuperp2 = acimuperp2 - 400
                If areal < 0 Then areal = areal + 400
                If areal >= 400 Then areal = areal - 400
                ' Rounding to four decimals stops a point lying exactly on a bound from failing
                ' the test through floating-point noise.
                acimuperp1 = Math.Round(acimuperp1, 4)
                acimuperp2 = Math.Round(acimuperp2, 4)
                areal = Math.Round(areal, 4)


                If radio > 0 And acimuperp1 < acimuperp2 And acimuperp1 <= areal And areal <= acimuperp2 Or radio < 0 And acimuperp1 > acimuperp2 And acimuperp1 >= areal And areal >= acimuperp2 Then
                    distancia = Math.Sqrt((xxpun - centx) ^ 2 + (yypun - centy) ^ 2)
                    ' The offset sign depends on the side and the sign of the radius. For a
                    ' positive radius a point outside the circle is negative and a point inside is
                    ' positive; a negative radius flips both. Example: radius 100 and a point 110
                    ' from the centre give -10.
                    If distancia > Math.Abs(radio) Then
                        If radio > 0 Then
                            distancia = -(distancia - Math.Abs(radio))
                        Else
                            distancia = distancia - Math.Abs(radio)
                        End If

                    Else
                        If radio > 0 Then
                            distancia = Math.Abs(radio) - distancia
                        Else
                            distancia = -(Math.Abs(radio) - distancia)
                        End If

                    End If

                    ' The foot comes from analiza_recta, which receives the centre as origin, the
                    ' centre-to-point azimuth and the radius as length through the shared trazado
                    ' fields, and returns it in xp and yp.
                    pktraz = 0
                    aztraz = acimuzona
                    xtraz = centx
                    ytraz = centy

                    'para arco
                    radiotraz = 0
                    paramtraz = 0

                    longitraz = Math.Abs(radio)
                    Call analiza_recta()
                    xperp = xp
                    yperp = yp

                    ''tratamiento longitud consumida en el arco
                    ''tratamiento para hallar el pk del punto proyectado
                    p1 = acimuperp1 - areal
                    distreduci = (2 * pi * radio * p1) / 400
                    If distreduci < 0 Then distreduci = -distreduci
                    ' The returned azimuth is the tangent at the foot: the radial azimuth plus 100
                    ' for a positive radius, or minus 100 for a negative one.
                    If radio > 0 Then
                        ac2 = acimuzona + 100
                        If ac2 > 400 Then ac2 = ac2 - 400
                    End If
                    If radio < 0 Then
                        ac2 = acimuzona - 100
                        If ac2 < 0 Then ac2 = ac2 + 400
                    End If

                    If Math.Abs(distancia) < Math.Abs(disparcial) Then
                        disparcial = distancia

                        xproyec = xperp
                        yproyec = yperp
                        Ntrazo = i
                        pkproyec = pkeje + distreduci
                        acimutproyec = ac2
                        radioproyec = radio
                        paramproyec = 0
                        tipoelementproyec = 2
                    End If
                End If
            End If


            ' A clothoid is first checked with the same angular range test around proxcentro and
            ' proycentro before the length search runs.
            If tipo2 = 3 Then
                Call halla_angulo_centesimal(centx, centy, xxpun, yypun, acimuzona)
                areal = acimuzona
                'Cuando se trate de un arco de radio positivo 
                'redefinimos los acimutes perpendiculares de los bisectrices,
                'para que en cualquier caso el primero sea el menor
                If radio > 0 Then
                    If acimuperp1 <= 200 Then peralte = -acimuperp1
                    If acimuperp1 > 200 Then peralte = 400 - acimuperp1
                Else
                    If acimuperp2 <= 200 Then peralte = -acimuperp2
                    If acimuperp2 > 200 Then peralte = 400 - acimuperp2
                End If
                acimuperp1 = acimuperp1 + peralte
                acimuperp2 = acimuperp2 + peralte
                areal = areal + peralte
                If acimuperp1 < 0 Then acimuperp1 = acimuperp1 + 400
                If acimuperp1 >= 400 Then acimuperp1 = acimuperp1 - 400
                If acimuperp2 < 0 Then acimuperp2 = acimuperp2 + 400
                If acimuperp2 >= 400 Then acimuperp2 = acimuperp2 - 400
                If areal < 0 Then areal = areal + 400
                If areal >= 400 Then areal = areal - 400
                acimuperp1 = Math.Round(acimuperp1, 4)
                acimuperp2 = Math.Round(acimuperp2, 4)
                areal = Math.Round(areal, 4)
                If radio > 0 And acimuperp1 < acimuperp2 And acimuperp1 <= areal And areal <= acimuperp2 Or radio < 0 And acimuperp1 > acimuperp2 And acimuperp1 >= areal And areal >= acimuperp2 Then
                    ' analiza_rep_clotoide takes its input from these shared trazado fields, which
                    ' describe the current element, its predecessor and its successor.
                    pktraz = pkeje
                    xtraz = x0
                    ytraz = y0
                    aztraz = acimutc
                    radiotraz = radio
                    paramtraz = param
                    radioanttraz = radoant
                    paramanttraz = paramant
                    If tipo = 1 Then trazoant = "recta"
                    If tipo = 2 Then trazoant = "arco"
                    If tipo = 3 Then trazoant = "clotoide"
                    pkpostraz = pkpos
                    radiopostraz = radopos
                    parampostraz = parampos
                    xpostraz = x1
                    ypostraz = y1
                    azpostraz = acantpos
                    If tipo1 = 1 Then trazopos = "recta"
                    If tipo1 = 2 Then trazopos = "arco"
                    If tipo1 = 3 Then trazopos = "clotoide"
                    ' When a clothoid follows a straight and precedes another clothoid, its
                    ' successor is presented as an arc of the current radius. When it follows a
                    ' clothoid and precedes a straight, its predecessor is presented that way
                    ' instead.
                    If trazoant = "recta" And trazopos = "clotoide" Then
                        trazopos = "arco"
                        radiopostraz = radiotraz
                        parampostraz = 0
                    End If
                    If trazoant = "clotoide" And trazopos = "recta" Then
                        trazoant = "arco"
                        radioanttraz = radiotraz
                        paramanttraz = 0
                    End If

                    ' Between two arcs, the neighbour whose radius sign differs from the
                    ' clothoid's is presented as a straight with radius and parameter 0.
                    If tipo = 2 And radoant < 0 And tipo2 = 3 And radio < 0 And tipo1 = 2 And radopos > 0 Or tipo = 2 And radoant > 0 And tipo2 = 3 And radio > 0 And tipo1 = 2 And radopos < 0 Then
                        trazopos = "recta"
                        radiopostraz = 0
                        parampostraz = 0
                    End If
                    If tipo = 2 And radoant < 0 And tipo2 = 3 And radio > 0 And tipo1 = 2 And radopos > 0 Or tipo = 2 And radoant > 0 And tipo2 = 3 And radio < 0 And tipo1 = 2 And radopos < 0 Then
                        trazoant = "recta"
                        radioanttraz = 0
                        paramanttraz = 0
                    End If

                    ' Searches along the clothoid length. It starts at the midpoint with step
                    ' longi/4, evaluates one step before and one step after (clamped to 0 and
                    ' longi), moves to whichever is closer, and halves the step when neither is.
                    ' With longi 80 the first probes are at 20 and 60, then steps of 10, 5 and so
                    ' on follow. The search stops after 41 rounds.
                    lonhalf = longi / 4
                    distreduci = longi / 2
                    longitraz = distreduci
                    Call analiza_rep_clotoide()
                    dist1clot = Math.Sqrt((xxpun - xsal) ^ 2 + (yypun - ysal) ^ 2)
                    acimuzona = azsal
                    i1 = 0
1234:               dist2clot = distreduci - lonhalf
                    longitraz = dist2clot
                    If longitraz < 0 Then longitraz = 0
                    Call analiza_rep_clotoide()
                    x1clot = xsal
                    y1clot = ysal
                    acim1clot = azsal
                    dist2 = Math.Sqrt((xxpun - x1clot) ^ 2 + (yypun - y1clot) ^ 2)
                    dist3clot = distreduci + lonhalf
                    longitraz = dist3clot
                    If longitraz > longi Then longitraz = longi
                    Call analiza_rep_clotoide()
                    x2clot = xsal
                    y2clot = ysal
                    acim2clot = azsal
                    dist3 = Math.Sqrt((xxpun - x2clot) ^ 2 + (yypun - y2clot) ^ 2)
                    If Math.Abs(dist2) < Math.Abs(dist1clot) Then
                        dist1clot = dist2
                        distreduci = dist2clot
                        xperp = x1clot
                        yperp = y1clot
                        acimuzona = acim1clot
                        i1 = i1 + 1
                        If i1 > 40 Then GoTo 4321
                        GoTo 1234
                    End If
                    If Math.Abs(dist3) < Math.Abs(dist1clot) Then
                        dist1clot = dist3
                        distreduci = dist3clot
                        xperp = x2clot
                        yperp = y2clot
                        acimuzona = acim2clot
                        i1 = i1 + 1
                        If i1 > 40 Then GoTo 4321
                        GoTo 1234
                    End If
                    If Math.Abs(dist2) >= Math.Abs(dist1clot) And Math.Abs(dist3) >= Math.Abs(dist1clot) Then
                        lonhalf = lonhalf / 2
                        i1 = i1 + 1
                        If i1 > 40 Then GoTo 4321 Else GoTo 1234
                    End If
4321:               If Math.Abs(dist1clot) < Math.Abs(disparcial) Then
                        Call halla_angulo_centesimal(xperp, yperp, xxpun, yypun, ac1)
                        ac2 = ac1 - 100
                        If ac2 >= 400 Then ac2 = ac2 - 400
                        kaz = Math.Abs(ac2 - acimuzona)
                        If kaz < 0 Then kaz = kaz + 400
                        If kaz >= 400 Then kaz = kaz - 400
                        If (kaz >= 399) Or (kaz <= 1) Then
                            disparcial = dist1clot
                        Else
                            disparcial = -dist1clot
                        End If

                        xproyec = xperp
                        yproyec = yperp
                        pkproyec = pkeje + distreduci
                        acimutproyec = acimuzona
                        radioproyec = radio
                        paramproyec = param
                        Ntrazo = i
                        tipoelementproyec = 3
                    End If
                End If
            End If

            ' 999999999 is the no-match marker. dista is set again after every element, so it ends
            ' with the value left after the last one.
            If disparcial = 999999999 Then
                dista = 0
            Else
                dista = disparcial
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Rebuilds the element list from the alignment file: records 4 to totmedioeje become entries
    ''' of alisteje, and toteje counts them. Nothing happens unless totmedioeje is greater than 4.
    ''' Records of zero length are skipped except the last one, which is always added as type 0 with
    ''' length 0. That entry is the successor read for the final real element in
    ''' rutlocaliza_dista_xyproyec.
    ''' </summary>
    Private Sub rutpasa_fich_array_parametros()
        Dim pk, x, y, azimut, radio, param, longi As Double
        Dim indicador As Integer
        If totmedioeje > 4 Then
            toteje = 0
            For i = 4 To totmedioeje
                FileGet(numfichmedio, regmedioplan, i)
                pk = regmedioplan.ppk
                x = regmedioplan.pxx
                y = regmedioplan.pyy
                azimut = regmedioplan.paz
                radio = regmedioplan.pradio
                param = regmedioplan.pparam
                longi = regmedioplan.plongi
                indicador = regmedioplan.ptipo
                If i <> totmedioeje And longi = 0 Then GoTo 4321 '' punto neutro sin esa x,y,z,azimut
                If i = totmedioeje Then
                    longi = 0
                    indicador = 0
                End If
                ' Only the type, chainage, coordinates, azimuth, length, radius and parameter come
                ' from the file. The end point, centre, line coefficients and bisector azimuths
                ' are set to 0 here.
                toteje = toteje + 1
                elementoeje.protipo = indicador
                elementoeje.propk = pk
                elementoeje.proX = x
                elementoeje.proY = y
                elementoeje.proZ = 0
                elementoeje.proAz = azimut
                elementoeje.prolongitud = longi
                elementoeje.proradio = radio
                elementoeje.proparam = param
                elementoeje.proX2 = 0
                elementoeje.proY2 = 0
                elementoeje.proxcentro = 0
                elementoeje.proycentro = 0
                elementoeje.proM = 0
                elementoeje.proN = 0
                elementoeje.proAzperpen1 = 0
                elementoeje.proAzperpen2 = 0
                alisteje.Add(elementoeje)
4321:       Next i
        End If
    End Sub

End Class
