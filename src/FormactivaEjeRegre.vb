''' <summary>
''' Shows a dialog that checks for a license and, when one is found, sets the stored menu type to 6
''' in record 50 of dataconvert.cfg and updates the main icon form. Load picks the button skin from
''' formatover and fills the captions through leeretiqueta. The Activar handler calls ana_compro_LL,
''' shows the serial and product it returns, then reads, changes and writes back the config record.
''' The hover handlers switch each button between boto_2 and the skin chosen at load, so AAboton
''' must be set before any mouse event.
''' </summary>
Public Class FormactivaEjeRegre

    ''' <summary>
    ''' Resource name of the normal button skin; it is set in Load and reused by every MouseLeave
    ''' handler to restore its button.
    ''' </summary>
    Dim AAboton As String


    Private Sub FormactivaEjeRegre_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' COLORACION DE FORMULARIO E ITEMS EN FUNCION DE VARIABLE GLOBAL DEL COLOR-FONDO
        mensaje.Text = ""
        Dim Accion As Color

        ' Only values 1 and 2 of formatover set AAboton; any other value leaves it Nothing when
        ' the three GetObject calls below run.
        If formatover = 1 Then
            AAboton = "boto-1"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
        End If
        Activar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        ampliar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Me.BackColor = colorfons

        ' Every caption is looked up under the Ac_re section with one key per control.
        Me.Text = leeretiqueta("Ac_re", "me")
        Label1.Text = leeretiqueta("Ac_re", "Label1")
        Activar.Text = leeretiqueta("Ac_re", "Activar")
        ampliar.Text = leeretiqueta("Ac_re", "ampliar")
        cancelar.Text = leeretiqueta("Ac_re", "cancelar")

    End Sub

    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        Me.Close()
    End Sub

    Private Sub Activar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Activar.Click
        ' miro si hay licencia y lo activo
        Dim Aexistelic As Boolean
        Dim registro As regisconfig = New regisconfig
        Aexistelic = False
        Dim Aprod As String = ""
        Dim ANserie As String = ""
        Dim APe As String = ""
        Dim Amensajear1 As String = ""
        ' ana_compro_LL fills the flag and the four strings through its arguments; only ANserie
        ' and Aprod are shown, on two lines in mensaje.
        ana_compro_LL(Aexistelic, Aprod, ANserie, APe, Amensajear1)
        mensaje.Text = ANserie & vbLf & Aprod
        Dim largo As Integer
        ' Len of the structure gives the fixed record length for random access, so the file is
        ' read and written in slots the size of regisconfig.
        largo = Len(registro)
        Dim Afloat As Integer = FreeFile()
        FileOpen(Afloat, direccionbase & "\dataconvert.cfg", OpenMode.Random, Access:=OpenAccess.ReadWrite, Share:=OpenShare.Default, RecordLength:=largo)
        ' Record 50 is read first so that FilePut writes the other fields back unchanged.
        FileGet(Afloat, registro, 50)
        Dim registroajust As Integer
        registroajust = registro.ci1
        ' When a license is found, ci1 and the global tipomenuA both become 6 and the main form's
        ' icon changes. Otherwise ci1 gets back the value it was read with, so record 50 is
        ' rewritten as it was.
        If Aexistelic = True Then
            registro.ci1 = 6
            tipomenuA = 6
            Form1iconos.tipover.BackgroundImage = My.Resources.axis_regression
        Else
            registro.ci1 = registroajust
        End If

        FilePut(Afloat, registro, 50)
        FileClose(Afloat)
    End Sub

    Private Sub ampliar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ampliar.Click
        ' The dialog is modal, so this form waits until the license extension dialog closes.
        Formampliar_licencia.ShowDialog()
    End Sub

    ''' <summary>
    ''' Leaving the button restores the load-time skin with white text, undoing the MouseMove
    ''' handler below.
    ''' </summary>
    Private Sub cancelar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Dim Accion As Color
        cancelar.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' While the pointer moves over a button, it shows boto_2 with dark red text; the same pattern
    ''' repeats for Activar and ampliar.
    ''' </summary>
    Private Sub cancelar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        Dim Accion As Color
        cancelar.ForeColor = Color.DarkRed
    End Sub

    Private Sub Activar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Activar.MouseLeave
        Activar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Dim Accion As Color
        Activar.ForeColor = Color.White

    End Sub

    Private Sub Activar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Activar.MouseMove
        Activar.BackgroundImage = My.Resources.boto_2
        Dim Accion As Color
        Activar.ForeColor = Color.DarkRed
    End Sub

    Private Sub ampliar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ampliar.MouseLeave
        ampliar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Dim Accion As Color
        ampliar.ForeColor = Color.White
    End Sub

    Private Sub ampliar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ampliar.MouseMove
        ampliar.BackgroundImage = My.Resources.boto_2
        Dim Accion As Color
        ampliar.ForeColor = Color.DarkRed
    End Sub


End Class
