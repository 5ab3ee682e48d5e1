' Writes single DXF entities to the open file numfichdxf as alternating group-code and value
' lines: a cross made of two LINE entities, a TEXT entity, and the header and vertices of
' lightweight and 3D polylines. Input comes from parameters or from shared form fields (xx1, yy1,
' zz1, cap, texto, s, incli, cuenta, factor), and each number is turned into a string with Str and
' passed through rutpunto before it is written. Entity handles come from the shared counter
' incremento, except the 3D polyline header, which uses numverti. A lightweight polyline is built
' by calling INICIO_POLILINEA_2D, then RUT_VERTICE_2D once per vertex, with RUT_FACTOR_ARC_2D
' optionally after a vertex.
Partial Class Formdxf_eje_puntproyec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws an X centred on the given point as two diagonal LINE entities on layer sscapa, with
    ''' anchoalto as the full width and height of the cross.
    ''' </summary>
    Private Sub rutina_aspa_2000(ByVal sscapa As String, ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String, ByVal anchoalto As String)
        Dim ssx1, ssx2, ssy1, ssy2 As String
        Dim anchoalto2 As Double
        Dim vx1, vx2, vy1, vy2 As Double

        'DETERMINACIÓN DEL ESQUIELE
        rutpunto(xx1p)
        rutpunto(yy1p)
        rutpunto(zz1p)
        rutpunto(anchoalto)

        ' Each arm reaches half of anchoalto from the centre, so the corner coordinates are the
        ' centre plus or minus that half.
        vx1 = Val(xx1p)
        vy1 = Val(yy1p)
        anchoalto2 = Val(anchoalto) / 2
        ' For centre (10,20) and anchoalto 4 the half is 2, so ssx1/ssy1 become 12/22 and
        ' ssx2/ssy2 become 8/18.
        vx2 = vx1 + anchoalto2
        ssx1 = Str(vx2)
        rutpunto(ssx1)
        vy2 = vy1 + anchoalto2
        ssy1 = Str(vy2)
        rutpunto(ssy1)

        vx2 = vx1 - anchoalto2
        ssx2 = Str(vx2)
        rutpunto(ssx2)
        vy2 = vy1 - anchoalto2
        ssy2 = Str(vy2)
        rutpunto(ssy2)

        ' Each entity takes the next value of the shared counter as its handle (group 5), so
        ' handles do not repeat within one run.
        incremento = incremento + 1
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "LINE"
        PrintLine(numfichdxf, linea)
        linea = "5"
        PrintLine(numfichdxf, linea)
        linea = Str(incremento)
        PrintLine(numfichdxf, linea)
        linea = "330"
        PrintLine(numfichdxf, linea)
        ' Group 330 is the owner reference, and every entity written here uses the same fixed
        ' value.
        linea = "1F"
        PrintLine(numfichdxf, linea)
        linea = "100"
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)
        linea = "8"
        PrintLine(numfichdxf, linea)
        linea = sscapa
        PrintLine(numfichdxf, linea)
        linea = "100"
        PrintLine(numfichdxf, linea)
        linea = "AcDbLine"
        PrintLine(numfichdxf, linea)
        linea = "10"
        PrintLine(numfichdxf, linea)
        linea = ssx1
        PrintLine(numfichdxf, linea)
        linea = "20"
        PrintLine(numfichdxf, linea)
        linea = ssy1
        PrintLine(numfichdxf, linea)
        ' The z groups are written only when dimensio is 3, and both ends use zz1p, so the cross
        ' lies flat at the point's elevation.
        If dimensio = 3 Then
            linea = "30"
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If

        ' The first diagonal runs from (ssx1,ssy1) to (ssx2,ssy2); with the example numbers that
        ' is (12,22) to (8,18).
        linea = "11"
        PrintLine(numfichdxf, linea)
        linea = ssx2
        PrintLine(numfichdxf, linea)
        linea = "21"
        PrintLine(numfichdxf, linea)
        linea = ssy2
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = "31"
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If

        ' The second diagonal swaps the x ends, running from (ssx2,ssy1) to (ssx1,ssy2); with the
        ' example numbers that is (8,22) to (12,18).
        incremento = incremento + 1
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "LINE"
        PrintLine(numfichdxf, linea)
        linea = "5"
        PrintLine(numfichdxf, linea)
        linea = Str(incremento)
        PrintLine(numfichdxf, linea)
        linea = "330"
        PrintLine(numfichdxf, linea)
        linea = "1F"
        PrintLine(numfichdxf, linea)
        linea = "100"
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)
        linea = "8"
        PrintLine(numfichdxf, linea)
        linea = sscapa
        PrintLine(numfichdxf, linea)
        linea = "100"
        PrintLine(numfichdxf, linea)
        linea = "AcDbLine"
        PrintLine(numfichdxf, linea)
        linea = "10"
        PrintLine(numfichdxf, linea)
        linea = ssx2
        PrintLine(numfichdxf, linea)
        linea = "20"
        PrintLine(numfichdxf, linea)
        linea = ssy1
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = "30"
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If

        linea = "11"
        PrintLine(numfichdxf, linea)
        linea = ssx1
        PrintLine(numfichdxf, linea)
        linea = "21"
        PrintLine(numfichdxf, linea)
        linea = ssy2
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = "31"
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If
    End Sub
    Private Sub RUTINA_TEXTO()
        'DETERMINACIÓN DEL ESQUIELE
        xx1 = Math.Round(xx1, 3)
        yy1 = Math.Round(yy1, 3)
        xx1p = Str(xx1)
        rutpunto(xx1p)
        yy1p = Str(yy1)
        rutpunto(yy1p)
        zz1p = Str(zz1)
        rutpunto(zz1p)

        Dim ss1, ss2 As String
        ' s becomes the text height (group 40) and incli the rotation angle (group 50).
        ss1 = Str(s)
        rutpunto(ss1)
        ss2 = Str(incli)
        rutpunto(ss2)

        incremento = incremento + 1
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "TEXT"
        PrintLine(numfichdxf, linea)
        linea = "5"
        PrintLine(numfichdxf, linea)
        linea = Str(incremento)
        PrintLine(numfichdxf, linea)
        linea = "330"
        PrintLine(numfichdxf, linea)
        linea = "1F"      'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = "100"     'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"       'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = "8"       'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = cap       'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = "100"     'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = "AcDbText"       'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = "10"      'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = "20"      'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        ' Unlike the cross, the text always gets a z coordinate, whatever dimensio holds.
        linea = "30"      'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = zz1p
        PrintLine(numfichdxf, linea)
        linea = "40"      'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = ss1
        PrintLine(numfichdxf, linea)
        linea = "1"       'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = texto
        PrintLine(numfichdxf, linea)
        ' The rotation group is skipped when incli is 0, because DXF takes a missing group 50 as a
        ' rotation of 0.
        If incli <> 0 Then
            linea = "50"      'identificador simbolo
            PrintLine(numfichdxf, linea)
            linea = ss2
            PrintLine(numfichdxf, linea)
        End If
        ' TEXT entities carry a second AcDbText subclass marker after the text data, so this
        ' closing marker is part of the expected layout.
        linea = "100"     'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = "AcDbText"       'identificador simbolo
        PrintLine(numfichdxf, linea)

    End Sub

    Private Sub INICIO_POLILINEA_2D()
        ' The layer name goes through DEPURA_NOMBRE by way of nombrecap, and cap is overwritten
        ' with the result, so later writes that read cap also get the processed name.
        nombrecap = cap
        DEPURA_NOMBRE()
        cap = nombrecap

        incremento = incremento + 1
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "LWPOLYLINE"
        PrintLine(numfichdxf, linea)
        linea = "5"
        PrintLine(numfichdxf, linea)
        linea = Str(incremento)
        PrintLine(numfichdxf, linea)
        linea = "330"       'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = "1F"      'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = "100"     'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"       'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = "8"       'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = cap       'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = "100"     'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = "AcDbPolyline"       'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = "90"      'identificador simbolo
        PrintLine(numfichdxf, linea)
        ' Group 90 declares the vertex count in advance, so cuenta must equal the number of
        ' RUT_VERTICE_2D calls that follow this header.
        linea = Str(cuenta)
        PrintLine(numfichdxf, linea)
        linea = "70"      'identificador simbolo
        PrintLine(numfichdxf, linea)
        ' A flag of 0 leaves the polyline open, and group 43 sets a constant width of 0.
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "43"      'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = "0.0"       'identificador simbolo
        PrintLine(numfichdxf, linea)
    End Sub
    Private Sub RUT_VERTICE_2D()
        ' Only x and y are written, because lightweight polyline vertices hold no z of their own;
        ' no rounding is applied here, unlike RUTINA_TEXTO.
        xx1p = Str(xx1)
        rutpunto(xx1p)
        yy1p = Str(yy1)
        rutpunto(yy1p)
        zz1p = Str(zz1)
        rutpunto(zz1p)

        linea = "10"      'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = "20"      'identificador simbolo
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
    End Sub
    ''' <summary>
    ''' Group 42 holds the bulge, which DXF applies to the vertex written just before it, so this
    ''' call must come right after that vertex's RUT_VERTICE_2D.
    ''' </summary>
    Private Sub RUT_FACTOR_ARC_2D()
        Dim ss3 As String
        ss3 = Str(factor)
        rutpunto(ss3)
        linea = "42"
        PrintLine(numfichdxf, linea)
        linea = ss3
        PrintLine(numfichdxf, linea)
    End Sub
    Private Sub INICIO_POLILINEA()
        nombrecap = cap
        DEPURA_NOMBRE()
        cap = nombrecap

        ' The handle of this header comes from numverti, not from incremento.
        numverti = numverti + 1
        Dim contador As String
        contador = Str(numverti)

        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "POLYLINE"
        PrintLine(numfichdxf, linea)
        linea = "5"
        PrintLine(numfichdxf, linea)
        linea = contador
        PrintLine(numfichdxf, linea)
        linea = "100"
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)
        linea = "8"
        PrintLine(numfichdxf, linea)
        linea = cap
        PrintLine(numfichdxf, linea)
        linea = "100"
        PrintLine(numfichdxf, linea)
        linea = "AcDb3dPolyline"
        PrintLine(numfichdxf, linea)
        ' Group 66 set to 1 announces that separate vertex entities follow this header.
        linea = "66"
        PrintLine(numfichdxf, linea)
        linea = "1"
        PrintLine(numfichdxf, linea)
        ' The header's own point is written as zero, because the shape of the polyline comes from
        ' its vertex entities.
        linea = "10"
        PrintLine(numfichdxf, linea)
        linea = "0.0"
        PrintLine(numfichdxf, linea)
        linea = "20"
        PrintLine(numfichdxf, linea)
        linea = "0.0"
        PrintLine(numfichdxf, linea)
        linea = "30"
        PrintLine(numfichdxf, linea)
        linea = "0.0"
        PrintLine(numfichdxf, linea)
        linea = "70"
        PrintLine(numfichdxf, linea)
        ' Flag value 8 marks the polyline as 3D, which matches the AcDb3dPolyline subclass written
        ' above.
        linea = "8"
        PrintLine(numfichdxf, linea)

    End Sub
End Class
