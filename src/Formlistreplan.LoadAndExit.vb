' The form's load handler picks the button and folder image resource names from formatover, fills
' every caption and the frase message strings through leeretiqueta under the "list_replanteo"
' section, and loads the input and output format lists. It then sets the starting enabled and
' checked state of each option and reads record 25 of dataconvert.cfg to set camino. The exit
' button only hides the form, so the instance and its control states stay in memory for the next
' Show.
Option Strict Off
Option Explicit On
Imports System.Management


Partial Public Class Formlistreplan
    Inherits System.Windows.Forms.Form

    Private Sub Formlistreplan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tnew As Color
        Dim porque As New regisconfig
        Dim mitamcs3 As Integer
        Dim mifichcs3 As Integer
        Dim vacio As regisconfig

        ' formatover picks one of two resource name sets. Any other value leaves the AA names
        ' unchanged, so the GetObject calls below use whatever those names already hold.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
            AAver = "llistat-1"
            AAgraficplan = "planta_111"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
            AAver = "llistat_OK-OEM"
            AAgraficplan = "planta_111"
        End If


        ' Both buttons get the same image, looked up by the name chosen above.
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        Me.BackColor = colorfons


        ' frase0 to frase33 are blanked here, and all of them are reloaded from the label table
        ' further down, which also fills frase34.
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
        frase17 = ""
        frase18 = ""
        frase19 = ""
        frase20 = ""
        frase21 = ""
        frase22 = ""
        frase23 = ""
        frase24 = ""
        frase25 = ""
        frase26 = ""
        frase27 = ""
        frase28 = ""
        frase29 = ""
        frase30 = ""
        frase31 = ""
        frase32 = ""
        frase33 = ""

        ' Each key matches the control's name, so a renamed control keeps reading its old key
        ' unless this call is changed too.
        Text = leeretiqueta("list_replanteo", "me")


        formato.Text = leeretiqueta("list_replanteo", "formato")

        grupconvertir.Text = leeretiqueta("list_replanteo", "grupconvertir")

        Checkplanta.Text = leeretiqueta("list_replanteo", "Checkplanta")
        Checkalzado.Text = leeretiqueta("list_replanteo", "Checkalzado")
        Checkseccion.Text = leeretiqueta("list_replanteo", "Checkseccion")

        gruplistado.Text = leeretiqueta("list_replanteo", "gruplistado")
        grupsalida.Text = leeretiqueta("list_replanteo", "grupsalida")
        Label16.Text = leeretiqueta("list_replanteo", "Label16")
        grupopciones.Text = leeretiqueta("list_replanteo", "grupopciones")
        Label3.Text = leeretiqueta("list_replanteo", "Label3")
        Label5.Text = leeretiqueta("list_replanteo", "Label5")
        Checkintervalo.Text = leeretiqueta("list_replanteo", "Checkintervalo")
        Checkdesplazada.Text = leeretiqueta("list_replanteo", "Checkdesplazada")
        multiplo.Text = leeretiqueta("list_replanteo", "multiplo")
        Checksingulares.Text = leeretiqueta("list_replanteo", "Checksingulares")
        grupseparadorsal.Text = leeretiqueta("list_replanteo", "grupseparadorsal")
        opcionespasal.Text = leeretiqueta("list_replanteo", "opcionespasal")
        opcioncomasal.Text = leeretiqueta("list_replanteo", "opcioncomasal")
        opciontabsal.Text = leeretiqueta("list_replanteo", "opciontabsal")
        aceptar.Text = leeretiqueta("list_replanteo", "aceptar")
        salir.Text = leeretiqueta("list_replanteo", "salir")


        frase0 = leeretiqueta("list_replanteo", "frase0")
        frase1 = leeretiqueta("list_replanteo", "frase1")
        frase2 = leeretiqueta("list_replanteo", "frase2")
        frase3 = leeretiqueta("list_replanteo", "frase3")
        frase4 = leeretiqueta("list_replanteo", "frase4")
        frase5 = leeretiqueta("list_replanteo", "frase5")
        frase6 = leeretiqueta("list_replanteo", "frase6")
        frase7 = leeretiqueta("list_replanteo", "frase7")
        frase8 = leeretiqueta("list_replanteo", "frase8")
        frase9 = leeretiqueta("list_replanteo", "frase9")
        frase10 = leeretiqueta("list_replanteo", "frase10")
        frase11 = leeretiqueta("list_replanteo", "frase11")
        frase12 = leeretiqueta("list_replanteo", "frase12")
        frase13 = leeretiqueta("list_replanteo", "frase13")
        frase14 = leeretiqueta("list_replanteo", "frase14")
        frase15 = leeretiqueta("list_replanteo", "frase15")
        frase16 = leeretiqueta("list_replanteo", "frase16")
        frase17 = leeretiqueta("list_replanteo", "frase17")
        frase18 = leeretiqueta("list_replanteo", "frase18")
        frase19 = leeretiqueta("list_replanteo", "frase19")
        frase20 = leeretiqueta("list_replanteo", "frase20")
        frase21 = leeretiqueta("list_replanteo", "frase21")
        frase22 = leeretiqueta("list_replanteo", "frase22")
        frase23 = leeretiqueta("list_replanteo", "frase23")
        frase24 = leeretiqueta("list_replanteo", "frase24")
        frase25 = leeretiqueta("list_replanteo", "frase25")
        frase26 = leeretiqueta("list_replanteo", "frase26")
        frase27 = leeretiqueta("list_replanteo", "frase27")
        frase28 = leeretiqueta("list_replanteo", "frase28")
        frase29 = leeretiqueta("list_replanteo", "frase29")
        frase30 = leeretiqueta("list_replanteo", "frase30")
        frase31 = leeretiqueta("list_replanteo", "frase31")
        frase32 = leeretiqueta("list_replanteo", "frase32")
        frase33 = leeretiqueta("list_replanteo", "frase33")
        frase34 = leeretiqueta("list_replanteo", "frase34")

        ' The input formats are added in a fixed order, so any code that reads SelectedIndex
        ' depends on this order.
        formatoini.Items.Clear()
        formatoini.Items.Add("CLIP")
        formatoini.Items.Add("ISPOL")
        formatoini.Items.Add("INROADS")
        formatoini.Items.Add("MDT")
        formatoini.Items.Add("LANDXML")
        formatoini.Items.Add("TRIMBLE ROADS (RXL)")
        formatoini.Items.Add("MXROAD")
        formatoini.Items.Add("CARTOMAP")
        formatoini.Items.Add("PROTOPO")
        formatoini.Items.Add("HTRAZADO")
        formatoini.Items.Add("SIERRASOFT")
        formatoini.Items.Add("DATACONVERT")
        formatoini.Items.Add("POLILINEA")
        ' Only the plan option starts usable. The elevation and section checkboxes begin disabled.
        Checkalzado.Enabled = False
        Checkseccion.Enabled = False
        formatofin.Items.Clear()
        formatofin.Items.Add("N X Y Z C")
        formatofin.Items.Add("Pk D Z")
        formatofin.Items.Add("Formato Múltiple")

        ' interpola and despla are disabled first and then set again. The final state is interpola
        ' enabled on white and despla disabled on gray, which matches Checkintervalo checked and
        ' Checkdesplazada unchecked.
        interpola.Enabled = False
        despla.Enabled = False
        Checksingulares.Checked = False
        Checkintervalo.Checked = True
        interpola.Enabled = True
        interpola.BackColor = Color.White
        Checkdesplazada.Checked = False
        despla.Enabled = False
        despla.BackColor = Color.DarkGray
        opcionespasal.Checked = True
        ' The conversion group, the output group and the output-file view start disabled. Setting
        ' cambios to False marks that no change is pending yet.
        grupconvertir.Enabled = False
        grupsalida.Enabled = False
        verfichsalida.Enabled = False
        cambios = False


        ' Len of the structure gives the record length for Random mode, and records are 1-based.
        ' With a 100-byte record, for example, record 25 spans bytes 2401 to 2500. FreeFile
        ' returns a file number not already in use.
        mitamcs3 = Len(porque)
        mifichcs3 = FreeFile()
        FileOpen(mifichcs3, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , mitamcs3)
        ' Reads record 25 into porque. Trim strips the padding from the fixed cs3 field before it
        ' is stored in camino.
        FileGet(mifichcs3, porque, 25)
        camino = Trim(porque.cs3)

        ' The file is closed right after the single read, so it is not held open while the form is
        ' shown. inicioanterior starts at zero.
        FileClose(mifichcs3)
        inicioanterior = 0

        ' These controls stay disabled at load whatever the earlier settings were, so they can
        ' only become usable through other handlers.
        Checkdesplazada.Enabled = False
        PKini.Enabled = False
        PKfin.Enabled = False
        graficplan.Enabled = False

    End Sub

    ''' <summary>
    ''' Hide keeps the form object and its field values, unlike Close, so showing the form again
    ''' reuses this instance.
    ''' </summary>
    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        Me.Hide()
    End Sub


End Class
