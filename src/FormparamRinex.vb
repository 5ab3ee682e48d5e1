''' <summary>
''' Parameters for the receiver maker's converter (convertToRinex.exe): RINEX version, observer and
''' agency, kept in the [ParamFile] section of ParamFile.txt beside the program, the same file in
''' which FormRinex then writes DatFile and ObsFile for each conversion. Cancelling sets finalizar,
''' which tells FormRinex to convert nothing.
''' </summary>
Public Class FormparamRinex
    ''' <summary>
    ''' Resource name of the normal button image, chosen in Load from formatover (1 or 2); the
    ''' MouseLeave handlers put it back after a hover.
    ''' </summary>
    Dim aaboton As String
    ''' <summary>
    ''' Set in Load and read again by aceptar_Click, so the values are written to the same file they
    ''' were read from.
    ''' </summary>
    Dim nomParamFile As String

    Private Sub FormparamRinex_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim pIniArray As New cIniArray
        If formatover = 1 Then aaboton = "boto-1"
        If formatover = 2 Then aaboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        Me.BackColor = colorfons
        Me.Text = leeretiqueta("param_Rinex", "me")
        Label1.Text = leeretiqueta("param_Rinex", "Label1")
        Label2.Text = leeretiqueta("param_Rinex", "Label2")
        Label3.Text = leeretiqueta("param_Rinex", "Label3")
        aceptar.Text = leeretiqueta("selec_1", "aceptar")
        cancelar.Text = leeretiqueta("selec_1", "cancelar")

        nomParamFile = direccionbase & "\ParamFile.txt"
        comboVersion.Items.Clear()
        comboVersion.Items.Add("2.11")
        comboVersion.Items.Add("3.02")
        ' A key missing from the file falls back to version 2.11 and an empty observer and agency.
        comboVersion.Text = pIniArray.IniGet(nomParamFile, "ParamFile", "Version", "2.11")
        textObserver.Text = pIniArray.IniGet(nomParamFile, "ParamFile", "Observer", "")
        textAgency.Text = pIniArray.IniGet(nomParamFile, "ParamFile", "Agency", "")
        ' Only cancelar sets finalizar to True, so a form closed any other way leaves it False.
        finalizar = False
    End Sub

    Private Sub aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aceptar.Click
        Dim pIniArray As New cIniArray
        ' Values are trimmed before saving, and nothing is written unless the user accepts.
        pIniArray.IniWrite(nomParamFile, "ParamFile", "Version", Trim(comboVersion.Text))
        pIniArray.IniWrite(nomParamFile, "ParamFile", "Observer", Trim(textObserver.Text))
        pIniArray.IniWrite(nomParamFile, "ParamFile", "Agency", Trim(textAgency.Text))
        finalizar = False
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        finalizar = True
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        aceptar.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' While the pointer moves over the button it shows boto_2 with dark red text; MouseLeave
    ''' restores the image from aaboton and white text.
    ''' </summary>
    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(aaboton)
        cancelar.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' Same hover swap as aceptar, restored by cancelar_MouseLeave.
    ''' </summary>
    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

End Class
