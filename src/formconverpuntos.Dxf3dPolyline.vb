' Writes one DXF 3D polyline entity to the open output file `numfichdxf`, one line per group code
' or value. Callers must use this order: `INICIO_POLILINEA` once, `RUT_VERTICE` once per point,
' then `FINAL_POLILINEA`. The shared counter `incremento` numbers every header, vertex and
' terminator in turn. `cabeceraPolilinea` holds the header's number so that each vertex and the
' SEQEND can point back to it. For example, if `incremento` is 40 at the start, the header gets
' 41, two vertices get 42 and 43, and the SEQEND gets 44, all with owner 41.
Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    ' Handle of the POLYLINE header being written, the owner (group 330) of its vertices and SEQEND.
    Private cabeceraPolilinea As String

    Private Sub INICIO_POLILINEA(ByVal sscapa As String)


        depura_nombre(sscapa)


        ' Str gives a positive number a leading space, such as " 41", so Trim is needed to leave a
        ' bare handle "41".
        incremento = incremento + 1
        vertistr = Trim(Str(incremento))
        ' This is kept after the call because `vertistr` is overwritten by every later vertex and
        ' by SEQEND.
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
        ' Group 66 set to 1 tells readers that VERTEX entities follow, up to a SEQEND.
        linea = 66

        PrintLine(numfichdxf, linea)
        linea = "1"

        PrintLine(numfichdxf, linea)
        ' The header's own 10/20/30 point is written as a fixed zero position.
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
        ' Flag 8 in group 70 marks this POLYLINE as a 3D polyline.
        linea = 70
        PrintLine(numfichdxf, linea)
        linea = "8"
        PrintLine(numfichdxf, linea)
    End Sub
    ''' <summary>
    ''' Writes one VERTEX owned by the current header, so `INICIO_POLILINEA` must have run first.
    ''' </summary>
    Private Sub RUT_VERTICE(ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String, ByVal capa As String)


        rutpunto(xx1p)
        rutpunto(yy1p)
        rutpunto(zz1p)
        depura_nombre(capa)


        ' Each vertex takes the next handle from the counter that the header also uses.
        incremento = incremento + 1
        vertistr = Trim(Str(incremento))

        linea = 0

        PrintLine(numfichdxf, linea)
        linea = "VERTEX"

        PrintLine(numfichdxf, linea)
        linea = 5

        PrintLine(numfichdxf, linea)
        linea = vertistr

        PrintLine(numfichdxf, linea)
        linea = 330

        PrintLine(numfichdxf, linea)
        linea = cabeceraPolilinea

        PrintLine(numfichdxf, linea)
        linea = 100

        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"

        PrintLine(numfichdxf, linea)
        linea = 8

        PrintLine(numfichdxf, linea)
        linea = capa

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


        ' When `dimen2` is checked, every Z is written as 0 instead of `zz1p`, which flattens the
        ' polyline.
        If dimen2.Checked = True Then
            linea = "0"
            PrintLine(numfichdxf, linea)
        Else
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If

        linea = 70
        PrintLine(numfichdxf, linea)
        ' Flag 32 in group 70 marks a 3D polyline vertex.
        linea = "32"
        PrintLine(numfichdxf, linea)

    End Sub
    ''' <summary>
    ''' Closes the vertex list that group 66 opened and takes one more handle from the counter.
    ''' </summary>
    Private Sub FINAL_POLILINEA()
        incremento = incremento + 1
        vertistr = Trim(Str(incremento))

        linea = 0

        PrintLine(numfichdxf, linea)
        linea = "SEQEND"

        PrintLine(numfichdxf, linea)
        linea = 5

        PrintLine(numfichdxf, linea)
        linea = vertistr

        PrintLine(numfichdxf, linea)

        linea = 330

        PrintLine(numfichdxf, linea)
        linea = cabeceraPolilinea

        PrintLine(numfichdxf, linea)
        linea = 100

        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"

        PrintLine(numfichdxf, linea)
        linea = 8

        PrintLine(numfichdxf, linea)
        ' The SEQEND goes on layer "0" whatever layer the vertices used.
        linea = "0"

        PrintLine(numfichdxf, linea)
    End Sub
End Class
