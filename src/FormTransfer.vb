' Copies folders and files in both directions between a device reached through OpenNETCF's RAPI
' class and the PC, with TreeView1 browsing the device and TreeView2 browsing the PC. Load reads
' the last device and PC paths from records 52 and 53 of dataconvert.cfg, connects, and fills both
' trees; salir_Click writes the current paths back to the same records before closing. Selecting a
' node puts its path in Label1 (device) or Label2 (PC). Each copy button snapshots those labels
' into rutbaseDispo and rutbasePC, then walks the selected node recursively, filling child nodes
' as it goes and copying the visible entries under a folder named after the source. A name
' containing a dot is treated as a file and one without as a folder, which decides icons (0
' folder, 1 open folder, 2 file), which nodes expand and which copies are allowed.
Imports OpenNETCF.Desktop.Communication
Public Class FormTransfer

    ''' <summary>
    ''' Device path taken from Label1 at the start of each copy. The recursive copy routines compare
    ''' node paths with it to get each entry's path relative to the selected node.
    ''' </summary>
    Dim rutbaseDispo As String
    ''' <summary>
    ''' PC path taken from Label2 together with rutbaseDispo. Copies to the PC land under it, and
    ''' copies to the device take their relative paths from it.
    ''' </summary>
    Dim rutbasePC As String
    ''' <summary>
    ''' Texts for messages and the status line, read once in Load under the "Transfer" section.
    ''' frase0 is passed as the third argument of each mensaje call, and frase8 and frase9 are the
    ''' status text during and after a copy.
    ''' </summary>
    Dim frase0 As String
    Dim frase1 As String
    Dim frase2 As String
    Dim frase3 As String
    Dim frase4 As String
    Dim frase5 As String
    Dim frase6 As String
    Dim frase7 As String
    Dim frase8 As String
    Dim frase9 As String
    Dim frase10 As String
    Dim frase11 As String
    Dim frase12 As String
    Dim frase13 As String
    ''' <summary>
    ''' Raised when the user agrees to replace an existing device folder.
    ''' EnumerateChildren_copiacarpetasPCdisp then deletes the first existing device entry that a
    ''' subfolder would be created at, and clears the flag again.
    ''' </summary>
    Dim borrarexistente As Boolean = False
    ''' <summary>
    ''' Resource names for the normal button images, chosen in Load from formatover. The mouse
    ''' handlers and activar_botones reuse them to restore those images.
    ''' </summary>
    Dim AAboton As String
    Dim AAcarpeta As String
    Dim AAderecha As String
    Dim AAizquierda As String

    ''' <summary>
    ''' The single RAPI connection used for all device listings, existence checks and copies. It is
    ''' created in Load before conectar_dispositivo uses it.
    ''' </summary>
    Private WithEvents myrapi As RAPI

    Private Sub FormTransfer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim contador As regisconfig
        Dim tamreg As Integer
        Dim nfich As Integer
        Dim ssdispo As String
        Dim sspc As String
        Dim totalrecursos As Integer
        ' Any runtime error in Load jumps to the handler at the end, which only shows frase13.
        ' Every step after the failing one is skipped.
        On Error GoTo 8000
        contador = New regisconfig
        myrapi = New RAPI


        ' formatover picks one of two image sets. The four names are resource keys that are looked
        ' up just below.
        If formatover = 1 Then
            AAboton = "boto-1"
            AAcarpeta = "carpeta-1"
            AAizquierda = "fletxa_esquerra-1"
            AAderecha = "fletxa_dreta-1"
        End If
        If formatover = 2 Then
            AAboton = "boto-OEM"
            AAcarpeta = "carpeta_OK-OEM"
            AAizquierda = "fletxa_esquerra-OEM"
            AAderecha = "fletxa_dreta-OEM"
        End If

        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        nuevacarpeta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
        copia_dispPC.BackgroundImage = My.Resources.ResourceManager.GetObject(AAderecha)
        copia_PCdisp.BackgroundImage = My.Resources.ResourceManager.GetObject(AAizquierda)

        Me.BackColor = colorfons

        Me.Text = leeretiqueta("Transfer", "Me")
        GroupBox1.Text = leeretiqueta("Transfer", "GroupBox1")
        GroupBox2.Text = leeretiqueta("Transfer", "GroupBox2")
        salir.Text = leeretiqueta("Transfer", "salir")
        frase0 = leeretiqueta("Transfer", "frase0")
        frase1 = leeretiqueta("Transfer", "frase1")
        frase2 = leeretiqueta("Transfer", "frase2")
        frase3 = leeretiqueta("Transfer", "frase3")
        frase4 = leeretiqueta("Transfer", "frase4")
        frase5 = leeretiqueta("Transfer", "frase5")
        frase6 = leeretiqueta("Transfer", "frase6")
        frase7 = leeretiqueta("Transfer", "frase7")
        frase8 = leeretiqueta("Transfer", "frase8")
        frase9 = leeretiqueta("Transfer", "frase9")
        frase10 = leeretiqueta("Transfer", "frase10")
        frase11 = leeretiqueta("Transfer", "frase11")
        frase12 = leeretiqueta("Transfer", "frase12")
        frase13 = leeretiqueta("Transfer", "frase13")

        ' The record length given to FileOpen is the size of regisconfig, so record numbers
        ' address fixed-size slots. Record 52 holds the device path and record 53 the PC path,
        ' both in cs3, which are the same slots salir_Click writes.
        tamreg = Len(contador)
        nfich = FreeFile()
        FileOpen(nfich, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, tamreg)

        FileGet(nfich, contador, 52)
        ssdispo = Trim(contador.cs3)
        ' rutfiltraruta blanks a path whose first character code is outside 47 to 122. For
        ' example, "C:\Data" starts with 67 and is kept, while a path starting with "." (46)
        ' becomes "".
        rutfiltraruta(ssdispo)

        FileGet(nfich, contador, 53)
        sspc = Trim(contador.cs3)
        rutfiltraruta(sspc)
        FileClose(nfich)

        ' conectar_dispositivo sets finalizar when no device is present. The form then closes and
        ' transferico on Form1iconos is re-enabled, the same closing steps as salir_Click but
        ' without saving the paths.
        conectar_dispositivo()
        If finalizar Then
            finalizar = False
            Me.Hide()
            Me.Close()
            Form1iconos.transferico.Enabled = True
            Form1iconos.transferico.BackgroundImage = My.Resources.transfer_files
            Exit Sub
        End If

        leer_dispositivo()

        ' Counts the direct folders and files of the saved PC path. Above 256, the count is shown
        ' with frase12, and an answer of 7 closes the form.
        Call rut_comprobarnumficherocarpetas(sspc, totalrecursos)
        If totalrecursos > 256 Then
            mensaje((Str(totalrecursos)) & "  " & frase12, "SN", frase0, respuesta)
            If respuesta = 7 Then
                Me.Hide()
                Me.Close()
                Form1iconos.transferico.Enabled = True
                Form1iconos.transferico.BackgroundImage = My.Resources.transfer_files
            End If
        End If
        ' The saved PC path becomes the first combo entry and so the first root of TreeView2.
        cargar_comboPC(sspc)
        Cursor.Current = Cursors.Default
        Exit Sub

8000:
        Call mensaje(frase13, "A", frase0, respuesta)
    End Sub
    Private Sub salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles salir.Click
        Dim contador2 As regisconfig
        Dim tamreg As Integer
        Dim nfich As Integer
        Dim rut As String
        contador2 = New regisconfig

        ' extraer_path keeps the text up to the last separator, so the parent of the selected PC
        ' entry is what gets saved. Label2 "C:\Backup\Notes" stores "C:\Backup\", and a drive root
        ' "C:\" stores itself. With no separator, rut keeps Label2's text.
        rut = Label2.Text
        extraer_path(Label2.Text, rut)
        tamreg = Len(contador2)
        nfich = FreeFile()
        FileOpen(nfich, direccionbase & "\dataconvert.cfg", OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, tamreg)

        ' Each record is read before its cs3 is replaced, so its other fields are written back
        ' unchanged.
        FileGet(nfich, contador2, 52)
        contador2.cs3 = Trim(Label1.Text)
        FilePut(nfich, contador2, 52)

        FileGet(nfich, contador2, 53)
        contador2.cs3 = Trim(rut)
        FilePut(nfich, contador2, 53)

        FileClose(nfich)

        ' Same closing steps as the early exits in Load.
        Me.Hide()
        Me.Close()
        Form1iconos.transferico.Enabled = True
        Form1iconos.transferico.BackgroundImage = My.Resources.transfer_files

    End Sub
    Private Sub copia_dispPC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles copia_dispPC.Click
        Dim rutbase_treeview As TreeNode
        Dim sscarpeta As String
        ' The buttons are disabled and DoEvents lets the status text and grey images paint before
        ' the long copy keeps the UI thread busy.
        desactivar_botones()
        textmensaje.Text = frase8
        System.Windows.Forms.Application.DoEvents()
        ' The labels are copied into fields because the recursive copy reads them at every level,
        ' and selection changes must not alter them mid-copy.
        rutbaseDispo = Label1.Text
        rutbasePC = Label2.Text

        sscarpeta = ""
        Call extraer_carpeta(rutbasePC, sscarpeta)
        ' As on the collector, a target name with a dot is taken as a file, so a PC target whose
        ' last part has a dot is refused, as is a copy with no collector entry selected.
        If InStr(sscarpeta, ".", CompareMethod.Text) <> 0 Or TreeView1.SelectedNode Is Nothing Then
            textmensaje.Text = ""
            Call mensaje(frase4, "A", frase0, respuesta)
            activar_botones()
            Exit Sub
        End If
        sscarpeta = ""
        Call extraer_carpeta(rutbaseDispo, sscarpeta)
        ' Checks the device entry's last name under the PC target. Label1 "\My Documents\Notes"
        ' with Label2 "C:\Backup" checks the folder "C:\Backup\Notes"; "\My Documents\a.txt"
        ' checks the file "C:\Backup\a.txt". An answer of 7 cancels; otherwise the copy goes ahead
        ' and overwrites existing files.
        If InStr(sscarpeta, ".", CompareMethod.Text) = 0 Then
            If IO.Directory.Exists(rutbasePC & "\" & sscarpeta) Then
                Call mensaje(frase2, "SN", frase0, respuesta)
                If respuesta = 7 Then
                    textmensaje.Text = ""
                    activar_botones()
                    Exit Sub
                End If
            End If
        Else
            If IO.File.Exists(rutbasePC & "\" & sscarpeta) Then
                Call mensaje(frase3, "SN", frase0, respuesta)
                If respuesta = 7 Then
                    textmensaje.Text = ""
                    activar_botones()
                    Exit Sub
                End If
            End If
        End If

        ' The walk starts at the selected device node and fills it as it goes. Afterwards the
        ' selected PC node is reloaded so the new entries show.
        rutbase_treeview = TreeView1.SelectedNode
        Call EnumerateChildren_copiacarpetasdispPC(rutbase_treeview)
        Call actualiza_nodo_treeview2()
        activar_botones()
        textmensaje.Text = frase9

    End Sub
    Private Sub copia_PCdisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles copia_PCdisp.Click
        Dim rutbase_treeview As TreeNode
        Dim quitar_nodoarbol As Integer
        Dim subnodo As Integer
        Dim sscarpeta As String
        desactivar_botones()
        textmensaje.Text = frase8
        System.Windows.Forms.Application.DoEvents()
        rutbaseDispo = Label1.Text
        rutbasePC = Label2.Text

        ' The device target must be a folder, so a dot in the last part of Label1 is refused with
        ' frase4.
        sscarpeta = ""
        Call extraer_carpeta(rutbaseDispo, sscarpeta)
        If InStr(sscarpeta, ".", CompareMethod.Text) <> 0 Then
            Call mensaje(frase4, "A", frase0, respuesta)
            textmensaje.Text = ""
            activar_botones()
            Exit Sub
        End If
        sscarpeta = ""
        Call extraer_carpeta(rutbasePC, sscarpeta)
        ' Checks whether the PC entry's name already exists directly under the device target. For
        ' example, Label2 "C:\Data" and Label1 "\My Documents" check "\My Documents\Data".
        If InStr(sscarpeta, ".", CompareMethod.Text) = 0 Then
            If myrapi.DeviceFileExists(rutbaseDispo & "\" & sscarpeta) Then
                Call mensaje(frase2, "SN", frase0, respuesta)
                If respuesta = 7 Then
                    textmensaje.Text = ""
                    activar_botones()
                    Exit Sub
                Else
                    ' Accepting replaces the device folder. It is removed before copying, and
                    ' borrarexistente is raised for the copy routine.
                    borrarexistente = True
                    Dim rutdeldisp As String
                    rutdeldisp = rutbaseDispo & "\" & sscarpeta
                    myrapi.RemoveDeviceDirectory(rutdeldisp, True)
                End If
            End If
        Else
            ' An existing device file is only confirmed here; the copy itself overwrites it.
            If myrapi.DeviceFileExists(rutbaseDispo & "\" & sscarpeta) Then
                Call mensaje(frase3, "SN", frase0, respuesta)
                If respuesta = 7 Then
                    textmensaje.Text = ""
                    activar_botones()
                    Exit Sub
                End If
            End If
        End If

        ' The walk starts from the selected PC node and fills that node as it goes.
        rutbase_treeview = TreeView2.SelectedNode
        Call EnumerateChildren_copiacarpetasPCdisp(rutbase_treeview)
        ' With no device node selected (an empty device) the copy goes to the device path in
        ' Label1, the root at first, so the whole device listing is reloaded.
        If TreeView1.SelectedNode Is Nothing Then
            Call LoadTreeView()
            activar_botones()
            textmensaje.Text = frase9
            Exit Sub
        End If
        ' The selected device node is collapsed and emptied from the last child down, so the
        ' indexes still to be removed stay valid. It is then refilled one level and expanded so
        ' the copied entries appear.
        TreeView1.SelectedNode.Collapse()
        quitar_nodoarbol = TreeView1.SelectedNode.Nodes.Count
        If quitar_nodoarbol <> 0 Then
            For subnodo = quitar_nodoarbol To 1 Step -1
                TreeView1.SelectedNode.Nodes(subnodo - 1).Remove()
            Next
        End If
        ' cargarSubcarpetas_1 receives the node's FullPath, which has no leading "\", for example
        ' "My Documents\Notes".
        Call cargarSubcarpetas_1(TreeView1.SelectedNode.FullPath, TreeView1.SelectedNode)
        TreeView1.SelectedNode.Expand()
        activar_botones()
        textmensaje.Text = frase9
    End Sub
    Private Sub conectar_dispositivo()
        ' Any earlier connection is dropped first, so the presence check and Connect below work on
        ' the device now attached.
        myrapi.Disconnect()
        Try
            ' With no device present, frase5 is shown and finalizar tells Load to close the form;
            ' nothing is connected.
            If myrapi.DevicePresent = False Then
                Call mensaje(frase5, "A", frase0, respuesta)
                finalizar = True
                Exit Sub
            End If


            ' After connecting, the loop repeats the prompt and Connect until DevicePresent is
            ' true, so it only exits once a device is there.
            myrapi.Connect()
            Do Until myrapi.DevicePresent
                MessageBox.Show("Please connect your device to your PC using ActiveSync and before clicking the OK button.", "No Device Present")
                myrapi.Connect()
            Loop
        Catch ex As Exception
            ' Any exception while connecting ends the whole application, not just this form.
            MessageBox.Show("The following error occurred while attempting to connect to your device - " & ex.Message, "Connection Error")
            Application.Exit()
        End Try
    End Sub
    Private Sub leer_dispositivo()
        Dim fl As FileList
        Dim sRootDir As String

        Try
            ' Lists "*" once before building the tree. If the device fails, the inner message box
            ' shows the exception text and LoadTreeView does not run.
            sRootDir = "*"
            Try
                fl = myrapi.EnumFiles(sRootDir)
                Call LoadTreeView()
            Catch ex As Exception
                MessageBox.Show("Error al intentar encontrar el dispositivo." & vbCrLf & ex.ToString, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch e As Exception
            MsgBox(e.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Fills TreeView1 afresh with the visible top-level device entries, then gives each one bare child
    ''' nodes so folders show an expand sign. Those children are unfiltered and have no icons, and
    ''' BeforeExpand replaces them.
    ''' </summary>
    Private Sub LoadTreeView()
        Dim fin As FileList
        Dim fif As FileInformation
        Dim sRootDir As String
        Dim Nodedispo As TreeNode
        Dim Nodedispo2 As TreeNode

        Dim fal As FileList
        Dim fiq As FileInformation


        Dim fa As FileAttribute
        Try
            TreeView1.ShowPlusMinus = True
            ' Clearing first means a reload from copia_PCdisp_Click replaces the device roots
            ' instead of adding them again.
            TreeView1.Nodes.Clear()
            sRootDir = "\*"
            fin = myrapi.EnumFiles(sRootDir)
            For Each fif In fin
                fa = fif.FileAttributes
                ' The empty Then branch skips hidden, system and offline entries; only the others
                ' get nodes.
                If ((fa And IO.FileAttributes.Hidden) > 0) Or ((fa And IO.FileAttributes.System) > 0) Or ((fa And IO.FileAttributes.Offline) > 0) Then
                Else
                    Nodedispo = New TreeNode
                    Nodedispo.Text = fif.FileName
                    ' No dot gives the closed-folder icon 0 and a dot gives the file icon 2.
                    ' BeforeExpand later uses icon 2 to refuse expanding the node.
                    If InStr(fif.FileName, ".", CompareMethod.Text) = 0 Then
                        Nodedispo.ImageIndex = 0
                        Nodedispo.SelectedImageIndex = 0
                    Else
                        Nodedispo.ImageIndex = 2
                        Nodedispo.SelectedImageIndex = 2
                    End If
                    TreeView1.Nodes.Add(Nodedispo)
                End If
10:
            Next

            For Each Nodedispo2 In TreeView1.Nodes
                ' A Nothing list adds no children, so that root shows no expand sign.
                fal = myrapi.EnumFiles("\" & Nodedispo2.Text & "\*")
                If (Not fal Is Nothing) Then
                    For Each fiq In fal
                        TreeView1.Nodes(Nodedispo2.Index).Nodes.Add(fiq.FileName)
                    Next
                End If
            Next
        Catch erapi As OpenNETCF.Desktop.Communication.RAPIException
            MsgBox(erapi.Message, MsgBoxStyle.Exclamation, "ManoSync Pro")
        End Try
    End Sub
    ''' <summary>
    ''' Fills an empty device node with one level of its entries, listed by full path from the
    ''' device root. Unlike LoadTreeView, only hidden entries are skipped, so system and offline
    ''' ones appear here. A node that already has children, or whose own name has a dot, is left as
    ''' it is.
    ''' </summary>
    Private Sub EnumerateChildren(ByVal p_nodeParent As TreeNode)
        Dim fl As FileList
        Dim fi As FileInformation
        Dim attr As FileAttribute


        Dim tnode As TreeNode
        If p_nodeParent.Nodes.Count = 0 Then
            Try
                ' FullPath joins node texts with "\", so the node "Notes" under "My Documents"
                ' lists "\My Documents\Notes\*".
                fl = myrapi.EnumFiles("\" & p_nodeParent.FullPath & "\*")
                If (Not fl Is Nothing) Then
                    If InStr(p_nodeParent.Text, ".", CompareMethod.Text) = 0 Then
                        For Each fi In fl
                            attr = fi.FileAttributes
                            If ((attr And IO.FileAttributes.Hidden) > 0) Then
                            Else
                                tnode = New TreeNode
                                tnode.Text = fi.FileName
                                If InStr(fi.FileName, ".", CompareMethod.Text) = 0 Then
                                    tnode.ImageIndex = 0
                                    tnode.SelectedImageIndex = 0
                                Else
                                    tnode.ImageIndex = 2
                                    tnode.SelectedImageIndex = 2
                                End If
                                p_nodeParent.Nodes.Add(tnode)
                            End If
10:
                        Next
                    End If
                End If
            Catch erapi As OpenNETCF.Desktop.Communication.RAPIException
                MsgBox(erapi.Message, MsgBoxStyle.Exclamation, "ManoSync Pro")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' After a node opens, each child is filled one level so that child folders with contents show
    ''' their own expand sign. Children that are already filled are skipped by EnumerateChildren.
    ''' </summary>
    Private Sub TreeView1_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterExpand
        Dim n As TreeNode
        For Each n In e.Node.Nodes
            EnumerateChildren(n)
        Next
    End Sub
    ''' <summary>
    ''' Collapsing resets the icon to the closed folder 0.
    ''' </summary>
    Private Sub TreeView1_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse
        e.Node.ImageIndex = 0
        e.Node.SelectedImageIndex = 0
    End Sub
    ''' <summary>
    ''' Replaces the node's children with a fresh listing each time it opens, dropping the bare
    ''' placeholders from LoadTreeView and any stale entries; file nodes (icon 2) are never
    ''' refreshed. Children are removed from the last index down so the remaining indexes stay
    ''' valid. The open-folder icon 1 is set only when the listing produced children.
    ''' </summary>
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        Dim quitar_nodoarbol As Integer
        Dim subnodo As Integer
        If e.Node.ImageIndex = 2 Then Exit Sub
        Try
            quitar_nodoarbol = e.Node.Nodes.Count
            If quitar_nodoarbol <> 0 Then
                For subnodo = quitar_nodoarbol To 1 Step -1
                    e.Node.Nodes(subnodo - 1).Remove()
                Next
            End If
            EnumerateChildren(e.Node)
        Catch ex As Exception
            MsgBox("Unable to expand " & e.Node.FullPath & ":" & ex.ToString)
        End Try
        If e.Node.GetNodeCount(False) > 0 Then
            e.Node.ImageIndex = 1
            e.Node.SelectedImageIndex = 1
        End If
    End Sub
    ''' <summary>
    ''' The device path gets a leading "\" added to the node's FullPath, so "Notes" under "My
    ''' Documents" gives "\My Documents\Notes". The status line is cleared on each selection.
    ''' </summary>
    Private Sub TreeView1_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeSelect
        Label1.Text = "\" & e.Node.FullPath
        textmensaje.Text = ""
    End Sub
    ''' <summary>
    ''' Fills Combo2 with the saved PC path first, then the drive roots, skipping a drive whose name
    ''' equals the saved path so it is not listed twice. The first entry is selected and its folder
    ''' loaded into TreeView2.
    ''' </summary>
    Private Sub cargar_comboPC(ByVal rutadefecto2 As String)
        Dim drives() As IO.DriveInfo
        Dim IDrive As IO.DriveInfo
        Dim contador As Integer
        Combo2.Items.Clear()
        If Trim(rutadefecto2) <> "" Then Combo2.Items.Add(rutadefecto2)
        drives = IO.DriveInfo.GetDrives()
        Do While contador < drives.Length
            IDrive = drives(contador)
            If IDrive.Name <> rutadefecto2 Then
                Combo2.Items.Add(IDrive.Name.ToString())
            End If
            contador += 1
        Loop
        If Combo2.Items.Count > 0 Then
            ' Setting SelectedIndex raises SelectedIndexChanged, which already clears and loads
            ' TreeView2. The lines below clear and load it once more, still leaving a single root.
            Combo2.SelectedIndex = 0
            Label2.Text = Combo2.Text
        End If
        TreeView2.Nodes.Clear()
        Call cargarCarpetas_2(Combo2.Text)
    End Sub
    ''' <summary>
    ''' Each combo change rebuilds the PC tree from scratch with the chosen root.
    ''' </summary>
    Private Sub Combo2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Combo2.SelectedIndexChanged
        TreeView2.Nodes.Clear()
        Call cargarCarpetas_2(Combo2.Text)
    End Sub
    Public Sub cargarCarpetas_2(ByVal rutaRaiz2 As String)


        ' A root that does not exist, such as a stale saved path, shows frase1 and moves the combo
        ' to its second entry. That change reloads the tree through SelectedIndexChanged.
        If IO.Directory.Exists(rutaRaiz2) Then
            Dim Node2 As TreeNode
            Node2 = TreeView2.Nodes.Add(rutaRaiz2)
            ' Selecting raises BeforeSelect, which copies Tag into Label2 while Tag is still
            ' unset. So Label2 is set from FullPath next, and Tag is filled for later selections.
            TreeView2.SelectedNode = Node2
            Label2.Text = Node2.FullPath
            Node2.Tag = rutaRaiz2
            Call cargarSubcarpetas_2(rutaRaiz2, Node2)
        Else
            Call mensaje(frase1, "A", frase0, respuesta)
            Combo2.SelectedIndex = 1
        End If
    End Sub
    ''' <summary>
    ''' Each child gets its own level loaded from its stored full path. cargarSubcarpetas_2 ignores
    ''' nodes that already have children, so reopening a node adds nothing twice.
    ''' </summary>
    Private Sub TreeView2_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView2.AfterExpand
        Dim node As TreeNode
        For Each node In e.Node.Nodes
            cargarSubcarpetas_2(node.Tag, node)
        Next
    End Sub
    Private Sub TreeView2_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView2.AfterSelect
        ' Keeps the selected icon equal to the normal one, so a file or folder icon does not
        ' change when selected.
        e.Node.SelectedImageIndex = e.Node.ImageIndex
    End Sub
    Private Sub TreeView2_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView2.BeforeCollapse
        e.Node.ImageIndex = 0
        e.Node.SelectedImageIndex = 0
    End Sub
    Private Sub TreeView2_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView2.BeforeExpand
        ' File nodes keep icon 2, and a folder with children gets the open icon 1.
        If e.Node.ImageIndex = 2 Then Exit Sub
        If e.Node.GetNodeCount(False) > 0 Then
            e.Node.ImageIndex = 1
            e.Node.SelectedImageIndex = 1
        End If
    End Sub
    Private Sub TreeView2_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView2.BeforeSelect
        ' Tag holds the full PC path set when the node was created, so Label2 gets, for example,
        ' "C:\Data\Sub" rather than the tree's joined text.
        Label2.Text = CStr(e.Node.Tag)
        e.Node.SelectedImageIndex = e.Node.ImageIndex
        textmensaje.Text = ""
    End Sub
    ''' <summary>
    ''' Copies the device entry behind p_nodeParent and its visible contents into rutbasePC, under a
    ''' folder named after the last part of rutbaseDispo. The first block fills an empty node from
    ''' its listing or, for a single file, copies it directly. The second block relists a filled
    ''' node, creates each subfolder on the PC, recurses into the matching child node and copies
    ''' each file. Hidden, system and offline entries are neither listed nor copied.
    ''' </summary>
    Private Sub EnumerateChildren_copiacarpetasdispPC(ByVal p_nodeParent As TreeNode)
        Dim fl As FileList
        Dim fi As FileInformation
        Dim attr As FileAttribute

        Dim tnode As TreeNode


        Dim ssrutapc As String
        Dim ssrutadispo As String
        Dim fl2 As FileList
        Dim fi2 As FileInformation
        Dim attr2 As FileAttribute
        Dim tnode2 As TreeNode
        Dim j As Integer
        Dim extra2 As String
        Dim ssarbol As String


        If p_nodeParent.Nodes.Count = 0 Then
            Try
                fl = myrapi.EnumFiles("\" & p_nodeParent.FullPath & "\*")
                If (Not fl Is Nothing) Then
                    If InStr(p_nodeParent.Text, ".", CompareMethod.Text) = 0 Then
                        For Each fi In fl
                            attr = fi.FileAttributes
                            If ((attr And IO.FileAttributes.Hidden) > 0) Or ((attr And IO.FileAttributes.System) > 0) Or ((attr And IO.FileAttributes.Offline) > 0) Then
                            Else
                                tnode = New TreeNode
                                tnode.Text = fi.FileName
                                If InStr(fi.FileName, ".", CompareMethod.Text) = 0 Then
                                    tnode.ImageIndex = 0
                                    tnode.SelectedImageIndex = 0
                                Else
                                    tnode.ImageIndex = 2
                                    tnode.SelectedImageIndex = 2
                                End If
                                p_nodeParent.Nodes.Add(tnode)
                            End If
20:
                        Next
                    End If
                Else
                    ' A Nothing listing for a dotted name is taken as a single file and copied to
                    ' rutbasePC plus its own name. "\My Documents\a.txt" into "C:\Backup" becomes
                    ' "C:\Backup\a.txt", with the PC folder created first if needed.
                    ' CopyFileFromDevice takes the PC path first, and True overwrites.
                    If InStr(p_nodeParent.Text, ".", CompareMethod.Text) <> 0 Then
                        ssrutadispo = ""
                        If rutbaseDispo <> "\" & p_nodeParent.FullPath Then
                            ssrutadispo = Mid(p_nodeParent.FullPath, Len(rutbaseDispo), (Len(p_nodeParent.FullPath) - Len(rutbaseDispo)) + 1)
                        End If

                        ssarbol = "\" & p_nodeParent.FullPath
                        extra2 = ""
                        Call extraer_carpeta(rutbaseDispo, extra2)
                        ssrutapc = rutbasePC & "\" & extra2

                        If Not IO.Directory.Exists(rutbasePC) Then
                            IO.Directory.CreateDirectory(rutbasePC)
                        End If
                        myrapi.CopyFileFromDevice(ssrutapc, ssarbol, True)
                    End If
666:
                End If
            Catch erapi As OpenNETCF.Desktop.Communication.RAPIException
                MsgBox(erapi.Message, MsgBoxStyle.Exclamation, "ManoSync Pro")
            End Try
        End If

        ' Runs both for a node just filled by the first block and for one filled earlier. It
        ' relists the device folder rather than relying on the node's children, so the copy
        ' follows the current listing.
        If p_nodeParent.Nodes.Count <> 0 Then
            Try
                fl2 = myrapi.EnumFiles("\" & p_nodeParent.FullPath & "\*")
                If (Not fl2 Is Nothing) Then
                    If InStr(p_nodeParent.Text, ".", CompareMethod.Text) = 0 Then
                        For Each fi2 In fl2
                            attr2 = fi2.FileAttributes
                            If ((attr2 And IO.FileAttributes.Hidden) > 0) Or ((attr2 And IO.FileAttributes.System) > 0) Or ((attr2 And IO.FileAttributes.Offline) > 0) Then
                            Else
                                tnode2 = New TreeNode
                                tnode2.Text = fi2.FileName
                                If InStr(fi2.FileName, ".", CompareMethod.Text) = 0 Then
                                    Dim mascarp As String
                                    mascarp = ""
                                    ' Gets the part of the node's path below the selected folder.
                                    ' With rutbaseDispo "\My Documents\Notes" (19 characters) and
                                    ' FullPath "My Documents\Notes\Sub" (22), Mid from position 19
                                    ' for 4 characters gives "\Sub", because the leading "\" in
                                    ' rutbaseDispo makes its length land on the separator. At the
                                    ' selected node itself the result is "".
                                    If rutbaseDispo <> "\" & p_nodeParent.FullPath Then
                                        mascarp = Mid(p_nodeParent.FullPath, Len(rutbaseDispo), (Len(p_nodeParent.FullPath) - Len(rutbaseDispo)) + 1)
                                    End If
                                    Dim carpetaraizPC As String
                                    carpetaraizPC = ""
                                    Call extraer_carpeta(rutbaseDispo, carpetaraizPC)
                                    ' CreateDirectory also creates missing parents. With Label2
                                    ' "C:\Backup", the subfolder "Deep" of "\My
                                    ' Documents\Notes\Sub" becomes "C:\Backup\Notes\Sub\Deep" in
                                    ' one call.
                                    IO.Directory.CreateDirectory(rutbasePC & "\" & carpetaraizPC & mascarp & "\" & fi2.FileName)

                                    ' Recursion goes through the tree node of the same name. A
                                    ' device folder with no such node under p_nodeParent is
                                    ' created on the PC but not descended into.
                                    For j = 0 To p_nodeParent.Nodes.Count - 1
                                        If tnode2.Text = p_nodeParent.Nodes(j).Text Then
                                            EnumerateChildren_copiacarpetasdispPC(p_nodeParent.Nodes(j))
                                        End If
                                    Next
                                Else
                                    Dim ssmas As String
                                    ssmas = ""
                                    If rutbaseDispo <> "\" & p_nodeParent.FullPath Then
                                        ssmas = Mid(p_nodeParent.FullPath, Len(rutbaseDispo), (Len(p_nodeParent.FullPath) - Len(rutbaseDispo)) + 1)
                                    End If
                                    ' Each file keeps its relative place. "\My
                                    ' Documents\Notes\Sub\b.txt" goes to
                                    ' "C:\Backup\Notes\Sub\b.txt", its folder is created first if
                                    ' missing, and an existing file there is overwritten.
                                    ssarbol = "\" & p_nodeParent.FullPath & "\" & fi2.FileName
                                    extra2 = ""
                                    Call extraer_carpeta(rutbaseDispo, extra2)
                                    ssrutapc = rutbasePC & "\" & extra2 & ssmas & "\" & fi2.FileName
                                    If Not IO.Directory.Exists(rutbasePC & "\" & extra2 & ssmas) Then
                                        IO.Directory.CreateDirectory(rutbasePC & "\" & extra2 & ssmas)
                                    End If
                                    myrapi.CopyFileFromDevice(ssrutapc, ssarbol, True)
                                End If

                            End If
10:
                        Next
                    End If
                End If
            Catch erapi As OpenNETCF.Desktop.Communication.RAPIException
                MsgBox(erapi.Message, MsgBoxStyle.Exclamation, "ManoSync Pro")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Copies the PC entry behind p_nodeParent and its visible contents into rutbaseDispo on the
    ''' device, under a folder named after the last part of rutbasePC. As in the device-to-PC copy,
    ''' the first block fills an empty node or copies a single file. The second block creates each
    ''' subfolder on the device, recurses through the child node of the same name and copies each
    ''' file. Only hidden entries are skipped on this side.
    ''' </summary>
    Private Sub EnumerateChildren_copiacarpetasPCdisp(ByVal p_nodeParent As TreeNode)
        Dim attr As IO.FileAttributes
        Dim farc As String
        Dim fio As IO.FileInfo
        Dim mascarpetas As String
        Dim sslide As String
        Dim tnode As TreeNode
        Dim fil As String
        Dim j As Integer
        If p_nodeParent.Nodes.Count = 0 Then
            Try
                mascarpetas = ""
                ' FullPath joins the root text "C:\" and "Data" as "C:\\Data". Collapsing the
                ' doubled separator gives the usable path "C:\Data".
                rut_quitadobleseparador(p_nodeParent.FullPath, mascarpetas)
                ' Dir with the folder attribute matches subfolders as well as ordinary files. An
                ' empty result therefore comes from a file node or from an empty folder.
                farc = Dir(Trim(mascarpetas) & "\*.*", FileAttribute.Directory)
                If farc <> "" Then
                    ' The dot check on the node's own name keeps a dotted node from being listed
                    ' as a folder.
                    If InStr(p_nodeParent.Text, ".", CompareMethod.Text) = 0 Then
                        For Each sDirectorio As String In My.Computer.FileSystem.GetDirectories(mascarpetas)
                            fio = My.Computer.FileSystem.GetFileInfo(sDirectorio)
                            attr = fio.Attributes
                            If ((attr And IO.FileAttributes.Hidden) > 0) Then
                            Else
                                tnode = New TreeNode
                                sslide = ""
                                Call extraer_carpeta(sDirectorio, sslide)
                                tnode.Text = sslide
                                tnode.ImageIndex = 0
                                tnode.SelectedImageIndex = 0
                                p_nodeParent.Nodes.Add(tnode)
                            End If
10:
                        Next

                        For Each sArchivo As String In My.Computer.FileSystem.GetFiles(mascarpetas)
                            If Not sArchivo Is Nothing Then
                                fio = My.Computer.FileSystem.GetFileInfo(sArchivo)
                                attr = fio.Attributes
                                If ((attr And IO.FileAttributes.Hidden) > 0) Then
                                Else
                                    tnode = New TreeNode
                                    sslide = ""
                                    Call extraer_carpeta(sArchivo, sslide)
                                    tnode.Text = sslide
                                    tnode.ImageIndex = 2
                                    tnode.SelectedImageIndex = 2
                                    p_nodeParent.Nodes.Add(tnode)
                                End If
                            End If
20:
                        Next
                    End If
                Else
                    ' A single file goes directly under the device target. Label2 "C:\Data\a.txt"
                    ' with Label1 "\My Documents" copies to "\My Documents\a.txt", creating the
                    ' device folder first if it is missing; the True argument overwrites.
                    If InStr(p_nodeParent.Text, ".", CompareMethod.Text) <> 0 Then
                        Dim pcsb As String
                        pcsb = ""
                        rut_quitadobleseparador(p_nodeParent.FullPath, pcsb)
                        Dim rutpcarchivo As String
                        rutpcarchivo = pcsb
                        Dim extra2 As String
                        extra2 = ""
                        Call extraer_carpeta(rutbasePC, extra2)
                        Dim ruta_dispo_archivo As String
                        ruta_dispo_archivo = rutbaseDispo & "\" & extra2
                        If Not myrapi.DeviceFileExists(rutbaseDispo) Then
                            myrapi.CreateDeviceDirectory(rutbaseDispo)
                        End If
                        myrapi.CopyFileToDevice(rutpcarchivo, ruta_dispo_archivo, True)
446:
                    End If
                End If
            Catch erapi As OpenNETCF.Desktop.Communication.RAPIException
                MsgBox(erapi.Message, MsgBoxStyle.Exclamation, "ManoSync Pro")
            End Try
        End If

        ' Runs for a node just filled above as well as one filled earlier, and relists the PC
        ' folder instead of relying on the node's children.
        If p_nodeParent.Nodes.Count <> 0 Then
            Try
                mascarpetas = ""
                rut_quitadobleseparador(p_nodeParent.FullPath, mascarpetas)
                farc = Dir(Trim(mascarpetas) & "\*.*", FileAttribute.Directory)
                ' A filled node whose folder now lists nothing is reported with frase10, its name
                ' and frase11, and nothing is copied from it.
                If farc = "" Then
                    Call mensaje(frase10 & "  " & p_nodeParent.Text & " " & frase11, "A", frase0, respuesta)
                    textmensaje.Text = ""
                ElseIf farc <> "" Then
                    If InStr(p_nodeParent.Text, ".", CompareMethod.Text) = 0 Then
                        Dim tnode2 As TreeNode
                        tnode2 = New TreeNode
                        For Each sDirectorio As String In My.Computer.FileSystem.GetDirectories(mascarpetas)
                            fio = My.Computer.FileSystem.GetFileInfo(sDirectorio)
                            attr = fio.Attributes
                            If ((attr And IO.FileAttributes.Hidden) > 0) Then
                            Else
                                Dim tirarras As String
                                Dim carp_pc_creacion As String
                                Dim carpeta_desktop_creacion_pc As String
                                tirarras = ""
                                Call extraer_carpeta(sDirectorio, tirarras)
                                tnode2.Text = tirarras

                                carp_pc_creacion = ""
                                ' Gets the part of the current folder below the selected one.
                                ' rutbasePC "C:\Data" (7 characters) and mascarpetas "C:\Data\Sub"
                                ' give Mid from 8 for 4, which is "\Sub". At the selected folder
                                ' itself the result is "".
                                If rutbasePC <> mascarpetas Then
                                    carp_pc_creacion = Mid(mascarpetas, Len(rutbasePC) + 1, Len(mascarpetas) - Len(rutbasePC))
                                End If

                                carpeta_desktop_creacion_pc = ""
                                Call extraer_carpeta(rutbasePC, carpeta_desktop_creacion_pc)

                                tirarras = ""
                                Call extraer_carpeta(sDirectorio, tirarras)
                                ' The current level's device folder is created first, then the
                                ' subfolder inside it.
                                If Not myrapi.DeviceFileExists(rutbaseDispo & "\" & carpeta_desktop_creacion_pc & carp_pc_creacion) Then
                                    myrapi.CreateDeviceDirectory(rutbaseDispo & "\" & carpeta_desktop_creacion_pc & carp_pc_creacion)
                                End If
                                ' Only while borrarexistente is set, an existing device entry at
                                ' the subfolder's place is deleted once. The flag is then cleared,
                                ' so later subfolders skip this deletion.
                                If borrarexistente = True And myrapi.DeviceFileExists(rutbaseDispo & "\" & carpeta_desktop_creacion_pc & carp_pc_creacion & "\" & tirarras) Then
                                    myrapi.DeleteDeviceFile(rutbaseDispo & "\" & carpeta_desktop_creacion_pc & carp_pc_creacion & "\" & tirarras)
                                    borrarexistente = False
                                End If
                                myrapi.CreateDeviceDirectory(rutbaseDispo & "\" & carpeta_desktop_creacion_pc & carp_pc_creacion & "\" & tirarras)

                                ' Recursion goes through the child node of the same name, which
                                ' the first block or cargarSubcarpetas_2 added.
                                For j = 0 To p_nodeParent.Nodes.Count - 1
                                    If tnode2.Text = p_nodeParent.Nodes(j).Text Then
                                        EnumerateChildren_copiacarpetasPCdisp(p_nodeParent.Nodes(j))
                                    End If
                                Next
44:
                            End If
30:
                        Next

                        ' Each visible file goes to the same relative place on the device.
                        ' "C:\Data\Sub\b.txt" with Label1 "\My Documents" becomes "\My
                        ' Documents\Data\Sub\b.txt", its device folder is created first if
                        ' missing, and an existing file is overwritten.
                        For Each sArchivo As String In My.Computer.FileSystem.GetFiles(mascarpetas)
                            fil = sArchivo
                            fio = My.Computer.FileSystem.GetFileInfo(fil)
                            attr = fio.Attributes
                            If (attr And IO.FileAttributes.Hidden) > 0 Then
                            Else
                                Dim vss As String
                                Dim cp_file_dispo As String
                                vss = ""
                                If rutbasePC <> mascarpetas Then
                                    vss = Mid$(mascarpetas, Len(rutbasePC) + 1, Len(mascarpetas) - Len(rutbasePC))
                                End If
                                sslide = fil

                                cp_file_dispo = ""
                                Call extraer_carpeta(rutbasePC, cp_file_dispo)

                                Dim fichero As String
                                fichero = ""
                                Call extraer_carpeta(sslide, fichero)
                                sslide = rutbaseDispo & "\" & cp_file_dispo & vss & "\" & fichero
                                If Not myrapi.DeviceFileExists(rutbaseDispo & "\" & cp_file_dispo & vss) Then
                                    myrapi.CreateDeviceDirectory(rutbaseDispo & "\" & cp_file_dispo & vss)
                                End If
                                myrapi.CopyFileToDevice(fil, sslide, True)
                            End If
40:
                        Next
                    End If
                End If
445:
            Catch erapi As OpenNETCF.Desktop.Communication.RAPIException
                MsgBox(erapi.Message, MsgBoxStyle.Exclamation, "Atención")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Adds one level of device entries from rutaRaiz1 under nodoTree, skipping hidden, system and
    ''' offline ones and choosing icons by the dot rule. It then gives each new child bare
    ''' grandchildren without icons so folders show an expand sign; BeforeExpand replaces those when
    ''' the folder is opened. Existing children are not cleared here, so callers empty the node
    ''' first, as copia_PCdisp_Click does.
    ''' </summary>
    Public Sub cargarSubcarpetas_1(ByVal rutaRaiz1 As String, ByVal nodoTree As TreeNode)
        Dim fl As FileList
        Dim fi As FileInformation
        Dim attr As FileAttribute
        Dim tnode As TreeNode
        Dim tnode2 As TreeNode
        Dim fl2 As FileList
        Dim fi2 As FileInformation
        Dim attr2 As FileAttribute

        Try
            TreeView1.ShowPlusMinus = True

            fl = myrapi.EnumFiles(rutaRaiz1 & "\*")
            For Each fi In fl
                attr = fi.FileAttributes
                If ((attr And IO.FileAttributes.Hidden) > 0) Or ((attr And IO.FileAttributes.System) > 0) Or ((attr And IO.FileAttributes.Offline) > 0) Then
                Else
                    tnode = New TreeNode
                    tnode.Text = fi.FileName
                    If InStr(fi.FileName, ".", CompareMethod.Text) = 0 Then
                        tnode.ImageIndex = 0
                        tnode.SelectedImageIndex = 0
                    Else
                        tnode.ImageIndex = 2
                        tnode.SelectedImageIndex = 2
                    End If
                    nodoTree.Nodes.Add(tnode)
                End If
10:
            Next
            For Each tnode2 In nodoTree.Nodes
                fl2 = myrapi.EnumFiles("\" & tnode2.Text & "\*")

                If Not fl2 Is Nothing Then
                    For Each fi2 In fl2

                        attr2 = fi2.FileAttributes
                        If ((attr2 And IO.FileAttributes.Hidden) > 0) Or ((attr2 And IO.FileAttributes.System) > 0) Or ((attr2 And IO.FileAttributes.Offline) > 0) Then
                        Else
                            nodoTree.Nodes(tnode2.Index).Nodes.Add(fi2.FileName)
                        End If
20:
                    Next

                End If

            Next
        Catch erapi2 As OpenNETCF.Desktop.Communication.RAPIException
            MsgBox(erapi2.Message, MsgBoxStyle.Exclamation, "ManoSync Pro")
        End Try
    End Sub
    ''' <summary>
    ''' Loads one level of PC entries into an empty node and stores the full path in each Tag.
    ''' Hidden and read-only entries are not shown, and a file is left empty.
    ''' </summary>
    Public Sub cargarSubcarpetas_2(ByVal rutaRaiz2 As String, ByVal nodoTree As TreeNode)
        ' Errors are not reported. Any failing statement, such as listing a folder without access,
        ' is skipped and execution continues with the next one, so the node may get fewer children
        ' or none.
        On Error Resume Next
        Dim atributosCarpeta As IO.FileAttributes
        Dim nodoNvo As TreeNode
        Dim rutacarpeta As String
        Dim rut As String
        Dim pos As Integer

        Dim Fichero As System.IO.FileInfo
        nodoNvo = nodoTree
        ' Only an empty node is filled, which lets AfterExpand call this for every child on each
        ' opening without creating duplicates.
        If nodoTree.Nodes.Count = 0 Then
            If IO.Directory.Exists(rutaRaiz2) Then
                For Each sDirectorio As String In My.Computer.FileSystem.GetDirectories(rutaRaiz2)
                    Fichero = My.Computer.FileSystem.GetFileInfo(sDirectorio)
                    atributosCarpeta = Fichero.Attributes
                    If ((atributosCarpeta And IO.FileAttributes.Hidden) > 0) Or ((atributosCarpeta And IO.FileAttributes.ReadOnly) > 0) Then
                    Else
                        rut = ""
                        pos = sDirectorio.LastIndexOf(System.IO.Path.PathSeparator)
                        Call extraer_carpeta(sDirectorio, rut)
                        nodoTree.Nodes.Add(rut)
                        ' Tag keeps the full path, which BeforeSelect, AfterExpand and
                        ' actualiza_nodo_treeview2 read; the node text is only the last part of
                        ' the path.
                        nodoTree.LastNode.Tag = sDirectorio
                        ' On the PC side, folders get icon 0 and files icon 2 by their actual
                        ' kind, not by the dot rule used for the device.
                        nodoTree.LastNode.ImageIndex = 0
                    End If
10:
                Next

                For Each sArchivo As String In My.Computer.FileSystem.GetFiles(rutaRaiz2)
                    rutacarpeta = sArchivo
                    Fichero = My.Computer.FileSystem.GetFileInfo(rutacarpeta)
                    atributosCarpeta = Fichero.Attributes
                    If ((atributosCarpeta And IO.FileAttributes.Hidden) > 0) Or ((atributosCarpeta And IO.FileAttributes.ReadOnly) > 0) Then
                    Else
                        If rutacarpeta IsNot Nothing Then
                            rut = ""
                            Call extraer_carpeta(rutacarpeta, rut)
                            nodoTree.Nodes.Add(rut)
                            nodoTree.LastNode.Tag = rutacarpeta
                            nodoTree.LastNode.ImageIndex = 2
                        End If
                    End If
20:
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Blanks a saved path whose first character code is below 47 or above 122, so Load works with
    ''' an empty path instead; an empty path stays empty. "\My Documents" starts with 92 and is
    ''' kept.
    ''' </summary>
    Private Sub rutfiltraruta(ByRef ruta As String)
        If Len(ruta) > 0 Then
            If Asc(Mid(ruta, 1, 1)) < 47 Or Asc(Mid(ruta, 1, 1)) > 122 Then
                ruta = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Collapses each run of backslashes into one, so "C:\\Data\\\Sub" becomes "C:\Data\Sub"; a backslash
    ''' after the system's separator goes too, so the root "/" joined by FullPath, "/\Data", gives
    ''' "/Data". Empty input gives an empty result.
    ''' </summary>
    Private Sub rut_quitadobleseparador(ByVal sscompleto As String, ByRef sslimpio As String)
        Dim i As Integer
        Dim sdespues As String
        If Len(sscompleto) = 0 Then
            sslimpio = ""
        Else
            sdespues = ""
            sslimpio = ""
            For i = 1 To Len(sscompleto)
                ' And binds tighter than Or. A character is kept when it is not a backslash, or
                ' when it is a backslash that does not follow another separator.
                If Mid(sscompleto, i, 1) = "\" And sdespues <> "\" And sdespues <> IO.Path.DirectorySeparatorChar Or Mid(sscompleto, i, 1) <> "\" Then
                    sslimpio = sslimpio & Mid(sscompleto, i, 1)
                    ' Dropped characters do not update sdespues, so a run of any length reduces to
                    ' its first backslash.
                    sdespues = Mid(sscompleto, i, 1)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns the text after the last backslash (or the system's separator, as in the PC paths
    ''' the system lists): "C:\Data\a.txt" gives "a.txt" and "C:\" gives "". With no separator,
    ''' carpeta is left unchanged, so callers clear it first.
    ''' </summary>
    Private Sub extraer_carpeta(ByVal ruta As String, ByRef carpeta As String)
        Dim x As Integer
        For x = Len(ruta) To 1 Step -1
            If Mid(ruta, x, 1) = "\" Or Mid(ruta, x, 1) = IO.Path.DirectorySeparatorChar Then
                carpeta = Mid(ruta, x + 1, Len(ruta) - x)
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the text up to and including the last backslash (or system separator). With none,
    ''' path is left unchanged.
    ''' </summary>
    Private Sub extraer_path(ByVal ruta As String, ByRef path As String)
        Dim x As Integer
        For x = Len(ruta) To 1 Step -1
            If Mid(ruta, x, 1) = "\" Or Mid(ruta, x, 1) = IO.Path.DirectorySeparatorChar Then
                path = Mid(ruta, 1, x)
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' vcadena1, vcadena2 and vcadena4 are set before FormSelec_1 opens, and vcadena3 is read after
    ''' it closes. An empty vcadena3 creates nothing. The new folder goes under the PC path in
    ''' Label2; a file there is refused with frase4.
    ''' </summary>
    Private Sub nuevacarpeta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nuevacarpeta.Click
        Dim asuntoP As New FormSelec_1
        If IO.File.Exists(Label2.Text) Then
            Call mensaje(frase4, "A", frase0, respuesta)
            Exit Sub
        End If
        vcadena1 = frase6
        vcadena2 = frase7
        vcadena4 = ""
        asuntoP.ShowDialog()
        If vcadena3 <> "" Then
            IO.Directory.CreateDirectory(Label2.Text & "\" & vcadena3)
            Call actualiza_nodo_treeview2()
        End If
    End Sub
    ''' <summary>
    ''' Reloads the selected PC node. It collapses the node, removes its children from the last down
    ''' so indexes stay valid, refills one level from its Tag path, and expands it, which through
    ''' AfterExpand loads the grandchildren too. A node must be selected for this to work.
    ''' </summary>
    Private Sub actualiza_nodo_treeview2()
        Dim quitar_nodoarbol As Integer
        Dim subnodo As Integer
        TreeView2.SelectedNode.Collapse()
        quitar_nodoarbol = TreeView2.SelectedNode.Nodes.Count
        If quitar_nodoarbol <> 0 Then
            For subnodo = quitar_nodoarbol To 1 Step -1
                TreeView2.SelectedNode.Nodes(subnodo - 1).Remove()
            Next
        End If
        Call cargarSubcarpetas_2(TreeView2.SelectedNode.Tag, TreeView2.SelectedNode)
        TreeView2.SelectedNode.Expand()
    End Sub
    ''' <summary>
    ''' Counts only direct folders and files, hidden ones included. A blank path (no PC path saved
    ''' yet), a folder that no longer exists or a file gives 0.
    ''' </summary>
    Private Sub rut_comprobarnumficherocarpetas(ByVal rutaraiz2 As String, ByRef n As Integer)
        n = 0
        If IO.Directory.Exists(rutaraiz2) Then
            For Each sDirectorio As String In My.Computer.FileSystem.GetDirectories(rutaraiz2)
                n = n + 1
            Next
            For Each sArchivo As String In My.Computer.FileSystem.GetFiles(rutaraiz2)
                n = n + 1
            Next
        End If
    End Sub
    ''' <summary>
    ''' Restores the normal arrow images from the resource names picked in Load and re-enables both
    ''' copy buttons. It is paired with desactivar_botones around every copy and each early exit
    ''' from one.
    ''' </summary>
    Private Sub activar_botones()
        Cursor.Current = Cursors.Default
        copia_dispPC.BackgroundImage = My.Resources.ResourceManager.GetObject(AAderecha)
        copia_PCdisp.BackgroundImage = My.Resources.ResourceManager.GetObject(AAizquierda)
        copia_dispPC.Enabled = True
        copia_PCdisp.Enabled = True
    End Sub
    ''' <summary>
    ''' Shows the grey arrows and the wait cursor while a copy runs. The copy buttons cannot be
    ''' clicked again until activar_botones runs.
    ''' </summary>
    Private Sub desactivar_botones()
        copia_dispPC.BackgroundImage = My.Resources.fletxa_dreta_3
        copia_PCdisp.BackgroundImage = My.Resources.fletxa_esquerra_3
        copia_dispPC.Enabled = False
        copia_PCdisp.Enabled = False
        Cursor.Current = Cursors.WaitCursor
    End Sub
    ''' <summary>
    ''' Leaving salir restores the image chosen in Load and white text, undoing the highlighted
    ''' image and dark red text set on hover.
    ''' </summary>
    Private Sub salir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles salir.MouseLeave
        salir.BackgroundImage = My.Resources.ResourceManager.GetObject(AAboton)
        salir.ForeColor = Color.White
    End Sub
    Private Sub salir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles salir.MouseMove
        salir.BackgroundImage = My.Resources.boto_2
        salir.ForeColor = Color.DarkRed
    End Sub
    ''' <summary>
    ''' The arrows change on hover only while enabled, so the grey image set by desactivar_botones
    ''' stays during a copy.
    ''' </summary>
    Private Sub copia_dispPC_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles copia_dispPC.MouseLeave
        If copia_dispPC.Enabled = True Then
            copia_dispPC.BackgroundImage = My.Resources.ResourceManager.GetObject(AAderecha)
        End If
    End Sub
    Private Sub copia_dispPC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles copia_dispPC.MouseMove
        If copia_dispPC.Enabled = True Then
            copia_dispPC.BackgroundImage = My.Resources.fletxa_dreta_2
        End If
    End Sub
    Private Sub copia_PCdisp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles copia_PCdisp.MouseLeave
        If copia_PCdisp.Enabled = True Then
            copia_PCdisp.BackgroundImage = My.Resources.ResourceManager.GetObject(AAizquierda)
        End If
    End Sub
    Private Sub copia_PCdisp_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles copia_PCdisp.MouseMove
        If copia_PCdisp.Enabled = True Then
            copia_PCdisp.BackgroundImage = My.Resources.fletxa_esquerra_2
        End If
    End Sub
    ''' <summary>
    ''' The new-folder button shows carpeta_22 on hover and goes back to the Load image on leave,
    ''' with no enabled check.
    ''' </summary>
    Private Sub nuevacarpeta_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles nuevacarpeta.MouseLeave
        nuevacarpeta.BackgroundImage = My.Resources.ResourceManager.GetObject(AAcarpeta)
    End Sub
    Private Sub nuevacarpeta_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nuevacarpeta.MouseMove
        nuevacarpeta.BackgroundImage = My.Resources.carpeta_22
    End Sub

End Class
