''' <summary>
''' Configuration of the tolerances, kept in dataconvert.cfg: record 35 holds the plan checks of
''' the axis conversion (cd1 X and cd2 Y in metres, cd3 azimuth in gons), record 36 the profile
''' checks (cd1 chainage and cd2 height, in metres) and record 46 the largest differences between
''' the two faces of raw data (cd1 distance in metres, cd2 horizontal and cd3 vertical angle in
''' gons). vcadena4 = "datosCD/CI" opens it on the raw data tab.
''' </summary>
Public Class FormCFG_2

    Dim aaboton As String

    Private Sub FormCFG_2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim regis As New regisconfig
        Dim fal, r6 As Integer

        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"
        aplicar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.BackColor = colorfons
        Ejes.BackColor = colorfons
        DatosCDCI.BackColor = colorfons

        Me.Text = leeretiqueta("CFG_2", "me")
        Ejes.Text = leeretiqueta("CFG_2", "Ejes")
        DatosCDCI.Text = leeretiqueta("CFG_2", "DatosCDCI")
        GroupBox1.Text = leeretiqueta("CFG_2", "GroupBox1")
        GroupBox2.Text = leeretiqueta("CFG_2", "GroupBox2")
        GroupBox3.Text = leeretiqueta("CFG_2", "GroupBox3")
        Label1.Text = leeretiqueta("CFG_2", "Label1")
        Label2.Text = leeretiqueta("CFG_2", "Label2")
        Label3.Text = leeretiqueta("CFG_2", "Label3")
        Label4.Text = leeretiqueta("CFG_2", "Label4")
        Label5.Text = leeretiqueta("CFG_2", "Label5")
        Label6.Text = leeretiqueta("CFG_2", "Label6")
        Label7.Text = leeretiqueta("CFG_2", "Label7")
        Label8.Text = leeretiqueta("CFG_2", "Label8")
        aplicar.Text = leeretiqueta("CFG_2", "aplicar")
        cancelar.Text = leeretiqueta("CFG_2", "cancelar")

        ' A missing record leaves its boxes empty, as FormCFG does with its own records.
        On Error Resume Next
        fal = Len(regis)
        r6 = FreeFile()
        FileOpen(r6, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , fal)
        FileGet(r6, regis, 35)
        TextToleX.Text = texto_tolerancia(regis.cd1)
        TextToleY.Text = texto_tolerancia(regis.cd2)
        TextToleAz.Text = texto_tolerancia(regis.cd3)
        FileGet(r6, regis, 36)
        TextTolePK.Text = texto_tolerancia(regis.cd1)
        TextToleZ.Text = texto_tolerancia(regis.cd2)
        FileGet(r6, regis, 46)
        TextTolDist.Text = texto_tolerancia(regis.cd1)
        TextTolHz.Text = texto_tolerancia(regis.cd2)
        TextTolV.Text = texto_tolerancia(regis.cd3)
        FileClose(r6)

        If vcadena4 = "datosCD/CI" Then TabControl1.SelectedIndex = 1 Else TabControl1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The values are shown with "." as the decimal separator, the one Val reads back.
    ''' </summary>
    Private Function texto_tolerancia(ByVal valor As Double) As String
        texto_tolerancia = valor.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Each record is read whole and written back with only its tolerances changed, so its other
    ''' fields keep their stored values.
    ''' </summary>
    Private Sub aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aplicar.Click
        Dim registre As New regisconfig
        Dim longr, fp As Integer

        On Error Resume Next
        longr = Len(registre)
        fp = FreeFile()
        FileOpen(fp, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , longr)
        FileGet(fp, registre, 35)
        registre.cd1 = Val(TextToleX.Text)
        registre.cd2 = Val(TextToleY.Text)
        registre.cd3 = Val(TextToleAz.Text)
        FilePut(fp, registre, 35)
        FileGet(fp, registre, 36)
        registre.cd1 = Val(TextTolePK.Text)
        registre.cd2 = Val(TextToleZ.Text)
        FilePut(fp, registre, 36)
        FileGet(fp, registre, 46)
        registre.cd1 = Val(TextTolDist.Text)
        registre.cd2 = Val(TextTolHz.Text)
        registre.cd3 = Val(TextTolV.Text)
        FilePut(fp, registre, 46)
        FileClose(fp)
        Me.Hide()
    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        Me.Hide()
    End Sub

    Private Sub aplicar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aplicar.MouseLeave
        aplicar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        aplicar.ForeColor = Color.White
    End Sub

    Private Sub aplicar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aplicar.MouseMove
        aplicar.BackgroundImage = My.Resources.boto_2
        aplicar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = Color.White
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

End Class
