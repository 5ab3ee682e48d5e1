' Computes the profile elevation at a station from the vertical alignment list alistalza, and
' pulls horizontal alignment data out of XML text read one line at a time with LineInput. Each
' reader starts from the opening tag already held in the shared field lineatxt and copies the
' attributes it needs into string fields. It then reads further lines from the same file number
' until its closing tag, handing Start, Center and End children to helper readers that consume
' their own lines, so the caller resumes after the element. The elevation search keeps its
' position in inicioanterior between calls. The remaining handlers swap button images and text
' colours on hover.
Option Explicit On

Imports System.Array
Imports System.Data.Odbc
Imports System.Math
Imports System.Diagnostics.Process
Imports System.Convert
Imports System.Data.OleDb


Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns through cotabus the elevation at station pkbus, found by scanning the elements from
    ''' inicioanterior to the last one, each with its previous and next neighbours. mapk and macota
    ''' are the vertex station and elevation, malongi is the vertical curve length (0 for none),
    ''' mapenentra and mapensale are the grades in percent, mapkinitram and mapkfintram bound the
    ''' curve and makv divides the parabolic offset. If no branch matches, cotabus keeps the value
    ''' the caller passed in.
    ''' </summary>
    Private Sub hallar_cota_rasante(ByVal pkbus As Double, ByRef cotabus As Double)

        Dim i As Integer, inicio As Integer
        Dim alineacota, alineacota_sig, eladist As Double
        Dim alineapk, alineapk_sig, elpk As Double
        Dim radio_ant As Double, radio As Double, radio_pos As Double
        Dim azimut_ant As Double, azimut1 As Double, azimut2 As Double

        Dim penentra_ant, pensale_ant, paramtrans1, paramtrans2, penentra_pos, pensale_pos As Double
        Dim inicio1ver, inicio2ver, inicio3ver, fin1ver, fin2ver, fin3ver As Double


        inicio = alistalza.Count - 1
        elementoalza = alistalza.Item(alistalza.Count - 1)
        alineapk_sig = elementoalza.mapk
        ' A station past the last vertex, compared to the millimetre, gets elevation 0 instead of
        ' being extrapolated.
        If Math.Round(pkbus, 3) > Math.Round(alineapk_sig, 3) Then
            cotabus = 0
            Exit Sub
        End If
        ' The search starts at the element where the previous match ended, so stations before that
        ' element are found only if the caller asks in increasing order or resets inicioanterior.
        For i = inicioanterior To inicio
            ' For i = 0 nothing is loaded, so the previous-element locals stay at 0 unless an
            ' earlier pass set them.
            If i > 0 Then
                elementoalza = alistalza.Item(i - 1)
                alineapk = elementoalza.mapk
                alineacota = elementoalza.macota
                azimut_ant = elementoalza.malongi
                penentra_ant = elementoalza.mapenentra
                pensale_ant = elementoalza.mapensale
                inicio1ver = elementoalza.mapkinitram
                fin1ver = elementoalza.mapkfintram
                radio_ant = elementoalza.makv
            End If

            elementoalza = alistalza.Item(i)
            alineapk_sig = elementoalza.mapk
            alineacota_sig = elementoalza.macota
            azimut1 = elementoalza.malongi
            paramtrans1 = elementoalza.mapenentra
            paramtrans2 = elementoalza.mapensale
            inicio2ver = elementoalza.mapkinitram
            fin2ver = elementoalza.mapkfintram
            radio = elementoalza.makv


            If i < inicio Then
                elementoalza = alistalza.Item(i + 1)
                elpk = elementoalza.mapk
                eladist = elementoalza.macota
                azimut2 = elementoalza.malongi
                penentra_pos = elementoalza.mapenentra
                pensale_pos = elementoalza.mapensale
                inicio3ver = elementoalza.mapkinitram
                fin3ver = elementoalza.mapkfintram
                radio_pos = elementoalza.makv
            End If

            ' Without a curve, the elevation lies on a straight grade line. Between vertices at
            ' station 100 (elevation 50) and 200 (52), incoming grade 2 gives 50 + 50 × 0.02 = 51
            ' at station 150.
            If azimut1 = 0 Then
                If Round(pkbus, 3) = Round(alineapk_sig, 3) Then
                    cotabus = alineacota_sig
                    Exit Sub
                End If
                ' The later assignments overwrite the first, so the outgoing grade from this
                ' vertex is used only when pkbus is exactly at the vertex. A station of 250 with
                ' outgoing grade -1 gives 52 + 50 × (-0.01) = 51.5.
                If inicio2ver < pkbus And pkbus < fin2ver Then
                    If azimut_ant = 0 Then
                        cotabus = alineacota_sig + (pkbus - alineapk_sig) * (paramtrans2 / 100)
                    End If
                    If pkbus < alineapk_sig Then
                        cotabus = alineacota + (pkbus - alineapk) * (paramtrans1 / 100)
                    End If
                    If alineapk_sig < pkbus Then
                        cotabus = alineacota_sig + (pkbus - alineapk_sig) * (paramtrans2 / 100)
                    End If
                    inicioanterior = i
                    Exit Sub
                End If
            End If


            ' A parabolic vertical curve: the tangent elevation plus an offset of x² / (2 ×
            ' radio), where x is measured from the nearer curve end. radio must be nonzero; its
            ' sign decides whether the offset raises or lowers the tangent.
            If azimut1 > 0 Then
                Dim cotainiciovariable, deltacotavariable, deltacota As Double
                ' This is the incoming tangent's elevation at the curve start, reached from the
                ' previous vertex along the incoming grade.
                cotainiciovariable = alineacota + (inicio2ver - alineapk) * (paramtrans1 / 100)
                deltacotavariable = alineacota_sig + (fin2ver - alineapk_sig) * (paramtrans2 / 100)

                ' At the vertex itself x is half the curve length. A length of 100 and radio of
                ' 2500 give 50² / 5000 = 0.5 added to the vertex elevation.
                If Round(pkbus, 4) = Round(alineapk_sig, 4) Then
                    Dim despla As Double
                    despla = Pow((azimut1 / 2), 2) / (2 * radio)
                    cotabus = alineacota_sig + despla
                    inicioanterior = i
                    Exit Sub
                End If
                ' First half: x is the distance from the curve start, so 20 m in with radio 2500
                ' adds 400 / 5000 = 0.08.
                If inicio2ver <= pkbus And pkbus < alineapk_sig Then
                    deltacota = cotainiciovariable + (pkbus - inicio2ver) * (paramtrans1 / 100)
                    Dim despla As Double
                    despla = Pow(pkbus - inicio2ver, 2) / (2 * radio)
                    cotabus = deltacota + despla
                    inicioanterior = i
                    Exit Sub
                End If
                ' Second half: x is the distance left to the curve end, taken as half the length
                ' minus the distance past the vertex. It assumes the curve is symmetric about the
                ' vertex, so 30 m past with length 100 leaves x = 20 and the same 0.08 offset.
                If alineapk_sig < pkbus And pkbus <= fin2ver Then
                    deltacota = alineacota_sig + (pkbus - alineapk_sig) * (paramtrans2 / 100)
                    Dim despla As Double
                    despla = Pow((azimut1 / 2 - (pkbus - alineapk_sig)), 2) / (2 * radio)
                    cotabus = deltacota + despla
                    inicioanterior = i
                    Exit Sub
                End If

                ' The straight between this curve and a next curve is handled here. When the next
                ' element has no curve, the next pass's straight-grade branch covers that stretch
                ' instead.
                If azimut2 <> 0 And pkbus > fin2ver And pkbus < inicio3ver Then
                    cotabus = alineacota_sig + (pkbus - alineapk_sig) * (paramtrans2 / 100)
                    inicioanterior = i
                    Exit Sub
                End If
            End If
        Next i

    End Sub


    Private Sub salir_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        ' AAboton holds a resource name looked up at run time, so the resting image can vary while
        ' the hover image is fixed.
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub

    Private Sub aceptar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        ' A disabled button keeps whatever image it has, so hover never makes it look active.
        If aceptar.Enabled = True Then
            aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            aceptar.ForeColor = Color.White
        End If
    End Sub

    Private Sub aceptar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        If aceptar.Enabled = True Then
            aceptar.BackgroundImage = My.Resources.boto_2
            aceptar.ForeColor = Color.DarkRed
        End If
    End Sub
    Private Sub eligeplanta_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeplanta.MouseLeave
        ' The folder button changes only while Checkplanta is checked, leaving its image alone
        ' otherwise.
        If Checkplanta.Checked = True Then eligeplanta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligeplanta_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeplanta.MouseMove
        If Checkplanta.Checked = True Then eligeplanta.BackgroundImage = My.Resources.carpeta_2

    End Sub

    Private Sub eligegen_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligegen.MouseLeave
        eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub

    Private Sub eligegen_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligegen.MouseMove
        eligegen.BackgroundImage = My.Resources.carpeta_2

    End Sub
    Private Sub opcionespa_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        opcionespasal.ForeColor = Color.White
    End Sub
    Private Sub opcionespa_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        opcionespasal.ForeColor = Color.Orange
    End Sub
    Private Sub opcioncoma_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        opcioncomasal.ForeColor = Color.White
    End Sub
    Private Sub opcioncoma_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        opcioncomasal.ForeColor = Color.Orange
    End Sub
    Private Sub opciontab_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        opciontabsal.ForeColor = Color.White
    End Sub
    Private Sub opciontab_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        opciontabsal.ForeColor = Color.Orange
    End Sub
    Private Sub verfichsalida_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles verfichsalida.MouseLeave
        ' The viewer button is restyled on hover only while enabled, like aceptar.
        If verfichsalida.Enabled = True Then verfichsalida.BackgroundImage = My.Resources.ResourceManager.GetObject(AAver)
    End Sub

    Private Sub verfichsalida_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles verfichsalida.MouseMove
        If verfichsalida.Enabled = True Then verfichsalida.BackgroundImage = My.Resources.llistat_2
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Show is non-modal, so this form stays usable and each click opens another instance.
        Dim calc As New formcalc_tram()
        calc.Show()
    End Sub

    ''' <summary>
    ''' Reads a straight horizontal element. The attribute values are appended to longitudstr and
    ''' azimutstr, which therefore must be emptied before each element.
    ''' </summary>
    Private Sub procesa_linea(ByVal numfichasc As Integer)

        Dim p As Integer
        ' Each field is read by finding the attribute name and skipping its letters plus =". Since
        ' length has 6 letters, +8 lands on the first character of the value, which is copied up
        ' to the closing quote or the end of the line. That quote must be on the same line.
        p = InStr(1, lineatxt, "length", CompareMethod.Text)
        p = p + 8
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            longitudstr = longitudstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop

        ' "direction" has 9 letters, so +11 skips the name plus =" to reach the value. Matching
        ' ignores case and takes the first occurrence in the line.
        p = InStr(1, lineatxt, "direction", CompareMethod.Text) 'dir=" azimut
        p = p + 11
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            azimutstr = azimutstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop


        ' The closing tag ends the loop whatever whitespace surrounds it, but children are
        ' recognised at fixed columns. LineInput raises an error if the end of file comes first.
        Do Until lineatxt.Trim() = "</HorizontalLine>" 'trataa l'eix de la recta
            lineatxt = LineInput(numfichasc)

            ' Children are recognised only when the tag starts at column 11, that is, after
            ' exactly 10 characters of indentation.
            If Mid(lineatxt, 11, 12) = "<Start style" Then
                procesa_hz_startstyle(numfichasc)
            End If
            If Mid(lineatxt, 11, 10) = "<End style" Then
                procesa_hz_endstyle(numfichasc)
            End If

        Loop

    End Sub


    ''' <summary>
    ''' Reads a transition spiral. It keeps the start radius and the larger of the two radii, and
    ''' appends length, parameter and both tangent directions.
    ''' </summary>
    Private Sub procesa_clotoide(ByVal numfichasc As Integer)
        Dim rad1char As String = ""
        Dim rad2char As String = ""

        Dim p As Integer
        ' As in the other readers, a missing attribute makes InStr return 0, so copying starts
        ' near the start of the line at the fixed offset.
        p = InStr(1, lineatxt, "startRadius", CompareMethod.Text)
        p = p + 13
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            rad1char = rad1char + Mid(lineatxt, p, 1)
            ' This is reassigned on every character, so after the loop it holds the whole start
            ' radius.
            radioiniciostr = rad1char
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "endRadius", CompareMethod.Text)
        p = p + 11
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            rad2char = rad2char + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        ' Val reads only the leading numeric part, so a non-numeric radius counts as 0 and the
        ' other radius is chosen.
        If Val(rad1char) > Val(rad2char) Then
            radistr = rad1char
        Else
            radistr = rad2char
        End If

        p = InStr(1, lineatxt, "length", CompareMethod.Text)
        p = p + 8
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            longitudstr = longitudstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop

        p = InStr(1, lineatxt, "aConstant", CompareMethod.Text)
        p = p + 11
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            parametrestr = parametrestr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop

        p = InStr(1, lineatxt, "tangentialDirectionStart", CompareMethod.Text) 'dir=" azimut
        p = p + 26
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            azimutstr = azimutstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "tangentialDirectionEnd", CompareMethod.Text) 'dir=" azimut
        p = p + 24
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            azimutsalidastr = azimutsalidastr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop

        ' If the end direction is below the start direction (in radians, taken the short way round
        ' through zero), both radii become negative. Trim only strips spaces around the value.
        If Math.Sin(Val(azimutsalidastr) - Val(azimutstr)) < 0 Then 'si parametro negativo, radio negativo 
            ' A start direction of 1.20 and end of 1.05 give Sin(-0.15) < 0, turning "250" into
            ' "-250".
            radistr = Trim("-" & radistr)
            radioiniciostr = Trim("-" & radioiniciostr)

        End If

        ' Here the closing tag is compared after trimming, so indentation does not matter, but
        ' Start and End children still must sit at column 11.
        Do Until lineatxt.Trim() = "</HorizontalSpiral>"
            lineatxt = LineInput(numfichasc)

            If Mid(lineatxt, 11, 12) = "<Start style" Then
                procesa_hz_startstyle(numfichasc)
            End If
            If Mid(lineatxt, 11, 10) = "<End style" Then
                procesa_hz_endstyle(numfichasc)
            End If

        Loop


    End Sub

    ''' <summary>
    ''' Reads a circular arc. The radius is negated for counter-clockwise rotation, and Start,
    ''' Center and End children are dispatched until the closing tag.
    ''' </summary>
    Private Sub procesa_arco(ByVal numfichasc As Integer)

        ' <HorizontalCircle rotationDirection="cw" radius="16.5300275" length="14.1451701" radiusStart="700" radiusEnd="500" tangentialDirectionStart="222.127019" tangentialDirectionEnd="213.269043" aConstant="151.671353" pk="62.898072">
        Dim p As Integer
        Dim arc As String = ""
        ' rotationDirection is kept locally and used only to set the radius sign below.
        p = InStr(1, lineatxt, "rotationDirection", CompareMethod.Text)
        p = p + 19
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            arc = arc + Mid(lineatxt, p, 1)
            p = p + 1
        Loop

        ' InStr takes the first "radius" in the line, which is the plain radius attribute only
        ' while it comes before radiusStart and radiusEnd, as in the sample line above.
        p = InStr(1, lineatxt, "radius", CompareMethod.Text)
        p = p + 8
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            radistr = radistr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop

        p = InStr(1, lineatxt, "length", CompareMethod.Text)
        p = p + 8
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            longitudstr = longitudstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "tangentialDirectionStart", CompareMethod.Text) 'dir=" azimut
        p = p + 26
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            azimutstr = azimutstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "tangentialDirectionEnd", CompareMethod.Text) 'dir=" azimut
        p = p + 24
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            azimutsalidastr = azimutsalidastr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        ' Clockwise arcs keep a positive radius and counter-clockwise ones get a leading minus,
        ' matching the sign the spiral reader gives to turns of decreasing direction.
        If Trim(arc) = "ccw" Then
            radistr = Trim("-" & radistr)
        End If

        Do Until lineatxt.Trim() = "</HorizontalCircle>"
            lineatxt = LineInput(numfichasc)

            If Mid(lineatxt, 11, 12) = "<Start style" Then
                procesa_hz_startstyle(numfichasc)
            End If
            If Mid(lineatxt, 11, 13) = "<Center style" Then
                procesa_hz_centerstyle()
            End If
            If Mid(lineatxt, 11, 10) = "<End style" Then
                procesa_hz_endstyle(numfichasc)
            End If

        Loop

    End Sub

    ''' <summary>
    ''' Takes the start point's northing into ystr and easting into xstr, then reads forward to
    ''' &lt;/Start&gt; for the station. Because the loop tests before reading, at least one further
    ''' line is consumed.
    ''' </summary>
    Private Sub procesa_hz_startstyle(ByVal numfichasc As Integer) 'típico de arcos
        Dim p As Integer

        p = InStr(1, lineatxt, "northing", CompareMethod.Text)
        p = p + 10
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            ystr = ystr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "easting", CompareMethod.Text)
        p = p + 9
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            xstr = xstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        Do Until lineatxt.Trim() = "</Start>"
            lineatxt = LineInput(numfichasc)
            ' The station child is recognised only at column 13, one indentation level deeper than
            ' the Start tag.
            If Mid(lineatxt, 13, 24) = "<station internalStation" Then
                p = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                p = p + 25
                Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
                    pkstr = pkstr + Mid(lineatxt, p, 1)
                    p = p + 1
                Loop


            End If
        Loop


    End Sub

    ''' <summary>
    ''' Mirror of the start reader for the element's end point, filling yendstr, xendstr and
    ''' pkendstr.
    ''' </summary>
    Private Sub procesa_hz_endstyle(ByVal numfichasc As Integer) 'típico de finales arcos y clotoides
        Dim p As Integer

        p = InStr(1, lineatxt, "northing", CompareMethod.Text)
        p = p + 10
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            yendstr = yendstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "easting", CompareMethod.Text)
        p = p + 9
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            xendstr = xendstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        Do Until lineatxt.Trim() = "</End>"
            lineatxt = LineInput(numfichasc)
            If Mid(lineatxt, 13, 24) = "<station internalStation" Then
                p = InStr(1, lineatxt, "station internalStation", CompareMethod.Text)
                p = p + 25
                Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
                    pkendstr = pkendstr + Mid(lineatxt, p, 1)
                    p = p + 1
                Loop


            End If
        Loop

    End Sub

    ''' <summary>
    ''' Reads the centre point from the current line only, without calling LineInput, so the Center
    ''' element must fit on one line.
    ''' </summary>
    Private Sub procesa_hz_centerstyle() 'típico de arco c
        Dim p As Integer
        p = InStr(1, lineatxt, "northing", CompareMethod.Text)
        p = p + 10
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            ycenstr = ycenstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
        p = InStr(1, lineatxt, "easting", CompareMethod.Text)
        p = p + 9
        Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
            xcenstr = xcenstr + Mid(lineatxt, p, 1)
            p = p + 1
        Loop
    End Sub

    ''' <summary>
    ''' Reads a straight element in the other layout. Unlike procesa_linea, each string is cleared
    ''' before filling, but only when its attribute is present, so an absent attribute leaves the
    ''' previous element's value.
    ''' </summary>
    Private Sub procesa_linea_landxml(ByVal numfichasc As Integer)

        Dim p As Integer

        p = InStr(1, lineatxt, "length", CompareMethod.Text)
        If p <> 0 Then
            longitudstr = ""
            p = p + 8
            Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
                longitudstr = longitudstr + Mid(lineatxt, p, 1)
                p = p + 1
            Loop
        End If
        ' "dir" is matched ignoring case at its first occurrence, so an earlier attribute name
        ' containing those letters would be read instead.
        p = InStr(1, lineatxt, "dir", CompareMethod.Text)
        If p <> 0 Then
            azimutstr = ""
            p = p + 5
            Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
                azimutstr = azimutstr + Mid(lineatxt, p, 1)
                p = p + 1
            Loop
        End If
        p = InStr(1, lineatxt, "staStart", CompareMethod.Text)
        If p <> 0 Then
            pkstr = ""
            p = p + 10
            Do While p <= Len(lineatxt) AndAlso Mid(lineatxt, p, 1) <> Chr(34)
                pkstr = pkstr + Mid(lineatxt, p, 1)
                p = p + 1
            Loop
        End If

        ' Tested before reading, so an element whose closing tag is on its opening line consumes
        ' no more lines. Tags are found anywhere in the line rather than at fixed columns.
        Do Until InStr(1, lineatxt, "</Line>", CompareMethod.Text) > 0

            lineatxt = LineInput(numfichasc)

            p = 0
            ' "<Start" cannot match the closing "</Start>" because the slash breaks the substring,
            ' so only opening child tags are dispatched.
            p = InStr(1, lineatxt, "<Start", CompareMethod.Text)
            If p <> 0 Then
                procesa_hz_start_landxml(numfichasc)
            End If
            p = InStr(1, lineatxt, "<End", CompareMethod.Text)
            If p <> 0 Then
                procesa_hz_end_landxml(numfichasc)
            End If
        Loop
    End Sub

End Class
