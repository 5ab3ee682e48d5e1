' Prepares a form for DXF output settings. It picks button images by the skin value formatover,
' loads localized captions through leeretiqueta, and fills the option lists with fixed choices. It
' then restores the user's earlier choices from record 11 of the random-access file
' dataconvert.cfg under direccionbase, forcing each stored value into a valid range and writing
' the corrected record back. The import button, the DXF group and the generate button start
' disabled. Closing by any route runs the exit button's handler, so the shared vcadena3 ends as
' "importarNO".
Imports Microsoft.VisualBasic
Imports OpenNETCF.IO.Serial
Imports System.Management
Imports System
Imports System.IO.Ports
Imports System.Windows.Forms
Imports System.Math
Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class Formdxf_eje_puntproyec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Routing the close through salir gives a window-close the same vcadena3 result as pressing
    ''' the exit button.
    ''' </summary>
    Private Sub Formdxf_eje_puntproyec_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        salir.PerformClick()
    End Sub
    Private Sub Formdxf_eje_puntproyec_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the values 1 and 2 choose image names. Any other formatover leaves AAboton and
        ' AAcarpeta unchanged, and GetObject then looks up whatever names they already hold.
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
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""
        frase4 = ""
        Me.Text = leeretiqueta("DXF_eje-puntproyec", "me")
        grupocartografia.Text = leeretiqueta("DXF_eje-puntproyec", "grupocartografia")
        Label10.Text = leeretiqueta("DXF_eje-puntproyec", "label10")
        importar.Text = leeretiqueta("DXF_eje-puntproyec", "importar")
        grupodxf.Text = leeretiqueta("DXF_eje-puntproyec", "grupodxf")
        Label1.Text = leeretiqueta("DXF_eje-puntproyec", "Label1")
        Label2.Text = leeretiqueta("DXF_eje-puntproyec", "Label2")
        Grupodecimales.Text = leeretiqueta("DXF_eje-puntproyec", "Grupodecimales")
        mostrargrid.Text = leeretiqueta("DXF_eje-puntproyec", "mostrargrid")
        Label5.Text = leeretiqueta("DXF_eje-puntproyec", "Label5")
        Label3.Text = leeretiqueta("DXF_eje-puntproyec", "Label3")
        Label4.Text = leeretiqueta("DXF_eje-puntproyec", "Label4")
        generar.Text = leeretiqueta("DXF_eje-puntproyec", "generar")
        salir.Text = leeretiqueta("DXF_eje-puntproyec", "salir")
        frase0 = leeretiqueta("DXF_eje-puntproyec", "frase0")
        frase1 = leeretiqueta("DXF_eje-puntproyec", "frase1")
        frase2 = leeretiqueta("DXF_eje-puntproyec", "frase2")
        frase3 = leeretiqueta("DXF_eje-puntproyec", "frase3")
        frase4 = leeretiqueta("DXF_eje-puntproyec", "frase4")
        ' The lists must be filled before the settings are read, because stored values are applied
        ' as SelectedIndex and need the items to exist. The Text defaults set here are then
        ' replaced by the stored choices.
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
        ' The record length is the size of regisconfig, so each record number in the file holds
        ' one whole structure.
        Dim AccessUserData As New regisconfig
        Dim longsecu As Integer
        Dim numcanal As Integer
        longsecu = Len(AccessUserData)
        numcanal = FreeFile()
        FileOpen(numcanal, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longsecu)
        ' Writing a new, unset structure at record 100 makes the file at least 100 records long,
        ' so record 11 can be read afterwards. Whatever was stored in record 100 is overwritten on
        ' every load.
        FilePut(numcanal, AccessUserData, 100)
        ' Record 1 is replaced by a new structure whose only field set here is ccheck1.
        AccessUserData.ccheck1 = True
        FilePut(numcanal, AccessUserData, 1)
        FileGet(numcanal, AccessUserData, 11)
        ' Each field is forced into the range its control accepts. ci4 and ci5 index the four-item
        ' Maestras and Normales lists, cd2, cd3 and cd4 index the six-item axis and scale lists,
        ' and ci6 is a decimal count of 2 or 3. For example, a stored cd4 of 7 becomes 1, which
        ' selects "1000" in textescala, and a cd1 of 0 becomes 0.14.
        If AccessUserData.ci1 <> 0 And AccessUserData.ci1 <> 1 Then AccessUserData.ci1 = 0
        If AccessUserData.ci2 <> 0 And AccessUserData.ci2 <> 1 Then AccessUserData.ci2 = 0
        If AccessUserData.ci3 <> 0 And AccessUserData.ci3 <> 1 Then AccessUserData.ci3 = 0
        If AccessUserData.ci4 < 0 Or AccessUserData.ci4 > 3 Then AccessUserData.ci4 = 3
        If AccessUserData.ci5 < 0 Or AccessUserData.ci5 > 3 Then AccessUserData.ci5 = 2
        If AccessUserData.ci6 <> 2 And AccessUserData.ci6 <> 3 Then AccessUserData.ci6 = 3
        If AccessUserData.cd1 <= 0 Or AccessUserData.cd1 > 4 Then AccessUserData.cd1 = 0.14
        If AccessUserData.ci7 <> 0 And AccessUserData.ci7 <> 1 Then AccessUserData.ci7 = 0
        If AccessUserData.cd2 < 0 Or AccessUserData.cd2 > 5 Then AccessUserData.cd2 = 3
        If AccessUserData.cd3 < 0 Or AccessUserData.cd3 > 5 Then AccessUserData.cd3 = 3
        If AccessUserData.cd4 < 0 Or AccessUserData.cd4 > 5 Then AccessUserData.cd4 = 1
        ' Writing the corrected record back means the next load reads values that are already in
        ' range.
        FilePut(numcanal, AccessUserData, 11)
        If AccessUserData.ci1 = 1 Then
            Checkpkp.Checked = True
        Else
            Checkpkp.Checked = False
        End If
        If AccessUserData.ci2 = 1 Then
            Checkpkp2.Checked = True
        Else
            Checkpkp2.Checked = False
        End If
        If AccessUserData.ci3 = 1 Then
            Checkpkp3.Checked = True
        Else
            Checkpkp3.Checked = False
        End If
        ComboMaestras.SelectedIndex = AccessUserData.ci4
        ComboNormales.SelectedIndex = AccessUserData.ci5
        If AccessUserData.ci6 = 3 Then
            deci3.Checked = True
        Else
            deci2.Checked = True
        End If
        ' Str always uses a period as the decimal separator and adds a leading space for positive
        ' numbers, so 0.14 becomes " .14" before the text is passed to rutpunto.
        Texttamaño.Text = Str(AccessUserData.cd1)
        rutpunto(Texttamaño.Text)
        If AccessUserData.ci7 = 1 Then
            mostrargrid.Checked = True
        Else
            mostrargrid.Checked = False
        End If
        ' CInt turns the stored Double into a list index. The checks above keep it between 0 and
        ' 5, which fits the six items.
        comboejex.SelectedIndex = CInt(AccessUserData.cd2)
        comboejey.SelectedIndex = CInt(AccessUserData.cd3)
        textescala.SelectedIndex = CInt(AccessUserData.cd4)
        FileClose(numcanal)
        opcionpunto.Checked = True
        ' The import button, the DXF group and the generate button start disabled, while the axis,
        ' size and decimal options stay editable.
        importar.Enabled = False
        grupodxf.Enabled = False
        generar.Enabled = False
        comboejex.Enabled = True
        comboejey.Enabled = True
        Texttamaño.Enabled = True
        Grupodecimales.Enabled = True
    End Sub
    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        ' vcadena3 is shared outside this form, and "importarNO" is set before the form hides and
        ' closes.
        vcadena3 = "importarNO"
        Me.Hide()
        Me.Close()
    End Sub
  End Class
