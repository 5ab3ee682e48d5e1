' Writes single DXF entities into the already open file numfichdxf: polyline vertices and their
' closing SEQEND, block inserts, text and points. Each one is written as pairs of lines, a group
' code followed by its value. Every entity writer adds one to the shared counter incremento and
' writes it as the entity's handle (group 5), so handles stay unique only while all entity output
' goes through that counter. Vertices and SEQEND take their owner from cabeceraPolilinea, so a
' polyline is written as its header, then one RUT_VERTICE per point, then FINAL_POLILINEA. Helper
' routines normalise layer names and turn numeric line-type codes into names, and a checkbox
' handler gates the code-table and block-folder controls.
Imports Microsoft.VisualBasic.FileIO
Partial Public Class Formdxf_pun
    Inherits System.Windows.Forms.Form

    ' Handle of the POLYLINE header being written, the owner (group 330) of its vertices and SEQEND.
    Private cabeceraPolilinea As String

    ''' <summary>
    ''' Writes one VERTEX of the current 3D polyline; the coordinates go through rutpunto and the
    ''' layer through depura_nombre before output, so layer "road edge" is written as "ROAD_EDGE".
    ''' </summary>
    Private Sub RUT_VERTICE(ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String, ByVal capa As String)
        rutpunto(xx1p)
        rutpunto(yy1p)
        rutpunto(zz1p)
        depura_nombre(capa)
        '********************Valida cqd de la entidad/objeto/vertice
        incremento = incremento + 1
        ' Str puts a leading blank before non-negative numbers, which Trim removes; with
        ' incremento at 41, the vertex handle is written as "42".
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
        ' The owner must be the header's handle, so cabeceraPolilinea has to be set before the
        ' first vertex; otherwise every vertex points at a stale or empty owner.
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
        ' When the 2D option is checked, Z is written as "0" whatever zz1p holds, which keeps the
        ' polyline flat.
        If dimen2.Checked = True Then
            linea = "0"
            PrintLine(numfichdxf, linea)
        Else
            linea = zz1p
            PrintLine(numfichdxf, linea)
        End If

        ' Flag 32 marks the vertex as a 3D polyline vertex, matching the AcDb3dPolylineVertex
        ' subclass written above.
        linea = 70
        PrintLine(numfichdxf, linea)
        linea = "32"
        PrintLine(numfichdxf, linea)

    End Sub

    ''' <summary>
    ''' Closes the vertex sequence and must follow the last RUT_VERTICE for the same header, since
    ''' it takes the next handle and the same owner; it is always placed on layer "0".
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
        linea = "0"
        PrintLine(numfichdxf, linea)
    End Sub
    ''' <summary>
    ''' Writes an INSERT of block ssnombloque at the given point, with owner handle "1F" and the
    ''' same scale on X, Y and Z; the layer name is normalised by depura_nombre first.
    ''' </summary>
    Private Sub inserta_bloque(ByVal sscapa As String, ByVal ssnombloque As String, ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String)
        depura_nombre(sscapa)
        rutpunto(xx1p)
        rutpunto(yy1p)
        rutpunto(zz1p)
        incremento = incremento + 1       'cqd de la entidad
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "INSERT"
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
        linea = "AcDbBlockReference"
        PrintLine(numfichdxf, linea)
        linea = 2
        PrintLine(numfichdxf, linea)
        linea = ssnombloque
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
        linea = 41
        PrintLine(numfichdxf, linea)
        ' Str always uses a period as the decimal separator, so a factor of 1.5 is written as "
        ' 1.5" whatever the regional settings; the leading blank is not trimmed here.
        linea = Str(factorinsert)
        PrintLine(numfichdxf, linea)
        linea = 42
        PrintLine(numfichdxf, linea)
        linea = Str(factorinsert)
        PrintLine(numfichdxf, linea)
        linea = 43
        PrintLine(numfichdxf, linea)
        linea = Str(factorinsert)
        PrintLine(numfichdxf, linea)

    End Sub

    ''' <summary>
    ''' Changes the caller's variable in place: it uppercases the name and replaces every blank with
    ''' "_", so "a b c" becomes "A_B_C". An empty name stays empty because the loop does not run.
    ''' </summary>
    Private Sub depura_nombre(ByRef nomcapa As String)
        nomcapa = UCase(nomcapa)
        For i = 1 To Len(nomcapa)
            If Mid(nomcapa, i, 1) = " " Then Mid(nomcapa, i, 1) = "_"
        Next
    End Sub
    ''' <summary>
    ''' Replaces a numeric line-type code with its name in place: 1 gives "Continuous", and 2 to 15
    ''' give ACAD_ISO02W100 to ACAD_ISO15W100. Any other value, including text that Val reads as 0,
    ''' leaves the string untouched.
    ''' </summary>
    Private Sub decodifica_tipolinea(ByRef tipolinea As String)
        Dim auxa As Integer
        auxa = Val(tipolinea)
        If auxa = 1 Then tipolinea = "Continuous"
        If auxa = 2 Then tipolinea = "ACAD_ISO02W100"
        If auxa = 3 Then tipolinea = "ACAD_ISO03W100"
        If auxa = 4 Then tipolinea = "ACAD_ISO04W100"
        If auxa = 5 Then tipolinea = "ACAD_ISO05W100"
        If auxa = 6 Then tipolinea = "ACAD_ISO06W100"
        If auxa = 7 Then tipolinea = "ACAD_ISO07W100"
        If auxa = 8 Then tipolinea = "ACAD_ISO08W100"
        If auxa = 9 Then tipolinea = "ACAD_ISO09W100"
        If auxa = 10 Then tipolinea = "ACAD_ISO10W100"
        If auxa = 11 Then tipolinea = "ACAD_ISO11W100"
        If auxa = 12 Then tipolinea = "ACAD_ISO12W100"
        If auxa = 13 Then tipolinea = "ACAD_ISO13W100"
        If auxa = 14 Then tipolinea = "ACAD_ISO14W100"
        If auxa = 15 Then tipolinea = "ACAD_ISO15W100"
    End Sub
    ''' <summary>
    ''' Writes a TEXT entity owned by handle "1E", with height tama and rotation 0. Unlike
    ''' inserta_bloque and RUT_VERTICE, it writes the layer name as passed, without depura_nombre.
    ''' </summary>
    Private Sub rutina_texto(ByVal sscapa As String, ByVal sstexto As String, ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String, ByVal tama As String)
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
        linea = "1E"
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
        ' Z is written only when dimensio is 3; otherwise the text gets only X and Y.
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
        linea = 50
        PrintLine(numfichdxf, linea)
        linea = incli
        PrintLine(numfichdxf, linea)
        ' Width factor 1, oblique angle 0 and style STANDARD are fixed, and 71/72 set to 0 give
        ' default generation flags and left horizontal alignment.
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
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbText"
        PrintLine(numfichdxf, linea)
    End Sub


    ''' <summary>
    ''' Writes a POINT entity owned by "1F" on layer sscapa as passed; as in rutina_texto, Z is
    ''' added only when dimensio is 3.
    ''' </summary>
    Private Sub punto_punto(ByVal sscapa As String, ByVal xx1p As String, ByVal yy1p As String, ByVal zz1p As String)
        rutpunto(xx1p)
        rutpunto(yy1p)
        rutpunto(zz1p)
        incremento = incremento + 1
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "POINT"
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
    ''' While enacheckcodigos is True, the checkbox enables or disables the code-table name, the
    ''' block folder and their two picker buttons together, and swaps the buttons' image to match.
    ''' </summary>
    Private Sub Checkcodigos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checkcodigos.CheckedChanged
        If enacheckcodigos = True Then
            If Checkcodigos.Checked = True Then
                nomcod.Enabled = True
                eligetablacod.Enabled = True
                eligetablacod.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
                carpetablocs.Enabled = True
                eligecarpetablocs.Enabled = True
                eligecarpetablocs.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
            Else
                nomcod.Enabled = False
                eligetablacod.Enabled = False
                eligetablacod.BackgroundImage = My.Resources.carpeta_3
                carpetablocs.Enabled = False
                eligecarpetablocs.Enabled = False
                eligecarpetablocs.BackgroundImage = My.Resources.carpeta_3
            End If
        Else
            ' Otherwise checking is refused: the box is unchecked again and message frase10 is
            ' shown. Unchecking re-enters this handler, but with Checked now False nothing more
            ' happens, so there is no loop.
            If Checkcodigos.Checked = True Then
                Checkcodigos.Checked = False
                mensaje(frase10, "A", frase0, respuesta)
            End If
        End If

    End Sub

End Class
