' Converts a point between geodetic, geocentric and projected coordinates on the form, all on one
' reference ellipsoid. Each routine takes a direction string: "iz_de" reads the controls numbered
' 1 and writes results to those numbered 2, and any other value runs the reverse conversion (the
' last routine fills both sides). Text boxes are passed through rutpunto and parsed with Val.
' Geodetic entries are signed by their hemisphere combos, and the shared ambito field is set to
' "local" before each trans_* call. Results are written back with fixed decimal formats and passed
' through rutpunto again.
Partial Public Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

#Region "Rutinas de entrada y salida de datos"
    ''' <summary>
    ''' Converts between geodetic entry 1 and the TextXecef2/Y/Z geocentric boxes. "iz_de" goes from
    ''' geodetic to geocentric; any other value goes from geocentric back to geodetic.
    ''' </summary>
    Private Sub rut_inout_Geodesicas_Geocentricas(ByVal direccion As String)
        ' Output flag of the geodetic entry readers: the routine goes on only when it comes back
        ' True, so a False result leaves every output box unchanged.
        Dim error_cad As Boolean
        Dim unidad_angulos As String
        Dim grados, minutos, segundos As Double
        Dim xx, yy, zz As Double
        Dim zelip As Double
        Dim gradosE, minutosE, segundosE As Double
        Dim xxE, yyE, zzE As Double
        Dim zelipE, extraE As Double
        Dim Zelipsoide As Double
        Dim Xgeoc, Ygeoc, Zgeoc As Double
        If direccion = "iz_de" Then
            unidad_angulos = Combogrados1.Text
            ' Reads the geodetic entry in the angle unit chosen in Combogrados1, returning
            ' longitude parts, latitude parts and zelip separately.
            rut_obtenervaloresGeodesica_entrada1(unidad_angulos, error_cad, gradosE, minutosE, segundosE, xxE, yyE, zzE, zelipE, extraE)
            If error_cad = False Then
                Exit Sub
            End If
            'grados
            grados = gradosE
            minutos = minutosE
            segundos = segundosE
            xx = xxE
            yy = yyE
            zz = zzE
            zelip = zelipE
            ' West longitude is negated part by part, so 0°30'15" W becomes 0, -30, -15 and the
            ' sign survives even when degrees are zero. Zero parts are left as plain 0 instead of
            ' being negated.
            If comboLon1.Text = "W" Then
                If grados <> 0 Then grados = -grados
                If minutos <> 0 Then minutos = -minutos
                If segundos <> 0 Then segundos = -segundos
            End If

            ' The same rule applies to south latitude, held in xx, yy and zz: 40°0'12" S becomes
            ' -40, 0, -12.
            If comboLat1.Text = "S" Then
                If xx <> 0 Then xx = -xx
                If yy <> 0 Then yy = -yy
                If zz <> 0 Then zz = -zz
            End If

            'pasamos las coordenadas geodesicas del elipsoide al que pertenezcan a geocentricas
            'siempre elipsoide de referencia
            ambito = "local"
            'xx representa la latitud
            trans_Geodesicas_Geocentricas(ambito, grados, minutos, segundos, xx, yy, zz, zelip, Zelipsoide, Xgeoc, Ygeoc, Zgeoc)

            'movemos las coordenadas geocentricas a la derecha para la salida
            TextXecef2.Text = Format(Xgeoc, "0.000")
            ' Each result is formatted to three decimals in the current culture (4510231.4567
            ' gives "4510231.457") and then passed through rutpunto, as every numeric box written
            ' in this class is.
            rutpunto(TextXecef2.Text)

            TextYecef2.Text = Format(Ygeoc, "0.000")
            rutpunto(TextYecef2.Text)

            TextZecef2.Text = Format(Zgeoc, "0.000")
            rutpunto(TextZecef2.Text)

        Else
            ' The reverse branch needs all three geocentric boxes. If any is blank after trimming,
            ' it returns without touching the geodetic outputs.
            If (Trim(TextXecef2.Text) = "") Or (Trim(TextYecef2.Text) = "") Or (Trim(TextZecef2.Text) = "") Then
                Exit Sub
            End If
            'compruebas variables
            rutpunto(TextXecef2.Text)
            ' Val reads only a period as the decimal separator, stops at the first character it
            ' cannot parse and yields 0 for non-numeric text. A malformed box therefore converts
            ' as 0 instead of raising an error.
            Dim Xgeoc2 As Double = Val(TextXecef2.Text)
            rutpunto(TextYecef2.Text)
            Dim Ygeoc2 As Double = Val(TextYecef2.Text)
            rutpunto(TextZecef2.Text)
            Dim Zgeoc2 As Double = Val(TextZecef2.Text)

            'pasamos las coordenadas geocentricas al elipsoide al que pertenezcan a geodesicas
            'siempre elipsoide de referencia
            ambito = "local"
            ' The geodetic result is read from grados through zelip after this call and shown
            ' through rut_enseñadatos_geodesica1.
            trans_Geocentricas_Geodesicas(ambito, Xgeoc2, Ygeoc2, Zgeoc2, grados, minutos, segundos, xx, yy, zz, zelip)
            'movemos las coordenadas geodesicas a la derecha para la salida
            rut_enseñadatos_geodesica1(grados, minutos, segundos, xx, yy, zz, zelip)


        End If
    End Sub
    ''' <summary>
    ''' Converts between the textX1p/Y1p/Z1p projected boxes and geodetic entry 2. "iz_de" goes from
    ''' projected to geodetic, anything else from geodetic to projected. Both branches also refresh
    ''' TextKK1 and the TextWW*1 boxes.
    ''' </summary>
    Private Sub rut_inout_Proyectadas_Geodesicas(ByVal direccion As String)
        Dim error_cad As Boolean
        Dim unidad_angulos As String
        Dim grados, minutos, segundos As Double
        Dim xx, yy, zz As Double
        Dim zelip As Double
        Dim gradosE, minutosE, segundosE As Double
        Dim xxE, yyE, zzE As Double
        Dim zelipE As Double
        ' casquillo and the ww values are extra outputs of both projection routines, shown in the
        ' KK and WW boxes whichever way the conversion runs.
        Dim casquillo As Double
        Dim wwgrad As Double
        Dim wwminutos As Double
        Dim wwsegundos As Double

        Dim Xproy, Yproy, Zproy As Double
        If direccion = "iz_de" Then
            'compruebas variables
            If (Trim(textX1p.Text) = "") Or (Trim(textY1p.Text) = "") Or (Trim(textZ1p.Text) = "") Then
                Exit Sub
            End If
            rutpunto(textX1p.Text)
            Dim Xproy1 As Double = Val(textX1p.Text)
            rutpunto(textY1p.Text)
            Dim Yproy1 As Double = Val(textY1p.Text)
            rutpunto(textZ1p.Text)
            Dim Zproy1 As Double = Val(textZ1p.Text)

            'siempre elipsoide de referencia
            ambito = "local"
            'xx representa la latitud

            trans_Proyectadas_Geodesicas(ambito, Xproy1, Yproy1, Zproy1, grados, minutos, segundos, xx, yy, zz, zelip, casquillo, wwgrad, wwminutos, wwsegundos)
            ' casquillo is shown with eight decimals, so 0.9996123456 becomes "0.99961235".
            TextKK1.Text = Format(casquillo, "0.00000000")
            rutpunto(TextKK1.Text)

            ' Str puts a leading space before non-negative numbers, so 3 shows as " 3". Minutes
            ' pad to two digits (5 gives "05"), and seconds to two integer and two decimal digits
            ' (7.456 gives "07.46").
            TextWWgrad1.Text = Str(wwgrad)
            TextWWmin1.Text = Format(wwminutos, "00")
            TextWWseg1.Text = Format(wwsegundos, "00.00")
            rutpunto(TextWWseg1.Text)
            'movemos las coordenadas geodesicas a la derecha para la salida
            rut_enseñadatos_geodesica2(grados, minutos, segundos, xx, yy, zz, zelip)
        Else
            unidad_angulos = combogrados2.Text
            ' This reader takes no extra output argument, unlike entrada1. As above, processing
            ' continues only when error_cad is True.
            rut_obtenervaloresGeodesica_entrada2(unidad_angulos, error_cad, gradosE, minutosE, segundosE, xxE, yyE, zzE, zelipE)
            If error_cad = False Then
                Exit Sub
            End If
            'grados
            grados = gradosE
            minutos = minutosE
            segundos = segundosE
            xx = xxE
            yy = yyE
            zz = zzE
            zelip = zelipE
            ' Signs for entry 2 come from comboLon2 and comboLat2, with the same part-by-part
            ' negation as entry 1.
            If comboLon2.Text = "W" Then
                If grados <> 0 Then grados = -grados
                If minutos <> 0 Then minutos = -minutos
                If segundos <> 0 Then segundos = -segundos
            End If

            If comboLat2.Text = "S" Then
                If xx <> 0 Then xx = -xx
                If yy <> 0 Then yy = -yy
                If zz <> 0 Then zz = -zz
            End If

            'pasamos las coordenadas geodesicas del elipsoide al que
            'pertenezcan a proyectadas para la conversion
            ambito = "local"
            ' The projected result overwrites the textX1p/Y1p/Z1p boxes that the "iz_de" branch
            ' reads, so both directions work on the same fields.
            trans_Geodesicas_Proyectadas(ambito, grados, minutos, segundos, xx, yy, zz, zelip, Xproy, Yproy, Zproy, casquillo, wwgrad, wwminutos, wwsegundos)
            'movemos las coordenadas proyectadas para la salida
            textX1p.Text = Format(Xproy, "0.000")
            rutpunto(textX1p.Text)

            textY1p.Text = Format(Yproy, "0.000")
            rutpunto(textY1p.Text)

            textZ1p.Text = Format(Zproy, "0.000")
            rutpunto(textZ1p.Text)

            TextKK1.Text = Format(casquillo, "0.00000000")
            rutpunto(TextKK1.Text)

            TextWWgrad1.Text = Str(wwgrad)
            TextWWmin1.Text = Format(wwminutos, "00")
            TextWWseg1.Text = Format(wwsegundos, "00.00")
            rutpunto(TextWWseg1.Text)
        End If

    End Sub
    ''' <summary>
    ''' Mirrors the routine above with the sides swapped. Geodetic entry 1 goes into textX2p/Y2p/Z2p
    ''' with TextKK2 and TextWW*2, and the reverse reads those boxes back and shows geodetic output
    ''' through rut_enseñadatos_geodesica1.
    ''' </summary>
    Private Sub rut_inout_Geodesicas_Proyectadas(ByVal direccion As String)

        Dim error_cad As Boolean
        Dim unidad_angulos As String
        Dim grados, minutos, segundos As Double
        Dim xx, yy, zz As Double
        Dim zelip As Double
        Dim gradosE, minutosE, segundosE As Double
        Dim xxE, yyE, zzE As Double
        Dim zelipE, extraE As Double
        Dim casquillo As Double
        Dim wwgrad As Double
        Dim wwminutos As Double
        Dim wwsegundos As Double

        Dim Xproy, Yproy, Zproy As Double

        If direccion = "iz_de" Then

            unidad_angulos = Combogrados1.Text
            rut_obtenervaloresGeodesica_entrada1(unidad_angulos, error_cad, gradosE, minutosE, segundosE, xxE, yyE, zzE, zelipE, extraE)
            If error_cad = False Then
                Exit Sub
            End If
            'grados
            grados = gradosE
            minutos = minutosE
            segundos = segundosE
            xx = xxE
            yy = yyE
            zz = zzE
            zelip = zelipE
            If comboLon1.Text = "W" Then
                If grados <> 0 Then grados = -grados
                If minutos <> 0 Then minutos = -minutos
                If segundos <> 0 Then segundos = -segundos
            End If

            If comboLat1.Text = "S" Then
                If xx <> 0 Then xx = -xx
                If yy <> 0 Then yy = -yy
                If zz <> 0 Then zz = -zz
            End If
            'pasamos las coordenadas geodesicas del elipsoide al que
            'pertenezcan a proyectadas para la conversion
            ambito = "local"
            trans_Geodesicas_Proyectadas(ambito, grados, minutos, segundos, xx, yy, zz, zelip, Xproy, Yproy, Zproy, casquillo, wwgrad, wwminutos, wwsegundos)
            'movemos las coordenadas proyectadas a la derecha para la salida
            textX2p.Text = Format(Xproy, "0.000")
            rutpunto(textX2p.Text)

            textY2p.Text = Format(Yproy, "0.000")
            rutpunto(textY2p.Text)


            textZ2p.Text = Format(Zproy, "0.000")
            rutpunto(textZ2p.Text)

            TextKK2.Text = Format(casquillo, "0.00000000")
            rutpunto(TextKK2.Text)

            TextWWgrad2.Text = Str(wwgrad)
            TextWWmin2.Text = Format(wwminutos, "00")
            TextWWseg2.Text = Format(wwsegundos, "00.00")
            rutpunto(TextWWseg2.Text)

        Else
            'compruebas variables
            If (Trim(textX2p.Text) = "") Or (Trim(textY2p.Text) = "") Or (Trim(textZ2p.Text) = "") Then
                Exit Sub
            End If
            rutpunto(textX2p.Text)
            Dim Xproy2 As Double = Val(textX2p.Text)
            rutpunto(textY2p.Text)
            Dim Yproy2 As Double = Val(textY2p.Text)
            rutpunto(textZ2p.Text)
            Dim Zproy2 As Double = Val(textZ2p.Text)

            'siempre elipsoide de referencia

            'xx representa la latitud
            ambito = "local"
            trans_Proyectadas_Geodesicas(ambito, Xproy2, Yproy2, Zproy2, grados, minutos, segundos, xx, yy, zz, zelip, casquillo, wwgrad, wwminutos, wwsegundos)
            'movemos las coordenadas geodesicas para la salida
            TextKK2.Text = Format(casquillo, "0.00000000")
            rutpunto(TextKK2.Text)

            TextWWgrad2.Text = Str(wwgrad)
            TextWWmin2.Text = Format(wwminutos, "00")
            TextWWseg2.Text = Format(wwsegundos, "00.00")
            rutpunto(TextWWseg2.Text)
            ' The geodetic output is written only after the KK and WW boxes have been filled from
            ' the same call.
            rut_enseñadatos_geodesica1(grados, minutos, segundos, xx, yy, zz, zelip)
        End If


    End Sub

    ''' <summary>
    ''' direccion has no As clause, so it is an Object compared with "iz_de" at run time. Goes from
    ''' projected to geocentric by way of geodetic coordinates, and back. Along the way it fills the
    ''' projected, geodetic, KK, WW and geocentric boxes on both sides, so every panel shows the
    ''' same point.
    ''' </summary>
    Private Sub rut_inout_Proyectadas_Geocentricas(ByVal direccion)
        Dim grados, minutos, segundos As Double
        Dim xx, yy, zz As Double
        Dim zelip As Double
        Dim casquillo As Double
        Dim wwgrad As Double
        Dim wwminutos As Double
        Dim wwsegundos As Double
        Dim Xproy, Yproy, Zproy As Double
        Dim Xgeoc, Ygeoc, Zgeoc As Double
        Dim grados2, minutos2, segundos2 As Double
        Dim xx2, yy2, zz2 As Double
        Dim zelip2 As Double
        Dim Zelipsoide As Double


        If direccion = "iz_de" Then

            ' Only X and Y are always required. The height requirement depends on which option
            ' button is checked.
            If (Trim(textX1p.Text) = "") Or (Trim(textY1p.Text) = "") Then
                Exit Sub
            End If
            ' Each checked height option needs its own box: opH1p needs textZ1p, opZ1p needs
            ' textZZ1p and opZ1g needs textZelip1.
            If (opH1p.Checked And Trim(textZ1p.Text) = "") _
            Or (opZ1p.Checked And Trim(textZZ1p.Text) = "") Or (opZ1g.Checked And Trim(textZelip1.Text) = "") Then
                Exit Sub
            End If
            'pasamos las coordenadas proyectadas al elipsoide al que
            'pertenezcan a proyectadas para la conversion
            'xx representa la latitud
            rutpunto(textX1p.Text)
            Dim Xproy1 As Double = Val(textX1p.Text)
            rutpunto(textY1p.Text)
            Dim Yproy1 As Double = Val(textY1p.Text)
            rutpunto(textZ1p.Text)
            Dim Zproy1 As Double = Val(textZ1p.Text)
            'siempre elipsoide de referencia
            ambito = "local"
            ' This step always takes textZ1p as its third value, whichever height option is
            ' checked. The option boxes matter only for Zelipsoide below.
            trans_Proyectadas_Geodesicas(ambito, Xproy1, Yproy1, Zproy1, grados2, minutos2, segundos2, xx2, yy2, zz2, zelip2, casquillo, wwgrad, wwminutos, wwsegundos)
            'movemos las coordenadas geodesicas a la derecha para la salida

            TextKK1.Text = Format(casquillo, "0.00000000")
            rutpunto(TextKK1.Text)

            TextWWgrad1.Text = Str(wwgrad)
            TextWWmin1.Text = Format(wwminutos, "00")
            TextWWseg1.Text = Format(wwsegundos, "00.00")
            rutpunto(TextWWseg1.Text)

            'transfiere es mismo valor caja izquierda-derecha
            textX2p.Text = Trim(textX1p.Text)
            textY2p.Text = Trim(textY1p.Text)
            textZ2p.Text = Trim(textZ1p.Text)

            TextKK2.Text = Format(casquillo, "0.00000000")
            rutpunto(TextKK2.Text)

            TextWWgrad2.Text = Str(wwgrad)
            TextWWmin2.Text = Format(wwminutos, "00")
            TextWWseg2.Text = Format(wwsegundos, "00.00")
            rutpunto(TextWWseg2.Text)


            'transformamos y transferimos las geocentricas
            rut_enseñadatos_geodesica1(grados2, minutos2, segundos2, xx2, yy2, zz2, zelip2)
            rut_enseñadatos_geodesica2(grados2, minutos2, segundos2, xx2, yy2, zz2, zelip2)

            grados = grados2
            minutos = minutos2
            segundos = segundos2
            xx = xx2
            yy = yy2
            zz = zz2
            zelip = zelip2

            'mando llamar a la funcion
            rutpunto(textZZ1p.Text)
            rutpunto(textZelip1.Text)
            'recupero la casuistica

            If Trim(Combo1.Text) = frase18 And opZ1p.Checked Then
                Zelipsoide = Val(textZZ1p.Text)
            End If
            If Trim(Combo1.Text) = frase19 And opZ1g.Checked Then
                Zelipsoide = Val(textZelip1.Text)
            End If
            ambito = "local"
            trans_Geodesicas_Geocentricas(ambito, grados, minutos, segundos, xx, yy, zz, zelip, Zelipsoide, Xgeoc, Ygeoc, Zgeoc)
            'unidades de longitud 
            TextXecef1.Text = Format(Xgeoc, "0.000")
            rutpunto(TextXecef1.Text)

            TextYecef1.Text = Format(Ygeoc, "0.000")
            rutpunto(TextYecef1.Text)

            TextZecef1.Text = Format(Zgeoc, "0.000")
            rutpunto(TextZecef1.Text)

            ' The second geocentric panel gets the same formatted values as the first.
            TextXecef2.Text = Format(Xgeoc, "0.000")
            rutpunto(TextXecef2.Text)

            TextYecef2.Text = Format(Ygeoc, "0.000")
            rutpunto(TextYecef2.Text)

            TextZecef2.Text = Format(Zgeoc, "0.000")
            rutpunto(TextZecef2.Text)

        Else
            ' The reverse needs all three boxes of the second geocentric panel and ignores the
            ' height options.
            If (Trim(TextXecef2.Text) = "") Or (Trim(TextYecef2.Text) = "") Or (Trim(TextZecef2.Text) = "") Then
                Exit Sub
            End If


            rutpunto(TextXecef2.Text)
            Dim Xgeoc2 As Double = Val(TextXecef2.Text)
            rutpunto(TextYecef2.Text)
            Dim Ygeoc2 As Double = Val(TextYecef2.Text)
            rutpunto(TextZecef2.Text)
            Dim Zgeoc2 As Double = Val(TextZecef2.Text)
            'pasamos las coordenadas geocentricas al elipsoide al que pertenezcan a geodesicas
            'siempre elipsoide de referencia
            ambito = "local"
            ' From one geocentric point this branch derives geodetic and then projected
            ' coordinates, writing each to both sides.
            trans_Geocentricas_Geodesicas(ambito, Xgeoc2, Ygeoc2, Zgeoc2, grados2, minutos2, segundos2, xx2, yy2, zz2, zelip2)
            grados = grados2
            minutos = minutos2
            segundos = segundos2
            xx = xx2
            yy = yy2
            zz = zz2
            zelip = zelip2
            'transformamos y transferimos las geocentricas
            rut_enseñadatos_geodesica1(grados2, minutos2, segundos2, xx2, yy2, zz2, zelip2)
            rut_enseñadatos_geodesica2(grados2, minutos2, segundos2, xx2, yy2, zz2, zelip2)

            ' Geocentric text is copied to the first panel trimmed, not reformatted, so both
            ' panels keep the typed digits.
            TextXecef1.Text = Trim(TextXecef2.Text)
            TextYecef1.Text = Trim(TextYecef2.Text)
            TextZecef1.Text = Trim(TextZecef2.Text)
            ambito = "local"
            ' Starts from the geodetic copies made above, not from re-read boxes, so display
            ' formatting cannot change the projected result.
            trans_Geodesicas_Proyectadas(ambito, grados, minutos, segundos, xx, yy, zz, zelip, Xproy, Yproy, Zproy, casquillo, wwgrad, wwminutos, wwsegundos)
            'movemos las coordenadas proyectadas para la salida
            textX1p.Text = Format(Xproy, "0.000")
            rutpunto(textX1p.Text)

            textY1p.Text = Format(Yproy, "0.000")
            rutpunto(textY1p.Text)

            textZ1p.Text = Format(Zproy, "0.000")
            rutpunto(textZ1p.Text)

            TextKK1.Text = Format(casquillo, "0.00000000")
            rutpunto(TextKK1.Text)

            TextWWgrad1.Text = Str(wwgrad)
            TextWWmin1.Text = Format(wwminutos, "00")
            TextWWseg1.Text = Format(wwsegundos, "00.00")
            rutpunto(TextWWseg1.Text)


            'movemos las coordenadas proyectadas a la derecha para la salida
            textX2p.Text = Format(Xproy, "0.000")
            rutpunto(textX2p.Text)

            textY2p.Text = Format(Yproy, "0.000")
            rutpunto(textY2p.Text)

            textZ2p.Text = Format(Zproy, "0.000")
            rutpunto(textZ2p.Text)

            TextKK2.Text = Format(casquillo, "0.00000000")
            rutpunto(TextKK2.Text)

            TextWWgrad2.Text = Str(wwgrad)
            TextWWmin2.Text = Format(wwminutos, "00")
            TextWWseg2.Text = Format(wwsegundos, "00.00")
            rutpunto(TextWWseg2.Text)
        End If

    End Sub
#End Region

End Class
