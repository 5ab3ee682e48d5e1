' Reads horizontal alignment elements (lines, circular arcs and spirals) from an XML text file one
' line at a time, finding attribute values by plain text search instead of an XML parser. Each
' procedure starts with lineatxt holding an element's opening line and copies its attributes into
' form-level string fields. It then keeps reading lines from file number numfichasc with LineInput
' until the element's closing tag, passing child Start, Center and End lines to helper procedures.
' Values are appended to the shared fields and are not cleared here, so the caller must empty them
' between elements. Each attribute is found with InStr, the position moves past the name plus ="
' and characters are collected up to the next double quote or the end of the line.
Imports System
Imports System.Math
Imports VB = Microsoft.VisualBasic

Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class Formgraficpunt
    Inherits System.Windows.Forms.Form

    'parametres
    ''' <summary>
    ''' Reads a HorizontalCircle element whose child tags sit at fixed indentation.
    ''' </summary>
    Private Sub procesa_arco()
        Dim dir_rotacion As String = ""

        ' rotationDirection has 17 characters, so adding 19 skips the name, the equals sign and
        ' the opening quote. If the name is found at position 20, reading starts at 39, the first
        ' character of the value.
        posicio = InStr(1, lineatxt, "rotationDirection", CompareMethod.Text)
        posicio = posicio + 19
        ' Chr(34) is the closing double quote, so the value is everything up to it or to the end
        ' of the line.
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            dir_rotacion = dir_rotacion + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' The offset is the name length plus 2: radius is 6 characters, so 8. The same rule gives
        ' 8 for length, 26 for tangentialDirectionStart and 24 for tangentialDirectionEnd.
        posicio = InStr(1, lineatxt, "radius", CompareMethod.Text)
        posicio = posicio + 8
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            radistr = radistr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop

        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        posicio = posicio + 8
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            longitudstr = longitudstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop

        posicio = InStr(1, lineatxt, "tangentialDirectionStart", CompareMethod.Text)
        posicio = posicio + 26
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            azimutstr = azimutstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "tangentialDirectionEnd", CompareMethod.Text)
        posicio = posicio + 24
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            azimutsalidastr = azimutsalidastr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' A counter-clockwise arc is stored as a negative radius text, so "250.0" becomes
        ' "-250.0"; a clockwise arc keeps its radius unsigned.
        If Trim(dir_rotacion) = "ccw" Then
            radistr = Trim("-" + radistr)
        End If
        ' The closing tag ends the loop whatever whitespace surrounds it.
        Do Until lineatxt.Trim() = "</HorizontalCircle>"
            ' The loop tests before it reads, so the opening line is never checked as a child;
            ' each pass reads one new line and checks it.
            lineatxt = LineInput(numfichasc)
            ' Child tags are recognised only when they begin at column 11, that is, after exactly
            ' ten characters of indentation. With any other indentation, lines are read up to the
            ' closing tag without filling the coordinates.
            If Mid(lineatxt, 11, 12) = "<Start style" Then
                procesa_hz_startstyle()
            End If
            If Mid(lineatxt, 11, 13) = "<Center style" Then
                procesa_hz_centerstyle()
            End If
            If Mid(lineatxt, 11, 10) = "<End style" Then
                procesa_hz_endstyle()
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Fills ystr from northing and xstr from easting on the Start line. It then reads to
    ''' &lt;/Start&gt;, taking the station from a child line whose tag begins at column 13.
    ''' </summary>
    Private Sub procesa_hz_startstyle()

        posicio = InStr(1, lineatxt, "northing", CompareMethod.Text)
        ' northing is 8 characters plus =" gives 10; easting is 7 plus 2 gives 9.
        posicio = posicio + 10
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            ystr = ystr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "easting", CompareMethod.Text)
        posicio = posicio + 9
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            xstr = xstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' The closing tag ends the loop whatever whitespace surrounds it.
        Do Until lineatxt.Trim() = "</Start>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 13, 24) = "<station internalStation" Then
                posicio = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                ' InStr points at the s of station, and the 23-character search text plus =" gives
                ' 25, the first character of the station value.
                posicio = posicio + 25
                Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
                    pkstr = pkstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If

        Loop
    End Sub
    ''' <summary>
    ''' Mirrors the Start reader, but fills yendstr, xendstr and pkendstr, with the same column 13
    ''' rule for the station line.
    ''' </summary>
    Private Sub procesa_hz_endstyle()
        posicio = InStr(1, lineatxt, "northing", CompareMethod.Text)
        posicio = posicio + 10
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            yendstr = yendstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "easting", CompareMethod.Text)
        posicio = posicio + 9
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            xendstr = xendstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' Ends only when the trimmed line equals </End> exactly, so a closing tag sharing its line
        ' with other text is not recognised.
        Do Until lineatxt.Trim() = "</End>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 13, 24) = "<station internalStation" Then
                posicio = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                posicio = posicio + 25
                Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
                    pkendstr = pkendstr + Mid(lineatxt, posicio, 1)
                    posicio = posicio + 1
                Loop
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Reads only the Center line itself and does not advance the file, so the calling loop
    ''' continues with the next line.
    ''' </summary>
    Private Sub procesa_hz_centerstyle()
        posicio = InStr(1, lineatxt, "northing", CompareMethod.Text)
        posicio = posicio + 10
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            ycenstr = ycenstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "easting", CompareMethod.Text)
        posicio = posicio + 9
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            xcenstr = xcenstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
    End Sub
    ''' <summary>
    ''' Handles a straight Line element, appending length, direction and start station, then passes
    ''' its Start and End child lines to the helper readers.
    ''' </summary>
    Private Sub procesa_linea_landxml()
        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        posicio = posicio + 8

        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            longitudstr = longitudstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' InStr returns the first place the letters dir appear anywhere in the line, so the value
        ' read comes from whichever text containing them occurs first.
        posicio = InStr(1, lineatxt, "dir", CompareMethod.Text)
        posicio = posicio + 5

        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            azimutstr = azimutstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "staStart", CompareMethod.Text)
        posicio = posicio + 10

        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            pkstr = pkstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' The search ignores case and only needs </Line> somewhere in the line. If the opening
        ' line already contains it, no further lines are read.
        Do Until InStr(1, lineatxt, "</Line>", CompareMethod.Text) <> 0
            lineatxt = LineInput(numfichasc)
            posicio = 0
            ' <Start and <End are matched anywhere in the line. A closing </End> does not match
            ' <End because of the slash, so closing tags do not call the readers again.
            posicio = InStr(1, lineatxt, "<Start", CompareMethod.Text)
            If Not posicio = 0 Then
                procesa_hz_start_landxml()
            End If
            posicio = InStr(1, lineatxt, "<End", CompareMethod.Text)
            If Not posicio = 0 Then
                procesa_hz_end_landxml()
            End If

        Loop
    End Sub


    ''' <summary>
    ''' Handles a Spiral element: the larger of its two end radii becomes radistr, the start radius
    ''' is also kept separately, and the constant is read only when present.
    ''' </summary>
    Private Sub procesa_clotoide_landxml()
        Dim radio_arriba As String
        Dim radio_abajo As String
        Dim dir_rotacion As String = ""
        radio_abajo = ""
        radio_arriba = ""
        ' rot has 3 characters, so adding 5 skips rot=" to the value.
        posicio = InStr(1, lineatxt, "rot", CompareMethod.Text)
        posicio = posicio + 5
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            dir_rotacion = dir_rotacion + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        posicio = posicio + 8
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            longitudstr = longitudstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "radiusEnd", CompareMethod.Text)
        posicio = posicio + 11
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            radio_arriba = radio_arriba + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "radiusStart", CompareMethod.Text)
        posicio = posicio + 13
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            radio_abajo = radio_abajo + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' Val compares the radii as numbers. With radiusStart="0" and radiusEnd="300", 0 > 300 is
        ' false, so radistr becomes "300"; with equal values the end radius is taken.
        If Val(radio_abajo) > Val(radio_arriba) Then
            radistr = radio_abajo
        Else
            radistr = radio_arriba
        End If

        posicio = InStr(1, lineatxt, "dirStart", CompareMethod.Text)
        posicio = posicio + 10
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            azimutstr = azimutstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "dirEnd", CompareMethod.Text)
        posicio = posicio + 8
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            azimutsalidastr = azimutsalidastr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop

        ' radioiniciostr keeps the start radius text as read, so the ccw sign below is never
        ' applied to it.
        radioiniciostr = radio_abajo

        If Trim(dir_rotacion) = "ccw" Then
            radistr = Trim("-" + radistr)
        End If
        posicio = InStr(1, lineatxt, "staStart", CompareMethod.Text)
        posicio = posicio + 10

        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            pkstr = pkstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop

        ' When the line has no constant attribute, InStr returns 0 and parametrestr is left
        ' unchanged.
        posicio = InStr(1, lineatxt, "constant", CompareMethod.Text)
        If posicio <> 0 Then
            posicio = posicio + 10
            Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
                parametrestr = parametrestr + Mid(lineatxt, posicio, 1)
                posicio = posicio + 1
            Loop
        End If

        ' Reads child lines until </Spiral> appears, with the same Start and End matching used for
        ' Line elements.
        Do Until InStr(1, lineatxt, "</Spiral>", CompareMethod.Text) <> 0
            lineatxt = LineInput(numfichasc)
            posicio = 0
            posicio = InStr(1, lineatxt, "<Start", CompareMethod.Text)
            If Not posicio = 0 Then
                procesa_hz_start_landxml()
            End If
            posicio = InStr(1, lineatxt, "<End", CompareMethod.Text)
            If Not posicio = 0 Then
                procesa_hz_end_landxml()
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Handles a Curve element with the same attribute offsets as the spiral reader, and stores a
    ''' ccw rotation as a negative radius.
    ''' </summary>
    Private Sub procesa_arco_landxml()
        Dim dir_rotacion As String = ""
        posicio = InStr(1, lineatxt, "rot", CompareMethod.Text)
        posicio = posicio + 5
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            dir_rotacion = dir_rotacion + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "length", CompareMethod.Text)
        posicio = posicio + 8
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            longitudstr = longitudstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        ' radius is 6 characters plus =" gives 8; reading starts at the first match of radius in
        ' the line.
        posicio = InStr(1, lineatxt, "radius", CompareMethod.Text)
        posicio = posicio + 8
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            radistr = radistr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "dirStart", CompareMethod.Text)
        posicio = posicio + 10
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            azimutstr = azimutstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "dirEnd", CompareMethod.Text)
        posicio = posicio + 8
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            azimutsalidastr = azimutsalidastr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        posicio = InStr(1, lineatxt, "staStart", CompareMethod.Text)
        posicio = posicio + 10
        Do While posicio <= Len(lineatxt) AndAlso Not Mid(lineatxt, posicio, 1) = Chr(34)
            pkstr = pkstr + Mid(lineatxt, posicio, 1)
            posicio = posicio + 1
        Loop
        If Trim(dir_rotacion) = "ccw" Then
            radistr = Trim("-" + radistr)
        End If
        ' Reads child lines until </Curve> appears, handing Start and End lines to the same helper
        ' readers used for lines and spirals.
        Do Until InStr(1, lineatxt, "</Curve>", CompareMethod.Text) <> 0
            lineatxt = LineInput(numfichasc)
            posicio = 0
            posicio = InStr(1, lineatxt, "<Start", CompareMethod.Text)
            If Not posicio = 0 Then
                procesa_hz_start_landxml()
            End If
            posicio = InStr(1, lineatxt, "<End", CompareMethod.Text)
            If Not posicio = 0 Then
                procesa_hz_end_landxml()
            End If

        Loop
    End Sub
End Class
