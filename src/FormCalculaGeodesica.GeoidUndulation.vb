' Interpolates the geoid undulation at a point. calcul_ondulacio turns the point's degrees,
' minutes and seconds into decimal degrees and finds the grid cell that holds the point in the
' EGM96 or EGM08 grid selected in ComboGeoide. It passes the cell's row and column numbers to
' rut_obtener_ondulaciones, which reads the four corner values from the grid text files under
' direccionbase. The last corner indices and values are kept in form fields, so a point in the
' same cell skips the file read. A missing grid file sets finalizar, and calcul_ondulacio then
' returns without changing NN.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

    Private Sub calcul_ondulacio(ByVal ambito As String, ByVal longrados As Double, ByVal lonminutos As Double, ByVal lonsegundos As Double, ByVal latgrados As Double, ByVal latminutos As Double, ByVal latsegundos As Double, ByRef NN As Double)

        Me.Cursor = Cursors.WaitCursor
        Dim longP As Double, latP As Double, latP1 As Double
        Dim longPrad As Double, latPrad As Double, latP1rad As Double
        Dim latPgrados As Double, latPminutos As Double, latPsegundos As Double
        Dim latP1grados As Double, latP1minutos As Double, latP1segundos As Double
        Dim longPgrados As Double = 0
        Dim longPminutos As Double = 0
        Dim longPsegundos As Double = 0
        Dim ptolong As Double, ptolat As Double
        Dim dimenLat As Double, dimenLong As Double
        Dim rellong As Double, rellat As Double
        Dim longpantpunt As Double
        Dim latpantpunt As Double
        Dim resultlat As Double
        Dim Num_latp1 As Double, Num_latp2 As Double, Num_longp1 As Double, Num_longp2 As Double
        Dim Num_elem_lat As Double, Num_elem_long As Double, numelementos As Double
        Dim ondlatant As Double, ondlatdes As Double
        Dim latpunt1 As Double, latpunt2 As Double
        Dim reslong As Double, reslat As Double
        Dim longPrima1 As Double, longPrima2 As Double, longPrima3 As Double, longPrima4 As Double
        Dim latPrima1 As Double, latPrima2 As Double, latPrima3 As Double, latPrima4 As Double
        Dim NN11 As Double, NN21 As Double, NN12 As Double, NN22 As Double

        '''''''''''''''Extremos del modelo
        latPgrados = 90
        latPminutos = 0
        latPsegundos = 0
        ' The grid starts at longitude 0 (longP) and runs from latitude 90 (latP) down to -90
        ' (latP1); longP is 0 because its degrees, minutes and seconds are all zero.
        longP = (longPsegundos / 60 + longPminutos) / 60 + longPgrados
        longPrad = longP * (pi / 180)
        latP = (latPsegundos / 60 + latPminutos) / 60 + latPgrados
        latPrad = latP * (pi / 180)
        latP1grados = -90
        latP1minutos = 0
        latP1segundos = 0
        latP1 = (latP1segundos / 60 + latP1minutos) / 60 + latP1grados
        latP1rad = latP1 * (pi / 180)

        ' EGM96 is spaced every 0.25 degree and EGM08 every 1/60 degree, the same in longitude and
        ' latitude.
        If ComboGeoide.Text = "EGM96" Then
            dimenLat = 15 'resolucion de la malla latitud
            reslong = 0.25
            dimenLong = 15 'resolucion de la matriz longitud
            reslat = 0.25
        End If

        If ComboGeoide.Text = "EGM08" Then
            dimenLat = 1 'resolucion de la malla latitud
            reslong = 1 / 60
            dimenLong = 1 'resolucion de la matriz longitud
            reslat = 1 / 60
        End If

        '''''''''''coordenadas geodesicas del punto
        rellong = (lonsegundos / 60 + lonminutos) / 60 + longrados
        rellat = (latsegundos / 60 + latminutos) / 60 + latgrados
        longpantpunt = rellong * (pi / 180)
        latpantpunt = rellat * (pi / 180)

        If ComboGeoide.Text = "EGM96" Then
            ' EGM96's 1441 columns cover longitude 0 to 360 inclusive, while EGM08's 21600 columns
            ' stop one spacing short of 360.
            Num_elem_lat = 721
            Num_elem_long = 1441
        End If

        If ComboGeoide.Text = "EGM08" Then
            Num_elem_lat = 10801
            Num_elem_long = 21600
        End If

        numelementos = Num_elem_long * Num_elem_lat

        ' West longitudes are moved into 0 to 360 so they index the grid from longitude 0: -3.5
        ' becomes 356.5.
        If rellong < 0 Then
            rellong = 360 + rellong
        End If

        'Calculo del numero del punto mas cercano
        ' resultlat is negative (EGM96: -180 / 720 = -0.25), so the row index grows
        ' southwards.
        resultlat = (latP1 - latP) / (Num_elem_lat - 1)
        ' Columns are counted from 1: with EGM96 and longitude 3.1, 3.1 / 0.25 = 12.4 truncates to
        ' 12, so the point lies between columns 13 and 14.
        Num_longp1 = Math.Truncate((rellong - longP) / reslong) + 1
        Num_longp2 = Math.Truncate((rellong - longP) / reslong) + 2
        ' Past the last column the grid starts again at column 1, longitude 0.
        If Num_longp2 > Num_elem_long Then Num_longp2 = 1
        ' Dividing by the negative resultlat counts rows down from latitude 90: latitude 40.3 with
        ' EGM96 gives (40.3 - 90) / -0.25 = 198.8, so rows 199 (north) and 200 (south).
        Num_latp1 = Math.Truncate((rellat - latP) / resultlat) + 1
        Num_latp2 = Math.Truncate((rellat - latP) / resultlat) + 2
        If Math.Truncate((rellong - longP) / reslong) + 1 > 0 Then
            ' longPrima2 is the longitude of column Num_longp1 and longPrima3 that of Num_longp2;
            ' for longitude 3.1 these are 3.0 and 3.25.
            longPrima2 = longP + (Num_longp1 - 1) * reslong
        Else : longPrima2 = longP + (Num_longp1 - Num_elem_long) * reslong
        End If

        If Math.Truncate((rellong - longP) / reslong) + 2 > 0 Then
            longPrima3 = longP + (Num_longp2 - 1) * reslong
        Else : longPrima3 = longP + (Num_longp2 - Num_elem_long) * reslong
        End If

        If Math.Truncate((rellong - longP) / reslong) + 1 > 0 Then
            longPrima1 = longP + (Num_longp1 - 1) * reslong
        Else : longPrima1 = longP + (Num_longp1 - Num_elem_long) * reslong
        End If

        If Math.Truncate((rellong - longP) / reslong) + 2 > 0 Then
            longPrima4 = longP + (Num_longp2 - 1) * reslong
        Else : longPrima4 = longP + (Num_longp2 - Num_elem_long) * reslong
        End If

        ' latPrima2 is the latitude of the northern row and latPrima3 that of the southern row;
        ' for latitude 40.3 they are 40.5 and 40.25.
        latPrima2 = latP - (Num_latp1 - 1) * reslat
        latPrima1 = latP - (Num_latp1 - 1) * reslat
        latPrima3 = latP - (Num_latp2 - 1) * reslat
        latPrima4 = latP - (Num_latp2 - 1) * reslat

        'VERIFICAMOS SI HE CACULADO NUNCA LAS CUATRO NN NECESARIAS PARA INTERPOLAR CON ESTE PUNTO. SI NO LAS HE CALCULADO LLAMAMOS AL RUT PARA CALCULAR LAS 4.
        If Num_longp1 <> LonPant Or Num_longp2 <> LonP1ant Or Num_latp1 <> LatPant Or Num_latp2 <> LatP1ant Then
            Me.rut_obtener_ondulaciones(Num_longp1, Num_longp2, Num_latp1, Num_latp2, NN11, NN21, NN12, NN22)
            ' On a missing grid file the routine leaves here, before the cache fields are updated
            ' and before NN is assigned.
            If Me.finalizar = True Then
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            LonPant = Num_longp1
            LonP1ant = Num_longp2
            LatPant = Num_latp1
            LatP1ant = Num_latp2
            NN11ant = NN11
            NN21ant = NN21
            NN12ant = NN12
            NN22ant = NN22
        Else
            NN11 = NN11ant
            NN21 = NN21ant
            NN12 = NN12ant
            NN22 = NN22ant
        End If

        ptolong = rellong
        latpunt1 = latPrima2
        latpunt2 = latPrima3
        ptolat = rellat

        ' Interpolates along the northern row (NN11 to NN21) and the southern row (NN12 to NN22)
        ' by the distance from the western column as a fraction of the spacing: 3.1 gives 0.1 /
        ' 0.25 = 0.4. reslat equals reslong in both grids.
        ondlatant = NN11 + (NN21 - NN11) * Math.Abs(rellong - longPrima2) / reslong
        ondlatdes = NN12 + (NN22 - NN12) * Math.Abs(rellong - longPrima2) / reslat

        ' Then interpolates between the rows by the distance south of the northern row: 40.3 gives
        ' 0.2 / 0.25 = 0.8, so NN = ondlatant + 0.8 × (ondlatdes - ondlatant).
        NN = ondlatant + (ondlatdes - ondlatant) * Math.Abs(rellat - latPrima2) / reslat

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the undulations of the geoid grid chosen in ComboGeoide at rows fila1, fila2 and
    ''' columns columna1, columna2 (counted from 1), as FormCalTop and formconverpuntos do: NN11 and
    ''' NN21 from fila1, NN12 and NN22 from fila2. EGM08 comes in files of 216 rows (EGM08_1.asc to
    ''' EGM08_50.asc, each with a header line). A missing file is reported and sets finalizar.
    ''' </summary>
    Private Sub rut_obtener_ondulaciones(ByVal columna1 As Integer, ByVal columna2 As Integer, ByVal fila1 As Integer, ByVal fila2 As Integer,
                                         ByRef NN11 As Double, ByRef NN21 As Double, ByRef NN12 As Double, ByRef NN22 As Double)
        Dim archivo_geoide As String = ""
        Dim banda, fila, idArchivo As Integer
        Dim campos() As String

        If Trim(ComboGeoide.Text) = "EGM96" Then archivo_geoide = "\Geoides\EGM96.asc"
        If Trim(ComboGeoide.Text) = "EGM08" Then
            archivo_geoide = "\Geoides\EGM08_1.asc"
            ' Rows from 216 on select a later band file, and banda is capped at 49 so the last
            ' rows stay in EGM08_50.asc. Both rows are shifted by 216 × banda - 1: row 300 gives
            ' banda 1, EGM08_2.asc and local row 85.
            If fila1 >= 216 Then
                banda = Math.Min(fila1 \ 216, 49)
                archivo_geoide = "\Geoides\EGM08_" & (banda + 1) & ".asc"
                fila1 = fila1 - (216 * banda - 1)
                fila2 = fila2 - (216 * banda - 1)
            End If
        End If

        ' Dir returns an empty string when the file does not exist; Mid from position 10 drops the
        ' leading \Geoides\ so the message names only the file.
        If archivo_geoide = "" OrElse Dir(direccionbase & archivo_geoide) = "" Then
            mensaje(frase38 & "  " & Mid(archivo_geoide, 10) & "  " & frase39, "A", frase0, respuesta)
            finalizar = True
            Exit Sub
        End If

        idArchivo = FreeFile()
        FileOpen(idArchivo, direccionbase & archivo_geoide, OpenMode.Input)
        ' Skips the EGM08 header line so that fila counts data rows from 1.
        If Trim(ComboGeoide.Text) = "EGM08" Then LineInput(idArchivo)
        Do Until EOF(idArchivo)
            fila = fila + 1
            ' Values may be separated by spaces, commas or tabs, with runs of separators treated
            ' as one; column numbers start at 1, hence the - 1.
            campos = LineInput(idArchivo).Split(New Char() {" "c, ","c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If fila = fila1 Then
                NN11 = Val(campos(columna1 - 1))
                NN21 = Val(campos(columna2 - 1))
            End If
            ' Reading stops once fila2 is reached; if the file ends first, any outputs not found
            ' keep the values the caller passed in.
            If fila = fila2 Then
                NN12 = Val(campos(columna1 - 1))
                NN22 = Val(campos(columna2 - 1))
                Exit Do
            End If
        Loop
        FileClose(idArchivo)
    End Sub

End Class
