' Writes DXF entities (TEXT, LWPOLYLINE, old-style POLYLINE with VERTEX and SEQEND, and LINE) as
' group-code/value line pairs to the open file numfichdxf, and enables the generation controls
' once a name is typed. Every writer reads its coordinates, layer and text from shared form
' fields, so callers set xx1, yy1, zz1 (and xx2, yy2, zz2 for lines, possibly through ESCALAR),
' cap, texto, s or incli before calling. Handles come from two counters: incremento for TEXT,
' LWPOLYLINE and LINE, and numverti for POLYLINE and VERTEX. A 3D polyline needs INICIO_POLILINEA,
' then one RUT_VERTICE per point, then FINAL_POLILINEA. A 2D one needs INICIO_POLILINEA_2D
' followed by exactly cuenta RUT_VERTICE_2D calls, each optionally followed by RUT_FACTOR_ARC_2D.
Partial Public Class Formdxf_plan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enables the DXF options group and the generate button, with its button image and white
    ''' caption, as soon as the name holds non-blank text; a blank name leaves the controls as they
    ''' were.
    ''' </summary>
    Private Sub nomgen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomgen.TextChanged
        If Trim(nomgen.Text) <> "" Then
            grupodxf.Enabled = True
            generar.Enabled = True
            generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            generar.ForeColor = Color.White
        End If
    End Sub
    ''' <summary>
    ''' Converts the raw end points into drawing units by dividing X and Y by escala and multiplying
    ''' by 1000, e.g. xx1e = 5 with escala = 500 gives xx1 = 10; Z values are copied unscaled.
    ''' </summary>
    Private Sub ESCALAR()
        xx1 = (xx1e / escala) * 1000
        yy1 = (yy1e / escala) * 1000
        xx2 = (xx2e / escala) * 1000
        yy2 = (yy2e / escala) * 1000
        zz1 = zz1e
        zz2 = zz2e
    End Sub
    ''' <summary>
    ''' Writes one TEXT entity at (xx1, yy1, zz1) on layer cap, with height s and content texto.
    ''' </summary>
    Private Sub RUTINA_TEXTO()

        ' Rounding overwrites the shared xx1 and yy1, so later writers called without resetting
        ' them see the rounded values; e.g. 12.34567 becomes 12.346.
        xx1 = Math.Round(xx1, 3)
        yy1 = Math.Round(yy1, 3)

        ' Each value is formatted with Str, which uses a period as decimal separator and puts a
        ' space before non-negative numbers, then passed through rutpunto before being written.
        xx1p = Str(xx1)
        rutpunto(xx1p)

        yy1p = Str(yy1)
        rutpunto(yy1p)

        zz1p = Str(zz1)
        rutpunto(zz1p)

        Dim alturap As String = Str(s) 'toma el valor de S
        rutpunto(alturap)
        Dim inclip As String = Str(incli)
        rutpunto(inclip)

        ' The group 5 handle comes from the shared incremento counter, bumped before writing so
        ' each TEXT, LWPOLYLINE and LINE gets the next number.
        incremento = incremento + 1

        linea = 0
        PrintLine(numfichdxf, linea)

        linea = "TEXT"
        PrintLine(numfichdxf, linea)

        linea = 5
        PrintLine(numfichdxf, linea)

        linea = Str(incremento)
        PrintLine(numfichdxf, linea)

        ' Group 330 names the owner handle; the fixed value 1F is written for every TEXT,
        ' LWPOLYLINE and LINE entity here.
        linea = 330
        PrintLine(numfichdxf, linea)

        linea = "1F"
        PrintLine(numfichdxf, linea)

        linea = 100
        PrintLine(numfichdxf, linea)

        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)

        linea = 8
        PrintLine(numfichdxf, linea)

        linea = cap
        PrintLine(numfichdxf, linea)

        linea = 100
        PrintLine(numfichdxf, linea)

        linea = "AcDbText"
        PrintLine(numfichdxf, linea)

        linea = 10
        PrintLine(numfichdxf, linea)

        linea = xx1p
        PrintLine(numfichdxf, linea)

        linea = 20
        PrintLine(numfichdxf, linea)

        linea = yy1p
        PrintLine(numfichdxf, linea)

        linea = 30
        PrintLine(numfichdxf, linea)

        linea = zz1p
        PrintLine(numfichdxf, linea)

        linea = 40
        PrintLine(numfichdxf, linea)

        linea = alturap
        PrintLine(numfichdxf, linea)

        linea = 1
        PrintLine(numfichdxf, linea)

        linea = texto
        PrintLine(numfichdxf, linea)

        ' Rotation (group 50) is written only when incli is nonzero, because DXF treats a missing
        ' 50 as zero degrees.
        If incli <> 0 Then

            linea = 50
            PrintLine(numfichdxf, linea)

            linea = inclip
            PrintLine(numfichdxf, linea)
        End If

        ' TEXT carries a second AcDbText subclass marker after its main fields, as the DXF layout
        ' for this entity requires.
        linea = 100
        PrintLine(numfichdxf, linea)

        linea = "AcDbText"
        PrintLine(numfichdxf, linea)

    End Sub
    ''' <summary>
    ''' Starts a lightweight polyline; it writes no vertices and no end marker, so the caller must
    ''' follow with the vertices, and the next entity's 0 group ends it.
    ''' </summary>
    Private Sub INICIO_POLILINEA_2D()

        ' cap goes through DEPURA_NOMBRE via the shared nombrecap field and the result is written
        ' back into cap, so this entity and later writers use the processed layer name.
        nombrecap = cap
        DEPURA_NOMBRE()
        cap = nombrecap

        incremento = incremento + 1

        linea = 0
        PrintLine(numfichdxf, linea)

        linea = "LWPOLYLINE"
        PrintLine(numfichdxf, linea)

        linea = 5
        PrintLine(numfichdxf, linea)

        linea = Str(incremento)
        PrintLine(numfichdxf, linea)

        linea = 330
        PrintLine(numfichdxf, linea)

        linea = "1F"
        PrintLine(numfichdxf, linea)

        linea = 100
        PrintLine(numfichdxf, linea)

        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)

        linea = 8
        PrintLine(numfichdxf, linea)

        linea = cap
        PrintLine(numfichdxf, linea)

        linea = 100
        PrintLine(numfichdxf, linea)

        linea = "AcDbPolyline"
        PrintLine(numfichdxf, linea)

        ' Group 90 declares the vertex count taken from cuenta, which must equal the number of
        ' RUT_VERTICE_2D calls that follow.
        linea = 90
        PrintLine(numfichdxf, linea)

        linea = Str(cuenta)
        PrintLine(numfichdxf, linea)

        ' Flag 70 = 0 marks the polyline as open, and 43 = 0.0 sets a constant width of zero.
        linea = 70
        PrintLine(numfichdxf, linea)

        linea = "0"
        PrintLine(numfichdxf, linea)

        linea = 43
        PrintLine(numfichdxf, linea)

        linea = "0.0"
        PrintLine(numfichdxf, linea)

    End Sub
    ''' <summary>
    ''' Writes one lightweight-polyline vertex with X and Y only (groups 10 and 20), since this
    ''' entity type has no per-vertex elevation.
    ''' </summary>
    Private Sub RUT_VERTICE_2D()

        xx1p = Str(xx1)
        rutpunto(xx1p)

        yy1p = Str(yy1)
        rutpunto(yy1p)

        zz1p = Str(zz1)
        rutpunto(zz1p)

        linea = 10
        PrintLine(numfichdxf, linea)

        linea = xx1p
        PrintLine(numfichdxf, linea)

        linea = 20
        PrintLine(numfichdxf, linea)

        linea = yy1p
        PrintLine(numfichdxf, linea)

    End Sub
    ''' <summary>
    ''' Writes a bulge (group 42) for the vertex just written, so it must come right after the
    ''' matching RUT_VERTICE_2D; in DXF the bulge is the tangent of a quarter of the arc angle, so 0
    ''' is straight and 1 a semicircle.
    ''' </summary>
    Private Sub RUT_FACTOR_ARC_2D()
        Dim factorp As String = Str(factor)
        rutpunto(factorp)

        linea = 42
        PrintLine(numfichdxf, linea)

        linea = factorp
        PrintLine(numfichdxf, linea)
    End Sub
    ''' <summary>
    ''' Opens an old-style POLYLINE; its handle comes from numverti rather than incremento, and each
    ''' RUT_VERTICE advances numverti as well.
    ''' </summary>
    Private Sub INICIO_POLILINEA()
        nombrecap = cap
        DEPURA_NOMBRE()
        cap = nombrecap
        numverti = numverti + 1

        Dim num8 As String

        num8 = Str(numverti)

        linea = 0
        PrintLine(numfichdxf, linea)

        linea = "POLYLINE"
        PrintLine(numfichdxf, linea)

        linea = 5
        PrintLine(numfichdxf, linea)

        linea = num8
        PrintLine(numfichdxf, linea)

        linea = 100
        PrintLine(numfichdxf, linea)

        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)

        linea = 8
        PrintLine(numfichdxf, linea)

        linea = cap
        PrintLine(numfichdxf, linea)

        linea = 100
        PrintLine(numfichdxf, linea)

        linea = "AcDb3dPolyline"
        PrintLine(numfichdxf, linea)

        ' 66 = 1 announces that VERTEX entities follow, which is why FINAL_POLILINEA's SEQEND must
        ' close the sequence; the 10/20/30 point is a zero placeholder.
        linea = 66
        PrintLine(numfichdxf, linea)

        linea = "1"
        PrintLine(numfichdxf, linea)

        linea = 10
        PrintLine(numfichdxf, linea)

        linea = "0.0"
        PrintLine(numfichdxf, linea)

        linea = 20
        PrintLine(numfichdxf, linea)

        linea = "0.0"
        PrintLine(numfichdxf, linea)

        linea = 30
        PrintLine(numfichdxf, linea)

        linea = "0.0"
        PrintLine(numfichdxf, linea)

        ' Flag 8 makes this a 3D polyline, matching the AcDb3dPolyline subclass.
        linea = 70
        PrintLine(numfichdxf, linea)

        linea = "8"
        PrintLine(numfichdxf, linea)

    End Sub
    ''' <summary>
    ''' Writes one VERTEX of the open 3D polyline at (xx1, yy1, zz1); it repeats the layer clean-up,
    ''' so the vertex layer matches the one INICIO_POLILINEA used as long as cap is unchanged.
    ''' </summary>
    Private Sub RUT_VERTICE()

        xx1p = Str(xx1)
        rutpunto(xx1p)

        yy1p = Str(yy1)
        rutpunto(yy1p)

        zz1p = Str(zz1)
        rutpunto(zz1p)

        numverti = numverti + 1
        Dim num8 As String

        num8 = Str(numverti)
        nombrecap = cap
        DEPURA_NOMBRE()
        cap = nombrecap

        linea = 0
        PrintLine(numfichdxf, linea)

        linea = "VERTEX"
        PrintLine(numfichdxf, linea)

        linea = 5
        PrintLine(numfichdxf, linea)

        linea = num8
        PrintLine(numfichdxf, linea)

        linea = 100
        PrintLine(numfichdxf, linea)

        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)

        linea = 8
        PrintLine(numfichdxf, linea)

        linea = cap
        PrintLine(numfichdxf, linea)

        linea = 100
        PrintLine(numfichdxf, linea)

        linea = "AcDbVertex"
        PrintLine(numfichdxf, linea)

        linea = 100
        PrintLine(numfichdxf, linea)

        linea = "AcDb3dPolylineVertex"
        PrintLine(numfichdxf, linea)

        linea = 10
        PrintLine(numfichdxf, linea)

        linea = xx1p
        PrintLine(numfichdxf, linea)

        linea = 20
        PrintLine(numfichdxf, linea)

        linea = yy1p
        PrintLine(numfichdxf, linea)

        linea = 30
        PrintLine(numfichdxf, linea)

        linea = zz1p
        PrintLine(numfichdxf, linea)

        ' Vertex flag 32 marks a 3D polyline vertex.
        linea = 70
        PrintLine(numfichdxf, linea)

        linea = "32"
        PrintLine(numfichdxf, linea)

    End Sub
    ''' <summary>
    ''' Ends the vertex sequence opened by INICIO_POLILINEA; without it the sequence is left open.
    ''' </summary>
    Private Sub FINAL_POLILINEA()
        linea = 0
        PrintLine(numfichdxf, linea)

        linea = "SEQEND"
        PrintLine(numfichdxf, linea)
    End Sub
    ''' <summary>
    ''' Writes one LINE from (xx1, yy1, zz1) to (xx2, yy2, zz2) on layer cap as given, without the
    ''' DEPURA_NOMBRE step the polyline writers apply.
    ''' </summary>
    Private Sub RUT_RECTA()

        xx1p = Str(xx1)
        rutpunto(xx1p)

        yy1p = Str(yy1)
        rutpunto(yy1p)

        zz1p = Str(zz1)
        rutpunto(zz1p)

        xx2p = Str(xx2)
        rutpunto(xx2p)
        yy2p = Str(yy2)
        rutpunto(yy2p)
        zz2p = Str(zz2)
        rutpunto(zz2p)
        incremento = incremento + 1

        linea = 0
        PrintLine(numfichdxf, linea)

        linea = "LINE"
        PrintLine(numfichdxf, linea)

        linea = 5
        PrintLine(numfichdxf, linea)

        linea = Str(incremento)
        PrintLine(numfichdxf, linea)

        linea = 330
        PrintLine(numfichdxf, linea)

        linea = "1F"
        PrintLine(numfichdxf, linea)

        ' 100	Class attribution
        linea = 100
        PrintLine(numfichdxf, linea)

        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)

        '8 Layer name
        linea = 8
        PrintLine(numfichdxf, linea)

        linea = cap
        PrintLine(numfichdxf, linea)

        '100	Class attribution
        linea = 100
        PrintLine(numfichdxf, linea)

        linea = "AcDbLine"
        PrintLine(numfichdxf, linea)

        '10	First corner
        linea = 10
        PrintLine(numfichdxf, linea)

        linea = xx1p
        PrintLine(numfichdxf, linea)

        '20 Y y Z Value of primary point
        linea = 20
        PrintLine(numfichdxf, linea)

        linea = yy1p
        PrintLine(numfichdxf, linea)

        linea = 30
        PrintLine(numfichdxf, linea)

        linea = zz1p
        PrintLine(numfichdxf, linea)


        '11	Second corner
        linea = 11
        PrintLine(numfichdxf, linea)

        linea = xx2p
        PrintLine(numfichdxf, linea)

        '21 Y y Z Value of secondary point
        linea = 21
        PrintLine(numfichdxf, linea)

        linea = yy2p
        PrintLine(numfichdxf, linea)

        linea = 31
        PrintLine(numfichdxf, linea)

        linea = zz2p
        PrintLine(numfichdxf, linea)

    End Sub
End Class
