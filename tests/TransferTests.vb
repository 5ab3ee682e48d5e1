Imports System.IO

''' <summary>
''' FormTransfer with the data collector: the stand-in's device is the folder named by
''' DATACONVERT_DEVICE_DIR.
''' </summary>
Public Class TransferTests

    Private Const Dispositivo As String = "DATACONVERT_DEVICE_DIR"

    ''' <summary>Answers each message box (the program's and the system's) with its first button and keeps its text.</summary>
    Private Shared Function Responder(ByVal avisos As List(Of String)) As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If TypeOf f Is Formmsgbox AndAlso f.Visible Then
                                       avisos.Add(DirectCast(f, Formmsgbox).texto.Text)
                                       DirectCast(f, Formmsgbox).boton1.PerformClick()
                                       Exit For
                                   ElseIf f.GetType().FullName.EndsWith("+MessageBoxForm") AndAlso f.Visible Then
                                       ' MsgBox under Mono: its text lies in a private field.
                                       avisos.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                       f.Controls.OfType(Of Button)().First().PerformClick()
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Private Shared Function Carpeta(ByVal ParamArray ficheros As String()) As String
        Dim ruta = Path.Combine(Path.GetTempPath(), "lic" & Guid.NewGuid().ToString("N"))
        For Each fichero In ficheros
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(ruta, fichero)))
            File.WriteAllText(Path.Combine(ruta, fichero), fichero & ": 1001,4567.123,8901.456,102.5")
        Next
        Directory.CreateDirectory(ruta)
        Return ruta
    End Function

    ''' <summary>Stores the PC folder the form opens with (record 53 of dataconvert.cfg, as salir does).</summary>
    Private Shared Sub Ultima_carpeta_PC(ByVal ruta As String)
        Dim registro As New regisconfig
        Dim n = FreeFile()
        FileOpen(n, Path.Combine(Application.StartupPath, "dataconvert.cfg"), OpenMode.Random, OpenAccess.ReadWrite, , Len(registro))
        FileGet(n, registro, 53)
        registro.cs3 = ruta
        Microsoft.VisualBasic.FileSystem.FilePut(n, registro, 53)
        FileClose(n)
    End Sub

    Private Shared Function Nodo(ByVal nodos As TreeNodeCollection, ByVal texto As String) As TreeNode
        Return nodos.Cast(Of TreeNode).Single(Function(n) n.Text = texto)
    End Function

    ''' <summary>Every folder and file below raiz, relative to it, each file with its text.</summary>
    Private Shared Function Arbol(ByVal raiz As String) As String()
        Return Directory.GetFileSystemEntries(raiz, "*", SearchOption.AllDirectories).Select(Function(e) e.Substring(raiz.Length) & If(File.Exists(e), " " & File.ReadAllText(e), "")).OrderBy(Function(s) s).ToArray()
    End Function

    ''' <summary>
    ''' Opens the transfer as a user does, from the main menu's icon, with the collector connected
    ''' and the PC folder guardada saved (none by default: first use, the PC tree starts at the
    ''' drives). The job runs on the form, which is then left with its Exit button; message boxes
    ''' get their first button.
    ''' </summary>
    Private Shared Sub Transfiere(ByVal colector As String, ByVal avisos As List(Of String), ByVal trabajo As Action(Of FormTransfer), Optional ByVal guardada As String = "")
        Environment.SetEnvironmentVariable(Dispositivo, colector)
        Programa.Arrancar()
        Ultima_carpeta_PC(guardada)
        Dim t = Responder(avisos)
        Try
            Programa.DesdeMenu(Of FormTransfer)(Programa.Menu.transferico,
                Sub(f)
                    trabajo(f)
                    Pulsa(f.salir)
                End Sub)
        Finally
            t.Stop()
            Environment.SetEnvironmentVariable(Dispositivo, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The user picks the drive that holds the folder ruta (this machine's mounts decide which
    ''' drive comes first), goes down the PC tree to the folder, and opens it.
    ''' </summary>
    Private Shared Function CarpetaPC(ByVal f As FormTransfer, ByVal ruta As String) As TreeNode
        f.Combo2.SelectedItem = f.Combo2.Items.Cast(Of String).Where(Function(u) ruta.StartsWith(u)).OrderBy(Function(u) u.Length).Last()
        Dim carpeta = f.TreeView2.Nodes(0)
        For Each parte In ruta.Substring(f.Combo2.Text.Length).Split({Path.DirectorySeparatorChar}, StringSplitOptions.RemoveEmptyEntries)
            carpeta.Expand()
            carpeta = Nodo(carpeta.Nodes, parte)
        Next
        carpeta.Expand()
        Return carpeta
    End Function

    <Fact>
    Public Sub Lista_recibe_y_envia_carpetas_con_el_colector()
        Dim colector = Carpeta("Datos/obra1.txt", "Datos/obra2.txt")
        Dim pc = Carpeta("Replanteo/eje1.txt", "Replanteo/eje2.txt")
        Dim avisos As New List(Of String)
        Try
            Transfiere(colector, avisos,
                Sub(f)
                    Dim datos = Nodo(f.TreeView1.Nodes, "Datos")
                    Assert.Equal({"obra1.txt", "obra2.txt"}, datos.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(s) s))
                    Dim carpeta = CarpetaPC(f, pc)

                    ' Bring the collector's folder to the PC folder.
                    f.TreeView1.SelectedNode = datos
                    f.TreeView2.SelectedNode = carpeta
                    Pulsa(f.copia_dispPC)
                    For Each nombre In {"obra1.txt", "obra2.txt"}
                        Assert.Equal(File.ReadAllText(Path.Combine(colector, "Datos", nombre)), File.ReadAllText(Path.Combine(pc, "Datos", nombre)))
                    Next

                    ' Send the PC's folder into the collector's folder.
                    f.TreeView2.SelectedNode = Nodo(carpeta.Nodes, "Replanteo")
                    Pulsa(f.copia_PCdisp)
                    For Each nombre In {"eje1.txt", "eje2.txt"}
                        Assert.Equal(File.ReadAllText(Path.Combine(pc, "Replanteo", nombre)), File.ReadAllText(Path.Combine(colector, "Datos", "Replanteo", nombre)))
                    Next
                End Sub)
            Assert.Empty(avisos)
            Assert.True(Programa.Menu.transferico.Enabled)
            ' Opened again, the collector's tree shows each folder once.
            Transfiere(colector, avisos, Sub(f) Assert.Equal({"Datos"}, f.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)))
        Finally
            Directory.Delete(colector, True)
            Directory.Delete(pc, True)
        End Try
    End Sub

    <Fact>
    Public Sub Envia_y_sustituye_en_el_colector_una_carpeta_con_subcarpetas()
        Dim colector = Carpeta()
        Directory.CreateDirectory(Path.Combine(colector, "Obra"))
        Dim pc = Carpeta("Envio/r1.txt", "Envio/r2.txt", "Envio/Sub2/r3.txt", "Envio/Sub2/Sub3/r4.txt")
        Dim avisos As New List(Of String)
        Try
            Transfiere(colector, avisos,
                Sub(f)
                    f.TreeView1.SelectedNode = Nodo(f.TreeView1.Nodes, "Obra")
                    f.TreeView2.SelectedNode = Nodo(CarpetaPC(f, pc).Nodes, "Envio")
                    Pulsa(f.copia_PCdisp)
                    Assert.Equal(Arbol(pc), Arbol(Path.Combine(colector, "Obra")))
                    ' Again, answering Yes to replace the collector's folder: what it held goes.
                    File.WriteAllText(Path.Combine(colector, "Obra", "Envio", "viejo.txt"), "")
                    Pulsa(f.copia_PCdisp)
                End Sub)
            Assert.Equal({leeretiqueta("Transfer", "frase2")}, avisos)
            Assert.Equal(Arbol(pc), Arbol(Path.Combine(colector, "Obra")))
        Finally
            Directory.Delete(colector, True)
            Directory.Delete(pc, True)
        End Try
    End Sub

    <Fact>
    Public Sub Envia_al_colector_una_carpeta_que_solo_tiene_subcarpetas()
        Dim colector = Carpeta()
        Directory.CreateDirectory(Path.Combine(colector, "Obra"))
        Dim pc = Carpeta("Envio/Sub/Sub2/r1.txt")
        Dim avisos As New List(Of String)
        Try
            Transfiere(colector, avisos,
                Sub(f)
                    f.TreeView1.SelectedNode = Nodo(f.TreeView1.Nodes, "Obra")
                    f.TreeView2.SelectedNode = Nodo(CarpetaPC(f, pc).Nodes, "Envio")
                    Pulsa(f.copia_PCdisp)
                End Sub)
            Assert.Empty(avisos)
            Assert.Equal(Arbol(pc), Arbol(Path.Combine(colector, "Obra")))
        Finally
            Directory.Delete(colector, True)
            Directory.Delete(pc, True)
        End Try
    End Sub

    <Fact>
    Public Sub Con_el_colector_vacio_no_hay_carpeta_suya_seleccionada()
        Dim colector = Carpeta()
        Dim pc = Carpeta("Envio/r1.txt")
        Dim avisos As New List(Of String)
        Dim destino = ""
        Try
            Transfiere(colector, avisos,
                Sub(f)
                    Assert.Null(f.TreeView1.SelectedNode)
                    ' The collector's path shown: its root "\" at first, else kept from the last opening.
                    destino = (colector & f.Label1.Text.Replace("\"c, Path.DirectorySeparatorChar)).TrimEnd(Path.DirectorySeparatorChar)
                    f.TreeView2.SelectedNode = CarpetaPC(f, pc)
                    ' Nothing to bring from the collector.
                    Pulsa(f.copia_dispPC)
                    ' A PC folder sent goes to that path, and the collector's tree then lists what it holds.
                    f.TreeView2.SelectedNode = Nodo(f.TreeView2.SelectedNode.Nodes, "Envio")
                    Pulsa(f.copia_PCdisp)
                    Assert.Equal(Directory.GetFileSystemEntries(colector).Select(Function(e) Path.GetFileName(e)), f.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                End Sub)
            Assert.Equal({leeretiqueta("Transfer", "frase4")}, avisos)
            Assert.Equal(Arbol(pc), Arbol(destino))
        Finally
            Directory.Delete(colector, True)
            Directory.Delete(pc, True)
        End Try
    End Sub

    <Fact>
    Public Sub Abre_con_la_carpeta_PC_guardada_ya_borrada()
        Dim colector = Carpeta()
        Dim borrada = Carpeta("Obra/eje1.txt")
        Directory.Delete(borrada, True)
        Dim avisos As New List(Of String)
        Try
            Transfiere(colector, avisos,
                Sub(f)
                    ' The drives follow the saved folder, and the PC tree starts at the first of them.
                    Assert.Equal(DriveInfo.GetDrives().Select(Function(u) u.Name), f.Combo2.Items.Cast(Of String).Skip(1))
                    Assert.Equal(f.Combo2.Items(1), f.TreeView2.Nodes(0).Text)
                    Assert.NotEmpty(f.TreeView2.Nodes(0).Nodes)
                End Sub, borrada & Path.DirectorySeparatorChar)
            Assert.Equal({leeretiqueta("Transfer", "frase1")}, avisos)
        Finally
            Directory.Delete(colector, True)
        End Try
    End Sub

    <Fact>
    Public Sub Abre_la_carpeta_PC_guardada_bajo_una_carpeta_con_punto()
        Dim colector = Carpeta()
        Directory.CreateDirectory(Path.Combine(colector, "Obra"))
        Dim pc = Carpeta(Enumerable.Range(1, 256).Select(Function(i) "obra.2024/Datos/eje" & i & ".txt").Concat({"obra.2024/Datos/Sub/r1.txt"}).ToArray())
        Dim avisos As New List(Of String)
        Try
            Transfiere(colector, avisos,
                Sub(f)
                    Dim raiz = f.TreeView2.Nodes(0)
                    Assert.Equal(257, raiz.Nodes.Count)
                    raiz.Expand()
                    Assert.Equal({"r1.txt"}, Nodo(raiz.Nodes, "Sub").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))

                    ' Its subfolder sent twice to the collector, answering Yes to replace the folder.
                    f.TreeView1.SelectedNode = Nodo(f.TreeView1.Nodes, "Obra")
                    f.TreeView2.SelectedNode = Nodo(raiz.Nodes, "Sub")
                    Pulsa(f.copia_PCdisp)
                    File.WriteAllText(Path.Combine(colector, "Obra", "Sub", "viejo.txt"), "")
                    Pulsa(f.copia_PCdisp)
                    ' Browsed down from the drive, the folder with a dot opens as any other.
                    Assert.Equal({"Datos"}, CarpetaPC(f, Path.Combine(pc, "obra.2024")).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                End Sub, Path.Combine(pc, "obra.2024", "Datos") & Path.DirectorySeparatorChar)
            ' More than 256 entries in the saved folder: the user is asked before they are loaded.
            Assert.Equal({"257  " & leeretiqueta("Transfer", "frase12"), leeretiqueta("Transfer", "frase2")}, avisos)
            Assert.Equal(Arbol(Path.Combine(pc, "obra.2024", "Datos", "Sub")), Arbol(Path.Combine(colector, "Obra", "Sub")))
        Finally
            Directory.Delete(colector, True)
            Directory.Delete(pc, True)
        End Try
    End Sub

    <Fact>
    Public Sub Recibe_del_colector_una_carpeta_bajo_una_carpeta_con_punto()
        Dim colector = Carpeta("Obra.1/Datos/obra1.txt")
        Dim pc = Carpeta("Datos/obra1.txt")
        Dim avisos As New List(Of String)
        Try
            Transfiere(colector, avisos,
                Sub(f)
                    Dim obra = Nodo(f.TreeView1.Nodes, "Obra.1")
                    obra.Expand()
                    f.TreeView1.SelectedNode = Nodo(obra.Nodes, "Datos")
                    f.TreeView2.SelectedNode = CarpetaPC(f, pc)
                    Pulsa(f.copia_dispPC)
                End Sub)
            ' The PC already holds a folder of that name: the user is asked before it is replaced.
            Assert.Equal({leeretiqueta("Transfer", "frase2")}, avisos)
            Assert.Equal(File.ReadAllText(Path.Combine(colector, "Obra.1", "Datos", "obra1.txt")), File.ReadAllText(Path.Combine(pc, "Datos", "obra1.txt")))
        Finally
            Directory.Delete(colector, True)
            Directory.Delete(pc, True)
        End Try
    End Sub

    <Fact>
    Public Sub Nueva_carpeta_con_un_archivo_seleccionado()
        Dim colector = Carpeta()
        Dim pc = Carpeta("Obra/eje1.txt")
        Dim avisos As New List(Of String)
        Dim nombre As New Timer With {.Interval = 100}
        AddHandler nombre.Tick, Sub()
                                    For Each d As Form In Application.OpenForms
                                        If TypeOf d Is FormSelec_1 AndAlso d.Visible Then
                                            DirectCast(d, FormSelec_1).textentrada.Text = "Nueva"
                                            DirectCast(d, FormSelec_1).aceptar.PerformClick()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        Try
            Transfiere(colector, avisos,
                Sub(f)
                    f.TreeView2.SelectedNode = Nodo(CarpetaPC(f, Path.Combine(pc, "Obra")).Nodes, "eje1.txt")
                    nombre.Start()
                    Pulsa(f.nuevacarpeta)
                    nombre.Stop()
                End Sub)
            Assert.Equal({leeretiqueta("Transfer", "frase4")}, avisos)
        Finally
            Directory.Delete(colector, True)
            Directory.Delete(pc, True)
        End Try
    End Sub

    <Fact>
    Public Sub Sin_colector_avisa_y_cierra_la_ventana()
        Environment.SetEnvironmentVariable(Dispositivo, Nothing)
        Programa.Arrancar()
        Dim avisos As New List(Of String)
        Dim t = Responder(avisos)
        ' From the menu: the click returns once the window has closed.
        Programa.Menu.transferico.Enabled = True
        Programa.Menu.transferico.PerformClick()
        t.Stop()
        Application.RaiseIdle(EventArgs.Empty)
        Assert.Equal({leeretiqueta("Transfer", "frase5")}, avisos)
        Assert.True(Programa.Menu.transferico.Enabled)
    End Sub

End Class
