' Writes the averaged observations as comma-separated text lines and reads single values out of
' the XML records of a JXL file. Both writers walk the form's ListaMedia collection and take
' target and instrument heights from the station in ListaEst whose 1-based position is the
' observation's NObs. They differ only in the extra code field that GeneraFormatoTopcal21 appends.
' The JXL readers share one file number with their caller and read it line by line. Each returns
' when it meets its record's closing tag, leaving the file positioned for the caller to read on.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.IO.Ports
Imports System.Data.OleDb

Partial Public Class FormDatosCDCI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loops over ListaMedia, not over ListaPtos, and writes one line to the already open output
    ''' channel for each averaged observation.
    ''' </summary>
    Private Sub GeneraFormatoVisuales(ByVal CanalSalida As Integer, ByVal ListaEst As Collection, ByVal ListaPtos As Collection)


        Dim i As Integer

        Dim PMi, j, aux_strAlm, aux_strAR, aux_strDG, aux_strHZ, aux_strV, aux_strAlt As String

        ' Collection indexes start at 1, so an empty ListaMedia writes no lines.
        For i = 1 To ListaMedia.Count

            aux_strAlm = ListaMedia.Item(i).BasePto
            espaciar(aux_strAlm, 1, "d", " ")
            j = ListaMedia.Item(i).Referencia
            espaciar(j, 1, "d", " ")

            ' Val turns the text NObs into the 1-based position of the station in ListaEst, so
            ' NObs must hold that position as digits.
            aux_strAlt = Format(ListaEst.Item(Val(ListaMedia.Item(i).NObs)).AltMira, "0.000")
            espaciar(aux_strAlt, 1, "a", "p")

            ' "###0.0000" keeps four decimals and at least one integer digit, so 123.45678 becomes
            ' "123.4568" and 0.5 becomes "0.5000".
            aux_strDG = Format(ListaMedia.Item(i).DG, "###0.0000")
            espaciar(aux_strDG, 1, "a", "p")

            aux_strHZ = Format(ListaMedia.Item(i).AngHz, "##0.0000")
            espaciar(aux_strHZ, 1, "a", "p")
            aux_strV = Format(ListaMedia.Item(i).AngV, "##0.0000")
            espaciar(aux_strV, 1, "a", "p")
            aux_strAR = Format(ListaEst.Item(Val(ListaMedia.Item(i).NObs)).AlturaInst, "0.000")
            espaciar(aux_strAR, 1, "a", "p")

            ' The field order is base point, reference, horizontal angle, vertical angle,
            ' distance, target height, instrument height, which differs from the order in which
            ' they were formatted above.
            PMi = aux_strAlm & "," & j & "," & aux_strHZ & "," & aux_strV & "," & aux_strDG & "," & aux_strAlt & "," & aux_strAR
            PrintLine(CanalSalida, PMi)

        Next
        ' Runs once after the loop, so it also runs when no line was written.
        mensaje(frase5, "A", frase0, respuesta)
    End Sub

    ''' <summary>
    ''' Builds the same seven fields as GeneraFormatoVisuales and appends the observation's Codigo
    ''' as an eighth field.
    ''' </summary>
    Private Sub GeneraFormatoTopcal21(ByVal CanalSalida As Integer, ByVal ListaEst As Collection, ByVal ListaPtos As Collection)
        Dim i As Integer

        Dim PMi, aux_strAlm, aux_strAR, aux_strDG, aux_strHZ, aux_strV, aux_strAlt, cod, Cod1 As String

        For i = 1 To ListaMedia.Count
            aux_strAlm = ListaMedia.Item(i).BasePto
            espaciar(aux_strAlm, 1, "d", " ")
            Cod1 = ListaMedia.Item(i).Referencia
            espaciar(Cod1, 1, "d", " ")

            ' The code is padded with "a" rather than the "d" used for the two point names.
            cod = ListaMedia.Item(i).Codigo
            espaciar(cod, 1, "a", " ")
            aux_strAlt = Format(ListaEst.Item(Val(ListaMedia.Item(i).NObs)).AltMira, "0.000")
            espaciar(aux_strAlt, 1, "a", "p")

            aux_strDG = Format(ListaMedia.Item(i).DG, "###0.0000")
            espaciar(aux_strDG, 1, "a", "p")

            aux_strHZ = Format(ListaMedia.Item(i).AngHz, "##0.0000")
            espaciar(aux_strHZ, 1, "a", "p")
            aux_strV = Format(ListaMedia.Item(i).AngV, "##0.0000")
            espaciar(aux_strV, 1, "a", "p")
            aux_strAR = Format(ListaEst.Item(Val(ListaMedia.Item(i).NObs)).AlturaInst, "0.000")
            espaciar(aux_strAR, 1, "a", "p")

            PMi = aux_strAlm & "," & Cod1 & "," & aux_strHZ & "," & aux_strV & "," & aux_strDG & "," & aux_strAlt & "," & aux_strAR & "," & cod
            PrintLine(CanalSalida, PMi)

        Next
        mensaje(frase5, "A", frase0, respuesta)
    End Sub

    ''' <summary>
    ''' Shared, so it can be called without a form instance. Values are appended to the ByRef
    ''' strings rather than assigned, so the caller must pass empty strings, or a repeated tag would
    ''' join its text onto the earlier value.
    ''' </summary>
    Friend Shared Sub procesa_UnitsRecord_JXL(ByVal numfichACU As Integer, ByRef Udistanciastr As String, ByRef Ualturastr As String, ByRef Uangulosstr As String, ByRef Uacimutformstr As String, ByRef Ulatlonstr As String, ByRef Uordencoorstr As String, ByRef Utemperaturastr As String, ByRef Upresionstr As String)
        Dim linea As String
        Dim i As Integer
        ' Without a "</UnitsRecord>" line the loop reads on to the end of the file, so it consumes
        ' every later line.
        Do Until EOF(numfichACU)
            linea = LineInput(numfichACU)
            ' The GoTo skips blank lines straight to the next read.
            If Trim(linea) = "" Then GoTo siguiente01

            ' vbTextCompare makes the tag search case-insensitive. For the line "
            ' <DistanceUnits>Metres</DistanceUnits>", InStr returns 3, adding the 15-character tag
            ' length gives 18, and the loop below collects "Metres".
            i = InStr(1, linea, "<DistanceUnits>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<DistanceUnits>")
                ' Copying stops at the next "<" or at the end of the line, so only text on the
                ' same line as the opening tag is read.
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Udistanciastr = Udistanciastr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If

            i = InStr(1, linea, "<HeightUnits>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<HeightUnits>")
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Ualturastr = Ualturastr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If

            i = InStr(1, linea, "<AngleUnits>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<AngleUnits>")
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Uangulosstr = Uangulosstr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If

            i = InStr(1, linea, "<AzimuthFormat>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<AzimuthFormat>")
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Uacimutformstr = Uacimutformstr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If

            i = InStr(1, linea, "<LatitudeLongitudeUnits>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<LatitudeLongitudeUnits>")
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Ulatlonstr = Ulatlonstr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If

            i = InStr(1, linea, "<CoordinateOrder>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<CoordinateOrder>")
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Uordencoorstr = Uordencoorstr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If

            i = InStr(1, linea, "<TemperatureUnits>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<TemperatureUnits>")
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Utemperaturastr = Utemperaturastr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If

            i = InStr(1, linea, "<PressureUnits>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<PressureUnits>")
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Upresionstr = Upresionstr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If


            ' The closing tag is tested after the extractions, so a line holding both a value and
            ' the end tag still yields the value.
            i = InStr(1, linea, "</UnitsRecord>", vbTextCompare)
            If Not i = 0 Then Exit Sub

siguiente01:
        Loop
    End Sub

    ''' <summary>
    ''' Same line scan as the units reader, returning after "&lt;/AtmosphereRecord&gt;". Values are
    ''' appended to the ByRef strings, so these must start empty.
    ''' </summary>
    Friend Shared Sub procesa_AtmosphereRecord_JXL(ByVal numfichACU As Integer, ByRef Lpresionstr As String, ByRef Ltemperaturastr As String, ByRef Lppmstr As String, ByRef Lkrefraccionstr As String)
        Dim linea As String
        Dim i As Integer
        Do Until EOF(numfichACU)
            linea = LineInput(numfichACU)
            If Trim(linea) = "" Then GoTo siguiente01

            i = InStr(1, linea, "<Pressure>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<Pressure>")
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Lpresionstr = Lpresionstr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If


            ' The closing ">" in the search text keeps "<Temperature>" from matching
            ' "<TemperatureUnits>".
            i = InStr(1, linea, "<Temperature>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<Temperature>")
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Ltemperaturastr = Ltemperaturastr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If

            i = InStr(1, linea, "<PPM>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<PPM>")
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Lppmstr = Lppmstr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If


            i = InStr(1, linea, "<RefractionCoefficient>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<RefractionCoefficient>")
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Lkrefraccionstr = Lkrefraccionstr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If


            i = InStr(1, linea, "</AtmosphereRecord>", vbTextCompare)
            If Not i = 0 Then Exit Sub

siguiente01:
        Loop
    End Sub

    ''' <summary>
    ''' An instance method, unlike the two readers above. It collects the station name and the
    ''' instrument height until "&lt;/StationRecord&gt;" or the end of the file.
    ''' </summary>
    Private Sub procesa_StationRecord_JXL(ByVal numfichACU As Integer, ByRef Lestacionstr As String, ByRef Listr As String)
        Dim linea As String
        Dim i As Integer
        Do Until EOF(numfichACU)
            linea = LineInput(numfichACU)
            If Trim(linea) = "" Then GoTo siguiente01

            i = InStr(1, linea, "<StationName>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<StationName>")
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Lestacionstr = Lestacionstr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If

            i = InStr(1, linea, "<TheodoliteHeight>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<TheodoliteHeight>")
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Listr = Listr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If

            i = InStr(1, linea, "</StationRecord>", vbTextCompare)
            If Not i = 0 Then Exit Sub

siguiente01:
        Loop
    End Sub


    ''' <summary>
    ''' Collects the prism constant and target height, appending them to the ByRef strings, until
    ''' "&lt;/TargetRecord&gt;" or the end of the file.
    ''' </summary>
    Private Sub procesa_TargetRecord_JXL(ByVal numfichACU As Integer, ByRef Lkprismastr As String, ByRef Lmstr As String)
        Dim linea As String
        Dim i As Integer
        Do Until EOF(numfichACU)
            linea = LineInput(numfichACU)
            If Trim(linea) = "" Then GoTo siguiente01

            i = InStr(1, linea, "<PrismConstant>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<PrismConstant>")
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Lkprismastr = Lkprismastr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If


            ' A tag split across lines yields only the part on its first line, and a tag missing
            ' from the record leaves its string unchanged.
            i = InStr(1, linea, "<TargetHeight>", vbTextCompare)
            If Not i = 0 Then
                i = i + Len("<TargetHeight>")
                Do Until i > Len(linea) OrElse Mid(linea, i, 1) = "<"
                    Lmstr = Lmstr & Mid(linea, i, 1)
                    i = i + 1
                Loop
            End If

            i = InStr(1, linea, "</TargetRecord>", vbTextCompare)
            If Not i = 0 Then Exit Sub

siguiente01:
        Loop
    End Sub


End Class
