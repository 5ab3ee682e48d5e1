' Writes one DXF ARC entity to the open DXF file as group-code and value line pairs, turns layer
' names into uppercase with underscores, and handles the form's file choices. One choice picks the
' output DXF; the other picks a background DXF to import, and that file's folder is remembered in
' record 8 of dataconvert.cfg. Before the background dialog opens, vcadena3 and vcadena2 are set
' to record whether to import and whether to add to or replace a loaded background. importar then
' puts the chosen path in vcadena4 and closes the form. The remaining handlers swap hover images
' and colours and enable dependent controls.
Partial Public Class Formdxf_plan
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------------------
    Private Sub RUT_ARCO()
        ' Each centre coordinate, the radius and both angles are turned into text with Str, which
        ' always uses a period as decimal separator and puts a leading space before non-negative
        ' numbers (Str(12.5) gives " 12.5"). Each text then goes through rutpunto before it is
        ' written.
        xx1p = Str(xx1)
        rutpunto(xx1p)
        yy1p = Str(yy1)
        rutpunto(yy1p)
        zz1p = Str(zz1)
        rutpunto(zz1p)
        radiop = Str(radioarc)
        rutpunto(radiop)
        anginip = Str(ang1)
        rutpunto(anginip)
        angfinp = Str(ang2)
        rutpunto(angfinp)
        ' The shared counter is raised before it is written under group 5, so every arc written
        ' here gets a value one higher than the last entity that used incremento.
        incremento = incremento + 1
        ' DXF is written as line pairs, a group code line followed by its value line; code 0 opens
        ' a new entity, so the order of pairs below builds the ARC record and must not be changed.
        ' linea takes both numbers and strings and is printed as text.
        linea = 0
        PrintLine(numfichdxf, linea)
        linea = "ARC"
        PrintLine(numfichdxf, linea)
        linea = 5 ' entity handle//identificador único de entidad en formato hexadecimal
        PrintLine(numfichdxf, linea)
        linea = Str(incremento)
        PrintLine(numfichdxf, linea)
        linea = 330  '//owner handle//son las siglas de identificación de la BLOCK_RECORD que la contiene.
        PrintLine(numfichdxf, linea)
        ' Every arc gets the same fixed owner handle "1F".
        linea = "1F"
        PrintLine(numfichdxf, linea)
        linea = 100  'BLOQUE BÁSICO DE DEFINICIÓN DE UNA ENTIDAD
        PrintLine(numfichdxf, linea)
        linea = "AcDbEntity"
        PrintLine(numfichdxf, linea)
        linea = 8   ' CAPA donde esta el arco
        PrintLine(numfichdxf, linea)
        ' The layer name written under group 8 comes from cap as it stands.
        linea = cap
        PrintLine(numfichdxf, linea)
        linea = 100  'SUBCLASE QUE CONTIENE INFORMACIÓN SOBRE UN CÍRCULO
        PrintLine(numfichdxf, linea)
        linea = "AcDbCircle"
        PrintLine(numfichdxf, linea)
        ' Codes 10, 20 and 30 carry the centre X, Y and Z. The radius must stay after the
        ' AcDbCircle marker and the angles after the AcDbArc marker, because each group belongs to
        ' its subclass.
        linea = 10
        PrintLine(numfichdxf, linea)
        linea = xx1p
        PrintLine(numfichdxf, linea)
        linea = 20
        PrintLine(numfichdxf, linea)
        linea = yy1p
        PrintLine(numfichdxf, linea)
        linea = 30
        PrintLine(numfichdxf, linea)
        linea = zz1p
        PrintLine(numfichdxf, linea)
        linea = 40  '//radio
        PrintLine(numfichdxf, linea)
        linea = radiop
        PrintLine(numfichdxf, linea)
        linea = 100  'SUBCLASE QUE CONTIENE INFORMACIÓN SOBRE UN ARCO
        PrintLine(numfichdxf, linea)
        linea = "AcDbArc"
        PrintLine(numfichdxf, linea)
        ' Following DXF convention, the arc runs counterclockwise from the start angle to the end
        ' angle in degrees. For example, ang1 = 0 and ang2 = 90 give a quarter arc from the +X
        ' axis to the +Y axis.
        linea = 50  'ángulo inicial del arco [deg; donde 360º = 2*PI RAD]
        PrintLine(numfichdxf, linea)
        linea = anginip
        PrintLine(numfichdxf, linea)
        linea = 51   'ángulo final del arco [deg]
        PrintLine(numfichdxf, linea)
        linea = angfinp
        PrintLine(numfichdxf, linea)

    End Sub
    '----------------------------------------------------------------------
    Private Sub DEPURA_NOMBRE()
        ' The name is uppercased, then each space is replaced in place by an underscore through
        ' the Mid statement, so "muro norte" becomes "MURO_NORTE". Other characters are left as
        ' they are, and an empty name skips the loop.
        nombrecap = UCase(nombrecap)

        For n = 1 To Len(nombrecap)
            If Mid(nombrecap, n, 1) = " " Then
                Mid(nombrecap, n, 1) = "_"
            End If
        Next
    End Sub
    '-----------------------------------------------------------------
    '******************************************************************************************
    '****************************************************** boton GEN **************************
    '******************************************************************************************

    Private Sub eligegen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligegen.Click
        dialogogen.Filter = "archivos gráfico(.dxf)|*.dxf"
        If dialogogen.ShowDialog() = DialogResult.OK Then
            ' The chosen path is kept in nomgentot and nomantmenu. After halla_solo_nom2 runs,
            ' solonom holds the text shown in nomgen.
            nomgentot = dialogogen.FileName
            nomantmenu = dialogogen.FileName
            halla_solo_nom2()

            nomgen.Text = solonom
        End If

    End Sub
    '********************************************************
    Private Sub mostrargrid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mostrargrid.CheckedChanged
        ' The axis combos can be used only while the grid is shown.
        If mostrargrid.Checked = False Then
            comboejex.Enabled = False
            comboejey.Enabled = False
        Else
            comboejex.Enabled = True
            comboejey.Enabled = True

        End If
    End Sub
    '****************************************************
    Private Sub mostrartexto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    '******************************************************************************************
    '****************************************************** colores para botones  **************************
    '******************************************************************************************
    Private Sub eligegen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligegen.MouseLeave
        ' Leaving the button restores the image whose resource name is held in AAcarpeta, looked
        ' up by name. Hovering shows carpeta_2.
        eligegen.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta) ''tb carpeta
    End Sub

    Private Sub eligegen_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligegen.MouseMove
        eligegen.BackgroundImage = My.Resources.carpeta_2
    End Sub
    '******************************************************************************************
    '****************************************************** boton generar  **************************
    '******************************************************************************************
    Private Sub generar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles generar.MouseLeave
        ' The normal look comes back only when the button is enabled, so a disabled button keeps
        ' its look on leave. MouseMove sets the hover look whether or not the button is enabled.
        If generar.Enabled = True Then
            generar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            generar.ForeColor = Color.White
        End If
    End Sub

    Private Sub generar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles generar.MouseMove

        generar.BackgroundImage = My.Resources.boto_2
        generar.ForeColor = Color.DarkRed
    End Sub
    '******************************************************************************************
    '****************************************************** boton salir  **************************
    '******************************************************************************************
    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub

    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub
    '******************************************************************************************
    '****************************************************** radio_btom formato n decimales  **************************
    '******************************************************************************************
    Private Sub deci2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles deci2.MouseLeave
        ' While enabled, deci2 and deci3 show orange text on hover and white text on leave.
        If deci2.Enabled = True Then
            deci2.ForeColor = Color.White

        End If

    End Sub

    Private Sub deci2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles deci2.MouseMove
        If deci2.Enabled = True Then
            deci2.ForeColor = Color.Orange

        End If
    End Sub
    Private Sub deci3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles deci3.MouseLeave
        If deci3.Enabled = True Then
            deci3.ForeColor = Color.White

        End If
    End Sub

    Private Sub deci3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles deci3.MouseMove
        If deci3.Enabled = True Then
            deci3.ForeColor = Color.Orange

        End If
    End Sub
    '******************************************************************************************
    '****************************************************** inhabilita? panel  **************************
    '******************************************************************************************
    Private Sub Formdxf_plan_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Any mouse movement over the form itself moves focus to Panel1.
        Panel1.Focus()

    End Sub
    '******************************************************************************************
    '****************************************************** PKPk2 y PKP3 radio_btom formato n decimales  **************************
    '******************************************************************************************
    Private Sub Checkpkp2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Checkpkp3 can be used only while Checkpkp2 is checked. Unchecking Checkpkp2 also clears
        ' Checkpkp3, so it cannot stay checked while disabled.
        If Checkpkp2.Checked = True Then
            Checkpkp3.Enabled = True
        End If
        If Checkpkp2.Checked = False Then
            Checkpkp3.Enabled = False
            Checkpkp3.Checked = False
        End If
    End Sub


    '******************************************************************************************
    '****************************************************** elige fondo  **************************
    '******************************************************************************************
    Private Sub eligefondo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eligefondo.Click
        Dim miregistro2 As New regisconfig
        Dim ll, num As Integer
        Dim direcdxf, ddrs As String


        ' When a background is already loaded, mensaje asks the user. Answer 6 means add, 7 means
        ' replace, and 8 sets importarNO and leaves before any dialog or file access. Any other
        ' answer keeps the earlier vcadena3 and vcadena2 values and goes on. With no background
        ' loaded, the choice defaults to import and add.
        If vcadena1 = "fondoplantacargadoSI" Then
            mensaje(frase4, "ASC", frase0, respuesta)
            If respuesta = 6 Then
                vcadena3 = "importarSI"
                vcadena2 = "añadir"
            End If
            If respuesta = 7 Then
                vcadena3 = "importarSI"
                vcadena2 = "sustituir"
            End If
            If respuesta = 8 Then

                vcadena3 = "importarNO"

                Exit Sub
            End If


        Else
            vcadena3 = "importarSI"
            vcadena2 = "añadir"

        End If

        ' The config file is opened for random access with a record length equal to Len of a
        ' regisconfig record. Field cs3 of record 8 holds the last background folder, which
        ' becomes the dialog's starting directory.
        ll = Len(miregistro2)
        num = FreeFile()
        FileOpen(num, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , ll)
        FileGet(num, miregistro2, 8)
        ddrs = Trim(miregistro2.cs3)
        FileClose(num)

        Panel1.Focus()
        ' Reset clears settings left over from earlier use of the dialog before the folder and
        ' filter are set again.
        dialogofondo.Reset()
        dialogofondo.InitialDirectory = ddrs
        dialogofondo.Filter = "dibujo(.dxf)|*.dxf"
        If dialogofondo.ShowDialog() = Windows.Forms.DialogResult.OK Then
            direcdxf = dialogofondo.FileName
            ' nomantmenu is loaded with the chosen file before halla_solo_path runs, and its
            ' result solopath becomes the folder to remember.
            nomantmenu = direcdxf
            halla_solo_path()
            ddrs = solopath

            nomDXFimport.Text = direcdxf
            ' Record 8 is read again and only cs3 is replaced before the record is written back,
            ' so the other fields of that record keep their values.
            ll = Len(miregistro2)
            num = FreeFile()

            FileOpen(num, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , ll)
            FileGet(num, miregistro2, 8)
            miregistro2.cs3 = Trim(ddrs)
            FilePut(num, miregistro2, 8)
            FileClose(num)

        End If
    End Sub
    '*************************************************************
    Private Sub importar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles importar.Click
        ' The path is placed in vcadena4 before the form hides and closes, because it is the only
        ' value this handler passes on.
        vcadena4 = nomDXFimport.Text
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub nomDXFimport_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nomDXFimport.TextChanged

        ' importar becomes enabled once the path box holds non-blank text. Clearing the box later
        ' does not disable it again.
        If Trim(nomDXFimport.Text) <> "" Then
            importar.Enabled = True
            importar.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
            importar.ForeColor = Color.White

        End If

    End Sub


    Private Sub eligefondo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles eligefondo.MouseLeave
        ' Hover images change only while eligefondo is enabled.
        If eligefondo.Enabled = True Then
            eligefondo.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta) ''tb carpeta

        End If
    End Sub

    Private Sub eligefondo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles eligefondo.MouseMove
        If eligefondo.Enabled = True Then
            eligefondo.BackgroundImage = My.Resources.carpeta_2
        End If
    End Sub

End Class
