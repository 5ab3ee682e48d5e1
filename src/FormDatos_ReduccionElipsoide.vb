''' <summary>
''' Reads station and prism UTM coordinates and heights, then stores them in shared variables and in
''' FormCalTop's shared display strings. Loading shows the coordinate group and fills the zone list
''' only when vcadena1 trims to "1". Accept requires all six boxes to be filled and the two points
''' to differ in X or Y. It then passes each point to UTM2GEO, runs CalcAzimut and sets vcadena2 to
''' "aceptar". Cancel sets "cancelar", and both buttons hide the form instead of closing it.
''' </summary>
Public Class FormDatos_ReduccionElipsoide


    Private Sub FormDatos_ReduccionElipsoide_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intContador As Integer = 1
        If Trim(vcadena1) = "1" Then
            GrupCoorIniFin.Enabled = True
            GrupCoorIniFin.Visible = True

            ' Zones 1 to 60 are added, and 31 becomes the starting text. The user can still pick
            ' or type another zone.
            For intContador = 1 To 60
                formDadesIn1CmbBoxFus.Items.Add(intContador)
                If intContador = 31 Then formDadesIn1CmbBoxFus.Text = intContador
            Next
        End If

        ' Any value of vcadena1 other than "1" leaves the group disabled and hidden, with an empty
        ' zone list.
        If Trim(vcadena1) <> "1" Then
            GrupCoorIniFin.Enabled = False
            GrupCoorIniFin.Visible = False
        End If
    End Sub

    Private Sub formDadesIn1BtnAceptar_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles formDadesIn1BtnAceptar.Click
        Dim form4 As New FormCalTop

        ' The zone comes from the shown text, whether chosen from the list or typed. Items are
        ' added as 1 to 60.
        UtmFus = Val(formDadesIn1CmbBoxFus.Text)
        UtmHemisferi = formDadesIn1CmbBoxEmisferi.Text

        ' Only emptiness is checked here. Val turns non-numeric text into 0, so such text still
        ' gets through.
        If formDadesIn1TxtCoordEstX.Text <> "" And formDadesIn1TxtCoordEstY.Text <> "" And formDadesIn1TxtCoordEstAlzada.Text <> "" And formDadesIn1TxtCoordPrisX.Text <> "" And formDadesIn1TxtCoordPrisY.Text <> "" And formDadesIn1TxtCoordPrisAlzada.Text <> "" Then
            ' Only X and Y are compared, as converted values. Heights are not
            ' compared.
            If Val(PosaPunt(formDadesIn1TxtCoordEstX.Text)) = Val(PosaPunt(formDadesIn1TxtCoordPrisX.Text)) And Val(PosaPunt(formDadesIn1TxtCoordEstY.Text)) = Val(PosaPunt(formDadesIn1TxtCoordPrisY.Text)) Then MsgBox("Les coordenades X i Y per l' estació i prisma no poden ser iguals", , "Atenció") : Exit Sub

            UtmEstacioX = Val(PosaPunt(formDadesIn1TxtCoordEstX.Text))
            FormCalTop.strCoordEstX = "X= " & UtmEstacioX

            UtmEstacioY = Val(PosaPunt(formDadesIn1TxtCoordEstY.Text))
            FormCalTop.strCoordEstY = "Y= " & UtmEstacioY

            ' UTM2GEO gets the station X/Y, zone, hemisphere text and aElipsoide/bElipsoide,
            ' followed by the UtmEstacio Lat/Long/EO/K/Conver/N variables.
            UTM2GEO(UtmEstacioX, UtmEstacioY, UtmFus, UtmHemisferi, aElipsoide, bElipsoide, UtmEstacioLatVal, UtmEstacioLongVal, UtmEstacioEOVal, UtmEstacioKVal, UtmEstacioConverVal, UtmEstacioNVal)

            ' If neither height button is checked, no station height variable or strCoordEstZ is
            ' written, and earlier values stay.
            If formDadesIn1RBtnCoordEstAlzadaElip.Checked = True Then
                UtmEstacioAlzElip = Val(PosaPunt(formDadesIn1TxtCoordEstAlzada.Text))
                FormCalTop.strCoordEstZ = "h Elip= " & UtmEstacioAlzElip
            End If

            If formDadesIn1RBtnCoordEstAlzadaOrt.Checked = True Then
                UtmEstacioAlzOrto = Val(PosaPunt(formDadesIn1TxtCoordEstAlzada.Text))
                FormCalTop.strCoordEstZ = "H = " & UtmEstacioAlzOrto
            End If

            UtmPrismaX = Val(PosaPunt(formDadesIn1TxtCoordPrisX.Text))
            FormCalTop.strCoordPrisX = "X= " & UtmPrismaX

            UtmPrismaY = Val(PosaPunt(formDadesIn1TxtCoordPrisY.Text))
            FormCalTop.strCoordPrisY = "Y= " & UtmPrismaY

            UTM2GEO(UtmPrismaX, UtmPrismaY, UtmFus, UtmHemisferi, aElipsoide, bElipsoide, UtmPrismaLatVal, UtmPrismaLongVal, UtmPrismaEOVal, UtmPrismaKVal, UtmPrismaConverVal, UtmPrismaNVal)

            ' Called only after both points are read, with station first and prism second. Heights
            ' are not passed.
            CalcAzimut(UtmEstacioX, UtmEstacioY, UtmPrismaX, UtmPrismaY)

            If formDadesIn1RBtnCoordPrisAlzadaElip.Checked = True Then
                UtmPrismaAlzElip = Val(PosaPunt(formDadesIn1TxtCoordPrisAlzada.Text))
                FormCalTop.strCoordPrisZ = "h Elip= " & UtmPrismaAlzElip
            End If

            If formDadesIn1RBtnCoordPrisAlzadaOrt.Checked = True Then
                UtmPrismaAlzOrto = Val(PosaPunt(formDadesIn1TxtCoordPrisAlzada.Text))
                FormCalTop.strCoordPrisZ = "H = " & UtmPrismaAlzOrto
            End If

            ' Hiding keeps the instance and its entered values.
            vcadena2 = "aceptar"
            Me.Visible = False
        Else
            MsgBox("Si us plau introdueixi les dades necesrias", , "Atenció")
            Exit Sub

        End If



    End Sub

    Private Sub formDadesIn1BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles formDadesIn1BtnCancelar.Click
        ' Cancel writes none of the coordinate variables, so they keep whatever they held before.
        vcadena2 = "cancelar"
        Me.Visible = False
    End Sub
End Class
