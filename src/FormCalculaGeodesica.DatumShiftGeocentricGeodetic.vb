' Turns the coordinates typed on one side of the form into another coordinate type on the other
' side, with direccion "iz_de" reading side 1 and writing side 2 and any other value going the
' opposite way. Every path passes through Cartesian X, Y, Z: geodetic input is converted with
' trans_Geodesicas_Geocentricas, projected input is first inverted to geodetic, and then
' trans_Geocentricas_Geocentricas moves the point between the two sides' systems before it is
' converted on to geodetic or projected form when the target needs it. Every side 1 geodetic
' conversion runs with the shared ambito field set to "global" and every side 2 one with "local".
' ambito is reassigned just before each call, because a single routine can need both values in
' turn. Blank Cartesian or projected boxes, or a False flag from the geodetic readers, end a
' routine before anything is written.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Moves an X, Y, Z triple from one side's Cartesian boxes through
    ''' trans_Geocentricas_Geocentricas into the other side's boxes: "iz_de" reads the ...1 boxes
    ''' and fills the ...2 boxes, and any other string does the reverse.
    ''' </summary>
    Private Sub rutCON_inout_Geocentricas_Geocentricas(ByVal direccion As String)
        ' In both branches the input sits in the _1 variables and the result comes back in the _2
        ' variables, so direccion alone tells trans_Geocentricas_Geocentricas which way to map.
        Dim Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2 As Double
        If direccion = "iz_de" Then
            ' Trim makes a whitespace-only box count as blank, and any one blank box ends the
            ' routine with the other side untouched. Non-numeric text is not caught here: Val
            ' gives 0 for "abc" and stops at the first character it cannot read, so "12a" gives
            ' 12.
            If Trim(TextXecef1.Text) = "" Or Trim(TextYecef1.Text) = "" Or Trim(TextZecef1.Text) = "" Then Exit Sub
            ' rutpunto runs on each box before Val, which accepts only '.' as the decimal
            ' separator whatever the system culture.
            rutpunto(TextXecef1.Text)
            Xecef_1 = Val(TextXecef1.Text)
            rutpunto(TextYecef1.Text)
            Yecef_1 = Val(TextYecef1.Text)
            rutpunto(TextZecef1.Text)
            Zecef_1 = Val(TextZecef1.Text)


            trans_Geocentricas_Geocentricas(direccion, Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2)


            ' Format rounds to three decimals with the current culture's separator, and rutpunto
            ' then runs on each filled box, as on the read path.
            TextXecef2.Text = Format(Xecef_2, "0.000")
            rutpunto(TextXecef2.Text)
            TextYecef2.Text = Format(Yecef_2, "0.000")
            rutpunto(TextYecef2.Text)
            TextZecef2.Text = Format(Zecef_2, "0.000")
            rutpunto(TextZecef2.Text)
        Else
            ' Reverse run: the ...2 boxes are the input and the result goes back to the ...1 boxes
            ' with the same formatting.
            If Trim(TextXecef2.Text) = "" Or Trim(TextYecef2.Text) = "" Or Trim(TextZecef2.Text) = "" Then Exit Sub
            rutpunto(TextXecef2.Text)
            Xecef_1 = Val(TextXecef2.Text)
            rutpunto(TextYecef2.Text)
            Yecef_1 = Val(TextYecef2.Text)
            rutpunto(TextZecef2.Text)
            Zecef_1 = Val(TextZecef2.Text)

            trans_Geocentricas_Geocentricas(direccion, Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2)

            TextXecef1.Text = Format(Xecef_2, "0.000")
            rutpunto(TextXecef1.Text)
            TextYecef1.Text = Format(Yecef_2, "0.000")
            rutpunto(TextYecef1.Text)
            TextZecef1.Text = Format(Zecef_2, "0.000")
            rutpunto(TextZecef1.Text)
        End If
    End Sub


    ''' <summary>
    ''' Geodetic side 1 becomes Cartesian side 2 for "iz_de", otherwise Cartesian side 2 becomes
    ''' geodetic side 1. The parameter has no type, so direccion is an Object compared with the
    ''' string "iz_de".
    ''' </summary>
    Private Sub rutCON_inout_Geodesicas_Geocentricas(ByVal direccion)
        Dim W As Boolean
        Dim W1 As String
        Dim Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2 As Double
        Dim Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1, Se_Pe_2, Se_Pa_2 As Double



        Dim grados_1, minutos_1, segundos_1, Lat_1, lon_1, EleP_1 As Double
        Dim grados_2, minutos_2, segundos_2, Lat_2, lon_2, EleP_2 As Double

        If direccion = "iz_de" Then
            W1 = Combogrados1.Text
            ' The reader is given the Combogrados1 text, fills the six angle values plus Se_Pe_1
            ' and Se_Pa_1, and sets W; a False W ends the routine with nothing written.
            rut_obtenervaloresGeodesica_entrada1(W1, W, grados_1, minutos_1, segundos_1, Lat_1, lon_1, EleP_1, Se_Pe_1, Se_Pa_1)
            If W = False Then Exit Sub

            ' Signs are applied to copies, so the _1 values stay exactly as the reader returned
            ' them.
            grados_2 = grados_1
            minutos_2 = minutos_1
            segundos_2 = segundos_1
            Lat_2 = Lat_1
            lon_2 = lon_1
            EleP_2 = EleP_1
            Se_Pe_2 = Se_Pe_1

            ' A "W" in comboLon1 negates the first triple and an "S" in comboLat1 the second, each
            ' part on its own: 3, 41, 12 with "W" becomes -3, -41, -12, so degrees, minutes and
            ' seconds all carry the sign. The <> 0 guards stop a zero part from turning into
            ' negative zero.
            If comboLon1.Text = "W" Then
                If grados_2 <> 0 Then grados_2 = -grados_2
                If minutos_2 <> 0 Then minutos_2 = -minutos_2
                If segundos_2 <> 0 Then segundos_2 = -segundos_2
            End If
            If comboLat1.Text = "S" Then
                If Lat_2 <> 0 Then Lat_2 = -Lat_2
                If lon_2 <> 0 Then lon_2 = -lon_2
                If EleP_2 <> 0 Then EleP_2 = -EleP_2
            End If

            ' Side 1 geodetic values are always converted with "global" in this set of routines.
            ambito = "global"
            trans_Geodesicas_Geocentricas(ambito, grados_2, minutos_2, segundos_2, Lat_2, lon_2, EleP_2, Se_Pe_2, Se_Pa_2, Xecef_1, Yecef_1, Zecef_1)

            Xecef_2 = Xecef_1 : Yecef_2 = Yecef_1 : Zecef_2 = Zecef_1
            Xecef_1 = Xecef_2 : Yecef_1 = Yecef_2 : Zecef_1 = Zecef_2

            ' The geocentric result is already in Xecef_1, the slots the shift reads, so the shift
            ' runs directly and its Xecef_2 output fills the side 2 boxes.
            trans_Geocentricas_Geocentricas(direccion, Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2)

            TextXecef2.Text = Format(Xecef_2, "0.000")
            rutpunto(TextXecef2.Text)
            TextYecef2.Text = Format(Yecef_2, "0.000")
            rutpunto(TextYecef2.Text)
            TextZecef2.Text = Format(Zecef_2, "0.000")
            rutpunto(TextZecef2.Text)
        Else
            If Trim(TextXecef2.Text) = "" Or Trim(TextYecef2.Text) = "" Or Trim(TextZecef2.Text) = "" Then Exit Sub
            rutpunto(TextXecef2.Text)
            Xecef_1 = Val(TextXecef2.Text)
            rutpunto(TextYecef2.Text)
            Yecef_1 = Val(TextYecef2.Text)
            rutpunto(TextZecef2.Text)
            Zecef_1 = Val(TextZecef2.Text)


            trans_Geocentricas_Geocentricas(direccion, Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2)

            ' The shift writes into the _2 variables but the geodetic conversion is handed the _1
            ' variables, so the result must be copied back first; without it the unshifted side 2
            ' point would be converted.
            Xecef_1 = Xecef_2 : Yecef_1 = Yecef_2 : Zecef_1 = Zecef_2

            ambito = "global"
            ' The seven outputs go to rut_enseñadatos_geodesica1 in the same order; no hemisphere
            ' combo is consulted on this way out.
            trans_Geocentricas_Geodesicas(ambito, Xecef_1, Yecef_1, Zecef_1, lon_1, Lat_1, EleP_1, Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1)

            rut_enseñadatos_geodesica1(lon_1, Lat_1, EleP_1, Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1)

        End If
    End Sub

    ''' <summary>
    ''' Mirror of the previous routine with the sides swapped: Cartesian side 1 becomes geodetic
    ''' side 2 through "local", and geodetic side 2 returns to Cartesian side 1.
    ''' </summary>
    Private Sub rutCON_inout_Geocentricas_Geodesicas(ByVal direccion)
        Dim W As Boolean
        Dim W1 As String
        Dim Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2 As Double
        Dim Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1, Se_Pe_2, Se_Pa_2 As Double


        Dim grados_1, minutos_1, segundos_1, Lat_1, lon_1, EleP_1 As Double
        Dim grados_2, minutos_2, segundos_2, Lat_2, lon_2, EleP_2 As Double

        If direccion = "iz_de" Then
            If Trim(TextXecef1.Text) = "" Or Trim(TextYecef1.Text) = "" Or Trim(TextZecef1.Text) = "" Then Exit Sub
            rutpunto(TextXecef1.Text)
            Xecef_1 = Val(TextXecef1.Text)
            rutpunto(TextYecef1.Text)
            Yecef_1 = Val(TextYecef1.Text)
            rutpunto(TextZecef1.Text)
            Zecef_1 = Val(TextZecef1.Text)

            trans_Geocentricas_Geocentricas(direccion, Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2)

            ' Same hand-off: the shifted point moves into the _1 slots that the geodetic
            ' conversion reads.
            Xecef_1 = Xecef_2 : Yecef_1 = Yecef_2 : Zecef_1 = Zecef_2

            ambito = "local"
            trans_Geocentricas_Geodesicas(ambito, Xecef_1, Yecef_1, Zecef_1, lon_1, Lat_1, EleP_1, Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1)

            rut_enseñadatos_geodesica2(lon_1, Lat_1, EleP_1, Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1)

        Else
            ' Side 2 reader, driven by the combogrados2 text; it takes one argument fewer than the
            ' side 1 reader, and a False W ends the routine.
            W1 = combogrados2.Text
            rut_obtenervaloresGeodesica_entrada2(W1, W, grados_1, minutos_1, segundos_1, Lat_1, lon_1, EleP_1, Se_Pe_1)
            If W = False Then Exit Sub

            grados_2 = grados_1
            minutos_2 = minutos_1
            segundos_2 = segundos_1
            Lat_2 = Lat_1
            lon_2 = lon_1
            EleP_2 = EleP_1
            Se_Pe_2 = Se_Pe_1

            ' Same hemisphere rule as side 1, read from comboLon2 and comboLat2.
            If comboLon2.Text = "W" Then
                If grados_2 <> 0 Then grados_2 = -grados_2
                If minutos_2 <> 0 Then minutos_2 = -minutos_2
                If segundos_2 <> 0 Then segundos_2 = -segundos_2
            End If
            If comboLat2.Text = "S" Then
                If Lat_2 <> 0 Then Lat_2 = -Lat_2
                If lon_2 <> 0 Then lon_2 = -lon_2
                If EleP_2 <> 0 Then EleP_2 = -EleP_2
            End If


            ambito = "local"
            trans_Geodesicas_Geocentricas(ambito, grados_2, minutos_2, segundos_2, Lat_2, lon_2, EleP_2, Se_Pe_2, Se_Pa_2, Xecef_1, Yecef_1, Zecef_1)

            Xecef_2 = Xecef_1 : Yecef_2 = Yecef_1 : Zecef_2 = Zecef_1

            Xecef_1 = Xecef_2 : Yecef_1 = Yecef_2 : Zecef_1 = Zecef_2

            ' With direccion other than "iz_de" the shift maps from side 2's system to side 1's,
            ' and the result fills the ...1 Cartesian boxes.
            trans_Geocentricas_Geocentricas(direccion, Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2)

            TextXecef1.Text = Format(Xecef_2, "0.000")
            rutpunto(TextXecef1.Text)
            TextYecef1.Text = Format(Yecef_2, "0.000")
            rutpunto(TextYecef1.Text)
            TextZecef1.Text = Format(Zecef_2, "0.000")
            rutpunto(TextZecef1.Text)
        End If

    End Sub

    ''' <summary>
    ''' Geodetic to geodetic across the sides, always through Cartesian: geodetic to X, Y, Z with
    ''' the source side's ambito, the shift, then back to geodetic with the target side's ambito.
    ''' ambito is switched between the two conversions, so its order must follow the direction.
    ''' </summary>
    Private Sub rutCON_inout_Geodesicas_Geodesicas(ByVal direccion)
        Dim W As Boolean
        Dim W1 As String
        Dim grados_1, minutos_1, segundos_1, Lat_1, lon_1, EleP_1 As Double
        Dim grados_2, minutos_2, segundos_2, Lat_2, lon_2, EleP_2 As Double
        Dim Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1, Se_Pe_2, Se_Pa_2 As Double

        Dim Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2 As Double

        If direccion = "iz_de" Then
            W1 = Combogrados1.Text
            rut_obtenervaloresGeodesica_entrada1(W1, W, grados_1, minutos_1, segundos_1, Lat_1, lon_1, EleP_1, Se_Pe_1, Se_Pa_1)
            If W = False Then Exit Sub

            grados_2 = grados_1
            minutos_2 = minutos_1
            segundos_2 = segundos_1
            Lat_2 = Lat_1
            lon_2 = lon_1
            EleP_2 = EleP_1
            Se_Pe_2 = Se_Pe_1

            If comboLon1.Text = "W" Then
                If grados_2 <> 0 Then grados_2 = -grados_2
                If minutos_2 <> 0 Then minutos_2 = -minutos_2
                If segundos_2 <> 0 Then segundos_2 = -segundos_2
            End If
            If comboLat1.Text = "S" Then
                If Lat_2 <> 0 Then Lat_2 = -Lat_2
                If lon_2 <> 0 Then lon_2 = -lon_2
                If EleP_2 <> 0 Then EleP_2 = -EleP_2
            End If

            ambito = "global"
            trans_Geodesicas_Geocentricas(ambito, grados_2, minutos_2, segundos_2, Lat_2, lon_2, EleP_2, Se_Pe_2, Se_Pa_2, Xecef_1, Yecef_1, Zecef_1)

            Xecef_2 = Xecef_1 : Yecef_2 = Yecef_1 : Zecef_2 = Zecef_1

            Xecef_1 = Xecef_2 : Yecef_1 = Yecef_2 : Zecef_1 = Zecef_2


            trans_Geocentricas_Geocentricas(direccion, Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2)

            ' Copy-back before the second conversion, which reads the _1 slots.
            Xecef_1 = Xecef_2 : Yecef_1 = Yecef_2 : Zecef_1 = Zecef_2

            ' ambito changes from "global" to "local" here because the result belongs to side 2;
            ' leaving "global" would convert the shifted point with side 1's setting.
            ambito = "local"
            trans_Geocentricas_Geodesicas(ambito, Xecef_1, Yecef_1, Zecef_1, lon_1, Lat_1, EleP_1, Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1)

            rut_enseñadatos_geodesica2(lon_1, Lat_1, EleP_1, Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1)

        Else
            W1 = combogrados2.Text
            rut_obtenervaloresGeodesica_entrada2(W1, W, grados_1, minutos_1, segundos_1, Lat_1, lon_1, EleP_1, Se_Pe_1)
            If W = False Then Exit Sub

            grados_2 = grados_1
            minutos_2 = minutos_1
            segundos_2 = segundos_1
            Lat_2 = Lat_1
            lon_2 = lon_1
            EleP_2 = EleP_1
            Se_Pe_2 = Se_Pe_1

            If comboLon2.Text = "W" Then
                If grados_2 <> 0 Then grados_2 = -grados_2
                If minutos_2 <> 0 Then minutos_2 = -minutos_2
                If segundos_2 <> 0 Then segundos_2 = -segundos_2
            End If
            If comboLat2.Text = "S" Then
                If Lat_2 <> 0 Then Lat_2 = -Lat_2
                If lon_2 <> 0 Then lon_2 = -lon_2
                If EleP_2 <> 0 Then EleP_2 = -EleP_2
            End If


            ambito = "local"
            trans_Geodesicas_Geocentricas(ambito, grados_2, minutos_2, segundos_2, Lat_2, lon_2, EleP_2, Se_Pe_2, Se_Pa_2, Xecef_1, Yecef_1, Zecef_1)


            Xecef_2 = Xecef_1 : Yecef_2 = Yecef_1 : Zecef_2 = Zecef_1

            Xecef_1 = Xecef_2 : Yecef_1 = Yecef_2 : Zecef_1 = Zecef_2

            trans_Geocentricas_Geocentricas(direccion, Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2)


            Xecef_1 = Xecef_2 : Yecef_1 = Yecef_2 : Zecef_1 = Zecef_2
            ' Back to "global" for the side 1 display, after the shift has run.
            ambito = "global"
            trans_Geocentricas_Geodesicas(ambito, Xecef_1, Yecef_1, Zecef_1, lon_1, Lat_1, EleP_1, Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1)

            rut_enseñadatos_geodesica1(lon_1, Lat_1, EleP_1, Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1)
        End If

    End Sub

    ''' <summary>
    ''' Cartesian side 1 to projected side 2 for "iz_de": Cartesian, shift, geodetic "local",
    ''' projection. The reverse inverts the projection, returns to Cartesian with "local", shifts,
    ''' and writes the ...1 Cartesian boxes. Both branches also fill TextKK2 and the TextWW...2
    ''' boxes from the projection's extra outputs.
    ''' </summary>
    Private Sub rutCON_inout_Geocentricas_Proyectadas(ByVal direccion)
        Dim Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2 As Double
        Dim grados_1, minutos_1, segundos_1, Lat_1, lon_1, EleP_1 As Double
        Dim grados_2, minutos_2, segundos_2, Lat_2, lon_2, EleP_2, K_2 As Double
        Dim grados_p, minutos_p, segundos_p As Double
        Dim Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1, Se_Pe_2, Se_Pa_2 As Double


        Dim Xp, Yp, Zp As Double
        If direccion = "iz_de" Then
            If Trim(TextXecef1.Text) = "" Or Trim(TextYecef1.Text) = "" Or Trim(TextZecef1.Text) = "" Then Exit Sub
            rutpunto(TextXecef1.Text)
            Xecef_1 = Val(TextXecef1.Text)
            rutpunto(TextYecef1.Text)
            Yecef_1 = Val(TextYecef1.Text)
            rutpunto(TextZecef1.Text)
            Zecef_1 = Val(TextZecef1.Text)

            trans_Geocentricas_Geocentricas(direccion, Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2)
            Xecef_1 = Xecef_2 : Yecef_1 = Yecef_2 : Zecef_1 = Zecef_2

            ambito = "local"
            trans_Geocentricas_Geodesicas(ambito, Xecef_1, Yecef_1, Zecef_1, lon_1, Lat_1, EleP_1, Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1)


            ' The geodetic outputs are re-slotted by position for trans_Geodesicas_Proyectadas:
            ' the three values written first move to grados_1, minutos_1, segundos_1 and the next
            ' three to Lat_1, lon_1, EleP_1, so after this the names no longer match what
            ' trans_Geocentricas_Geodesicas put in them. Statement order matters: Lat_1 and lon_1
            ' are copied out here before the following statements overwrite them.
            grados_1 = lon_1 : minutos_1 = Lat_1 : segundos_1 = EleP_1
            Lat_1 = Se_Pe_1 : lon_1 = Se_Pa_1 : EleP_1 = Se_Pf_1

            ambito = "local"
            ' ZONA_UTM_1 from the geodetic conversion is passed along; the projection returns Xp,
            ' Yp, Zp plus K_2 and a degree, minute, second triple.
            trans_Geodesicas_Proyectadas(ambito, grados_1, minutos_1, segundos_1, Lat_1, lon_1, EleP_1, ZONA_UTM_1, Xp, Yp, Zp, K_2, grados_p, minutos_p, segundos_p)
            textX2p.Text = Format(Xp, "0.000")
            textY2p.Text = Format(Yp, "0.000")
            textZ2p.Text = Format(Zp, "0.000")
            ' K_2 is shown to eight decimals. Str puts a leading space before a non-negative
            ' number, so 12 shows as " 12"; minutes are padded to two digits and seconds to 00.00,
            ' so 5 and 3.456 show as 05 and 03.46 with the culture's separator.
            TextKK2.Text = Format(K_2, "0.00000000")
            TextWWgrad2.Text = Str(grados_p)
            TextWWmin2.Text = Format(minutos_p, "00")
            TextWWseg2.Text = Format(segundos_p, "00.00")

        Else
            ' The reverse starts from the projected boxes, and any blank one ends it.
            If Trim(textX2p.Text) = "" Or Trim(textY2p.Text) = "" Or Trim(textZ2p.Text) = "" Then Exit Sub
            rutpunto(textX2p.Text)
            Xp = Val(textX2p.Text)
            rutpunto(textY2p.Text)
            Yp = Val(textY2p.Text)
            rutpunto(textZ2p.Text)
            Zp = Val(textZ2p.Text)


            ambito = "local"
            ' The inverse projection also returns K_2 and the WW triple, which are shown at once,
            ' so those side 2 boxes match the point just read.
            trans_Proyectadas_Geodesicas(ambito, Xp, Yp, Zp, grados_1, minutos_1, segundos_1, Lat_1, lon_1, EleP_1, ZONA_UTM_1, K_2, grados_p, minutos_p, segundos_p)

            TextKK2.Text = Format(K_2, "0.00000000")
            TextWWgrad2.Text = Str(grados_p)
            TextWWmin2.Text = Format(minutos_p, "00")
            TextWWseg2.Text = Format(segundos_p, "00.00")

            grados_2 = grados_1 : minutos_2 = minutos_1 : segundos_2 = segundos_1
            ' The inverse projection's seventh output takes the Se_Pe slot that the typed path
            ' fills from the form. No hemisphere combo is consulted, so whatever signs
            ' trans_Proyectadas_Geodesicas returns pass through unchanged.
            Lat_2 = Lat_1 : lon_2 = lon_1 : EleP_2 = EleP_1 : Se_Pe_2 = ZONA_UTM_1

            ambito = "local"
            trans_Geodesicas_Geocentricas(ambito, grados_2, minutos_2, segundos_2, Lat_2, lon_2, EleP_2, Se_Pe_2, Se_Pa_2, Xecef_1, Yecef_1, Zecef_1)

            Xecef_2 = Xecef_1 : Yecef_2 = Yecef_1 : Zecef_2 = Zecef_1

            Xecef_1 = Xecef_2 : Yecef_1 = Yecef_2 : Zecef_1 = Zecef_2

            ' The shift maps toward side 1, and the result fills the ...1 Cartesian boxes.
            trans_Geocentricas_Geocentricas(direccion, Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2)


            TextXecef1.Text = Format(Xecef_2, "0.000")
            rutpunto(TextXecef1.Text)
            TextYecef1.Text = Format(Yecef_2, "0.000")
            rutpunto(TextYecef1.Text)
            TextZecef1.Text = Format(Zecef_2, "0.000")
            rutpunto(TextZecef1.Text)
        End If


    End Sub

    ''' <summary>
    ''' Geodetic side 1 to projected side 2 and back, combining the geodetic sign handling with the
    ''' projection steps: geodetic "global", Cartesian, shift, geodetic "local", projection. The
    ''' reverse ends with geodetic "global" shown through rut_enseñadatos_geodesica1.
    ''' </summary>
    Private Sub rutCON_inout_Geodesicas_Proyectadas(ByVal direccion)
        Dim W As Boolean
        Dim W1 As String
        Dim grados_1, minutos_1, segundos_1, Lat_1, lon_1, EleP_1 As Double
        Dim grados_2, minutos_2, segundos_2, Lat_2, lon_2, EleP_2, K_2 As Double
        Dim grados_p, minutos_p, segundos_p As Double
        Dim Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1, Se_Pe_2, Se_Pa_2 As Double

        Dim Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2 As Double

        Dim Xp, Yp, Zp As Double
        If direccion = "iz_de" Then
            W1 = Combogrados1.Text
            rut_obtenervaloresGeodesica_entrada1(W1, W, grados_1, minutos_1, segundos_1, Lat_1, lon_1, EleP_1, Se_Pe_1, Se_Pa_1)
            If W = False Then Exit Sub
            grados_2 = grados_1
            minutos_2 = minutos_1
            segundos_2 = segundos_1
            Lat_2 = Lat_1
            lon_2 = lon_1
            EleP_2 = EleP_1
            Se_Pe_2 = Se_Pe_1
            If comboLon1.Text = "W" Then
                If grados_2 <> 0 Then grados_2 = -grados_2
                If minutos_2 <> 0 Then minutos_2 = -minutos_2
                If segundos_2 <> 0 Then segundos_2 = -segundos_2
            End If
            If comboLat1.Text = "S" Then
                If Lat_2 <> 0 Then Lat_2 = -Lat_2
                If lon_2 <> 0 Then lon_2 = -lon_2
                If EleP_2 <> 0 Then EleP_2 = -EleP_2
            End If

            ambito = "global"
            trans_Geodesicas_Geocentricas(ambito, grados_2, minutos_2, segundos_2, Lat_2, lon_2, EleP_2, Se_Pe_2, Se_Pa_2, Xecef_1, Yecef_1, Zecef_1)

            Xecef_2 = Xecef_1 : Yecef_2 = Yecef_1 : Zecef_2 = Zecef_1

            Xecef_1 = Xecef_2 : Yecef_1 = Yecef_2 : Zecef_1 = Zecef_2

            trans_Geocentricas_Geocentricas(direccion, Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2)

            ' Copy-back so the geodetic conversion reads the shifted point.
            Xecef_1 = Xecef_2 : Yecef_1 = Yecef_2 : Zecef_1 = Zecef_2


            ambito = "local"
            trans_Geocentricas_Geodesicas(ambito, Xecef_1, Yecef_1, Zecef_1, lon_1, Lat_1, EleP_1, Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1)


            ' Same positional re-slotting as in the Cartesian-to-projected routine; the statement
            ' order again keeps Lat_1 and lon_1 until they are copied.
            grados_1 = lon_1 : minutos_1 = Lat_1 : segundos_1 = EleP_1
            Lat_1 = Se_Pe_1 : lon_1 = Se_Pa_1 : EleP_1 = Se_Pf_1

            ambito = "local"
            trans_Geodesicas_Proyectadas(ambito, grados_1, minutos_1, segundos_1, Lat_1, lon_1, EleP_1, ZONA_UTM_1, Xp, Yp, Zp, K_2, grados_p, minutos_p, segundos_p)
            textX2p.Text = Format(Xp, "0.000")
            textY2p.Text = Format(Yp, "0.000")
            textZ2p.Text = Format(Zp, "0.000")
            TextKK2.Text = Format(K_2, "0.00000000")
            TextWWgrad2.Text = Str(grados_p)
            TextWWmin2.Text = Format(minutos_p, "00")
            TextWWseg2.Text = Format(segundos_p, "00.00")
        Else
            If Trim(textX2p.Text) = "" Or Trim(textY2p.Text) = "" Or Trim(textZ2p.Text) = "" Then Exit Sub
            rutpunto(textX2p.Text)
            Xp = Val(textX2p.Text)
            rutpunto(textY2p.Text)
            Yp = Val(textY2p.Text)
            rutpunto(textZ2p.Text)
            Zp = Val(textZ2p.Text)

            ambito = "local"
            trans_Proyectadas_Geodesicas(ambito, Xp, Yp, Zp, grados_1, minutos_1, segundos_1, Lat_1, lon_1, EleP_1, ZONA_UTM_1, K_2, grados_p, minutos_p, segundos_p)

            TextKK2.Text = Format(K_2, "0.00000000")
            TextWWgrad2.Text = Str(grados_p)
            TextWWmin2.Text = Format(minutos_p, "00")
            TextWWseg2.Text = Format(segundos_p, "00.00")

            grados_2 = grados_1 : minutos_2 = minutos_1 : segundos_2 = segundos_1
            Lat_2 = Lat_1 : lon_2 = lon_1 : EleP_2 = EleP_1 : Se_Pe_2 = ZONA_UTM_1

            ambito = "local"
            trans_Geodesicas_Geocentricas(ambito, grados_2, minutos_2, segundos_2, Lat_2, lon_2, EleP_2, Se_Pe_2, Se_Pa_2, Xecef_1, Yecef_1, Zecef_1)

            Xecef_2 = Xecef_1 : Yecef_2 = Yecef_1 : Zecef_2 = Zecef_1

            Xecef_1 = Xecef_2 : Yecef_1 = Yecef_2 : Zecef_1 = Zecef_2

            trans_Geocentricas_Geocentricas(direccion, Xecef_1, Yecef_1, Zecef_1, Xecef_2, Yecef_2, Zecef_2)


            Xecef_1 = Xecef_2 : Yecef_1 = Yecef_2 : Zecef_1 = Zecef_2
            ' ambito switches to "global" only after the shift, since the Cartesian conversion
            ' before it still belonged to side 2.
            ambito = "global"
            trans_Geocentricas_Geodesicas(ambito, Xecef_1, Yecef_1, Zecef_1, lon_1, Lat_1, EleP_1, Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1)

            ' The side 1 display receives the seven values in the order
            ' trans_Geocentricas_Geodesicas produced them.
            rut_enseñadatos_geodesica1(lon_1, Lat_1, EleP_1, Se_Pe_1, Se_Pa_1, Se_Pf_1, ZONA_UTM_1)

        End If


    End Sub

End Class
