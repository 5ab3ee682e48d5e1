' Sets up and drives a form that offers graphic output of alignment, point and cartography files.
' On load it picks an icon set from formatover, reads a data path from the shared configuration
' file, applies translated captions through leeretiqueta, fills the three format combo boxes and
' hides or disables every conversion group and output button. Each combo box change clears the
' fields and graphic buttons that depend on it and then calls tipo_conversiones. Closing the
' window runs the salir click path, so the Form3iconos graficosico button is enabled again however
' the form is closed.
Imports System.Text
Imports System.Windows.Forms
Imports System.Math

Partial Public Class formrepregraf
    Inherits System.Windows.Forms.Form

    Private Sub formrepregraf_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Routes a close from the window frame through the same steps as the salir button.
        salir.PerformClick()

    End Sub


    Private Sub formrepregraf_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The AA variables hold resource names that GetObject resolves below; when formatover is
        ' neither 1 nor 2 they keep whatever values they already had.
        If formatover = 1 Then           'selecciona diseño estandar
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
            AAedit = "llapis-1"
            AAver = "llistat-1"
            AAgrafic = "puntos-11"
            AAgraficplan = "planta_111"
            AAgraficalza = "alzado-1"
            AAgraficsec = "seccion_tipo-1"
            AAgraficcartoplan = "cartografia_planta-1"
            AAgraficcartoalza = "cartografia_alzado-1"
        End If
        If formatover = 2 Then          ' oem
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
            AAedit = "llapis_OK-OEM"
            AAver = "llistat_OK-OEM"
            AAgrafic = "sortida_grafica-OEM"
            AAgraficplan = "planta_OK-OEM"
            AAgraficalza = "alzado_OK-OEM"
            AAgraficsec = "seccion_tipo_OK-OEM"
            AAgraficcartoplan = "cartografia_planta-OEM"
            AAgraficcartoalza = "cartografia_alzado-OEM"
        End If

        ' GetObject returns Nothing for a name missing from the resources, which leaves the button
        ' without a background image.
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        eligeplanta3.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        eligeplanta4.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        eligepunt.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)

        eligecarto.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)

        Me.BackColor = colorfons

        ' Random mode uses the structure's Len as the fixed record length, so FileGet with record
        ' 41 starts reading at byte 40 times longitud; with a record length of 100 that is byte
        ' 4000.
        Dim datareg As regisconfig       '   Lee Camino de datos de registro
        Dim longitud As Integer, numf As Integer
        longitud = Len(datareg)
        numf = FreeFile()
        FileOpen(numf, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud)

        FileGet(numf, datareg, 41)

        ' Only the trimmed cs3 field of that record is kept, in camino; the file is closed right
        ' after the read.
        camino = Trim(datareg.cs3)

        FileClose(numf)

        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""


        '/////////////////////////  Estableix el idioma  //////////////////////

        Me.Text = leeretiqueta("representa_grafic", "me")
        GroupBox1.Text = leeretiqueta("representa_grafic", "GroupBox1")
        opcionpuntos.Text = leeretiqueta("representa_grafic", "opcionpuntos")
        opcionejes.Text = leeretiqueta("representa_grafic", "opcionejes")
        Checkpl.Text = leeretiqueta("representa_grafic", "Checkpl")
        Checkal.Text = leeretiqueta("representa_grafic", "Checkal")
        Checkse.Text = leeretiqueta("representa_grafic", "Checkse")
        Checkpe.Text = leeretiqueta("representa_grafic", "Checkpe")
        Label1.Text = leeretiqueta("representa_grafic", "Label1")
        Label2.Text = leeretiqueta("representa_grafic", "Label2")
        Label3.Text = leeretiqueta("representa_grafic", "Label3")
        salir.Text = leeretiqueta("representa_grafic", "salir")

        frase0 = leeretiqueta("representa_grafic", "frase0")
        frase1 = leeretiqueta("representa_grafic", "frase1")
        frase2 = leeretiqueta("representa_grafic", "frase2")
        frase3 = leeretiqueta("representa_grafic", "frase3")
        frase4 = leeretiqueta("representa_grafic", "frase4")
        frase5 = leeretiqueta("representa_grafic", "frase5")

        ' Clearing first keeps the list to exactly the entries added here.
        Me.formatoeje.Items.Clear()


        Me.formatoeje.Items.Add("TRIMBLE ROADS (RXL/DC)")
        ' The TXL entry exists only for tipomenu 4, so every later index shifts by one: MDT is
        ' index 1 normally and 2 with TXL, and DATACONVERT moves from 14 to 15.
        If tipomenu = 4 Then
            Me.formatoeje.Items.Add("TRIMBLE TUNEL (TXL)")
        End If
        Me.formatoeje.Items.Add("MDT")
        Me.formatoeje.Items.Add("CLIP")
        Me.formatoeje.Items.Add("ISPOL")
        Me.formatoeje.Items.Add("INROADS")
        Me.formatoeje.Items.Add("LANDXML")
        Me.formatoeje.Items.Add("GOOGLE EARTH")
        Me.formatoeje.Items.Add("CARTOMAP")
        Me.formatoeje.Items.Add("HTRAZADO")
        Me.formatoeje.Items.Add("PROTOPO")
        Me.formatoeje.Items.Add("SIERRASOFT")
        Me.formatoeje.Items.Add("SPECTRA PRECISION FOCUS2")
        Me.formatoeje.Items.Add("GEODIMETER CU-ROAD 2D")
        Me.formatoeje.Items.Add("GEODIMETER CU-ROAD 3D")
        Me.formatoeje.Items.Add("DATACONVERT")

        ' Every conversion group starts hidden and disabled; no combo box has a selection yet.
        grupconvertir2.Visible = False
        grupconvertir2.Enabled = False
        grupconvertir3.Visible = False
        grupconvertir3.Enabled = False
        grupconvertir4.Visible = False
        grupconvertir4.Enabled = False

        ' The check boxes and all choose, view and graphic buttons start disabled, so nothing can
        ' be opened or drawn before a format is chosen.
        Checkpl.Enabled = False
        Checkal.Enabled = False
        Checkse.Enabled = False
        Checkpe.Enabled = False
        eligeplanta2.Enabled = False
        eligealzado2.Enabled = False
        eligeseccion2.Enabled = False
        eligeperalte2.Enabled = False
        verplanta2.Enabled = False
        veralzado2.Enabled = False
        verseccion2.Enabled = False
        verperalte2.Enabled = False
        graficplan2.Enabled = False
        graficalza2.Enabled = False
        graficsec2.Enabled = False
        verplanta3.Enabled = False
        graficplan3.Enabled = False
        graficalza3.Enabled = False
        graficsec3.Enabled = False
        verplanta4.Enabled = False
        graficplan4.Enabled = False
        graficalza4.Enabled = False
        graficsec4.Enabled = False

        Me.formatopun.Items.Clear()
        Me.formatopun.Items.Add("ASCII")
        Me.formatopun.Items.Add("DXF")
        Me.formatopun.Items.Add("LandXML")
        Me.formatopun.Items.Add("Google Earth")
        Me.formatopun.Items.Add("DC (Trimble)")
        Me.formatopun.Items.Add("JXL (Trimble)")

        grupPunt.Visible = False
        grupPunt.Enabled = False

        Me.formatocartograf.Items.Clear()
        ' The cartography combo gets translated captions rather than fixed format names; index 0
        ' and index 1 select different preview images in formatocartograf_SelectedIndexChanged.
        Me.formatocartograf.Items.Add(frase4)
        Me.formatocartograf.Items.Add(frase5)

        grupCarto.Visible = False
        grupCarto.Enabled = False


        ' opcionejes is checked before the window size is fixed at 637 by 424.
        Me.opcionejes.Checked = True
        Me.Width = 637
        Me.Height = 424

    End Sub

    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        ' The form is hidden before it is closed, and Form3iconos.graficosico is re-enabled with
        ' its graficos_1 image.
        Me.Hide()
        Me.Close()
        Form3iconos.graficosico.Enabled = True
        Form3iconos.graficosico.BackgroundImage = My.Resources.graficos_1

    End Sub


    ''' <summary>
    ''' A new alignment format discards the files and options chosen under the old one: names and
    ''' check boxes are cleared, and the plan, profile and section buttons of groups 2, 3 and 4 are
    ''' disabled and given their _3 images.
    ''' </summary>
    Private Sub formatoeje_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles formatoeje.SelectedIndexChanged
        nomplanta2.Text = ""
        nomalzado2.Text = ""
        nomseccion2.Text = ""
        nomperalte2.Text = ""
        Checkpl.Checked = False
        Checkal.Checked = False
        Checkse.Checked = False
        Checkpe.Checked = False
        graficplan2.Enabled = False
        graficplan2.BackgroundImage = My.Resources.planta_333
        graficalza2.Enabled = False
        graficalza2.BackgroundImage = My.Resources.alzado_3
        graficsec2.Enabled = False
        graficsec2.BackgroundImage = My.Resources.seccion_tipo_3

        nomjob.Text = ""
        verplanta3.Enabled = False
        graficplan3.Enabled = False
        graficplan3.BackgroundImage = My.Resources.planta_333
        graficalza3.Enabled = False
        graficalza3.BackgroundImage = My.Resources.alzado_3
        graficsec3.Enabled = False
        graficsec3.BackgroundImage = My.Resources.seccion_tipo_3

        nomjob4.Text = ""
        verplanta4.Enabled = False
        graficplan4.Enabled = False
        graficplan4.BackgroundImage = My.Resources.planta_333
        graficalza4.Enabled = False
        graficalza4.BackgroundImage = My.Resources.alzado_3
        graficsec4.Enabled = False
        graficsec4.BackgroundImage = My.Resources.seccion_tipo_3

        ' The reset is done first, so tipo_conversiones runs with every dependent field already
        ' cleared.
        tipo_conversiones()

    End Sub


    Private Sub formatopun_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles formatopun.SelectedIndexChanged

        ' The point file name is cleared and the view and graphic buttons are disabled before the
        ' format-dependent update runs.
        nompunt.Text = ""
        verpunt.Enabled = False
        graficpunt.Enabled = False
        graficpunt.BackgroundImage = My.Resources.puntos_33

        tipo_conversiones()

    End Sub
    Private Sub formatocartograf_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles formatocartograf.SelectedIndexChanged

        nomcarto.Text = ""
        vercarto.Enabled = False
        graficcarto.Enabled = False

        ' SelectedIndex is -1 when nothing is selected; neither branch then runs and graficcarto
        ' keeps its previous image.
        If formatocartograf.SelectedIndex = 0 Then
            graficcarto.BackgroundImage = My.Resources.cartografia_planta_3
        End If
        If formatocartograf.SelectedIndex = 1 Then
            graficcarto.BackgroundImage = My.Resources.cartografia_alzado_3
        End If

        ' The cartography file name and buttons are reset before tipo_conversiones runs, as in the
        ' other two combo handlers.
        tipo_conversiones()

    End Sub

End Class
