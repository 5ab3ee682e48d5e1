Imports System.IO

''' <summary>
''' The start with no key (the HASP stand-in finds none) and the registration path: formclave,
''' Data.clv and formregistro's request file.
''' </summary>
Public Class LicenceTests

    ''' <summary>
    ''' Starts the program on a new main form; each time formclave opens, the next action answers
    ''' it. Returns the menu once Load has ended.
    ''' </summary>
    Private Shared Function Arrancar(ByVal vistas As List(Of String), ByVal ParamArray respuestas As Action(Of formclave)()) As Form1iconos
        ' The application framework object, as the program's Main creates it.
        Dim aplicacion = Data_Convert.My.MyProject.Application
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If TypeOf f Is formclave AndAlso f.Visible Then
                                       Dim clave = DirectCast(f, formclave)
                                       vistas.Add(clave.identifitext2.Text)
                                       respuestas(vistas.Count - 1)(clave)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Dim menu As New Form1iconos
        menu.Show()
        t.Stop()
        Return menu
    End Function

    Private Shared Sub Apagados(ByVal menu As Form1iconos)
        ' As the message loop does once it is idle (the start enables the forms a dialog left disabled).
        Application.RaiseIdle(EventArgs.Empty)
        For Each icono As Button In {menu.transferico, menu.converpuntosico, menu.converejesico, menu.editor, menu.tunelico, menu.utilidadesico, menu.configuracionico}
            Assert.False(icono.Enabled, icono.Name)
        Next
        Assert.True(menu.ayuda.Enabled)
    End Sub

    <Fact>
    Public Sub Sin_llave_el_inicio_abre_formclave_con_el_codigo_de_peticion_y_cancelar_apaga_los_iconos()
        Dim vistas As New List(Of String)
        Dim menu = Arrancar(vistas, Sub(f) f.cancelar.PerformClick())
        Try
            Assert.Single(vistas)
            ' The request code comes from this machine: three groups of eight characters.
            Assert.Matches("^\S{8} - \S{8} - \S{8}$", vistas(0))
            Apagados(menu)
        Finally
            menu.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Una_clave_erronea_se_rechaza_y_Data_clv_no_se_acepta()
        Dim clv = Path.Combine(Application.StartupPath, "Data.clv")
        ' A forged file: with the machine's values missing, both keys the start builds would be "--".
        File.WriteAllText(clv, "--" & vbCrLf)
        Dim vistas As New List(Of String)
        Dim menu = Arrancar(vistas,
                            Sub(f)
                                f.textclave1.Text = "ABCD1234"
                                f.textclave2.Text = "EFGH5678"
                                f.Textclave3.Text = "IJKL9012"
                                f.aceptar.PerformClick()
                            End Sub,
                            Sub(f) f.cancelar.PerformClick())
        Try
            ' "--" was refused (formclave opened), then the typed key was stored and refused too.
            Assert.Equal(2, vistas.Count)
            Assert.Equal("EFGH5678-IJKL9012-ABCD1234", File.ReadAllLines(clv)(0))
            Apagados(menu)
        Finally
            menu.Close()
            File.Delete(clv)
        End Try
    End Sub

    <Fact>
    Public Sub El_fichero_de_peticion_lleva_los_datos_del_usuario_y_el_codigo()
        Programa.Arrancar()
        Dim codigo = Data_Convert.My.MyProject.Forms.formclave.identifitext2.Text
        Dim aviso As String = Nothing
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If TypeOf f Is Formmsgbox AndAlso f.Visible Then
                                       aviso = DirectCast(f, Formmsgbox).texto.Text
                                       DirectCast(f, Formmsgbox).boton1.PerformClick()
                                       Exit For
                                   End If
                               Next
                           End Sub
        ' As formclave's registrar does before it opens the form.
        vcadena1 = Trim(codigo)
        Dim r = Data_Convert.My.MyProject.Forms.formregistro
        r.Show()
        t.Start()
        ' A field missing: the request is refused with frase1 and no file is written.
        Dim fichero = Path.Combine(Application.StartupPath, "registro.txt")
        File.Delete(fichero)
        r.genfichero.PerformClick()
        Assert.Equal(leeretiqueta("Registro", "frase1"), aviso)
        Assert.False(File.Exists(fichero))

        r.nomempre.Text = "Topografía Norte SL"
        r.nombre.Text = "Ana"
        r.apellidos.Text = "García López"
        r.telefono.Text = "600111222"
        r.email.Text = "ana@example.com"
        r.provincia.Text = "Zaragoza"
        r.numserie.Text = "SN-4471"
        r.modelo.Text = "TSC3"
        r.genfichero.PerformClick()
        t.Stop()

        Dim lineas = File.ReadAllLines(fichero, System.Text.Encoding.Default)
        Assert.Contains("Nombre empresa  =  Topografía Norte SL", lineas)
        Assert.Contains("Apellidos  =  García López", lineas)
        Assert.Contains("Nº serie controladora  =  SN-4471", lineas)
        ' The identifier line holds the request code formclave showed, split in its three parts.
        Assert.Equal("Identificador  =  " & Join(codigo.Split("-"c), "  "), lineas(13))
        File.Delete(fichero)
    End Sub

End Class
