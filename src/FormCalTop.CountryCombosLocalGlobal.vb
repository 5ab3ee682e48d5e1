Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form


#Region "CONVERSION DE UTM  -  GEODESICAS"
#Region "Datos de la proyeccion y datum"

    Private Sub form1Rbtn2CorrecAngRef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles form1Rbtn2CorrecAngRef.Click

    End Sub

    '****************************************************************************
    '*       actualiza la lista de proyeccion de acuerdo al Pais
    '****************************************************************************
    Private Sub ComboPais_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboPais.SelectedValueChanged

        ' Entries starting with "----" act as separators. Choosing one falls back to the first
        ' entry, which raises this event again.
        If Mid(Trim(ComboPais.Text), 1, 4) = "----" Then
            ComboPais.SelectedIndex = 0
        Else
            Dim paisstr As String = Trim(ComboPais.Text)
            ' UTM entries keep the datum list in insertion order, and other countries get it
            ' sorted.
            If (Mid(paisstr, 1, 3) = "UTM") Then
                ComboDatum.Sorted = False
            Else : ComboDatum.Sorted = True
            End If

            actualizar_Proyeccion(paisstr)


            actualizar_Proyeccion_masusada(paisstr)

        End If

    End Sub
    '****************************************************************************
    '*       actualiza la lista de datum y Valores DX RX segun el pais y proyeccion
    '****************************************************************************
    Private Sub ComboProyec_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboProyec.SelectedValueChanged
        Dim paisstr As String = Trim(ComboPais.Text)
        Dim proyecstr As String = Trim(ComboProyec.Text)

        actualizar_Datum(paisstr, proyecstr)


    End Sub
    '*     Actualiza el valor del elipsoide 
    '****************************************************************************
    Private Sub ComboDatum_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboDatum.SelectedValueChanged
        Dim paisstr As String = Trim(ComboPais.Text)
        Dim proyecstr As String = Trim(ComboProyec.Text)
        Dim datumstr As String = Trim(ComboDatum.Text)


        actualizar_Geoide(paisstr, proyecstr, datumstr)

        actualizar_valor_elipsoide()

        ' Copied after the two calls above, so the lookup uses whatever ElipsoPais they leave
        ' behind.
        TextElipso = ElipsoPais

        rut_busca_valoresAB_elipsoide(TextElipso)


    End Sub
    ' Semiejes A y B del elipsoide local de este formulario (como en FormEntra_ReduccionElip).
    Private Sub rut_busca_valoresAB_elipsoide(ByVal TextElipso As String)
        For ip As Integer = 1 To totmattablaelipsoides
            If mattablaelipsoides(ip, 1) = TextElipso Then
                facElipALocal = Val(mattablaelipsoides(ip, 2))
                facElipBLocal = Val(mattablaelipsoides(ip, 3))
                Exit For
            End If
        Next
    End Sub
#End Region

#Region "Rutina de Transformacion - Volver al punto de origen"
#Region "Seleccion del tipo de proyeccion"
    '**********************************************************************************
    '*   
    '*     Me da UTM, Conicas conforme y secantes
    '**********************************************************************************
    Private Sub rut_proyecLoc_proyecGlo(ByVal xentra As Double, ByVal yentra As Double, ByVal zentra As Double, ByRef Lonsal As Double, ByRef Latsal As Double, ByRef hsal As Double, ByRef kkLocal As Double)
        'Este Procedimiento nos da la transformacion de una proyeccion local a una proyeccion Global
        Dim TipoProyeccion As String = "local"  'En este caso proyectadas
        Dim hs As Double
        Dim Direccion As String

        Dim kk As Double
        Dim longrad As Double, lonmin As Double, lonseg As Double      'Longitud grados, minutos, segundos
        Dim latgrad As Double, latmin As Double, latseg As Double      'Latitud grados, minutos, segundos
        Dim lonsd As Double, latsd As Double
        Dim FEntrada As Double = 0                                      'Factor de Escala
        Dim refangular As Double = 0, corrangref As Double = 0          'Angulo Respecto al Norte verdadero y Correccion
        Dim longrado As Double, lonmino As Double, lonsego As Double
        Dim latgrado As Double, latmino As Double, latsego As Double
        Dim hso As Double
        ' Reads the projection parameters from the form fields, which must already hold the values
        ' for the chosen projection.
        FFtrans_Proyectadas_Geodesicas(TipoProyeccion, xentra, yentra, zentra, tipoproyectadas, latcentragrad, latcentramin, latcentraseg, loncentragrad, loncentramin, loncentraseg, falsonorte, falsoeste, factorescala, paralelo1grad, paralelo1min, paralelo1seg, paralelo2grad, paralelo2min, paralelo2seg, longrad, lonmin, lonseg, latgrad, latmin, latseg, hs, kk, FEntrada, refangular, corrangref)
        ' Taken now, because kk is passed to the later projection call again.
        kkLocal = kk
        'geodesicas a geocentricas
        TipoProyeccion = "local"
        Dim xc As Double, yc As Double, semiejeA As Double, zc As Double
        ' semiejeA from this call is passed again to the final projection step.
        FFtrans_Geodesicas_Geocentricas(TipoProyeccion, longrad, lonmin, lonseg, latgrad, latmin, latseg, hs, semiejeA, xc, yc, zc)

        'La diferencia con tranformacion de coordenadas empieza aqui
        'Transformamos las coordenadas en Geocentricas de Igarss 93 a Psad56
        Direccion = "de_iz"
        ' xc, yc and zc hold the last results and are also the next outputs, so they are copied
        ' out first. xentra to zentra are ByVal, so the caller's values are untouched.
        xentra = xc
        yentra = yc
        zentra = zc
        xc = 0
        yc = 0
        zc = 0
        ' Uses the parameter sets ending in 1 as origin and in 2 as destination, with the
        ' direction "de_iz".
        FFtrans_Geocentricas_Geocentricas(Direccion, xentra, yentra, zentra, metodo, dX1, dY1, dZ1, rX1, rY1, rZ1, S1, dX2, dY2, dZ2, rX2, rY2, rZ2, S2, xc, yc, zc)
        'Transformacion de Geocentricas ---> Geodesicas
        TipoProyeccion = "global"
        xentra = xc
        yentra = yc
        zentra = zc
        xc = 0
        yc = 0
        zc = 0
        FFtrans_Geocentricas_Geodesicas(TipoProyeccion, xentra, yentra, zentra, longrad, lonmin, lonseg, latgrad, latmin, latseg, hs)

        'La diferencia termina con tranformacion de coordenadas aqui
        'Transformacion de las Geodesicas  ----> Proyectadas UTM
        TipoProyeccion = "global"       'Para regresar a las coordenadas iniciales
        ' This is a form field, so the direction stays set after the routine returns.
        DireccionConversion = "de_iz"
        ' The returned values below are built from longrad to latseg and hs, not from these
        ' copies, so whatever the next call does with its arguments leaves them unchanged.
        longrado = longrad
        lonmino = lonmin
        lonsego = lonseg
        latgrado = latgrad
        latmino = latmin
        latsego = latseg
        hso = hs
        Dim kkglobal As Double
        FFtrans_Geodesicas_ProyectadasUTM(TipoProyeccion, longrado, lonmino, lonsego, latgrado, latmino, latsego, hso, semiejeA, xc, yc, zc, kkglobal, kk, FEntrada, refangular, corrangref)
        ' Minutes and seconds fold into decimal degrees: for example 10, 30, 36 gives 30 + 36/60 =
        ' 30.6 minutes, then 10 + 30.6/60 = 10.51 degrees.
        lonsd = lonmin + lonseg / 60
        Lonsal = longrad + lonsd / 60
        latsd = latmin + latseg / 60
        Latsal = latgrad + latsd / 60
        hsal = hs

    End Sub


#End Region

#End Region

#End Region

End Class
