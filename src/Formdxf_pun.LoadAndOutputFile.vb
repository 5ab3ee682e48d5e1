' Sets up the form for exporting points to DXF and handles choosing its source file. On load it
' picks image resources by formatover, fills every caption and the frase0 to frase10 message
' strings from leeretiqueta, and reads three path records from dataconvert.cfg. It then fills the
' scale and axis combo boxes with defaults and starts with the parameter, grid and code groups and
' the generar button disabled. Choosing a DXF file stores its path in shared variables. Closing
' the form runs through the salir button's Click handler.
Partial Public Class Formdxf_pun
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Closing the form by any means raises salir's Click handler, so exit logic shared with the
    ''' salir button also runs here.
    ''' </summary>
    Private Sub Formdxf_pun_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        salir.PerformClick()
    End Sub

    Private Sub Formdxf_pun_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Only formatover values 1 and 2 set the resource names; any other value leaves AAboton
        ' and AAcarpeta as they already were before GetObject reads them.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
        End If

        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
        End If

        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)

        Me.BackColor = colorfons


        Me.Text = leeretiqueta("DXF_puntos", "me")
        grupoDXF.Text = leeretiqueta("DXF_puntos", "grupoDXF")
        Label11.Text = leeretiqueta("DXF_puntos", "Label11")


        generar.Text = leeretiqueta("DXF_puntos", "generar")
        grupoparametros.Text = leeretiqueta("DXF_puntos", "grupoparametros")
        Label1.Text = leeretiqueta("DXF_puntos", "Label1")
        Label2.Text = leeretiqueta("DXF_puntos", "Label2")
        grupodecimales.Text = leeretiqueta("DXF_puntos", "grupodecimales")

        grupodimension.Text = leeretiqueta("DXF_puntos", "grupodimension")

        mostrargrid.Text = leeretiqueta("DXF_puntos", "mostrargrid")
        Label5.Text = leeretiqueta("DXF_puntos", "Label5")
        Label3.Text = leeretiqueta("DXF_puntos", "Label3")
        Label4.Text = leeretiqueta("DXF_puntos", "Label4")

        Checkcodigos.Text = leeretiqueta("DXF_puntos", "Checkcodigos")
        Label5.Text = leeretiqueta("DXF_puntos", "Label5")
        Label4.Text = leeretiqueta("DXF_puntos", "Label4")
        Label9.Text = leeretiqueta("DXF_puntos", "Label9")
        Label10.Text = leeretiqueta("DXF_puntos", "Label10")


        Label8.Text = leeretiqueta("DXF_puntos", "Label8")
        salir.Text = leeretiqueta("DXF_puntos", "salir")


        frase0 = leeretiqueta("DXF_puntos", "frase0")
        frase1 = leeretiqueta("DXF_puntos", "frase1")
        frase2 = leeretiqueta("DXF_puntos", "frase2")
        frase3 = leeretiqueta("DXF_puntos", "frase3")
        frase4 = leeretiqueta("DXF_puntos", "frase4")
        frase5 = leeretiqueta("DXF_puntos", "frase5")
        frase6 = leeretiqueta("DXF_puntos", "frase6")
        frase7 = leeretiqueta("DXF_puntos", "frase7")
        frase8 = leeretiqueta("DXF_puntos", "frase8")
        frase9 = leeretiqueta("DXF_puntos", "frase9")
        frase10 = leeretiqueta("DXF_puntos", "frase10")

        ' The record length passed to FileOpen comes from Len of the regconfig structure, so
        ' record numbers line up with that layout.
        lonregconfig = Len(regconfig)
        numfichconfig = FreeFile()
        FileOpen(numfichconfig, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , lonregconfig)
        ' Record 42 holds the points path, record 43 the codes path and record 44 the DXF blocks
        ' folder; each FileGet overwrites regconfig, so each cs3 is copied out before the next
        ' read.
        FileGet(numfichconfig, regconfig, 42)
        caminopun = Trim(regconfig.cs3)

        If regconfig.cd2 = 0 Then regconfig.cd2 = -16744256

        FileGet(numfichconfig, regconfig, 43)
        caminocod = Trim(regconfig.cs3)

        FileGet(numfichconfig, regconfig, 44)
        ' The blocks folder is upper-cased as well as trimmed before it is shown in carpetablocs.
        carpetaDXFbloques = UCase(Trim(regconfig.cs3))
        carpetablocs.Text = carpetaDXFbloques

        FileClose(numfichconfig)

        textescala.Items.Clear()

        ' Scales run from 2000 down to 50, with 1000 preselected; Text is set after the items, so
        ' the default is written directly rather than chosen by index.
        textescala.Items.Add("2000")
        textescala.Items.Add("1000")
        textescala.Items.Add("500")
        textescala.Items.Add("250")
        textescala.Items.Add("100")
        textescala.Items.Add("50")
        textescala.Text = "1000"

        Texttamaño.Text = "1.4"


        deci3.Checked = True
        dimen2.Checked = True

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

        ' These groups and generar start disabled and stay so until other handlers enable them.
        grupoparametros.Enabled = False
        grupoGrid.Enabled = False
        grupocodigos.Enabled = False


        generar.Enabled = False


        mostrargrid.Checked = True

        ' tipomenu 1 greys out Checkcodigos and sets enacheckcodigos to False; every other value
        ' enables it.
        If tipomenu = 1 Then
            enacheckcodigos = False
            Checkcodigos.ForeColor = Color.Gray
        Else
            enacheckcodigos = True
            Checkcodigos.ForeColor = Color.White
        End If

    End Sub

    Private Sub eligegen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligegen.Click

        dialogogen.Filter = "archivos gráfico(.dxf)|*.dxf"
        ' On Cancel nothing changes; on OK the full path goes to both nomgentot and nomantmenu
        ' before halla_solo_nom2 runs, and solonom is read only after that call.
        If dialogogen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nomgentot = dialogogen.FileName
            nomantmenu = dialogogen.FileName
            halla_solo_nom2()
            nomgen.Text = solonom
        End If

    End Sub

End Class
