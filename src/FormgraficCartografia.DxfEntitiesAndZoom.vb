' Writes drawing entities as group-code/value line pairs to the open DXF file numbered numfichdxf,
' and handles the plan view's zoom and drawing-settings toolbar buttons. The writers share form
' fields: the coordinates xx1, yy1 and zz1, the layer name cap, the colour colocap and the handle
' counter incremento, which each entity or vertex record bumps so that every record gets a new
' handle. A lightweight polyline is one INICIO_POLILINEA_2D call with numvertices already set,
' followed by exactly that many RUT_VERTICE_2D calls. A 3D polyline is INICIO_POLILINEA, then one
' RUT_VERTICE per point, then FINAL_POLILINEA to close the sequence.
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Math
Partial Public Class FormgraficCartografia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts an LWPOLYLINE header. The vertex records must come straight after it, because this
    ''' entity has no closing SEQEND.
    ''' </summary>
    Private Sub INICIO_POLILINEA_2D()
        ' The layer name is cleaned through the shared nombrecap field and written back to cap, so
        ' later records on this layer use the cleaned name.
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
        linea = 90
        PrintLine(numfichdxf, linea)
        ' Group 90 is the vertex count, so numvertices must match the number of RUT_VERTICE_2D
        ' calls that follow, or the polyline is malformed.
        linea = Str(numvertices)
        PrintLine(numfichdxf, linea)
        linea = 70
        PrintLine(numfichdxf, linea)
        linea = "0"
        PrintLine(numfichdxf, linea)
        ' Group 43 sets the constant width, here zero. Group 62 then sets the colour from colocap.
        linea = 43
        PrintLine(numfichdxf, linea)
        linea = "0.0"
        PrintLine(numfichdxf, linea)
        linea = 62
        PrintLine(numfichdxf, linea)
        linea = Str(colocap)
        PrintLine(numfichdxf, linea)
    End Sub

    ''' <summary>
    ''' Writes only X (group 10) and Y (group 20), because lightweight polyline vertices are 2D and
    ''' carry no handle of their own.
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
    ''' Upper-cases nombrecap and replaces each of the four listed characters with an underscore in
    ''' place, keeping its length. For example, "via 1" becomes "VIA_1".
    ''' </summary>
    Private Sub DEPURA_NOMBRE()
        Dim ij As Integer
        nombrecap = UCase(nombrecap)
        For ij = 1 To Len(nombrecap)
            If Mid(nombrecap, ij, 1) = Chr(32) Or Mid(nombrecap, ij, 1) = Chr(61) _
            Or Mid(nombrecap, ij, 1) = Chr(44) Or Mid(nombrecap, ij, 1) = Chr(58) Then
                Mid(nombrecap, ij, 1) = Chr(95) 'sustituimos por 95 guion bajo
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes a TEXT entity at xx1, yy1, zz1 with height s (group 40), string texto (group 1) and
    ''' layer cap. Unlike the polyline writers, it uses cap without cleaning it.
    ''' </summary>
    Private Sub RUTINA_TEXTO()
        ' Rounds the shared coordinates in place to three decimals, for example 123.45678 to
        ' 123.457, so callers see the rounded values afterwards.
        xx1 = Round(xx1, 3)
        yy1 = Round(yy1, 3)
        xx1p = Str(xx1)
        rutpunto(xx1p)
        yy1p = Str(yy1)
        rutpunto(yy1p)
        zz1p = Str(zz1)
        rutpunto(zz1p)
        Dim sp As String = Str(s)
        rutpunto(sp)
        Dim inclip As String = Str(incli)
        rutpunto(inclip)
        incremento = incremento + 1
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "TEXT"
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
        linea = sp
        PrintLine(numfichdxf, linea)
        linea = 1
        PrintLine(numfichdxf, linea)
        linea = texto
        PrintLine(numfichdxf, linea)
        'CONDICION
        If incli <> 0 Then
            linea = 50
            PrintLine(numfichdxf, linea)
            linea = inclip
            PrintLine(numfichdxf, linea)
        End If
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbText"
        PrintLine(numfichdxf, linea)
        linea = 62
        PrintLine(numfichdxf, linea)
        linea = Str(colocap)
        PrintLine(numfichdxf, linea)
    End Sub

    ''' <summary>
    ''' Starts a 3D POLYLINE. Group 66 set to 1 announces that VERTEX records follow, and the
    ''' 10/20/30 base point is written as zeros.
    ''' </summary>
    Private Sub INICIO_POLILINEA()
        nombrecap = cap
        DEPURA_NOMBRE()
        cap = nombrecap
        incremento = incremento + 1
        Dim incrementop As String = Str(incremento)
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "POLYLINE"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = incrementop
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
        ' The group 70 flag 8 marks the polyline as 3D, which matches the flag 32 written on each
        ' vertex.
        linea = 70
        PrintLine(numfichdxf, linea)
        linea = "8"
        PrintLine(numfichdxf, linea)
        linea = 62
        PrintLine(numfichdxf, linea)
        linea = Str(colocap)
        PrintLine(numfichdxf, linea)
    End Sub

    ''' <summary>
    ''' Writes one VERTEX record with its own handle and all three coordinates. It cleans cap again,
    ''' so this works even if cap changed since the header.
    ''' </summary>
    Private Sub RUT_VERTICE()
        xx1p = Str(xx1)
        rutpunto(xx1p)
        yy1p = Str(yy1)
        rutpunto(yy1p)
        zz1p = Str(zz1)
        rutpunto(zz1p)
        incremento = incremento + 1
        Dim incrementop As String = Str(incremento)
        nombrecap = cap
        DEPURA_NOMBRE()
        cap = nombrecap

        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "VERTEX"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = incrementop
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
        linea = 70
        PrintLine(numfichdxf, linea)
        linea = "32"
        PrintLine(numfichdxf, linea)
    End Sub

    ''' <summary>
    ''' Closes the vertex sequence opened by INICIO_POLILINEA. Without this record, the VERTEX list
    ''' is unterminated.
    ''' </summary>
    Private Sub FINAL_POLILINEA()
        incremento = incremento + 1
        Dim incrementop As String = Str(incremento)
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "SEQEND"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = incrementop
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
        ' Uses cap as it stands, so the cleaning done by the header or vertices must already have
        ' happened.
        linea = cap
        PrintLine(numfichdxf, linea)
    End Sub

    'BOTON ZOOM MENOS
    Private Sub ToolZoomMenos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomMenos.Click
        ' Each zoom button gives focus to Panel1, sets the zoom mode that dibuja_fondo reads, and
        ' redraws.
        Panel1.Focus()
        zoom = 2
        dibuja_fondo()
    End Sub
    'BOTON ZOOM MAS
    Private Sub ToolZoomMas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomMas.Click
        Panel1.Focus()
        zoom = 1
        dibuja_fondo()
    End Sub
    'BOTON ZOOM A EXTEXIONES G.I.
    Private Sub ToolZoomTot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomTot.Click
        ' Full extents also resets accion and the cursor before redrawing, ending any pending
        ' pick.
        Panel1.Focus()
        accion = 0
        ventaplan.Cursor = Cursors.Default
        zoom = 0
        dibuja_fondo()
    End Sub
    'BOTON ZOOM VENTANA
    Private Sub ToolZoomVentana_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolZoomVentana.Click
        ' Unlike the other zoom buttons, this one does not redraw. It sets zoom to 3 and
        ' accionmom, then shows a cross cursor on ventaplan, so the window is picked by later
        ' mouse input.
        Panel1.Focus()
        zoom = 3
        accionmom = 1010
        ventaplan.Cursor = Cursors.Cross
    End Sub
    'BOTON CONFIGURACION DIBUJO
    Private Sub ToolConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolConfig.Click
        Dim nuevoform As New FormCFG
        Panel1.Focus()
        ' vcadena4 is set before ShowDialog so FormCFG can read it. The plan is redrawn only after
        ' the modal dialog closes and is disposed, so any changed settings take effect.
        vcadena4 = "planta"
        nuevoform.ShowDialog()
        nuevoform.Dispose()
        dibuja_fondo()
    End Sub
End Class
