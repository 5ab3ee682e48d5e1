' Parses a line-typed ACU text file into station and point collections and shows them in two
' grids. procesar reads the file twice. The first pass only counts E0, E1, 77 and D9 lines to set
' the progress range. The second pass sends each typed line to a handler and skips all other
' lines; ProcesarEst and ProcesarE1 read ahead on the same open file number and return, through
' the ByRef line, any D9 line they stopped on so procesar can pass it to procesarPto. The station
' handlers share EstacionACU, Observaciones and ObservacionActual, and an E1 setup copies its
' header from the station ObservacionActual points at, so an E0 must come first.
Partial Public Class FormDatosCDCI
    Inherits System.Windows.Forms.Form

    Private Sub procesar()

        Dim numEst As Integer, numfichACU As Integer
        Dim lineas As Integer
        Dim linea As String


        ' All result lists and the station counter are reset so that a repeated call starts empty;
        ' Observaciones must restart at 0 because new stations are numbered and keyed from it.
        ListaEst.Clear()
        ListaPtos.Clear()
        listaOrig.Clear()
        ListaMedia.Clear()
        lista.Clear()
        ListaAuxiliar.Clear()
        Observaciones = 0

        'Primer numero las estaciones y luego los puntos
        numEst = 0
        ' The first pass only counts typed lines so the progress bar range is known before parsing
        ' starts.
        numfichACU = FreeFile()
        FileOpen(numfichACU, nomfichACU, OpenMode.Input)

        Do While Not EOF(numfichACU)
            linea = LineInput(numfichACU)
            If Mid(linea, 1, 2) = "E0" Or Mid(linea, 1, 2) = "E1" Or Mid(linea, 1, 2) = "77" Or Mid(linea, 1, 2) = "D9" Then
                numEst = numEst + 1
            End If
        Loop
        FileClose(numfichACU)

        ' With no recognised line, the user is warned and the save button is disabled and given
        ' its inactive image; the grids are left as they were.
        If numEst = 0 Then
            mensaje(frase2, "A", frase0, respuesta)
            guardar.Enabled = False
            guardar.BackgroundImage = My.Resources.boto_3
        Else
            progreso1.Minimum = 0
            progreso1.Maximum = numEst + 1
            progreso1.Value = 0

            lineas = 0
            numfichACU = FreeFile()
            FileOpen(numfichACU, nomfichACU, OpenMode.Input)
            ' Try/Finally releases the file number even if a handler throws partway through the
            ' file.
            Try

            Do While Not EOF(numfichACU)
                linea = LineInput(numfichACU)

                ' Handlers for E0, E1 and 77 read further lines themselves. Those lines are not
                ' counted in lineas, so the progress value never exceeds
                ' numEst.
                Select Case Mid(linea, 1, 2)
                    Case "E0"
                        ' linea is passed ByRef: ProcesarEst consumes the following E1 line and
                        ' every line up to the next 77 or D9, and returns the line it stopped on.
                        ' A D9 point must be handled here, because the loop reads the next line
                        ' straight after.
                        ProcesarEst(ListaEst, linea, numfichACU)
                        If Mid(linea, 1, 2) = "D9" Then
                            procesarPto(ListaPtos, listaOrig, linea, ListaEst)
                        End If
                        lineas = lineas + 1
                    Case "E1"
                        ' Same hand-back as for E0, but ProcesarE1 starts from the current E1 line
                        ' and only searches forward for a 77 or D9.
                        ProcesarE1(ListaEst, linea, numfichACU)
                        If Mid(linea, 1, 2) = "D9" Then
                            procesarPto(ListaPtos, listaOrig, linea, ListaEst)
                        End If
                        lineas = lineas + 1
                    Case "77"
                        procesar77(ListaEst, linea, numfichACU)
                        lineas = lineas + 1
                    Case "D9"
                        procesarPto(ListaPtos, listaOrig, linea, ListaEst)
                        lineas = lineas + 1
                End Select
                progreso1.Value = lineas
            Loop

            ' Leaves the bar at numEst once the file is exhausted, whatever value lineas reached.
            progreso1.Value = numEst
            Finally
                FileClose(numfichACU)
            End Try

            ' A sentinel keyed "xx" raises Count by one, so Count - 1 below is the number of real
            ' stations; an empty list gives Count 1, RowCount 0 and no loop passes.
            ListaEst.Add("Finaldecoleccion", "xx", Nothing, Nothing)
            Dim fila As Integer, fila1 As Integer, columna As Integer
            ' Collections are 1-based and grid rows 0-based, hence fila1 = fila - 1. With three
            ' stations the sentinel makes Count 4, RowCount becomes 3, and items 1 to 3 fill rows
            ' 0 to 2.
            GridEst.RowCount = ListaEst.Count - 1
            For fila = 1 To ListaEst.Count - 1
                fila1 = fila - 1
                columna = 0
                ' Numbers go into the grid as text with fixed decimals: three for heights and the
                ' prism constant, six for the scale factor, four for angles.
                GridEst(columna, fila1).Value = Format(ListaEst(fila).NObs, "0")
                fila1 = fila - 1
                columna = 1
                GridEst(columna, fila1).Value = ListaEst(fila).BaseEst
                fila1 = fila - 1
                columna = 2
                GridEst(columna, fila1).Value = Format(ListaEst(fila).AlturaInst, "0.000")
                fila1 = fila - 1
                columna = 3
                GridEst(columna, fila1).Value = Format(ListaEst(fila).FactorEscala, "0.000000")
                fila1 = fila - 1
                columna = 4
                GridEst(columna, fila1).Value = ListaEst(fila).Referencia
                fila1 = fila - 1
                columna = 5
                GridEst(columna, fila1).Value = Format(ListaEst(fila).AltMira, "0.000")
                fila1 = fila - 1
                columna = 6
                GridEst(columna, fila1).Value = Format(ListaEst(fila).KPrisma, "0.000")
                fila1 = fila - 1
                columna = 7
                GridEst(columna, fila1).Value = Format(ListaEst(fila).HZAngCD, "0.0000")
                fila1 = fila - 1
                columna = 8
                GridEst(columna, fila1).Value = Format(ListaEst(fila).HZAngCI, "0.0000")
                fila1 = fila - 1
                columna = 9
                GridEst(columna, fila1).Value = Format(ListaEst(fila).AcimutTeclado, "0.0000")
            Next fila
            ' Removing by key leaves ListaEst holding only stations again.
            ListaEst.Remove("xx")

            ListaPtos.Add("Finaldecoleccion", "xx", Nothing, Nothing)
            Dim angHZ As Single
            Dim angHZtexto As String
            Dim angCI As Single
            Dim angCItexto As String
            Dim angv As Single
            Dim angVtexto As String
            Dim angCD As Single
            Dim angCDtexto As String
            GridPunt.RowCount = ListaPtos.Count - 1
            For fila = 1 To ListaPtos.Count - 1
                ' An F1 observation fills the HZ and V columns and leaves CI and CD blank; any
                ' other type shows its AngHZ under CI and its AngV under CD instead, so each row
                ' fills one pair of angle cells.
                If ListaPtos(fila).TipoObservacion = "F1" Then
                    angHZ = ListaPtos(fila).AngHZ
                    angHZtexto = Format(angHZ, "0.0000")
                    angCI = 0
                    angCItexto = ""
                    angv = ListaPtos(fila).AngV
                    angVtexto = Format(angv, "0.0000")
                    angCD = 0
                    angCDtexto = ""
                Else
                    angHZ = 0
                    angHZtexto = ""
                    angCI = ListaPtos(fila).AngHZ
                    angCItexto = Format(angCI, "0.0000")
                    angv = 0
                    angVtexto = ""
                    angCD = ListaPtos(fila).AngV
                    angCDtexto = Format(angCD, "0.0000")
                End If


                fila1 = fila - 1
                columna = 0
                GridPunt(columna, fila1).Value = Format(ListaPtos(fila).NObs, "0")
                fila1 = fila - 1
                columna = 1
                GridPunt(columna, fila1).Value = ListaPtos(fila).BasePto
                fila1 = fila - 1
                columna = 2
                GridPunt(columna, fila1).Value = ListaPtos(fila).referencia
                fila1 = fila - 1
                columna = 3
                GridPunt(columna, fila1).Value = Format(ListaPtos(fila).AltMira, "0.000")
                fila1 = fila - 1
                columna = 4
                GridPunt(columna, fila1).Value = angHZtexto
                fila1 = fila - 1
                columna = 5
                GridPunt(columna, fila1).Value = angCItexto
                fila1 = fila - 1
                columna = 6
                GridPunt(columna, fila1).Value = angVtexto
                fila1 = fila - 1
                columna = 7
                GridPunt(columna, fila1).Value = angCDtexto
                fila1 = fila - 1
                columna = 8
                GridPunt(columna, fila1).Value = Format(ListaPtos(fila).DG, "0.000")
                fila1 = fila - 1
                columna = 9
                GridPunt(columna, fila1).Value = ListaPtos(fila).codigo
                fila1 = fila - 1
                columna = 10
                GridPunt(columna, fila1).Value = Format(ListaPtos(fila).ErrorDist, "0.000")
                fila1 = fila - 1
                columna = 11
                GridPunt(columna, fila1).Value = Format(ListaPtos(fila).ErrorHZ, "0.0000")
                fila1 = fila - 1
                columna = 12
                GridPunt(columna, fila1).Value = Format(ListaPtos(fila).ErrorV, "0.0000")
            Next fila
            ListaPtos.Remove("xx")

            ' The bar is cleared once both grids are filled.
            progreso1.Value = 0

        End If
    End Sub

    ''' <summary>
    ''' Builds a station from an E0 header, the E1 line after it and an optional 77 target line,
    ''' then adds it to ListaEst unless an identical setup is already there; in both cases
    ''' ObservacionActual ends at that station's index.
    ''' </summary>
    Private Sub ProcesarEst(ByRef Lista As Collection, ByRef linea As String, ByRef numfichACU As Integer)

        Dim fila As Integer, fila1 As Integer
        Dim posicion As Integer

        ' Clears EstacionACU so no field from the previous station carries over.
        EstacionACU = Nothing
        ' fila is the index of the last stored station; it supplies target data when no 77 line is
        ' found.
        fila = Lista.Count
        'Cabecera de la estacion
        EstacionACU.BaseEst = Trim(Mid(linea, 5, 16))
        EstacionACU.AlturaInst = Val(Trim(Mid(linea, 21, 16)))
        EstacionACU.FactorEscala = Val(Trim(Mid(linea, 37, 16)))

        ' Skips to the first E1 line. If the file ends first, the station is dropped without being
        ' added and ObservacionActual keeps its previous value.
        Do While Mid(linea, 1, 2) <> "E1"
            If EOF(numfichACU) Then
                Exit Sub
            End If
            linea = LineInput(numfichACU)
        Loop

        'Primera observacion de la estacion
        EstacionACU.Referencia = Trim(Mid(linea, 21, 16))
        EstacionACU.Acimutteclado = Val(Trim(Mid(linea, 37, 16)))
        EstacionACU.HZAngCD = Val(Trim(Mid(linea, 53, 16)))
        EstacionACU.HZAngCI = Val(Trim(Mid(linea, 69, 16)))

        ' Stops on the first 77 or D9 line; reaching end of file drops the station as above.
        Do While Not (Mid(linea, 1, 2) = "77") And Not (Mid(linea, 1, 2) = "D9")
            If EOF(numfichACU) Then
                Exit Sub
            End If
            linea = LineInput(numfichACU)
        Loop
        ' A 77 line gives target height, prism constant and offset. Without one, these are copied
        ' from the last stored station, or stay 0 when the list is empty.
        If Mid(linea, 1, 2) = "77" Then
            EstacionACU.Altmira = Val(Trim(Mid(linea, 5, 16)))
            EstacionACU.KPrisma = Val(Trim(Mid(linea, 21, 16)))
            EstacionACU.OffsetPrisma = Val(Trim(Mid(linea, 37, 16)))
        ElseIf fila > 0 Then
            'Estacion no prismatica
            EstacionACU.Altmira = Lista(fila).AltMira
            EstacionACU.KPrisma = Lista(fila).KPrisma
            EstacionACU.OffsetPrisma = Lista(fila).OffsetPrisma
        End If

        Lista = ListaEst

        posicion = 0
        ' A setup counts as already recorded when base, reference, instrument height, scale
        ' factor, target height, face CD angle, prism constant and offset all match exactly. A
        ' repeat is not added again; ObservacionActual then points at the existing entry.
        For fila1 = 1 To Lista.Count
            ' HZAngCI and the keyed azimuth take no part in the match, so a setup that differs
            ' only in those is treated as a repeat and its values are discarded.
            If (Lista(fila1).BaseEst = EstacionACU.BaseEst) And (Lista(fila1).Referencia = EstacionACU.Referencia) Then
                If (Lista(fila1).AlturaInst = EstacionACU.AlturaInst) And (Lista(fila1).FactorEscala = EstacionACU.FactorEscala) And (Lista(fila1).AltMira = EstacionACU.Altmira) And (Lista(fila1).HZAngCD = EstacionACU.HZAngCD) And (Lista(fila1).KPrisma = EstacionACU.KPrisma) And (Lista(fila1).OffsetPrisma = EstacionACU.OffsetPrisma) Then
                    posicion = fila1
                    Exit For
                End If
            End If
        Next fila1

        If posicion = 0 Then
            'Formar la estacion y aniadirla
            Observaciones = Observaciones + 1
            ObservacionActual = Observaciones
            EstacionACU.NObs = Observaciones
            ' The number also serves as the collection key, passed in its text form.
            Lista.Add(EstacionACU, Observaciones, Nothing, Nothing)
        Else
            ObservacionActual = posicion
        End If

    End Sub

    ''' <summary>
    ''' Builds another reference observation from the same setup as the station at
    ''' ObservacionActual, which must already be a valid 1-based index into Lista.
    ''' </summary>
    Private Sub ProcesarE1(ByRef Lista As Collection, ByRef linea As String, ByRef numfichACU As Integer)

        Dim fila As Integer, fila1 As Integer
        Dim posicion As Integer

        EstacionACU = Nothing
        ' An E1 line is another reference taken from the same setup, so base, instrument height
        ' and scale factor are copied from the current station.
        fila = ObservacionActual
        'Cabecera de la estacion
        EstacionACU.BaseEst = Lista(fila).BaseEst
        EstacionACU.AlturaInst = Lista(fila).AlturaInst
        EstacionACU.FactorEscala = Lista(fila).FactorEscala

        'Primera observacion de la estacion
        EstacionACU.Referencia = Trim(Mid(linea, 21, 16))
        EstacionACU.Acimutteclado = Val(Trim(Mid(linea, 37, 16)))
        EstacionACU.HZAngCD = Val(Trim(Mid(linea, 53, 16)))
        EstacionACU.HZAngCI = Val(Trim(Mid(linea, 69, 16)))

        ' The current line is the E1 itself, so only the search for a 77 or D9 line is needed; at
        ' end of file the observation is discarded.
        Do While Not (Mid(linea, 1, 2) = "77") And Not (Mid(linea, 1, 2) = "D9")
            If EOF(numfichACU) Then
                Exit Sub
            End If
            linea = LineInput(numfichACU)
        Loop
        ' Unlike ProcesarEst, missing 77 data comes from the current station, not from the last
        ' one in the list.
        If Mid(linea, 1, 2) = "77" Then
            EstacionACU.Altmira = Val(Trim(Mid(linea, 5, 16)))
            EstacionACU.KPrisma = Val(Trim(Mid(linea, 21, 16)))
            EstacionACU.OffsetPrisma = Val(Trim(Mid(linea, 37, 16)))
        Else
            'Estacion no prismatica
            EstacionACU.Altmira = Lista(fila).AltMira
            EstacionACU.KPrisma = Lista(fila).KPrisma
            EstacionACU.OffsetPrisma = Lista(fila).OffsetPrisma
        End If

        Lista = ListaEst

        posicion = 0
        For fila1 = 1 To Lista.Count
            If (Lista(fila1).BaseEst = EstacionACU.BaseEst) And (Lista(fila1).Referencia = EstacionACU.Referencia) Then
                If (Lista(fila1).AlturaInst = EstacionACU.AlturaInst) And (Lista(fila1).FactorEscala = EstacionACU.FactorEscala) And (Lista(fila1).AltMira = EstacionACU.Altmira) And (Lista(fila1).HZAngCD = EstacionACU.HZAngCD) And (Lista(fila1).KPrisma = EstacionACU.KPrisma) And (Lista(fila1).OffsetPrisma = EstacionACU.OffsetPrisma) Then
                    posicion = fila1
                    Exit For
                End If
            End If
        Next fila1

        If posicion = 0 Then
            'Formar la estacion y aniadirla
            Observaciones = Observaciones + 1
            ObservacionActual = Observaciones
            EstacionACU.NObs = Observaciones
            ' Added without a key, unlike stations from ProcesarEst, so it can only be reached by
            ' position.
            Lista.Add(EstacionACU, Nothing, Nothing, Nothing)
        Else
            ObservacionActual = posicion
        End If

    End Sub

End Class
