' Draws lines, circles, arcs and text onto shared GDI+ surfaces, and loads a DXF drawing into a
' list of background records. The drawing routines take their input from shared state that the
' caller sets before each call: colour, a packed style code, endpoints, radius, arc angles and
' text. Each routine turns the style code into a pen width and dash pattern, skips the shape if a
' coordinate is beyond ±982000000, and otherwise makes one GDI+ call. The DXF loader reads the
' file as group-code/value line pairs. It first gathers layer colours from the TABLES section,
' then turns the entities of the ENTITIES section into regisfondo records added to the caller's
' list, and records each new layer name in the caller's layer array.
Imports System.Drawing
Module Modul_grafic


    ''' <summary>
    ''' Draws the segment from (xextremo1, yextremo1) to (xextremo2, yextremo2) on g in pintacolor,
    ''' with visibilidad as the alpha. The packed code pintatipolinea selects the dash with its
    ''' units value 1–5. Adding 10 to the code makes the pen 2 wide, and adding 110 makes it 4 wide,
    ''' so 13 means a 2-wide pen with pattern 3 and 112 means a 4-wide pen with pattern 2.
    ''' </summary>
    Public Sub pinta_recta_fondo(ByVal visibilidad As Integer)
        Dim grosor As Single
        Dim dashvalues2(3) As Single
        Dim milapiz As Pen
        Dim x1, y1, x2, y2 As Single
        ' The width decoding rewrites the shared pintatipolinea in place. After a call with 13 the
        ' shared value is 3, so a second call without resetting it draws 1 wide. Codes 10 and 20
        ' through 100 match none of the three tests and leave grosor at 0.
        If pintatipolinea < 10 Then
            grosor = 1
        End If
        If pintatipolinea > 10 And pintatipolinea < 20 Then
            grosor = 2
            pintatipolinea = pintatipolinea - 10
        End If
        If pintatipolinea > 100 Then
            grosor = 4
            pintatipolinea = pintatipolinea - 110
        End If
        ' Color.FromArgb(alpha, colour) keeps pintacolor's RGB and replaces its alpha, so
        ' visibilidad must lie in 0–255 (0 transparent, 255 opaque) or the constructor throws.
        milapiz = New System.Drawing.Pen(Color.FromArgb(visibilidad, pintacolor), grosor)
        ' GDI+ scales DashPattern entries by the pen width, so pattern 20, 8 on a 2-wide pen gives
        ' 40-unit dashes with 16-unit gaps.
        If pintatipolinea = 2 Then
            dashvalues2(0) = 20
            dashvalues2(1) = 8
            dashvalues2(2) = 20
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 3 Then
            dashvalues2(0) = 20
            dashvalues2(1) = 8
            dashvalues2(2) = 4
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 4 Then
            'DISCONTINUA
            dashvalues2(0) = 4
            dashvalues2(1) = 8
            dashvalues2(2) = 4
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 5 Then
            'DISCONTINUA
            dashvalues2(0) = 4
            dashvalues2(1) = 16
            dashvalues2(2) = 4
            dashvalues2(3) = 16
        End If
        ' Code 1 is solid and codes 2–5 use the patterns set above. Any other code reaches the
        ' Custom branch with the array still holding its initial zeros.
        If pintatipolinea = 1 Then
            milapiz.DashStyle = Drawing.Drawing2D.DashStyle.Solid
        Else

            milapiz.DashStyle = Drawing.Drawing2D.DashStyle.Custom
            milapiz.DashPattern = dashvalues2
        End If

        x1 = xextremo1
        y1 = yextremo1
        x2 = xextremo2
        y2 = yextremo2
        ' A coordinate beyond ±982000000 on either axis cancels the whole draw instead of
        ' clipping, so a segment from (10, 10) to (1e9, 10) draws nothing. The pen is disposed
        ' before each early exit.
        If x1 > 982000000 Or x2 > 982000000 Or y1 > 982000000 Or y2 > 982000000 Then
            milapiz.Dispose()
            Exit Sub
        End If
        If x1 < -982000000 Or x2 < -982000000 Or y1 < -982000000 Or y2 < -982000000 Then
            milapiz.Dispose()
            Exit Sub
        End If

        g.DrawLine(milapiz, x1, y1, x2, y2)
        milapiz.Dispose()

    End Sub
    ''' <summary>
    ''' Draws a circle of radius radio centred on (xextremo1, yextremo1) on g. Codes below 100 give
    ''' a 1-wide outline and codes from 100 up give a disc filled with pintacolor. Unlike
    ''' pinta_recta_fondo, this routine leaves pintatipolinea unchanged.
    ''' </summary>
    Public Sub pinta_circulo_fondo(ByVal visibilidad As Integer)
        Dim x1, x2, y1, y2, alto, ancho As Single
        Dim dashvalues2(3) As Single
        Dim milapiz, milapiz2, milapiz3 As Pen
        Dim mibrocha As SolidBrush
        Dim x, y As Single

        milapiz = New System.Drawing.Pen(pintacolor)
        milapiz2 = New System.Drawing.Pen(pintacolor, 1)
        milapiz3 = New System.Drawing.Pen(pintacolor, 3)
        mibrocha = New SolidBrush(pintacolor)

        ' A pattern is applied only when its first entry is nonzero, so codes without a pattern
        ' leave that pen at its default solid style.
        If pintatipolinea = 2 Then
            dashvalues2(0) = 20
            dashvalues2(1) = 8
            dashvalues2(2) = 20
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 3 Then
            dashvalues2(0) = 20
            dashvalues2(1) = 8
            dashvalues2(2) = 4
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 4 Then
            'DISCONTINUA
            dashvalues2(0) = 4
            dashvalues2(1) = 8
            dashvalues2(2) = 4
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 1 Or pintatipolinea = 100 Then
            milapiz2.DashStyle = Drawing.Drawing2D.DashStyle.Solid
        ElseIf dashvalues2(0) > 0 Then
            milapiz2.DashStyle = Drawing.Drawing2D.DashStyle.Custom
            milapiz2.DashPattern = dashvalues2
        End If
        x1 = xextremo1
        y1 = yextremo1
        ' GDI+ takes a bounding box, so the centre and radius become the box's top-left corner and
        ' side. A centre of (50, 40) with radius 10 gives a 20 by 20 box at (40, 30).
        x = (x1 - radio) : y = (y1 - radio) : ancho = radio * 2 : alto = radio * 2


        ' Only the centre is range-tested; the radius is not checked against any limit.
        If x1 > 982000000 Or y1 > 982000000 Then
            milapiz.Dispose() : milapiz2.Dispose() : milapiz3.Dispose() : mibrocha.Dispose()
            Exit Sub
        End If
        If x1 < -982000000 Or y1 < -982000000 Then
            milapiz.Dispose() : milapiz2.Dispose() : milapiz3.Dispose() : mibrocha.Dispose()
            Exit Sub
        End If
        ' A sweep from 0 to 360 degrees closes the arc into a full outline. Code 100 and above
        ' fill instead.
        If pintatipolinea < 100 Then
            g.DrawArc(milapiz, x, y, ancho, alto, 0, 360)
        Else
            g.FillEllipse(mibrocha, x, y, ancho, alto)
        End If
        ' All four GDI objects are released whether the shape was drawn or not.
        milapiz.Dispose() : milapiz2.Dispose() : milapiz3.Dispose() : mibrocha.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the segment between the shared endpoints on g, using the same width and dash decoding
    ''' and the same range cut-off as pinta_recta_fondo. The pen uses pintacolor with the alpha that
    ''' colour already carries. A code with a width offset is rewritten in the shared pintatipolinea
    ''' here too.
    ''' </summary>
    Public Sub pinta_recta()
        Dim dashvalues2(3) As Single
        Dim milapiz As Pen
        Dim grosor As Single
        Dim x1, y1, x2, y2 As Single
        If pintatipolinea < 10 Then
            grosor = 1
        End If
        ' 14 decodes to width 2 and pattern 4, and 114 decodes to width 4 and pattern 4.
        If pintatipolinea > 10 And pintatipolinea < 20 Then
            grosor = 2
            pintatipolinea = pintatipolinea - 10
        End If
        If pintatipolinea > 100 Then
            grosor = 4
            pintatipolinea = pintatipolinea - 110
        End If

        milapiz = New System.Drawing.Pen(pintacolor, grosor)

        If pintatipolinea = 2 Then

            dashvalues2(0) = 20
            dashvalues2(1) = 8
            dashvalues2(2) = 20
            dashvalues2(3) = 8

        End If
        If pintatipolinea = 3 Then
            dashvalues2(0) = 20
            dashvalues2(1) = 8
            dashvalues2(2) = 4
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 4 Then
            'DISCONTINUA
            dashvalues2(0) = 4
            dashvalues2(1) = 8
            dashvalues2(2) = 4
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 5 Then
            'DISCONTINUA
            dashvalues2(0) = 4
            dashvalues2(1) = 16
            dashvalues2(2) = 4
            dashvalues2(3) = 16
        End If
        ' Only code 1 draws solid. Codes 2–5 draw with the matching pattern.
        If pintatipolinea = 1 Then
            milapiz.DashStyle = Drawing.Drawing2D.DashStyle.Solid
        Else

            milapiz.DashStyle = Drawing.Drawing2D.DashStyle.Custom
            milapiz.DashPattern = dashvalues2
        End If

        x1 = xextremo1
        y1 = yextremo1
        x2 = xextremo2
        y2 = yextremo2
        ' Any endpoint beyond ±982000000 cancels the draw, as in pinta_recta_fondo.
        If x1 > 982000000 Or x2 > 982000000 Or y1 > 982000000 Or y2 > 982000000 Then
            Exit Sub
        End If
        If x1 < -982000000 Or x2 < -982000000 Or y1 < -982000000 Or y2 < -982000000 Then
            Exit Sub
        End If
        g.DrawLine(milapiz, x1, y1, x2, y2)


    End Sub
    ''' <summary>
    ''' Draws the circle of radius radio around (xextremo1, yextremo1) on g, as pinta_circulo_fondo
    ''' does. It takes no opacity argument: codes below 100 give an outline and codes from 100 up
    ''' give a filled disc.
    ''' </summary>
    Public Sub pinta_circulo()
        Dim x1, x2, y1, y2, alto, ancho As Single
        Dim dashvalues2(3) As Single
        Dim milapiz, milapiz2, milapiz3 As Pen
        Dim mibrocha As SolidBrush
        Dim x, y As Single

        milapiz = New System.Drawing.Pen(pintacolor)
        milapiz2 = New System.Drawing.Pen(pintacolor, 1)
        milapiz3 = New System.Drawing.Pen(pintacolor, 3)
        mibrocha = New SolidBrush(pintacolor)
        If pintatipolinea = 2 Then

            dashvalues2(0) = 20
            dashvalues2(1) = 8
            dashvalues2(2) = 20
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 3 Then
            dashvalues2(0) = 20
            dashvalues2(1) = 8
            dashvalues2(2) = 4
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 4 Then
            'DISCONTINUA
            dashvalues2(0) = 4
            dashvalues2(1) = 8
            dashvalues2(2) = 4
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 1 Or pintatipolinea = 100 Then
            milapiz2.DashStyle = Drawing.Drawing2D.DashStyle.Solid
        ElseIf dashvalues2(0) > 0 Then
            milapiz2.DashStyle = Drawing.Drawing2D.DashStyle.Custom
            milapiz2.DashPattern = dashvalues2
        End If
        x1 = xextremo1
        y1 = yextremo1
        ' The box is built from the centre and radius in the same way: its top-left corner is the
        ' centre minus radio, and its side is 2·radio.
        x = (x1 - radio) : y = (y1 - radio) : ancho = radio * 2 : alto = radio * 2


        If x1 > 982000000 Or y1 > 982000000 Then
            milapiz.Dispose() : milapiz2.Dispose() : milapiz3.Dispose() : mibrocha.Dispose()
            Exit Sub
        End If
        If x1 < -982000000 Or y1 < -982000000 Then
            milapiz.Dispose() : milapiz2.Dispose() : milapiz3.Dispose() : mibrocha.Dispose()
            Exit Sub
        End If
        ' The outline or fill choice depends only on the code threshold of 100.
        If pintatipolinea < 100 Then
            g.DrawArc(milapiz, x, y, ancho, alto, 0, 360)
        Else
            g.FillEllipse(mibrocha, x, y, ancho, alto)
        End If
        milapiz.Dispose() : milapiz2.Dispose() : milapiz3.Dispose() : mibrocha.Dispose()

    End Sub

    ''' <summary>
    ''' Outlines the full circle of radius radio around (xextremo1, yextremo1) on g with a
    ''' default-width pen in pintacolor. It never fills, whatever value pintatipolinea holds.
    ''' </summary>
    Public Sub pinta_arco()
        Dim x1, x2, y1, y2, alto, ancho As Single
        Dim dashvalues2(3) As Single
        Dim milapiz, milapiz2, milapiz3 As Pen
        Dim mibrocha As SolidBrush
        Dim x, y As Single

        milapiz = New System.Drawing.Pen(pintacolor)
        milapiz2 = New System.Drawing.Pen(pintacolor, 1)


        If pintatipolinea = 2 Then

            dashvalues2(0) = 20
            dashvalues2(1) = 8
            dashvalues2(2) = 20
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 3 Then
            dashvalues2(0) = 20
            dashvalues2(1) = 8
            dashvalues2(2) = 4
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 4 Then
            'DISCONTINUA
            dashvalues2(0) = 4
            dashvalues2(1) = 8
            dashvalues2(2) = 4
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 1 Then
            milapiz2.DashStyle = Drawing.Drawing2D.DashStyle.Solid
        ElseIf dashvalues2(0) > 0 Then
            milapiz2.DashStyle = Drawing.Drawing2D.DashStyle.Custom
            milapiz2.DashPattern = dashvalues2
        End If
        x1 = xextremo1
        y1 = yextremo1
        ' Centre (0, 0) with radius 5 gives a box at (-5, -5), 10 by 10.
        x = (x1 - radio) : y = (y1 - radio) : ancho = radio * 2 : alto = radio * 2


        If x1 > 982000000 Or y1 > 982000000 Then
            Exit Sub
        End If
        If x1 < -982000000 Or y1 < -982000000 Then
            Exit Sub
        End If
        ' The full 0–360 sweep draws a complete circle.
        g.DrawArc(milapiz, x, y, ancho, alto, 0, 360)

    End Sub
    ''' <summary>
    ''' Draws part of the circle of radius radio around (xextremo1, yextremo1). The arc starts at
    ''' the shared angini and sweeps anggiro degrees. GDI+ measures these angles clockwise from the
    ''' positive x axis on a y-down surface, so angini 0 with anggiro 90 runs from the rightmost
    ''' point down to the bottom point.
    ''' </summary>
    Public Sub pinta_arco2()
        Dim x1, x2, y1, y2, alto, ancho As Single
        Dim dashvalues2(3) As Single
        Dim milapiz, milapiz2, milapiz3 As Pen
        Dim mibrocha As SolidBrush
        Dim x, y As Single

        milapiz = New System.Drawing.Pen(pintacolor)
        milapiz2 = New System.Drawing.Pen(pintacolor, 1)


        If pintatipolinea = 2 Then

            dashvalues2(0) = 20
            dashvalues2(1) = 8
            dashvalues2(2) = 20
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 3 Then
            dashvalues2(0) = 20
            dashvalues2(1) = 8
            dashvalues2(2) = 4
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 4 Then
            'DISCONTINUA
            dashvalues2(0) = 4
            dashvalues2(1) = 8
            dashvalues2(2) = 4
            dashvalues2(3) = 8
        End If
        If pintatipolinea = 1 Then
            milapiz2.DashStyle = Drawing.Drawing2D.DashStyle.Solid
        ElseIf dashvalues2(0) > 0 Then
            milapiz2.DashStyle = Drawing.Drawing2D.DashStyle.Custom
            milapiz2.DashPattern = dashvalues2
        End If
        x1 = xextremo1
        y1 = yextremo1
        x = (x1 - radio) : y = (y1 - radio) : ancho = radio * 2 : alto = radio * 2


        If x1 > 982000000 Or y1 > 982000000 Then
            Exit Sub
        End If
        If x1 < -982000000 Or y1 < -982000000 Then
            Exit Sub
        End If

        ' A negative anggiro sweeps counter-clockwise from angini.
        g.DrawArc(milapiz, x, y, ancho, alto, angini, anggiro)

    End Sub
    ''' <summary>
    ''' Writes the shared cadenatext in 8-point Arial and pintacolor on g, anchored at (xextremo1,
    ''' yextremo1). The second endpoint takes part only in the range test.
    ''' </summary>
    Public Sub pinta_texto()

        Dim dashvalues2(3) As Single
        Dim myFont As Font = New Font("Arial", 8)
        Dim mibrocha As SolidBrush
        Dim x1, x2, y1, y2 As Single


        mibrocha = New SolidBrush(pintacolor)
        x1 = xextremo1
        y1 = yextremo1
        x2 = xextremo2
        y2 = yextremo2
        ' Any of the four coordinates beyond ±982000000 skips the text, and the font and brush are
        ' released first.
        If x1 > 982000000 Or x2 > 982000000 Or y1 > 982000000 Or y2 > 982000000 Then
            myFont.Dispose() : mibrocha.Dispose()
            Exit Sub
        End If
        If x1 < -982000000 Or x2 < -982000000 Or y1 < -982000000 Or y2 < -982000000 Then
            myFont.Dispose() : mibrocha.Dispose()
            Exit Sub
        End If

        ' DrawString puts the layout box's top-left at the given point, so subtracting 14 lifts
        ' the text above the anchor. An anchor at y 100 puts the top of the text at y 86.
        g.DrawString(cadenatext, myFont, mibrocha, x1, y1 - 8 - 4 - 2)
        myFont.Dispose() : mibrocha.Dispose()


    End Sub
    ''' <summary>
    ''' Works like pinta_texto, but the coordinates and the font size come in as arguments. The
    ''' parameters carry the same names as the shared coordinates and hide them inside this routine,
    ''' so the shared endpoint values are neither read nor changed.
    ''' </summary>
    Public Sub pinta_texto2(ByVal xextremo1 As Single, ByVal yextremo1 As Single, ByVal xextremo2 As Single, ByVal yextremo2 As Single, ByVal tamtext As Integer)

        Dim dashvalues2(3) As Single
        ' tamtext is in points. The 14-unit lift below stays fixed whatever the size, so larger
        ' text reaches further down past the anchor.
        Dim myFont As Font = New Font("Arial", tamtext)
        Dim mibrocha As SolidBrush
        Dim x1, x2, y1, y2 As Single


        mibrocha = New SolidBrush(pintacolor)
        x1 = xextremo1
        y1 = yextremo1
        x2 = xextremo2
        y2 = yextremo2
        If x1 > 982000000 Or x2 > 982000000 Or y1 > 982000000 Or y2 > 982000000 Then
            myFont.Dispose() : mibrocha.Dispose()
            Exit Sub
        End If
        If x1 < -982000000 Or x2 < -982000000 Or y1 < -982000000 Or y2 < -982000000 Then
            myFont.Dispose() : mibrocha.Dispose()
            Exit Sub
        End If

        g.DrawString(cadenatext, myFont, mibrocha, x1, y1 - 8 - 4 - 2)
        myFont.Dispose() : mibrocha.Dispose()


    End Sub
    ''' <summary>
    ''' Works like pinta_texto2, with arguments for position and size, but draws on the second
    ''' surface g2 instead of g.
    ''' </summary>
    Public Sub pinta_texto22(ByVal xextremo1 As Single, ByVal yextremo1 As Single, ByVal xextremo2 As Single, ByVal yextremo2 As Single, ByVal tamtext As Integer)

        Dim dashvalues2(3) As Single
        Dim myFont As Font = New Font("Arial", tamtext)
        Dim mibrocha As SolidBrush
        Dim x1, x2, y1, y2 As Single


        mibrocha = New SolidBrush(pintacolor)
        x1 = xextremo1
        y1 = yextremo1
        x2 = xextremo2
        y2 = yextremo2
        If x1 > 982000000 Or x2 > 982000000 Or y1 > 982000000 Or y2 > 982000000 Then
            myFont.Dispose() : mibrocha.Dispose()
            Exit Sub
        End If
        If x1 < -982000000 Or x2 < -982000000 Or y1 < -982000000 Or y2 < -982000000 Then
            myFont.Dispose() : mibrocha.Dispose()
            Exit Sub
        End If

        ' g2 receives the same 14-unit upward offset as the other text routines.
        g2.DrawString(cadenatext, myFont, mibrocha, x1, y1 - 8 - 4 - 2)
        myFont.Dispose() : mibrocha.Dispose()


    End Sub

    ''' <summary>
    ''' Draws txt rotated by angle_degrees about its own anchor (x, y), whatever transform gr held
    ''' before. Afterwards gr is left with the identity transform.
    ''' </summary>
    Public Sub DrawRotatedText(ByVal gr As Graphics, ByVal the_font As Font, ByVal the_brush As Brush, ByVal txt As String, ByVal x As Integer, ByVal y As Integer, ByVal angle_degrees As Single)
        Dim string_format As New StringFormat()

        ' Resetting first stops an earlier transform from moving the centre of rotation.
        gr.ResetTransform()
        ' With Append, each step applies after the one before: (x, y) is moved to the origin,
        ' rotated there, and moved back. The anchor therefore stays put while the text turns
        ' around it, and 90 degrees makes the text run downward from (x, y) on a y-down surface.
        gr.TranslateTransform(-x, -y, Drawing2D.MatrixOrder.Append)
        gr.RotateTransform(angle_degrees, Drawing2D.MatrixOrder.Append)
        gr.TranslateTransform(x, y, Drawing2D.MatrixOrder.Append)

        ' Near/Near alignment puts the top-left corner of the text exactly at the rotated anchor.
        string_format.Alignment = StringAlignment.Near
        string_format.LineAlignment = StringAlignment.Near
        ' The rendering hint stays set on gr after the call; only the transform is reset at the
        ' end.
        gr.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        gr.DrawString(txt, the_font, the_brush, x, y, string_format)
        gr.ResetTransform()
    End Sub

    ''' <summary>
    ''' Reads the DXF file nomfondotot and appends one regisfondo record to alist for each supported
    ''' entity or segment. Layer names that are not yet present go into matcapas from index totcapas
    ''' + 1, with totcapas advanced, so earlier entries are kept. matcapas is not resized here, so
    ''' the caller must size it for every layer it may gain.
    ''' </summary>
    Public Sub cargar_fondoDXF_matcapas(ByVal nomfondotot As String, ByRef alist As ArrayList, ByRef totcapas As Integer, ByRef matcapas() As String)
        Dim x1, x2, y1, y2, z1, z2 As Double
        Dim milinea As String
        Dim nomcapa, linfond, lin, lin2, lin3 As String
        Dim textoiso As String
        Dim capa As String = "-"
        Dim identi As String = ""
        Dim identi2 As String = ""
        Dim grosor As Double
        Dim conpolili, numcolor As Integer
        Dim x, conta, posicioncoma As Integer
        Dim nvertices As Integer
        Dim dato As Double
        Dim matcolor(,) As String
        Dim esathick As Integer
        Dim angimagen As Double

        Dim nombrecapaentity() As String
        ' regfondo is a single variable that every record is written through. Fields a handler
        ' does not assign keep their last values, so a LINE record carries whatever frotacion an
        ' earlier TEXT left.
        Dim regfondo As New regisfondo
        Dim contador As Integer
        Dim lonitud As Integer
        Dim activauno As Boolean
        Dim fantasmita As String = ""
        Dim abrir_dxf_locagoktxt As Boolean
        Dim filenumfondo As Integer
        Dim espaciox As Single
        Dim espacioy As Single
        Dim x11, y11, z11 As Double
        conta = 0
        ' Rows 1..1000 of matcolor hold a layer name in column 1 and its colour number as text in
        ' column 2, both taken from the TABLES section. conta counts the rows in use, and row 0
        ' and column 0 stay empty.
        ReDim matcolor(1000, 2)

        ' This local cadenatext holds the TEXT and MTEXT strings. It hides the shared one that
        ' pinta_texto draws, so loading does not change that shared value.
        Dim cadenatext As String = ""
        ' The file opens before the Try, so a failed open raises without the Finally running.
        ' After that point, the Finally closes the file on every exit, including the GoTo sali
        ' jumps.
        filenumfondo = FreeFile()
        FileOpen(filenumfondo, nomfondotot, OpenMode.Input)
        Try
        Cursor.Current = Cursors.WaitCursor


        ' The outer scan reads single lines, not pairs, until a line equals TABLES or ENTITIES
        ' exactly. Those words appear as the value line after code 2 of a SECTION header, and
        ' every other line, including other whole sections, is passed over.
        Do While Not EOF(filenumfondo)
            linfond = LineInput(filenumfondo)
            If linfond = "TABLES" Then
                nomcapa = ""
                textoiso = ""
                ' From here on the file is read in pairs: lin is the group code and lin2 is its
                ' value. Codes are compared after Trim because DXF right-aligns them, so "  0"
                ' matches "0", but values such as LAYER must match exactly.
                Do While Not EOF(filenumfondo)
                    lin = LineInput(filenumfondo)
                    lin2 = LineInput(filenumfondo)
                    If Trim(lin) = "0" And lin2 = "ENDTAB" Then
                        Continue Do
                    End If
                    ' Tables other than LAYER are skipped, because after a 0/TABLE pair the loop
                    ' below reads on until the 2/LAYER name pair.
                    If Trim(lin) = "0" And lin2 = "TABLE" Then
                        Do While Not EOF(filenumfondo)
                            lin = LineInput(filenumfondo)
                            lin2 = LineInput(filenumfondo)
                            If Trim(lin) = "2" And lin2 = "LAYER" Then
                                Do While Not EOF(filenumfondo)
                                    lin = LineInput(filenumfondo)
                                    lin2 = LineInput(filenumfondo)

                                    ' The end of the layer table jumps to sali44, at the bottom of
                                    ' the outer line loop, so scanning resumes line by line in
                                    ' search of ENTITIES.
                                    If Trim(lin) = "0" And lin2 = "ENDTAB" Then
                                        GoTo sali44
                                    End If
                                    ' Each LAYER entry is read until both its name (code 2) and
                                    ' its colour (code 62) have been seen, in either order. The
                                    ' pair is then stored and the innermost loop ends, and the
                                    ' loop around it waits for the next 0/LAYER.
                                    If Trim(lin) = "0" And lin2 = "LAYER" Then


                                        Do While Not EOF(filenumfondo)
                                            lin = LineInput(filenumfondo)
                                            lin2 = LineInput(filenumfondo)
                                            If Trim(lin) = "0" And lin2 = "ENDTAB" Then
                                                GoTo sali44
                                            End If
                                            ' A new LAYER starting before both values were found
                                            ' drops the partial entry, so a layer without a 62 is
                                            ' never stored.
                                            If Trim(lin) = "0" And lin2 = "LAYER" Then
                                                nomcapa = ""
                                                textoiso = ""
                                                Continue Do

                                            End If

                                            If Trim(lin) = "2" Then
                                                nomcapa = Trim(lin2)
                                            End If


                                            If Trim(lin) = "62" Then
                                                textoiso = Trim(lin2)
                                            End If


                                            ' A layer named WALLS with 62 = 3 becomes
                                            ' matcolor(conta, 1) = "WALLS" and matcolor(conta, 2)
                                            ' = "3".
                                            If nomcapa <> "" And textoiso <> "" Then
                                                conta = conta + 1
                                                matcolor(conta, 1) = nomcapa
                                                matcolor(conta, 2) = textoiso
                                                nomcapa = ""
                                                textoiso = ""
                                                Exit Do
                                            End If

                                        Loop

                                    End If
                                Loop
                            End If
                        Loop
                    End If
                Loop
            End If

            ' In the ENTITIES section each pass reads one pair and tests it against the entity
            ' starts below. A handler returns in one of three ways: GoTo sali4 reads the next
            ' pair, GoTo sali5 re-tests the pair already held (the 0 that begins the next entity),
            ' and GoTo sali ends the load at ENDSEC.
            If linfond = "ENTITIES" Then
                Do While Not EOF(filenumfondo)
                    lin = LineInput(filenumfondo)
                    lin2 = LineInput(filenumfondo)
' The label sits after the reads so that a handler which has already consumed the next entity's 0
' pair can pass it on without losing it. When a LINE is followed by a CIRCLE, the LINE handler
' stops at 0/CIRCLE and jumps here, and the CIRCLE test below takes it.
sali5:
                    ' ENDSEC closes the file and leaves through sali, where the Finally closes the
                    ' file number again.
                    If Trim(lin) = "0" And lin2 = "ENDSEC" Then
                        FileClose(filenumfondo)
                        GoTo sali
                    End If
                    ' An old-style POLYLINE is a header, then VERTEX entities, then SEQEND.
                    ' activauno stays True until the first vertex's Z has been read. While it is
                    ' True, a 70 pair sets the closed flag and coordinates fill the start point.
                    If Trim(lin) = "0" And lin2 = "POLYLINE" Then
                        activauno = True
                        esathick = 0
                        Do While Not EOF(filenumfondo)
                            lin = LineInput(filenumfondo)
                            lin2 = LineInput(filenumfondo)
                            If Trim(lin) = "0" And lin2 = "ENDSEC" Then
                                FileClose(filenumfondo)
                                GoTo sali
                            End If

                            ' A closed polyline (bit 1 of the header's 70) adds the segment from
                            ' its last vertex back to the first.
cierrapoli:
                            If Trim(lin) = "0" And lin2 = "SEQEND" Then
                                ' Closing needs activauno False, that is at least one vertex read.
                                ' At that point (x1, y1, z1) is the last vertex and (x11, y11,
                                ' z11) the first. A closed square (0,0), (10,0), (10,10), (0,10)
                                ' gains the segment from (0,10) back to (0,0).
                                If (esathick And 1) = 1 And activauno = False Then
                                    regfondo.factivado = True
                                    regfondo.ftipo = "recta"
                                    regfondo.fx1 = x1
                                    regfondo.fy1 = y1
                                    regfondo.fz1 = z1
                                    regfondo.fx2 = x11
                                    regfondo.fy2 = y11
                                    regfondo.fz2 = z11
                                    regfondo.fgrosor = grosor
                                    regfondo.ftexto = ""
                                    regfondo.fnumcolor = numcolor
                                    regfondo.ftipoori = "Polyline"
                                    regfondo.fcapa = capa
                                    alist.Add(regfondo)
                                End If
                                ' sali4 ends the polyline and reads the next pair in the ENTITIES
                                ' loop.
                                GoTo sali4
                            End If
                            ' Only the header's 70 counts. Once the first vertex is read, a 70
                            ' reaching this loop leaves esathick unchanged.
                            If Trim(lin) = "70" And activauno = True Then
                                esathick = Val(lin2)
                            End If

                            ' Code 370 is the lineweight, stored as read; DXF gives it in
                            ' hundredths of a millimetre.
                            If Trim(lin) = "370" Then
                                grosor = Val(lin2)
                            End If


                            ' Layer registration searches matcapas(1..totcapas) one entry at a
                            ' time and appends a name it does not find. With A and B already in
                            ' matcapas and totcapas at 2, layer C becomes matcapas(3) and totcapas
                            ' becomes 3. Each entity handler below repeats this step.
                            If Trim(lin) = "8" Then
                                capa = Trim(lin2)
                                identi = capa
                                For contador = 1 To totcapas
                                    If matcapas(contador) = identi Then
                                        GoTo noloescribash44x
                                    End If
                                Next
                                totcapas = totcapas + 1
                                matcapas(totcapas) = identi
noloescribash44x:

                            End If
                            ' This lookup runs after every pair, not just after code 8, and the
                            ' last matching row wins. While the current layer is listed, its table
                            ' colour therefore replaces any colour number a vertex set.
                            For contador = 1 To conta
                                If matcolor(contador, 1) = capa Then
                                    numcolor = Val(matcolor(contador, 2))
                                End If
                            Next

                            ' The vertex loop fills the start point for the first vertex and the
                            ' end point for each later vertex.
                            If Trim(lin) = "0" And lin2 = "VERTEX" Then 'esto es si campa una linea simple
                                Do While Not EOF(filenumfondo)
                                    lin = LineInput(filenumfondo)
                                    lin2 = LineInput(filenumfondo)
                                    ' A SEQEND before the first vertex is complete ends the
                                    ' polyline with nothing written.
                                    If Trim(lin) = "0" And lin2 = "SEQEND" And activauno = True Then
                                        GoTo sali4
                                    End If
                                    If Trim(lin) = "62" Then
                                        numcolor = Val(lin2)
                                    End If


                                    If Trim(lin) = "10" And activauno = True Then
                                        x1 = Val(lin2)
                                        Continue Do
                                    End If
                                    If Trim(lin) = "20" And activauno = True Then
                                        y1 = Val(lin2)
                                        Continue Do
                                    End If
                                    ' The first vertex's Z completes the start point, which is
                                    ' also kept as the target for closing. Control then returns to
                                    ' the outer loop, which passes over that vertex's other pairs
                                    ' until the next 0/VERTEX re-enters here with activauno False.
                                    If Trim(lin) = "30" And activauno = True Then
                                        z1 = Val(lin2)
                                        x11 = x1
                                        y11 = y1
                                        z11 = z1
                                        activauno = False
                                        GoTo sali42
                                    End If
                                    If Trim(lin) = "10" And activauno = False Then
                                        x2 = Val(lin2)
                                        Continue Do
                                    End If
                                    If Trim(lin) = "20" And activauno = False Then
                                        y2 = Val(lin2)
                                        Continue Do
                                    End If
                                    If Trim(lin) = "30" And activauno = False Then
                                        z2 = Val(lin2)
                                    End If

                                    ' A vertex's 70 flag writes the segment from (x1, y1) to (x2,
                                    ' y2). The end point then becomes the start of the next
                                    ' segment, its Z included.
                                    If Trim(lin) = "70" And activauno = False Then
                                        regfondo.factivado = True
                                        regfondo.ftipo = "recta"
                                        regfondo.fx1 = x1
                                        regfondo.fy1 = y1
                                        regfondo.fz1 = z1
                                        regfondo.fx2 = x2
                                        regfondo.fy2 = y2
                                        regfondo.fz2 = z2
                                        regfondo.fgrosor = grosor
                                        regfondo.ftexto = ""
                                        regfondo.fnumcolor = numcolor
                                        regfondo.ftipoori = "Polyline"
                                        regfondo.fcapa = capa
                                        alist.Add(regfondo)
                                        x1 = x2
                                        y1 = y2
                                        z1 = z2
                                        GoTo sali42
                                    End If
                                    ' A vertex with no 70 pair writes its segment when the next
                                    ' vertex starts, and this loop stays in control to read that
                                    ' next vertex.
                                    If Trim(lin) = "0" And lin2 = "VERTEX" And activauno = False Then
                                        regfondo.factivado = True
                                        regfondo.ftipo = "recta"
                                        regfondo.fx1 = x1
                                        regfondo.fy1 = y1
                                        regfondo.fz1 = z1
                                        regfondo.fx2 = x2
                                        regfondo.fy2 = y2
                                        regfondo.fz2 = z2
                                        regfondo.fgrosor = grosor
                                        regfondo.ftexto = ""
                                        regfondo.fnumcolor = numcolor
                                        regfondo.ftipoori = "Polyline"

                                        regfondo.fcapa = capa
                                        alist.Add(regfondo)
                                        x1 = x2
                                        y1 = y2
                                        z1 = z2
                                        Continue Do
                                    End If
                                    ' If the last vertex had no 70, its segment is written here.
                                    ' The jump to cierrapoli then sees the same SEQEND pair and
                                    ' adds the closing segment when the flag asks for it.
                                    If Trim(lin) = "0" And lin2 = "SEQEND" And activauno = False Then
                                        regfondo.factivado = True
                                        regfondo.ftipo = "recta"
                                        regfondo.fx1 = x1
                                        regfondo.fy1 = y1
                                        regfondo.fz1 = z1
                                        regfondo.fx2 = x2
                                        regfondo.fy2 = y2
                                        regfondo.fz2 = z2
                                        regfondo.fgrosor = grosor
                                        regfondo.ftexto = ""
                                        regfondo.fnumcolor = numcolor
                                        regfondo.ftipoori = "Polyline"
                                        regfondo.fcapa = capa

                                        alist.Add(regfondo)

                                        x1 = x2
                                        y1 = y2
                                        z1 = z2
                                        GoTo cierrapoli
                                    End If
                                Loop
                            End If
' After a vertex is handled, the POLYLINE loop reads the next pair from this point.
sali42:
                        Loop
                    End If


                    ' A LWPOLYLINE holds its vertices inline as 10/20 pairs after the header.
                    ' Every vertex shares the elevation from code 38 as its Z.
                    If Trim(lin) = "0" And lin2 = "LWPOLYLINE" Then 'esto es si campa una linea simple
                        esathick = 0
                        Do While Not EOF(filenumfondo)
                            lin = LineInput(filenumfondo)
                            lin2 = LineInput(filenumfondo)

                            If Trim(lin) = "0" And lin2 = "ENDSEC" Then
                                FileClose(filenumfondo)
                                GoTo sali
                            End If
                            ' Any code 0 met before the first vertex ends this entity and passes
                            ' the pair to sali5.
                            If Trim(lin) = "0" Then
                                GoTo sali5
                            End If


                            ' The constant width from code 43 is multiplied by 10, so 0.5 becomes
                            ' 5.
                            If Trim(lin) = "43" Then
                                grosor = Val(lin2) * 10
                            End If

                            ' Bit 1 of the flag marks the polyline as closed, also with other
                            ' bits set, such as 129.
                            If Trim(lin) = "70" Then
                                esathick = Val(lin2)
                            End If

                            ' Code 38 is the elevation, used as Z for both ends of every segment
                            ' of this polyline.
                            If Trim(lin) = "38" Then
                                z1 = Val(lin2)
                            End If

                            ' This code 8 handler takes the layer's colour from the table when the
                            ' layer is listed, while the second code 8 handler below records the
                            ' layer name. A 62 read after the layer pair replaces the table
                            ' colour.
                            If Trim(lin) = "8" Then
                                fantasmita = lin2

                                If Not conta = 0 Then
                                    For x = 1 To conta
                                        If Trim(fantasmita) = Trim(matcolor(x, 1)) Then
                                            numcolor = Val(matcolor(x, 2))
                                        End If
                                    Next
                                End If

                            End If

                            If Trim(lin) = "62" Then
                                numcolor = Val(lin2)
                            End If

                            ' nvertices changes only on a 90 pair; without one it keeps the count
                            ' from the last LWPOLYLINE read, or 0 before any. The closing test
                            ' below compares against that value.
                            If Trim(lin) = "90" Then
                                nvertices = Val(lin2)
                            End If

                            If Trim(lin) = "8" Then
                                capa = Trim(lin2)
                                identi = capa
                                For contador = 1 To totcapas
                                    If matcapas(contador) = identi Then
                                        GoTo noloescribash44jp
                                    End If
                                Next
                                totcapas = totcapas + 1
                                matcapas(totcapas) = identi
noloescribash44jp:

                            End If

                            ' The pair after the first 10 is taken as its 20 without checking the
                            ' code. The first vertex is kept in (x11, y11) as the target for
                            ' closing.
                            If Trim(lin) = "10" Then

                                x1 = Val(lin2)
                                x11 = x1
                                lin = LineInput(filenumfondo)
                                lin2 = LineInput(filenumfondo)
                                y1 = Val(lin2)
                                y11 = y1
                                conpolili = 1
                                Do While Not EOF(filenumfondo)
                                    lin = LineInput(filenumfondo)
                                    lin2 = LineInput(filenumfondo)

                                    If Trim(lin) = "0" And lin2 = "ENDSEC" Then
                                        FileClose(filenumfondo)
                                        GoTo sali
                                    End If

                                    ' The next entity's 0 ends this polyline's vertex list and
                                    ' passes the pair to sali5.
                                    If Trim(lin) = "0" Then
                                        activauno = True

                                        GoTo sali5
                                    End If

                                    ' Only the 20 that completes a vertex writes the segment from the
                                    ' previous vertex. Other pairs (10, 91 vertex id, 40/41 widths,
                                    ' 42 bulge) skip the write below.
                                    If Trim(lin) = "10" Then
                                        x2 = Val(lin2)
                                        GoTo sali9d

                                    End If
                                    If Trim(lin) = "20" Then
                                        y2 = Val(lin2)
                                    Else
                                        GoTo sali9d
                                    End If

                                    ' conpolili counts the vertices read so far, the first one
                                    ' included. Each completed vertex writes one segment from the
                                    ' previous vertex, with the elevation as Z at both ends.
                                    conpolili = conpolili + 1

                                    regfondo.factivado = True
                                    regfondo.ftipo = "recta"
                                    regfondo.fx1 = x1
                                    regfondo.fy1 = y1
                                    regfondo.fz1 = z1
                                    regfondo.fx2 = x2
                                    regfondo.fy2 = y2
                                    regfondo.fz2 = z1
                                    regfondo.fgrosor = grosor
                                    regfondo.ftexto = ""
                                    regfondo.fnumcolor = numcolor
                                    regfondo.ftipoori = "LWpolyline"

                                    regfondo.fcapa = capa
                                    alist.Add(regfondo)

                                    x1 = x2
                                    y1 = y2
                                    ' When the count reaches nvertices, a closed polyline (bit 1)
                                    ' gains the segment back to its first vertex. Four vertices
                                    ' with flag 1 give three segments plus the closing one from
                                    ' vertex 4 to vertex 1, while flag 0 gives only the three.
                                    If conpolili = nvertices Then
                                        If (esathick And 1) = 1 Then
                                            ' The closing record assigns no Z, so fz1 and fz2 keep
                                            ' the elevation just written for the previous segment.
                                            regfondo.factivado = True
                                            regfondo.ftipo = "recta"
                                            regfondo.fx1 = x1
                                            regfondo.fy1 = y1
                                            regfondo.fx2 = x11
                                            regfondo.fy2 = y11
                                            regfondo.fgrosor = grosor
                                            regfondo.ftexto = ""
                                            regfondo.fnumcolor = numcolor
                                            regfondo.ftipoori = "LWpolyline"

                                            regfondo.fcapa = capa
                                            alist.Add(regfondo)
                                        End If
                                        ' sali42d hands the rest of this polyline's pairs to the
                                        ' outer LWPOLYLINE loop, whose first code 0 re-dispatches.
                                        GoTo sali42d
                                    End If
sali9d:
                                Loop
                            End If
sali42d:
                        Loop
                    End If


                    ' Only inserts of blocks named COTA or COTAS become a record. For any other
                    ' block name the handler stops at the code 2 pair, and the insert's remaining
                    ' pairs pass through the ENTITIES loop without a match.
                    If Trim(lin) = "0" And lin2 = "INSERT" Then
                        Do While Not EOF(filenumfondo)
                            lin = LineInput(filenumfondo)
                            lin2 = LineInput(filenumfondo)


                            If Trim(lin) = "0" And lin2 = "ENDSEC" Then
                                FileClose(filenumfondo)
                                GoTo sali
                            End If

                            If Trim(lin) = "8" Then
                                capa = Trim(lin2)
                                identi = capa
                                For contador = 1 To totcapas
                                    If matcapas(contador) = identi Then
                                        GoTo noloescribash
                                    End If
                                Next
                                totcapas = totcapas + 1
                                matcapas(totcapas) = identi
noloescribash:

                            End If
                            If Trim(lin) = "62" Then
                                numcolor = Val(lin2)
                            End If


                            If Trim(lin) = "2" And Not lin2 = "COTA" And Not lin2 = "COTAS" Then
                                GoTo sali4
                            End If
                            ' For a COTA or COTAS insert, the handler reads the insertion point
                            ' (10/20) and then expects a TEXT entity. The first code 1 value of
                            ' that TEXT is stored at the insertion point. If any other entity
                            ' comes next, it is re-dispatched with no record written.
                            If Trim(lin) = "2" And (lin2 = "COTA" Or lin2 = "COTAS") Then
                                Do While Not EOF(filenumfondo)
                                    lin = LineInput(filenumfondo)
                                    lin2 = LineInput(filenumfondo)

                                    If Trim(lin) = "0" And lin2 = "ENDSEC" Then
                                        FileClose(filenumfondo)
                                        GoTo sali

                                    End If
                                    If Trim(lin) = "10" Then
                                        x1 = Val(lin2)
                                    End If
                                    If Trim(lin) = "20" Then
                                        y1 = Val(lin2)
                                    End If

                                    If Trim(lin) = "0" And lin2 <> "TEXT" Then
                                        GoTo sali5
                                    End If
                                    If Trim(lin) = "0" And lin2 = "TEXT" Then
                                        Do While Not EOF(filenumfondo)

                                            lin = LineInput(filenumfondo)
                                            lin2 = LineInput(filenumfondo)
                                            If Trim(lin) = "1" Then
                                                ' The dimension-text record has zero second point
                                                ' and fixed fgrosor 10. The remaining pairs of that
                                                ' TEXT then pass through the ENTITIES loop
                                                ' unmatched.
                                                regfondo.factivado = True
                                                regfondo.ftipo = "texto_cota"
                                                regfondo.fx1 = x1
                                                regfondo.fy1 = y1
                                                regfondo.fx2 = 0
                                                regfondo.fy2 = 0
                                                regfondo.fgrosor = 10
                                                regfondo.ftexto = Trim(lin2)
                                                regfondo.fnumcolor = numcolor
                                                regfondo.fcapa = capa
                                                alist.Add(regfondo)
                                                GoTo sali4
                                            End If
                                        Loop
                                    End If
                                Loop
                            End If
                        Loop
                    End If

                    ' TEXT collects its insertion point, alignment point, rotation and string
                    ' until the next code 0. It then writes a "texto" record and hands that 0 pair
                    ' on through sali5.
                    If Trim(lin) = "0" And lin2 = "TEXT" Then
                        Do While Not EOF(filenumfondo)
                            lin = LineInput(filenumfondo)
                            lin2 = LineInput(filenumfondo)

                            If Trim(lin) = "0" And lin2 = "ENDSEC" Then
                                FileClose(filenumfondo)
                                GoTo sali
                            End If


                            If Trim(lin) = "62" Then
                                numcolor = Val(lin2)
                            End If


                            If Trim(lin) = "8" Then
                                capa = Trim(lin2)
                                identi = capa
                                For contador = 1 To totcapas
                                    If matcapas(contador) = identi Then
                                        GoTo noloescribash2
                                    End If
                                Next
                                totcapas = totcapas + 1
                                matcapas(totcapas) = identi
noloescribash2:


                            End If


                            If Trim(lin) = "10" Then
                                x1 = Val(lin2)
                            End If
                            If Trim(lin) = "20" Then
                                y1 = Val(lin2)
                            End If
                            If Trim(lin) = "30" Then
                                z1 = Val(lin2)
                            End If
                            If Trim(lin) = "1" Then
                                ' The text is kept as read, so "12.5 m" is stored as "12.5 m".
                                cadenatext = lin2
                            End If

                            ' Code 50 is the rotation in degrees. angimagen and the alignment
                            ' point are not cleared between entities, so a TEXT without 50 keeps
                            ' the previous text's angle, or 0 before any.
                            If Trim(lin) = "50" Then
                                angimagen = Val(lin2)
                            End If
                            If Trim(lin) = "11" Then
                                x2 = Val(lin2)
                            End If
                            If Trim(lin) = "21" Then
                                y2 = Val(lin2)
                            End If
                            If Trim(lin) = "31" Then
                                z2 = Val(lin2)
                            End If


                            ' The record is written when the next entity begins, so its values are
                            ' those in force once all the TEXT's pairs have been read.
                            If Trim(lin) = "0" Then

                                regfondo.factivado = True
                                regfondo.ftipo = "texto"
                                regfondo.fx1 = x1
                                regfondo.fy1 = y1
                                regfondo.fz1 = z1
                                regfondo.fx2 = x2
                                regfondo.fy2 = y2
                                regfondo.fz2 = z2
                                regfondo.fgrosor = 10
                                ' The string is trimmed only when stored, so "  12.5 m " is stored
                                ' as "12.5 m".
                                regfondo.ftexto = Trim(cadenatext)
                                regfondo.frotacion = angimagen

                                regfondo.fnumcolor = numcolor

                                regfondo.fcapa = capa
                                alist.Add(regfondo)
                                GoTo sali5
                            End If
                        Loop
                    End If

                    ' MTEXT is handled like TEXT but keeps no rotation and writes record type
                    ' "Mtexto".
                    If Trim(lin) = "0" And lin2 = "MTEXT" Then
                        Do While Not EOF(filenumfondo)
                            lin = LineInput(filenumfondo)
                            lin2 = LineInput(filenumfondo)

                            If Trim(lin) = "0" And lin2 = "ENDSEC" Then
                                FileClose(filenumfondo)
                                GoTo sali
                            End If


                            If Trim(lin) = "62" Then
                                numcolor = Val(lin2)
                            End If


                            If Trim(lin) = "8" Then
                                capa = Trim(lin2)
                                identi = capa
                                For contador = 1 To totcapas
                                    If matcapas(contador) = identi Then
                                        GoTo noloescribash2t
                                    End If
                                Next
                                totcapas = totcapas + 1
                                matcapas(totcapas) = identi
noloescribash2t:


                            End If


                            If Trim(lin) = "10" Then
                                x1 = Val(lin2)
                            End If
                            If Trim(lin) = "20" Then
                                y1 = Val(lin2)
                            End If
                            If Trim(lin) = "30" Then
                                z1 = Val(lin2)
                            End If
                            ' Only the last code 1 pair read is kept as the string.
                            If Trim(lin) = "1" Then
                                cadenatext = lin2
                            End If

                            If Trim(lin) = "11" Then
                                x2 = Val(lin2)
                            End If
                            If Trim(lin) = "21" Then
                                y2 = Val(lin2)
                            End If
                            If Trim(lin) = "31" Then
                                z2 = Val(lin2)
                            End If


                            If Trim(lin) = "0" Then
                                regfondo.factivado = True
                                regfondo.ftipo = "Mtexto"
                                regfondo.fx1 = x1
                                regfondo.fy1 = y1
                                regfondo.fz1 = z1
                                regfondo.fx2 = x2
                                regfondo.fy2 = y2
                                regfondo.fz2 = z2
                                regfondo.fgrosor = 10
                                regfondo.ftexto = Trim(cadenatext)

                                regfondo.fnumcolor = numcolor

                                regfondo.fcapa = capa
                                alist.Add(regfondo)
                                GoTo sali5
                            End If
                        Loop
                    End If


                    ' Unlike the other handlers, LINE does not test for ENDSEC. The ENDSEC's 0
                    ' pair writes the line first and sali5 then handles the ENDSEC, so a LINE that
                    ' is last in the section is still stored.
                    If Trim(lin) = "0" And lin2 = "LINE" Then
                        Do While Not EOF(filenumfondo)
                            lin = LineInput(filenumfondo)
                            lin2 = LineInput(filenumfondo)



                            If Trim(lin) = "62" Then
                                numcolor = Val(lin2)
                            End If


                            If Trim(lin) = "8" Then
                                capa = Trim(lin2)
                                identi = capa
                                For contador = 1 To totcapas
                                    If matcapas(contador) = identi Then
                                        GoTo noloescribash2q
                                    End If
                                Next
                                totcapas = totcapas + 1
                                matcapas(totcapas) = identi
noloescribash2q:


                            End If


                            If Trim(lin) = "10" Then
                                x1 = Val(lin2)
                            End If
                            If Trim(lin) = "20" Then
                                y1 = Val(lin2)
                            End If
                            If Trim(lin) = "30" Then
                                z1 = Val(lin2)
                            End If
                            If Trim(lin) = "11" Then
                                x2 = Val(lin2)
                            End If
                            If Trim(lin) = "21" Then
                                y2 = Val(lin2)
                            End If
                            If Trim(lin) = "31" Then
                                z2 = Val(lin2)
                            End If

                            If Trim(lin) = "0" Then
                                regfondo.factivado = True
                                regfondo.ftipo = "recta"
                                regfondo.fx1 = x1
                                regfondo.fy1 = y1
                                regfondo.fz1 = z1
                                regfondo.fx2 = x2
                                regfondo.fy2 = y2
                                regfondo.fz2 = z2
                                ' Lines always get fgrosor 10, and any lineweight pair is passed
                                ' over.
                                regfondo.fgrosor = 10
                                regfondo.ftexto = ""

                                regfondo.fnumcolor = numcolor

                                regfondo.fcapa = capa
                                alist.Add(regfondo)
                                GoTo sali5
                            End If
                        Loop
                    End If


                    ' CIRCLE reads its centre from 10/20/30 and its radius from 40, and the record
                    ' stores the radius in fx2.
                    If Trim(lin) = "0" And lin2 = "CIRCLE" Then
                        Do While Not EOF(filenumfondo)
                            lin = LineInput(filenumfondo)
                            lin2 = LineInput(filenumfondo)

                            If Trim(lin) = "0" And lin2 = "ENDSEC" Then
                                FileClose(filenumfondo)
                                GoTo sali
                            End If


                            If Trim(lin) = "62" Then
                                numcolor = Val(lin2)
                            End If


                            If Trim(lin) = "8" Then
                                capa = Trim(lin2)
                                identi = capa
                                For contador = 1 To totcapas
                                    If matcapas(contador) = identi Then
                                        GoTo noloescribash2dd
                                    End If
                                Next
                                totcapas = totcapas + 1
                                matcapas(totcapas) = identi
noloescribash2dd:


                            End If
                            If Trim(lin) = "10" Then
                                x1 = Val(lin2)
                            End If
                            If Trim(lin) = "20" Then
                                y1 = Val(lin2)
                            End If
                            If Trim(lin) = "30" Then
                                z1 = Val(lin2)
                            End If

                            ' The radius goes into the shared radio that the circle drawing
                            ' routines read, so after a load radio holds the radius of the last
                            ' circle read.
                            If Trim(lin) = "40" Then
                                radio = Val(lin2)
                            End If

                            If Trim(lin) = "0" Then
                                regfondo.factivado = True
                                regfondo.ftipo = "circulo"
                                regfondo.fx1 = x1
                                regfondo.fy1 = y1
                                regfondo.fz1 = z1
                                regfondo.fx2 = radio
                                regfondo.fy2 = 0
                                regfondo.fz2 = 0
                                regfondo.fgrosor = 10
                                regfondo.ftexto = ""
                                regfondo.fnumcolor = numcolor
                                regfondo.fcapa = capa
                                alist.Add(regfondo)

                                GoTo sali5
                            End If
                        Loop
                    End If

' sali4 sits at the end of an ENTITIES pass, so jumping here reads a fresh pair.
sali4:
                Loop
            End If
' sali44 sits at the end of the outer line loop, which carries on single-line scanning.
sali44:
        Loop

' Every normal exit lands here, and the Finally then closes the file.
sali:
        Finally
            FileClose(filenumfondo)
        End Try
    End Sub


    ''' <summary>
    ''' Every branch works out to 360 − ang: 30 gives 330, 135 gives 270 − 45 = 225, and 200 gives
    ''' 90 + 70 = 160. 0 gives 360, not 0. An angle of exactly 180, or one outside 0–360, matches no
    ''' branch and leaves angimagen as it was passed in.
    ''' </summary>
    Public Sub imagen_angul(ByVal ang As Double, ByRef angimagen As Double)
        Dim angorigen As Double

        If ang >= 0 And ang <= 90 Then
            angimagen = 360 - ang
        End If
        If ang >= 270 And ang <= 360 Then
            angimagen = 360 - ang
        End If
        If ang > 90 And ang < 180 Then
            angimagen = 270 - (ang - 90)
        End If
        If ang > 180 And ang < 270 Then
            angimagen = 90 + (270 - ang)
        End If
    End Sub

End Module
