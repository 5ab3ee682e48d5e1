' Displays geodetic coordinates in three notations on two sets of coordinate boxes:
' degrees-minutes-seconds (frase1), degrees with decimal minutes (frase2) and decimal degrees
' (frase3). The two layout routines move, resize and hide the boxes of set 1 and set 2 to suit a
' notation. rut_enseñadatos_geodesica2 writes a computed point into set 2 in the notation chosen
' in combogrados2, and it fills only the boxes that the set-2 layout shows for that same notation.
' rut_buscardatos_proyectada takes projection parameters from the first mattabla row that matches
' the selected country and datum, and rut_descomponer_grados splits its angle strings. The
' KeyPress handlers move focus through set 1 when Enter is pressed.
Imports System
Imports System.Data.OleDb
Imports System.Math
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The parameters are ByVal, so the carries and sign changes below stay local to this call. If
    ''' combogrados2 holds none of the three notation strings, nothing is written.
    ''' </summary>
    Private Sub rut_enseñadatos_geodesica2(ByVal longrad As Double, ByVal lonmin As Double, ByVal lonseg As Double, ByVal latgrad As Double, ByVal latmin As Double, ByVal latseg As Double, ByVal cotaelip As Double)
        'longitud grados, minutos y segundos
        Dim lat, lonmin2, lon, latseg2, latmin2, lonseg2 As Double
        ' Seconds are rounded to five decimals before the carry test, so a value such as 59.999999
        ' counts as 60. The seconds become 0 and one minute is added, which the minute test below
        ' can carry into degrees: 10°59'59.999999" ends as 11°00'00".
        lonseg2 = Val(Format(lonseg, "00.00000"))
        ' Only one carry is applied per call, so a seconds value of 130 ends as 70 and minutes
        ' rise by one. The negative branches mirror the positive ones for west or south parts
        ' given with a minus sign.
        If lonseg > 0 And lonseg2 = 60 Then lonseg = 0 : lonmin = lonmin + 1
        If lonseg > 0 And lonseg2 > 60 Then lonseg = lonseg - 60 : lonmin = lonmin + 1
        If lonseg < 0 And lonseg2 = -60 Then lonseg = 0 : lonmin = lonmin - 1
        If lonseg < 0 And lonseg2 < -60 Then lonseg = lonseg + 60 : lonmin = lonmin - 1
        ' Assigning the "00" text to a Double rounds minutes to a whole number for the test only,
        ' so 59.6 is treated as 60, minutes reset to 0 and degrees rise by one. The raw value is
        ' still used when subtracting 60.
        lonmin2 = Format(lonmin, "00")
        If lonmin > 0 And lonmin2 = 60 Then lonmin = 0 : longrad = longrad + 1
        If lonmin > 0 And lonmin2 > 60 Then lonmin = lonmin - 60 : longrad = longrad + 1
        If lonmin < 0 And lonmin2 = -60 Then lonmin = 0 : longrad = longrad - 1
        If lonmin < 0 And lonmin2 < -60 Then lonmin = lonmin + 60 : longrad = longrad - 1

        ' Latitude gets the same seconds-then-minutes carry as longitude.
        latseg2 = Val(Format(latseg, "00.00000"))
        If latseg > 0 And latseg2 = 60 Then latseg = 0 : latmin = latmin + 1
        If latseg > 0 And latseg2 > 60 Then latseg = latseg - 60 : latmin = latmin + 1
        If latseg < 0 And latseg2 = -60 Then latseg = 0 : latmin = latmin - 1
        If latseg < 0 And latseg2 < -60 Then latseg = latseg + 60 : latmin = latmin - 1
        ' The minute test runs after the seconds carry, so a seconds overflow that pushes minutes
        ' to 60 also reaches degrees.
        latmin2 = Format(latmin, "00")
        If latmin > 0 And latmin2 = 60 Then latmin = 0 : latgrad = latgrad + 1
        If latmin > 0 And latmin2 > 60 Then latmin = latmin - 60 : latgrad = latgrad + 1
        If latmin < 0 And latmin2 = -60 Then latmin = 0 : latgrad = latgrad - 1
        If latmin < 0 And latmin2 < -60 Then latmin = latmin + 60 : latgrad = latgrad - 1

        ' Whole degrees, whole minutes and seconds with five decimals, each in its own box.
        If combogrados2.Text = frase1 Then
            ' When every part is zero on both axes, nothing is written and the boxes keep their
            ' earlier text.
            If longrad = 0 And lonmin = 0 And lonseg = 0 And latgrad = 0 And latmin = 0 And latseg = 0 Then Exit Sub
            ' A minus sign on any single part marks the point as west, and every part is then
            ' written unsigned. For example 0°, -30', 0" shows as 000 30 W. Without this test a
            ' negative minute with zero degrees would lose its hemisphere.
            If longrad < 0 Or lonmin < 0 Or lonseg < 0 Then
                If longrad < 0 Then longrad = -longrad
                If lonmin < 0 Then lonmin = -lonmin
                If lonseg < 0 Then lonseg = -lonseg
                comboLon2.Text = "W"
            Else
                ' When no part is negative, a W already in the combo is kept and any other text
                ' becomes E. A positive input therefore never replaces a west choice the user
                ' already made. The latitude block below does the same with S and N.
                If comboLon2.Text = "W" Then
                    comboLon2.Text = "W"
                Else : comboLon2.Text = "E"
                End If
            End If
            If latgrad < 0 Or latmin < 0 Or latseg < 0 Then
                If latgrad < 0 Then latgrad = -latgrad
                If latmin < 0 Then latmin = -latmin
                If latseg < 0 Then latseg = -latseg
                comboLat2.Text = "S"
            Else
                If comboLat2.Text = "S" Then
                    comboLat2.Text = "S"
                Else : comboLat2.Text = "N"
                End If
            End If
            ' Out-of-range degrees or minutes are replaced by zero rather than rejected, so a
            ' longitude of 400 is shown as 000.
            If longrad < -360 Or longrad > 360 Then longrad = 0
            If lonmin < -60 Or lonmin > 60 Then lonmin = 0
            Textgradolon2.Text = Format(longrad, "000")
            textminlon2.Text = Format(lonmin, "00")
            ' The ellipsoidal height further down is written with three decimals in every
            ' notation.
            textseglon2.Text = Format(lonseg, "00.00000") : rutpunto(textseglon2.Text)
            If latgrad < -90 Or latgrad > 90 Then latgrad = 0
            If latmin < -60 Or latmin > 60 Then latmin = 0
            textgradolat2.Text = Format(latgrad, "00")
            textminlat2.Text = Format(latmin, "00")
            textSeglat2.Text = Format(latseg, "00.00000") : rutpunto(textSeglat2.Text)
            textHelip2.Text = Format(cotaelip, "0.000") : rutpunto(textHelip2.Text)
        End If
        ' Whole degrees plus decimal minutes, with the seconds box hidden by the layout for this
        ' notation.
        If combogrados2.Text = frase2 Then
            If longrad = 0 And lonmin = 0 And lonseg = 0 And latgrad = 0 And latmin = 0 And latseg = 0 Then Exit Sub
            If longrad < 0 Or lonmin < 0 Or lonseg < 0 Then
                If longrad < 0 Then longrad = -longrad
                If lonmin < 0 Then lonmin = -lonmin
                If lonseg < 0 Then lonseg = -lonseg
                comboLon2.Text = "W"
            Else
                If comboLon2.Text = "W" Then
                    comboLon2.Text = "W"
                Else : comboLon2.Text = "E"
                End If
            End If
            If latgrad < 0 Or latmin < 0 Or latseg < 0 Then
                If latgrad < 0 Then latgrad = -latgrad
                If latmin < 0 Then latmin = -latmin
                If latseg < 0 Then latseg = -latseg
                comboLat2.Text = "S"
            Else
                If comboLat2.Text = "S" Then
                    comboLat2.Text = "S"
                Else : comboLat2.Text = "N"
                End If
            End If
            ' Minutes are not range-checked in this notation; only degrees are limited to ±360 for
            ' longitude and ±90 for latitude.
            If longrad < -360 Or longrad > 360 Then longrad = 0
            Textgradolon2.Text = Format(longrad, "000")
            ' Seconds are folded into minutes: 30' 30" gives 30.5, written as 30.5000000.
            lon = lonmin + (lonseg / 60)
            textminlon2.Text = Format(lon, "00.0000000") : rutpunto(textminlon2.Text)
            If latgrad < -90 Or latgrad > 90 Then latgrad = 0
            textgradolat2.Text = Format(latgrad, "00")
            lat = latmin + (latseg / 60)
            textminlat2.Text = Format(lat, "00.0000000") : rutpunto(textminlat2.Text)
            textHelip2.Text = Format(cotaelip, "0.000") : rutpunto(textHelip2.Text)
        End If
        ' Decimal degrees only; the minute and second boxes are hidden for this notation.
        If combogrados2.Text = frase3 Then
            ' This format returns only when every degree, minute and second part is zero.
            If longrad = 0 And latgrad = 0 And lonmin = 0 And lonseg = 0 And latmin = 0 And latseg = 0 Then
                Exit Sub
            End If
            If longrad < 0 Or lonmin < 0 Or lonseg < 0 Then
                If longrad < 0 Then longrad = -longrad
                If lonmin < 0 Then lonmin = -lonmin
                If lonseg < 0 Then lonseg = -lonseg
                comboLon2.Text = "W"
            Else
                If comboLon2.Text = "W" Then
                    comboLon2.Text = "W"
                Else : comboLon2.Text = "E"
                End If
            End If
            If latgrad < 0 Or latmin < 0 Or latseg < 0 Then
                If latgrad < 0 Then latgrad = -latgrad
                If latmin < 0 Then latmin = -latmin
                If latseg < 0 Then latseg = -latseg
                comboLat2.Text = "S"
            Else
                If comboLat2.Text = "S" Then
                    comboLat2.Text = "S"
                Else : comboLat2.Text = "N"
                End If
            End If
            ' Degrees are built from the unsigned parts, so the hemisphere combo carries the sign.
            ' For example 3°30'36" gives minutes 30 + 36/60 = 30.6, then degrees 3 + 30.6/60 =
            ' 3.51, written as 003.510000000.
            lon = lonmin + (lonseg / 60)
            ' No range check is made here, unlike the other two notations.
            longrad = longrad + lon / 60
            Textgradolon2.Text = Format(longrad, "000.000000000") : rutpunto(Textgradolon2.Text)
            lat = latmin + (latseg / 60)
            latgrad = latgrad + lat / 60
            textgradolat2.Text = Format(latgrad, "00.000000000") : rutpunto(textgradolat2.Text)
            textHelip2.Text = Format(cotaelip, "0.000") : rutpunto(textHelip2.Text)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Lays out input set 1 for the notation text given. Each unit label is placed at the right
    ''' edge of its box: 63+35 = 98, 111+35 = 146, 159+65 = 224. MaxLength limits typing to match,
    ''' for example 3 digits for longitude degrees and 2 for latitude degrees. An unknown notation
    ''' leaves the layout as it was.
    ''' </summary>
    Private Sub enseña_casillas_geodesica1(ByVal formato As String)
        If formato = frase1 Then
            textgradolon1.Visible = True : textgradolon1.Left = 63 : textgradolon1.Top = 48
            textgradolon1.Width = 35
            textminlon1.Visible = True : textminlon1.Left = 111 : textminlon1.Top = 48
            textminlon1.Width = 35
            textseglon1.Visible = True : textseglon1.Left = 159 : textseglon1.Top = 48
            textseglon1.Width = 65
            lb11.Visible = True : lb11.Left = 98 : lb11.Top = 45
            lb12.Visible = True : lb12.Left = 146 : lb12.Top = 45
            lb13.Visible = True : lb13.Left = 224 : lb13.Top = 45
            ' Longitude degrees allow 3 characters because they reach 360, and latitude degrees
            ' allow 2 because they reach 90.
            textgradolon1.MaxLength = 3 : textminlon1.MaxLength = 2
            textgradolat1.Visible = True : textgradolat1.Left = 63 : textgradolat1.Top = 81
            textgradolat1.Width = 35
            textminlat1.Visible = True : textminlat1.Left = 111 : textminlat1.Top = 81
            textminlat1.Width = 35
            TextSeglat1.Visible = True : TextSeglat1.Left = 159 : TextSeglat1.Top = 81
            TextSeglat1.Width = 65
            lb14.Visible = True : lb14.Left = 98 : lb14.Top = 79
            lb15.Visible = True : lb15.Left = 146 : lb15.Top = 79
            lb16.Visible = True : lb16.Left = 224 : lb16.Top = 79
            textgradolat1.MaxLength = 2 : textminlat1.MaxLength = 2
        End If

        ' The minutes box widens to 105 and takes up to 14 characters so decimal minutes fit. Its
        ' label moves to 111+105 = 216.
        If formato = frase2 Then
            textgradolon1.Visible = True : textgradolon1.Left = 63 : textgradolon1.Top = 48
            textgradolon1.Width = 35
            textminlon1.Visible = True : textminlon1.Left = 111 : textminlon1.Top = 48
            textminlon1.Width = 105
            textseglon1.Visible = False
            lb11.Visible = True : lb11.Left = 99 : lb11.Top = 45
            lb12.Visible = True : lb12.Left = 216 : lb12.Top = 45
            lb13.Visible = False
            textgradolon1.MaxLength = 3 : textminlon1.MaxLength = 14
            textgradolat1.Visible = True : textgradolat1.Left = 63 : textgradolat1.Top = 81
            textgradolat1.Width = 35
            textminlat1.Visible = True : textminlat1.Left = 111 : textminlat1.Top = 81
            textminlat1.Width = 105
            TextSeglat1.Visible = False
            lb14.Visible = True : lb14.Left = 99 : lb14.Top = 79
            lb15.Visible = True : lb15.Left = 216 : lb15.Top = 79
            lb16.Visible = False
            textgradolat1.MaxLength = 2 : textminlat1.MaxLength = 14
        End If

        ' Only the degree boxes remain, widened to 135 with room for 14 characters. The degree
        ' label sits at 63+135 = 198.
        If formato = frase3 Then
            textgradolon1.Visible = True : textgradolon1.Left = 63 : textgradolon1.Top = 48
            textgradolon1.Width = 135
            textminlon1.Visible = False
            textseglon1.Visible = False
            lb11.Visible = True : lb11.Left = 198 : lb11.Top = 45
            lb12.Visible = False
            lb13.Visible = False
            textgradolon1.MaxLength = 14
            textgradolat1.Visible = True : textgradolat1.Left = 63 : textgradolat1.Top = 81
            textgradolat1.Width = 135
            textminlat1.Visible = False
            TextSeglat1.Visible = False
            lb14.Visible = True : lb14.Left = 198 : lb14.Top = 79
            lb15.Visible = False
            lb16.Visible = False
            textgradolat1.MaxLength = 14
        End If
    End Sub

    ''' <summary>
    ''' Same geometry as the set-1 layout, applied to set 2, which rut_enseñadatos_geodesica2 fills.
    ''' Calling this with the notation in combogrados2 keeps the written boxes visible.
    ''' </summary>
    Private Sub enseña_casillas_geodesica2(ByVal formato As String)
        If formato = frase1 Then
            Textgradolon2.Visible = True : Textgradolon2.Left = 63 : Textgradolon2.Top = 48
            Textgradolon2.Width = 35
            textminlon2.Visible = True : textminlon2.Left = 111 : textminlon2.Top = 48
            textminlon2.Width = 35
            textseglon2.Visible = True : textseglon2.Left = 159 : textseglon2.Top = 48
            textseglon2.Width = 65
            lb21.Visible = True : lb21.Left = 98 : lb21.Top = 45
            lb22.Visible = True : lb22.Left = 146 : lb22.Top = 45
            lb23.Visible = True : lb23.Left = 224 : lb23.Top = 45
            Textgradolon2.MaxLength = 3 : textminlon2.MaxLength = 2
            textgradolat2.Visible = True : textgradolat2.Left = 63 : textgradolat2.Top = 81
            textgradolat2.Width = 35
            textminlat2.Visible = True : textminlat2.Left = 111 : textminlat2.Top = 81
            textminlat2.Width = 35
            textSeglat2.Visible = True : textSeglat2.Left = 159 : textSeglat2.Top = 81
            textSeglat2.Width = 65
            lb24.Visible = True : lb24.Left = 98 : lb24.Top = 79
            lb25.Visible = True : lb25.Left = 146 : lb25.Top = 79
            lb26.Visible = True : lb26.Left = 224 : lb26.Top = 79
            textgradolat2.MaxLength = 2 : textminlat2.MaxLength = 2
        End If

        ' Decimal-minute layout for set 2, matching what rut_enseñadatos_geodesica2 writes for
        ' frase2.
        If formato = frase2 Then
            Textgradolon2.Visible = True : Textgradolon2.Left = 63 : Textgradolon2.Top = 48
            Textgradolon2.Width = 35
            textminlon2.Visible = True : textminlon2.Left = 111 : textminlon2.Top = 48
            textminlon2.Width = 105
            textseglon2.Visible = False
            lb21.Visible = True : lb21.Left = 99 : lb21.Top = 45
            lb22.Visible = True : lb22.Left = 216 : lb22.Top = 45
            lb23.Visible = False
            Textgradolon2.MaxLength = 3 : textminlon2.MaxLength = 14
            textgradolat2.Visible = True : textgradolat2.Left = 63 : textgradolat2.Top = 81
            textgradolat2.Width = 35
            textminlat2.Visible = True : textminlat2.Left = 111 : textminlat2.Top = 81
            textminlat2.Width = 105
            textSeglat2.Visible = False
            lb24.Visible = True : lb24.Left = 99 : lb24.Top = 79
            lb25.Visible = True : lb25.Left = 216 : lb25.Top = 79
            lb26.Visible = False
            textgradolat2.MaxLength = 2 : textminlat2.MaxLength = 14
        End If

        ' Decimal-degree layout for set 2: only the degree boxes stay visible.
        If formato = frase3 Then
            Textgradolon2.Visible = True : Textgradolon2.Left = 63 : Textgradolon2.Top = 48
            Textgradolon2.Width = 135
            textminlon2.Visible = False
            textseglon2.Visible = False
            lb21.Visible = True : lb21.Left = 198 : lb21.Top = 45
            lb22.Visible = False
            lb23.Visible = False
            Textgradolon2.MaxLength = 14
            textgradolat2.Visible = True : textgradolat2.Left = 63 : textgradolat2.Top = 81
            textgradolat2.Width = 135
            textminlat2.Visible = False
            textSeglat2.Visible = False
            lb24.Visible = True : lb24.Left = 198 : lb24.Top = 79
            lb25.Visible = False
            lb26.Visible = False
            textgradolat2.MaxLength = 14

        End If

    End Sub



    ''' <summary>
    ''' Fills the ByRef outputs from the first mattabla row whose column 1 equals ComboPais and
    ''' whose columns 5 and 18, joined by "/", equal ComboDatum. If no row matches, every output
    ''' keeps the caller's value. Angles are returned as signed degree, minute and second parts.
    ''' </summary>
    Private Sub rut_buscardatos_proyectada(ByRef tipoproyectadas As String, _
                                 ByRef latcentragrad As Double, ByRef latcentramin As Double, ByRef latcentraseg As Double, _
                                 ByRef loncentragrad As Double, ByRef loncentramin As Double, ByRef loncentraseg As Double, _
                                 ByRef falsonorte As Double, ByRef falsoeste As Double, ByRef factorescala As Double, _
                                 ByRef paralelo1grad As Double, ByRef paralelo1min As Double, ByRef paralelo1seg As Double, _
                                 ByRef paralelo2grad As Double, ByRef paralelo2min As Double, ByRef paralelo2seg As Double)

        Dim grados, minutos, segundos As Double
        Dim N As Integer
        Dim datumabusc As String = "", nombrepro As String = ""
        Dim latcentra, latori As String, loncentra, lonori As String
        Dim paralelo1, paralelo2 As String
        nombrepro = ""
        ' Rows are read from 1 to totmattabla, and the loop stops at the first match, so a later
        ' duplicate row is never used.
        For N = 1 To totmattabla
            ' For example, column 5 "A" and column 18 "B" give "A/B", which must match the combo
            ' text exactly after trimming.
            datumabusc = Trim(mattabla(N, 5)) + "/" + Trim(mattabla(N, 18))
            If Trim(mattabla(N, 1)) = Trim(ComboPais.Text) And datumabusc = Trim(ComboDatum.Text) Then
                tipoproyectadas = Trim(mattabla(N, 3))
                latcentra = Trim(mattabla(N, 6))
                latori = Trim(mattabla(N, 7))
                loncentra = Trim(mattabla(N, 8))
                lonori = Trim(mattabla(N, 9))
                ' Numbers are read with Val, so non-numeric text yields 0.
                falsonorte = Trim(Val(mattabla(N, 10)))
                falsoeste = Trim(Val(mattabla(N, 11)))
                factorescala = Trim(Val(mattabla(N, 12)))
                paralelo1 = Trim(mattabla(N, 16))
                paralelo2 = Trim(mattabla(N, 17))
                rut_descomponer_grados(latcentra, grados, minutos, segundos)
                ' A part is negated only when it is non-zero, so the south sign sits on the first
                ' non-zero part the caller reads; 0° 30' S becomes 0, -30, 0.
                If latori = "S" And grados <> 0 Then
                    latcentragrad = -grados
                Else : latcentragrad = grados
                End If
                If latori = "S" And minutos <> 0 Then
                    latcentramin = -minutos
                Else : latcentramin = minutos
                End If
                If latori = "S" And segundos <> 0 Then
                    latcentraseg = -segundos
                Else : latcentraseg = segundos
                End If

                rut_descomponer_grados(loncentra, grados, minutos, segundos)
                ' Both O and W mark a western longitude.
                If (lonori = "O" Or lonori = "W") And grados <> 0 Then
                    loncentragrad = -grados
                Else : loncentragrad = grados
                End If
                If (lonori = "O" Or lonori = "W") And minutos <> 0 Then
                    loncentramin = -minutos
                Else : loncentramin = minutos
                End If
                If (lonori = "O" Or lonori = "W") And segundos <> 0 Then
                    loncentraseg = -segundos
                Else : loncentraseg = segundos
                End If

                ' A blank parallel leaves its three outputs untouched, so the caller's earlier
                ' values survive.
                If Trim(paralelo1) <> "" Then
                    rut_descomponer_grados(paralelo1, grados, minutos, segundos)
                    ' The hemisphere of a parallel comes from the last character of its own
                    ' string, which rut_descomponer_grados strips before parsing.
                    If Mid(paralelo1, Len(paralelo1), 1) = "S" Then
                        paralelo1grad = -grados : paralelo1min = -minutos : paralelo1seg = -segundos
                    Else : paralelo1grad = grados : paralelo1min = minutos : paralelo1seg = segundos
                    End If
                End If
                If Trim(paralelo2) <> "" Then
                    rut_descomponer_grados(paralelo2, grados, minutos, segundos)
                    If Mid(paralelo2, Len(paralelo2), 1) = "S" Then
                        paralelo2grad = -grados : paralelo2min = -minutos : paralelo2seg = -segundos
                    Else : paralelo2grad = grados : paralelo2min = minutos : paralelo2seg = segundos
                    End If
                End If

                ' Returns straight after the first match.
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Splits an angle string such as 40º25'30.5''N into numeric degrees, minutes and seconds. A
    ''' trailing N, S, E, O or W is dropped, so the sign is up to the caller. Any part that cannot
    ''' be found is returned as 0.
    ''' </summary>
    Private Sub rut_descomponer_grados(ByVal palabra As String, ByRef grados As Double, ByRef minutos As Double, ByRef segundos As Double)
        Dim ori As Integer, barra As Integer, barra2 As Integer, pto As Integer
        Dim grad As String = "", min As String = "", seg As String = ""
        palabra = Trim(palabra)
        ' Empty or blank input gives 0, 0, 0.
        If palabra = "" Then
            grados = 0 : minutos = 0 : segundos = 0
            Exit Sub
        End If
        ' Only the final character is checked, and only after trimming, so "40º N" also loses its
        ' letter.
        If Mid(palabra, Len(palabra), 1) = "N" Or Mid(palabra, Len(palabra), 1) = "S" _
        Or Mid(palabra, Len(palabra), 1) = "E" Or Mid(palabra, Len(palabra), 1) = "O" _
        Or Mid(palabra, Len(palabra), 1) = "W" Then
            palabra = Trim(Mid(palabra, 1, Len(palabra) - 1))
        End If

        ' º marks degrees and a single apostrophe marks minutes. Seconds are marked by two
        ' apostrophes or, failing that, a double quote (Chr(34)).
        ori = InStr(1, palabra, "º", vbTextCompare)
        barra = InStr(1, palabra, "'", vbTextCompare)
        ' When seconds use two apostrophes, the search for a single apostrophe also finds them.
        ' barra then equals barra2 if no separate minute mark comes before them.
        barra2 = InStr(1, palabra, "''", vbTextCompare)
        If barra2 = 0 Then : barra2 = InStr(1, palabra, Chr(34), vbTextCompare) : End If
        pto = InStr(1, palabra, ".", vbTextCompare)

        ' Walking through 40º25'30.5'': ori = 3, barra = 6, barra2 = 11, which gives grad "40",
        ' min "25" from position 4 with length 2, and seg "30.5" from position 7 with length 4.
        If ori <> 0 And barra <> 0 And barra2 <> 0 Then
            grad = Trim(Mid(palabra, 1, ori - 1))
            ' barra = barra2 means no minute mark, so everything between º and the seconds mark is
            ' seconds, as in 40º30''. In the single-line Else, both the minutes and the seconds
            ' assignments belong to the Else branch.
            If barra = barra2 Then seg = Trim(Mid(palabra, ori + 1, barra2 - 1 - ori)) Else min = Trim(Mid(palabra, ori + 1, barra - 1 - ori)) : seg = Trim(Mid(palabra, barra + 1, barra2 - 1 - barra))
        End If
        ' Degrees and minutes only, as in 40º25'.
        If ori <> 0 And barra <> 0 And barra2 = 0 Then
            grad = Mid(palabra, 1, ori - 1) : min = Mid(palabra, ori + 1, barra - 1 - ori)
        End If
        If ori <> 0 And barra = 0 And barra2 = 0 Then
            grad = Mid(palabra, 1, ori - 1)
        End If
        ' Text with no marks at all is read whole as degrees, which covers decimal degrees such as
        ' 40.4247. Any other mix of marks, such as a minute mark without º, leaves all three at 0.
        If ori = 0 And barra = 0 And barra2 = 0 Then
            grad = palabra
        End If
        ' Val reads the leading number and uses a period as the decimal point.
        grados = Val(grad) : minutos = Val(min) : segundos = Val(seg)
    End Sub


    ''' <summary>
    ''' Enter moves focus along set 1 in typing order: degrees, then minutes when the notation has
    ''' them, otherwise the longitude hemisphere combo. Other keys pass through unchanged.
    ''' </summary>
    Private Sub textgradolon1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textgradolon1.KeyPress
        If Combogrados1.Text = frase1 And e.KeyChar = Chr(13) Then : textminlon1.Focus() : End If
        If Combogrados1.Text = frase2 And e.KeyChar = Chr(13) Then : textminlon1.Focus() : End If
        If Combogrados1.Text = frase3 And e.KeyChar = Chr(13) Then : comboLon1.Focus() : End If
    End Sub

    ''' <summary>
    ''' In DMS notation Enter goes on to seconds. With decimal minutes it goes to the hemisphere
    ''' combo. In decimal degrees this box is hidden.
    ''' </summary>
    Private Sub textminlon1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textminlon1.KeyPress
        If Combogrados1.Text = frase1 Then
            If e.KeyChar = Chr(13) Then : textseglon1.Focus() : End If
        End If
        If Combogrados1.Text = frase2 Then
            If e.KeyChar = Chr(13) Then : comboLon1.Focus() : End If
        End If
    End Sub

    ''' <summary>
    ''' After seconds, Enter goes to the longitude hemisphere combo in every notation.
    ''' </summary>
    Private Sub textseglon1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textseglon1.KeyPress
        If e.KeyChar = Chr(13) Then : comboLon1.Focus() : End If
    End Sub
    ''' <summary>
    ''' The longitude hemisphere combo passes focus to latitude degrees, which starts the latitude
    ''' chain.
    ''' </summary>
    Private Sub comboLon1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles comboLon1.KeyPress
        If e.KeyChar = Chr(13) Then : textgradolat1.Focus() : End If
    End Sub
    Private Sub textgradolat1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textgradolat1.KeyPress
        If Combogrados1.Text = frase1 And e.KeyChar = Chr(13) Then : textminlat1.Focus() : End If
        If Combogrados1.Text = frase2 And e.KeyChar = Chr(13) Then : textminlat1.Focus() : End If
        If Combogrados1.Text = frase3 And e.KeyChar = Chr(13) Then : comboLat1.Focus() : End If
    End Sub

    Private Sub textminlat1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles textminlat1.KeyPress
        If Combogrados1.Text = frase1 Then
            If e.KeyChar = Chr(13) Then : TextSeglat1.Focus() : End If
        End If
        If Combogrados1.Text = frase2 Then
            If e.KeyChar = Chr(13) Then : comboLat1.Focus() : End If
        End If
    End Sub
    Private Sub TextSeglat1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextSeglat1.KeyPress
        If e.KeyChar = Chr(13) Then : comboLat1.Focus() : End If
    End Sub
    ''' <summary>
    ''' The latitude hemisphere combo ends the coordinate chain by moving focus to the height box.
    ''' </summary>
    Private Sub comboLat1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles comboLat1.KeyPress
        If e.KeyChar = Chr(13) Then : TextHelip1.Focus() : End If
    End Sub

End Class
