' Collects a user's registration details and a three-part machine identifier, then sends them as a
' prefilled mail message or writes them to a text file. On load the form takes its captions from
' leeretiqueta, picks button art and mail target by formatover, and fills the identifier boxes
' either by splitting the shared vcadena1 on dashes or by calling obtener_identificador. That path
' runs controla, which reads the machine name, the C: volume serial and the first baseboard's
' serial or product name through WMI and passes each through encrip. encrip leaves the
' eight-character raw values in cadena1..cadena3, which obtener_identificador then substitutes and
' reorders. registrar and genfichero share the same required-field check and line layout, while
' the other handlers open further forms and manage hover styling.
Imports System.Management

Public Class formregistro
    ''' <summary>
    ''' frase0..frase4 hold localised texts loaded in Load: frase0 is the title of every mensaje
    ''' call, frase1 the missing-field warning, frase2 the note after the mail opens, frase3 the
    ''' mail error, frase4 the note after the file is written.
    ''' </summary>
    Dim frase0 As String
    Dim frase1 As String
    Dim frase2 As String
    Dim frase3 As String
    Dim frase4 As String
    ''' <summary>
    ''' Filled by encrip, through controla, with the machine name, volume serial and board value,
    ''' each cut or padded to exactly eight characters but not shifted; obtener_identificador reads
    ''' them.
    ''' </summary>
    Dim cadena1, cadena2, cadena3 As String
    ''' <summary>
    ''' Resource name of the normal button image, set only when formatover is 1 or 2, and reused by
    ''' every MouseLeave handler to restore the look.
    ''' </summary>
    Private AAboton As String
    Private Sub formregistro_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the form runs the cancel handler, so it ends the same way as the cancel button.
        cancelar.PerformClick()
    End Sub

    Private Sub formregistro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim starting As Integer
        Dim num As Integer
        Dim n, lon As Integer
        Dim inicio As Integer
        Dim long1 As String
        Dim txtident As String
        ' formatover selects the branding: 1 gives the standard image, caption and address, 2 the
        ' OEM image; any value other than 1 takes the second caption set below.
        If formatover = 1 Then
            AAboton = "boto-1"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
        End If
        registrar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        genfichero.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        Me.BackColor = colorfons
        frase0 = ""
        frase1 = ""
        frase2 = ""
        frase3 = ""
        frase4 = ""
        If formatover = 1 Then
            Me.Text = leeretiqueta("Registro", "me") + "  DATACONVERT"
            conexion.Text = "registro@fabricante.example"
            cambioPRO.Text = leeretiqueta("Registro", "cambioPRO")
        Else
            Me.Text = leeretiqueta("Registro", "me") + "  OFFICESOFTWARE"
            conexion.Text = "registro@distribuidor.example"
            cambioPRO.Text = leeretiqueta("Registro", "actualizarsoft")
        End If
        GroupBox1.Text = leeretiqueta("Registro", "GroupBox1")
        Label3.Text = leeretiqueta("Registro", "Label3")
        Label5.Text = leeretiqueta("Registro", "Label5")
        Label18.Text = leeretiqueta("Registro", "Label18")
        Label20.Text = leeretiqueta("Registro", "Label20")
        Label17.Text = leeretiqueta("Registro", "Label17")
        Label4.Text = leeretiqueta("Registro", "Label4")
        Label21.Text = leeretiqueta("Registro", "Label21")
        Label6.Text = leeretiqueta("Registro", "Label6")
        Label8.Text = leeretiqueta("Registro", "Label8")
        Label14.Text = leeretiqueta("Registro", "Label14")
        Label23.Text = leeretiqueta("Registro", "Label23")
        Label25.Text = leeretiqueta("Registro", "Label25")
        Label1.Text = leeretiqueta("Registro", "Label1")
        Label13.Text = leeretiqueta("Registro", "Label13")
        Label24.Text = leeretiqueta("Registro", "Label24")
        Label28.Text = leeretiqueta("Registro", "Label28")
        registrar.Text = leeretiqueta("Registro", "registrar")
        genfichero.Text = leeretiqueta("Registro", "genfichero")
        cancelar.Text = leeretiqueta("Registro", "cancelar")
        activaER.Text = leeretiqueta("Registro", "activaER")
        frase0 = leeretiqueta("Registro", "frase0")
        frase1 = leeretiqueta("Registro", "frase1")
        frase2 = leeretiqueta("Registro", "frase2")
        frase3 = leeretiqueta("Registro", "frase3")
        frase4 = leeretiqueta("Registro", "frase4")

        ' A non-empty vcadena1 is read as up to three parts joined by dashes, e.g. "AB-CD-EF"
        ' gives Text1 "AB", Text2 "CD", Text3 "EF".
        If Trim(vcadena1) <> "" Then
            lon = Len(vcadena1)
            inicio = 1
            num = 0
            txtident = ""
            long1 = ""
            starting = 0
            For n = 1 To lon
                txtident = Mid(vcadena1, n, 1)
                Select Case txtident
                    Case "-"
                        num = n
                        ' The part runs from inicio up to the character before this dash, so its
                        ' length is num - inicio.
                        long1 = Mid(vcadena1, inicio, num - inicio)
                        starting = starting + 1
                        ' Only the first two dashes move inicio; later dashes are counted but
                        ' ignored, so "A-B-C-D" puts "C-D" in Text3. With no dash at all, Text1
                        ' and Text2 keep their contents and Text3 gets the whole string.
                        If starting = 1 Then
                            Text1.Text = long1
                            inicio = n + 1
                        End If
                        If starting = 2 Then
                            Text2.Text = long1
                            inicio = n + 1
                        End If
                End Select
            Next
            ' Takes what follows the last used dash: for "AB-CD-EF" inicio is 7 and lon 8, so the
            ' length is 2 and the result "EF".
            long1 = Mid(vcadena1, inicio, lon - inicio + 1)
            Text3.Text = long1
        Else
            ' Without a stored value, the identifier is built from this machine's hardware.
            obtener_identificador()
        End If
        ' tipomenu 1 enables cambioPRO and greys activaER with boto_3; any other value does the
        ' reverse, so exactly one of the two is enabled.
        If tipomenu = 1 Then
            cambioPRO.Enabled = True
            cambioPRO.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            cambioPRO.ForeColor = Color.White
            activaER.Enabled = False
            activaER.BackgroundImage = My.Resources.boto_3
            activaER.ForeColor = Color.White
        End If
        If tipomenu <> 1 Then
            cambioPRO.Enabled = False
            cambioPRO.BackgroundImage = My.Resources.boto_3
            cambioPRO.ForeColor = Color.White
            activaER.Enabled = True
            activaER.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            activaER.ForeColor = Color.White
        End If
    End Sub
    Private Sub registrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles registrar.Click
        ' Any runtime error in this handler, such as Process.Start finding no handler for the
        ' mailto URI, jumps to 200 and shows frase3.
        On Error GoTo 200
        Dim txtobra, txtcp, txtpoblacion, txtmensaje1, txtnombre, txtapellidos, txttelefono, txtprovincia As String
        Dim txtnumserie, txtmodelo As String
        Dim txtemail, txtmensaje, txtfinal, txtmensaje2, txtempresa, txtobservacion, txmensaje, txtasunto As String
        ' Obra, CP, poblacion and observacion are optional; every other field and all three
        ' identifier boxes must hold non-blank text. Or evaluates every Trim, which only costs
        ' time.
        If Trim(nomempre.Text) = "" Or Trim(nombre.Text) = "" Or Trim(telefono.Text) = "" Or _
            Trim(email.Text) = "" Or Trim(Text1.Text) = "" Or Trim(Text2.Text) = "" Or Trim(Text3.Text) = "" _
            Or Trim(provincia.Text) = "" Or Trim(apellidos.Text) = "" Or Trim(numserie.Text) = "" Or Trim(modelo.Text) = "" Then
            mensaje(frase1, "A", frase0, respuesta)
        Else
            If formatover = 1 Then
                txmensaje = "mailto:registro@fabricante.example"
                txtfinal = txmensaje
                txtasunto = "registro DATACONVERT"
            Else
                txmensaje = "mailto:registro@distribuidor.example"
                txtfinal = txmensaje
                txtasunto = "registro OFFICE SOFTWARE"
            End If

            txtmensaje1 = "Solicito registrarme con los siguientes datos:"
            txtempresa = "Nombre empresa  =  " + nomempre.Text
            txtobra = "Obra  =  " + obra.Text
            txtcp = "CP  =  " + CP.Text
            txtpoblacion = "Población  =  " + poblacion.Text
            txtprovincia = "Provincia  =  " + provincia.Text
            txtnombre = "Nombre  =  " + nombre.Text
            txtapellidos = "Apellidos  =  " + apellidos.Text
            txttelefono = "Teléfono  =  " + telefono.Text
            txtemail = "e_mail  =  " + email.Text
            txtnumserie = "Nº serie controladora  =  " + numserie.Text
            txtmodelo = "Modelo controladora  =  " + modelo.Text
            txtobservacion = "Observaciones  =  " + observacion.Text
            txmensaje = "Identificador  =  " + Text1.Text + "  " + Text2.Text + "  " + Text3.Text
            ' %0d%0a is a URL-encoded carriage return and line feed, so each field lands on its
            ' own line of the mail body, after a blank line under the heading.
            txtmensaje2 = txtmensaje1 + "%0d%0a" _
                        + "%0d%0a" + txtempresa + "%0d%0a" + txtobra + "%0d%0a" + txtcp + "%0d%0a" _
                        + txtpoblacion + "%0d%0a" + txtprovincia + "%0d%0a" + txtnombre + "%0d%0a" _
                        + txtapellidos + "%0d%0a" + txttelefono + "%0d%0a" + txtemail + "%0d%0a" _
                        + txtnumserie + "%0d%0a" + txtmodelo + "%0d%0a" + txtobservacion + "%0d%0a" _
                        + txmensaje

            ' Appends subject and body as query parameters to the mailto URI, giving the
            ' recipient, subject and text for the mail client to prefill.
            txtfinal = txtfinal + " ?subject=" + txtasunto + " &body=" + txtmensaje2

            ' The shell passes the URI to the default mail client, which only opens a prefilled
            ' message; this code does not send anything itself.
            System.Diagnostics.Process.Start(txtfinal)
            mensaje(frase2, "A", frase0, respuesta)
            ' Hide keeps the instance, so the typed values are still there if the form is shown
            ' again.
            Me.Hide()
        End If
        ' Stops the success path from falling through into the error label.
        Exit Sub
200:
        mensaje(frase3, "A", frase0, respuesta)
    End Sub
    Private Sub cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.Click
        Me.Hide()
    End Sub
    Private Sub genfichero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles genfichero.Click
        Dim txtobra, txtcp, txtpoblacion, txtmensaje1, txtnombre, txtapellidos, txttelefono, txtprovincia As String
        Dim txtnumserie, txtmodelo As String
        Dim txtemail, txtmensaje, txtmensaje2, txtempresa, txtobservacion As String
        Dim malu As Integer
        ' Same required-field rule as registrar, so both outputs always carry the same mandatory
        ' data.
        If Trim(nomempre.Text) = "" Or Trim(nombre.Text) = "" Or Trim(telefono.Text) = "" Or _
            Trim(email.Text) = "" Or Trim(Text1.Text) = "" Or Trim(Text2.Text) = "" Or Trim(Text3.Text) = "" _
            Or Trim(provincia.Text) = "" Or Trim(apellidos.Text) = "" Or Trim(numserie.Text) = "" Or Trim(modelo.Text) = "" Then
            mensaje(frase1, "A", frase0, respuesta)
        Else
            ' The lines match the mail body field for field, but are written as plain text without
            ' URL encoding.
            txtmensaje1 = "Solicito registrarme con los siguientes datos:"
            txtempresa = "Nombre empresa  =  " + nomempre.Text
            txtobra = "Obra  =  " + obra.Text
            txtcp = "CP  =  " + CP.Text
            txtpoblacion = "Población  =  " + poblacion.Text
            txtprovincia = "Provincia  =  " + provincia.Text
            txtnombre = "Nombre  =  " + nombre.Text
            txtapellidos = "Apellidos  =  " + apellidos.Text
            txttelefono = "Teléfono  =  " + telefono.Text
            txtemail = "e_mail  =  " + email.Text
            txtnumserie = "Nº serie controladora  =  " + numserie.Text
            txtmodelo = "Modelo controladora  =  " + modelo.Text
            txtobservacion = "Observaciones  =  " + observacion.Text
            txtmensaje = "Identificador  =  " + Text1.Text + "  " + Text2.Text + "  " + Text3.Text
            ' FreeFile hands out the next unused file number; FileClose below releases it and
            ' flushes the lines to disk.
            malu = FreeFile()
            ' OpenMode.Output creates the file or overwrites an earlier one. It writes the same
            ' lines as the mail body, one per PrintLine. It goes beside the program (as Data.clv):
            ' a drive root such as c:\ exists only on Windows.
            FileOpen(malu, direccionbase & "\registro.txt", OpenMode.Output)
            PrintLine(malu, txtmensaje1)
            PrintLine(malu, txtempresa)
            PrintLine(malu, txtobra)
            PrintLine(malu, txtcp)
            PrintLine(malu, txtpoblacion)
            PrintLine(malu, txtprovincia)
            PrintLine(malu, txtnombre)
            PrintLine(malu, txtapellidos)
            PrintLine(malu, txttelefono)
            PrintLine(malu, txtemail)
            PrintLine(malu, txtnumserie)
            PrintLine(malu, txtmodelo)
            PrintLine(malu, txtobservacion)
            PrintLine(malu, txtmensaje)
            FileClose(malu)
            mensaje(frase4, "A", frase0, respuesta)
            Me.Hide()
        End If
    End Sub
    ''' <summary>
    ''' Opens a new message to the address chosen by formatover, with no subject or body.
    ''' </summary>
    Private Sub conexion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles conexion.Click
        Dim txtemail, txtmensaje, txtfinal As String
        If formatover = 1 Then
            txtfinal = "mailto:registro@fabricante.example"
            txtmensaje = " registro DATACONVERT"
            txtemail = "    "
            System.Diagnostics.Process.Start("mailto:registro@fabricante.example")
        Else
            txtfinal = "mailto:registro@distribuidor.example"
            txtmensaje = " registro OFFICE SOFTWARE"
            txtemail = "    "
            System.Diagnostics.Process.Start("mailto:registro@distribuidor.example")
        End If
    End Sub

    ''' <summary>
    ''' controla must run first because it fills cadena1..cadena3; the boxes then show these raw
    ''' eight-character values, while encrip's shifted results go to vcadena1..vcadena3.
    ''' </summary>
    Private Sub obtener_identificador()
        Dim cadena5, cadena6, cadena7 As String
        controla()
        sustitucion(cadena1)
        ' Takes characters 5,2,6,1,8,4,3,7 in that order, e.g. "ABCDEFGH" becomes "EBFAHDCG"; a
        ' value shorter than eight characters would give a shorter result.
        cadena5 = Mid(cadena1, 5, 1) + Mid(cadena1, 2, 1) + Mid(cadena1, 6, 1) + Mid(cadena1, 1, 1) + Mid(cadena1, 8, 1) + Mid(cadena1, 4, 1) + Mid(cadena1, 3, 1) + Mid(cadena1, 7, 1)
        sustitucion(cadena2)
        cadena6 = Mid(cadena2, 5, 1) + Mid(cadena2, 2, 1) + Mid(cadena2, 6, 1) + Mid(cadena2, 1, 1) + Mid(cadena2, 8, 1) + Mid(cadena2, 4, 1) + Mid(cadena2, 3, 1) + Mid(cadena2, 7, 1)
        sustitucion(cadena3)
        cadena7 = Mid(cadena3, 5, 1) + Mid(cadena3, 2, 1) + Mid(cadena3, 6, 1) + Mid(cadena3, 1, 1) + Mid(cadena3, 8, 1) + Mid(cadena3, 4, 1) + Mid(cadena3, 3, 1) + Mid(cadena3, 7, 1)
        Text1.Text = cadena5
        Text2.Text = cadena6
        Text3.Text = cadena7

    End Sub
    ''' <summary>
    ''' Gathers three hardware values through WMI, encodes each with encrip into vcadena1..vcadena3
    ''' and leaves the padded raw values in cadena1..cadena3.
    ''' </summary>
    Private Sub controla()
        Dim cadport As String = ""
        Dim FilaObjeto As ManagementObject
        Dim port As String = "C"
        ' The WMI object path names the logical disk whose DeviceID is "C:"; its properties load
        ' only once Get is called below.
        FilaObjeto = New ManagementObject("win32_logicaldisk.deviceid=""" & port & ":""")

        Dim EspacioTotal As Integer
        Dim cadena As String = ""
        Dim linea1 As String
        Dim propiedad As String
        Dim txtcadena As String
        Dim strBIOSader As String
        'obtenemos el nombre dela maquina a traves de la
        'variable de entorno del sistema %ComputerName%
        linea1 = Environment.MachineName.ToString()

        'Ingreso a los datos del elemento(siemore vale para consultar)
        FilaObjeto.Get()

        'obtenemos el serial de un disco duro
        If (FilaObjeto("VolumeSerialNumber") IsNot Nothing) Then

            propiedad = FilaObjeto("VolumeSerialNumber").ToString()
        Else
            propiedad = "No Information Avalaible"
        End If
        strBIOSader = propiedad
        'Creamos objetos para acceso a la maquina
        Dim listaMemoria2 As New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_BaseBoard")

        'Contador de iteraciones
        EspacioTotal = 0

        ' Only the first baseboard row is read. The counter rises before the read, so if that row
        ' throws, for example on a missing property, the Catch skips it and later rows are still
        ' ignored, leaving both values empty.
        For Each BIOS As ManagementObject In listaMemoria2.Get()
            Try
                EspacioTotal += 1
                If (EspacioTotal = 1) Then
                    cadport = BIOS.GetPropertyValue("SerialNumber").ToString()
                    cadena = BIOS.GetPropertyValue("Product").ToString()
                End If
            Catch
            End Try
        Next

        ' Cleared so each encrip call below fills only its own slot.
        cadena1 = ""
        cadena2 = ""
        cadena3 = ""
        txtcadena = Trim(linea1)
        ' posi, which is not declared here, picks the encrip branch; each call replaces txtcadena
        ' by reference with the shifted text, and that text is copied to the matching vcadena.
        posi = 1
        encrip(txtcadena, posi, cadena1, cadena2, cadena3)
        vcadena1 = txtcadena
        txtcadena = Trim(strBIOSader)
        posi = 2
        encrip(txtcadena, posi, cadena1, cadena2, cadena3)
        vcadena2 = txtcadena
        ' An empty board serial, or the all-zero one, is treated as missing, and the board's
        ' product name is used for the third part instead.
        If cadport <> "" And cadport <> "00000000" Then
            txtcadena = Trim(cadport)
            posi = 3
            encrip(txtcadena, posi, cadena1, cadena2, cadena3)
            vcadena3 = txtcadena
        Else
            txtcadena = Trim(cadena)
            posi = 3
            encrip(txtcadena, posi, cadena1, cadena2, cadena3)
            vcadena3 = txtcadena
        End If

    End Sub
    ''' <summary>
    ''' For tipo 1 to 3 the input is cut or padded to exactly eight characters, stored in the
    ''' matching cadena argument, then shifted character by character. The shifted result replaces
    ''' cadena; any other tipo leaves resul empty, so cadena becomes "".
    ''' </summary>
    Private Sub encrip(ByRef cadena As String, ByVal tipo As Integer, ByRef cadena1 As String, ByRef cadena2 As String, ByRef cadena3 As String)
        Dim n, acum As Integer
        Dim resul As String = ""
        Dim carac As String
        Dim ascrlt As Integer
        If tipo = 1 Then
            If Len(cadena) >= 8 Then
                cadena = Mid(cadena, 1, 8)
            Else
                ' Padding adds fixed characters until the length is eight: "PC" becomes
                ' "PC14accc", and an empty name becomes "14accccc".
                cadena = cadena + "1"
                If Len(cadena) < 8 Then cadena = cadena + "4"
                If Len(cadena) < 8 Then cadena = cadena + "a"
                Do While Len(cadena) < 8
                    cadena = cadena + "c"
                Loop
            End If
            resul = ""
            cadena1 = cadena
            For n = 1 To Len(cadena)
                carac = Mid(cadena, n, 1)
                acum = Asc(carac)
                ' And binds tighter than Or, so this is true for any character outside 0-9, A-Z
                ' and a-z, and such characters become "A" before the shift.
                If acum < Asc("0") Or acum > Asc("9") And acum < Asc("A") Or acum > Asc("Z") And acum < Asc("a") Or acum > Asc("z") Then
                    acum = Asc("A")
                End If
                ' The shift grows with the position: "A" at position 1 becomes 65+1+2 = 68, "D".
                ' Values that land outside the alphanumeric ranges are replaced by a letter plus
                ' the position, e.g. "Z" at position 1 gives 93, which becomes "b"+1 = "c". With n
                ' at most 8, every fallback stays a letter.
                acum = acum + n + 2
                If acum < Asc("0") Then acum = Asc("J") + n
                If acum > Asc("9") And acum < Asc("A") Then acum = Asc("H") + n
                If acum > Asc("Z") And acum < Asc("a") Then acum = Asc("b") + n
                If acum > Asc("z") Then acum = Asc("F") + n
                resul = resul + Chr(acum)
            Next
        End If
        If tipo = 2 Then
            If Len(cadena) >= 8 Then
                cadena = Mid(cadena, 1, 8)
            Else
                cadena = cadena + "2"
                If Len(cadena) < 8 Then cadena = cadena + "1"
                If Len(cadena) < 8 Then cadena = cadena + "a"
                Do While Len(cadena) < 8
                    cadena = cadena + "R"
                Loop
            End If
            resul = ""
            cadena2 = cadena
            For n = 1 To Len(cadena)
                carac = Mid(cadena, n, 1)
                acum = Asc(carac)
                If acum < Asc("0") Or acum > Asc("9") And acum < Asc("A") Or acum > Asc("Z") And acum < Asc("a") Or acum > Asc("z") Then
                    acum = Asc("A")
                End If
                ' Same scheme as tipo 1, with the shift one higher and different fallback letters,
                ' so equal inputs give different outputs in each part.
                acum = acum + n + 3
                If acum < Asc("0") Then acum = Asc("B") + n
                If acum > Asc("9") And acum < Asc("A") Then acum = Asc("F") + n
                If acum > Asc("Z") And acum < Asc("a") Then acum = Asc("a") + n
                If acum > Asc("z") Then acum = Asc("C") + n
                resul = resul + Chr(acum)
            Next
        End If

        If tipo = 3 Then
            If Len(cadena) >= 8 Then
                cadena = Mid(cadena, 1, 8)
            Else
                cadena = cadena + "2"
                If Len(cadena) < 8 Then cadena = cadena + "2"
                If Len(cadena) < 8 Then cadena = cadena + "c"
                Do While Len(cadena) < 8
                    cadena = cadena + "3"
                Loop
            End If
            resul = ""
            cadena3 = cadena
            For n = 1 To Len(cadena)
                carac = Mid(cadena, n, 1)
                acum = Asc(carac)
                If acum < Asc("0") Or acum > Asc("9") And acum < Asc("A") Or acum > Asc("Z") And acum < Asc("a") Or acum > Asc("z") Then
                    acum = Asc("A")
                End If
                ' Same shift as tipo 2 but other fallback letters; with n at most 8, "c"+8 is "k"
                ' and "D"+8 is "L", so the output stays alphanumeric.
                acum = acum + n + 3
                If acum < Asc("0") Then acum = Asc("J") + n
                If acum > Asc("9") And acum < Asc("A") Then acum = Asc("G") + n
                If acum > Asc("Z") And acum < Asc("a") Then acum = Asc("c") + n
                If acum > Asc("z") Then acum = Asc("D") + n
                resul = resul + Chr(acum)
            Next
        End If
        ' Passes the shifted text back to the caller through the ByRef argument.
        cadena = resul
    End Sub
    ''' <summary>
    ''' The Mid statement replaces characters in place without changing the length: "-" becomes "*"
    ''' and "." becomes "$", e.g. "AB-C.D" becomes "AB*C$D".
    ''' </summary>
    Private Sub sustitucion(ByRef palabra As String)
        Dim n As Integer
        For n = 1 To Len(palabra)
            If Mid(palabra, n, 1) = "-" Then
                Mid(palabra, n, 1) = "*"
            End If
            If Mid(palabra, n, 1) = "." Then
                Mid(palabra, n, 1) = "$"
            End If
        Next
    End Sub


    Private Sub cambioPRO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cambioPRO.Click
        Panel2.Focus()
        ' ShowDialog blocks this form until the other form closes.
        FormActivaPRO.ShowDialog()
    End Sub

    Private Sub activaER_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles activaER.Click
        Panel2.Focus()
        FormactivaEjeRegre.ShowDialog()
    End Sub

    ''' <summary>
    ''' Each button pairs MouseMove, which shows boto_2 with dark red text, with MouseLeave, which
    ''' restores AAboton and white only while the button is enabled, so a disabled button keeps its
    ''' grey boto_3 image.
    ''' </summary>
    Private Sub registrar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles registrar.MouseLeave
        If registrar.Enabled Then
            registrar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            registrar.ForeColor = Color.White
        End If
    End Sub

    Private Sub registrar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles registrar.MouseMove
        registrar.BackgroundImage = My.Resources.boto_2
        registrar.ForeColor = Color.DarkRed
    End Sub

    Private Sub genfichero_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles genfichero.MouseLeave
        If genfichero.Enabled Then
            genfichero.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            genfichero.ForeColor = Color.White
        End If
    End Sub

    Private Sub genfichero_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles genfichero.MouseMove
        genfichero.BackgroundImage = My.Resources.boto_2
        genfichero.ForeColor = Color.DarkRed
    End Sub

    Private Sub cancelar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelar.MouseLeave
        If cancelar.Enabled Then
            cancelar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            cancelar.ForeColor = Color.White
        End If
    End Sub

    Private Sub cancelar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cancelar.MouseMove
        cancelar.BackgroundImage = My.Resources.boto_2
        cancelar.ForeColor = Color.DarkRed
    End Sub

    ''' <summary>
    ''' Moving over the form's own surface takes focus off the buttons by giving it to Panel2.
    ''' </summary>
    Private Sub formregistro_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Panel2.Focus()
    End Sub

    Private Sub cambioPRO_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cambioPRO.MouseLeave
        If cambioPRO.Enabled Then
            cambioPRO.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            cambioPRO.ForeColor = Color.White
        End If
    End Sub

    Private Sub cambioPRO_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cambioPRO.MouseMove
        cambioPRO.BackgroundImage = My.Resources.boto_2
        cambioPRO.ForeColor = Color.DarkRed
    End Sub

    Private Sub activaER_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles activaER.MouseLeave
        If activaER.Enabled Then
            activaER.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            activaER.ForeColor = Color.White
        End If
    End Sub

    Private Sub activaER_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles activaER.MouseMove
        activaER.BackgroundImage = My.Resources.boto_2
        activaER.ForeColor = Color.DarkRed
    End Sub

End Class
