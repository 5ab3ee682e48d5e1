' Writes DXF drawing entities (points, text, lightweight and 3D polylines) to the open file
' numfichdxf as alternating group-code and value lines, and turns the form's controls on once a
' name is typed. Each writer puts a value in the shared field linea and passes it to PrintLine, so
' every code and every value lands on its own line in the order written. The R14-style routines
' write bare entities, while the 2000-style ones also bump the shared counter incremento for a
' group 5 handle and add owner 330 and subclass 100 markers. The shared field dimensio decides
' whether a group 30 Z value is written, and rutescalar and escalar map plan coordinates by
' dividing by the scale and multiplying by 1000.
Partial Public Class Formdxf_pun
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hides the form before closing it.
    ''' </summary>
    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        Me.Hide()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only a non-blank name enables the parameter, grid and code groups and the generate button;
    ''' clearing the name again does not disable them.
    ''' </summary>
    Private Sub nomgen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomgen.TextChanged
        If Trim(nomgen.Text) <> "" Then
            grupoparametros.Enabled = True
            grupoGrid.Enabled = True
            grupocodigos.Enabled = True
            generar.Enabled = True
            generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            generar.ForeColor = Color.White
        End If
    End Sub
    Private Sub conversion_DXF()
    End Sub

    ''' <summary>
    ''' Works on shared fields: the inputs are the fields ending in "e" and the results go to the
    ''' plain ones. For example, with xx1e = 250 and escala = 500, 250 / 500 * 1000 gives xx1 = 500.
    ''' Z values are copied unscaled.
    ''' </summary>
    Private Sub escalar()
        xx1 = xx1e / escala * 1000
        yy1 = yy1e / escala * 1000
        xx2 = xx2e / escala * 1000
        yy2 = yy2e / escala * 1000
        zz1 = zz1e
        zz2 = zz2e
    End Sub
    ''' <summary>
    ''' Writes a POINT without a handle or subclass markers: entity start (0), layer (8), then X
    ''' (10) and Y (20).
    ''' </summary>
    Private Sub punto_punto_14(ByVal sscapa As String, ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String)
        rutpunto(xx1p)
        rutpunto(yy1p)
        rutpunto(zz1p)
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "POINT"
        PrintLine(numfichdxf, linea)
        linea = 8
        PrintLine(numfichdxf, linea)
        linea = sscapa
        PrintLine(numfichdxf, linea)
        linea = 10
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = 20
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        ' The Z pair is written only for 3D output; otherwise the point stays 2D.
        If dimensio = 3 Then
            linea = 30
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If
    End Sub
    ''' <summary>
    ''' Writes a TEXT entity in the same unmarked layout as punto_punto_14, then fixed attributes
    ''' after the coordinates.
    ''' </summary>
    Private Sub rutina_texto_14(ByVal sscapa As String, ByVal sstexto As String, ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String, ByVal tama As String)
        rutpunto(xx1p)
        rutpunto(yy1p)
        rutpunto(zz1p)
        rutpunto(tama)
        ' The rotation is reset to zero on every call, so group 50 always gets 0 whatever incli
        ' held before.
        incli = 0
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "TEXT"
        PrintLine(numfichdxf, linea)
        linea = 8
        PrintLine(numfichdxf, linea)
        linea = sscapa
        PrintLine(numfichdxf, linea)
        linea = 10
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = 20
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = 30
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If
        ' Group 40 is the text height taken from tama, and group 1 is the string itself.
        linea = 40
        PrintLine(numfichdxf, linea)
        linea = tama
        PrintLine(numfichdxf, linea)
        linea = 1
        PrintLine(numfichdxf, linea)
        linea = sstexto
        PrintLine(numfichdxf, linea)
        linea = 50
        PrintLine(numfichdxf, linea)
        linea = incli
        PrintLine(numfichdxf, linea)
        ' Fixed attributes follow: width factor 1 (41), oblique angle 0 (51), style STANDARD (7),
        ' and generation flags and horizontal justification both 0 (71, 72).
        linea = 41
        PrintLine(numfichdxf, linea)
        linea = "1"
        PrintLine(numfichdxf, linea)
        linea = 51
        PrintLine(numfichdxf, linea)
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = 7
        PrintLine(numfichdxf, linea)
        linea = "STANDARD"
        PrintLine(numfichdxf, linea)
        linea = 71
        PrintLine(numfichdxf, linea)
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = 72
        PrintLine(numfichdxf, linea)
        linea = "0"
        PrintLine(numfichdxf, linea)
    End Sub
    ''' <summary>
    ''' Same as punto_punto_14, but also writes a handle (5), the owner (330) and the AcDbEntity and
    ''' AcDbPoint subclass markers the newer layout places around the layer and the coordinates.
    ''' </summary>
    Private Sub punto_punto_2000(ByVal sscapa As String, ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String)
        rutpunto(xx1p)
        rutpunto(yy1p)
        rutpunto(zz1p)
        ' incremento is shared by every 2000-style writer, so each entity written gets the next
        ' number. For example, if it held 41 the handle line is Trim(Str(42)) = "42"; Trim drops
        ' the leading space Str puts before positive numbers.
        incremento = incremento + 1
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "POINT"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Trim(Str(incremento))
        PrintLine(numfichdxf, linea)
        ' Group 330 is the owner handle; every entity but a polyline's VERTEX and SEQEND gets the
        ' same literal.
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
        linea = sscapa
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbPoint"
        PrintLine(numfichdxf, linea)
        linea = 10
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = 20
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = 30
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If
    End Sub

    ''' <summary>
    ''' 2000-style TEXT: handle, owner and markers as in punto_punto_2000, then height (40) and text
    ''' (1). No rotation, style or justification groups are written here, unlike rutina_texto_14.
    ''' </summary>
    Private Sub rutina_texto_2000(ByVal sscapa As String, ByVal sstexto As String, ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String, ByVal tama As String)
        rutpunto(xx1p)
        rutpunto(yy1p)
        rutpunto(zz1p)
        rutpunto(tama)
        incli = 0
        incremento = incremento + 1
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "TEXT"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Trim(Str(incremento))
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
        linea = sscapa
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
        If dimensio = 3 Then
            linea = 30
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If
        linea = 40
        PrintLine(numfichdxf, linea)
        linea = tama
        PrintLine(numfichdxf, linea)
        linea = 1
        PrintLine(numfichdxf, linea)
        linea = sstexto
        PrintLine(numfichdxf, linea)
        ' A TEXT entity carries a second AcDbText subclass marker after its text value, so this
        ' pair closes the entity.
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbText"
        PrintLine(numfichdxf, linea)

    End Sub
    ''' <summary>
    ''' Works only on its arguments, unlike escalar, and returns the results by reference. For
    ''' example, x = 1200 and escala = 2000 gives xe = 600. Z passes through unchanged. Because
    ''' escala is Double, a zero scale gives an infinite or NaN result rather than an error.
    ''' </summary>
    Private Sub rutescalar(ByVal escala As Double, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByRef xe As Double, ByRef ye As Double, ByRef ze As Double)
        xe = x / escala * 1000
        ye = y / escala * 1000
        ze = z
    End Sub
    ''' <summary>
    ''' Opens an LWPOLYLINE whose vertices are written inline by VERTICES_2D_POLILINEA. numvertis is
    ''' written as group 90, so it has to equal the number of vertex calls that follow.
    ''' </summary>
    Private Sub INICIO_2D_POLILINEA(ByVal sscapa As String, _
                           ByVal sstipolinea As String, _
                           ByVal sscolor As String, _
                           ByVal numvertis As Integer)

        depura_nombre(sscapa)

        incremento = incremento + 1
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "LWPOLYLINE"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Trim(Str(incremento))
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
        linea = sscapa
        PrintLine(numfichdxf, linea)
        ' Line type (6) and colour (62) are written as given. Group 48 is the linetype scale from
        ' the shared factorlinea.
        linea = 6
        PrintLine(numfichdxf, linea)
        linea = sstipolinea
        PrintLine(numfichdxf, linea)
        linea = 62
        PrintLine(numfichdxf, linea)
        linea = sscolor
        PrintLine(numfichdxf, linea)
        linea = 48
        PrintLine(numfichdxf, linea)
        linea = Str(factorlinea)
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbPolyline"
        PrintLine(numfichdxf, linea)
        linea = 90
        PrintLine(numfichdxf, linea)
        ' Str without Trim, so a positive count is written with a leading space.
        linea = Str(numvertis)
        PrintLine(numfichdxf, linea)
        ' Flag 0 marks the polyline as open, and group 43 gives it a constant width of 0.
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
    ''' Writes one vertex as X (10) and Y (20) only, because a lightweight polyline is planar, so
    ''' dimensio is not checked here.
    ''' </summary>
    Private Sub VERTICES_2D_POLILINEA(ByVal xx1p As String, ByVal yy1p As String)
        rutpunto(xx1p)
        rutpunto(yy1p)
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
    Private Sub FINAL_2D_POLILINEA()

    End Sub
    ''' <summary>
    ''' Opens a 3D POLYLINE header. Flag 66 = 1 marks that separate vertex entities follow, and flag
    ''' 70 = 8 marks it as a 3D polyline.
    ''' </summary>
    Private Sub INICIO_POLILINEA(ByVal sscapa As String)

        depura_nombre(sscapa)

        incremento = incremento + 1
        ' The header's handle is kept in cabeceraPolilinea as well as being written, so it is
        ' still available after this call returns.
        vertistr = Trim(Str(incremento))
        cabeceraPolilinea = vertistr
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "POLYLINE"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = vertistr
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
        linea = sscapa
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDb3dPolyline"
        PrintLine(numfichdxf, linea)
        linea = 66
        PrintLine(numfichdxf, linea)
        linea = "1"
        PrintLine(numfichdxf, linea)
        ' The header's own point is a fixed 0,0,0; it is always written with Z, whatever dimensio
        ' says.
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
        linea = 70
        PrintLine(numfichdxf, linea)
        linea = "8"
        PrintLine(numfichdxf, linea)
    End Sub

End Class
