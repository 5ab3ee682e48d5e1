' Groups the checked prism observations by point number, averages their rounds into one summary
' row per point, and shows those rows in GridEst. rut_cal_media_Estacion reads ListaPtos_ACU,
' skips rows whose GridPunt check cell is unticked, appends rows to the shared matResumen and
' advances cuentaresumen. llenar_gridEst must run after it to copy those rows to the grid and
' colour them by the three tolerance flags. The remaining handlers swap button images and text
' colours as the mouse enters and leaves.
Imports System.IO.Ports
Imports OpenNETCF.IO.Serial
Imports Data_Convert.Modul_variables
Partial Public Class FormDatosCDCI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' matpos_prisma is read from index 1 to totcuentamat. Column 0 is an index into ListaPtos_ACU
    ''' and into GridPunt rows, and column 1 is the point number. cuentaresumen is not reset here,
    ''' so new rows follow any rows already in matResumen.
    ''' </summary>
    Private Sub rut_cal_media_Estacion(ByVal totcuentamat As Integer, ByVal matpos_prisma(,) As String)

        Dim AH_media As Double
        Dim z_media As Double
        Dim media_DH As Double
        Dim Hs_media As Double

        Dim media_ZS_media As Double

        Dim j, l As Integer    'j punto de cada vez, l punto N NP.

        Dim media_DI As Double
        Dim suma_media_DI As Double

        Dim AHraw As Double
        Dim AV As Double
        Dim i_mis As Double
        Dim m_pri As Double

        Dim lugar As String
        Dim Np As String
        Dim tipoutini As String

        Dim ACU_fuera_Rango, fuera_Hraw, fuera_Vang As String

        Dim AH_Estacion, AV_Estacion As Double
        Dim contador, ptoACU As Integer

        ' Fixed capacities: 1000 distinct points, 3000 rounds per point and 100 rounds per face.
        ' Larger input raises IndexOutOfRangeException.
        Dim matIDsEstacion(1000) As String
        Dim matIDsRepetidos(3000) As Integer

        Dim matVueltasDHraw(100, 2) As Double
        Dim matVueltasDHinv(100, 2) As Double

        Dim matVueltasVang(100) As Double
        Dim idint As Integer

        Dim r As Integer

        Dim cont_vuel As Integer
        Dim seElimina As Boolean

        ' With no observations loaded, nothing is added to matResumen.
        If ListaPtos_ACU.Count < 1 Then Exit Sub
        'rutina que calcula el valor de la media de las vueltas para cada ID prisma de una ESTACION
        'HAY QUE FILTRAR LAS DISTINTAS IDs DE UN PUNTO ESTACION     

        lugar = "" : Np = "" : tipoutini = ""
        cont_vuel = 0


        For p As Integer = 1 To totcuentamat Step 1

            idint = matpos_prisma(p, 0)
            Np = matpos_prisma(p, 1)   'Punto Npunto
            ' When GridPunt has rows, only rows whose column 0 cell is ticked are used. An empty
            ' grid accepts every row.
            If GridPunt.RowCount > 0 Then
                seElimina = GridPunt.Item(0, idint).EditedFormattedValue
                If Not seElimina Then Continue For
            End If
            ' Linear search for Np among the points found so far. If there is no match, the loop
            ' leaves r at cont_vuel + 1. For example, with cont_vuel = 2 and no match, r = 3 and
            ' Np is appended.
            For r = 1 To cont_vuel 'ID desde 1 hasta
                If Np = matIDsEstacion(r) Then Exit For
            Next
            If r = cont_vuel + 1 Then
                cont_vuel = cont_vuel + 1
                matIDsEstacion(cont_vuel) = Np
            End If
        Next

        For p As Integer = 1 To cont_vuel Step 1

            ptoACU = 0
            Np = matIDsEstacion(p)
            ' Collects every row with this point number, ticked or not. The tick check is repeated
            ' below.
            For q As Integer = 1 To totcuentamat Step 1
                If Np = matpos_prisma(q, 1) Then
                    ptoACU = ptoACU + 1
                    matIDsRepetidos(ptoACU) = matpos_prisma(q, 0)
                End If
            Next q
            ' j counts face-one rounds and l counts face-two rounds. Only entries 1..j and 1..l
            ' are read later, so values left by the previous point do not enter the means.
            j = 0 : l = 0
            matVueltasDHraw.Initialize()
            matVueltasDHinv.Initialize()
            contador = 0
            ' A flag becomes "si" if any accepted round of the point is out of tolerance.
            ' fueraToleraH, V and D map to ACU_fuera_Rango, fuera_Hraw and fuera_Vang, which are
            ' stored in summary columns 12, 13 and 14.
            ACU_fuera_Rango = "no" : fuera_Hraw = "no" : fuera_Vang = "no"

            For q As Integer = 1 To ptoACU Step 1
                idint = matIDsRepetidos(q)
                If GridPunt.RowCount > 0 Then
                    seElimina = GridPunt.Item(0, idint).EditedFormattedValue
                    If Not seElimina Then Continue For
                End If
                Punto_ACU = ListaPtos_ACU.Item(idint)

                lugar = Punto_ACU.Estacion
                Np = Punto_ACU.Npunto
                tipoutini = Punto_ACU.Codigo

                AHraw = Punto_ACU.AHraw
                AV = Punto_ACU.AV

                i_mis = Punto_ACU.i
                m_pri = Punto_ACU.m

                media_DI = Punto_ACU.DI

                If Punto_ACU.fueraToleraH Then ACU_fuera_Rango = "si"
                If Punto_ACU.fueraToleraV Then fuera_Hraw = "si"
                If Punto_ACU.fueraToleraD Then fuera_Vang = "si"

                ' A vertical reading strictly between 0 and 200 gon goes to the face-one table.
                ' Anything else, including exactly 0 or 200, goes to face two. Each row holds
                ' index, horizontal reading and vertical reading.
                If AV > 0 And AV < 200 Then
                    j = j + 1
                    matVueltasDHraw(j, 0) = idint : matVueltasDHraw(j, 1) = AHraw : matVueltasDHraw(j, 2) = AV
                Else
                    l = l + 1
                    matVueltasDHinv(l, 0) = idint : matVueltasDHinv(l, 1) = AHraw : matVueltasDHinv(l, 2) = AV
                End If
                ' The distance of every accepted round counts, whatever its face.
                contador = contador + 1
                matVueltasVang(contador) = media_DI

            Next q
            ' A single round is taken as it is. Several rounds get a circular mean for direction
            ' and an arithmetic mean for the vertical reading, which is column 2.
            If j = 1 Then
                AH_media = matVueltasDHraw(j, 1)
                z_media = matVueltasDHraw(j, 2)
            End If

            If j > 1 Then

                AH_media = media_horizontal_gon(matVueltasDHraw, j)
                suma_media_DI = 0
                For q As Integer = 1 To j Step 1
                    suma_media_DI = suma_media_DI + matVueltasDHraw(q, 2)
                Next q
                z_media = suma_media_DI / j
            End If


            If l = 1 Then
                AH_Estacion = matVueltasDHinv(l, 1)
                AV_Estacion = matVueltasDHinv(l, 2)
            End If

            If l > 1 Then

                AH_Estacion = media_horizontal_gon(matVueltasDHinv, l)

                suma_media_DI = 0
                For q As Integer = 1 To l Step 1
                    suma_media_DI = suma_media_DI + matVueltasDHinv(q, 2)
                Next q
                AV_Estacion = suma_media_DI / l
            End If

            ' Mean distance over all accepted rounds. If no round of the point is ticked, contador
            ' is 0 and the 0/0 division gives NaN.
            suma_media_DI = 0
            For q As Integer = 1 To contador
                suma_media_DI = suma_media_DI + matVueltasVang(q)
            Next q
            media_DH = suma_media_DI / contador

            ' Shifts the face-two direction by 200 gon onto the face-one side. For example,
            ' 350.1234 becomes 150.1234 and 12.5 becomes 212.5.
            If AH_Estacion > 200 Then
                AH_Estacion = AH_Estacion - 200
            Else : AH_Estacion = AH_Estacion + 200
            End If

            ' Uses face one alone, face two alone, or the circular mean of both. For example,
            ' 399.9990 and 0.0010 combine to 0.0000, not 200.
            If j <> 0 And l = 0 Then
                Hs_media = AH_media
            ElseIf j = 0 And l <> 0 Then
                Hs_media = AH_Estacion
            ElseIf j <> 0 And l <> 0 Then
                ' Row 0 is padding because media_horizontal_gon reads from index 1, column 1.
                Hs_media = media_horizontal_gon(New Double(,) {{0, 0}, {0, AH_media}, {0, AH_Estacion}}, 2)
            End If

            ' A face-two vertical reading becomes a zenith as 400 - AV. For example, z_media
            ' 98.0000 with AV 302.0010 gives (98.0000 + 97.9990) / 2 = 97.9995.
            If j <> 0 And l = 0 Then
                media_ZS_media = z_media
            ElseIf j = 0 And l <> 0 Then
                media_ZS_media = 400 - AV_Estacion
            ElseIf j <> 0 And l <> 0 Then
                media_ZS_media = (z_media + (400 - AV_Estacion)) / 2
            End If


            ' Distance times the sine of the zenith, with gon converted to radians by π/200. For
            ' example, DI 100 at zenith 100 gives 100.
            Dim m_i As Double = media_DH * Math.Sin((media_ZS_media * Math.PI) / 200)

            ' Val reads the leading number of the text. Text that does not start with a number
            ' gives 0, so media_ALTURAS becomes 0.
            Dim kfact As Double = Val(textK.Text)
            Dim media_ALTURAS As Double = kfact * m_i

            cuentaresumen = cuentaresumen + 1

            ' Station, point, code, i and m come from the last accepted round of the point.
            ' Numeric columns are stored as formatted strings.
            matResumen(cuentaresumen, 1) = Trim(lugar)
            matResumen(cuentaresumen, 2) = Trim(Np)
            matResumen(cuentaresumen, 3) = Trim(tipoutini)
            matResumen(cuentaresumen, 4) = Format(i_mis, "0.000")
            matResumen(cuentaresumen, 5) = Format(m_pri, "0.000")
            matResumen(cuentaresumen, 6) = Format(Hs_media, "0.0000")
            matResumen(cuentaresumen, 7) = Format(media_ZS_media, "0.0000")
            matResumen(cuentaresumen, 8) = Format(media_DH, "0.0000")
            matResumen(cuentaresumen, 9) = Format(m_i, "0.0000")
            matResumen(cuentaresumen, 10) = Format(kfact, "0.0000000")
            matResumen(cuentaresumen, 11) = Format(media_ALTURAS, "0.0000")
            matResumen(cuentaresumen, 12) = Trim(ACU_fuera_Rango)
            matResumen(cuentaresumen, 13) = Trim(fuera_Hraw)
            matResumen(cuentaresumen, 14) = Trim(fuera_Vang)
        Next 'Estacion

    End Sub

    ' Mean direction in gon of mat(1..n, 1), taken on the circle so that readings on both sides
    ' of 0 gon average correctly. The result lies in [0, 400).
    Private Shared Function media_horizontal_gon(ByVal mat(,) As Double, ByVal n As Integer) As Double
        Dim s, c As Double
        For q As Integer = 1 To n
            ' Sums unit vectors, so directions near 0 and 400 gon do not cancel toward 200.
            s = s + Math.Sin(mat(q, 1) * Math.PI / 200)
            c = c + Math.Cos(mat(q, 1) * Math.PI / 200)
        Next q
        ' For 399 and 1 gon, the sines cancel and the cosines are positive, so Atan2 gives 0. With
        ' n = 0 both sums are 0 and the result is 0.
        Dim m As Double = Math.Atan2(s, c) * 200 / Math.PI
        ' Atan2 returns (-200, 200] in gon, so negative results are moved into [0, 400).
        If m < 0 Then m = m + 400
        Return m
    End Function

    ''' <summary>
    ''' Shows matResumen rows 1..cuentaresumen as grid rows 0..cuentaresumen-1, copying columns 1–11
    ''' to grid columns 0–10. Only the first 11 grid columns are written.
    ''' </summary>
    Private Sub llenar_gridEst()

        Dim i, j, k As Integer

        If ListaPtos_ACU.Count < 1 Then Exit Sub
        GridEst.RowCount = cuentaresumen
        For i = 1 To cuentaresumen Step 1
            k = i - 1
            j = 0
            GridEst.Item(j, k).Value = Trim(matResumen(i, 1))
            j = 1
            GridEst.Item(j, k).Value = Trim(matResumen(i, 2))
            j = 2
            GridEst.Item(j, k).Value = Trim(matResumen(i, 3))
            j = 3
            GridEst.Item(j, k).Value = Trim(matResumen(i, 4))
            j = 4
            GridEst.Item(j, k).Value = Trim(matResumen(i, 5))
            j = 5
            GridEst.Item(j, k).Value = Trim(matResumen(i, 6))
            j = 6
            GridEst.Item(j, k).Value = Trim(matResumen(i, 7))
            j = 7
            GridEst.Item(j, k).Value = Trim(matResumen(i, 8))
            j = 8
            GridEst.Item(j, k).Value = Trim(matResumen(i, 9))
            j = 9
            GridEst.Item(j, k).Value = Trim(matResumen(i, 10))
            j = 10
            GridEst.Item(j, k).Value = Trim(matResumen(i, 11))

            ' Station and point cells turn red on LemonChiffon if any of the three flags differs
            ' from exactly "no". Otherwise they are blue on white.
            If Trim(matResumen(i, 12)) = "no" And Trim(matResumen(i, 13)) = "no" And Trim(matResumen(i, 14)) = "no" Then
                GridEst.Item(0, k).Style.ForeColor = Color.Blue
                GridEst.Item(0, k).Style.BackColor = Color.White
            Else
                GridEst.Item(0, k).Style.ForeColor = Color.Red
                GridEst.Item(0, k).Style.BackColor = Color.LemonChiffon
            End If

            If Trim(matResumen(i, 12)) = "no" And Trim(matResumen(i, 13)) = "no" And Trim(matResumen(i, 14)) = "no" Then
                GridEst.Item(1, k).Style.ForeColor = Color.Blue
                GridEst.Item(1, k).Style.BackColor = Color.White
            Else
                GridEst.Item(1, k).Style.ForeColor = Color.Red
                GridEst.Item(1, k).Style.BackColor = Color.LemonChiffon
            End If

            ' Each flag colours its own value cell: column 12 colours the direction cell, 13 the
            ' zenith cell and 14 the distance cell.
            If Trim(matResumen(i, 12)) = "no" Then GridEst.Item(5, k).Style.ForeColor = Color.Blue Else GridEst.Item(5, k).Style.ForeColor = Color.Red
            If Trim(matResumen(i, 13)) = "no" Then GridEst.Item(6, k).Style.ForeColor = Color.Blue Else GridEst.Item(6, k).Style.ForeColor = Color.Red
            If Trim(matResumen(i, 14)) = "no" Then GridEst.Item(7, k).Style.ForeColor = Color.Blue Else GridEst.Item(7, k).Style.ForeColor = Color.Red
        Next

    End Sub

    ''' <summary>
    ''' Leaving restores the _1 image; moving over the control shows _2.
    ''' </summary>
    Private Sub eligeACU_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligeACU.MouseLeave
        eligeACU.BackgroundImage = My.Resources.carpeta_1
    End Sub

    Private Sub eligeACU_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligeACU.MouseMove
        eligeACU.BackgroundImage = My.Resources.carpeta_2
    End Sub

    Private Sub guardar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles guardar.MouseLeave
        ' Restores the normal look only while the button is enabled. A disabled button keeps
        ' whatever look it already has.
        If guardar.Enabled = True Then
            guardar.BackgroundImage = My.Resources.boto_1
            guardar.ForeColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Hover look: the _2 image with dark red text.
    ''' </summary>
    Private Sub guardar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles guardar.MouseMove
        guardar.BackgroundImage = My.Resources.boto_2
        guardar.ForeColor = Drawing.Color.DarkRed
    End Sub

    ''' <summary>
    ''' Unlike guardar and aplicar, salir is restored without checking Enabled.
    ''' </summary>
    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.boto_1
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Drawing.Color.DarkRed
    End Sub

    Private Sub config_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles config.MouseLeave
        config.BackgroundImage = My.Resources.configura_1
    End Sub

    Private Sub config_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles config.MouseMove
        config.BackgroundImage = My.Resources.configura_2
    End Sub
    Private Sub aplicar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aplicar.MouseLeave
        ' Same enabled check as guardar before restoring the normal look.
        If aplicar.Enabled = True Then
            aplicar.BackgroundImage = My.Resources.boto_1
            aplicar.ForeColor = Color.White
        End If
    End Sub

    Private Sub aplicar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aplicar.MouseMove
        aplicar.BackgroundImage = My.Resources.boto_2
        aplicar.ForeColor = Drawing.Color.DarkRed
    End Sub

End Class
