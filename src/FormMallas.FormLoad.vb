' Sets up the mesh form when it opens and clears shared point data when it closes. On load it
' picks button and folder images from the project resources according to the global formatover
' value, and applies the shared background colour. It fills every caption and the frase strings
' through leeretiqueta under the "Mallas" section, fills the combo boxes and sets default options.
' It then reads record 24 of dataconvert.cfg to restore earlier choices. Each stored value that
' falls out of range is reset to 0 before it is applied. The exit button empties the global
' matpunt arrays and closes the form.
Partial Public Class FormMallas
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The order of steps matters here. The frase strings must be read before the unit combos are
    ''' filled, because those combos list frase5 to frase7. The hard-coded defaults are also set
    ''' first, so the values read from the configuration record can override them.
    ''' </summary>
    Private Sub FormMallas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the values 1 and 2 are handled. Any other formatover leaves AAboton and AAcarpeta
        ' as they already were, and those names are then used as resource keys.
        If formatover = 1 Then AAboton = "boto-1" : AAcarpeta = "carpeta-1"
        If formatover = 2 Then AAboton = "boto-OEM" : AAcarpeta = "carpeta_OK-OEM"

        ' Images are looked up by name at run time. ResourceManager.GetObject returns Nothing for
        ' a name it does not find, which leaves the control without a background image.
        generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        eligenom.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        eligeorigen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)

        Me.BackColor = colorfons
        Tab1.BackColor = colorfons
        Tab2.BackColor = colorfons

        'inicializamos las variables del LANGUAGE
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""
        frase4 = ""
        frase5 = ""
        frase6 = ""
        frase7 = ""
        frase8 = ""
        frase9 = ""
        frase10 = ""
        frase11 = ""
        frase12 = ""
        frase13 = ""
        frase14 = ""
        frase15 = ""
        frase16 = ""

        Me.Text = leeretiqueta("Mallas", "me")
        Tab1.Text = leeretiqueta("Mallas", "Tab1")
        Tab2.Text = leeretiqueta("Mallas", "Tab2")
        grupo2.Text = leeretiqueta("Mallas", "grupo2")
        Label1.Text = leeretiqueta("Mallas", "Label1")
        Label20.Text = leeretiqueta("Mallas", "Label20")
        Label2.Text = leeretiqueta("Mallas", "Label2")
        posi1.Text = leeretiqueta("Mallas", "posi1")
        posi2.Text = leeretiqueta("Mallas", "posi2")

        GroupBox5.Text = leeretiqueta("Mallas", "GroupBox5")
        Label6.Text = leeretiqueta("Mallas", " Label6")
        opcionespa.Text = leeretiqueta("Mallas", "opcionespa")
        opcioncoma.Text = leeretiqueta("Mallas", "opcioncoma")
        opciontab.Text = leeretiqueta("Mallas", "opciontab")
        grupGeodesicas2.Text = leeretiqueta("Mallas", "grupGeodesicas2")
        grupCartesianas2.Text = leeretiqueta("Mallas", "grupCartesianas2")
        Label24.Text = leeretiqueta("Mallas", "Label24")
        Label11.Text = leeretiqueta("Mallas", "Label11")
        Label10.Text = leeretiqueta("Mallas", "Label10")

        GroupBox3.Text = leeretiqueta("Mallas", "GroupBox3")
        Label12.Text = leeretiqueta("Mallas", "Label12")
        Label16.Text = leeretiqueta("Mallas", "Label16")

        GroupBox1.Text = leeretiqueta("Mallas", "GroupBox1")
        Label7.Text = leeretiqueta("Mallas", "Label7")
        esqui1.Text = leeretiqueta("Mallas", "esqui1")
        esqui2.Text = leeretiqueta("Mallas", "esqui2")
        Label8.Text = leeretiqueta("Mallas", "Label8")

        GroupBox6.Text = leeretiqueta("Mallas", "GroupBox6")
        Label4.Text = leeretiqueta("Mallas", "Label4")
        Label5.Text = leeretiqueta("Mallas", "Label5")
        Label21.Text = leeretiqueta("Mallas", "Label21")
        esquisal1.Text = leeretiqueta("Mallas", "esquisal1")
        esquisal2.Text = leeretiqueta("Mallas", "esquisal2")
        Label9.Text = leeretiqueta("Mallas", "Label9")
        opcionespa2.Text = leeretiqueta("Mallas", "opcionespa2")
        opcioncoma2.Text = leeretiqueta("Mallas", "opcioncoma2")
        opciontab2.Text = leeretiqueta("Mallas", "opciontab2")

        generar.Text = leeretiqueta("Mallas", "generar")
        salir.Text = leeretiqueta("Mallas", "salir")

        frase0 = leeretiqueta("Mallas", "frase0")
        frase1 = leeretiqueta("Mallas", "frase1")
        frase2 = leeretiqueta("Mallas", "frase2")
        frase3 = leeretiqueta("Mallas", "frase3")
        frase4 = leeretiqueta("Mallas", "frase4")
        frase5 = leeretiqueta("Mallas", "frase5")
        frase6 = leeretiqueta("Mallas", "frase6")
        frase7 = leeretiqueta("Mallas", "frase7")
        frase8 = leeretiqueta("Mallas", "frase8")
        frase9 = leeretiqueta("Mallas", "frase9")
        frase10 = leeretiqueta("Mallas", "frase10")
        frase11 = leeretiqueta("Mallas", "frase11")
        frase12 = leeretiqueta("Mallas", "frase12")
        frase13 = leeretiqueta("Mallas", "frase13")
        frase14 = leeretiqueta("Mallas", "frase14")
        frase15 = leeretiqueta("Mallas", "frase15")
        frase16 = leeretiqueta("Mallas", "frase16")

        ' The later clamping makes ci1, ci6 and ci7 always check one option in their groups. That
        ' overrides these defaults. opcionespa2 is never touched by the configuration record, so
        ' its default remains.
        opII.Checked = True
        esquiSI.Checked = True
        esquisalII.Checked = True
        opcionespa2.Checked = True

        ComboTipoCoor.Items.Clear()
        ComboTipoCoor.Items.Add("Cartesianas")
        ComboTipoCoor.Items.Add("Geodésicas")

        Comboformatosal.Items.Clear()
        Comboformatosal.Items.Add("N , X , Y , Z")
        Comboformatosal.Items.Add("N , Y , X , Z")
        Comboformatosal.Items.Add("X , Y , Z")
        Comboformatosal.Items.Add("Y , X , Z")
        Comboformatosal.Items.Add("X , Y")
        Comboformatosal.Items.Add("Y , X")

        grupCartesianas.Visible = False
        grupGeodesicas.Visible = False
        ' Index 0 selects "Cartesianas" and "N , X , Y , Z" until the stored settings replace
        ' them.
        ComboTipoCoor.SelectedIndex = 0
        Comboformatosal.SelectedIndex = 0


        ' The three unit combos get the same three frase entries in the same order. The integer
        ' indices stored in the configuration record therefore map the same way for each combo.
        Combogrados1.Items.Clear()
        Combogrados1.Items.Add(frase5)
        Combogrados1.Items.Add(frase6)
        Combogrados1.Items.Add(frase7)
        Combogrados1.Text = frase5

        combogrados2.Items.Clear()
        combogrados2.Items.Add(frase5)
        combogrados2.Items.Add(frase6)
        combogrados2.Items.Add(frase7)
        combogrados2.Text = frase5

        Combogrados3.Items.Clear()
        Combogrados3.Items.Add(frase5)
        Combogrados3.Items.Add(frase6)
        Combogrados3.Items.Add(frase7)
        Combogrados3.Text = frase5

        comboLon1.Items.Clear()
        comboLon1.Items.Add("E")
        comboLon1.Items.Add("W")
        comboLon1.Text = "E"

        comboLat1.Items.Clear()
        comboLat1.Items.Add("N")
        comboLat1.Items.Add("S")
        comboLat1.Text = "N"


        Dim ayu19 As New regisconfig
        Dim nom11 As String
        Dim ci1, ci2, ci3, ci4, ci5, ci6, ci7 As Integer

        'intercambio de datos entre programas
        Dim tr1 As String

        Dim LON1, numero1 As Integer

        ' Len of the structure gives the fixed record length for random access, so FileGet reads
        ' exactly one regisconfig per record number.
        LON1 = Len(ayu19)
        ' FreeFile returns a file number that is not in use, so this handle cannot clash with
        ' other open files.
        numero1 = FreeFile()
        FileOpen(numero1, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , LON1)

        ' Record 24 of the shared configuration file holds this form's saved settings, and FileGet
        ' fills every field of ayu19 from it.
        FileGet(numero1, ayu19, 24)

        ci1 = ayu19.ci1 : ci2 = ayu19.ci2 : ci3 = ayu19.ci3 : tr1 = ayu19.cs3
        ci4 = ayu19.ci4 : ci5 = ayu19.ci5 : ci6 = ayu19.ci6 : ci7 = ayu19.ci7
        nom11 = ayu19.cs2
        'variable que controla el orden de manipulación del formato el orden de coordenadas
        If ci1 < 0 Or ci1 > (3) Then ci1 = 0
        ' ci1 maps 0 to opII, 1 to opSI, 2 to opID and 3 to opSD. For example, a stored 7 fails
        ' the range test, becomes 0, and opII is checked.
        If ci1 = 0 Then opII.Checked = True
        If ci1 = 1 Then opSI.Checked = True
        If ci1 = 2 Then opID.Checked = True
        If ci1 = 3 Then opSD.Checked = True

        If ci2 < 0 Or ci2 > 1 Then ci2 = 0
        ' 0 selects "Cartesianas" and 1 selects "Geodésicas", the two items added above.
        ComboTipoCoor.SelectedIndex = ci2

        If ci3 < 0 Or ci3 > 2 Then ci3 = 0
        If ci3 = 0 Then opcionespa.Checked = True                      '0=espacio
        If ci3 = 1 Then opcioncoma.Checked = True                      '1=coma
        If ci3 = 2 Then opciontab.Checked = True                       '2=tabulador
        ' A blank stored format falls back to a default chosen by coordinate type. The geodetic
        ' default text is not one of the items added to Comboformatosal.
        If Trim(tr1) = "" Then
            If ci2 = 0 Then Comboformatosal.Text = "N , X , Y , Z"
            If ci2 = 1 Then Comboformatosal.Text = "N , Longitud , Latitud , Z"
        Else
            Comboformatosal.Text = Trim(tr1)
        End If
        ' A blank cs2 selects the first unit item (frase5); otherwise the saved text is restored
        ' as it was stored.
        If Trim(nom11) = "" Then
            Combogrados3.SelectedIndex = 0
        Else
            Combogrados3.Text = Trim(nom11)
        End If

        ' ci4 and ci5 index the three-item unit combos, so any value outside 0 to 2, such as 3,
        ' falls back to the first item.
        If ci4 < 0 Or ci4 > 2 Then ci4 = 0
        Combogrados1.SelectedIndex = ci4
        If ci5 < 0 Or ci5 > 2 Then ci5 = 0
        combogrados2.SelectedIndex = ci5

        If ci6 < 0 Or ci6 > 3 Then ci6 = 0
        ' The option order here differs from ci1: 0 maps to SI, 1 to II, 2 to SD and 3 to ID. A
        ' stored 1 therefore checks esquiII, not a SI button.
        If ci6 = 0 Then esquiSI.Checked = True
        If ci6 = 1 Then esquiII.Checked = True
        If ci6 = 2 Then esquiSD.Checked = True
        If ci6 = 3 Then esquiID.Checked = True

        If ci7 < 0 Or ci7 > 3 Then ci7 = 0
        ' ci7 uses the same order as ci6, but for the output corner buttons (esquisal).
        If ci7 = 0 Then esquisalSI.Checked = True
        If ci7 = 1 Then esquisalII.Checked = True
        If ci7 = 2 Then esquisalSD.Checked = True
        If ci7 = 3 Then esquisalID.Checked = True

        ' The file stays open from FileOpen until this line, after every stored value has been
        ' applied.
        FileClose(numero1)
    End Sub

    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        ' ReDim without Preserve drops all stored points and leaves each array with indices 0 to
        ' 10.
        ReDim matpunt(10)
        ReDim matpunt1(10)
        Me.Close()
    End Sub
End Class
