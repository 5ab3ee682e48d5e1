' Writes text files of coordinates or values from whichever of two tab pages is selected when the
' generar button is clicked. On the first page it builds an nfil by ncol grid in matfilcol from a
' start corner and two steps. The corner and steps are typed in, or for geographic input are
' parsed from two degree strings. It then writes one line per node, in the chosen separator and
' column order, repacking geographic values when asked. On the second page it writes the total
' values already held in matpunt as rows of ncol2, ordered by a start corner and an exit corner.
' Both paths end by storing the page's choices in record 24 of dataconvert.cfg.
Imports hasp_net_windows
Imports System.Math


Partial Public Class FormMallas
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Dispatches on TabControl1.SelectedIndex: index 0 runs the grid branch and index 1 the
    ''' row-writing branch, and any other index does nothing. Each branch checks its inputs first
    ''' and returns without opening a file when one fails.
    ''' </summary>
    Private Sub generar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles generar.Click

        ' In the grid branch i is the row and j the column, both starting at 1. In the second
        ' branch i is the matpunt index where a row of ncol2 values starts or ends, and j walks
        ' inside that row.
        Dim i, j As Integer

        'Verifica si la opcion seleccionada es generar malla rectangular

        If TabControl1.SelectedIndex = 0 Then
            ' Dir gives back the file name when the file exists and an empty string when it does
            ' not, so the question below is only asked for an existing file.
            Dim verifica As String
            verifica = Dir(nomfichmalla.Text)
            If verifica <> "" Then
                ' When mensaje leaves 7 in respuesta the handler ends here, before the grid is
                ' built or any file is opened.
                mensaje(frase8, "SN", frase0, respuesta)
                If respuesta = 7 Then Exit Sub
            End If


            ' Esta condicion determina que debido a la presencia de falla del GPS se hace conversion de las coordenadas geodesicas
            ' de la carta catastral de la referencia a latitud y longitud absoluta

            Dim esnegativa As Boolean
            Dim g, LatR1, LatR2, LonR1, LonR2 As Double
            Dim SLatR1, LatR11, SLonR1, LonR11 As Double
            Dim numerominutos1, numerosegundos1, numerominutos11, numerosegundos11 As Double
            Dim gradosLon, minutosLon, segundosLon, gradosLat, minutosLat, segundosLat, valorAdicional As Double
            ' CarteX1 and CarteY1 hold the start corner, and pasoh1 and pasov1 the horizontal and
            ' vertical step. The geographic branch below fills these same four variables, so the
            ' grid loop works the same for both coordinate types.
            Dim CarteX1, CarteY1, pasoh1, pasov1 As Double
            Dim cadena, cadnum, cadmin, cadenadec, cadnumpunt, cadx, cady As String
            Dim decimales As Double


            'condicion en el caso de leer las coordenadas de la carta, estas son convertidas a Geograficas

            If ComboTipoCoor.SelectedIndex = 0 Then
                ' Val reads the leading number of the text and gives 0 for text that does not
                ' start with one. An empty step box therefore reaches the zero check further down.
                ' Val always takes a period as decimal separator.
                CarteX1 = Val(textcarteX.Text)
                CarteY1 = Val(textcarteY.Text)
                pasoh1 = Val(textpasH.Text)
                pasov1 = Val(textpasV.Text)
            End If


            '------------- solo para poder determinar las coordenadas geograficas de Cuba en el 88.
            'las coordenadas de la carta se supone son las latitudes y longitudes de las esquinas de cuba
            If ComboTipoCoor.SelectedIndex = 1 Then
                cadena = Combogrados1.Text
                ' The parts copied on the next lines are the values this call leaves in its
                ' arguments. The same variables are reused for the second string, so the first
                ' point must be finished before that call.
                rut_obtenervaloresGeodesica_entrada1(cadena, esnegativa, gradosLon, minutosLon, segundosLon, gradosLat, minutosLat, segundosLat, valorAdicional)

                SLonR1 = gradosLon
                numerominutos1 = minutosLon
                numerosegundos1 = segundosLon
                SLatR1 = gradosLat
                numerominutos11 = minutosLat
                numerosegundos11 = segundosLat

                ' Joins minutes and seconds into decimal minutes, then adds them to the degrees as
                ' a fraction. For 82° 30' 36" this gives 30 + 36 / 60 = 30.6 minutes and 82 + 30.6
                ' / 60 = 82.51 degrees.
                LonR11 = numerominutos1 + numerosegundos1 / 60

                LonR1 = SLonR1 + LonR11 / 60

                LatR11 = numerominutos11 + numerosegundos11 / 60

                LatR1 = SLatR1 + LatR11 / 60

                '----aqui se comprueba si la longitud es positiva o negativa.
                If comboLon1.Text = "W" Then LonR1 = -LonR1
                ' The hemisphere combos give the first point its sign: W turns 82.51 into -82.51
                ' and S negates the latitude the same way.
                If comboLat1.Text = "S" Then LatR1 = -LatR1


                ' The second string goes through the same decimal conversion. No hemisphere combo
                ' is applied to it, so LonR2 and LatR2 keep the sign that their parts give.
                cadena = combogrados2.Text
                rut_obtenervaloresGeodesica_entrada2(cadena, esnegativa, gradosLon, minutosLon, segundosLon, gradosLat, minutosLat, segundosLat, valorAdicional)

                SLonR1 = gradosLon
                numerominutos1 = minutosLon
                numerosegundos1 = segundosLon
                SLatR1 = gradosLat
                numerominutos11 = minutosLat
                numerosegundos11 = segundosLat

                LonR11 = numerominutos1 + numerosegundos1 / 60

                LonR2 = SLonR1 + LonR11 / 60

                LatR11 = numerominutos11 + numerosegundos11 / 60
                LatR2 = SLatR1 + LatR11 / 60


                ' The first point becomes the start corner, and the second pair is used as the
                ' horizontal and vertical step in decimal degrees. The grid loop adds or subtracts
                ' these steps according to the corner option.
                CarteX1 = LonR1
                CarteY1 = LatR1
                pasoh1 = LonR2
                pasov1 = LatR2

            End If
            '----------------------------------------
            nfil = Truncate(Val(textnfil.Text))
            ncol = Truncate(Val(textncol.Text))
            ' Writes the truncated counts back so the boxes show what was actually used; 10.7
            ' becomes 10. Str puts a leading space before a non-negative number.
            textnfil.Text = Str(nfil)
            textncol.Text = Str(ncol)

            ' A zero count in either direction leaves no node to write, so the handler stops
            ' before any file is opened.
            If nfil = 0 Or ncol = 0 Then
                mensaje(frase1, "A", frase0, respuesta)
                Exit Sub
            End If

            ' With a zero step every node of a row or column would fall on the same point, so the
            ' handler stops here.
            If pasoh1 = 0 Or pasov1 = 0 Then
                mensaje(frase2, "A", frase0, respuesta)
                Exit Sub
            End If

            ' Trim makes a name made only of spaces count as empty.
            If Trim(nomfichmalla.Text) = "" Then
                mensaje(frase3, "A", frase0, respuesta)
                Exit Sub
            End If

            Dim matxcol, matycol As Double


            ' ReDim without Preserve discards any earlier grid. The bounds run from 0, but the
            ' loops fill only rows and columns from 1 upward. The last index is 0 for X and 1 for
            ' Y.
            ReDim matfilcol(nfil, ncol, 1) ' geodesicas


            ' Node (i, j) lies j - 1 horizontal steps and i - 1 vertical steps from the start
            ' corner, so node (1, 1) is the corner itself. For example, start X 500000 with step
            ' 100 gives X 500200 in column 3.
            For i = 1 To nfil
                For j = 1 To ncol

                    ' The four corner options only set the direction of each step. II adds both
                    ' steps, SI subtracts the vertical one, ID subtracts the horizontal one and SD
                    ' subtracts both. If none is checked, a node keeps the values of the node
                    ' before it.
                    If opII.Checked = True Then
                        matxcol = CarteX1 + (j - 1) * pasoh1
                        matycol = CarteY1 + (i - 1) * pasov1
                    End If

                    If opSI.Checked = True Then
                        matxcol = CarteX1 + (j - 1) * pasoh1
                        matycol = CarteY1 - (i - 1) * pasov1
                    End If

                    If opID.Checked = True Then
                        matxcol = CarteX1 - (j - 1) * pasoh1
                        matycol = CarteY1 + (i - 1) * pasov1

                    End If

                    If opSD.Checked = True Then
                        matxcol = CarteX1 - (j - 1) * pasoh1
                        matycol = CarteY1 - (i - 1) * pasov1

                    End If


                    matfilcol(i, j, 0) = matxcol
                    matfilcol(i, j, 1) = matycol


                Next


            Next


            ' FreeFile gives the next file number not in use by the Visual Basic file functions.
            ' That number identifies the file in PrintLine and FileClose.
            Dim file_no As Integer

            file_no = FreeFile()

            ' Output mode creates the file named in nommalla, or empties it if it already exists,
            ' before the first line is printed.
            FileOpen(file_no, nommalla, OpenMode.Output)


            Dim contpunt As Integer
            ' contpunt numbers the nodes in the order they are written, row by row. A 3 by 4 grid
            ' therefore numbers them 1 to 12.
            contpunt = 0

            progreso1.Minimum = 0
            ' The bar's maximum is the row count because the loop below advances it once per row.
            progreso1.Maximum = nfil
            progreso1.Value = 0

            Dim separ As String
            separ = " "
            ' The checks run in order, so if several separator options were checked the last one
            ' checked in this list wins; tab is Chr(9).
            If opcionespa.Checked = True Then separ = "   "
            If opcioncoma.Checked = True Then separ = ","
            If opciontab.Checked = True Then separ = Chr(9)

            '--------------------------------------------
            ' SE detecta que tipo de coordenadas, geograficas o no, se va a almacenar en el archivo

            For i = 1 To nfil

                progreso1.Value = i
                For j = 1 To ncol

                    Dim cadenaformat, CadenX, CadenY As String
                    ' A Dim inside a loop keeps its value from the previous pass, so this reset is
                    ' needed. Without it, a node whose output format matches none of the texts
                    ' below would print the previous node's line again.
                    cadenaformat = ""
                    ' The node is read back from matfilcol because matxcol and matycol are
                    ' overwritten by the packed values further down.
                    matxcol = matfilcol(i, j, 0)
                    matycol = matfilcol(i, j, 1)

                    'En esta primera condición se comience a verificar el tipo de coordenadas a almacenar.
                    'Se enxamina si las coordenadas son geográficas
                    If ComboTipoCoor.SelectedIndex = 1 Then
                        ' Splits decimal degrees into whole degrees, minutes and seconds. Truncate
                        ' goes toward zero, so a negative value keeps its sign in all three parts.
                        ' For example, -82.51 gives degrees -82, minutes Truncate(-30.6) = -30 and
                        ' seconds (-30.6 + 30) * 60 = -36. The branches below take the absolute
                        ' value of every part and write the value's sign once, in front.
                        SLonR1 = Truncate(matxcol)
                        g = matxcol - SLonR1
                        numerominutos1 = Truncate(g * 60)
                        numerosegundos1 = (g * 60 - numerominutos1) * 60

                        SLatR1 = Truncate(matycol)
                        g = matycol - SLatR1
                        numerominutos11 = Truncate(g * 60)
                        numerosegundos11 = (g * 60 - numerominutos11) * 60


                        'Se determina las coordenadas en formato grados,minutos,segundos.
                        If Combogrados3.SelectedIndex = 0 Then
                            'Conviertiendo Geograficas a formato grados, minutos, segundos



                            'Coordenadas X ---------------------

                            '--- SE verifica el caso de los numero negativos
                            If numerosegundos1 < 0 Then numerosegundos1 = -numerosegundos1
                            If numerominutos1 < 0 Then numerominutos1 = -numerominutos1

                            ' Handles floating-point error that leaves seconds a hair below 60.
                            ' For example, 82° 14' 59.995" becomes 82° 15' 00". If the minutes
                            ' then reach 60 they wrap to 0 and the degrees move one unit away from
                            ' zero, because the sign comes from the unchanged matxcol.
                            If numerosegundos1 >= 59.99 Then

                                numerosegundos1 = 0
                                numerominutos1 = numerominutos1 + 1

                                If numerominutos1 >= 59.99 Then
                                    numerominutos1 = 0
                                    SLonR1 = SLonR1 + Sign(matxcol)
                                End If

                            End If

                            ' Drops floating noise so that seconds of 0.00001 are packed as "00"
                            ' rather than "00.00001".
                            If numerosegundos1 < 0.0001 Then numerosegundos1 = 0
                            '--------------


                            'Se da formato a las variables
                            ' The seconds always take two digit positions: Str of 100 + seconds,
                            ' from its third character, gives "07" for 7, "08.25" for 8.25 and
                            ' "00.5" for 0.5. Without the pad, 82°05'07" would be packed as 82.057,
                            ' which reads back as seventy seconds.
                            cadnum = Mid(Str(100 + numerosegundos1), 3)
                            elimina_punto(cadnum)

                            ' The minutes are whole numbers from 0 to 59 here, so padding one
                            ' digit to two keeps the packed minutes at exactly two digits; 5
                            ' becomes "05".
                            cadmin = Trim(Str(numerominutos1))
                            If Len(cadmin) = 1 Then cadmin = "0" + cadmin
                            ' Builds a packed DDD.MMSS value: the sign, the degrees, a point, two
                            ' minute digits, then the seconds digits. The sign is taken from the
                            ' value, because the degrees of a west or south value under one degree
                            ' are 0 and carry none. Val keeps the sign and always uses a period as
                            ' decimal separator whatever the regional settings.
                            CadenX = IIf(matxcol < 0, "-", "") & Abs(SLonR1) & "." & cadmin & cadnum
                            'Aqui ocurre la conversión de la cadena amodo numerico.
                            matxcol = Val(CadenX)

                            '-------------------Coordenadas Y
                            '---------------- se verifica el caso de los numeros negativos
                            If numerosegundos11 < 0 Then numerosegundos11 = -numerosegundos11
                            If numerominutos11 < 0 Then numerominutos11 = -numerominutos11

                            ' Same rollover as for longitude. Minutes that reach 60 move SLatR1
                            ' one degree away from zero, following the sign of matycol.
                            If numerosegundos11 >= 59.99 Then

                                numerosegundos11 = 0
                                numerominutos11 = numerominutos11 + 1
                                If numerominutos11 >= 59.99 Then
                                    numerominutos11 = 0
                                    SLatR1 = SLatR1 + Sign(matycol)
                                End If
                            End If


                            If numerosegundos11 < 0.0001 Then numerosegundos11 = 0


                            'Se da formato a las variables
                            cadnum = Mid(Str(100 + numerosegundos11), 3)
                            ' The seconds of the latitude are padded to two digit positions in the
                            ' same way as for the longitude.
                            elimina_punto(cadnum)

                            cadmin = Trim(Str(numerominutos11))
                            If Len(cadmin) = 1 Then cadmin = "0" + cadmin
                            ' Packs the latitude as DDD.MMSS, with the sign taken from matycol. A
                            ' south latitude under one degree therefore keeps its minus sign even
                            ' though its degree part is 0.
                            CadenY = IIf(matycol < 0, "-", "") & Abs(SLatR1) & "." & cadmin & cadnum
                            'Aqui ocurre la conversión de la cadena amodo numerico.
                            matycol = Val(CadenY)

                            'Fin de la conversion

                        End If

                        'Fin de Conversion en formato GRados minutos segundo


                        'Se determina las coordenadas en formato GRados con decimales.
                        If Combogrados3.SelectedIndex = 1 Then
                            'Conviertiendo Geograficas a  grados con decimales

                            'Coordenadas X
                            '-------------- se verifica el caso de los numeros negativos
                            If numerosegundos1 < 0 Then numerosegundos1 = -numerosegundos1
                            ' Neither branch here applies the 59.99 rollover used for the degree,
                            ' minute and second format.
                            If numerominutos1 < 0 Then numerominutos1 = -numerominutos1

                            ' Packs the degrees with minutes that carry the seconds as a fraction.
                            ' For 82°30'36" the minutes are 30 + 36/60 = 30.6, and cadenadec then
                            ' goes through elimina_punto before being appended after the degree
                            ' point. The result is not decimal degrees. As in the packing above,
                            ' the minutes take two digit positions: 5.5 is written "05.5".
                            decimales = numerosegundos1 / 60
                            ' Str(100 + 30.6) is " 130.6", and its characters from the third
                            ' onward give "30.6". Adding 100 keeps a leading zero for minutes
                            ' under 10.
                            cadenadec = Mid(Str(100 + numerominutos1 + decimales), 3)
                            elimina_punto(cadenadec)

                            'Aqui ocurre la conversión de la cadena amodo numerico.
                            matxcol = Val(IIf(matxcol < 0, "-", "") & Abs(SLonR1) & "." & cadenadec)

                            '-----------Coordenadas Y
                            '----------------  se verifica el caso de los numeros negativos
                            If numerosegundos11 < 0 Then numerosegundos11 = -numerosegundos11
                            If numerominutos11 < 0 Then numerominutos11 = -numerominutos11

                            decimales = numerosegundos11 / 60
                            ' The latitude is packed the same way as the longitude, with the sign
                            ' taken from matycol.
                            cadenadec = Mid(Str(100 + numerominutos11 + decimales), 3)
                            elimina_punto(cadenadec)

                            'Aqui ocurre la conversión de la cadena amodo numerico.
                            matycol = Val(IIf(matycol < 0, "-", "") & Abs(SLatR1) & "." & cadenadec)
                            'Fin de la conversión 

                        End If

                        'Fin de la conversion en grados decimales
                        If Combogrados3.SelectedIndex = 2 Then
                            'Coordenadas en grados decimales.
                            matxcol = matxcol
                            ' With index 2 the values stay in the decimal degrees the grid was
                            ' built in. Both assignments leave them unchanged.
                            matycol = matycol

                        End If

                    End If

                    ' contpunt is raised once per node, so N matches the order of the lines in the
                    ' file.
                    contpunt = contpunt + 1

                    ' Format "0" writes the count as a whole number with no digit grouping.
                    cadnumpunt = Format(contpunt, "0")
                    If ComboTipoCoor.SelectedIndex = 0 Then
                        ' Projected coordinates keep three decimals and geographic ones six. For a
                        ' packed degree, minute and second value such as 82.303600, those six
                        ' places hold two minute digits, two second digits and two decimals of the
                        ' seconds.
                        cadx = Format(matxcol, "0.000")
                    Else
                        cadx = Format(matxcol, "0.000000")
                    End If

                    If ComboTipoCoor.SelectedIndex = 0 Then
                        cady = Format(matycol, "0.000")
                    Else
                        cady = Format(matycol, "0.000000")
                    End If

                    ' With the spaces option the columns are aligned. N is padded on the right to
                    ' 7 characters and each coordinate is padded on the left to 11; "500200.000"
                    ' gets one leading space. Longer values are written whole, never cut.
                    If opcionespa.Checked = True Then
                        While Len(cadnumpunt) < 7
                            cadnumpunt = cadnumpunt + " "
                        End While

                        While Len(cadx) < 11
                            cadx = " " + cadx
                        End While

                        While Len(cady) < 11
                            cady = " " + cady
                        End While


                    End If
                    '------------------------------------

                    '----------------------


                    '---------- Presentación de las coordenadas en las salidas 

                    If Comboformatosal.Text = "N , X , Y , Z" Then
                        ' The Z column is always the fixed text "0.000". The layout is picked by
                        ' the exact text of Comboformatosal, and a text matching none of the ten
                        ' below leaves the line empty.
                        cadenaformat = cadnumpunt & separ & cadx & separ & cady & separ & "0.000"
                    End If

                    If Comboformatosal.Text = "N , Y , X , Z" Then
                        cadenaformat = cadnumpunt & separ & cady & separ & cadx & separ & "0.000"
                    End If


                    If Comboformatosal.Text = "X , Y , Z" Then
                        cadenaformat = cadx & separ & cady & separ & "0.000"
                    End If

                    If Comboformatosal.Text = "Y , X , Z" Then
                        cadenaformat = cady & separ & cadx & separ & "0.000"
                    End If

                    If Comboformatosal.Text = "X , Y" Then
                        cadenaformat = cadx & separ & cady
                    End If

                    If Comboformatosal.Text = "Y , X" Then
                        cadenaformat = cady & separ & cadx
                    End If


                    ' The geographic layouts give the same lines as their X and Y counterparts:
                    ' Longitud is taken from cadx and Latitud from cady.
                    If Comboformatosal.Text = "N , Longitud , Latitud , Z" Then
                        cadenaformat = cadnumpunt & separ & cadx & separ & cady & separ & "0.000"
                    End If

                    If Comboformatosal.Text = "N , Latitud , Longitud , Z" Then
                        cadenaformat = cadnumpunt & separ & cady & separ & cadx & separ & "0.000"
                    End If

                    If Comboformatosal.Text = "Longitud , Latitud" Then
                        cadenaformat = cadx & separ & cady
                    End If

                    If Comboformatosal.Text = "Latitud , Longitud" Then
                        cadenaformat = cady & separ & cadx
                    End If


                    ' PrintLine adds a line terminator after each node, so the file has one line
                    ' per node.
                    PrintLine(file_no, cadenaformat)

                Next

            Next

            ' The file is closed before the message so that all lines are written when the user is
            ' told.
            FileClose(file_no)

            mensaje(frase4, "A", frase0, respuesta)
            progreso1.Value = 0

            '--------------------

            '-------salvar los datos en el archivo de configuracion
            Dim regis As regisconfig
            Dim tam As Integer, direcx As Integer
            ' Random mode with a record length of Len(regis) makes each record one whole
            ' regisconfig.
            tam = Len(regis)
            direcx = FreeFile()
            FileOpen(direcx, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, tam)

            ' Reading record 24 first means the fields this page does not set keep their stored
            ' values. FilePut then writes the whole record back in the same place.
            FileGet(direcx, regis, 24)

            'Datos de la pagina 1
            If opII.Checked = True Then regis.ci1 = 0
            ' ci1 stores the corner as 0 for II, 1 for SI, 2 for ID and 3 for SD. ci2 stores the
            ' coordinate type index.
            If opSI.Checked = True Then regis.ci1 = 1
            If opID.Checked = True Then regis.ci1 = 2
            If opSD.Checked = True Then regis.ci1 = 3
            regis.ci2 = ComboTipoCoor.SelectedIndex
            ' ci3 stores the separator as 0 for spaces, 1 for comma and 2 for tab.
            If opcionespa.Checked = True Then regis.ci3 = 0
            If opcioncoma.Checked = True Then regis.ci3 = 1
            If opciontab.Checked = True Then regis.ci3 = 2
            ' cs3 and cs2 store texts, not indexes. cs3 must match one of the output format texts
            ' exactly to pick that layout again.
            regis.cs3 = Trim(Comboformatosal.Text)
            regis.cs2 = Combogrados3.Text
            regis.ci4 = Combogrados1.SelectedIndex
            regis.ci5 = combogrados2.SelectedIndex
            FilePut(direcx, regis, 24)

            FileClose(direcx)
            '-------------------------

        End If
        'fin de la opcion de generar rejilla rectangular



        '...............................................
        'Inicio de la opcion generacion de modelo digital

        If TabControl1.SelectedIndex = 1 Then
            ' nfil2 is only checked for zero below. The row count actually written comes from
            ' total and ncol2.
            nfil2 = Val(textnfil2.Text)
            ncol2 = Val(textncol2.Text)

            If Trim(nomfichorigen.Text) = "" Then
                mensaje(frase3, "A", frase0, respuesta)
                Exit Sub
            End If

            If Trim(nomfichgenerado.Text) = "" Then
                mensaje(frase3, "A", frase0, respuesta)
                Exit Sub
            End If

            ' Or and OrElse share one precedence level and group from the left, so a zero ncol2
            ' makes the test true before Mod runs. Every row needs exactly ncol2 values: total 12
            ' with ncol2 4 gives 3 rows, and ncol2 5 is refused.
            If ncol2 = 0 Or nfil2 = 0 OrElse total Mod ncol2 <> 0 Then
                mensaje(frase1, "A", frase0, respuesta)
                Exit Sub
            End If

            Dim verifica As String
            verifica = Dir(nomfichgenerado.Text)
            ' As in the grid branch, when mensaje leaves 7 in respuesta for an existing file,
            ' nothing is written.
            If verifica <> "" Then
                mensaje(frase8, "SN", frase0, respuesta)
                If respuesta = 7 Then Exit Sub
            End If

            Dim file_no As Integer

            file_no = FreeFile()

            ' Output mode creates or empties the target before any row is written. If no start
            ' corner option is checked, the file is left empty.
            FileOpen(file_no, nomfichgenerado.Text, OpenMode.Output)

            progreso1.Minimum = 0
            ' Forward loops set the bar to i and backward loops to total - i, so both stay between
            ' 0 and total.
            progreso1.Maximum = total ' este total corresponde a la cantidad de puntos leidos en la opcion de lectura del ID
            progreso1.Value = 0

            Dim separ2 As String
            separ2 = " "
            ' The separator options work as on the grid page, with the last checked option in this
            ' list winning.
            If opcionespa2.Checked = True Then separ2 = "   "
            If opcioncoma2.Checked = True Then separ2 = ","
            If opciontab2.Checked = True Then separ2 = Chr(9)


            ' The start corner option and the exit corner option together pick one of four orders
            ' over matpunt, always in blocks of ncol2 consecutive values from index 1. When the
            ' start and exit corners are the same option, the values are written in stored order.
            If esquiII.Checked = True Then

                'Esquina -- Superior Izquierda

                If esquisalII.Checked = True Then
                    ' Blocks from first to last, each in stored order. With total 6, ncol2 3 and
                    ' values v1 to v6, the lines are "v1 v2 v3" and then "v4 v5 v6".
                    For i = 1 To total Step ncol2
                        Dim cadenatex As String
                        ' Needed because cadenatex keeps its last value across passes. The empty
                        ' test below decides whether a separator goes before the next value.
                        cadenatex = ""
                        progreso1.Value = i
                        For j = i To i + ncol2 - 1

                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            ' With the spaces option each value is padded on the left to 8
                            ' characters, so "12.500" becomes "  12.500". Without that option the
                            ' loop exits at once, and values longer than 8 are not cut.
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            ' The first value of a row gets no separator in front, so lines never
                            ' start with a separator.
                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If

                        Next
                        ' One line per block, giving total / ncol2 lines.
                        PrintLine(file_no, cadenatex)
                    Next

                End If

                'Esquina --- Inferior derecha.

                If esquisalSI.Checked = True Then

                    ' Blocks from last to first, each in stored order. With total 6 and ncol2 3, i
                    ' takes 6 and then 3, and the lines are "v4 v5 v6" and then "v1 v2 v3".
                    For i = total To 1 Step -ncol2
                        Dim cadenatex As String
                        cadenatex = ""
                        progreso1.Value = total - i
                        For j = i - ncol2 + 1 To i

                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If

                        Next
                        PrintLine(file_no, cadenatex)
                    Next


                End If

                'Esquina --- superior derecha
                If esquisalSD.Checked = True Then
                    ' Blocks from last to first, each reversed. With total 6 and ncol2 3, the
                    ' lines are "v6 v5 v4" and then "v3 v2 v1", which is the whole list backward.
                    For i = total To 1 Step -ncol2
                        Dim cadenatex As String
                        cadenatex = ""
                        progreso1.Value = total - i
                        For j = i To i - ncol2 + 1 Step -1
                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If

                        Next
                        PrintLine(file_no, cadenatex)
                    Next
                End If

                'Esquina ---  Inferior Izquierda
                If esquisalID.Checked = True Then

                    ' Blocks from first to last, each reversed. With total 6 and ncol2 3, the
                    ' lines are "v3 v2 v1" and then "v6 v5 v4".
                    For i = 1 To total Step ncol2
                        Dim cadenatex As String
                        cadenatex = ""
                        progreso1.Value = i
                        For j = i + ncol2 - 1 To i Step -1
                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If

                        Next
                        PrintLine(file_no, cadenatex)
                    Next


                End If

            End If

            '---------------------- Giros en Sentido de los punteros del reloj, empezando en la esquina superior izquierda

            If esquiSI.Checked = True Then

                ' Same start and exit corner, so the values are written in stored order, as under
                ' II to II.
                If esquisalSI.Checked = True Then
                    'Sentido contrario a los punteros del reloj
                    For i = 1 To total Step ncol2
                        Dim cadenatex As String
                        cadenatex = ""
                        progreso1.Value = i
                        For j = i To i + ncol2 - 1
                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If

                        Next
                        PrintLine(file_no, cadenatex)
                    Next
                End If


                'Esquina -- Superior derecha, salida desde la inferior derecha de la zona
                If esquisalII.Checked = True Then
                    ' Blocks from last to first, each in stored order, as under II with exit SI.
                    For i = total To 1 Step -ncol2
                        Dim cadenatex As String
                        cadenatex = ""
                        progreso1.Value = total - i
                        For j = i - ncol2 + 1 To i
                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If

                        Next
                        PrintLine(file_no, cadenatex)
                    Next
                End If

                'Esquina --- Inferior derecha, salida desde la inferior derecha
                If esquisalID.Checked = True Then

                    ' The whole list backward, as under II with exit SD.
                    For i = total To 1 Step -ncol2
                        Dim cadenatex As String
                        cadenatex = ""
                        progreso1.Value = total - i
                        For j = i To i - ncol2 + 1 Step -1
                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If

                        Next
                        PrintLine(file_no, cadenatex)
                    Next
                End If

                'Esquina --- Inferior Izquierda, salida desde la esquina superior izquierda

                If esquisalSD.Checked = True Then
                    ' Blocks from first to last, each reversed, as under II with exit ID.
                    For i = 1 To total Step ncol2
                        Dim cadenatex As String
                        cadenatex = ""
                        progreso1.Value = i
                        For j = i + ncol2 - 1 To i Step -1
                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If

                        Next
                        PrintLine(file_no, cadenatex)
                    Next
                End If

            End If


            'Giros en Sentido de los punteros del reloj, empezando en la esquina superior derecha

            If esquiSD.Checked = True Then

                ' Same start and exit corner, so the values are written in stored order.
                If esquisalSD.Checked = True Then
                    'Sentido contrario a los punteros del reloj
                    For i = 1 To total Step ncol2
                        Dim cadenatex As String
                        cadenatex = ""
                        progreso1.Value = i
                        For j = i To i + ncol2 - 1
                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If
                        Next
                        PrintLine(file_no, cadenatex)
                    Next
                End If


                'Esquina -- Superior derecha, salida desde la esquina inferior derecha
                If esquisalID.Checked = True Then
                    ' Blocks from last to first, each in stored order.
                    For i = total To 1 Step -ncol2
                        Dim cadenatex As String
                        cadenatex = ""
                        progreso1.Value = total - i
                        For j = i - ncol2 + 1 To i
                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If
                        Next
                        PrintLine(file_no, cadenatex)
                    Next
                End If

                'Esquina -- Inferior derecha, salida desde la superior derecha
                If esquisalII.Checked = True Then
                    ' The whole list backward.
                    For i = total To 1 Step -ncol2
                        Dim cadenatex As String
                        cadenatex = ""
                        progreso1.Value = total - i
                        For j = i To i - ncol2 + 1 Step -1
                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If
                        Next
                        PrintLine(file_no, cadenatex)
                    Next
                End If

                'Esquina --- Inferior Izquierda, salida desde la esquina superior izquierda

                If esquisalSI.Checked = True Then
                    ' Blocks from first to last, each reversed.
                    For i = 1 To total Step ncol2
                        Dim cadenatex As String
                        cadenatex = ""
                        progreso1.Value = i
                        For j = i + ncol2 - 1 To i Step -1
                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If
                        Next
                        PrintLine(file_no, cadenatex)
                    Next
                End If

            End If

            'Aquí acaba lo referente a las esquinas derechas

            '----------------------GIros en sentido de los punteros del reloj empezando en la Esquina-- Inferior derecha


            If esquiID.Checked = True Then

                ' Same start and exit corner, so the values are written in stored order.
                If esquisalID.Checked = True Then
                    'Sentido contrario a los punteros del reloj
                    For i = 1 To total Step ncol2
                        Dim cadenatex As String
                        cadenatex = ""
                        progreso1.Value = i
                        For j = i To i + ncol2 - 1
                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If
                        Next
                        PrintLine(file_no, cadenatex)
                    Next
                End If


                'Esquina -- Superior derecha, salida desde la inferior derecha
                If esquisalSD.Checked = True Then
                    ' Blocks from last to first, each in stored order.
                    For i = total To 1 Step -ncol2
                        Dim cadenatex As String
                        cadenatex = ""
                        progreso1.Value = total - i
                        For j = i - ncol2 + 1 To i
                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If
                        Next
                        PrintLine(file_no, cadenatex)
                    Next
                End If


                'Esquina --- superio Izquierda, salida desde la ineferior derecha
                If esquisalSI.Checked = True Then
                    ' The whole list backward.
                    For i = total To 1 Step -ncol2
                        Dim cadenatex As String
                        cadenatex = ""
                        progreso1.Value = total - i
                        For j = i To i - ncol2 + 1 Step -1
                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If
                        Next
                        PrintLine(file_no, cadenatex)
                    Next
                End If

                'Esquina --- Inferior derecha, salida desde la inferior Izquierda

                If esquisalII.Checked = True Then
                    ' Blocks from first to last, each reversed.
                    For i = 1 To total Step ncol2
                        Dim cadenatex As String
                        cadenatex = ""
                        progreso1.Value = i
                        For j = i + ncol2 - 1 To i Step -1
                            Dim cadax As String
                            cadax = Format(matpunt(j), "0.000")
                            While opcionespa2.Checked = True
                                If Len(cadax) < 8 Then cadax = " " & cadax Else Exit While
                            End While

                            If cadenatex = "" Then
                                cadenatex = cadax
                            Else
                                cadenatex = cadenatex & separ2 & cadax
                            End If
                        Next
                        PrintLine(file_no, cadenatex)
                    Next
                End If

            End If

            ' Closed before the message, as in the grid branch, so that every row is written when
            ' the user is told.
            FileClose(file_no)

            mensaje(frase4, "A", frase0, respuesta)
            progreso1.Value = 0

            '-------salvar los datos en el archivo de configuracion
            Dim regis As regisconfig
            Dim tam As Integer, direcx As Integer
            tam = Len(regis)
            direcx = FreeFile()
            FileOpen(direcx, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, tam)

            ' Same read-modify-write of record 24 as on the grid page, so the first page's fields
            ' stored there are kept.
            FileGet(direcx, regis, 24)

            ' Datos de la pagina 2
            If esquiSI.Checked = True Then regis.ci6 = 0
            ' ci6 stores the start corner and ci7 the exit corner, both as 0 for SI, 1 for II, 2
            ' for SD and 3 for ID. This numbering differs from the first page's ci1, where II is 0
            ' and SI is 1.
            If esquiII.Checked = True Then regis.ci6 = 1
            If esquiSD.Checked = True Then regis.ci6 = 2
            If esquiID.Checked = True Then regis.ci6 = 3
            If esquisalSI.Checked = True Then regis.ci7 = 0
            If esquisalII.Checked = True Then regis.ci7 = 1
            If esquisalSD.Checked = True Then regis.ci7 = 2
            If esquisalID.Checked = True Then regis.ci7 = 3

            FilePut(direcx, regis, 24)

            FileClose(direcx)
            '-------------------------
        End If
    End Sub

End Class
