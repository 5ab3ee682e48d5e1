''' <summary>
''' A dialog that previews a text file line by line and lets the user choose one of the same six
''' entries in each of five combo boxes, then saves those choices. On load it sets the button skins
''' from formatover, fills the captions and combo items from leeretiqueta, lists every line of the
''' file named by vcadena1, and preselects the combos from records 30 and 31 of dataconvert.cfg in
''' direccionbase. Accepting copies the combo texts into tipalin(1) to tipalin(5), writes them back
''' to those two records, sets finalizar to False and hides the form. Cancelling or closing the
''' window sets finalizar to True and hides it.
''' </summary>
Public Class FormMultiple
    Dim frase0 As String
    ''' <summary>
    ''' Localized texts from the "Multiple" label section; each combo lists frase1, frase2, X, Y, Z,
    ''' frase3 in that order.
    ''' </summary>
    Dim frase1 As String
    Dim frase2 As String
    Dim frase3 As String
    ''' <summary>
    ''' Resource name of the normal button background, chosen once at load; both MouseLeave handlers
    ''' reuse it to restore the skin after hovering.
    ''' </summary>
    Dim AAboton As String

    Private Sub FormMultiple_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the window runs the cancel handler, so a close leaves finalizar True just as the
        ' cancel button does.
        cancelar.PerformClick()
    End Sub

    Private Sub FormMultiple_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim A As String
        Dim largo As Integer
        Dim canal As Integer
        Dim vred As New regisconfig

        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        Me.BackColor = colorfons
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""

        Text = leeretiqueta("Multiple", "me")
        Grupo.Text = leeretiqueta("Multiple", "Grupo")
        aceptar.Text = leeretiqueta("Multiple", "aceptar")
        cancelar.Text = leeretiqueta("Multiple", "cancelar")

        frase0 = leeretiqueta("Multiple", "frase0")
        frase1 = leeretiqueta("Multiple", "frase1")
        frase2 = leeretiqueta("Multiple", "frase2")
        frase3 = leeretiqueta("Multiple", "frase3")

        ' Combos
        ' *******
        Combo1.Items.Clear()
        Combo1.Items.Add(frase1)
        Combo1.Items.Add(frase2)
        Combo1.Items.Add("X")
        Combo1.Items.Add("Y")
        Combo1.Items.Add("Z")
        Combo1.Items.Add(frase3)

        Combo2.Items.Clear()
        Combo2.Items.Add(frase1)
        Combo2.Items.Add(frase2)
        Combo2.Items.Add("X")
        Combo2.Items.Add("Y")
        Combo2.Items.Add("Z")
        Combo2.Items.Add(frase3)

        Combo3.Items.Clear()
        Combo3.Items.Add(frase1)
        Combo3.Items.Add(frase2)
        Combo3.Items.Add("X")
        Combo3.Items.Add("Y")
        Combo3.Items.Add("Z")
        Combo3.Items.Add(frase3)

        Combo4.Items.Clear()
        Combo4.Items.Add(frase1)
        Combo4.Items.Add(frase2)
        Combo4.Items.Add("X")
        Combo4.Items.Add("Y")
        Combo4.Items.Add("Z")
        Combo4.Items.Add(frase3)

        Combo5.Items.Clear()
        Combo5.Items.Add(frase1)
        Combo5.Items.Add(frase2)
        Combo5.Items.Add("X")
        Combo5.Items.Add("Y")
        Combo5.Items.Add("Z")
        Combo5.Items.Add(frase3)

        ' vcadena1 holds the path of the file to preview; it is trimmed before it is shown in
        ' fichero and opened.
        A = Trim(vcadena1)
        fichero.Text = A
        canal = FreeFile()
        FileOpen(canal, A, OpenMode.Input)
        Try
        ListBox1.Items.Clear()

        ' The end-of-file test comes before the read, so an empty input file adds no lines.
        Do While Not EOF(canal) ' Comprueba el final del archivo.

            A = LineInput(canal) 'Lee una fila de datos en un fichero secuencial.
            ListBox1.Items.Add(A)

        Loop

        Finally
        ' The Finally block closes the channel even if a read throws; FileClose takes an array of
        ' file numbers, hence the one-element array.
        Dim canales1(0) As Integer
        canales1(0) = canal
        FileClose(canales1) 'Cierra un fichero abierto anteriormente con la sentencia Open.
        End Try

        ' Leemos ORDEN DE LOS DATOS de dataconvert.cfg
        ' ********************************************
        largo = Len(vred)
        canal = FreeFile()
        ' Len(vred) is the size of one regisconfig record and is passed as the record length, so
        ' record numbers 30 and 31 address whole records.
        FileOpen(canal, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , largo) ' Abre el fichero en modo aleatorio.

        ' Record 30 holds the choices for Combo1 to Combo3 in cs1 to cs3; record 31 holds Combo4
        ' and Combo5 in cs1 and cs2.
        FileGet(canal, vred, 30) ' Lee debe ser mayor ó igual que 1
        Combo1.Text = Trim(vred.cs1)
        Combo2.Text = Trim(vred.cs2)
        Combo3.Text = Trim(vred.cs3)

        FileGet(canal, vred, 31) ' Lee debe ser mayor ó igual que 1
        Combo4.Text = Trim(vred.cs1)
        Combo5.Text = Trim(vred.cs2)

        Dim canales2(0) As Integer
        canales2(0) = canal
        FileClose(canales2) 'Cierra un fichero abierto anteriormente con la sentencia Open.

    End Sub
    Private Sub aceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.Click
        Dim vred As New regisconfig
        Dim largo As Integer
        Dim canal As Integer

        ' cadenas
        tipalin(1) = Trim(Combo1.Text)
        ' tipalin indexes 1 to 5 follow Combo1 to Combo5; index 0 is not written here.
        tipalin(2) = Trim(Combo2.Text)
        tipalin(3) = Trim(Combo3.Text)
        tipalin(4) = Trim(Combo4.Text)
        tipalin(5) = Trim(Combo5.Text)

        ' Guardamos ORDEN DE LOS DATOS en dataconvert.cfg
        ' ***********************************************
        largo = Len(vred)
        canal = FreeFile()
        FileOpen(canal, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , largo) ' Abre el fichero en modo aleatorio.

        ' Each record is read before it is changed, so the fields not overwritten, such as cs3 of
        ' record 31, keep their stored values when FilePut writes the record back.
        FileGet(canal, vred, 30) ' Lee debe ser mayor ó igual que 1
        vred.cs1 = Trim(Combo1.Text)
        vred.cs2 = Trim(Combo2.Text)
        vred.cs3 = Trim(Combo3.Text)
        FilePut(canal, vred, 30) ' Escribe

        FileGet(canal, vred, 31) ' Lee debe ser mayor ó igual que 1
        vred.cs1 = Trim(Combo4.Text)
        vred.cs2 = Trim(Combo5.Text)
        FilePut(canal, vred, 31) ' Escribe

        Dim canales(0) As Integer
        canales(0) = canal
        FileClose(canales) 'Cierra un fichero abierto anteriormente con la sentencia Open.

        ' finalizar is False only on accept; Hide rather than Close keeps the form instance and
        ' its controls alive.
        finalizar = False
        Me.Hide()

    End Sub
    Private Sub cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.Click

        finalizar = True
        Me.Hide()

    End Sub
    ' ACEPTAR
    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        aceptar.ForeColor = Color.White
    End Sub
    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        ' Hovering swaps in boto_2 with dark red text; MouseLeave restores the AAboton image and
        ' white text.
        aceptar.BackgroundImage = My.Resources.boto_2
        aceptar.ForeColor = Color.DarkRed
    End Sub
    'CANCELAR
    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.ForeColor = Color.White
    End Sub
    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        ' Same hover skin as the accept button, undone by cancelar_MouseLeave.
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

End Class
