' Builds a DXF drawing of a horizontal alignment from a random-access file of alignment records
' when the generate button is clicked. It first saves the form's options into record 11 of a
' settings file. It then walks records 4 to totmedioplandxf, treating each record and the next one
' as the start and end of a straight, arc or clothoid element, and stores the coordinates of
' evenly spaced stations in the shared matdibupla table. Next it copies a DXF template into the
' output two lines at a time, adding five layer records to the LAYER table. At the ENTITIES
' section it writes the alignment polyline, station labels and ticks, and an optional coordinate
' grid. Geometry routines exchange values through shared fields (xtraz, ytraz, aztraz, longitraz
' in; xsal, ysal, azsal out), and each drawn point is placed in xx1e/yy1e/zz1e and passed through
' ESCALAR before a writer routine runs, with cap naming the target layer.
Imports System.Math
Partial Public Class Formdxf_plan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole export in one pass on the UI thread. It needs direccionbase to hold
    ''' dataconvert.cfg, intermedioDXF.mpl and DXFBASE_2.dxf, nomgentot to name the output, and
    ''' totmedioplandxf to give the last record number. Output is written as the template is read,
    ''' so a failure part way leaves the lines already written in the output file.
    ''' </summary>
    Private Sub generar_Click(sender As Object, e As EventArgs) Handles generar.Click

        Dim k As Single
        Dim i1, j1 As Single
        Dim azpk As Double
        Dim cuentapk As Integer
        Dim registraz As regismedioplanta = Nothing
        Dim cabe1 As String
        Dim cabe2 As String
        Dim matlayer(5, 2) As String
        Dim cuen1, cuen2, tama As Integer
        Dim i As Double
        Dim longitot As Integer
        Dim texto1 As String
        Dim valor As Single
        Dim huelgo As Single
        Dim longitraz1 As Double
        Dim tipodx As Integer
        Dim cero As Integer
        Dim registroconfig As regisconfig = Nothing
        Dim pki As Double
        Dim registraz0 As regismediopuntos = Nothing
        Dim cuen3 As Integer
        Dim cuen4 As Integer
        Dim cerocero As Boolean
        Dim valorx, valory As Integer
        Dim valx, valy As Integer
        Dim xgrid, ygrid As Integer
        Dim contx, conty As Integer
        Dim rxini, rxfin, ryini, ryfin As Double
        Dim rxinicio, ryinicio, rxfinal, ryfinal As Integer
        Dim fichdxfbase As String
        Dim pkfin, pki2 As Double
        Dim tipo1 As Integer
        Dim pki1, pkf1 As Double
        Dim xx11, yy11, xx21, yy21 As Double
        Dim az1, az2 As Double
        Dim radio10, radio2, radio1, radioant As Double
        Dim longi1, param1 As Double
        Dim defx, defy As Double
        Dim xpmedio, ypmedio, xpmedio1, ypmedio1 As Double
        Dim dist1 As Double
        Dim longit1 As Double
        Dim cuenta3 As Integer
        Dim s1, s2, s3 As String
        Dim offset As Double
        Dim DX, DX1, DX2 As Double
        Dim XA, XB As Double
        Dim S1X, S1Y, S2X, S2Y As Double
        Dim tramos As Double
        Dim xdib, ydib, azdib As Double
        Dim xori, yori, xbase, ybase As Double
        calculadografpla = False
        ' Len of the fixed-size structure gives the record length for random access, so FileGet
        ' and FilePut on record 11 read and rewrite the form options in place and leave the other
        ' records of the settings file as they are.
        tama = Len(registroconfig)
        cuen4 = FreeFile()
        FileOpen(cuen4, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , tama)
        FileGet(cuen4, registroconfig, 11)

        ' Check boxes are stored as 1 or 0 so the options can be restored later. The record is
        ' written back before the output name and scale are validated, so the options persist even
        ' when the export stops early.
        If Checkpkp.Checked Then
            registroconfig.ci1 = 1
        Else
            registroconfig.ci1 = 0
        End If
        If Checkpkp2.Checked Then
            registroconfig.ci2 = 1
        Else
            registroconfig.ci2 = 0
        End If
        If Checkpkp3.Checked Then
            registroconfig.ci3 = 1
        Else
            registroconfig.ci3 = 0
        End If

        ' The combo indices are stored, not the combo texts; the spacings actually used below are
        ' parsed from the texts.
        registroconfig.ci4 = ComboMaestras.SelectedIndex
        registroconfig.ci5 = ComboNormales.SelectedIndex

        ' ci6 holds the decimal count: 3 when deci3 is checked, otherwise 2.
        If deci3.Checked Then
            registroconfig.ci6 = 3
        Else
            registroconfig.ci6 = 2
        End If
        ' Val returns 0 for text that does not start with a number, so an empty size box stores 0.
        registroconfig.cd1 = Val(Texttamaño.Text)
        If mostrargrid.Checked Then
            registroconfig.ci7 = 1
        Else
            registroconfig.ci7 = 0
        End If
        registroconfig.cd2 = comboejex.SelectedIndex
        registroconfig.cd3 = comboejey.SelectedIndex
        registroconfig.cd4 = textescala.SelectedIndex
        FilePut(cuen4, registroconfig, 11)
        FileClose(cuen4)

        ' dibupkp2 and dibupkp3 are shared flags that both station loops read. They are refreshed
        ' here from the check boxes on every click.
        If Checkpkp2.Checked Then
            dibupkp2 = True
        Else
            dibupkp2 = False
        End If
        If Checkpkp3.Checked Then
            dibupkp3 = True
        Else
            dibupkp3 = False
        End If

        ' Val reads the leading number of each combo text, for example "100 m" gives 100, so the
        ' spacing ignores any units that follow it.
        distamaestras = Val(ComboMaestras.Text)
        distanormales = Val(ComboNormales.Text)

        ' An empty output name stops here. The settings file has already been saved and closed,
        ' and no other file is open yet.
        If Trim(nomgentot) = "" Then
            mensaje(frase1, "A", frase0, respuesta)
            Exit Sub
        End If

        ' *********** GENERACION FICHERO AUXILIAR DESDE EL ARCHIVO MAESTRO ******************
        tama = Len(registraz)
        cuen4 = FreeFile()
        ' Each record from 4 onward marks an element start (type, pk, x, y, azimuth, radius,
        ' length, parameter). The next record gives the same element's end pk and point, which is
        ' why the loops below stop one record before cuen3.
        FileOpen(cuen4, direccionbase & "\intermedioDXF.mpl", OpenMode.Random, OpenAccess.ReadWrite, , tama)
        ' Everything from here to the end of the template copy runs inside this Try. The Catch
        ' closes the open files and rethrows, so the caller still sees the error.
        Try

        cuen3 = totmedioplandxf

        ' **************** GENERACION ARCHIVO DXF *********************************
        '   ***************************************************************************

        numfichdxf = FreeFile()
        ' OpenMode.Output creates the file or truncates an existing one with the same name.
        FileOpen(numfichdxf, nomgentot, OpenMode.Output)
        fichdxfbase = direccionbase & "\DXFBASE_2.dxf"
        cuen2 = FreeFile()
        FileOpen(cuen2, fichdxfbase, OpenMode.Input)

        ' If neither decimal option is checked, tipodx stays 0. Every later rounding and
        ' formatting test then falls into its 3-decimal branch.
        If deci2.Checked Then
            tipodx = 2
        End If
        If deci3.Checked Then
            tipodx = 3
        End If

        ' Column 1 holds the five layer names and column 2 their colour text, written under group
        ' 62 of each new layer record. Row and column 0 are not used.
        matlayer(1, 1) = "TRAZADO"
        matlayer(2, 1) = "PK_SINGULARES"
        matlayer(3, 1) = "GRID"
        matlayer(4, 1) = "PK_MAESTRAS"
        matlayer(5, 1) = "PK_NORMALES"

        matlayer(1, 2) = "7"
        matlayer(2, 2) = "7"
        matlayer(3, 2) = "7"
        matlayer(4, 2) = "7"
        matlayer(5, 2) = "7"

        k = Val(Texttamaño.Text) 'coeficiente multiplicador para la longitud del texto
        escala = Val(textescala.Text)
        i1 = k
        ' A zero scale is refused. The template, the output and the record file are already open
        ' at this point, so all three are closed before leaving.
        If escala = 0 Then
            FileClose(cuen2)
            FileClose(numfichdxf)
            FileClose(cuen4)
            mensaje(frase2, "A", frase0, respuesta)
            Exit Sub
        End If

        ' The grid spacings are parsed from the combo texts and rounded to Integer on assignment.
        ' The grid block divides by them, so they must be nonzero when the grid is shown.
        valx = Val(comboejex.Text)
        valy = Val(comboejey.Text)
        progresopun.Minimum = 0
        progresopun.Maximum = cuen3
        progresopun.Value = 0

        ' calculadografpla is set False at the start of this method, so the station table is
        ' rebuilt on every click.
        If calculadografpla = False Then

            If dibupkp2 = True Then
                ' Reads the pk of the first element start (record 4) and of the final end record
                ' (cuen3). These bound the station sequence.
                FileGet(cuen4, registraz, 4)
                pki = registraz.ppk
                FileGet(cuen4, registraz, cuen3)
                pkfin = registraz.ppk
                ' The first station is the first pk truncated and rounded down to a multiple of
                ' the major spacing. Example: pk 1234.5 with spacing 100 gives 1234, then
                ' Int(12.34)*100 = 1200. A nonzero pk below the spacing, such as 35, is raised to
                ' 100, and 0 stays 0.
                azpk = Int(pki)
                If dibupkp2 Then
                    If azpk < distamaestras And azpk <> 0 Then
                        azpk = distamaestras
                    End If
                    If azpk > distamaestras Then
                        azpk = Int(azpk / distamaestras) * distamaestras
                    End If
                End If
                ' When both kinds are enabled, this check runs on the value already aligned above.
                ' A value above distanormales is again rounded down to a multiple of
                ' distamaestras, so with 1200, 100 and 20 it stays 1200 and the sequence starts on
                ' a major station.
                If dibupkp3 Then
                    If azpk < distanormales And azpk <> 0 Then
                        azpk = distanormales
                    End If
                    If azpk > distanormales Then
                        azpk = Int(azpk / distamaestras) * distamaestras
                    End If
                End If
                pki2 = azpk
                ' cuentapk counts the rows written into matdibupla and matdibuplatip, starting at
                ' row 1. The drawing loop later searches rows 1 to cuentapk.
                cuentapk = 0
                Do
                    ' For the current station pki2, every element is scanned. Record p is read for
                    ' the element start, then record p+1 for its end pk and point.
                    For p As Integer = 4 To cuen3 - 1
                        FileGet(cuen4, registraz, p)
                        tipo1 = registraz.ptipo
                        pki1 = registraz.ppk
                        xx1 = registraz.pxx
                        yy1 = registraz.pyy
                        az1 = registraz.paz
                        radio10 = registraz.pradio
                        longi1 = registraz.plongi
                        param1 = registraz.pparam
                        FileGet(cuen4, registraz, p + 1)
                        pkf1 = registraz.ppk
                        xx2 = registraz.pxx
                        yy2 = registraz.pyy
                        ' The start pk is rounded to 6 decimals before a strict comparison at both
                        ' ends. A station exactly at an element start or end matches no element,
                        ' gets no table row, and is therefore not drawn later. Stations before the
                        ' first pk, such as 1200 when it starts at 1234.5, are skipped the same
                        ' way.
                        pki1 = Math.Round(pki1, 6)
                        If pki1 < pki2 And pki2 < pkf1 Then
                            If tipo1 = 1 Then
                                ' Zero-length elements are jumped over to the Next, so they never
                                ' produce a station point.
                                If longi1 = 0 Then
                                    GoTo otro0
                                End If
                                ' The shared inputs describe the element start. longitraz is the
                                ' distance from that start to the station; for example, a start at
                                ' 1180.25 and a station at 1200 give 19.75. The routine returns
                                ' the point and azimuth in xsal, ysal and azsal.
                                pktraz = pki1
                                xtraz = xx1
                                ytraz = yy1
                                aztraz = az1
                                longitraz1 = longi1
                                radiotraz = radio10
                                xori = xx1
                                yori = yy1
                                xbase = xx1
                                ybase = yy1
                                longitraz = pki2 - pki1
                                analiza_recta()
                                xdib = xsal
                                ydib = ysal
                                azdib = azsal
                                trazoant = "recta"
                                cuentapk = cuentapk + 1
                                ' Row layout: column 0 is the station pk, column 1 x, column 2 y,
                                ' column 3 azimuth. The element type (1 straight, 2 arc, 3
                                ' clothoid) goes into matdibuplatip. Column 2 takes ysal, which is
                                ' the same value just copied into ydib.
                                matdibuplatip(cuentapk) = 1
                                matdibupla(cuentapk, 0) = pki2
                                matdibupla(cuentapk, 1) = xdib
                                matdibupla(cuentapk, 2) = ysal
                                matdibupla(cuentapk, 3) = azsal
                            End If
                            If tipo1 = 2 Then
                                If longi1 = 0 Then
                                    GoTo otro0
                                End If
                                pktraz = pki1
                                xtraz = xx1
                                ytraz = yy1
                                aztraz = az1
                                longitraz1 = longi1
                                radiotraz = radio10
                                xori = xx1
                                yori = yy1
                                xbase = xx1
                                ybase = yy1
                                longitraz = pki2 - pki1
                                ' Same inputs as the straight case; analiza_circulo uses radiotraz
                                ' to follow the arc from the start point.
                                analiza_circulo()
                                xdib = xsal
                                ydib = ysal
                                azdib = azsal
                                trazoant = "arco"
                                cuentapk = cuentapk + 1
                                matdibuplatip(cuentapk) = 2
                                matdibupla(cuentapk, 0) = pki2
                                matdibupla(cuentapk, 1) = xdib
                                matdibupla(cuentapk, 2) = ysal
                                matdibupla(cuentapk, 3) = azsal
                            End If
                            ' A clothoid needs its neighbours as well. It takes the previous
                            ' element's radius, parameter and kind into trazoant, and the next
                            ' record's pk, radius, parameter, point, azimuth and kind into
                            ' trazopos, before analiza_rep_clotoide runs.
                            If tipo1 = 3 Then
                                If longi1 = 0 Then
                                    GoTo otro0
                                End If
                                pktraz = pki1
                                xtraz = xx1
                                ytraz = yy1
                                aztraz = az1
                                longitraz1 = longi1
                                radiotraz = radio10
                                paramtraz = param1
                                xori = xx1
                                yori = yy1
                                ' For the first element (p = 4) there is no previous record.
                                ' trazoant keeps whatever an earlier element of this scan, or an
                                ' earlier use of the shared field, left in it.
                                If p > 4 Then
                                    FileGet(cuen4, registraz, p - 1)
                                    radioanttraz = registraz.pradio
                                    paramanttraz = registraz.pparam
                                    If registraz.ptipo = 1 Then
                                        trazoant = "recta"
                                    End If
                                    If registraz.ptipo = 2 Then
                                        trazoant = "arco"
                                    End If
                                    If registraz.ptipo = 3 Then
                                        trazoant = "clotoide"
                                    End If
                                End If
                                FileGet(cuen4, registraz, p + 1)
                                pkpostraz = registraz.ppk
                                radiopostraz = registraz.pradio
                                parampostraz = registraz.pparam
                                xpostraz = registraz.pxx
                                ypostraz = registraz.pyy
                                azpostraz = registraz.paz
                                ' At the last element the next record is only the end point, so
                                ' its type is not used. The following element is inferred instead:
                                ' after a straight, an arc with this element's radius; after an
                                ' arc, a straight with zero radius. After a clothoid, trazopos
                                ' keeps its previous value.
                                If p <> cuen3 - 1 Then
                                    If registraz.ptipo = 1 Then
                                        trazopos = "recta"
                                    End If
                                    If registraz.ptipo = 2 Then
                                        trazopos = "arco"
                                    End If
                                    If registraz.ptipo = 3 Then
                                        trazopos = "clotoide"
                                    End If
                                Else
                                    If trazoant = "recta" Then
                                        trazopos = "arco"
                                        radiopostraz = radiotraz
                                        parampostraz = 0.0#
                                    End If
                                    If trazoant = "arco" Then
                                        trazopos = "recta"
                                        radiopostraz = 0.0#
                                        parampostraz = 0.0#
                                    End If
                                End If
                                ' The element's own start values are set again just before the
                                ' call, after the neighbour lookups have reused the record
                                ' variable.
                                xbase = xx1
                                ybase = yy1
                                longitraz = pki2 - pki1
                                aztraz = az1
                                radiotraz = radio10
                                paramtraz = param1
                                analiza_rep_clotoide()
                                xdib = xsal
                                ydib = ysal
                                azdib = azsal
                                trazoant = "clotoide"
                                cuentapk = cuentapk + 1
                                matdibuplatip(cuentapk) = 3
                                matdibupla(cuentapk, 0) = pki2
                                matdibupla(cuentapk, 1) = xdib
                                matdibupla(cuentapk, 2) = ysal
                                matdibupla(cuentapk, 3) = azsal
                            End If
                        End If
otro0:
                    Next p
                    ' With both kinds of station enabled the step is the minor spacing; otherwise
                    ' it is the major spacing. The loop ends once the station reaches the last pk, or
                    ' after one station when the spacing is not positive.
                    ' Minor stations are only produced when major stations are enabled, because
                    ' the whole block depends on dibupkp2.
                    If dibupkp2 And dibupkp3 Then
                        pki2 = pki2 + distanormales
                        If pki2 < pkfin And distanormales > 0 Then
                            GoTo Bucle1
                        End If
                    End If
                    If dibupkp2 And Not dibupkp3 Then
                        pki2 = pki2 + distamaestras
                        If pki2 >= pkfin Or distamaestras <= 0 Then
                            Exit Do
                        End If
                    Else
                        Exit Do
                    End If
Bucle1:
                Loop

            End If

            '*************************************************************

            calculadografpla = True

        End If

        ' Layer records get handles counting up from 401. Str gives positive numbers a leading
        ' space, so the handle is written as " 401", " 402" and so on.
        Dim cuenta2 As Integer
        incremento = 400
Bucle:
        ' The template is read as DXF group code/value pairs, two lines per pass. Its line count
        ' must stay paired; otherwise codes and values swap and none of the section tests below
        ' would match.
        cabe1 = LineInput(cuen2)
        cabe2 = LineInput(cuen2)
        ' A TABLE start is copied at once, and the following pair names the table. Any pair that
        ' is not the LAYER name or the ENTITIES header ends up at imprime and is copied unchanged,
        ' including the names listed in the branches below.
        If Trim(cabe1) = "0" And Trim(cabe2) = "TABLE" Then
            PrintLine(numfichdxf, cabe1)
            PrintLine(numfichdxf, cabe2)
            cabe1 = LineInput(cuen2)
            cabe2 = LineInput(cuen2)
            If Trim(cabe1) = "2" And Trim(cabe2) = "VPORT" Then
                GoTo imprime
            End If
            If Trim(cabe1) = "2" And Trim(cabe2) = "LTYPE" Then
                GoTo imprime
            End If
            If Trim(cabe1) = "2" And Trim(cabe2) = "LAYER" Then
                PrintLine(numfichdxf, cabe1)
                PrintLine(numfichdxf, cabe2)
                ' Exactly 36 lines after the LAYER name are copied unchanged. The new layer
                ' records are inserted after them, so the template must have whole entries at that
                ' point for the insert to land between records.
                For i = 1 To 36
                    cabe1 = LineInput(cuen2)
                    PrintLine(numfichdxf, cabe1)
                Next i
                ' Each of the five layers gets a full record of group codes: 0 LAYER, 5 handle,
                ' 102 dictionary brackets, 330 owner, 100 subclass markers, 2 name, 70 flags, 62
                ' colour, 6 linetype Continuous, 370 lineweight and 390. The values are fixed text
                ' except the handle, name and colour.
                For cuen1 = 1 To 5
                    incremento = incremento + 1
                    linea = 0
                    PrintLine(numfichdxf, linea)
                    linea = "LAYER"
                    PrintLine(numfichdxf, linea)
                    linea = 5
                    PrintLine(numfichdxf, linea)
                    linea = Str(incremento)
                    PrintLine(numfichdxf, linea)
                    linea = 102
                    PrintLine(numfichdxf, linea)
                    linea = "{ACAD_XDICTIONARY"
                    PrintLine(numfichdxf, linea)
                    linea = 360
                    PrintLine(numfichdxf, linea)
                    linea = "4AB"
                    PrintLine(numfichdxf, linea)
                    linea = 102
                    PrintLine(numfichdxf, linea)
                    linea = "}"
                    PrintLine(numfichdxf, linea)
                    linea = 330
                    PrintLine(numfichdxf, linea)
                    linea = "2"
                    PrintLine(numfichdxf, linea)
                    linea = 100
                    PrintLine(numfichdxf, linea)
                    linea = "AcDbSymbolTableRecord"
                    PrintLine(numfichdxf, linea)
                    linea = 100
                    PrintLine(numfichdxf, linea)
                    linea = "AcDbLayerTableRecord"
                    PrintLine(numfichdxf, linea)
                    linea = 2
                    PrintLine(numfichdxf, linea)
                    linea = matlayer(cuen1, 1)
                    PrintLine(numfichdxf, linea)
                    linea = 70
                    PrintLine(numfichdxf, linea)
                    linea = "0"
                    PrintLine(numfichdxf, linea)
                    linea = 62
                    PrintLine(numfichdxf, linea)
                    linea = matlayer(cuen1, 2)
                    PrintLine(numfichdxf, linea)
                    linea = 6
                    PrintLine(numfichdxf, linea)
                    linea = "Continuous"
                    PrintLine(numfichdxf, linea)
                    linea = 370
                    PrintLine(numfichdxf, linea)
                    linea = "-3"
                    PrintLine(numfichdxf, linea)
                    linea = 390
                    PrintLine(numfichdxf, linea)
                    linea = "F"
                    PrintLine(numfichdxf, linea)
                Next cuen1

                ' Skips imprime so the LAYER name pair, already written above, is not written a
                ' second time.
                GoTo siguiente
            End If
            If Trim(cabe1) = "2" And Trim(cabe2) = "STYLE" Then
                GoTo imprime
            End If
            If Trim(cabe1) = "2" And Trim(cabe2) = "VIEW" Then
                GoTo imprime
            End If
            If Trim(cabe1) = "2" And Trim(cabe2) = "APPID" Then
                GoTo imprime
            End If
            If Trim(cabe1) = "2" And Trim(cabe2) = "DIMSTYLE" Then
                GoTo imprime
            End If
            If Trim(cabe1) = "2" And Trim(cabe2) = "BLOCK_RECORD" Then
                GoTo imprime
            End If
            If Trim(cabe1) = "2" And Trim(cabe2) = "BLOCKS" Then
                GoTo imprime
            End If
        End If

        ' At the ENTITIES header, the header is copied and all generated entities are written
        ' right after it. The rest of the template then follows unchanged.
        If Trim(cabe1) = "2" And Trim(cabe2) = "ENTITIES" Then
            PrintLine(numfichdxf, cabe1)
            PrintLine(numfichdxf, cabe2)

            ' -------------- pasamos tipo de línea y codigo de color a todos los elem. planta

            ' **********************************************************************
            cuenta = 1
            cuenta2 = 0
            ' cuenta starts at 1 for the first vertex. Each straight or arc of nonzero length adds
            ' 1, and each clothoid adds its subdivision count. This matches the number of
            ' RUT_VERTICE_2D calls in the next loop, and it is computed before INICIO_POLILINEA_2D
            ' is called.
            For cero = 4 To cuen3 - 1

                progresopun.Value = cero
                FileGet(cuen4, registraz, cero)
                tipo1 = registraz.ptipo
                longi1 = registraz.plongi
                If tipo1 = 1 And longi1 <> 0 Then
                    cuenta = cuenta + 1
                End If
                If tipo1 = 2 And longi1 <> 0 Then
                    cuenta = cuenta + 1
                End If
                If tipo1 = 3 And longi1 <> 0 Then
                    ' A clothoid of length 37.8 adds Truncate(37.8) = 37 vertices. Any clothoid of
                    ' length 1 or less adds one.
                    If longi1 <= 1 Then
                        longitot = 1
                    Else
                        longitot = Truncate(longi1)
                    End If
                    cuenta = cuenta + longitot
                End If
            Next cero

            ' cap is set before the polyline header so the header is written on the TRAZADO layer.
            cap = "TRAZADO"
            INICIO_POLILINEA_2D()

            For cero = 4 To cuen3 - 1

                progresopun.Value = cero

                FileGet(cuen4, registraz, cero)
                tipo1 = registraz.ptipo
                pki1 = registraz.ppk
                xx11 = registraz.pxx
                yy11 = registraz.pyy
                az1 = registraz.paz
                radio10 = registraz.pradio
                longi1 = registraz.plongi
                param1 = registraz.pparam
                FileGet(cuen4, registraz, cero + 1)
                pkf1 = registraz.ppk
                xx21 = registraz.pxx
                yy21 = registraz.pyy
                az2 = registraz.paz
                radio2 = registraz.pradio
                ' Start and end pk are rounded to the chosen display decimals. The rounded start
                ' is what the arc and clothoid calls receive in pktraz.
                If tipodx = 2 Then
                    pki1 = Math.Round(pki1, 2)
                Else
                    pki1 = Math.Round(pki1, 3)
                End If
                If tipodx = 2 Then
                    pkf1 = Math.Round(pkf1, 2)
                Else
                    pkf1 = Math.Round(pkf1, 3)
                End If

                ' Only the first element emits its start point. Every later element emits just its
                ' end or intermediate points, because its start is the previous element's last
                ' vertex.
                If cero = 4 Then
                    xx1e = xx11 : yy1e = yy11 : zz1e = 0
                    ESCALAR()
                    cap = "TRAZADO"
                    colocap = 92
                    RUT_VERTICE_2D()
                End If

                If tipo1 = 1 Then
                    If longi1 = 0 Then
                        GoTo sigue0
                    End If
                    xx1e = xx21 : yy1e = yy21 : zz1e = 0
                    ESCALAR()
                    cap = "TRAZADO"
                    colocap = 92
                    RUT_VERTICE_2D()
                End If

                If tipo1 = 2 Then
                    If longi1 = 0 Then
                        GoTo sigue0
                    End If

                    ' radio1 here is the chord from start to end, and dist1 is the distance from
                    ' the chord midpoint to the arc point at half the length, which is the
                    ' sagitta. factor = 2·sagitta/chord is the DXF polyline bulge; for example,
                    ' chord 10 and sagitta 1 give 0.2. It is set between the arc's start vertex
                    ' (already emitted) and its end vertex.
                    radio1 = Math.Sqrt((xx21 - xx11) ^ 2 + (yy21 - yy11) ^ 2)
                    defx = xx21 - xx11 : defy = yy21 - yy11
                    xpmedio = xx11 + (defx) / 2.0# : ypmedio = yy11 + (defy) / 2.0#
                    pktraz = pki1 : xtraz = xx11 : ytraz = yy11 : aztraz = az1 : longitraz = longi1 / 2.0# : radiotraz = radio10
                    analiza_circulo()
                    xpmedio1 = xsal : ypmedio1 = ysal
                    dist1 = Math.Sqrt((xpmedio1 - xpmedio) ^ 2 + (ypmedio1 - ypmedio) ^ 2)
                    ' A zero chord is replaced by a tiny value so the division cannot fail. The
                    ' factor then becomes very large unless the sagitta is also 0.
                    If radio1 = 0.0# Then
                        radio1 = 0.0000000000001
                    End If
                    factor = 2.0# * ((dist1) / radio1)
                    ' A positive radius flips the sign, so 0.2 becomes -0.2. The sign of radio10
                    ' thus decides the bending direction written to the file.
                    If radio10 > 0.0# Then
                        factor = -factor
                    End If
                    RUT_FACTOR_ARC_2D()
                    xx1e = xx21 : yy1e = yy21 : zz1e = 0
                    ESCALAR()
                    cap = "TRAZADO"
                    colocap = 92
                    RUT_VERTICE_2D()
                End If

                If tipo1 = 3 Then
                    If longi1 = 0 Then
                        GoTo sigue0
                    End If
                    ' Same neighbour setup as the station scan, except that after an arc at the
                    ' last element the assumed following straight keeps this element's radius in
                    ' radiopostraz.
                    pktraz = pki1 : xtraz = xx11 : ytraz = yy11 : aztraz = az1 : longitraz1 = longi1 : radiotraz = radio10 : paramtraz = param1

                    If cero > 4 Then
                        FileGet(cuen4, registraz, cero - 1)
                        radioanttraz = registraz.pradio
                        paramanttraz = registraz.pparam
                        If registraz.ptipo = 1 Then
                            trazoant = "recta"
                        End If
                        If registraz.ptipo = 2 Then
                            trazoant = "arco"
                        End If
                        If registraz.ptipo = 3 Then
                            trazoant = "clotoide"
                        End If
                    End If
                    FileGet(cuen4, registraz, cero + 1)
                    pkpostraz = registraz.ppk
                    radiopostraz = registraz.pradio
                    parampostraz = registraz.pparam
                    xpostraz = registraz.pxx
                    ypostraz = registraz.pyy
                    azpostraz = registraz.paz
                    If cero <> cuen3 - 1 Then
                        If registraz.ptipo = 1 Then
                            trazopos = "recta"
                        End If
                        If registraz.ptipo = 2 Then
                            trazopos = "arco"
                        End If
                        If registraz.ptipo = 3 Then
                            trazopos = "clotoide"
                        End If
                    Else
                        If trazoant = "recta" Then
                            trazopos = "arco"
                            radiopostraz = radiotraz
                            parampostraz = 0.0#
                        End If
                        If trazoant = "arco" Then
                            trazopos = "recta"
                            radiopostraz = radiotraz
                            parampostraz = 0.0#
                        End If
                    End If
                    ' If the previous element has the same radius as this one, and the previous
                    ' and next radii have opposite signs, the following element is treated as a
                    ' straight whatever its stored type.
                    If radioanttraz = radiotraz And ((radioanttraz < 0.0# And radiopostraz > 0.0#) Or (radioanttraz > 0.0# And radiopostraz < 0.0#)) Then
                        trazopos = "recta"
                    End If

                    ' The clothoid is cut into equal pieces about 1 unit long. For example, length
                    ' 37.8 gives 37 pieces of 1.0216, and a length of 0.6 gives a single piece, so
                    ' only its end point is drawn.
                    If longitraz1 <= 1 Then
                        longitot = 1
                    Else
                        longitot = Truncate(longitraz1)
                    End If
                    longit1 = longitraz1 / longitot
                    aztraz = az1 : radiotraz = radio10 : paramtraz = param1
                    ' Vertices sit at longit1·1 up to longit1·longitot, so the last one falls
                    ' exactly at the clothoid's full length and the element's end point.
                    For cuenta3 = 1 To longitot
                        longitraz = longit1 * cuenta3
                        analiza_rep_clotoide()
                        xx1e = xsal : yy1e = ysal : zz1e = 0
                        ESCALAR()
                        cap = "TRAZADO"
                        colocap = 92
                        RUT_VERTICE_2D()
                    Next cuenta3
                End If
sigue0:
            Next cero

            ' ****************************************************************

            ' ************************* Dibujo pk's Singulares ) *************************


            If Checkpkp.Checked = True Then
                ' Singular stations are the element boundaries. The start of the first element is
                ' labelled once, then each element labels its end pk.
                For cero = 4 To cuen3 - 1

                    progresopun.Value = cero

                    ' The previous record's radius is read first, because reading the current and
                    ' next records reuses registraz.
                    If cero > 4 Then
                        FileGet(cuen4, registraz, cero - 1)
                        radioant = registraz.pradio
                    End If
                    FileGet(cuen4, registraz, cero)
                    tipo1 = registraz.ptipo
                    pki1 = registraz.ppk
                    xx11 = registraz.pxx
                    yy11 = registraz.pyy
                    az1 = registraz.paz
                    radio10 = registraz.pradio
                    longi1 = registraz.plongi
                    param1 = registraz.pparam

                    FileGet(cuen4, registraz, cero + 1)
                    pkf1 = registraz.ppk
                    xx21 = registraz.pxx
                    yy21 = registraz.pyy
                    az2 = registraz.paz
                    radio2 = registraz.pradio

                    ' Formats the pk as a station label. With 3 decimals, 1234.567 becomes
                    ' "1234.567", split into s2 "1234" and s3 ".567". s2 gets a "+" before its
                    ' last three digits, giving "1+234.567", and short values are zero-padded, so
                    ' 45.20 with 2 decimals gives "0+045.20".
                    If tipodx = 2 Then
                        texto = Format(pki1, "0.00")
                    Else
                        texto = Format(pki1, "0.000")
                    End If
                    texto1 = texto
                    s1 = ""
                    If tipodx = 2 Then
                        s2 = Mid(texto1, 1, Len(texto1) - 3)
                        s3 = Mid(texto1, Len(texto1) - 2, 3)
                    Else
                        s2 = Mid(texto1, 1, Len(texto1) - 4)
                        s3 = Mid(texto1, Len(texto1) - 3, 4)
                    End If
                    If Len(s2) > 3 Then
                        s1 = Mid(s2, 1, Len(s2) - 3) & "+" & Mid(s2, Len(s2) - 2, 3)
                    End If
                    If Len(s2) = 3 Then
                        s1 = "0+" & s2
                    End If
                    If Len(s2) = 2 Then
                        s1 = "0+0" & s2
                    End If
                    If Len(s2) = 1 Then
                        s1 = "0+00" & s2
                    End If
                    texto1 = s1 & s3
                    texto = " " & texto1
                    ' offset is the label length plus one, in characters, for example 11 for "
                    ' 1+234.567". Multiplied by XB (about 0.75 of the text size), it estimates the
                    ' label's drawn length.
                    offset = Len(texto) + 1

                    If cero = 4 Then
                        ' Azimuths use a 400-unit circle, so multiplying by 0.9 gives degrees. The
                        ' branches map this clockwise bearing to a counterclockwise angle where 0
                        ' becomes 90 and 90 becomes 0. The text slope is that angle minus 90; for
                        ' example, 50 units gives 45°, then j1 45, then incli -45.
                        valor = az1 * 0.9
                        If valor = 0 Or valor = 360 Then
                            j1 = 90
                        End If
                        If valor = 90 Then
                            j1 = 0
                        End If
                        If valor = 180 Then
                            j1 = 270
                        End If
                        If valor = 270 Then
                            j1 = 180
                        End If
                        If valor > 0 And valor < 90 Then
                            j1 = 90 - valor
                        End If
                        If valor > 90 And valor < 180 Then
                            j1 = 360 - (valor - 90)
                        End If
                        If valor > 180 And valor < 270 Then
                            j1 = 270 - (valor - 180)
                        End If
                        If valor > 270 And valor < 360 Then
                            j1 = 180 - (valor - 270)
                        End If
                        valor = j1 - 90
                        If tipodx = 2 Then
                            texto = Format(pki1, "0.00")
                        Else
                            texto = Format(pki1, "0.000")
                        End If
                        texto1 = texto
                        s1 = ""
                        If tipodx = 2 Then
                            s2 = Mid(texto1, 1, Len(texto1) - 3)
                            s3 = Mid(texto1, Len(texto1) - 2, 3)
                        Else
                            s2 = Mid(texto1, 1, Len(texto1) - 4)
                            s3 = Mid(texto1, Len(texto1) - 3, 4)
                        End If
                        If Len(s2) > 3 Then
                            s1 = Mid(s2, 1, Len(s2) - 3) & "+" & Mid(s2, Len(s2) - 2, 3)
                        End If
                        If Len(s2) = 3 Then
                            s1 = "0+" & s2
                        End If
                        If Len(s2) = 2 Then
                            s1 = "0+0" & s2
                        End If
                        If Len(s2) = 1 Then
                            s1 = "0+00" & s2
                        End If
                        texto1 = s1 & s3
                        texto = " " & texto1
                        offset = Len(texto) + 1

                        ' A straight has radius 0, so it takes the next element's radius. The
                        ' label then falls on the same side as the adjacent curve.
                        If radio10 = 0.0# Then
                            radio10 = radio2
                        End If

                        ' Adding 200 turns the direction around, wrapped back into 0–400. The
                        ' label anchor first steps half a text size backward along the alignment.
                        DX = az1 + 200.0
                        If DX > 400.0 Then
                            DX = DX - 400.0
                        End If
                        xtraz = xx11 : ytraz = yy11 : aztraz = DX : longitraz = i1 / 2
                        analiza_recta() : S1X = xsal : S1Y = ysal
                        ' The anchor then moves sideways by 100 units of angle. With a radius of 0
                        ' or more it moves 33.5 to one side. Otherwise it moves to the other side
                        ' by 33.5 plus the estimated label length, so the text ends near the
                        ' alignment.
                        XA = 33.5
                        If radio10 >= 0.0# Then
                            DX1 = az1 + 100.0
                            If DX1 > 400.0 Then
                                DX1 = DX1 - 400.0
                            End If
                            xtraz = S1X : ytraz = S1Y : aztraz = DX1 : longitraz = XA
                        Else
                            XB = i1 / 1.3333333
                            DX1 = az1 - 100.0
                            If DX1 < 0.0# Then
                                DX1 = DX1 + 400.0
                            End If
                            xtraz = S1X : ytraz = S1Y : aztraz = DX1 : longitraz = XA + offset * XB
                        End If
                        analiza_recta() : S1X = xsal : S1Y = ysal
                        xx1e = S1X : yy1e = S1Y : zz1e = 0
                        ESCALAR()
                        cap = "PK_SINGULARES"
                        incli = valor
                        s = i1
                        RUTINA_TEXTO()

                        ' The tick is a perpendicular segment across the point: 33.5 long on the
                        ' label side and 3.5 on the other, with the two arms swapped by the radius
                        ' sign.
                        DX1 = az1 + 100.0
                        If DX1 >= 400.0 Then
                            DX1 = DX1 - 400.0
                        End If
                        DX2 = az1 - 100.0
                        If DX2 < 0.0# Then
                            DX2 = DX2 + 400.0
                        End If
                        If radio10 >= 0.0# Then
                            xtraz = xx11 : ytraz = yy11 : aztraz = DX1 : longitraz = 33.5
                            analiza_recta() : S1X = xsal : S1Y = ysal : xtraz = xx11 : ytraz = yy11 : aztraz = DX2 : longitraz = 3.5
                            analiza_recta() : S2X = xsal : S2Y = ysal
                        Else
                            xtraz = xx11 : ytraz = yy11 : aztraz = DX1 : longitraz = 3.5
                            analiza_recta() : S1X = xsal : S1Y = ysal : xtraz = xx11 : ytraz = yy11 : aztraz = DX2 : longitraz = 33.5
                            analiza_recta() : S2X = xsal : S2Y = ysal
                        End If
                        xx1e = S1X : yy1e = S1Y : zz1e = 0
                        ESCALAR()
                        xx2e = S2X : yy2e = S2Y : zz1e = 0
                        ESCALAR()
                        cap = "PK_SINGULARES"
                        RUT_RECTA()
                    End If

                    ' The last element, if straight, takes the previous element's radius for the
                    ' side choice, because no element follows it.
                    If cero = cuen3 - 1 And radio10 = 0.0# Then
                        radio10 = radioant
                    End If

                    ' The end label uses the end azimuth az2 for both text slope and placement,
                    ' converted the same way as the start label.
                    valor = az2 * 0.9
                    If valor = 0 Or valor = 360 Then
                        j1 = 90
                    End If
                    If valor = 90 Then
                        j1 = 0
                    End If
                    If valor = 180 Then
                        j1 = 270
                    End If
                    If valor = 270 Then
                        j1 = 180
                    End If
                    If valor > 0 And valor < 90 Then
                        j1 = 90 - valor
                    End If
                    If valor > 90 And valor < 180 Then
                        j1 = 360 - (valor - 90)
                    End If
                    If valor > 180 And valor < 270 Then
                        j1 = 270 - (valor - 180)
                    End If
                    If valor > 270 And valor < 360 Then
                        j1 = 180 - (valor - 270)
                    End If
                    valor = j1 - 90
                    ' An element shorter than 0.01 gets no end label or tick, which avoids
                    ' stacking a second label almost on top of the previous one.
                    If longi1 < 0.01 Then
                        GoTo sigue2
                    End If

                    If tipodx = 2 Then
                        texto = Format(pkf1, "0.00")
                    Else
                        texto = Format(pkf1, "0.000")
                    End If
                    texto1 = texto
                    s1 = ""
                    If tipodx = 2 Then
                        s2 = Mid(texto1, 1, Len(texto1) - 3)
                        s3 = Mid(texto1, Len(texto1) - 2, 3)
                    Else
                        s2 = Mid(texto1, 1, Len(texto1) - 4)
                        s3 = Mid(texto1, Len(texto1) - 3, 4)
                    End If
                    If Len(s2) > 3 Then
                        s1 = Mid(s2, 1, Len(s2) - 3) & "+" & Mid(s2, Len(s2) - 2, 3)
                    End If
                    If Len(s2) = 3 Then
                        s1 = "0+" & s2
                    End If
                    If Len(s2) = 2 Then
                        s1 = "0+0" & s2
                    End If
                    If Len(s2) = 1 Then
                        s1 = "0+00" & s2
                    End If
                    texto1 = s1 & s3
                    texto = " " & texto1
                    offset = Len(texto) + 1

                    ' A zero end radius takes the element's own radius, which by this point may
                    ' already hold a neighbour's radius.
                    If radio2 = 0.0# Then
                        radio2 = radio10
                    End If

                    DX = az2 + 200.0
                    If DX > 400.0 Then
                        DX = DX - 400.0
                    End If
                    xtraz = xx21 : ytraz = yy21 : aztraz = DX : longitraz = i1 / 2
                    analiza_recta() : S1X = xsal : S1Y = ysal
                    XA = 33.5
                    If radio2 >= 0.0# Then
                        DX1 = az2 + 100.0
                        If DX1 > 400.0 Then
                            DX1 = DX1 - 400.0
                        End If
                        xtraz = S1X : ytraz = S1Y : aztraz = DX1 : longitraz = XA
                    Else
                        XB = i1 / 1.3333333
                        DX1 = az2 - 100.0
                        If DX1 < 0.0# Then
                            DX1 = DX1 + 400.0
                        End If
                        xtraz = S1X : ytraz = S1Y : aztraz = DX1 : longitraz = XA + offset * XB
                    End If
                    analiza_recta() : S1X = xsal : S1Y = ysal
                    xx1e = S1X : yy1e = S1Y : zz1e = 0
                    ESCALAR()
                    cap = "PK_SINGULARES"
                    incli = valor
                    s = i1
                    RUTINA_TEXTO()

                    DX1 = az2 + 100.0
                    If DX1 >= 400.0 Then
                        DX1 = DX1 - 400.0
                    End If
                    DX2 = az2 - 100.0
                    If DX2 < 0.0# Then
                        DX2 = DX2 + 400.0
                    End If
                    If radio2 >= 0.0# Then
                        xtraz = xx21 : ytraz = yy21 : aztraz = DX1 : longitraz = 33.5
                        analiza_recta() : S1X = xsal : S1Y = ysal : xtraz = xx21 : ytraz = yy21 : aztraz = DX2 : longitraz = 3.5
                        analiza_recta() : S2X = xsal : S2Y = ysal
                    Else
                        xtraz = xx21 : ytraz = yy21 : aztraz = DX1 : longitraz = 3.5
                        analiza_recta() : S1X = xsal : S1Y = ysal : xtraz = xx21 : ytraz = yy21 : aztraz = DX2 : longitraz = 33.5
                        analiza_recta() : S2X = xsal : S2Y = ysal
                    End If
                    xx1e = S1X : yy1e = S1Y : zz1e = 0
                    ESCALAR()
                    xx2e = S2X : yy2e = S2Y : zz1e = 0
                    ESCALAR()
                    cap = "PK_SINGULARES"
                    RUT_RECTA()
sigue2:

                Next cero

            End If

            ' ************************* Dibujo pk's maestras y normales ) *************************

            If dibupkp2 Then

                ' Replays the same station sequence as the precompute block, with the same start
                ' alignment and stepping, so each pki2 here equals a value stored earlier.
                cerocero = False
                FileGet(cuen4, registraz, 4)
                pki = registraz.ppk
                FileGet(cuen4, registraz, cuen3)
                pkfin = registraz.ppk
                azpk = Int(pki)
                If dibupkp2 Then
                    If azpk < distamaestras And azpk <> 0 Then
                        azpk = distamaestras
                    End If
                    If azpk > distamaestras Then
                        azpk = Int(azpk / distamaestras) * distamaestras
                    End If
                End If
                If dibupkp3 Then
                    If azpk < distanormales And azpk <> 0 Then
                        azpk = distanormales
                    End If
                    If azpk > distanormales Then
                        azpk = Int(azpk / distamaestras) * distamaestras
                    End If
                End If
                pki2 = azpk
                Do
                    ' Looks up the station by exact pk equality. The table was filled from the
                    ' same arithmetic sequence, so matches are exact, and stations with no row
                    ' jump to otro02 and are not drawn.
                    For p As Integer = 1 To cuentapk
                        If pki2 = matdibupla(p, 0) Then
                            tipo1 = matdibuplatip(p)
                            xdib = matdibupla(p, 1)
                            ydib = matdibupla(p, 2)
                            azdib = matdibupla(p, 3)
                            GoTo otro01
                        End If
                    Next p
                    GoTo otro02
otro01:
                    ' A station is major when it is an exact multiple of distamaestras. Example:
                    ' with 100 and 20, station 1300 is major, while 1240 gives 1240 - 1200 = 40
                    ' and is minor.
                    tramos = Int(pki2 / distamaestras) * distamaestras
                    If (pki2 - tramos) = 0.0# Then
                        cerocero = True
                    Else
                        cerocero = False
                    End If
                    If cerocero = True Then
                        valor = azdib * 0.9
                        If valor = 0 Or valor = 360 Then
                            j1 = 90
                        End If
                        If valor = 90 Then
                            j1 = 0
                        End If
                        If valor = 180 Then
                            j1 = 270
                        End If
                        If valor = 270 Then
                            j1 = 180
                        End If
                        If valor > 0 And valor < 90 Then
                            j1 = 90 - valor
                        End If
                        If valor > 90 And valor < 180 Then
                            j1 = 360 - (valor - 90)
                        End If
                        If valor > 180 And valor < 270 Then
                            j1 = 270 - (valor - 180)
                        End If
                        If valor > 270 And valor < 360 Then
                            j1 = 180 - (valor - 270)
                        End If
                        valor = j1 - 90

                        If tipodx = 2 Then
                            texto = Format(pki2, "0.00")
                        Else
                            texto = Format(pki2, "0.000")
                        End If
                        texto1 = texto
                        s1 = ""
                        If tipodx = 2 Then
                            s2 = Mid(texto1, 1, Len(texto1) - 3)
                            s3 = Mid(texto1, Len(texto1) - 2, 3)
                        Else
                            s2 = Mid(texto1, 1, Len(texto1) - 4)
                            s3 = Mid(texto1, Len(texto1) - 3, 4)
                        End If
                        If Len(s2) > 3 Then
                            s1 = Mid(s2, 1, Len(s2) - 3) & "+" & Mid(s2, Len(s2) - 2, 3)
                        End If
                        If Len(s2) = 3 Then
                            s1 = "0+" & s2
                        End If
                        If Len(s2) = 2 Then
                            s1 = "0+0" & s2
                        End If
                        If Len(s2) = 1 Then
                            s1 = "0+00" & s2
                        End If
                        texto1 = s1 & s3

                        texto = " " & texto1
                        offset = Len(texto) + 1

                        DX = azdib + 200.0
                        If DX > 400.0 Then
                            DX = DX - 400.0
                        End If

                        xtraz = xdib : ytraz = ydib : aztraz = DX : longitraz = i1 / 2
                        analiza_recta() : S1X = xsal : S1Y = ysal
                        ' Major labels always go to the side 100 units below the azimuth, 18.5 out
                        ' plus the estimated label length. The radius sign is not used here.
                        XA = 18.5
                        If True Then
                            XB = i1 / 1.3333333
                            DX1 = azdib - 100.0
                            If DX1 < 0.0# Then
                                DX1 = DX1 + 400.0
                            End If
                            xtraz = S1X : ytraz = S1Y : aztraz = DX1 : longitraz = XA + offset * XB
                        End If

                        analiza_recta() : S1X = xsal : S1Y = ysal
                        xx1e = S1X : yy1e = S1Y : zz1e = 0
                        ESCALAR()
                        cap = "PK_MAESTRAS"
                        incli = valor
                        s = i1
                        RUTINA_TEXTO()

                    End If
                    DX1 = azdib + 100.0
                    If DX1 >= 400.0 Then
                        DX1 = DX1 - 400.0
                    End If
                    DX2 = azdib - 100.0
                    If DX2 < 0.0# Then
                        DX2 = DX2 + 400.0
                    End If

                    ' A major tick spans 3.5 on one side and 18.5 on the label side, on
                    ' PK_MAESTRAS. A minor tick is a symmetric 1.5 on each side, on PK_NORMALES.
                    xtraz = xdib : ytraz = ydib : aztraz = DX1
                    If cerocero Then
                        longitraz = 3.5
                    Else
                        longitraz = 1.5
                    End If
                    analiza_recta() : S1X = xsal : S1Y = ysal : xtraz = xdib : ytraz = ydib : aztraz = DX2
                    If cerocero Then
                        longitraz = 18.5
                    Else
                        longitraz = 1.5
                    End If
                    analiza_recta() : S2X = xsal : S2Y = ysal
                    xx1e = S1X : yy1e = S1Y : zz1e = 0
                    ESCALAR()
                    xx2e = S2X : yy2e = S2Y : zz1e = 0
                    ESCALAR()
                    If cerocero Then
                        cap = "PK_MAESTRAS"
                        RUT_RECTA()
                    Else
                        cap = "PK_NORMALES"
                        RUT_RECTA()
                    End If

otro02:
                    If dibupkp2 And dibupkp3 Then
                        pki2 = pki2 + distanormales
                        If pki2 < pkfin And distanormales > 0 Then
                            GoTo Bucle2
                        End If
                    End If
                    If dibupkp2 And Not dibupkp3 Then
                        pki2 = pki2 + distamaestras
                        If pki2 >= pkfin Or distamaestras <= 0 Then
                            Exit Do
                        End If
                    Else
                        Exit Do
                    End If
Bucle2:
                Loop

            End If
            ' ****************************************************************

            If mostrargrid.Checked = True Then
                ' The extents cover records 4 through cuen3 inclusive, so the final end point
                ' counts. Arc and clothoid bulges beyond their end points are not included.
                FileGet(cuen4, registraz, 4)
                rxini = registraz.pxx
                ryini = registraz.pyy
                rxfin = rxini
                ryfin = ryini
                For cero = 4 To cuen3
                    progresopun.Value = cero
                    FileGet(cuen4, registraz, cero)
                    xx11 = registraz.pxx
                    yy11 = registraz.pyy
                    If xx11 < rxini Then
                        rxini = xx11
                    End If
                    If xx11 > rxfin Then
                        rxfin = xx11
                    End If
                    If yy11 < ryini Then
                        ryini = yy11
                    End If
                    If yy11 > ryfin Then
                        ryfin = yy11
                    End If
                Next cero
                ' The margin is 16 times the text size scaled by escala/1000. For example, size
                ' 2.5 and scale 1000 give huelgo 2.5, so the box grows by 40 on each side.
                huelgo = i1 * escala / 1000
                rxini = rxini - 16 * huelgo
                rxfin = rxfin + 16 * huelgo
                ryini = ryini - 16 * huelgo
                ryfin = ryfin + 16 * huelgo
                ' Inner grid lines run from the first multiple of the spacing above the
                ' rounded-down left edge to the last multiple at or below the right edge. For
                ' example, rxini 1234 and valx 100 give Int(12.34) = 12, so lines start at 1300;
                ' rxfin 1876 gives 1800.
                valorx = Int(rxini / valx)
                xgrid = valorx * valx
                rxinicio = xgrid + valx
                valorx = Int(rxfin / valx)
                xgrid = valorx * valx
                rxfinal = xgrid

                valory = Int(ryini / valy)
                ygrid = valory * valy
                ryinicio = ygrid + valy
                valory = Int(ryfin / valy)
                ygrid = valory * valy
                ryfinal = ygrid
                ' If the first vertical line is closer than twice the text size to the left
                ' border, or the top border is that close to the last horizontal line, that border
                ' is pushed out to leave room for labels.
                If rxinicio - rxini < 2 * i1 Then
                    rxini = rxini - 2 * i1
                End If
                If ryfin - ryfinal < 2 * i1 Then
                    ryfin = ryfin + 2 * i1
                End If

                ' *** DIBUJAMOS EL GRID ***

                xx1e = rxini : yy1e = ryini : zz1e = 0 : ESCALAR()
                ' The four border lines are drawn corner to corner around the box, in the order
                ' left, top, right, bottom.
                xx2e = rxini : yy2e = ryfin : zz1e = 0 : ESCALAR()
                cap = "GRID"
                RUT_RECTA()
                xx1e = rxini : yy1e = ryfin : zz1e = 0 : ESCALAR()
                xx2e = rxfin : yy2e = ryfin : zz1e = 0 : ESCALAR()
                cap = "GRID"
                RUT_RECTA()
                xx1e = rxfin : yy1e = ryfin : zz1e = 0 : ESCALAR()
                xx2e = rxfin : yy2e = ryini : zz1e = 0 : ESCALAR()
                cap = "GRID"
                RUT_RECTA()
                xx1e = rxfin : yy1e = ryini : zz1e = 0 : ESCALAR()
                xx2e = rxini : yy2e = ryini : zz1e = 0 : ESCALAR()
                cap = "GRID"
                RUT_RECTA()

                ' Each vertical line spans the full box height. Grid labels are drawn only when
                ' the singular-station box is checked.
                For contx = rxinicio To rxfinal Step valx
                    xx1e = contx : yy1e = ryini : zz1e = 0 : ESCALAR()
                    xx2e = contx : yy2e = ryfin : zz1e = 0 : ESCALAR()
                    cap = "GRID"
                    RUT_RECTA()
                    If Checkpkp.Checked Then
                        xx1e = contx : yy1e = ryini : zz1e = 0 : ESCALAR()
                        ' After ESCALAR, the label position is nudged by one text size and, at the
                        ' top end, by 8 text sizes, before RUTINA_TEXTO places the coordinate text
                        ' rotated 90.
                        xx1 -= i1
                        cap = "GRID" : incli = 90 : s = i1 : texto = Str(contx)
                        RUTINA_TEXTO()
                        xx1e = contx : yy1e = ryfin : zz1e = 0 : ESCALAR()
                        xx1 -= i1 : yy1 -= 8 * i1
                        cap = "GRID" : incli = 90 : s = i1 : texto = Str(contx)
                        RUTINA_TEXTO()

                    End If
                Next contx

                ' Horizontal lines span the full box width. Their labels are unrotated, nudged up
                ' one text size, and moved 8 text sizes left at the right end.
                For conty = ryinicio To ryfinal Step valy
                    xx1e = rxini : yy1e = conty : zz1e = 0 : ESCALAR()
                    xx2e = rxfin : yy2e = conty : zz1e = 0 : ESCALAR()
                    cap = "GRID"
                    RUT_RECTA()
                    If Checkpkp.Checked Then
                        xx1e = rxini : yy1e = conty : zz1e = 0 : ESCALAR()
                        yy1 += i1
                        cap = "GRID" : incli = 0 : s = i1 : texto = Str(conty)
                        RUTINA_TEXTO()
                        xx1e = rxfin : yy1e = conty : zz1e = 0 : ESCALAR()
                        yy1 += i1 : xx1 -= 8 * i1
                        cap = "GRID" : incli = 0 : s = i1 : texto = Str(conty)
                        RUTINA_TEXTO()

                    End If
                Next conty

            End If
            ' Skips imprime so the ENTITIES header, already written, is not written twice.
            GoTo siguiente
        End If

' Reached for every template pair not handled above; the pair is copied to the output unchanged.
imprime:
        ' INICIO DE CABECERA EN FICHERO DE SALIDA
        PrintLine(numfichdxf, cabe1)
        PrintLine(numfichdxf, cabe2)

siguiente:
        ' Keeps copying pairs until the template ends. The generated entities therefore come
        ' before the template's closing sections.
        If Not EOF(cuen2) Then
            GoTo Bucle
        End If
        Catch ex As Exception
            ' cuen2 is still 0 if the failure happened before the template was opened, and then
            ' there is nothing to close.
            If cuen2 > 0 Then
                FileClose(cuen2)
            End If
            FileClose(numfichdxf)
            FileClose(cuen4)
            Throw
        End Try
        ' On success the three files are closed, the progress bar is reset, and the completion
        ' message is shown.
        FileClose(cuen2)
        FileClose(numfichdxf)
        FileClose(cuen4)
        progresopun.Minimum = 0
        progresopun.Maximum = cuen3
        progresopun.Value = 0
        mensaje(frase3, "A", frase0, respuesta)

        ' ************** FIN GENERACION FICHERO DXF **************************************

    End Sub

End Class
