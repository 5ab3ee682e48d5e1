''' <summary>
''' Settings dialog: lists the input file's lines, lets the user assign each of five columns, and
''' stores the choices in tipalin and in records 30 and 31 of dataconvert.cfg.
''' </summary>
Public Class FormMultiple3
    Dim frase0 As String             ' espacio en blanco
    Dim frase1 As String             ' omitir
    Dim frase2 As String             ' Espacio

    Dim frase3 As String             ' Letras de las columnas


    'Variable que almacena el estilo de los botones de los formularios
    Dim AAboton As String


    Private Sub FormMultiple3_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing with the window button counts as Cancel, so finalizar ends up True. Aceptar and
        ' Cancelar only hide the form, so this runs only on a real close.
        Me.cancelar.PerformClick()
    End Sub

    Private Sub FormMultiple3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mitext, direccion As String               ' cadena de texto
        Dim db As Integer                ' longitud del registro de la config
        Dim buc As Integer
        Dim reg1 As regisconfig      ' para la configuración 

        ' dependiendo del formato, escogemos un tipo de boton (buscando en la carpeta de los recursos del Proyecto)
        If formatover = 1 Then AAboton = "boto-1"
        If formatover = 2 Then AAboton = "boto-OEM"
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)

        ' colores de fondo
        Me.BackColor = colorfons

        ' inicializamos variables de idioma
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""


        ' IDIOMA -------------------------------------------------------------------------------------------

        ' Escribimos los textos del formulario de acuerdo con el idioma seleccionado 
        ' libres de la unidad modulo_rutinas - leeretiqueta( introducir el nombre del formulario y del idioma y busca los rótulos correspondientes a las etiquetas del formulario en el fichero languages.ini)

        Me.Text = leeretiqueta("Multiple_3", "me")
        Me.Label7.Text = leeretiqueta("Multiple_3", "Label7")
        Me.GroupBox1.Text = leeretiqueta("Multiple_3", "GroupBox1")
        Me.GroupBox2.Text = leeretiqueta("Multiple_3", "GroupBox2")

        Me.opcionespa.Text = leeretiqueta("Multiple_3", "opcionespa")
        Me.opcioncoma.Text = leeretiqueta("Multiple_3", "opcioncoma")
        Me.opciontab.Text = leeretiqueta("Multiple_3", "opciontab")

        Me.aceptar.Text = leeretiqueta("Multiple_3", "aceptar")
        Me.cancelar.Text = leeretiqueta("Multiple_3", "cancelar")

        frase0 = leeretiqueta("Multiple_3", "frase0")
        frase1 = leeretiqueta("Multiple_3", "frase1")
        frase2 = leeretiqueta("Multiple_3", "frase2")
        frase3 = leeretiqueta("Multiple_3", "frase3")


        ' inicializamos variables
        Combo1.Items.Clear()
        ' All five combos get the same six items in the same order. The cfg stores the item text,
        ' not its index, so a saved entry written in another language's wording will not match any
        ' item.
        Combo1.Items.Add(frase2)
        Combo1.Items.Add("X")
        Combo1.Items.Add("Y")
        Combo1.Items.Add("Z")
        Combo1.Items.Add(frase3)
        Combo1.Items.Add(frase1)
        Combo2.Items.Clear()
        Combo2.Items.Add(frase2)
        Combo2.Items.Add("X")
        Combo2.Items.Add("Y")
        Combo2.Items.Add("Z")
        Combo2.Items.Add(frase3)
        Combo2.Items.Add(frase1)
        Combo3.Items.Clear()
        Combo3.Items.Add(frase2)
        Combo3.Items.Add("X")
        Combo3.Items.Add("Y")
        Combo3.Items.Add("Z")
        Combo3.Items.Add(frase3)
        Combo3.Items.Add(frase1)
        Combo4.Items.Clear()
        Combo4.Items.Add(frase2)
        Combo4.Items.Add("X")
        Combo4.Items.Add("Y")
        Combo4.Items.Add("Z")
        Combo4.Items.Add(frase3)
        Combo4.Items.Add(frase1)
        Combo5.Items.Clear()
        Combo5.Items.Add(frase2)
        Combo5.Items.Add("X")
        Combo5.Items.Add("Y")
        Combo5.Items.Add("Z")
        Combo5.Items.Add(frase3)
        Combo5.Items.Add(frase1)

        ' The separator is not read from the cfg, so every opening starts with spaces.
        opcionespa.Checked = True

        ' fichero a exportar
        ' "TRIM" quita espacios en blanco de izquierda y derecha de una cadena de texto
        mitext = Trim(vcadena1)
        fichero.Text = mitext
        fichero.ForeColor = Color.White

        ' leemos el texto del fichero para llevarlo al cuadro de texto multiple
        buc = FreeFile()
        ' The whole file is loaded into the list line by line. An empty file leaves the list
        ' empty.
        FileOpen(buc, mitext, OpenMode.Input)
        ListBox1.Items.Clear()
        Do While Not EOF(buc)         ' hasta el final del fichero
            mitext = LineInput(buc)
            ListBox1.Items.Add(mitext)
        Loop
        FileClose(buc)

        ' leemos la configuración (posiciones 30 y 31)
        db = Len(reg1)
        direccion = direccionbase + "\dataconvert.cfg"
        buc = FreeFile()
        FileOpen(buc, direccion, OpenMode.Random, OpenAccess.ReadWrite, , db)

        ' Record 30 holds columns 1 to 3 in cs1 to cs3. Record 31 holds columns 4 and 5 in cs1 and
        ' cs2.
        FileGet(buc, reg1, 30)
        ' The items must be loaded before this. A DropDownList only takes Text that matches an
        ' item, so an unmatched saved value leaves the combo blank.
        Combo1.Text = Trim(reg1.cs1)
        Combo2.Text = Trim(reg1.cs2)
        Combo3.Text = Trim(reg1.cs3)
        FileGet(buc, reg1, 31)
        Combo4.Text = Trim(reg1.cs1)
        Combo5.Text = Trim(reg1.cs2)
        FileClose(buc)

    End Sub

    Private Sub aceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.Click
        Dim reg1 As regisconfig      ' para la configuración 
        Dim l, buc As Integer                  ' longitud del registro de la config
        ' colocar los datos de las columnas tipalin(1 a 5)
        tipalin(1) = Trim(Combo1.Text)
        tipalin(2) = Trim(Combo2.Text)
        tipalin(3) = Trim(Combo3.Text)
        tipalin(4) = Trim(Combo4.Text)
        tipalin(5) = Trim(Combo5.Text)

        ' tipalin(0) receives the keyword "espacios", "comas" or "tab", not the separator
        ' character.
        If opcionespa.Checked Then tipalin(0) = "espacios"
        If opcioncoma.Checked Then tipalin(0) = "comas"
        If opciontab.Checked Then tipalin(0) = "tab"

        ' guardamos los cambios en el fichero de configuración (posiciones 30 y 31)
        l = Len(reg1)
        buc = FreeFile()
        FileOpen(buc, direccionbase + "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , l)
        ' Each record is read before it is written back, so its other fields keep their values.
        ' Record 31's cs3 is never changed here.
        FileGet(buc, reg1, 30)
        reg1.cs1 = Trim(Combo1.Text)
        reg1.cs2 = Trim(Combo2.Text)
        reg1.cs3 = Trim(Combo3.Text)
        FilePut(buc, reg1, 30)
        FileGet(buc, reg1, 31)
        reg1.cs1 = Trim(Combo4.Text)
        reg1.cs2 = Trim(Combo5.Text)
        FilePut(buc, reg1, 31)
        FileClose(buc)

        '>salida de la aplicación
        finalizar = False
        ' Hide keeps the form alive for the caller and does not raise FormClosed, so finalizar
        ' stays False.
        Me.Hide()
    End Sub

    Private Sub cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.Click
        '>salida de la aplicación
        finalizar = True
        Me.Hide()
    End Sub

    Private Sub aceptar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles aceptar.MouseLeave
        Dim coloract As Color
        ' Restores the button image chosen in Load for the current style. MouseMove swaps it for
        ' the hover image boto_2.
        aceptar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        coloract = Color.White
        aceptar.ForeColor = coloract
    End Sub

    Private Sub aceptar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles aceptar.MouseMove
        Dim coloract As Color
        aceptar.BackgroundImage = My.Resources.boto_2
        coloract = Color.DarkRed
        aceptar.ForeColor = coloract
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        Dim coloract As Color
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        coloract = Color.White
        cancelar.ForeColor = coloract
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        Dim coloract As Color
        cancelar.BackgroundImage = My.Resources.boto_2
        coloract = Color.DarkRed
        cancelar.ForeColor = coloract
    End Sub

    Private Sub opcionespa_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles opcionespa.MouseLeave
        Dim coloract As Color
        coloract = Color.White
        opcionespa.ForeColor = coloract
    End Sub

    Private Sub opcionespa_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles opcionespa.MouseMove
        Dim coloract As Color
        coloract = Color.Orange
        opcionespa.ForeColor = coloract
    End Sub

    Private Sub opcioncoma_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles opcioncoma.MouseLeave
        Dim coloract As Color
        coloract = Color.White
        opcioncoma.ForeColor = coloract
    End Sub

    Private Sub opcioncoma_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles opcioncoma.MouseMove
        Dim coloract As Color
        coloract = Color.Orange
        opcioncoma.ForeColor = coloract
    End Sub

    Private Sub opciontab_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles opciontab.MouseLeave
        Dim coloract As Color
        coloract = Color.White
        opciontab.ForeColor = coloract
    End Sub

    Private Sub opciontab_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles opciontab.MouseMove
        Dim coloract As Color
        coloract = Color.Orange
        opciontab.ForeColor = coloract
    End Sub

End Class
