' Scales plan coordinates and writes DXF POINT and TEXT entities to the output file numfichdxf as
' alternating group-code and value lines, using VB's PrintLine. Each writer routine passes its
' strings through rutpunto, stages every line in the shared field linea, and adds a Z pair only
' when the shared field dimensio equals 3. The _14 routines write bare entities with no handle.
' The other four raise the shared counter incremento and write it as the entity handle, so handle
' numbers follow the order of calls across all of them. These routines write only entity records,
' so the output file must already be open and the surrounding file structure must be written by
' the caller.
Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    '--------------------------------------------------------
    'RUTINAS DE ESCALADO
    '--------------------------------------------------------

    Private Sub escalar()
        ' Converts a ground coordinate to drawing units by dividing by the scale denominator and
        ' multiplying by 1000; for example, xx1e = 250 with escala = 500 gives xx1 = 500. It works
        ' on shared fields, so xx1e, yy1e and escala must be set first. With escala = 0 the Double
        ' division gives infinity or NaN rather than raising an exception.
        xx1 = (xx1e / escala) * 1000
        yy1 = (yy1e / escala) * 1000
        ' Elevation is copied unchanged; only the plan coordinates are scaled.
        zz1 = (zz1e)
    End Sub

    ''' <summary>
    ''' Same conversion as escalar, but it works on arguments and returns the results through the
    ''' ByRef outputs, so callers can scale a point without touching shared fields; x = 12.5 with
    ''' escala = 250 gives xe = 50.
    ''' </summary>
    Private Sub rutescalar(ByVal escala As Double, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByRef xe As Double, ByRef ye As Double, ByRef ze As Double)
        xe = (x / escala) * 1000
        ye = (y / escala) * 1000
        ze = (z)
    End Sub
    '----------------------------------------------------------
    'RUTINAS nuevas datos 
    '----------------------------------------------------------
    Private Sub punto_punto_14(ByVal sscapa As String, ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String)
        ' Each coordinate string goes through rutpunto before it is written; the Z string is
        ' processed even when dimensio leaves it out.
        rutpunto(xx1p)
        rutpunto(yy1p)
        rutpunto(zz1p)
        ' Group code 0 starts a new entity. Every line is a code followed by its value, so the two
        ' lines must stay paired or the rest of the file is misread.
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "POINT"
        PrintLine(numfichdxf, linea)
        ' Code 8 carries the layer name, written exactly as sscapa is passed in.
        linea = "8"
        PrintLine(numfichdxf, linea)
        linea = sscapa
        PrintLine(numfichdxf, linea)
        linea = "10"
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = "20"
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        ' The Z pair (code 30) is written only for three-dimensional output.
        If dimensio = 3 Then
            linea = "30"
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If
    End Sub
    '----------------------------------------------------------
    'RUTINAS nuevas datos (textos)
    '----------------------------------------------------------
    Private Sub rutina_texto_14(ByVal sscapa As String, ByVal sstexto As String, ByVal xx1p As String, _
                                 ByVal yy1p As String, ByVal zz1p As String, ByVal tama As String)

        ' The text height tama is processed by rutpunto in the same way as the coordinates.
        rutpunto(xx1p)
        rutpunto(yy1p)
        rutpunto(zz1p)
        rutpunto(tama)
        ' Rotation is always zero; incli becomes the string "0" when it is assigned to linea
        ' further down.
        incli = 0
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "TEXT"
        PrintLine(numfichdxf, linea)
        linea = "8"
        PrintLine(numfichdxf, linea)
        linea = sscapa
        PrintLine(numfichdxf, linea)
        linea = "10"
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = "20"
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = "30"
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If
        ' Code 40 is the text height and code 1 is the text string itself.
        linea = "40"
        PrintLine(numfichdxf, linea)
        linea = tama
        PrintLine(numfichdxf, linea)
        linea = "1"
        PrintLine(numfichdxf, linea)
        linea = sstexto
        PrintLine(numfichdxf, linea)
        ' Fixed attributes follow: rotation 50 = 0, width factor 41 = 1, oblique angle 51 = 0,
        ' style 7 = STANDARD, and generation flags 71 and horizontal justification 72 both 0,
        ' which puts the insertion point at the left.
        linea = "50"
        PrintLine(numfichdxf, linea)
        linea = incli
        PrintLine(numfichdxf, linea)
        linea = "41"
        PrintLine(numfichdxf, linea)
        linea = "1"
        PrintLine(numfichdxf, linea)
        linea = "51"
        PrintLine(numfichdxf, linea)
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "7"
        PrintLine(numfichdxf, linea)
        linea = "STANDARD"
        PrintLine(numfichdxf, linea)
        linea = "71"
        PrintLine(numfichdxf, linea)
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "72"
        PrintLine(numfichdxf, linea)
        linea = "0"
        PrintLine(numfichdxf, linea)
    End Sub
    '----------------------------------------------------------
    'RUTINAS  
    '---------------------------------------------------------
    Private Sub punto_punto_2000(ByVal sscapa As String, ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String)
        rutpunto(xx1p)
        rutpunto(yy1p)
        rutpunto(zz1p)
        ' incremento is shared by every handle-writing routine, so each call takes the next
        ' number; if incremento was 41, this entity gets handle 42.
        incremento = incremento + 1
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "POINT"
        PrintLine(numfichdxf, linea)
        linea = "5"
        PrintLine(numfichdxf, linea)
        ' Str puts a leading space before non-negative numbers, so Trim is needed here: Str(42) is
        ' " 42", which is written as "42".
        linea = Trim(Str(incremento))
        PrintLine(numfichdxf, linea)
        ' Code 330 points to the owner object; every routine that writes handles writes this same
        ' fixed value.
        linea = "330"
        PrintLine(numfichdxf, linea)
        linea = "1F"
        PrintLine(numfichdxf, linea)
        ' Subclass markers (code 100) separate the common entity data from the point data and must
        ' come in this order, before the layer and before the coordinates respectively.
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
        linea = "AcDbPoint"
        PrintLine(numfichdxf, linea)
        linea = "10"
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = "20"
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = "30"
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If
    End Sub
    '----------------------------------------------------------
    'RUTINAS texto  
    '----------------------------------------------------------
    Private Sub rutina_texto_2000(ByVal sscapa As String, ByVal sstexto As String, ByVal xx1p As String, _
                                  ByVal yy1p As String, ByVal zz1p As String, ByVal tama As String)
        rutpunto(xx1p)
        rutpunto(yy1p)
        rutpunto(zz1p)
        rutpunto(tama)
        incli = 0
        ' The counter is raised before writing, so this entity's handle is one more than the last
        ' handle issued.
        incremento = incremento + 1
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "TEXT"
        PrintLine(numfichdxf, linea)
        linea = "5"
        PrintLine(numfichdxf, linea)
        linea = Trim(Str(incremento))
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
        ' The subclass marker for text comes before the insertion point, just as AcDbPoint does in
        ' the point routines.
        linea = "AcDbText"
        PrintLine(numfichdxf, linea)
        linea = "10"
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = "20"
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = "30"
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If
        ' Only the height and the string follow. Unlike rutina_texto_14 and rutina_texto, this
        ' routine writes no rotation, width, oblique, style or justification codes, so those
        ' values are left to the reader's defaults.
        linea = "40"
        PrintLine(numfichdxf, linea)
        linea = tama
        PrintLine(numfichdxf, linea)
        linea = "1"
        PrintLine(numfichdxf, linea)
        linea = sstexto
        PrintLine(numfichdxf, linea)
        ' A second AcDbText subclass marker is the last pair written for the entity.
        linea = "100"
        PrintLine(numfichdxf, linea)
        linea = "AcDbText"
        PrintLine(numfichdxf, linea)
    End Sub

    ''' <summary>
    ''' Writes exactly the same group sequence as punto_punto_2000, including a handle taken from
    ''' the shared counter.
    ''' </summary>
    Private Sub punto_punto(ByVal sscapa As String, ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String)
        rutpunto(xx1p)
        rutpunto(yy1p)
        rutpunto(zz1p)
        incremento = incremento + 1
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "POINT"
        PrintLine(numfichdxf, linea)
        linea = "5"
        PrintLine(numfichdxf, linea)
        linea = Trim(Str(incremento))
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
        linea = "AcDbPoint"
        PrintLine(numfichdxf, linea)
        linea = "10"
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = "20"
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = "30"
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If
    End Sub


    '----------------------------------------------------------
    'RUTINAS 13 (textos)
    '----------------------------------------------------------
    Private Sub rutina_texto(ByVal sscapa As String, ByVal sstexto As String, ByVal xx1p As String, _
                                    ByVal yy1p As String, ByVal zz1p As String, ByVal tama As String)
        ' Combines the handle and subclass markers of rutina_texto_2000 with the full fixed
        ' attribute set of rutina_texto_14.
        rutpunto(xx1p)
        rutpunto(yy1p)
        rutpunto(zz1p)
        rutpunto(tama)
        incli = 0
        incremento = incremento + 1
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "TEXT"
        PrintLine(numfichdxf, linea)
        linea = "5"
        PrintLine(numfichdxf, linea)
        linea = Trim(Str(incremento))
        PrintLine(numfichdxf, linea)
        linea = "330"
        PrintLine(numfichdxf, linea)
        ' The owner handle written here is the same one the other handle-writing routines use.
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
        linea = "AcDbText"
        PrintLine(numfichdxf, linea)
        linea = "10"
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = "20"
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        If dimensio = 3 Then
            linea = "30"
            PrintLine(numfichdxf, linea)
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If
        linea = "40"
        PrintLine(numfichdxf, linea)
        linea = tama
        PrintLine(numfichdxf, linea)
        linea = "1"
        PrintLine(numfichdxf, linea)
        linea = sstexto
        PrintLine(numfichdxf, linea)
        ' As in rutina_texto_14, rotation, width factor, oblique angle, style and justification
        ' are fixed values rather than parameters.
        linea = "50"
        PrintLine(numfichdxf, linea)
        linea = incli
        PrintLine(numfichdxf, linea)
        linea = "41"
        PrintLine(numfichdxf, linea)
        linea = "1"
        PrintLine(numfichdxf, linea)
        linea = "51"
        PrintLine(numfichdxf, linea)
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "7"
        PrintLine(numfichdxf, linea)
        linea = "STANDARD"
        PrintLine(numfichdxf, linea)
        linea = "71"
        PrintLine(numfichdxf, linea)
        linea = "0"
        PrintLine(numfichdxf, linea)
        linea = "72"
        PrintLine(numfichdxf, linea)
        linea = "0"
        PrintLine(numfichdxf, linea)
        ' The closing AcDbText marker comes after all the attributes, matching the end of
        ' rutina_texto_2000.
        linea = "100"
        PrintLine(numfichdxf, linea)
        linea = "AcDbText"
        PrintLine(numfichdxf, linea)
    End Sub

End Class
