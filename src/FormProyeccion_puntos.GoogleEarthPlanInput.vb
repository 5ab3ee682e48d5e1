Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Imaging


Partial Public Class FormProyeccion_puntos
    Inherits System.Windows.Forms.Form

#Region "proyeccion_puntos sobre el eje con entrada de archivos de planta de Google"
    ''' <summary>
    ''' This reads the folder named vcadena11 from the route file and lists its LineString
    ''' placemarks for the user to choose from. It writes the chosen route's points to
    ''' intermediate.mpl, then appends one axis element per point to alist.
    ''' </summary>
    Private Sub entra_planta_Google()
        Dim archivoplanta As Integer
        Dim grabar_plantilla As Integer
        Dim preg As String
        Dim archivoaux As Integer
        Dim cabinaOne As String
        Dim cabinaTwo As String
        Dim arrumatriz(,) As Double
        Dim azimut As Double
        Dim fase As String
        Dim numval, no As Integer
        Dim preg1 As String
        Dim clotoide As Integer
        Dim nombre As String
        Dim ultimopk As Double
        Dim lonarco As Double
        Dim ultimoaz As Double
        Dim tipo As Integer
        Dim i As Integer
        Dim distanciax, pkone, pktwo, pkresultant As Double
        Dim ladoxone, ladoxtwo As Double
        Dim intervalosal As regismedioalza
        Dim longitud As Integer
        Dim x As Integer
        Dim radio, parametro, altimbus As Double
        Dim registro As regismedioplanta

        ReDim arrumatriz(10000, 5)
        nombre = ""
        cabinaTwo = ""

        'buscar las coordenadas de planta del eje
        archivoplanta = FreeFile()
        FileOpen(archivoplanta, (nomplantatot), OpenMode.Input)

        Do While Not EOF(archivoplanta)
            lineatxt = LineInput(archivoplanta)
            ' Any line containing "<kml", in any letter case, is enough to accept the file.
            ' Otherwise the message is shown, finalizar is set, and nothing is written.
            If InStr(1, lineatxt, "<kml", CompareMethod.Text) <> 0 Then
                FileClose(archivoplanta)
                GoTo plantaencontrada
            End If
        Loop
        FileClose(archivoplanta)
        'si seguimos el proceso no hemos encontrado datos
        mensaje(frase27, "A", frase0, respuesta)
        finalizar = True
        Return

plantaencontrada:
        'cargamos el arrumatriz con las coordenadas X,Y de las estacas del eje
        buscar_plantasGoogle(nomplantatot)
        'si hemos llegado aqui ya hemos volcado las coordanadas X,Y en arrumatriz (coordenadas de eje en el sistema local de Google)
        'continuamos para ver el camino(kmz) elegido

        archivoplanta = FreeFile()
        FileOpen(archivoplanta, (nomplantatot), OpenMode.Input)
        ' The random file's record length is taken from the structure itself, so FilePut and
        ' FileGet always move whole regismedioplanta records.
        longitud = Len(registro)

        'hacemos un archivo de las coordenadas de planta
        grabar_plantilla = FreeFile()
        FileOpen(grabar_plantilla, direccionbase + "\intermedio.mpl", OpenMode.Random, OpenAccess.ReadWrite, , longitud)
        ' Record 1 holds a header with ppk 9. Data records start at 4 because x starts at 3 and is
        ' incremented before every FilePut, so records 2 and 3 are never written here.
        registro.ppk = 9
        FilePut(grabar_plantilla, registro, 1)

        x = 3 ' contador de escritura del archivo grabar_plantilla.mpl para volcar las coordenadas de planta y poder luego usar rutinas ya validadas
        clotoide = 0
        'vemos cuantos kml hay 
        Dim found As Boolean
        Dim n_folder As String
        n_folder = ""
        fase = ""
        Do While Not EOF(archivoplanta)
            lineatxt = LineInput(archivoplanta)
            If InStr(1, lineatxt, "<Folder>", CompareMethod.Text) <> 0 Then

                Do While Not EOF(archivoplanta)
                    lineatxt = LineInput(archivoplanta)
                    posicio = InStr(1, lineatxt, "<name>", CompareMethod.Text)
                    If posicio <> 0 Then
                        posicio = posicio + 6
                        nombre = ""
                        ' The name ends only at a double quote or '<'. The closing text must
                        ' therefore be on the same line as <name>.
                        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34) And Mid(lineatxt, posicio, 1) <> "<" ' acumulamos hasta llegar al fin de el texto """" (cuando ponemos comillas dobles-en access-queremos imprimir este simbolo)
                            nombre = nombre + Mid(lineatxt, posicio, 1)
                            posicio = posicio + 1
                        Loop
                        ' Only the folder whose own name (the first <name> after <Folder>, as
                        ' formBusqueda_entradaUnica lists them) equals vcadena11 is used; a
                        ' placemark's name is not a folder.
                        If nombre = vcadena11 Then
                            found = True
                            cabinaTwo = nombre
                            GoTo carpeta1
                        Else
                            found = False
                            Exit Do
                        End If
                    End If
                Loop
            End If
        Loop

        FileClose(archivoplanta)
        FileClose(grabar_plantilla)
        mensaje(frase27, "A", frase0, respuesta)
        finalizar = True
        Return
carpeta1:

        'found identifica que tipo de estructura hay en el KML   found= True---> se puede leer lineStrings
        'found= False---> no se puede leer lineString... hay que leer coordenadas
        numval = 0
        sumat1 = 0
        ' Placemarks are counted until </Folder> or end of file. Either one ends the listing and
        ' moves on to the selection dialog.
        Do While found = True
            If EOF(archivoplanta) = False Then
                lineatxt = LineInput(archivoplanta) ' nombre y linestrings tipo polilinea
            Else
                found = False
                GoTo conclusion1
            End If
            If InStr(1, lineatxt, "</Folder>", CompareMethod.Text) <> 0 Then ' si llegamos a linestrings y no hemos encontrado nos vamos a conclusion
                found = False
                GoTo conclusion1
            End If

            If InStr(1, lineatxt, "<Placemark>", CompareMethod.Text) <> 0 Then
                cabinaOne = ""
                Do While Not EOF(archivoplanta)
                    lineatxt = LineInput(archivoplanta)
                    If InStr(1, lineatxt, "</Placemark>", CompareMethod.Text) <> 0 Then
                        Exit Do
                    End If
                    posicio = InStr(1, lineatxt, "<name>", CompareMethod.Text)
                    If posicio <> 0 Then                 'PRIMER NIVEL linestrings =nombre
                        posicio = posicio + 6
                        nombre = ""
                        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34) And Mid(lineatxt, posicio, 1) <> "<" ' acumulamos hasta llegar al fin de el texto """" (cuando ponemos comillas dobles-en access-queremos imprimir este simbolo)
                            cabinaOne = cabinaOne + Mid(lineatxt, posicio, 1)
                            posicio = posicio + 1
                        Loop
                    End If
                    If InStr(1, lineatxt, "<LineString>", CompareMethod.Text) <> 0 Then 'SEGUNDO NIVEL
                        numval = numval + 1
                        ' The placemark name is stored once per <LineString>, so tipodatosal runs
                        ' from 1 to numval. sumat1 ends up holding the number of listed routes.
                        tipodatosal(numval) = cabinaOne ' situa en tipodatosal la fase 
                        sumat1 = numval

                    End If

                Loop
            End If
        Loop
conclusion1:
        vcadena1 = "Selección de trazado."
        vcadena2 = "Trazados localizados."
        vcadena3 = "Seleccionado :"
        vcadena4 = ""
        FormSelec_4.ShowDialog()
        ' The choice is read back from vcadena5 once the dialog closes. A blank answer cancels,
        ' and both open files are closed before leaving.
        preg = vcadena5
        If Trim(preg) = "" Then
            FileClose(archivoplanta)
            FileClose(grabar_plantilla)
            Exit Sub
        End If


        ' The first pass has already read the file up to the end of the folder. It is reopened so
        ' the same folder search can start again from the top.
        FileClose(archivoplanta)
        archivoplanta = FreeFile()
        FileOpen(archivoplanta, (nomplantatot), OpenMode.Input)
        Do While Not EOF(archivoplanta)
            lineatxt = LineInput(archivoplanta)
            If InStr(1, lineatxt, "<Folder>", CompareMethod.Text) <> 0 Then
                Do While Not EOF(archivoplanta)
                    lineatxt = LineInput(archivoplanta)
                    posicio = InStr(1, lineatxt, "<name>", CompareMethod.Text)
                    If posicio <> 0 Then                 'PRIMER NIVEL linestrings =nombre
                        posicio = posicio + 6
                        nombre = ""
                        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34) And Mid(lineatxt, posicio, 1) <> "<" ' acumulamos hasta llegar al fin de el texto """" (cuando ponemos comillas dobles-en access-queremos imprimir este simbolo)
                            nombre = nombre + Mid(lineatxt, posicio, 1)
                            posicio = posicio + 1
                        Loop
                        ' This match must stay identical to the first pass, or the listed routes
                        ' and the one read back could come from different folders.
                        If nombre = vcadena11 Then
                            found = True
                            cabinaTwo = nombre
                            GoTo carpeta2
                        Else
                            found = False
                            Exit Do
                        End If
                    End If
                Loop
            End If
        Loop

        Stop
carpeta2:

        Do While found = True
            If EOF(archivoplanta) = False Then
                lineatxt = LineInput(archivoplanta) ' nombre y linestrings caso polilinea
            Else
                found = False
                GoTo conclusion
            End If
            If InStr(1, lineatxt, "</Folder>", CompareMethod.Text) <> 0 Then
                found = False
                GoTo conclusion
            End If

            If InStr(1, lineatxt, "<Placemark>", CompareMethod.Text) <> 0 Then
                Do While Not EOF(archivoplanta)
                    lineatxt = LineInput(archivoplanta)
                    If InStr(1, lineatxt, "</Placemark>", CompareMethod.Text) <> 0 Then
                        Exit Do
                    End If
                    posicio = InStr(1, lineatxt, "<name>", CompareMethod.Text)
                    If posicio <> 0 Then                 'PRIMER NIVEL linestrings =nombre
                        posicio = posicio + 6
                        cabinaOne = ""
                        Do While posicio <= Len(lineatxt) AndAlso Mid(lineatxt, posicio, 1) <> Chr(34) And Mid(lineatxt, posicio, 1) <> "<" ' acumulamos hasta llegar al fin de el texto """" (cuando ponemos comillas dobles-en access-queremos imprimir este simbolo)
                            cabinaOne = cabinaOne + Mid(lineatxt, posicio, 1)
                            posicio = posicio + 1
                        Loop
                        ' A placemark whose name differs from the chosen route is abandoned here.
                        ' The outer loop then reads its remaining lines, reacting only to
                        ' <Placemark> and </Folder>.
                        If cabinaOne = preg Then found = True Else Exit Do ' Si imprimimos el nombre de trazado => habremos skipeado si es el correspondiente al trazado 
                    End If
                    Do
                        If EOF(archivoplanta) = False Then
                            lineatxt = LineInput(archivoplanta)
                        Else
                            found = False
                            GoTo finplacemark
                        End If
                        If InStr(1, lineatxt, "<LineString>", CompareMethod.Text) <> 0 Then
                            Do While Not EOF(archivoplanta)
                                lineatxt = LineInput(archivoplanta) 'caso polilinea
                                If InStr(1, lineatxt, "</LineString>", CompareMethod.Text) <> 0 Then
                                    GoTo finplacemark ' si llegamos aqui es que no ha encontrado la polilinea => salir del bucle y volver a buscar polilinea
                                End If
                                If InStr(1, lineatxt, "<coordinates>", CompareMethod.Text) <> 0 Then
                                    preg1 = ""
                                    If EOF(archivoplanta) = False Then
                                        ' Only the single line after <coordinates> is converted,
                                        ' so every point of the route must sit on that one line.
                                        ' Lines after it are never read as coordinates.
                                        lineatxt = LineInput(archivoplanta)
                                        preg1 = lineatxt
                                        ' Rows 1 to no of arrumatriz are filled here, and only
                                        ' columns 4 and 5 are read back as X and Y. The array
                                        ' holds at most 10001 rows.
                                        Call rut_ObtencionConversion_Google(preg1, arrumatriz, no)
                                        x = 3
                                        ultimopk = 0
                                        lonarco = 0
                                        ' Each point from 1 to no-1 gets one straight element
                                        ' (ptipo 1, no radius or parameter). Its length and
                                        ' azimuth are measured towards the following point.
                                        For i = 1 To no - 1
                                            pkone = arrumatriz(i, 4)
                                            pktwo = arrumatriz(i, 5)
                                            ladoxone = arrumatriz(i + 1, 4)
                                            ladoxtwo = arrumatriz(i + 1, 5)

                                            ' The chainage lags one segment behind, so each point
                                            ' gets the sum of the segment lengths before it. For
                                            ' points (0,0), (3,4), (3,10) the records get pk 0
                                            ' with length 5, pk 5 with length 6, and a final pk 11
                                            ' with length 0.
                                            pkresultant = ultimopk + lonarco
                                            distanciax = Sqrt((pkone - ladoxone) ^ 2 + (pktwo - ladoxtwo) ^ 2)
                                            halla_angulo_centesimal(pkone, pktwo, ladoxone, ladoxtwo, azimut)


                                            x = x + 1


                                            registro.ppk = pkresultant
                                            registro.pxx = pkone
                                            registro.pyy = pktwo
                                            registro.paz = azimut
                                            registro.pradio = 0
                                            registro.pparam = 0
                                            registro.plongi = distanciax
                                            registro.ptipo = 1
                                            FilePut(grabar_plantilla, registro, x)

                                            ultimopk = pkresultant
                                            lonarco = distanciax
                                            ultimoaz = azimut
                                        Next i

                                        ' The last point has no next point, so it takes the
                                        ' previous segment's azimuth and a length of 0. This keeps
                                        ' the final chainage equal to the total route length.
                                        pkone = arrumatriz(no, 4)
                                        pktwo = arrumatriz(no, 5)
                                        pkresultant = ultimopk + lonarco

                                        x = x + 1
                                        registro.ppk = pkresultant
                                        registro.pxx = pkone
                                        registro.pyy = pktwo
                                        registro.paz = ultimoaz
                                        registro.pradio = 0
                                        registro.pparam = 0
                                        registro.plongi = 0
                                        registro.ptipo = 1
                                        FilePut(grabar_plantilla, registro, x)
                                        FileClose(archivoplanta)
                                        GoTo conclusion
                                    End If
                                    GoTo finplacemark
                                End If
                            Loop
                            Exit Do
                        End If
                    Loop
                Loop
finplacemark:
            End If
        Loop
conclusion:


        'si llegamos aqui tenemos un archivo mpl de las coordenadas XY del eje, sequim, hemos arrancado de cero el proceso

        If x > 4 Then
            ' Elements are built only when at least two point records (4 and 5) exist. If the
            ' chosen route was never found, x stays 3 and nothing is added. toteje counts only
            ' this call's elements, and alist is not cleared here.
            toteje = 0
            For i = 4 To x

                FileGet(grabar_plantilla, registro, i)
                pkresultant = registro.ppk
                pkone = registro.pxx
                pktwo = registro.pyy
                azimut = registro.paz
                radio = registro.pradio
                parametro = registro.pparam
                distanciax = registro.plongi
                tipo = registro.ptipo
                ' A zero length on any record but the last is replaced by the chainage difference
                ' to the next record. The last element always ends with length 0.
                If i <> x And distanciax = 0 Then
                    FileGet(grabar_plantilla, registro, i + 1)
                    altimbus = registro.ppk
                    distanciax = altimbus - pkresultant
                End If
                If i = x Then distanciax = 0
                toteje = toteje + 1
                elemento.protipo = tipo
                elemento.propk = pkresultant
                elemento.proX = pkone
                elemento.proY = pktwo
                elemento.proZ = 0
                elemento.proAz = azimut
                elemento.prolongitud = distanciax
                elemento.proradio = radio
                elemento.proparam = parametro
                elemento.proxcentro = 0
                elemento.proycentro = 0
                alist.Add(elemento)

            Next

        End If
        FileClose(archivoplanta)
        FileClose(grabar_plantilla)
    End Sub

#End Region


End Class
