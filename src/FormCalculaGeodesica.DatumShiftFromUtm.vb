Partial Class FormCalculaGeodesica
    Inherits System.Windows.Forms.Form

#Region "TRANSFORMA DATOS  "

#Region "DATOS PROYECTADAS UTM - DATOS GEOCENTRICAS"

    ''' <summary>
    ''' Left to right: UTM grid (zone and hemisphere) on the global side, then latitude/longitude,
    ''' then geocentric XYZ, then the shift to the local datum, shown in the right XYZ boxes. Right
    ''' to left runs the same chain backwards from those boxes and fills the UTM, scale factor and
    ''' convergence boxes.
    ''' </summary>
    Private Sub rutCON_inout_ProyectadasUTM_Geocentricas(ByVal direccion As Object)
        'Esta rutina lee los datos de Coordenadas Proyectadas UTM (HUSO y HEMISFERIO) y los pasa a Posiciones Geodésicas (Latitud, longitud) y finalmente
        'a Posiciones Geocéntricas (Coorededas X,Y,Z) Esta rutina usan provincipalmente el formulario CalculaGeodesica, pero tambien 
        'puede hacerlo el Formulario Cambio de Sistema Geodésica o el cambio de Dátum.
        'La variable "Direccion" sirve para indicar el tipo de cálculo que se requiere: iz_de o de_iz.
        'Aqui no hay filtro del proceso por estar calculando ... (finalizar)
        'También se calcula la desviación vertical sobre la normal.
        Dim X1, Y1, Z1, latitud1, longitud_es, altura1, grados1, min1, seg1 As Double
        Dim X2, Y2, Z2 As Double
        Dim longitud As Double
        Dim Hus As Integer
        Dim Hem As String
        Dim Desviacion_TOTAL As Double
        Dim WW As Double
        Dim DT As Double
        Dim DL As Double
        Dim altu As Double
        Dim ondulacion As Double
        Dim HusoUTM As Double


        ' Any value other than "iz_de" takes the right-to-left branch.
        If direccion = "iz_de" Then     '---- transformando de izq a Dcha.
            'primero comprobaremos si están los ficheros necesarios para ejecutar el siguiente cálculo
            If Trim(textX1p.Text) = "" Or Trim(textY1p.Text) = "" Then Exit Sub   'variable global de  transforma Geodésicas
            ' This must run before Val. Val only accepts a point as decimal separator and stops at
            ' a comma, so "4512,75" would read as 4512.
            rutpunto(textX1p.Text)
            X1 = Val(textX1p.Text)
            rutpunto(textY1p.Text)
            Y1 = Val(textY1p.Text)
            rutpunto(textZ1p.Text)
            Z1 = Val(textZ1p.Text)
            rutpunto(textZZ1p.Text)
            altu = Val(textZZ1p.Text)
            ' Val returns a Double, which is rounded into the Integer. An empty box gives zone 0.
            Hus = Val(Huso1.Text)                           ' Convertimos el Huso en entero
            Hem = Hemi1.Text
            ambito = "global"
            trans_ProyectadasUTM_Geodesicas(ambito, X1, Y1, Z1, altu, Hus, Hem, latitud1, longitud_es, altura1, grados1, min1, seg1, longitud, ondulacion, Desviacion_TOTAL, WW, DT, DL)
            ' The scale factor is shown with eight decimals. Convergence is shown as degrees
            ' through Str, which puts a leading space before non-negative values, then two-digit
            ' minutes, then seconds with two decimals.
            TextKK1.Text = Format(Desviacion_TOTAL, "0.00000000")
            TextWWgrad1.Text = Str(WW)
            TextWWmin1.Text = Format(DT, "00")
            TextWWseg1.Text = Format(DL, "00.00")
            '------------------------------------------------------------------------------
            'estos valores de seguida los paso al siguiente cálculo
            Dim X4, Y4, Z4, A4, B4, C4, D4 As Double
            Dim X5, Y5, Z5 As Double

            X4 = latitud1   '  X4, Y4, Z4, A4,B4, C4 son variables de transforma geodésicas
            Y4 = longitud_es
            Z4 = altura1
            A4 = grados1     '   Latitud en grados sexagesimales
            B4 = min1
            C4 = seg1
            D4 = longitud
            ambito = "global"
            ' ondulacion comes out of the UTM step above and is passed on unchanged.
            trans_Geodesicas_Geocentricas(ambito, X4, Y4, Z4, A4, B4, C4, D4, ondulacion, X5, Y5, Z5)
            X2 = X5
            Y2 = Y5
            Z2 = Z5
            ' The input is copied into X1..Z1 so the datum shift reads and writes different
            ' variables. X5..Z5 are reused for its output.
            X1 = X2
            Y1 = Y2
            Z1 = Z2
            trans_Geocentricas_Geocentricas(direccion, X1, Y1, Z1, X5, Y5, Z5)
            TextXecef2.Text = Format(X5, "0.000")
            ' Format follows the current culture, so on a comma-decimal system the box gets a
            ' comma. rutpunto turns it back into a point so Val can read the box again.
            rutpunto(TextXecef2.Text)
            TextYecef2.Text = Format(Y5, "0.000")
            rutpunto(TextYecef2.Text)
            TextZecef2.Text = Format(Z5, "0.000")
            rutpunto(TextZecef2.Text)
        Else    '---- transformando de dcha a izq.
            ' Unlike the left side, all three geocentric values are required here.
            If Trim(TextXecef2.Text) = "" Or Trim(TextYecef2.Text) = "" Or Trim(TextZecef2.Text) = "" Then Exit Sub
            rutpunto(TextXecef2.Text)     'Quita las comas de las variables y pone puntos
            X1 = Val(TextXecef2.Text)
            rutpunto(TextYecef2.Text)
            Y1 = Val(TextYecef2.Text)
            rutpunto(TextZecef2.Text)
            Z1 = Val(TextZecef2.Text)
            trans_Geocentricas_Geocentricas(direccion, X1, Y1, Z1, X2, Y2, Z2)
            'estos valores de seguida los paso al siguiente cálculo
            Dim X4, Y4, Z4 As Double
            X4 = X2
            Y4 = Y2
            Z4 = Z2
            X1 = X4
            Y1 = Y4
            Z1 = Z4
            ambito = "global"
            trans_Geocentricas_Geodesicas(ambito, X1, Y1, Z1, latitud1, longitud_es, altura1, grados1, min1, seg1, longitud)
            '-------------------------------------------------------------------------------------
            'ahora paso al siguiente cálculo
            Dim X55, Y55, Z55, A5, B5, C5, D5 As Double
            X55 = latitud1
            Y55 = longitud_es
            Z55 = altura1
            A5 = grados1     '   Latitud en grados sexagesimales
            B5 = min1
            C5 = seg1
            D5 = longitud
            ambito = "global"
            ' ondulacion is not assigned on this branch, so 0 is passed.
            trans_Geodesicas_ProyectadasUTM(ambito, X55, Y55, Z55, A5, B5, C5, D5, ondulacion, _
                                  X2, Y2, Z2, HusoUTM, Desviacion_TOTAL, WW, DT, DL)
            textX1p.Text = Format(X2, "0.000")
            textY1p.Text = Format(Y2, "0.000")
            textZ1p.Text = Format(Z2, "0.000")
            TextKK1.Text = Format(Desviacion_TOTAL, "0.00000000")
            TextWWgrad1.Text = Str(WW)
            TextWWmin1.Text = Format(DT, "00")
            TextWWseg1.Text = Format(DL, "00.00")
        End If
    End Sub
    ''' <summary>
    ''' Left to right: UTM on the global side, then latitude/longitude, then geocentric XYZ, then
    ''' the shift to the local datum, then back to latitude/longitude on the local side for display.
    ''' Right to left starts from the typed latitude/longitude and ends in the UTM boxes. No
    ''' geocentric box is written in either direction.
    ''' </summary>
    Private Sub rutCON_inout_ProyectadasUTM_Geodesicas(ByVal direccion As Object)
        'Esta rutina lee los datos de Coordenadas Proyectadas UTM (HUSO y HEMISFERIO) y los pasa a Posiciones Geodésicas (Latitud, longitud)
        'Esta rutina usan provincipalmente el formulario CalculaGeodesica, pero tambien puede hacerlo el Formulario Cambio de Sistema Geodésica o
        'el cambio de Datum.
        'La variable "Direccion" sirve para indicar el tipo de cálculo que se requiere: iz_de o de_iz.
        'Aqui no hay filtro del proceso por estar calculando ... (finalizar)
        'También se calcula la desviación vertical sobre la normal.
        Dim latitud, longitud_es, altura, grados, min, seg As Double
        Dim altu As Double
        Dim X3, Y3, Z3 As Double
        Dim longitud As Double
        Dim Hus As Integer
        Dim Hem As String
        Dim Desviacion_TOTAL As Double
        Dim WW As Double
        Dim DT As Double
        Dim DL As Double
        Dim numero_filas As Boolean
        Dim X5, Y5, Z5, X55, Y55, Z55, A55, B55, C55, D55 As Double
        Dim X7, Y7, Z7 As Double
        Dim v1, v2, v3, v4, v5, v6, v7 As Double
        Dim ondulacion As Double
        Dim HusoUTM As Double


        If direccion = "iz_de" Then
            '---- transformando de izq a Dcha.
            'primero comprobaremos si están los ficheros necesarios para ejecutar el siguiente cálculo
            If Trim(textX1p.Text) = "" Or Trim(textY1p.Text) = "" Or Trim(textZ1p.Text) = "" Then Exit Sub   'variable global de  transforma Geodésicas
            rutpunto(textX1p.Text)
            X7 = Val(textX1p.Text)
            rutpunto(textY1p.Text)
            Y7 = Val(textY1p.Text)
            rutpunto(textZ1p.Text)
            Z7 = Val(textZ1p.Text)
            rutpunto(textZZ1p.Text)
            altu = Val(textZZ1p.Text)
            Hus = Val(Huso1.Text)                           ' Convertimos el Huso en entero
            Hem = Hemi1.Text
            ambito = "global"
            trans_ProyectadasUTM_Geodesicas(ambito, X7, Y7, Z7, altu, Hus, Hem, latitud, longitud_es, altura, grados, min, seg, longitud, ondulacion, Desviacion_TOTAL, WW, DT, DL)
            TextKK1.Text = Format(Desviacion_TOTAL, "0.00000000")
            TextWWgrad1.Text = Str(WW)
            TextWWmin1.Text = Format(DT, "00")
            TextWWseg1.Text = Format(DL, "00.00")
            X55 = latitud
            Y55 = longitud_es
            Z55 = altura
            A55 = grados     '   Latitud en grados sexagesimales
            B55 = min
            C55 = seg
            D55 = longitud
            ambito = "global"
            trans_Geodesicas_Geocentricas(ambito, X55, Y55, Z55, A55, B55, C55, D55, ondulacion, X3, Y3, Z3)
            X5 = X3
            Y5 = Y3
            Z5 = Z3
            X7 = X5
            Y7 = Y5
            Z7 = Z5
            trans_Geocentricas_Geocentricas(direccion, X7, Y7, Z7, X3, Y3, Z3)
            X5 = X3
            Y5 = Y3
            Z5 = Z3
            X7 = X5
            Y7 = Y5
            Z7 = Z5
            ambito = "local"
            trans_Geocentricas_Geodesicas(ambito, X7, Y7, Z7, latitud, longitud_es, altura, grados, min, seg, longitud)
            rut_enseñadatos_geodesica2(latitud, longitud_es, altura, grados, min, seg, longitud)
        Else
            '---- transformando de dcha a izq.

            Dim longi As String = combogrados2.Text
            ' The entry layout is chosen by combogrados2. The seven values are passed in the order
            ' trans_Geodesicas_Geocentricas takes them below.
            rut_obtenervaloresGeodesica_entrada2(longi, numero_filas, v1, v2, v3, v4, v5, v6, v7)
            If numero_filas = False Then Exit Sub                  'Esto pasa si no hay combo de entrada de datos
            X55 = v1
            Y55 = v2
            Z55 = v3
            A55 = v4
            B55 = v5
            C55 = v6
            D55 = v7    ' longitud del elipsoide
            ' Each component is negated separately so that all of them carry the hemisphere sign;
            ' for example 3, 15, 20 become -3, -15, -20. Zero is left as it is. W acts on the
            ' first three values and S on the next three. The seventh value is never negated.
            If comboLon2.Text = "W" Then
                If Not X55 = 0 Then X55 = -X55
                If Not Y55 = 0 Then Y55 = -Y55
                If Not Z55 = 0 Then Z55 = -Z55
            End If
            If comboLat2.Text = "S" Then
                If Not A55 = 0 Then A55 = -A55
                If Not B55 = 0 Then B55 = -B55
                If Not C55 = 0 Then C55 = -C55
            End If
            ambito = "local"
            trans_Geodesicas_Geocentricas(ambito, X55, Y55, Z55, A55, B55, C55, D55, ondulacion, X3, Y3, Z3)
            X5 = X3
            Y5 = Y3
            Z5 = Z3

            X7 = X5
            Y7 = Y5
            Z7 = Z5
            trans_Geocentricas_Geocentricas(direccion, X7, Y7, Z7, X3, Y3, Z3)
            X5 = X3
            Y5 = Y3
            Z5 = Z3
            X7 = X5
            Y7 = Y5
            Z7 = Z5
            ambito = "global"
            trans_Geocentricas_Geodesicas(ambito, X7, Y7, Z7, latitud, longitud_es, altura, grados, min, seg, longitud)

            X55 = latitud
            Y55 = longitud_es
            Z55 = altura
            A55 = grados     '   Latitud en grados sexagesimales
            B55 = min
            C55 = seg
            D55 = longitud
            ambito = "global"
            trans_Geodesicas_ProyectadasUTM(ambito, X55, Y55, Z55, A55, B55, C55, D55, ondulacion, _
                                  X3, Y3, Z3, HusoUTM, Desviacion_TOTAL, WW, DT, DL)

            textX1p.Text = Format(X3, "0.000")
            textY1p.Text = Format(Y3, "0.000")
            textZ1p.Text = Format(Z3, "0.000")
            TextKK1.Text = Format(Desviacion_TOTAL, "0.00000000")
            TextWWgrad1.Text = Str(WW)
            TextWWmin1.Text = Format(DT, "00")
            TextWWseg1.Text = Format(DL, "00.00")
        End If
    End Sub
    ''' <summary>
    ''' This is the full chain: UTM on the global side, latitude/longitude, geocentric XYZ on both
    ''' datums, latitude/longitude on the local side, and finally the local grid projection. Right
    ''' to left starts from the local grid. Each stage fills its own boxes along the way, so the
    ''' intermediate results stay visible.
    ''' </summary>
    Private Sub rutCON_inout_ProyectadasUTM_Proyectadas(ByVal direccion As Object)
        'Esta rutina lee los datos de Coordenadas Proyectadas UTM (HUSO y HEMISFERIO) desde las UTM y los pasa a Posiciones Geodésicas (Latitud, longitud) y finalmente
        'a Posiciones Geocéntricas (Coorededas X,Y,Z)), luego a local o junto con la altura elipsoidal pasa directamente a proyectadas en local.
        'Esta rutina usan provincipalmente el formulario CalculaGeodesica, pero tambien puede hacerlo el Formulario Cambio de Sistema Geodésica o 
        'el cambio de Dátum.
        'La variable "Direccion" sirve para indicar el tipo de cálculo que se requiere: iz_de o de_iz.
        'finalizar: Es para cuando se pulse el botón de "cancelar" en enseñadatos_geodesica.
        'finalizar_calculos: Es para cuando se introduzcan las coordenadas X, Y, y se quiera evitar el paso por la rutina 
        '                   rut_enseñadatos_geodesica1 ya que el paso por esa rutina implicaría la introducción forzada de las latitudes (para poder cambiar a sexagas.)
        'También se calcula la desviación vertical sobre la normal.
        Dim X1, Y1, Z1, latitud1, longitud_es, altura1, grados1, min1, seg1 As Double
        Dim X2, Y2, Z2 As Double
        Dim latitud2, longitud_es2, altura2, grados2, min2, seg2, longitud2 As Double
        Dim X4, Y4, Z4, X5, Y5, Z5 As Double
        Dim longitud As Double
        Dim Hus As Integer
        Dim Hem As String
        Dim Desviacion_AP As Double
        Dim WW As Double
        Dim DT As Double
        Dim DL As Double
        Dim altu As Double
        Dim ondulacion As Double
        Dim HusoUTM As Double

        If direccion = "iz_de" Then     '---- transformando de izq a Dcha.
            'primero comprobaremos si están los ficheros necesarios para ejecutar la el siguiente cálculo
            If Trim(textX1p.Text) = "" Or Trim(textY1p.Text) = "" Then Exit Sub   'variable global de  transforma Geodésicas
            rutpunto(textX1p.Text)
            X1 = Val(textX1p.Text)
            rutpunto(textY1p.Text)
            Y1 = Val(textY1p.Text)
            rutpunto(textZ1p.Text)
            Z1 = Val(textZ1p.Text)
            rutpunto(textZZ1p.Text)
            altu = Val(textZZ1p.Text)
            Hus = Val(Huso1.Text)                           ' Convertimos el Huso en entero
            Hem = Hemi1.Text
            ambito = "global"
            trans_ProyectadasUTM_Geodesicas(ambito, X1, Y1, Z1, altu, Hus, Hem, latitud1, longitud_es, altura1, grados1, min1, seg1, longitud, ondulacion, Desviacion_AP, WW, DT, DL)
            ' This check comes after each transform and before that step's boxes are written, so a
            ' cancel leaves that step's boxes untouched.
            If finalizar = True Then Exit Sub
            TextKK1.Text = Format(Desviacion_AP, "0.00000000")
            TextWWgrad1.Text = Str(WW)
            TextWWmin1.Text = Format(DT, "00")
            TextWWseg1.Text = Format(DL, "00.00")

            '-- enseñamos si es lo que queremos en sexagesimales o en metros
            rut_enseñadatos_geodesica1(latitud1, longitud_es, altura1, grados1, min1, seg1, longitud)

            'estos valores de seguida los paso al siguiente cálculo
            latitud2 = latitud1
            longitud_es2 = longitud_es
            altura2 = altura1
            grados2 = grados1     '   Latitud en grados sexagesimales
            min2 = min1
            seg2 = seg1
            longitud2 = longitud
            ambito = "global"
            trans_Geodesicas_Geocentricas(ambito, latitud2, longitud_es2, altura2, grados2, min2, seg2, longitud2, ondulacion, X2, Y2, Z2)
            If finalizar = True Then Exit Sub
            X4 = X2
            Y4 = Y2
            Z4 = Z2
            TextXecef1.Text = Format(X2, "0.000")
            rutpunto(TextXecef1.Text)
            TextYecef1.Text = Format(Y2, "0.000")
            rutpunto(TextYecef1.Text)
            TextZecef1.Text = Format(Z2, "0.000")
            rutpunto(TextZecef1.Text)
            X1 = X4
            Y1 = Y4
            Z1 = Z4
            trans_Geocentricas_Geocentricas(direccion, X1, Y1, Z1, X2, Y2, Z2)
            If finalizar = True Then Exit Sub
            'estos valores de seguida los paso al siguiente cálculo
            X5 = X2
            Y5 = Y2
            Z5 = Z2
            TextXecef2.Text = Format(X2, "0.000")
            rutpunto(TextXecef2.Text)
            TextYecef2.Text = Format(Y2, "0.000")
            rutpunto(TextYecef2.Text)
            TextZecef2.Text = Format(Z2, "0.000")
            rutpunto(TextZecef2.Text)
            X1 = X5
            Y1 = Y5
            Z1 = Z5
            ambito = "local"
            trans_Geocentricas_Geodesicas(ambito, X1, Y1, Z1, latitud1, longitud_es, altura1, grados1, min1, seg1, longitud)
            If finalizar = True Then Exit Sub
            rut_enseñadatos_geodesica2(latitud1, longitud_es, altura1, grados1, min1, seg1, longitud)
            latitud2 = latitud1
            longitud_es2 = longitud_es
            altura2 = altura1
            grados2 = grados1     '   Latitud en grados sexagesimales
            min2 = min1
            seg2 = seg1
            longitud2 = longitud
            ambito = "local"
            'NOTA: para calcular las proyectadas entre sistemas locales no se usa h, ni la cota (h-ondulacion del geoide) solo la que nos da el sistema local.
            X2 = 0
            Y2 = 0
            Z2 = 0
            trans_Geodesicas_Proyectadas(ambito, latitud2, longitud_es2, altura2, grados2, min2, seg2, longitud2, X2, Y2, Z2, Desviacion_AP, WW, DT, DL)
            If finalizar = True Then Exit Sub
            textX2p.Text = Format(X2, "0.000")
            textY2p.Text = Format(Y2, "0.000")
            textZ2p.Text = Format(Z2, "0.000")
            TextKK2.Text = Format(Desviacion_AP, "0.00000000")
            TextWWgrad2.Text = Str(WW)
            TextWWmin2.Text = Format(DT, "00")
            TextWWseg2.Text = Format(DL, "00.00")
        Else
            '---- transformando de dcha a izq.
            If Trim(textX2p.Text) = "" Or Trim(textY2p.Text) = "" Or Trim(textZ2p.Text) = "" And Trim(textZZ2p.Text) = "" Then Exit Sub   'variable global de  transforma Geodésicas
            rutpunto(textX2p.Text)
            X1 = Val(textX2p.Text)
            rutpunto(textY2p.Text)
            Y1 = Val(textY2p.Text)
            rutpunto(textZ2p.Text)
            Z1 = Val(textZ2p.Text)
            rutpunto(textZZ2p.Text)
            ' textZZ2p replaces the textZ2p height only when a geoid other than frase37 is
            ' selected, opZ2p is checked and recalcular_ProProUTM is False.
            If ComboGeoide.Text <> frase37 And opZ2p.Checked = True And recalcular_ProProUTM = False Then
                Z1 = Val(textZZ2p.Text)
            End If
            ambito = "local"
            trans_Proyectadas_Geodesicas(ambito, X1, Y1, Z1, latitud1, longitud_es, altura1, grados1, min1, seg1, longitud, Desviacion_AP, WW, DT, DL)
            If finalizar = True Then Exit Sub
            TextKK2.Text = Format(Desviacion_AP, "0.00000000")
            TextWWgrad2.Text = Str(WW)
            TextWWmin2.Text = Format(DT, "00")
            TextWWseg2.Text = Format(DL, "00.00")
            '-- enseñamos si es lo que queremos en sexagesimales o en metros
            rut_enseñadatos_geodesica2(latitud1, longitud_es, altura1, grados1, min1, seg1, longitud)

            latitud2 = latitud1
            longitud_es2 = longitud_es
            altura2 = altura1
            grados2 = grados1     '   Latitud en grados sexagesimales
            min2 = min1
            seg2 = seg1
            longitud2 = longitud

            ambito = "local"
            trans_Geodesicas_Geocentricas(ambito, latitud2, longitud_es2, altura2, grados2, min2, seg2, longitud2, ondulacion, X2, Y2, Z2)
            If finalizar = True Then Exit Sub
            X4 = X2
            Y4 = Y2
            Z4 = Z2
            TextXecef2.Text = Format(X2, "0.000")
            rutpunto(TextXecef2.Text)
            TextYecef2.Text = Format(Y2, "0.000")
            rutpunto(TextYecef2.Text)
            TextZecef2.Text = Format(Z2, "0.000")
            rutpunto(TextZecef2.Text)
            'estos valores de seguida los paso al siguiente cálculo
            X1 = X4
            Y1 = Y4
            Z1 = Z4
            trans_Geocentricas_Geocentricas(direccion, X1, Y1, Z1, X2, Y2, Z2)
            If finalizar = True Then Exit Sub
            X5 = X2
            Y5 = Y2
            Z5 = Z2
            TextXecef1.Text = Format(X2, "0.000")
            rutpunto(TextXecef1.Text)
            TextYecef1.Text = Format(Y2, "0.000")
            rutpunto(TextYecef1.Text)
            TextZecef1.Text = Format(Z2, "0.000")
            rutpunto(TextZecef1.Text)
            X1 = X5
            Y1 = Y5
            Z1 = Z5
            ambito = "global"
            trans_Geocentricas_Geodesicas(ambito, X1, Y1, Z1, latitud1, longitud_es, altura1, grados1, min1, seg1, longitud)
            If finalizar = True Then Exit Sub
            latitud2 = latitud1
            longitud_es2 = longitud_es
            altura2 = altura1
            grados2 = grados1     '   Latitud en grados sexagesimales
            min2 = min1
            seg2 = seg1
            longitud2 = longitud
            rut_enseñadatos_geodesica1(latitud1, longitud_es, altura1, grados1, min1, seg1, longitud)
            ambito = "global"
            trans_Geodesicas_ProyectadasUTM(ambito, latitud2, longitud_es2, altura2, grados2, min2, seg2, longitud2, ondulacion, X2, Y2, Z2, HusoUTM, Desviacion_AP, WW, DT, DL)
            If finalizar = True Then Exit Sub
            ' This is a one-shot flag. It is cleared here so the next run is not stopped, and the
            ' exit leaves the UTM, scale factor and convergence boxes unchanged.
            If finalizar_calculos = True Then
                finalizar_calculos = False
                Exit Sub
            End If
            textX1p.Text = Format(X2, "0.000")
            textY1p.Text = Format(Y2, "0.000")
            textZ1p.Text = Format(Z2, "0.000")
            TextKK1.Text = Format(Desviacion_AP, "0.00000000")
            TextWWgrad1.Text = Str(WW)
            TextWWmin1.Text = Format(DT, "00")
            TextWWseg1.Text = Format(DL, "00.00")
        End If
    End Sub
#End Region

#Region "DATOS GEOCENTRICAS - DATOS GEODESICAS"
    ''' <summary>
    ''' Converts between geocentric XYZ and latitude/longitude within the local side only; no datum
    ''' shift is applied in either direction. Left to right reads the left XYZ boxes and shows the
    ''' result. Right to left reads the typed latitude/longitude and fills the left XYZ boxes.
    ''' </summary>
    Private Sub rut_inout_Geocentricas_Geodesicas(ByVal direccion As String)
        Dim numero_filas As Boolean ' para saber si el contenido del combo está vacío.
        Dim longitud_es As Double
        Dim X4, Y4, Z4, latitud1, altura1 As Double
        Dim X1, Y1, Z1, A1, B1, C1 As Double
        Dim longitud As Double
        Dim X5, Y5, Z5 As Double
        Dim v1, v2, v3, v4, v5, v6, v7 As Double
        If direccion = "iz_de" Then     '---- transformando de izq a Dcha.
            'primero comprobaremos si están los ficheros necesarios para ejecutar el siguiente cálculo
            If Trim(TextXecef1.Text) = "" Or Trim(TextYecef1.Text) = "" Or Trim(TextZecef1.Text) = "" Then Exit Sub
            rutpunto(TextXecef1.Text)     'Quita las comas de las variables y pone puntos
            X5 = Val(TextXecef1.Text)
            rutpunto(TextYecef1.Text)
            Y5 = Val(TextYecef1.Text)
            rutpunto(TextZecef1.Text)
            Z5 = Val(TextZecef1.Text)
            ambito = "local"
            trans_Geocentricas_Geodesicas(ambito, X5, Y5, Z5, X4, Y4, Z4, latitud1, longitud_es, altura1, longitud)
            rut_enseñadatos_geodesica2(X4, Y4, Z4, latitud1, longitud_es, altura1, longitud)
        Else
            '---- transformando de dcha a izq.; Leemos los datos geodésicos
            Dim longitud_s2 As String = combogrados2.Text
            rut_obtenervaloresGeodesica_entrada2(longitud_s2, numero_filas, v1, v2, v3, v4, v5, v6, v7)
            If numero_filas = False Then Exit Sub                  'Esto pasa si no hay combo de entrada de datos
            X1 = v1
            Y1 = v2
            Z1 = v3
            A1 = v4
            B1 = v5
            C1 = v6
            longitud = v7    ' longitud del elipsoide
            If comboLon2.Text = "W" Then
                If Not X1 = 0 Then X1 = -X1
                If Not Y1 = 0 Then Y1 = -Y1
                If Not Z1 = 0 Then Z1 = -Z1
            End If
            If comboLat2.Text = "S" Then
                If Not A1 = 0 Then A1 = -A1
                If Not B1 = 0 Then B1 = -B1
                If Not C1 = 0 Then C1 = -C1
            End If
            ambito = "local"
            ' ondulacion is passed as 0 here, whereas the UTM routines carry it over from the grid
            ' step.
            trans_Geodesicas_Geocentricas(ambito, X1, Y1, Z1, A1, B1, C1, longitud, 0, X4, Y4, Z4)
            TextXecef1.Text = Format(X4, "0.000")
            rutpunto(TextXecef1.Text)
            TextYecef1.Text = Format(Y4, "0.000")
            rutpunto(TextYecef1.Text)
            TextZecef1.Text = Format(Z4, "0.000")
            rutpunto(TextZecef1.Text)
        End If
    End Sub
#End Region

#End Region

End Class
