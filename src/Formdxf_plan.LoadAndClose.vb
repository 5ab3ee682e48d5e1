' Runs the DXF plan form's startup and shutdown. On load it picks button and folder images by the
' formatover setting, fills the captions and message strings through leeretiqueta, and fills the
' scale, axis and contour-interval combos. It then reads saved settings from record 11 of the
' random-access file dataconvert.cfg, forces each value into range, writes the record back and
' applies it to the controls. Every close goes through salir_Click, which sets vcadena3 to
' "importarNO" before the form closes.
Imports Microsoft.VisualBasic.FileIO
Partial Public Class Formdxf_plan
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Clicking salir here means a close from the title bar also sets vcadena3 the same way the
    ''' exit button does.
    ''' </summary>
    Private Sub Formdxf_plan_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        salir.PerformClick()

    End Sub

    ''' <summary>
    ''' The combos must be filled before the settings are read, because the stored values are
    ''' applied as SelectedIndex positions into these lists.
    ''' </summary>
    Private Sub Formdxf_plan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' If formatover is neither 1 nor 2, AAboton and AAcarpeta keep their earlier values, and
        ' those resource names are used below.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
        End If

        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
        End If


        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        eligefondo.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        Me.BackColor = colorfons
        ' registro is not assigned before its first FilePut, so record 100 and record 1 get the
        ' structure's default field values.
        Dim registro As regisconfig
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""
        frase4 = ""

        Me.Text = leeretiqueta("DXF_planta", "me")
        grupocartografia.Text = leeretiqueta("DXF_planta", "grupocartografia")
        Label10.Text = leeretiqueta("DXF_planta", "label10")
        importar.Text = leeretiqueta("DXF_planta", "importar")
        grupodxf.Text = leeretiqueta("DXF_planta", "grupodxf")
        Label1.Text = leeretiqueta("DXF_planta", "Label1")
        Label2.Text = leeretiqueta("DXF_planta", "Label2")
        Grupodecimales.Text = leeretiqueta("DXF_planta", "Grupodecimales")
        mostrargrid.Text = leeretiqueta("DXF_planta", "mostrargrid")
        Label5.Text = leeretiqueta("DXF_planta", "Label5")
        Label3.Text = leeretiqueta("DXF_planta", "Label3")
        Label4.Text = leeretiqueta("DXF_planta", "Label4")
        generar.Text = leeretiqueta("DXF_planta", "generar")

        salir.Text = leeretiqueta("DXF_planta", "salir")

        frase0 = leeretiqueta("DXF_planta", "frase0")
        frase1 = leeretiqueta("DXF_planta", "frase1")
        frase2 = leeretiqueta("DXF_planta", "frase2")
        frase3 = leeretiqueta("DXF_planta", "frase3")
        frase4 = leeretiqueta("DXF_planta", "frase4")
        textescala.Items.Clear()
        textescala.Items.Add("2000")
        textescala.Items.Add("1000")
        textescala.Items.Add("500")
        textescala.Items.Add("250")
        textescala.Items.Add("100")
        textescala.Items.Add("50")
        textescala.Text = "1000"
        Texttamaño.Text = "1.4"
        deci3.Checked = True
        comboejex.Items.Clear()
        comboejex.Items.Add("100")
        comboejex.Items.Add("200")
        comboejex.Items.Add("500")
        comboejex.Items.Add("1000")
        comboejex.Items.Add("2000")
        comboejex.Items.Add("5000")
        comboejey.Items.Clear()
        comboejey.Items.Add("100")
        comboejey.Items.Add("200")
        comboejey.Items.Add("500")
        comboejey.Items.Add("1000")
        comboejey.Items.Add("2000")
        comboejey.Items.Add("5000")
        comboejex.Text = "1000"
        comboejey.Text = "1000"
        ComboMaestras.Items.Clear()
        ComboMaestras.Items.Add("1000")
        ComboMaestras.Items.Add("500")
        ComboMaestras.Items.Add("200")
        ComboMaestras.Items.Add("100")
        ComboNormales.Items.Clear()
        ComboNormales.Items.Add("100")
        ComboNormales.Items.Add("50")
        ComboNormales.Items.Add("20")
        ComboNormales.Items.Add("10")
        ComboMaestras.Text = "100"
        ComboNormales.Text = "20"
        Dim longitud As Integer = Len(registro)
        Dim fnun As Integer = FreeFile()
        ' Random mode with a record length of Len(registro) lets FilePut and FileGet address whole
        ' records by number.
        FileOpen(fnun, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, longitud)
        ' Writing record 100 makes the file at least 100 records long, so record 11 exists even in
        ' a new file.
        FilePut(fnun, registro, 100)

        registro.ccheck1 = True
        FilePut(fnun, registro, 1)


        ' In a record that was never written, every field reads as zero. The checks below turn
        ' this into decimals 3 and text size 1.4, and index 0 in each combo.
        FileGet(fnun, registro, 11)
        If registro.ci1 <> 0 And registro.ci1 <> 1 Then registro.ci1 = 0
        If registro.ci2 <> 0 And registro.ci2 <> 1 Then registro.ci2 = 0
        If registro.ci3 <> 0 And registro.ci3 <> 1 Then registro.ci3 = 0
        ' Each upper bound equals the item count minus one of the combo it feeds. For example, ci4
        ' must be 0 to 3 for ComboMaestras' four items, and cd2, cd3 and cd4 must be 0 to 5 for
        ' the six-item lists. This keeps the SelectedIndex assignments below in range.
        If registro.ci4 < 0 Or registro.ci4 > 3 Then registro.ci4 = 3
        If registro.ci5 < 0 Or registro.ci5 > 3 Then registro.ci5 = 2
        If registro.ci6 <> 2 And registro.ci6 <> 3 Then registro.ci6 = 3
        If registro.cd1 <= 0 Or registro.cd1 > 4 Then registro.cd1 = 1.4
        If registro.ci7 <> 0 And registro.ci7 <> 1 Then registro.ci7 = 0
        If registro.cd2 < 0 Or registro.cd2 > 5 Then registro.cd2 = 3
        If registro.cd3 < 0 Or registro.cd3 > 5 Then registro.cd3 = 3
        If registro.cd4 < 0 Or registro.cd4 > 5 Then registro.cd4 = 1
        ' The range-checked record is written back, so a damaged file is repaired on the next
        ' load.
        FilePut(fnun, registro, 11)


        If registro.ci1 = 1 Then
            Checkpkp.Checked = True
        Else
            Checkpkp.Checked = False
        End If
        If registro.ci2 = 1 Then
            Checkpkp2.Checked = True
        Else
            Checkpkp2.Checked = False
        End If
        If registro.ci3 = 1 Then
            Checkpkp3.Checked = True
        Else
            Checkpkp3.Checked = False
        End If
        ComboMaestras.SelectedIndex = registro.ci4
        ComboNormales.SelectedIndex = registro.ci5
        If registro.ci6 = 3 Then
            deci3.Checked = True
        Else
            deci2.Checked = True
        End If
        ' Str always formats with a period as the decimal separator, whatever the regional
        ' settings are.
        Texttamaño.Text = Str(registro.cd1)
        rutpunto(Texttamaño.Text)
        If registro.ci7 = 1 Then
            mostrargrid.Checked = True
        Else
            mostrargrid.Checked = False
        End If
        comboejex.SelectedIndex = registro.cd2
        comboejey.SelectedIndex = registro.cd3
        textescala.SelectedIndex = registro.cd4
        FileClose(fnun)

        ' Importing, the DXF group and generation start disabled. Only the axis, text-size and
        ' decimals controls are usable at first.
        importar.Enabled = False
        grupodxf.Enabled = False
        generar.Enabled = False
        comboejex.Enabled = True
        comboejey.Enabled = True
        Texttamaño.Enabled = True
        Grupodecimales.Enabled = True
    End Sub

    Private Sub salir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.Click

        ' The caller can read this value to tell that the form closed without importing.
        vcadena3 = "importarNO"


        Me.Hide()
        Me.Close()
    End Sub


End Class
