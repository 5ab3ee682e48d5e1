' Prepares the form for a set of projection and datum parameters when it loads. It picks the
' button and pencil images from formatover, paints the form and its three tabs with colorfons, and
' fills every caption and the frase0 to frase16 strings through leeretiqueta under the
' "edit_CalGeo" section. It then fills the ellipsoid, projection, method and zone lists, hides all
' three projection groups and leaves the save button disabled. The shared flag aplicaorigen
' decides the rest: when True every data box is made read-only and only viewing is possible;
' otherwise the projection and datum boxes become editable and the pencil and save buttons are
' enabled. Both paths call rut_VisualizarDatos only after the read-only states are set.
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Management
Imports System.IO.Ports
Imports System.IO.IsolatedStorage
Partial Public Class FormEditCalGeo
    Inherits System.Windows.Forms.Form

    Private Sub FormEditCalGeo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim cont As Integer
        Dim texto As String

        'IDIOMA
        If formatover = 1 Then AAboton = "boto-1" : AAedit = "llapis-1"
        ' Only the values 1 and 2 of formatover set these names; any other value leaves AAboton
        ' and AAedit as they were before the form loaded, and if a name matches no resource,
        ' GetObject returns Nothing and the button shows no image.
        If formatover = 2 Then AAboton = "boto-OEM" : AAedit = "llapis_OK-OEM"
        guardar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        EditElipsoide.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)

        ' colorfons is shared state, so the form and each tab page take the same background as the
        ' rest of the program.
        Me.BackColor = colorfons
        pestaña1.BackColor = colorfons
        pestaña2.BackColor = colorfons
        pestaña3.BackColor = colorfons

        'indico que no se ha clicado en nada todavia

        datosInicialesGuardados = False

        ' The user's decimal separator is stored in sep, for example "," under many European
        ' cultures and "." under en-US.
        sep = Application.CurrentCulture.NumberFormat.NumberDecimalSeparator 'detecta el separador de decimales del usuario


        ' Each caption is looked up by the section "edit_CalGeo" plus the control's own name as
        ' key, so renaming a control also means changing its key here.
        Me.Text = leeretiqueta("edit_CalGeo", "me")
        pestaña1.Text = leeretiqueta("edit_CalGeo", "pestaña1")
        pestaña2.Text = leeretiqueta("edit_CalGeo", "pestaña2")
        pestaña3.Text = leeretiqueta("edit_CalGeo", "pestaña3")
        GroupBox1.Text = leeretiqueta("edit_CalGeo", "GroupBox1")
        GroupBox5.Text = leeretiqueta("edit_CalGeo", "GroupBox5")
        Label40.Text = leeretiqueta("edit_CalGeo", "Label40")
        Label41.Text = leeretiqueta("edit_CalGeo", "Label41")
        Label59.Text = leeretiqueta("edit_CalGeo", "Label59")
        Label60.Text = leeretiqueta("edit_CalGeo", "Label60")
        Label38.Text = leeretiqueta("edit_CalGeo", "Label38")
        Label1.Text = leeretiqueta("edit_CalGeo", "Label1")
        Label5.Text = leeretiqueta("edit_CalGeo", "Label5")
        Label3.Text = leeretiqueta("edit_CalGeo", "Label3")
        Label8.Text = leeretiqueta("edit_CalGeo", "Label8")
        Label7.Text = leeretiqueta("edit_CalGeo", "Label7")
        Label9.Text = leeretiqueta("edit_CalGeo", "Label9")
        Label11.Text = leeretiqueta("edit_CalGeo", "Label11")
        Label10.Text = leeretiqueta("edit_CalGeo", "Label10")
        Label12.Text = leeretiqueta("edit_CalGeo", "Label12")
        labelHuso1.Text = leeretiqueta("edit_CalGeo", "labelHuso1")
        LabelHemi1.Text = leeretiqueta("edit_CalGeo", "LabelHemi1")
        Label24.Text = leeretiqueta("edit_CalGeo", "Label24")
        Label20.Text = leeretiqueta("edit_CalGeo", "Label20")
        Label22.Text = leeretiqueta("edit_CalGeo", "Label22")
        Label17.Text = leeretiqueta("edit_CalGeo", "Label17")
        Label18.Text = leeretiqueta("edit_CalGeo", "Label18")
        Label16.Text = leeretiqueta("edit_CalGeo", "Label16")
        Label14.Text = leeretiqueta("edit_CalGeo", "Label14")
        Label15.Text = leeretiqueta("edit_CalGeo", "Label15")
        Label13.Text = leeretiqueta("edit_CalGeo", "Label13")
        Label36.Text = leeretiqueta("edit_CalGeo", "Label36")
        Label32.Text = leeretiqueta("edit_CalGeo", "Label32")
        Label34.Text = leeretiqueta("edit_CalGeo", "Label34")
        Label29.Text = leeretiqueta("edit_CalGeo", "Label29")
        Label30.Text = leeretiqueta("edit_CalGeo", "Label30")
        Label26.Text = leeretiqueta("edit_CalGeo", "Label26")
        Label27.Text = leeretiqueta("edit_CalGeo", "Label27")
        Label25.Text = leeretiqueta("edit_CalGeo", "Label25")
        Label28.Text = leeretiqueta("edit_CalGeo", "Label28")
        Label37.Text = leeretiqueta("edit_CalGeo", "Label37")
        Label43.Text = leeretiqueta("edit_CalGeo", "Label43")
        Label42.Text = leeretiqueta("edit_CalGeo", "Label42")
        grupoDE.Text = leeretiqueta("edit_CalGeo", "grupoDE")
        grupoA.Text = leeretiqueta("edit_CalGeo", "grupoA")
        guardar.Text = leeretiqueta("edit_CalGeo", "guardar")
        cancelar.Text = leeretiqueta("edit_CalGeo", "cancelar")

        ' These strings must be loaded before the combo boxes are filled, because frase9 and
        ' frase10 become entries of comboMetodo below.
        frase0 = leeretiqueta("edit_CalGeo", "frase0")
        frase1 = leeretiqueta("edit_CalGeo", "frase1")
        frase2 = leeretiqueta("edit_CalGeo", "frase2")
        frase3 = leeretiqueta("edit_CalGeo", "frase3")
        frase4 = leeretiqueta("edit_CalGeo", "frase4")
        frase5 = leeretiqueta("edit_CalGeo", "frase5")
        frase6 = leeretiqueta("edit_CalGeo", "frase6")
        frase7 = leeretiqueta("edit_CalGeo", "frase7")
        frase8 = leeretiqueta("edit_CalGeo", "frase8")
        frase9 = leeretiqueta("edit_CalGeo", "frase9")
        frase10 = leeretiqueta("edit_CalGeo", "frase10")
        frase11 = leeretiqueta("edit_CalGeo", "frase11")
        frase12 = leeretiqueta("edit_CalGeo", "frase12")
        frase13 = leeretiqueta("edit_CalGeo", "frase13")
        frase14 = leeretiqueta("edit_CalGeo", "frase14")
        frase15 = leeretiqueta("edit_CalGeo", "frase15")
        frase16 = leeretiqueta("edit_CalGeo", "frase16")

        'rellena listas


        rut_llenarlista_elipsoides()

        ' Runs after the ellipsoid list is filled, so the typed text of comboElipL starts empty
        ' while the shared vcadena6 holds "creandopais" and the filled list stays in place.
        If vcadena6 = "creandopais" Then comboElipL.Text = ""

        ' The three entries are added in a fixed order, so an item's index in ComboProyec is 0 for
        ' Transversal Mercator, 1 for Lambert (1SP) and 2 for Lambert (2SP).
        ComboProyec.BackColor = Color.White
        ComboProyec.Items.Clear()
        ComboProyec.Items.Add("Transversal Mercator")
        ComboProyec.Items.Add("Lambert (1SP)")
        ComboProyec.Items.Add("Lambert (2SP)")
        comboMetodo.BackColor = Color.White
        ' The method list mixes two translated phrases with the fixed word Molodensky, giving the
        ' indexes frase9 = 0, Molodensky = 1 and frase10 = 2.
        comboMetodo.Items.Clear()
        comboMetodo.Items.Add(frase9)
        comboMetodo.Items.Add("Molodensky")
        comboMetodo.Items.Add(frase10)

        ' Save starts disabled with the boto_3 image, which replaces the image set at the top;
        ' only the editable branch below turns it back on.
        guardar.Enabled = False
        guardar.BackgroundImage = My.Resources.boto_3
        guardar.ForeColor = Color.White

        ' All three projection groups start hidden and disabled, and this method itself never
        ' shows any of them.
        grupoTransVersa.Enabled = False
        grupoTransVersa.Visible = False
        grupoLambert1.Enabled = False
        grupoLambert1.Visible = False
        grupoLambert2.Enabled = False
        grupoLambert2.Visible = False


        ' Fills the zone list with "1" to "60". Str(1) gives " 1" with a leading space for the
        ' sign, and Trim removes it. Because the test sits at the bottom of the loop, the body
        ' runs for cont = 1 through 60 and stops when cont reaches 61.
        Huso1.Items.Clear()
        cont = 1
        Do
            texto = Trim(Str(cont))
            Huso1.Items.Add(texto)
            cont = cont + 1
        Loop While cont <= 60
        Huso1.Text = "1"

        checkUTM.Checked = False
        ' Only the exact text "si" in column 37 of row posi of mattabla ticks the UTM box; any
        ' other value leaves it clear.
        If mattabla(posi, 37) = "si" Then
            checkUTM.Checked = True
        End If

        ' The combos are cleared before they are refilled so their entries appear once, with the
        ' same order and indexes as above. Setting DropDown makes comboElipL accept typed text
        ' before its list is filled again.
        If aplicaorigen = False Then
            ComboProyec.BackColor = Color.White
            ComboProyec.Items.Clear()
            ComboProyec.Items.Add("Transversal Mercator")
            ComboProyec.Items.Add("Lambert (1SP)")
            ComboProyec.Items.Add("Lambert (2SP)")
            comboMetodo.BackColor = Color.White
            comboMetodo.Items.Clear()
            comboMetodo.Items.Add(frase9)
            comboMetodo.Items.Add("Molodensky")
            comboMetodo.Items.Add(frase10)
            'habilita la edicion (sino no lo pondria))
            comboElipL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
            rut_llenarlista_elipsoides()

        End If

        ' In this branch every parameter box is locked, together with checkUTM and Huso1, and
        ' guardar stays disabled from the earlier step, so the data can only be viewed.
        If aplicaorigen = True Then
            'inhabilita la edicion
            textAglobal.ReadOnly = True
            textBglobal.ReadOnly = True
            textachataglobal.ReadOnly = True
            textAlocal.ReadOnly = True
            textBlocal.ReadOnly = True
            textachatalocal.ReadOnly = True
            checkUTM.Enabled = False
            Huso1.Enabled = False
            textZona.ReadOnly = True
            textLadCentral.ReadOnly = True
            textLonCentral.ReadOnly = True
            textFalsoN.ReadOnly = True
            textFalsoE.ReadOnly = True
            textFacEscala.ReadOnly = True
            textZona1sp.ReadOnly = True
            textLadCentral1sp.ReadOnly = True
            textLonCentral1sp.ReadOnly = True
            textFalsoN1sp.ReadOnly = True
            textFalsoE1sp.ReadOnly = True
            textFacEscala1sp.ReadOnly = True
            textZona2sp.ReadOnly = True
            textLadCentral2sp.ReadOnly = True
            textLonCentral2sp.ReadOnly = True
            textFalsoN2sp.ReadOnly = True
            textFalsoE2sp.ReadOnly = True
            textParalelo12sp.ReadOnly = True
            textParalelo22sp.ReadOnly = True
            textDatum.ReadOnly = True
            textXde.ReadOnly = True
            textYde.ReadOnly = True
            textZde.ReadOnly = True
            textRotXde.ReadOnly = True
            textRotYde.ReadOnly = True
            textRotZde.ReadOnly = True
            textSde.ReadOnly = True
            textXa.ReadOnly = True
            textYa.ReadOnly = True
            textZa.ReadOnly = True
            textRotXa.ReadOnly = True
            textRotYa.ReadOnly = True
            textRotZa.ReadOnly = True
            textSa.ReadOnly = True

            ' Called after the boxes are locked, so the values it shows cannot then be changed by
            ' the user.
            rut_VisualizarDatos()
            'desabilita edicion del elipsoide y pone el lapiz gris
            EditElipsoide.Enabled = False
            ' The grey pencil image marks the disabled ellipsoid button, matching the grey boto_3
            ' image on save.
            EditElipsoide.BackgroundImage = My.Resources.llapis_3


        Else

            'habilita edicion de caja de datos

            textAglobal.ReadOnly = True
            textBglobal.ReadOnly = True
            textachataglobal.ReadOnly = True
            textAlocal.ReadOnly = True
            textBlocal.ReadOnly = True
            textachatalocal.ReadOnly = True
            checkUTM.Enabled = True
            Huso1.Enabled = True
            Hemi1.Enabled = True
            textZona.ReadOnly = False
            textLadCentral.ReadOnly = False
            textLonCentral.ReadOnly = False
            textFalsoN.ReadOnly = False
            textFalsoE.ReadOnly = False
            textFacEscala.ReadOnly = False
            textZona1sp.ReadOnly = False
            textLadCentral1sp.ReadOnly = False
            textLonCentral1sp.ReadOnly = False
            textFalsoN1sp.ReadOnly = False
            textFalsoE1sp.ReadOnly = False
            textFacEscala1sp.ReadOnly = False
            textZona2sp.ReadOnly = False
            textLadCentral2sp.ReadOnly = False
            textLonCentral2sp.ReadOnly = False
            textFalsoN2sp.ReadOnly = False
            textFalsoE2sp.ReadOnly = False
            textParalelo12sp.ReadOnly = False
            textParalelo22sp.ReadOnly = False
            textDatum.ReadOnly = False
            textXde.ReadOnly = False
            textYde.ReadOnly = False
            textZde.ReadOnly = False
            textRotXde.ReadOnly = False
            textRotYde.ReadOnly = False
            textRotZde.ReadOnly = False
            textSde.ReadOnly = False
            textXa.ReadOnly = False
            textYa.ReadOnly = False
            textZa.ReadOnly = False
            textRotXa.ReadOnly = False
            textRotYa.ReadOnly = False
            textRotZa.ReadOnly = False
            textSa.ReadOnly = False

            ' Runs after the ReadOnly flags are set, in the same order as the locked branch.
            rut_VisualizarDatos() ' visualizador de datos

            'habilita edicion del elipsoide y pone el lapiz azul
            EditElipsoide.Enabled = True

            ' Restores the pencil image chosen from formatover at the top, replacing the grey one
            ' used when editing is off.
            EditElipsoide.BackgroundImage = My.Resources.ResourceManager.GetObject(AAedit)

            'habilita boton aceptar
            guardar.Enabled = True
            ' Restores the AAboton image over the boto_3 image set while save was disabled.
            guardar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            guardar.ForeColor = Color.White
        End If


    End Sub

End Class
