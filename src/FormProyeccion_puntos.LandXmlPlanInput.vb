' Reads one horizontal alignment from a LandXML file into the form's element list. The file is
' scanned several times in order: to confirm it holds a LandXML root, to read the angular unit,
' and to collect alignment names for the selection dialog. A last pass parses the chosen
' alignment's Line, Spiral and Curve elements through helper procedures that fill shared string
' fields such as pkstr, xstr and azimutstr. Each element becomes a record in a random-access
' intermediate file. Spiral radii and missing stations are then reconciled in that file, and the
' records are copied into alist.
Option Explicit On
Imports System.Math
Imports System.Collections
Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only when plan input is enabled and a file name is set; finalizar is set to True when
    ''' the file is not LandXML or no alignment is chosen.
    ''' </summary>
    Private Sub entra_planta_LANDXML()
        If (Checkplanta.Checked = True Or plantacheck = True) And Trim(nomplantatot) <> "" Then
            Dim vfree, indice, longitrecord, vfreepla, contaelementos, c As Integer
            Dim pathxml, ejes, nombre_eje, selecpuntos As String
            Dim pk, azcon, radio, param, lon, tipo_pto As Double
            Dim recordalza As regismedioplanta
            Dim cota, cota1, cota2 As Double
            Dim p, pkant, aux, r, azantsal, xc, yc As Double
            Dim ajuste_kp, ajuste_kf, azi As Double
            Dim pkt As Double
            nombre_eje = ""
            ejes = ""
            pathxml = Trim(nomplantatot)
            ' Only paths whose last three characters are XML, in any case, are parsed; any other
            ' path skips all parsing, and contaelementos stays 0, so nothing is added to alist.
            If UCase(Mid(pathxml, Len(pathxml) - 2, 3)) = "XML" Then
                vfree = FreeFile()
                FileOpen(vfree, nomplantatot, OpenMode.Input)
                ' A first pass looks for the LandXML root tag, and the jump happens only once it
                ' is found; otherwise the warning is shown and the procedure ends.
                Do While Not EOF(vfree)
                    lineatxt = LineInput(vfree)
                    If InStr(1, lineatxt, "<LandXML", CompareMethod.Text) <> 0 Then
                        FileClose(vfree)
                        GoTo lee_unidades
                    End If
                Loop
                FileClose(vfree)
                Call mensaje(frase20, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
lee_unidades:
                Dim unidades As String = ""
                vfree = FreeFile()
                FileOpen(vfree, nomplantatot, OpenMode.Input)
                Do While Not EOF(vfree)
                    lineatxt = LineInput(vfree)
                    ' Only the first Units block is read, and the angularUnit attribute is
                    ' expected on the line right after the opening tag.
                    If InStr(1, lineatxt, "<Units>", CompareMethod.Text) <> 0 Then
                        lineatxt = LineInput(vfree)
                        posicio = InStr(1, lineatxt, "angularUnit", CompareMethod.Text)
                        If posicio <> 0 Then
                            ' Skipping 13 characters passes over angularUnit=" so the value itself
                            ' is compared; if neither value matches, unidades stays empty and
                            ' azimuths are treated as radians.
                            If Mid(lineatxt, posicio + 13, 5) = "grads" Then unidades = "centesimal"
                            If Mid(lineatxt, posicio + 13, 15) = "decimal degrees" Then unidades = "NOcentesimal"
                        End If
                        Exit Do
                    End If
                Loop
                FileClose(vfree)
                ' EXTRAER EL NOMBRE DE LAS PLANTAS
                vfree = FreeFile()
                ' Alignment names are stored from index 1 upward, with contaplan as their count,
                ' and the selection dialog reads them from matnomplan.
                contaplan = 0
                posicio = 0
                FileOpen(vfree, nomplantatot, OpenMode.Input)
                Do While Not EOF(vfree)
                    lineatxt = LineInput(vfree)
                    If InStr(1, lineatxt, "<Alignment ", CompareMethod.Text) <> 0 Then
                        posicio = InStr(1, lineatxt, "name", CompareMethod.Text)
                        If posicio = 0 Then
                            nombre_eje = "sin_nombre"
                        Else
                            ' Skips name=" (6 characters); the name ends at the next double quote or the line's end.
                            posicio = posicio + 6
                            nombre_eje = ""
                            While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                                nombre_eje = nombre_eje & Mid(lineatxt, posicio, 1)
                                posicio = posicio + 1
                            End While
                        End If
                        contaplan = contaplan + 1
                        ' The array grows one slot at a time only when the next index would fall
                        ' past its upper bound.
                        If contaplan > UBound(matnomplan) Then ReDim Preserve matnomplan(contaplan)
                        matnomplan(contaplan) = nombre_eje
                    End If
                Loop
                FileClose(vfree)
                selec_plan.ShowDialog()
                ' An empty choice aborts the import with a warning before the intermediate file is
                ' opened.
                If Trim(vcadena1) = "" Then
                    Call mensaje(frase21, "A", frase0, respuesta)
                    finalizar = True
                    FileClose(vfree)
                    Exit Sub
                End If
                vfree = FreeFile()
                FileOpen(vfree, nomplantatot, OpenMode.Input)
                ' The random file's record length must equal the size of the record structure, or
                ' FilePut and FileGet would misalign records.
                longitrecord = Len(recordalza)
                vfreepla = FreeFile()
                FileOpen(vfreepla, direccionbase & "\" & "intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , longitrecord)
                ' Record 1 holds a marker value of 9 in its station field; counting starts at 3,
                ' so the first element is written to record 4 and each later one to the next
                ' number.
                recordalza.ppk = 9
                FilePut(vfreepla, recordalza, 1)
                contaelementos = 3
                indice = 0
                selecpuntos = ""
                Dim eximplan As Boolean
                Dim pkstrtot, pkstrsel As String
                Dim pktot, radiotot As Double
                Dim tipoanterior As Integer
                pkstrtot = ""
                pkstrsel = ""
                Do While Not EOF(vfree)
                    lineatxt = LineInput(vfree) 'lee la siguiente línea
                    If InStr(1, lineatxt, "<Alignment ", CompareMethod.Text) <> 0 Then
                        'if es el inicio de lectura del alineamiento de la planta/eje
                        posicio = InStr(1, lineatxt, "staStart", CompareMethod.Text)
                        If posicio <> 0 Then
                            pkstrtot = ""
                            ' Skipping 10 characters passes over staStart=" so the collected text
                            ' is the start station up to the closing quote.
                            posicio = posicio + 10
                            While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                                pkstrtot = pkstrtot & Mid(lineatxt, posicio, 1)
                                posicio = posicio + 1
                            End While
                        End If
                        posicio = InStr(1, lineatxt, "name", CompareMethod.Text)                        'busca si la planta tiene nombre
                        If posicio <> 0 Then
                            nombre_eje = ""                                                             'si tiene nombre extrae su nombre
                            posicio = posicio + 6
                            While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34)
                                nombre_eje = nombre_eje & Mid(lineatxt, posicio, 1)
                                posicio = posicio + 1
                            End While
                        Else
                            nombre_eje = "sin_nombre"
                        End If
                        ' Only the alignment whose name equals the dialog choice is parsed; others
                        ' are read past by the outer loop. Its start station is also kept in
                        ' pkstrsel for rebuilding stations later.
                        If nombre_eje = vcadena1 Then
                            eximplan = True
                            ejes = nombre_eje
                            pkstrsel = pkstrtot
                        Else
                            eximplan = False
                        End If
                    End If
                    ' This runs on every outer line, so on entering the inner loop pktot holds the
                    ' selected alignment's start station and cota is 0. An element without its own
                    ' station then starts exactly at staStart.
                    pktot = Val(pkstrtot)    ' transforma en númerico el Km inicial del eje
                    cota = 0
                    ' The inner loop consumes lines until the end of the CoordGeom block or of the
                    ' file, writing one record per geometry element.
                    Do While eximplan = True       'comienza búsqueda y lectura del alineamiento
                        If Not EOF(vfree) Then       'aún no se ha finalizado la lectura del alineamiento y el archivo
                            lineatxt = LineInput(vfree)
                        Else
                            eximplan = False
                            Exit Do
                        End If
                        If InStr(1, lineatxt, "<Line ", CompareMethod.Text) <> 0 Then
                            pkstr = "" : xstr = "" : ystr = "" : zstr = "" : azimutstr = "" : radistr = "" : parametrestr = "" : longitudstr = "" : pkendstr = "" : azimutsalidastr = "" : xendstr = "" : yendstr = "" : zendstr = ""
                            ' INICIO DEL TRAMO RECTO
                            Call procesa_linea_landxml(vfree)
                            Call rutpunto(pkstr) : Call rutpunto(xstr) : Call rutpunto(ystr) : Call rutpunto(azimutstr) : Call rutpunto(longitudstr) : Call rutpunto(azimutsalidastr) : Call rutpunto(xendstr) : Call rutpunto(yendstr)
                            contaelementos = contaelementos + 1
                            ' Without a declared unit, the azimuth is taken as radians and
                            ' converted to grads: for example, pi/2 becomes 100.
                            If unidades = "" Then azi = Val(azimutstr) * 200 / pi
                            If unidades = "centesimal" Then azi = Val(azimutstr)
                            ' Degrees become grads and are then mirrored about 100: g becomes 100
                            ' minus g, wrapped into the 0 to 400 range. For example, 0 degrees
                            ' gives 100, 90 degrees gives 400, and 180 degrees gives 300. This
                            ' holds for inputs from 0 to 360 degrees.
                            If unidades = "NOcentesimal" Then
                                azi = Val(azimutstr)
                                aux = azi * (10 / 9)
                                aux = aux - 400
                                If aux < 0 Then aux = -aux
                                aux = aux + 100
                                If aux > 400 Then aux = aux - 400
                                azi = aux
                            End If
                            If pkstr <> "" Then
                                pkt = Val(pkstr)
                            Else    ' calcula el pkt
                                ' With no station in the element, it starts where the previous
                                ' element ended: the previous start plus its length. For example,
                                ' 1000 plus 250.5 gives 1250.5.
                                pkt = pktot + cota
                            End If
                            ' nuevo cálculo del azimut descartando el del encabezamiento
                            ' REGISTRO PLANTA
                            recordalza.ppk = pkt
                            recordalza.pxx = Val(xstr) : recordalza.pyy = Val(ystr)
                            recordalza.paz = azi
                            recordalza.pradio = 0 : recordalza.pparam = 0
                            recordalza.plongi = Val(longitudstr)
                            recordalza.ptipo = 1 '30/03/2012
                            ' Type 1 marks a straight; radius and parameter are stored as zero.
                            FilePut(vfreepla, recordalza, contaelementos)
                            pktot = pkt
                            ' fin del registro de planta
                            cota = Val(longitudstr)
                            ' azantsal keeps the straight's own azimuth so an end record that
                            ' follows a straight reuses it.
                            tipoanterior = 1 : radiotot = 0 : azantsal = azi
                        End If
                        If InStr(1, lineatxt, "<Spiral", CompareMethod.Text) <> 0 Then
                            ' busca el comienzo de un alineamiento curvo
                            pkstr = "" : xstr = "" : ystr = "" : zstr = "" : azimutstr = "" : azimutsalidastr = "" : radistr = "" : parametrestr = "" : longitudstr = "" : pkendstr = "" : azimutsalidastr = "" : xendstr = "" : yendstr = "" : zendstr = "" : tipocloto = ""
                            ' Besides the common fields, the spiral helper sets tipocloto, which
                            ' is checked below for a spiral leaving the curve at the very start.
                            Call procesa_clotoide_landxml(vfree)
                            Call rutpunto(pkstr) : Call rutpunto(xstr) : Call rutpunto(ystr) : Call rutpunto(azimutstr) : Call rutpunto(longitudstr) : Call rutpunto(radistr) : Call rutpunto(parametrestr) : Call rutpunto(azimutsalidastr) : Call rutpunto(xendstr) : Call rutpunto(yendstr)
                            If unidades = "" Then azi = Val(azimutstr) * 200 / pi
                            If unidades = "centesimal" Then azi = Val(azimutstr)
                            If unidades = "NOcentesimal" Then
                                azi = Val(azimutstr)
                                aux = azi * (10 / 9)
                                aux = aux - 400
                                If aux < 0 Then aux = -aux
                                aux = aux + 100
                                If aux > 400 Then aux = aux - 400
                                azi = aux
                            End If
                            If pkstr <> "" Then
                                pkt = Val(pkstr)
                            Else
                                pkt = pktot + cota
                            End If
                            xc = Val(xstr) : yc = Val(ystr)
                            radio = Val(radistr) : param = Val(parametrestr) : lon = Val(longitudstr)
                            ' REGISTRO PLANTA INICIO EXCEPCIONAL
                            If contaelementos = 3 And tipocloto = "sale" Then
                                pktraz = pkt : xtraz = xc : ytraz = yc : aztraz = azi : longitraz = 0.01 : radiotraz = radio
                                Call analiza_circulo()
                                contaelementos = contaelementos + 1
                                recordalza.ppk = pkt : recordalza.pxx = xc : recordalza.pyy = yc : recordalza.paz = azi : recordalza.pradio = radio : recordalza.pparam = 0 : recordalza.plongi = longitraz ' 14/05/16
                                recordalza.ptipo = 2 ' 18/12/2015
                                FilePut(vfreepla, recordalza, contaelementos)
                                pkt = pkt + longitraz
                                xc = xsal : yc = ysal : azi = azsal
                                lon = lon - longitraz    '14/05/16
                            End If
                            contaelementos = contaelementos + 1
                            ' Type 3 marks a spiral; its radius and parameter are stored as read,
                            ' and the radius may be replaced in the adjustment pass below.
                            recordalza.ppk = pkt : recordalza.pxx = xc : recordalza.pyy = yc : recordalza.paz = azi : recordalza.pradio = radio : recordalza.pparam = param : recordalza.plongi = lon
                            recordalza.ptipo = 3 '25/03/2012
                            FilePut(vfreepla, recordalza, contaelementos)
                            ' The chain continues from the spiral record's station and length.
                            ' The next element therefore starts at the end of the whole spiral,
                            ' even when the 0.01 arc was split off.
                            pktot = pkt : cota = lon : tipoanterior = 3 : radiotot = Val(radistr)
                        End If
                        If InStr(1, lineatxt, "<Curve", CompareMethod.Text) <> 0 Then
                            ' busca el comienzo de un alineamiento curvo
                            pkstr = "" : xstr = "" : ystr = "" : zstr = "" : azimutstr = "" : azimutsalidastr = "" : radistr = "" : parametrestr = "" : longitudstr = "" : pkendstr = "" : azimutsalidastr = "" : xendstr = "" : yendstr = "" : zendstr = ""
                            ' Curves are stored as type 2 with their signed radius and a zero
                            ' parameter, the same type used for the short leading arc above.
                            Call procesa_arco_landxml(vfree)
                            Call rutpunto(pkstr) : Call rutpunto(xstr) : Call rutpunto(ystr) : Call rutpunto(azimutstr) : Call rutpunto(longitudstr) : Call rutpunto(radistr) : Call rutpunto(parametrestr) : Call rutpunto(azimutsalidastr) : Call rutpunto(xendstr) : Call rutpunto(yendstr)
                            contaelementos = contaelementos + 1
                            If unidades = "" Then azi = Val(azimutstr) * 200 / pi
                            If unidades = "centesimal" Then azi = Val(azimutstr)
                            If unidades = "NOcentesimal" Then
                                azi = Val(azimutstr)
                                aux = azi * (10 / 9)
                                aux = aux - 400
                                If aux < 0 Then aux = -aux
                                aux = aux + 100
                                If aux > 400 Then aux = aux - 400
                                azi = aux
                            End If
                            If pkstr <> "" Then
                                pkt = Val(pkstr)
                            Else
                                pkt = pktot + cota
                            End If
                            ' REGISTRO PLANTA ARCO
                            recordalza.ppk = pkt : recordalza.pxx = Val(xstr) : recordalza.pyy = Val(ystr) : recordalza.paz = azi : recordalza.pradio = Val(radistr) : recordalza.pparam = 0 : recordalza.plongi = Val(longitudstr)
                            recordalza.ptipo = 2 '30/03/2012
                            FilePut(vfreepla, recordalza, contaelementos)
                            ' fin del REGISTRO PLANTA CIRCULAR
                            pktot = pkt : cota = Val(longitudstr) : tipoanterior = 2 : radiotot = Val(radistr)
                        End If
                        ' The end of the geometry block adds a closing type 0 record. Its
                        ' coordinates and exit azimuth come from the last element, because the end
                        ' and exit fields are not cleared on the line below.
                        If InStr(1, lineatxt, "</CoordGeom>", CompareMethod.Text) <> 0 Then
                            pkstr = "" : xstr = "" : ystr = "" : azimutstr = "" : radistr = "" : parametrestr = "" : longitudstr = ""
                            ' FINAL DEL TRAMO RECTO
                            If unidades = "" Then azi = Val(azimutsalidastr) * 200 / pi
                            If unidades = "centesimal" Then azi = Val(azimutsalidastr)
                            If unidades = "NOcentesimal" Then
                                azi = Val(azimutsalidastr)
                                aux = azi * (10 / 9)
                                aux = aux - 400
                                If aux < 0 Then aux = -aux
                                aux = aux + 100
                                If aux > 400 Then aux = aux - 400
                                azi = aux
                            End If
                            ' After a straight, the closing azimuth is the straight's own. After a
                            ' curve or spiral, it is the exit azimuth converted with the same unit
                            ' rules.
                            If tipoanterior = 1 Then
                                azcon = azantsal
                            Else
                                azcon = azi
                            End If
                            contaelementos = contaelementos + 1
                            ' REGISTRO PLANTA
                            recordalza.ppk = pktot + cota : recordalza.pxx = Val(xendstr) : recordalza.pyy = Val(yendstr) : recordalza.paz = azcon : recordalza.pradio = 0 : recordalza.pparam = 0 : recordalza.plongi = 0
                            recordalza.ptipo = 0 '30/03/2012
                            FilePut(vfreepla, recordalza, contaelementos)
                            ' fin del registro de planta
                            eximplan = False
                        End If
                    Loop
                Loop
                ' AJUSTES de radios en tramos con radios muy cercanos e idénticos salvo redondeos
                pkant = 0 : cota1 = 0 : pk = 0 : cota2 = 0 : radio = 0 : param = 0
                ' Each middle record is compared with its neighbours. Record c-1 supplies pkant
                ' and p, record c+1 supplies pk and r, and the current record is read last, so the
                ' buffer that is written back is record c.
                For c = 4 To contaelementos - 1
                    FileGet(vfreepla, recordalza, c - 1) : pkant = recordalza.pradio : p = recordalza.pparam
                    FileGet(vfreepla, recordalza, c + 1) : pk = recordalza.pradio : r = recordalza.pparam
                    FileGet(vfreepla, recordalza, c) : radio = recordalza.pradio : param = recordalza.pparam : lon = recordalza.plongi
                    ' The rules below apply only to spirals, where param is not zero, and later
                    ' rules override earlier ones. A spiral between a straight and an arc takes
                    ' the arc's radius on either side.
                    If p = 0 And pkant = 0 And param <> 0 And r = 0 And pk <> 0 Then radio = pk
                    If p = 0 And pkant <> 0 And param <> 0 And r = 0 And pk = 0 Then radio = pkant
                    ' For a spiral between two arcs with the same sign, the smaller magnitude is
                    ' kept. With opposite signs, the next radius is the default, unless the spiral
                    ' length matches A squared divided by R within 0.01. For example, A=100 and
                    ' pkant=500 give 20, so with a length of 20 the previous radius 500 is chosen
                    ' over pk=-400, which gives 25.
                    If param <> 0 And p = 0 And pkant <> 0 And r = 0 And pk <> 0 Then
                        If (pkant > 0 And pk > 0 Or pkant < 0 And pk < 0) And Abs(pkant) < Abs(pk) Then radio = pkant Else radio = pk
                        If pkant > 0 And pk < 0 Or pkant < 0 And pk > 0 Then
                            ajuste_kp = Abs(param ^ 2 / pkant)
                            ajuste_kf = Abs(param ^ 2 / pk)
                            If ajuste_kp - 0.01 < lon And lon < ajuste_kp + 0.01 Then radio = pkant
                            If ajuste_kf - 0.01 < lon And lon < ajuste_kf + 0.01 Then radio = pk
                        End If
                    End If
                    ' A spiral followed by another spiral takes the previous arc's radius, and a
                    ' spiral preceded by another spiral takes the next arc's radius.
                    If p = 0 And pkant <> 0 And param <> 0 And r <> 0 Then radio = pkant
                    If p <> 0 And param <> 0 And r = 0 And pk <> 0 Then radio = pk
                    ' generación de registros
                    recordalza.pradio = radio
                    FilePut(vfreepla, recordalza, c)
                Next
                ' A first record with zero station, azimuth and parameter triggers a rebuild of
                ' stations across all records.
                FileGet(vfreepla, recordalza, 4) : pkt = recordalza.ppk : azi = recordalza.paz : param = recordalza.pparam
                If pkt = 0 And azi = 0 And param = 0 Then
                    For c = 4 To contaelementos
                        FileGet(vfreepla, recordalza, c - 1) : pktot = recordalza.ppk : cota = recordalza.plongi : pkant = recordalza.pradio : p = recordalza.pparam
                        FileGet(vfreepla, recordalza, c) : pkt = recordalza.ppk : lon = recordalza.plongi : azi = recordalza.paz : radio = recordalza.pradio : param = recordalza.pparam
                        ' registro inicial
                        If c = 4 Then
                            ' The first record takes the selected alignment's staStart. Each later
                            ' record takes the previous record's already rewritten station plus
                            ' its length, so the stations accumulate in order.
                            pkt = Val(pkstrsel)
                            FileGet(vfreepla, recordalza, c)
                            recordalza.ppk = pkt : FilePut(vfreepla, recordalza, c)
                        End If
                        If c <> 4 Then
                            pkt = pktot + cota
                            FileGet(vfreepla, recordalza, c)
                            recordalza.ppk = pkt : FilePut(vfreepla, recordalza, c)
                        End If
                    Next
                End If
            End If
            ' Records are copied to alist only when at least two were written, and toteje counts
            ' how many are added.
            If contaelementos > 4 Then
                toteje = 0
                For c = 4 To contaelementos
                    FileGet(vfreepla, recordalza, c)
                    pkt = recordalza.ppk : xc = recordalza.pxx : yc = recordalza.pyy : azi = recordalza.paz : radio = recordalza.pradio : param = recordalza.pparam : lon = recordalza.plongi : tipo_pto = recordalza.ptipo
                    ' Records with zero length, such as the short type 0 end markers, get their
                    ' length from the station gap to the next record.
                    If c <> contaelementos And lon = 0 Then
                        FileGet(vfreepla, recordalza, c + 1)
                        p = recordalza.ppk : lon = p - pkt
                    End If
                    ' The last record always gets length 0. Z and the centre coordinates are
                    ' always set to 0 here.
                    If c = contaelementos Then lon = 0
                    toteje = toteje + 1
                    elemento.protipo = tipo_pto : elemento.propk = pkt : elemento.proX = xc : elemento.proY = yc : elemento.proZ = 0 : elemento.proAz = azi
                    elemento.prolongitud = lon : elemento.proradio = radio : elemento.proparam = param : elemento.proxcentro = 0 : elemento.proycentro = 0
                    alist.Add(elemento)
                Next
            End If
            ' fin de proceso landxml
            FileClose(vfree)
            FileClose(vfreepla)
        End If
    End Sub

End Class
