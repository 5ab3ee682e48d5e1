Imports System.IO
Imports System.Drawing

''' <summary>
''' Configuration jobs of Form4iconos (tolerances, graphics, coding, language), the settings file
''' dataconvert.cfg that configuraciones_tolerancias writes on a new machine, and the language
''' files read through cIniArray.
''' </summary>
Public Class ConfigTests

    Private Shared Function Registro(ByVal numero As Integer) As regisconfig
        Dim r As New regisconfig
        Dim n As Integer = FreeFile()
        FileOpen(n, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, , Len(r))
        FileGet(n, r, numero)
        FileClose(n)
        Return r
    End Function

    ''' <summary>Closes the first modal form of type T that opens, after running accion on it.</summary>
    Private Shared Sub AlAbrir(Of T As Form)(ByVal accion As Action(Of T))
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If TypeOf f Is T AndAlso f.Visible Then
                                           reloj.Stop()
                                           accion(DirectCast(f, T))
                                           Exit For
                                       End If
                                   Next
                               End Sub
        reloj.Start()
    End Sub

    <Fact>
    Public Sub Tolerancias_aplicar_guarda_los_registros_que_leen_los_calculos()
        Programa.Arrancar()
        vcadena4 = "datosCD/CI"
        Dim f = Data_Convert.My.MyProject.Forms.FormCFG_2
        f.Show()
        Assert.Equal(1, f.TabControl1.SelectedIndex)
        f.TextTolDist.Text = "0.025"
        f.TextTolHz.Text = "0.002"
        f.TextToleX.Text = "0.004"
        f.TextTolePK.Text = "0.03"
        f.aplicar.PerformClick()
        Assert.False(f.Visible)

        ' configuraciones_tolerancias keeps an existing file; the readers find the new values.
        configuraciones_tolerancias()
        Assert.Equal(0.025, Registro(46).cd1)
        Assert.Equal(0.002, Registro(46).cd2)
        Assert.Equal(0.004, Registro(35).cd1)
        Assert.Equal(0.03, Registro(36).cd1)
        f.Show()
        Assert.Equal("0.025", f.TextTolDist.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub Un_equipo_nuevo_recibe_el_fichero_de_configuracion_con_los_valores_del_programa()
        Programa.Arrancar()
        File.Delete(direccionbase & "\dataconvert.cfg")
        configuraciones_tolerancias()

        Assert.Equal("español", idioma)
        Assert.Equal("español", Trim(Registro(50).cs1))
        Assert.Equal(1, Registro(3).ci2)
        Assert.Equal(0.01, Registro(46).cd1)
        Assert.Equal(0.001, Registro(46).cd3)
        Assert.Equal(0.005, Registro(35).cd2)
        Assert.Equal(Color.Black.ToArgb, CInt(Registro(5).cd1))
        Assert.Equal("I", Trim(Registro(48).cs1))
        Dim f = Data_Convert.My.MyProject.Forms.FormCFG_2
        vcadena4 = ""
        f.Show()
        Assert.Equal(0, f.TabControl1.SelectedIndex)
        Assert.Equal("0.005", f.TextToleAz.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub Graficos_aplicar_y_restablecer_guardan_los_colores()
        Programa.Arrancar()
        vcadena4 = "seccion"
        Dim f = Data_Convert.My.MyProject.Forms.FormCFG
        f.Show()
        Assert.Equal(3, f.TabControl1.SelectedIndex)
        f.colfondos.BackColor = Color.Blue
        f.aplicar.PerformClick()
        Assert.Equal(Color.Blue.ToArgb, CInt(Registro(5).cd1))

        f.Show()
        f.restablecers.PerformClick()
        Assert.Equal(Color.Black.ToArgb, f.colfondos.BackColor.ToArgb)
        f.aplicar.PerformClick()
        Assert.Equal(Color.Black.ToArgb, CInt(Registro(5).cd1))
        Assert.Equal(Color.Lime.ToArgb, CInt(Registro(6).cd3))
        f.Show()
        f.Close()
    End Sub

    <Fact>
    Public Sub Codificacion_importa_un_fichero_ascii_y_elige_el_tipo_de_linea()
        Programa.Arrancar()
        Dim origen As String = direccionbase & "\codigos_prueba.txt"
        Dim destino As String = direccionbase & "\codigos_prueba.cod"
        File.WriteAllLines(Path.Combine(direccionbase, "codigos_prueba.txt"), {"P1,EJES,2,7,BLQ1,", "MU,MUROS,3,,,"})
        File.Delete(Path.Combine(direccionbase, "codigos_prueba.cod"))
        Dim f = Data_Convert.My.MyProject.Forms.FormCFG_3
        f.Show()
        AlAbrir(Of selec_cod)(Sub(s)
                                  s.nomASC.Text = origen
                                  s.nomCOD.Text = destino
                                  s.aceptar.PerformClick()
                              End Sub)
        f.importar.PerformClick()

        Assert.Equal("P1", f.Datagrid1.Item(0, 0).Value)
        Assert.Equal("EJES", f.Datagrid1.Item(1, 0).Value)
        Assert.Equal("2", f.Datagrid1.Item(2, 0).Value)
        Assert.Equal("BLQ1", f.Datagrid1.Item(4, 0).Value)
        ' The empty colour field keeps its place as 0.
        Assert.Equal("0", f.Datagrid1.Item(3, 1).Value)
        Assert.Equal("P1,EJES,2,7,BLQ1", File.ReadAllLines(Path.Combine(direccionbase, "codigos_prueba.cod"))(2))


        ' vent_tipolinea hands the line type in and out through vcadena4.
        vcadena4 = "2"
        AlAbrir(Of vent_tipolinea)(Sub(v)
                                       Assert.Equal(1, v.List1.SelectedIndex)
                                       v.List1.SelectedIndex = 4
                                       v.aceptar.PerformClick()
                                   End Sub)
        Data_Convert.My.MyProject.Forms.vent_tipolinea.ShowDialog()
        Assert.Equal("5", Trim(vcadena4))
        FileClose()
        f.Hide()
    End Sub

    <Fact>
    Public Sub Idioma_ingles_cambia_los_textos_de_los_formularios()
        Programa.Arrancar()
        Try
            Dim f = Data_Convert.My.MyProject.Forms.FormIdiomaCFG
            f.Show()
            f.opcioningles.Checked = True
            f.salir.PerformClick()
            Assert.Equal("ingles", idioma)
            Assert.Equal("ingles", Trim(Registro(50).cs1))
            Assert.Equal("Tolerances", Data_Convert.My.MyProject.Forms.Form4iconos.Label1.Text)
            Dim t = Data_Convert.My.MyProject.Forms.FormCFG_2
            t.Show()
            Assert.Equal("Distance (m)", t.Label6.Text)
            Assert.Equal("Apply", t.aplicar.Text)
            t.Close()
        Finally
            Dim f = Data_Convert.My.MyProject.Forms.FormIdiomaCFG
            f.Show()
            f.opcionespañol.Checked = True
            f.salir.PerformClick()
        End Try
        Assert.Equal("Tolerancias", Data_Convert.My.MyProject.Forms.Form4iconos.Label1.Text)
    End Sub

    <Fact>
    Public Sub IniGet_lee_grupo_y_clave_sin_mayusculas_y_respeta_los_espacios_entre_comillas()
        Dim fichero As String = Path.Combine(Path.GetTempPath(), "cfg_prueba.ini")
        File.WriteAllLines(fichero, {"; comentario", "[Uno]", "Clave = valor con acentos: ñ á", "frase1="" del fichero """, "", "[Dos]", "clave=otro"}, New System.Text.UTF8Encoding(False))
        Dim ini As New cIniArray
        Assert.Equal("valor con acentos: ñ á", ini.IniGet(fichero, "uno", "CLAVE", ""))
        Assert.Equal(" del fichero ", ini.IniGet(fichero, "Uno", " frase1", ""))
        Assert.Equal("otro", ini.IniGet(fichero, "Dos", "clave", ""))
        Assert.Equal("nada", ini.IniGet(fichero, "Dos", "falta", "nada"))
        Assert.Equal("", ini.IniGet(fichero & ".no", "Uno", "Clave", ""))
    End Sub

    <Fact>
    Public Sub IniWrite_crea_el_fichero_sustituye_la_clave_y_añade_grupos()
        Dim fichero As String = Path.Combine(Path.GetTempPath(), "cfg_param.txt")
        File.Delete(fichero)
        Dim ini As New cIniArray
        ini.IniWrite(fichero, "ParamFile", "DatFile", "c:\datos\a.dat")
        ini.IniWrite(fichero, "ParamFile", "ObsFile", "c:\rinex\a")
        ini.IniWrite(fichero, "ParamFile", "DatFile", "c:\datos\b.dat")
        ini.IniWrite(fichero, "Otro", "x", "1")
        Assert.Equal({"[ParamFile]", "DatFile=c:\datos\b.dat", "ObsFile=c:\rinex\a", "[Otro]", "x=1"}, File.ReadAllLines(fichero))
    End Sub

    <Fact>
    Public Sub Los_dos_ficheros_de_idioma_tienen_las_mismas_claves_y_ningun_texto_vacio()
        Dim claves As New Dictionary(Of String, List(Of String))
        For Each nombre In {"ES.ini", "GB.ini"}
            Dim lista As New List(Of String)
            Dim grupo As String = ""
            For Each linea In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "idiomas", nombre))
                If linea.StartsWith("[") Then grupo = linea
                If linea.Contains("=") And Not linea.StartsWith(";") Then
                    Dim valor As String = linea.Substring(linea.IndexOf("=") + 1)
                    Assert.False(valor.Trim() = "" Or valor = """""", nombre & " " & grupo & " " & linea)
                    lista.Add(grupo & linea.Substring(0, linea.IndexOf("=")))
                End If
            Next
            claves(nombre) = lista
        Next
        Assert.True(claves("ES.ini").Count > 2000)
        Assert.Equal(claves("ES.ini"), claves("GB.ini"))
        Dim ini As New cIniArray
        Assert.Equal("ingles", ini.IniGet(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "idiomas", "GB.ini"), "entra_clave", "idioma", ""))
    End Sub

End Class
