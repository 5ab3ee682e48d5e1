' Finds duplicate survey points in the shared tables matnomcod (name, code) and matvalxyz (X, Y,
' Z), rows 1 to totmedio, and writes AutoCAD DXF entities for the converted points. The duplicate
' check compares every pair of rows, asks the user through Formerrores_pun what to do, and
' compacts the tables in place when a row is dropped. The DXF writers each emit one entity as
' alternating group-code and value lines to the open file numfichdxf, drawing handles from the
' shared counter incremento. A polyline is written as a header call followed by one vertex call
' per declared vertex.
Partial Public Class formconverpuntos
    Inherits System.Windows.Forms.Form

    '----------------------------------------------------------
    Private Sub comprobacion_repetidos()

        ' Compares each unordered pair of rows once and reacts to the dialog answer left in
        ' ssrespuesta. It closes numfichmedio on every exit except the single-point early return.
        Dim indi, indy, linea2 As Integer
        Dim nombre1, nombre2, codic1, codic2 As String
        Dim vx1, vy1, vz1, vx2, vy2, vz2 As Double
        Dim repetido As Boolean
        Dim datosmedio As New regismediopuntos
        ' When True, the user chose to delete all duplicates, so later ones are removed without
        ' showing the dialog again.
        repetido = False
        procesopun.Text = frase25
        progresopun.Minimum = 0
        progresopun.Maximum = totmedio
        progresopun.Value = 0
        ' With one point there is no pair to compare.
        If totmedio = 1 Then Exit Sub

        For indi = 1 To totmedio - 1     ' comprueba los repes del nombre y codigo Juntos y VALORES iguales
            progresopun.Value = indi
            nombre1 = matnomcod(indi, 0)
            codic1 = matnomcod(indi, 1)
            vx1 = matvalxyz(indi, 0)
            vy1 = matvalxyz(indi, 1)
            vz1 = matvalxyz(indi, 2)
            For indy = indi + 1 To totmedio
                nombre2 = matnomcod(indy, 0)
                codic2 = matnomcod(indy, 1)
                vx2 = matvalxyz(indy, 0)
                vy2 = matvalxyz(indy, 1)
                vz2 = matvalxyz(indy, 2)
                ' Reset for each pair; the later tests override the earlier ones, so a pair
                ' matching both name and coordinates ends as 3.
                tiporep = 0
                If Trim(nombre1) = Trim(nombre2) Then tiporep = 1 'repetido el nombre
                ' Coordinates are compared after rounding to 4 decimals, so X values 1.00004 and
                ' 1.00001 both become 1.0 and count as equal.
                If Math.Round(vx1, 4) = Math.Round(vx2, 4) And Math.Round(vy1, 4) = Math.Round(vy2, 4) And _
                    Math.Round(vz1, 4) = Math.Round(vz2, 4) Then tiporep = 2 'repetido el valor de todo
                If Trim(nombre1) = Trim(nombre2) And Math.Round(vx1, 4) = Math.Round(vx2, 4) And Math.Round(vy1, 4) = Math.Round(vy2, 4) And _
                    Math.Round(vz1, 4) = Math.Round(vz2, 4) Then tiporep = 3 'repetido el nombre y los valores

                If tiporep <> 0 Then ' le ofrece un form con los repes para que elija que hacer con ellos
                    ' The pair is copied into shared variables that the dialog reads. Coordinates
                    ' are shown with 3 decimals, although the comparison used 4.
                    nom1 = nombre1
                    valx1 = Format(vx1, "#######0.000")
                    valy1 = Format(vy1, "#######0.000")
                    valz1 = Format(vz1, "#######0.000")
                    Modul_variables.codic1 = codic1
                    nom2 = nombre2
                    valx2 = Format(vx2, "#######0.000")
                    valy2 = Format(vy2, "#######0.000")
                    valz2 = Format(vz2, "#######0.000")
                    Modul_variables.codic2 = codic2
                    ' In delete-all mode the dialog is skipped and the row is removed straight
                    ' away below.
                    If repetido = False Then
                        Formerrores_pun.ShowDialog()
                        ' Keeps both rows and moves on to the next candidate row.
                        If ssrespuesta = "continuar" Then GoTo salto
                        If ssrespuesta = "cancelar" Then

                            ' Flags the whole conversion as aborted for the caller.
                            finalizar = True
                            FileClose(numfichmedio)
                            Exit Sub
                        End If
                        ' The label resets the progress bar and closes numfichmedio, keeping the
                        ' tables as they stand.
                        If ssrespuesta = "anularcompro" Then GoTo fincomprobacion      ' con esta opcion se cargara el documento
                        ' Because the test below also checks repetido, the pair that prompted this
                        ' answer is deleted too.
                        If ssrespuesta = "eliminartodos" Then repetido = True
                    End If
                    If ssrespuesta = "eliminar" Or repetido = True Then
                        If indy <= totmedio Then  ' Elimina ahora
                            ' Shifts every later row up one place. With totmedio = 5 and a
                            ' duplicate at 3, rows 4 and 5 move to 3 and 4, and totmedio becomes
                            ' 4.
                            For linea2 = indy To totmedio - 1
                                matnomcod(linea2, 0) = matnomcod(linea2 + 1, 0)
                                matnomcod(linea2, 1) = matnomcod(linea2 + 1, 1)
                                matvalxyz(linea2, 0) = matvalxyz(linea2 + 1, 0)
                                matvalxyz(linea2, 1) = matvalxyz(linea2 + 1, 1)
                                matvalxyz(linea2, 2) = matvalxyz(linea2 + 1, 2)
                            Next
                            totmedio = totmedio - 1
                            ' Steps back so the row that moved into this slot is compared with
                            ' indi on the next pass.
                            indy = indy - 1
                        End If
                    End If
                End If
salto:
            Next
        Next
fincomprobacion:
        progresopun.Value = 0
        FileClose(numfichmedio)
    End Sub

    Private Sub textescala_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textescala.SelectedIndexChanged

        ' Text size is 140 divided by the chosen scale; scale 500 gives 0.28. Str adds a leading
        ' space to positive numbers.
        Texttamaño.Text = Str(140 / Val(textescala.Text))
    End Sub

    Private Sub Checkcodigos_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Checkcodigos.CheckedChanged
        Dim parr As String
        Dim parr2 As Integer
        ' enacheckcodigos decides whether the code-table option is available at all. When it is,
        ' the checkbox only toggles the related inputs.
        If enacheckcodigos = True Then
            If Checkcodigos.Checked = True Then
                nomcod.Enabled = True
                eligetablacod.Enabled = True
                ' Enabled buttons use the image resource named by AAcarpeta, and disabled ones use
                ' carpeta_3.
                eligetablacod.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
                carpetablocs.Enabled = True
                eligecarpetablocs.Enabled = True
                eligecarpetablocs.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
            Else
                nomcod.Enabled = False
                eligetablacod.Enabled = False
                eligetablacod.BackgroundImage = My.Resources.Resources.carpeta_3
                carpetablocs.Enabled = False
                eligecarpetablocs.Enabled = False
                eligecarpetablocs.BackgroundImage = My.Resources.Resources.carpeta_3
            End If
        Else
            If Checkcodigos.Checked = True Then 'verion antigua
                ' Unchecking raises this handler again. Checked is then False, so that second call
                ' does nothing.
                Checkcodigos.Checked = False
                ' respuesta goes through parr2 so that mensaje can hand its result back, which is
                ' then stored in respuesta again.
                If formatogen.Text = "DXF" Then parr = "A" : parr2 = respuesta : mensaje(frase39, parr, frase0, parr2) : respuesta = parr2
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes one DXF LINE entity between two points on layer sscapa, with the given linetype and
    ''' colour. The point strings are passed through rutpunto and the layer name through
    ''' depura_nombre before they are written.
    ''' </summary>
    Private Sub RUT_LINEA(ByVal sscapa As String, ByVal sstipolinea As String, ByVal sscolor As String, ByVal xx1p As String, ByVal yy1p As String, _
                          ByVal zz1p As String, ByVal xx2p As String, ByVal yy2p As String, ByVal zz2p As String)
        depura_nombre(sscapa)
        rutpunto(xx1p)      'formatea correctamente el valor del punto
        rutpunto(yy1p)
        rutpunto(zz1p)
        rutpunto(xx2p)
        rutpunto(yy2p)
        rutpunto(zz2p)
        'insercion de lineas entre puntos consecutivos
        incremento = incremento + 1
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "LINE"
        PrintLine(numfichdxf, linea)
        linea = 5
        PrintLine(numfichdxf, linea)
        linea = Trim(Str(incremento))
        PrintLine(numfichdxf, linea)
        linea = 330
        PrintLine(numfichdxf, linea)
        ' Every entity is written under the fixed owner handle 1F in group 330.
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
        linea = 6
        PrintLine(numfichdxf, linea)
        linea = sstipolinea
        PrintLine(numfichdxf, linea)
        linea = 62
        PrintLine(numfichdxf, linea)
        linea = sscolor
        PrintLine(numfichdxf, linea)
        ' Group 48 is the linetype scale, taken from the shared factorlinea.
        linea = 48
        PrintLine(numfichdxf, linea)
        linea = Str(factorlinea)
        PrintLine(numfichdxf, linea)
        linea = 100
        PrintLine(numfichdxf, linea)
        linea = "AcDbLine"
        PrintLine(numfichdxf, linea)
        ' Groups 10/20/30 hold the start point, and 11/21/31 the end point.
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
        linea = 11
        PrintLine(numfichdxf, linea)
        linea = xx2p
        PrintLine(numfichdxf, linea)
        linea = 21
        PrintLine(numfichdxf, linea)
        linea = yy2p
        PrintLine(numfichdxf, linea)
        linea = 31
        PrintLine(numfichdxf, linea)
        linea = zz2p
        PrintLine(numfichdxf, linea)

    End Sub
    ''' <summary>
    ''' Writes a DXF INSERT entity that places the block named ssnombloque at the given point on
    ''' layer sscapa.
    ''' </summary>
    Private Sub inserta_bloque(ByVal sscapa As String, ByVal ssnombloque As String, ByVal xx1p As String, ByVal yy1p As String, _
                                      ByVal zz1p As String)

        depura_nombre(sscapa)
        rutpunto(xx1p)      'formatea correctamente el valor del punto
        rutpunto(yy1p)
        rutpunto(zz1p)
        incremento = incremento + 1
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
        ' Groups 41, 42 and 43 set the X, Y and Z scale, all from factorinsert, so the block is
        ' scaled evenly.
        linea = 41
        PrintLine(numfichdxf, linea)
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
    ''' Writes only the header of a LWPOLYLINE entity. The caller must then call
    ''' VERTICES_2D_POLILINEA exactly numvertis times, because the vertex count is fixed here.
    ''' </summary>
    Private Sub INICIO_2D_POLILINEA(ByVal sscapa As String, ByVal sstipolinea As String, ByVal sscolor As String, ByVal numvertis As Integer)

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
        ' Group 90 is the vertex count, which has to match the number of 10/20 pairs that follow.
        linea = 90
        PrintLine(numfichdxf, linea)
        linea = Str(numvertis)
        PrintLine(numfichdxf, linea)
        ' Flag 0 marks the polyline as open, and group 43 sets a constant width of zero.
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
    ''' Writes one vertex of the polyline started by INICIO_2D_POLILINEA, as X (group 10) and Y
    ''' (group 20) only; no Z value is written.
    ''' </summary>
    Private Sub VERTICES_2D_POLILINEA(ByVal xx1p As String, ByVal yy1p As String)

        rutpunto(xx1p)      'formatea correctamente el valor del punto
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
    ''' <summary>
    ''' Writes nothing. A LWPOLYLINE has no closing marker and ends where the next group 0 begins.
    ''' </summary>
    Private Sub FINAL_2D_POLILINEA()

    End Sub
End Class
