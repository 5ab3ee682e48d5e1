Imports System.IO

''' <summary>
''' FormTransfer with the data collector: the stand-in's device is the folder named by
''' DATACONVERT_DEVICE_DIR.
''' </summary>
Public Class TransferTests

    Private Const Dispositivo As String = "DATACONVERT_DEVICE_DIR"

    ''' <summary>Answers each message box with its first button and keeps its text.</summary>
    Private Shared Function Responder(ByVal avisos As List(Of String)) As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If TypeOf f Is Formmsgbox AndAlso f.Visible Then
                                       avisos.Add(DirectCast(f, Formmsgbox).texto.Text)
                                       DirectCast(f, Formmsgbox).boton1.PerformClick()
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Private Shared Function Carpeta(ByVal ParamArray ficheros As String()) As String
        ' No dot in the path: the form takes a name with a dot for a file.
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

    <Fact>
    Public Sub Lista_recibe_y_envia_carpetas_con_el_colector()
        Programa.Arrancar()
        Dim f = Data_Convert.My.MyProject.Forms.FormTransfer
        Dim colector = Carpeta("Datos/obra1.txt", "Datos/obra2.txt")
        Dim pc = Carpeta("Replanteo/eje1.txt", "Replanteo/eje2.txt")
        Environment.SetEnvironmentVariable(Dispositivo, colector)
        ' First use: no PC folder saved yet, the PC tree starts at the drives.
        Ultima_carpeta_PC("")
        Dim avisos As New List(Of String)
        Dim t = Responder(avisos)
        Try
            f.Show()
            Dim datos = Nodo(f.TreeView1.Nodes, "Datos")
            Assert.Equal({"obra1.txt", "obra2.txt"}, datos.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(s) s))
            ' The user opens the drive and goes down to the PC folder.
            Dim carpetaPC = f.TreeView2.Nodes(0)
            For Each parte In pc.Split({Path.DirectorySeparatorChar}, StringSplitOptions.RemoveEmptyEntries)
                carpetaPC.Expand()
                carpetaPC = Nodo(carpetaPC.Nodes, parte)
            Next

            ' Bring the collector's folder to the PC folder.
            f.TreeView1.SelectedNode = datos
            f.TreeView2.SelectedNode = carpetaPC
            f.copia_dispPC.PerformClick()
            For Each nombre In {"obra1.txt", "obra2.txt"}
                Assert.Equal(File.ReadAllText(Path.Combine(colector, "Datos", nombre)), File.ReadAllText(Path.Combine(pc, "Datos", nombre)))
            Next

            ' Send the PC's folder into the collector's folder.
            f.TreeView2.SelectedNode = Nodo(carpetaPC.Nodes, "Replanteo")
            f.copia_PCdisp.PerformClick()
            For Each nombre In {"eje1.txt", "eje2.txt"}
                Assert.Equal(File.ReadAllText(Path.Combine(pc, "Replanteo", nombre)), File.ReadAllText(Path.Combine(colector, "Datos", "Replanteo", nombre)))
            Next
            Assert.Empty(avisos)
        Finally
            t.Stop()
            f.salir.PerformClick()
            Environment.SetEnvironmentVariable(Dispositivo, Nothing)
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
        Dim f = Data_Convert.My.MyProject.Forms.FormTransfer
        ' As transferico_Click does before opening the form.
        Programa.Menu.transferico.Enabled = False
        f.Show()
        t.Stop()
        Application.RaiseIdle(EventArgs.Empty)
        Assert.Equal({leeretiqueta("Transfer", "frase5")}, avisos)
        Assert.True(f.IsDisposed)
        Assert.True(Programa.Menu.transferico.Enabled)
    End Sub

End Class
