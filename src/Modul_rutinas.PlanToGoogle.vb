' Turns a road alignment stored as fixed-length plan records into a KML file holding one coloured
' polyline. The user first picks a country/datum and a line colour/width in two dialogs, and
' either dialog can cancel the run. Rows of mattabla and mattablaelipsoides that match that choice
' fill the shared datum-shift and ellipsoid globals. The records are then copied into
' intermedio3.mpl, dropping zero-length straights, and consecutive element triples are checked
' before any KML is written. A second pass turns each element into coordinate triples via
' rut_proyecLoc_geodeGlo, sampling arcs and spirals through analiza_circulo and
' analiza_rep_clotoide, which exchange all data with this routine through shared module variables.
Imports System.Text
Imports System.Math
Imports System.ComponentModel

Partial Module Modul_rutinas
    ''' <summary>
    ''' numfichmedio must already be open in Random mode with records as long as regismedioplanta,
    ''' and totinterPlan is the last record number read from it. sserror is set only when the local
    ''' ellipsoid is missing. Validation failures leave it untouched and report only through a
    ''' message box.
    ''' </summary>
    Sub converplan_a_GOOGLE(ByVal cerrarfichsal As Boolean, ByVal fichPlan As String, ByVal fichinterPlan As String, ByVal numfichmedio As Integer, ByRef totinterPlan As Integer, ByRef sserror As String, ByRef numfichsal As Integer)
        Dim mnefind1 As Double
        Dim gelongi, medioproyect As Double
        Dim gelat1, gelon1, gelat2, gelon2, gelat31 As Double

        Dim cad(12) As String
        Dim k, regisini, regisfin As Integer

        Dim longi As Double
        Dim desp As Double
        Dim tipo As Integer

        Dim pknefi As Double

        Dim mmElat1, mmElon1 As Double

        Dim registroficplan As regismedioplanta

        Dim paisproyeloc, tipoproyeloc, sisrefelipsoloc As String
        Dim lalinin, lalinin2 As String
        Dim malinin1, malinin2 As Double
        Dim colorseleccionado As Color

        Dim qabeta As String
        ' frase0 is the message title, frase89 to frase92 are the four validation errors below,
        ' and frase157 is the final notice.
        qabeta = leeretiqueta("conver_ejes", "frase0")
        Dim etiqueta As String
        etiqueta = leeretiqueta("conver_ejes", "frase89")
        Dim etiqueta2, etiqueta3, etiqueta4, etiqueta5 As String
        etiqueta2 = leeretiqueta("conver_ejes", "frase90")
        etiqueta3 = leeretiqueta("conver_ejes", "frase91")
        etiqueta4 = leeretiqueta("conver_ejes", "frase92")

        etiqueta5 = leeretiqueta("conver_ejes", "frase157")

        ' The dialog reports cancellation through the shared flag finalizar, which is reset before
        ' leaving so the next dialog does not see a stale cancel.
        FormSelec_PaisDatum.ShowDialog()
        If finalizar = True Then
            finalizar = False
            Exit Sub
        End If

        ' vcadena1 and vcadena2 carry the dialog's result back: country first, then datum in the
        ' same "col5/col18" form built in the table scans below.
        PaisSelec = vcadena1
        DatumSelec = vcadena2

        FormSelec_ColorGrosor.ShowDialog()
        If finalizar = True Then
            finalizar = False
            Exit Sub
        End If

        malinin1 = alinin1

        ' Str puts a leading space before non-negative numbers, so Trim is needed to get a clean
        ' value for the <width> tag (3 becomes " 3", then "3").
        lalinin = Trim(Str(malinin1))
        malinin2 = alinin2
        ' KML colours are written aabbggrr, so red and blue are swapped here, and FromArgb with
        ' three arguments makes the colour opaque. Pure red (255,0,0) becomes (0,0,255), ToArgb
        ' gives &HFF0000FF, and Hex writes "FF0000FF", which KML reads as opaque red.
        colorseleccionado = Color.FromArgb(malinin2)
        Dim b1, b2, b3 As Integer
        b1 = colorseleccionado.R.ToString
        b2 = colorseleccionado.G.ToString
        b3 = colorseleccionado.B.ToString
        Dim colorinvert As Color
        colorinvert = Color.FromArgb(b3, b2, b1)

        Dim careal As Integer
        careal = colorinvert.ToArgb

        lalinin2 = Hex(careal)

        ' tipoproyectadas is cleared before the call and passed in together with the projection
        ' parameters. Its value afterwards becomes ProyecSelec for the row matching below.
        tipoproyectadas = ""
        Call rut_buscardatos_proyectada(tipoproyectadas, latcentragrad, latcentramin, latcentraseg, loncentragrad, loncentramin, loncentraseg, falsonorte, falsoeste, factorescala, paralelo1grad, paralelo1min, paralelo1seg, paralelo2grad, paralelo2min, paralelo2seg)
        metodo = ""
        ProyecSelec = tipoproyectadas

        ' A row matches on country (column 1), projection (column 3) and datum (column 5 + "/" +
        ' column 18). There is no Exit For, so the last matching row wins. With no match, metodo
        ' stays empty and the dX/rX/S globals keep whatever values they already had.
        For k = 1 To totmattabla
            paisproyeloc = Trim(mattabla(k, 1))
            tipoproyeloc = Trim(mattabla(k, 3))
            sisrefelipsoloc = Trim(mattabla(k, 5)) + "/" + Trim(mattabla(k, 18))

            If paisproyeloc = PaisSelec And tipoproyeloc = ProyecSelec And sisrefelipsoloc = DatumSelec Then
                metodo = Trim(mattabla(k, 19))
                dX1 = Val(Trim(mattabla(k, 20)))
                dY1 = Val(Trim(mattabla(k, 21)))
                dZ1 = Val(Trim(mattabla(k, 22)))
                rX1 = Val(Trim(mattabla(k, 23)))
                rY1 = Val(Trim(mattabla(k, 24)))
                rZ1 = Val(Trim(mattabla(k, 25)))
                S1 = Val(Trim(mattabla(k, 26)))

                dX2 = Val(Trim(mattabla(k, 27)))
                dY2 = Val(Trim(mattabla(k, 28)))
                dZ2 = Val(Trim(mattabla(k, 29)))
                rX2 = Val(Trim(mattabla(k, 30)))
                rY2 = Val(Trim(mattabla(k, 31)))
                rZ2 = Val(Trim(mattabla(k, 32)))
                S2 = Val(Trim(mattabla(k, 33)))
            End If
        Next

        ' Column 13 and column 14 of the last row for the selected country set the sign-convention
        ' globals.
        For k = 1 To totmattabla
            paisproyeloc = Trim(mattabla(k, 1))
            If paisproyeloc = PaisSelec Then
                LatitudPositiva = Trim(mattabla(k, 13))
                LongitudPositiva = Trim(mattabla(k, 14))
            End If
        Next

        Dim nombreelipsoide As String
        nombreelipsoide = ""
        ' Unlike the scan above, this one stops at the first matching row, and takes the ellipsoid
        ' name from column 4.
        For k = 1 To totmattabla
            paisproyeloc = Trim(mattabla(k, 1))
            tipoproyeloc = Trim(mattabla(k, 3))
            sisrefelipsoloc = Trim(mattabla(k, 5)) + "/" + Trim(mattabla(k, 18))

            If paisproyeloc = PaisSelec And tipoproyeloc = ProyecSelec And sisrefelipsoloc = DatumSelec Then
                nombreelipsoide = Trim(mattabla(k, 4))
                Exit For
            End If
        Next

        ' The WGS84 semi-axes always come from the ellipsoid table, whatever the local datum. If
        ' there is no WGS84 row, the globals keep their earlier values.
        For k = 1 To totmattablaelipsoides
            If mattablaelipsoides(k, 1) = "WGS84" Then
                facElipAGlobal = Val(mattablaelipsoides(k, 2))
                facElipBGlobal = Val(mattablaelipsoides(k, 3))
                Exit For
            End If
        Next

        ' If no ellipsoid row matches nombreelipsoide, execution falls through to the error exit.
        ' Otherwise the jump skips it.
        For k = 1 To totmattablaelipsoides
            If mattablaelipsoides(k, 1) = nombreelipsoide Then
                facElipALocal = Val(mattablaelipsoides(k, 2))
                facElipBLocal = Val(mattablaelipsoides(k, 3))
                GoTo elipsoidelocal
            End If
        Next

        ' Nothing has been opened yet on this path, so returning needs no cleanup.
        sserror = "Elipsoide no encontrado: " + nombreelipsoide
        Exit Sub

elipsoidelocal:
        regisini = totinterPlan

        Dim fich, numerofich As Integer
        ' Both the source file and intermedio3.mpl use the same record layout, so one record
        ' length serves for FileOpen, FileGet and FilePut.
        fich = Len(registroficplan)
        numerofich = FreeFile()
        FileOpen(numerofich, direccionbase + "\intermedio3.mpl", OpenMode.Random, OpenAccess.ReadWrite, , fich)
        Dim f As Integer = FreeFile()

        ' Output mode creates or truncates the KML file, which then stays open until the end or
        ' until a validation exit.
        FileOpen(f, nomplanta2tot, OpenMode.Output)
        ' Records 1 to 3 are never copied. Starting regisfin at 3 makes the first kept element
        ' land at record 4, matching the later loops that begin at 4.
        regisfin = 3

        For k = 4 To regisini
            FileGet(numfichmedio, registroficplan, k)

            pknefi = registroficplan.ppk
            gelongi = registroficplan.plongi
            gelon1 = registroficplan.paz

            gelat1 = registroficplan.pradio
            gelat2 = registroficplan.pparam
            medioproyect = registroficplan.pxx
            mmElon1 = registroficplan.pyy
            tipo = registroficplan.ptipo

            ' A straight no longer than 0.001 is dropped, and regisfin does not advance, so the
            ' next element takes its slot. This keeps the neighbour lookups below (k-1, k+1, k+2)
            ' pointing at real elements.
            If tipo = 1 And gelongi <= 0.001 Then Continue For

            regisfin = regisfin + 1
            registroficplan.ppk = pknefi
            registroficplan.pxx = medioproyect
            registroficplan.pyy = mmElon1
            registroficplan.paz = gelon1
            registroficplan.pradio = gelat1
            registroficplan.pparam = gelat2
            registroficplan.plongi = gelongi
            registroficplan.ptipo = tipo

            ' The record is written back unchanged at its compacted position.
            FilePut(numerofich, registroficplan, regisfin)

        Next

        ' Each window covers records k, k+1 and k+2, reading radius (pradio) and parameter
        ' (pparam). Any forbidden pattern shows one message and closes all three files, including
        ' the caller's numfichmedio. For example, radius 0/param 0 followed by param 80 and param
        ' 60 is the second case (frase90).
        For k = 4 To regisfin - 3
            gelat1 = 0d
            gelat31 = 0d

            gelat2 = 0d
            gelon2 = 0d

            mnefind1 = 0d
            mmElat1 = 0d

            FileGet(numerofich, registroficplan, k)
            'coordenadas pk (k)
            gelat1 = registroficplan.pradio
            mmElat1 = registroficplan.pparam

            FileGet(numerofich, registroficplan, k + 1)
            'coordenadas pk (k+1)
            gelat2 = registroficplan.pradio
            gelon2 = registroficplan.pparam

            FileGet(numerofich, registroficplan, k + 2)
            'coordenadas pk (k+2)
            gelat31 = registroficplan.pradio
            mnefind1 = registroficplan.pparam


            ' All three consecutive elements carry a nonzero parameter.
            If mmElat1 <> 0d And gelon2 <> 0d And mnefind1 <> 0d Then
                Call mensaje(etiqueta, "A", qabeta, respuesta)
                FileClose(numerofich)
                FileClose(f)
                FileClose(numfichmedio)
                Exit Sub
            ElseIf mmElat1 = 0d And gelat1 = 0d And gelon2 <> 0d And mnefind1 <> 0d Then
                Call mensaje(etiqueta2, "A", qabeta, respuesta)
                FileClose(numerofich)
                FileClose(f)
                FileClose(numfichmedio)
                Exit Sub
            Else
                ' Two elements with parameters are followed by one with zero radius and zero
                ' parameter.
                If mmElat1 <> 0d And gelon2 <> 0d And (mnefind1 = 0d And gelat31 = 0d) Then
                    Call mensaje(etiqueta3, "A", qabeta, respuesta)
                    FileClose(numerofich)
                    FileClose(f)
                    FileClose(numfichmedio)
                    Exit Sub
                ElseIf mmElat1 = 0d And gelat1 = 0d And gelon2 <> 0d And (mnefind1 = 0d And gelat31 = 0d) Then
                    Call mensaje(etiqueta4, "A", qabeta, respuesta)
                    FileClose(numerofich)
                    FileClose(f)
                    FileClose(numfichmedio)
                    Exit Sub
                End If
            End If
        Next

        '****************************************************************************


        'parte obligatoria
        Dim texinicial As String
        ' The header, document, style and folder opening are written before any coordinates,
        ' because the polyline goes out as one block after the second pass.
        texinicial = "<?xml version=" + Chr(34) + "1.0" + Chr(34) + " encoding=" + Chr(34) + "UTF-8" + Chr(34) + "?>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "<kml xmlns=" + Chr(34) + "http://www.opengis.net/kml/2.2" + Chr(34) + " xmlns:gx=" + Chr(34) + "http://www.google.com/kml/ext/2.2" + Chr(34) + " xmlns:kml=" + Chr(34) + "http://www.opengis.net/kml/2.2" + Chr(34) + "  xmlns:atom=" + Chr(34) + "http://www.w3.org/2005/Atom" + Chr(34) + ">"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "<Document>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "	<name>" + solonom + "</name>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "	<open>1</open>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "	<Style id=" + Chr(34) + "line-FFFFFF-19" + Chr(34) + ">"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "		<LineStyle>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "			<width>" + lalinin + "</width>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "			<color>" + lalinin2 + "</color>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "		</LineStyle>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "	</Style>"

        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "	<Folder>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "		<name>Eje</name>"
        PrintLine(f, texinicial)
        '-------------------------
        'fin parte obligatoria


        Dim puntogeograd1, puntogeograd2 As Double
        Dim mpuntogeograd1, mpuntogeograd2, mpuntogeograd3 As String
        ' lacoor collects every coordinate triple, space separated, and is written as a single
        ' line inside <coordinates>.
        Dim lacoor As String = ""

        Dim puntogeoggrad1, puntogeoggrad2, puntogeoggrad3 As Double
        Dim hh As Double
        Dim smaller As Double = 9999999
        Dim bigest As Double = 0

        ' Each element adds its own start point. Arcs and spirals also add intermediate samples,
        ' and an element's end point is supplied as the start of the next record. Records whose
        ' type is not 1, 2, 3 or 5 add nothing.
        For k = 4 To regisfin
            FileGet(numerofich, registroficplan, k)
            pknefi = registroficplan.ppk
            medioproyect = registroficplan.pxx
            mmElon1 = registroficplan.pyy
            gelon1 = registroficplan.paz

            gelat1 = registroficplan.pradio
            gelat2 = registroficplan.pparam
            gelongi = registroficplan.plongi
            tipo = registroficplan.ptipo

            ' Height is always passed as zero, and the third returned value is written with three
            ' decimals in the altitude position of each triple.
            hh = 0d

            If tipo = 1 Then

                Call rut_proyecLoc_geodeGlo(medioproyect,
                                            mmElon1,
                                            hh,
                                            puntogeoggrad1,
                                            puntogeoggrad2,
                                            puntogeoggrad3)

                ' Six decimals of a degree is roughly a tenth of a metre on the ground.
                mpuntogeograd1 = Format(puntogeoggrad1, "0.000000")
                rutpunto(mpuntogeograd1)
                mpuntogeograd2 = Format(puntogeoggrad2, "0.000000")
                rutpunto(mpuntogeograd2)
                mpuntogeograd3 = Format(puntogeoggrad3, "0.000")
                rutpunto(mpuntogeograd3)

                lacoor = lacoor +
                         mpuntogeograd1 + "," + mpuntogeograd2 + "," +
                         mpuntogeograd3 + " "
            End If

            If tipo = 2 Then
                Call rut_proyecLoc_geodeGlo(medioproyect,
                                            mmElon1,
                                            hh,
                                            puntogeoggrad1,
                                            puntogeoggrad2,
                                            puntogeoggrad3)


                mpuntogeograd1 = Format(puntogeoggrad1, "0.000000")
                rutpunto(mpuntogeograd1)
                mpuntogeograd2 = Format(puntogeoggrad2, "0.000000")
                rutpunto(mpuntogeograd2)
                mpuntogeograd3 = Format(puntogeoggrad3, "0.000")
                rutpunto(mpuntogeograd3)

                lacoor = lacoor +
                         mpuntogeograd1 + "," + mpuntogeograd2 + "," +
                         mpuntogeograd3 + " "


                ' analiza_circulo takes no arguments: it reads the arc from these shared *traz
                ' variables and the running distance longitraz, and returns the point in xsal and
                ' ysal.
                pktraz = pknefi
                xtraz = medioproyect
                ytraz = mmElon1

                aztraz = gelon1
                longi = gelongi
                radiotraz = gelat1

                ' The step depends on length: 5 above 60, 2 from above 5 to 60, and 1 up to 5. For
                ' lengths up to 5 both of the last two lines apply, and the later one sets 1.
                If longi > 60d Then desp = 5d '5m
                If longi <= 60d Then desp = 2 'cada 2 m
                If longi <= 5d Then desp = 1

                longitraz = desp

                ' The loop runs at least once, then stops when the next sample would fall within
                ' 0.5 of the end. With longi = 12 and desp = 2 it samples at 2, 4, 6, 8 and 10;
                ' after 10 longitraz is 12 and 12.5 < 12 fails.
                Do
                    Call analiza_circulo()

                    puntogeograd1 = xsal
                    puntogeograd2 = ysal

                    Call rut_proyecLoc_geodeGlo(puntogeograd1,
                                               puntogeograd2,
                                               hh,
                                               puntogeoggrad1,
                                               puntogeoggrad2,
                                               puntogeoggrad3)

                    mpuntogeograd1 = Format(puntogeoggrad1, "0.000000")
                    rutpunto(mpuntogeograd1)
                    mpuntogeograd2 = Format(puntogeoggrad2, "0.000000")
                    rutpunto(mpuntogeograd2)
                    mpuntogeograd3 = Format(puntogeoggrad3, "0.000")
                    rutpunto(mpuntogeograd3)

                    lacoor = lacoor +
                             mpuntogeograd1 + "," + mpuntogeograd2 + "," +
                             mpuntogeograd3 + " "


                    longitraz = longitraz + desp
                Loop While longitraz + 0.5 < longi

            End If

            ' The spiral sampler also needs the kinds of the neighbouring elements, read here from
            ' records k-1 and k+1 as recta/arco/clotoide for types 1/2/3. The first element, k =
            ' 4, is treated as following a straight.
            If tipo = 3 Then

                Call rut_proyecLoc_geodeGlo(medioproyect,
                                            mmElon1,
                                            hh,
                                            puntogeoggrad1,
                                            puntogeoggrad2,
                                            puntogeoggrad3)


                mpuntogeograd1 = Format(puntogeoggrad1, "0.000000")
                rutpunto(mpuntogeograd1)
                mpuntogeograd2 = Format(puntogeoggrad2, "0.000000")
                rutpunto(mpuntogeograd2)
                mpuntogeograd3 = Format(puntogeoggrad3, "0.000")
                rutpunto(mpuntogeograd3)

                lacoor = lacoor +
                          mpuntogeograd1 + "," + mpuntogeograd2 + "," +
                          mpuntogeograd3 + " "


                If k > 4 Then
                    FileGet(numerofich, registroficplan, k - 1)
                    radioanttraz = registroficplan.pradio
                    paramanttraz = registroficplan.pparam
                    If registroficplan.ptipo = 1 Then trazoant = "recta"
                    If registroficplan.ptipo = 2 Then trazoant = "arco"
                    If registroficplan.ptipo = 3 Then trazoant = "clotoide"

                Else
                    trazoant = "recta"
                    radioanttraz = 0d
                    paramanttraz = 0d
                End If

                ' The following element's station, radius, parameter, position and azimuth go into
                ' the *postraz globals for analiza_rep_clotoide.
                FileGet(numerofich, registroficplan, k + 1)
                pkpostraz = registroficplan.ppk
                radiopostraz = registroficplan.pradio
                parampostraz = registroficplan.pparam
                xpostraz = registroficplan.pxx
                ypostraz = registroficplan.pyy
                azpostraz = registroficplan.paz

                ' When k equals regisfin-1, the following element is not read from the file. It is
                ' assumed instead: an arc after a straight, or a straight after an arc.
                If k <> regisfin - 1 Then

                    If registroficplan.ptipo = 1 Then trazopos = "recta"
                    If registroficplan.ptipo = 2 Then trazopos = "arco"
                    If registroficplan.ptipo = 3 Then trazopos = "clotoide"

                Else

                    If trazoant = "recta" Then
                        trazopos = "arco"
                        radiopostraz = radiotraz
                        parampostraz = 0d
                    End If
                    If trazoant = "arco" Then
                        trazopos = "recta"
                        radiopostraz = 0d
                        parampostraz = 0d
                    End If

                End If

                ' A spiral that follows a straight and runs into another spiral is sampled as if
                ' an arc came next. The radius used is radiotraz, which at this point still holds
                ' the radius of the last arc or spiral processed earlier, because it is only
                ' reassigned after these checks.
                If trazoant = "recta" And trazopos = "clotoide" Then
                    trazopos = "arco"
                    radiopostraz = radiotraz
                    parampostraz = 0d
                End If

                ' In the same way, a spiral running from another spiral into a straight is treated
                ' as leaving an arc of that carried-over radius.
                If trazoant = "clotoide" And trazopos = "recta" Then
                    trazoant = "arco"
                    radioanttraz = radiotraz
                    paramanttraz = 0d
                End If


                ' These lines must come after the neighbour adjustments above, because those read
                ' the previous radiotraz.
                pktraz = pknefi
                xtraz = medioproyect
                ytraz = mmElon1
                aztraz = gelon1
                longi = gelongi
                radiotraz = gelat1
                paramtraz = gelat2

                If longi > 60d Then desp = 5d ' 5m
                If longi <= 60d Then desp = 2d 'cada 2 m
                If longi <= 5d Then desp = 1d



                longitraz = desp

                Do
                    ' All inputs reach analiza_rep_clotoide through the shared *traz, *anttraz and
                    ' *postraz variables, and longitraz; the point comes back in xsal and ysal.
                    Call analiza_rep_clotoide()

                    puntogeograd1 = xsal
                    puntogeograd2 = ysal

                    Call rut_proyecLoc_geodeGlo(puntogeograd1,
                                               puntogeograd2,
                                               hh,
                                               puntogeoggrad1,
                                               puntogeoggrad2,
                                               puntogeoggrad3)

                    mpuntogeograd1 = Format(puntogeoggrad1, "0.000000")
                    rutpunto(mpuntogeograd1)
                    mpuntogeograd2 = Format(puntogeoggrad2, "0.000000")
                    rutpunto(mpuntogeograd2)
                    mpuntogeograd3 = Format(puntogeoggrad3, "0.000")
                    rutpunto(mpuntogeograd3)

                    lacoor = lacoor +
                             mpuntogeograd1 + "," + mpuntogeograd2 + "," +
                             mpuntogeograd3 + " "

                    longitraz = longitraz + desp
                Loop While longitraz + 0.5 < longi

            End If

            'vértice
            If tipo = 5 Then


                ' A vertex adds only its own point, with no sampling.
                Call rut_proyecLoc_geodeGlo(medioproyect,
                                            mmElon1,
                                            hh,
                                            puntogeoggrad1,
                                            puntogeoggrad2,
                                            puntogeoggrad3)


                mpuntogeograd1 = Format(puntogeoggrad1, "0.000000")
                rutpunto(mpuntogeograd1)
                mpuntogeograd2 = Format(puntogeoggrad2, "0.000000")
                rutpunto(mpuntogeograd2)
                mpuntogeograd3 = Format(puntogeoggrad3, "0.000")
                rutpunto(mpuntogeograd3)

                lacoor = lacoor +
                         mpuntogeograd1 + "," + mpuntogeograd2 + "," +
                         mpuntogeograd3 + " "

            End If

        Next

        ' The whole alignment becomes one Placemark, whose LineString uses tessellate 1 so it
        ' follows the terrain surface.
        texinicial = "		<Placemark>"
        PrintLine(f, texinicial)

        '-------------------------
        texinicial = "			<name>pk</name>"
        PrintLine(f, texinicial)

        '-------------------------
        texinicial = "			<description>--</description>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "			<styleUrl>#line-FFFFFF-19</styleUrl>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "			<ExtendedData>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "			</ExtendedData>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "			<LineString>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "				<tessellate>1</tessellate>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "				<coordinates>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "					" + lacoor
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "				</coordinates>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "			</LineString>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "		</Placemark>"
        PrintLine(f, texinicial)
        '-------------------------
        texinicial = "	</Folder>"
        PrintLine(f, texinicial)
        texinicial = "</Document>"
        PrintLine(f, texinicial)

        texinicial = "</kml>"
        PrintLine(f, texinicial)


        ' The success message is shown only after both files are closed, so the KML is complete on
        ' disk when the user is told.
        FileClose(numerofich)
        FileClose(f)

        Call mensaje(etiqueta5, "A", qabeta, respuesta)

    End Sub

End Module
