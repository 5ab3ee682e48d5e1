' Prepares a data-entry form and collects the inputs for a later calculation, passing everything
' through module-level globals rather than return values. On load it picks button images from
' formatover, fills captions and message strings through leeretiqueta, and reads tolerances and a
' last-used directory from fixed records of dataconvert.cfg. It also starts the form with its
' correction groups disabled and the grid hidden. The entradatos click requires four text fields,
' opens FormEntra_ReduccionElip, and copies the dialog's vcadena results into station, height and
' ellipsoid globals before running the lookup routines.
Partial Public Class FormCalTop
    Inherits System.Windows.Forms.Form

    Private Sub FormCalTop_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim tamrec, libre As Integer
        Dim regconfig As New regisconfig

        ' If formatover is neither 1 nor 2, AAboton and AAcarpeta keep their earlier values, and
        ' both buttons still take the image named by AAboton.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
        End If
        calculardista.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        Me.BackColor = colorfons
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""

        Me.Text = leeretiqueta("Caltop", "me")
        Label2.Text = leeretiqueta("Caltop", "Label2")
        Label13.Text = leeretiqueta("Caltop", "Label13")
        GroupBox1.Text = leeretiqueta("Caltop", "GroupBox1")
        GroupBox2.Text = leeretiqueta("Caltop", "GroupBox2")
        Label9.Text = leeretiqueta("Caltop", "Label9")
        Label20.Text = leeretiqueta("Caltop", "Label20")
        Label14.Text = leeretiqueta("Caltop", "Label14")
        Label17.Text = leeretiqueta("Caltop", "Label17")
        calculardista.Text = leeretiqueta("Caltop", "calculardista")
        salir.Text = leeretiqueta("Caltop", "salir")

        frase0 = leeretiqueta("Caltop", "frase0")
        frase1 = leeretiqueta("Caltop", "frase1")
        frase2 = leeretiqueta("Caltop", "frase2")
        frase3 = leeretiqueta("Caltop", "frase3")
        frase7 = leeretiqueta("Caltop", "frase7")
        frase8 = leeretiqueta("Caltop", "frase8")
        frase20 = leeretiqueta("Caltop", "frase20")
        frase21 = leeretiqueta("Caltop", "frase21")
        frase35 = leeretiqueta("Caltop", "frase35")
        frase36 = leeretiqueta("Caltop", "frase36")
        frase37 = leeretiqueta("Caltop", "frase37")
        frase38 = leeretiqueta("Caltop", "frase38")
        frase39 = leeretiqueta("Caltop", "frase39")

        fraseA1 = leeretiqueta("Caltop", "fraseA1")
        fraseA2 = leeretiqueta("Caltop", "fraseA2")
        fraseA3 = leeretiqueta("Caltop", "fraseA3")
        fraseA4 = leeretiqueta("Caltop", "fraseA4")
        fraseA5 = leeretiqueta("Caltop", "fraseA5")
        fraseA6 = leeretiqueta("Caltop", "fraseA6")
        fraseA7 = leeretiqueta("Caltop", "fraseA7")
        fraseA8 = leeretiqueta("Caltop", "fraseA8")
        fraseA9 = leeretiqueta("Caltop", "fraseA9")
        fraseA10 = leeretiqueta("Caltop", "fraseA10")

        ' The record length is the size of one regisconfig, so record numbers 40 and 46 address
        ' fixed slots in the file.
        tamrec = Len(regconfig)
        libre = FreeFile()
        FileOpen(libre, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , tamrec)

        FileGet(libre, regconfig, 40)
        ultimadireccionCDCI = Trim(regconfig.cs3)
        ' Record 46 holds three tolerances in cd1 to cd3, read before the file is closed.
        FileGet(libre, regconfig, 46)
        TolDist = regconfig.cd1
        TolHz = regconfig.cd2
        TolV = regconfig.cd3
        FileClose(libre)

        ' After the combos are set up, both correction check boxes start unchecked with their
        ' group boxes disabled.
        Call Inicializar_combos_checkbox()
        operativo = False
        form1ChkBoxCorrMeteo.Checked = False
        GrupBox3.Enabled = False

        form1ChkBoxCorrAngRef.Checked = False
        GrupBox4.Enabled = False
        gridCoordenadas.Visible = False

    End Sub
    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        Me.Close()
    End Sub
    Private Sub entradatos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles entradatos.Click

        ' And evaluates all four tests, and any empty field shows the frase1/frase20 message
        ' instead of the dialog.
        If form1txtDistGeom.Text <> "" And form1txtAngleVert.Text <> "" And form1txtHighInstru.Text <> "" And txtHighPrisma.Text <> "" Then

            FormEntra_ReduccionElip.ShowDialog()
            ' The dialog reports cancel through vcadena11, which is cleared so a later click does
            ' not see a stale "cancelar".
            If vcadena11 = "cancelar" Then
                vcadena11 = ""
                Exit Sub
            End If
            TextPais = Trim(vcadena1)
            TextDatum = Trim(vcadena2)
            TextProyeccion = Trim(vcadena3)
            ' Val yields 0 for blank or non-numeric text, and reads only the leading number, so
            ' Val("12.5m") gives 12.5.
            facElipALocal = Val(vcadena4)
            facElipBLocal = Val(vcadena5)
            Xesta = Val(vcadena11)
            Yesta = Val(vcadena22)
            Z2p = Val(vcadena33)
            ZZ2p = Val(vcadena44)
            hesta = Z2p
            Zesta = ZZ2p
            ' vcadena66 sets at most one of opH2p and opZ2p; any other value leaves both False.
            If vcadena66 = "opH2p" Then opH2p = True Else opH2p = False
            If vcadena66 = "opZ2p" Then opZ2p = True Else opZ2p = False

            tipoGeoide = Trim(vcadena55)

            ' The steps run in order: projection data, then method, then WGS84 values whose A and
            ' B are copied into aElipsoide and bElipsoide before calculaExcentricitat is called.
            Call rut_buscardatos_proyectada(tipoproyectadas, latcentragrad, latcentramin, latcentraseg, loncentragrad, loncentramin, loncentraseg, falsonorte, falsoeste, factorescala, paralelo1grad, paralelo1min, paralelo1seg, paralelo2grad, paralelo2min, paralelo2seg)
            Call rut_halla_Metodo(TextPais, TextProyeccion, TextDatum)
            Call rut_busca_valoresAB_Globales_elipsoide("WGS84")

            aElipsoide = facElipAGlobal
            bElipsoide = facElipBGlobal
            Call calculaExcentricitat()

        Else
            Call mensaje(frase1, "A", frase20, respuesta)
        End If

    End Sub
End Class
