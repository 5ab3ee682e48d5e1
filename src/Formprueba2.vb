' Browses local folders and files, and lists, browses and copies files on a device connected
' through OpenNETCF RAPI. One part walks local folders with lists: Combo1 picks a drive, List2
' shows the current level and List3 the children of the List2 choice, all sharing path1, nivel,
' matnomdirec and retroceso. A second part fills TreeView1 one level ahead of each expansion
' through cargarSubcarpetas. A third connects to the device, fills ListBox2 and ppcFileView from
' EnumFiles, and copies single files in the direction chosen in cmb. Image indexes 0, 1 and 2 are
' shared by both trees, with 2 marking a file node.
Imports System.IO
Imports OpenNETCF.Desktop.Communication


Public Class Formprueba2
    Dim unidad As String
    Dim ruta As String
    Dim path1 As String
    Dim ultimosubdirectorio As String
    Dim nivel As Integer
    Dim nivelant As Integer
    ''' <summary>
    ''' Holds, per nivel depth, the List2 index last chosen at that depth, with slots for depths 0
    ''' to 20. Restoring the List2 selection after a ".." step reads from here.
    ''' </summary>
    Dim matnomdirec(20) As Integer
    ''' <summary>
    ''' True only while the ".." branch reselects an entry in List2. That reselection runs
    ''' List2_SelectedValueChanged again, and the flag makes that nested run append the name to
    ''' path1 without first trimming its last character.
    ''' </summary>
    Dim retroceso As Boolean = False
    ''' <summary>
    ''' Shared connection used only by Button3_Click. Button4_Click and Button5_Click create their
    ''' own RAPI objects.
    ''' </summary>
    Private WithEvents myrapi As New RAPI()
    Private m_rapi As RAPI

    Private Sub unidad1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles unidad1.Click
        Combo1.Items.Clear()
        For Each drive As DriveInfo In DriveInfo.GetDrives
            ' Add each entry to the drop down list
            Combo1.Items.Add(drive.Name.ToString)
        Next
        ' A new drive list starts navigation again at depth 0. Setting SelectedIndex next raises
        ' Combo1_TextChanged, which fills List2.
        nivel = 0
        ' Select the first item
        If Combo1.Items.Count > 0 Then
            Combo1.SelectedIndex = 0
            path1 = Trim(Combo1.Text)
        End If
    End Sub

    Private Sub Combo1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo1.TextChanged
        If Combo1.SelectedIndex < 0 Then Exit Sub
        unidad = CStr(Combo1.Items.Item(Combo1.SelectedIndex))
        path1 = Trim(unidad)
        Dim dirInfo As DirectoryInfo = New DirectoryInfo(unidad)
        ' From here on a failing statement, such as listing an unready drive, is skipped instead
        ' of raising, so List2 may be left partly filled or empty.
        On Error Resume Next
        List2.Items.Clear()
        For Each folder As DirectoryInfo In dirInfo.GetDirectories

            List2.Items.Add(folder.Name.ToString)
        Next
    End Sub

    Private Sub List2_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List2.SelectedValueChanged
        Dim wchar As Integer
        Dim cadena_cor As String
        Dim path1_letra1 As String
        If List2.Text = ".." Then
            Dim contbarra As Integer = 0
10:
            ' Scans path1 from its end, counting backslashes, and cuts the string after each one.
            ' GoTo 10 rescans the shortened string with the count kept. For "C:\a\b\": the first
            ' cut gives "C:\a\b", the second gives "C:\a", and the third keeps "C:\", one level up
            ' with its trailing backslash.
            wchar = Len(path1)
            While wchar >= 1
                If Mid(path1, wchar, 1) = "\" Then
                    contbarra = contbarra + 1
                    If contbarra = 3 Then
                        path1 = Mid(path1, 1, wchar)
                    Else
                        path1 = Mid(path1, 1, wchar - 1)
                        GoTo 10
                    End If
                    Exit While
                End If
                wchar = wchar - 1
            End While

20:
            Dim dirInfo1 As DirectoryInfo = New DirectoryInfo(path1)
            On Error Resume Next
            List2.Items.Clear()
            ' The ".." entry is added only when the level above is still not the drive root, which
            ' nivel greater than 1 indicates.
            If nivel > 1 Then List2.Items.Add("..")
            For Each folder1 As DirectoryInfo In dirInfo1.GetDirectories
                List2.Items.Add(folder1.Name.ToString)
            Next

            textpath1.Text = path1
            nivel = nivel - 1
        Else
            ' Builds the path of the chosen sibling by replacing the last folder of path1. For
            ' "C:\a\" the trailing backslash is trimmed to "C:\a", the scan below cuts at the last
            ' backslash to "C:\", and choosing "b" gives "C:\b\".
            cadena_cor = path1
            path1_letra1 = Mid(cadena_cor, 1, Len(cadena_cor) - 1)
            ' When the trimmed string has no backslash, path1 is a drive root such as "C:\", so it
            ' is kept whole and the chosen name is appended to it.
            If InStr(1, path1_letra1, "\", vbTextCompare) = 0 Then
            Else
                If retroceso = False Then
                    cadena_cor = path1_letra1
                Else
                    retroceso = False
                    cadena_cor = path1
                End If
            End If

30:
            wchar = Len(cadena_cor)
            While wchar >= 1
                If Mid(cadena_cor, wchar, 1) = "\" Then
                    cadena_cor = Mid(cadena_cor, 1, wchar)
                    path1 = cadena_cor + List2.Text + "\"

                    ' Remembers which entry was chosen at this depth so the ".." branch can
                    ' reselect it after moving up.
                    matnomdirec(nivel) = List2.SelectedIndex

                    textpath1.Text = path1
                    Dim dirInfo2 As DirectoryInfo = New DirectoryInfo(path1)
                    On Error Resume Next
                    ' List3 always shows the subfolders of the path just built. The Exit Sub below
                    ' means the reselection code after End If runs only after a ".." step or when
                    ' no backslash was found.
                    List3.Items.Clear()
                    For Each folder2 As DirectoryInfo In dirInfo2.GetDirectories
                        List3.Items.Add(folder2.Name.ToString)
                    Next

                    Exit Sub
                End If
                wchar = wchar - 1
            End While
        End If
        ' Setting SelectedIndex raises this handler again. retroceso is True only for that nested
        ' call and is cleared when it returns.
        retroceso = True
        List2.SelectedIndex = matnomdirec(nivel)
        retroceso = False


    End Sub

    Private Sub List3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles List3.Click
        ' Clicking empty space in List3 selects nothing, so the handler stops here before changing
        ' nivel.
        If List3.SelectedItem = "" Then Exit Sub
        nivelant = nivel
        nivel = nivel + 1
        Dim carpeta As String
        carpeta = Trim(List3.SelectedItem)
        ultimosubdirectorio = carpeta

        Dim cadena_cor As String = path1

        ' path1 gets the folder name without a trailing backslash, for example "C:\a\" plus "b"
        ' gives "C:\a\b". The reselection at the end of this method completes it.
        path1 = path1 + carpeta

        Dim dirInfo1 As DirectoryInfo = New DirectoryInfo(cadena_cor)
        Dim pasopos As String
        On Error Resume Next
        ' Keeps the clicked index before List3 is cleared, since clearing the list drops the
        ' selection.
        pasopos = List3.SelectedIndex
        List3.Items.Clear()
        List2.Items.Clear()
        List2.Items.Add("..")
        For Each folder1 As DirectoryInfo In dirInfo1.GetDirectories
            List2.Items.Add(folder1.Name.ToString)
        Next
        ' The offset of 1 skips the ".." entry added first. The selection raises
        ' List2_SelectedValueChanged, which trims "C:\a\b" to "C:\a\", appends "b\" and shows the
        ' children of "C:\a\b\" in List3, so the clicked folder moves up into List2.
        List2.SelectedIndex = pasopos + 1
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            cargarCarpetas(TextBox1.Text)
        Catch ex As System.IO.DirectoryNotFoundException
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub

    Public Sub cargarCarpetas(ByVal rutaRaiz As String)
        If IO.Directory.Exists(rutaRaiz) Then
            Dim raizTree As TreeNode
            ' A drive root such as "C:\" is three characters long and is shown whole, because
            ' GetName returns no usable name for it. A longer path is shown by its last folder
            ' name.
            If rutaRaiz.Length <= 3 Then
                raizTree = TreeView1.Nodes.Add(rutaRaiz)
            Else
                raizTree = TreeView1.Nodes.Add(My.Computer.FileSystem.GetName(rutaRaiz))
            End If
            ' The Tag keeps the full path, and cargarSubcarpetas and TreeView1_AfterExpand read it
            ' back to enumerate the folder.
            raizTree.Tag = rutaRaiz

            cargarSubcarpetas(rutaRaiz, raizTree)
        Else
            ' Button1_Click catches this and shows a message.
            Throw New System.IO.DirectoryNotFoundException()
        End If
    End Sub

    ''' <summary>
    ''' Adds the subfolders and then the files of rutaRaiz as children of nodoTree. It does this
    ''' only when the node has no children yet, so calling it again for an already filled node adds
    ''' no duplicates. Folder nodes get image 0 and file nodes image 2. Each child's Tag holds its
    ''' full path.
    ''' </summary>
    Public Sub cargarSubcarpetas(ByVal rutaRaiz As String, ByVal nodoTree As TreeNode)
        ' Any failing statement, such as a folder that cannot be read, is skipped, so a node may
        ' be left with only part of its children.
        On Error Resume Next
        Dim nombre As String
        Dim rut1 As String
        Dim archivo As String
        Dim anchopath As Integer
        Dim j As Integer
        Dim nodo1 As TreeNode
        nodo1 = nodoTree
        If nodoTree.Nodes.Count = 0 Then
20:
            ' Only an existing folder path is enumerated. This is how file nodes are
            ' skipped.
            If IO.Directory.Exists(rutaRaiz) Then
                For Each rut1 In My.Computer.FileSystem.GetDirectories(rutaRaiz)
                    anchopath = rut1.LastIndexOf(IO.Path.PathSeparator)
                    nombre = ""
                    ' extraer_carpeta gives the text after the last backslash, used as the node's
                    ' label.
                    extraer_carpeta(rut1, nombre)
                    nodoTree.Nodes.Add(nombre)
                    nodoTree.LastNode.Tag = rut1
                    nodoTree.LastNode.ImageIndex = 0
                Next
                n = nodoTree.LastNode.Name
                j = nodoTree.Index
                j = nodo1.Index

                For Each archivo In My.Computer.FileSystem.GetFiles(rutaRaiz)
                    If Not (archivo Is Nothing) Then
                        nombre = ""
                        extraer_carpeta(archivo, nombre)
                        nodoTree.Nodes.Add(nombre)
                        nodoTree.LastNode.Tag = archivo
                        nodoTree.LastNode.ImageIndex = 2
                    End If
                Next
            End If
4:
30:
        End If
    End Sub

    ''' <summary>
    ''' Every collapsed node gets image 0, without regard to whether it is a folder or a file.
    ''' </summary>
    Private Sub TreeView1_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse
        e.Node.ImageIndex = 0
        e.Node.SelectedImageIndex = 0
    End Sub

    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        ' File nodes, marked by image 2, keep their image when expanded.
        If e.Node.ImageIndex = 2 Then
            Exit Sub
        End If
        If e.Node.GetNodeCount(False) > 0 Then
            e.Node.ImageIndex = 1
            e.Node.SelectedImageIndex = 1
        End If
    End Sub

    Private Sub TreeView1_BeforeSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeSelect
        Label1.Text = e.Node.FullPath
        ' Shows the full disk path from the Tag, while Label1 shows the path of labels inside the
        ' tree.
        Label3.Text = e.Node.Tag
        ' Copies the node's image to its selected image so selecting a node does not change its
        ' icon.
        e.Node.SelectedImageIndex = e.Node.ImageIndex
    End Sub

    Private Sub TreeView1_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterExpand
        Dim dn As TreeNode
        ' Loads the children of each newly visible node, keeping the tree one level ahead so their
        ' expand markers appear before the user opens them.
        For Each dn In e.Node.Nodes
            cargarSubcarpetas(dn.Tag, dn)
        Next
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        e.Node.SelectedImageIndex = e.Node.ImageIndex
    End Sub

    Private Sub Boton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Boton3.Click
        Combo3.Items.Clear()
        ListBox1.Items.Clear()
        ' Combo3 holds the DriveInfo objects themselves, while ListBox1 gets only the names of
        ' drives whose type is Unknown.
        For Each drive As DriveInfo In DriveInfo.GetDrives
            ' Add each entry to the drop down list
            Combo3.Items.Add(drive)

            If drive.DriveType = DriveType.Unknown Then
                ListBox1.Items.Add(drive.Name)
            End If

        Next
    End Sub



    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Disconnects first so that pressing the button again starts from a fresh connection.
        myrapi.Disconnect()
        Try
            myrapi.Connect()
            ' Keeps prompting and reconnecting until a device is present. The loop ends only when
            ' a device connects or Connect throws, and a throw closes the application.
            While (Not myrapi.DevicePresent)
                MessageBox.Show("Please connect your device to your PC using ActiveSync and before clicking the OK button.", "No Device Present")
                myrapi.Connect()
            End While
        Catch ex As Exception
            MessageBox.Show("The following error occurred while attempting to connect to your device - " & _
            ex.Message, "Connection Error")

            Application.Exit()
        End Try
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles copiaPcDev.Click

        Dim rapi As RAPI = New RAPI()
        Dim sourcePath As String
        Dim destPath As String

        sourcePath = Trim(txtCopySource.Text)
        destPath = Trim(txtCopyDestination.Text)
        Try
            ' Connected inside the Try, so a connection failure is caught by the handler below.
            rapi.Connect()

            ' An Exit Sub here is inside the Try, so the Finally block still disconnects.
            If txtCopySource.Text = "" Or txtCopyDestination.Text = "" Then
                MessageBox.Show("You must provide both a source and destination file.", "Missing File Information")
                Exit Sub
            End If

            Dim dir As String = cmb.Text

            ' Ensure the user has selected a direction for the copy.
            If dir = "" Then
                MessageBox.Show("You must select a direction before initiating the copy.", "No Destination Selected")
                Exit Sub
            End If

            ' The strings match the cmb entries added in Formprueba2_Load exactly. For "to
            ' desktop" the destination box is passed first and the source box second, with True as
            ' the third argument.
            If dir = "to device" Then
                rapi.CopyFileToDevice(sourcePath, destPath)
            ElseIf dir = "to desktop" Then
                rapi.CopyFileFromDevice(destPath, sourcePath, True)
            End If

            MessageBox.Show("Your file has been copied.", "Copy Success")

        Catch err As Exception
            MessageBox.Show("The following error occurred copying the file -" & _
            err.Message, "Copy Error")
        Finally
            rapi.Disconnect()
        End Try

    End Sub


    Private Sub Formprueba2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmb.Items.Clear()
        cmb.Items.Add("to device")
        cmb.Items.Add("to desktop")
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Try
            ' Each click creates a new connection object, which LoadTreeView reuses through
            ' m_rapi.
            m_rapi = New RAPI()

            Try

                Dim searchPattern As String = "*"

                ' LoadTreeView calls Connect again on the same object, and the Disconnect after it
                ' closes the connection for both.
                m_rapi.Connect(True, 10)
                Dim list As FileList = m_rapi.EnumFiles(searchPattern)

                ListBox2.Items.Clear()
                For i As Integer = 0 To list.Count - 1
                    ListBox2.Items.Add(list(i).FileName)
                Next i


                LoadTreeView()
                m_rapi.Disconnect()

            Catch ex As Exception
                MessageBox.Show(("Error encountered when updating device." & vbCrLf & ex.ToString), "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Try
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


    End Sub


    ''' <summary>
    ''' Fills ppcFileView two levels deep from the device root. It adds the entries of "\*" as top
    ''' nodes, then the entries under each one, using the node text to build the pattern "\name\*".
    ''' </summary>
    Private Sub LoadTreeView()

        ppcFileView.ShowPlusMinus = True
        ppcFileView.Nodes.Clear()

        Try
            m_rapi.Connect(True, 10)
            Dim list1 As FileList = m_rapi.EnumFiles("\*")
            For Each file As FileInformation In list1
                ppcFileView.Nodes.Add(file.FileName)
            Next

            For Each node As TreeNode In ppcFileView.Nodes

                Dim list2 As FileList = m_rapi.EnumFiles("\" + node.Text + "\*")
                If Not (list2 Is Nothing) Then
                    For Each file As FileInformation In list2
                        ' Each child is added through the node index in ppcFileView.Nodes, which
                        ' refers to the same node as the loop variable.
                        ppcFileView.Nodes(node.Index).Nodes.Add(file.FileName)
                    Next
                End If
            Next
        Catch myEx As RAPIException
            MsgBox(myEx.Message, MsgBoxStyle.Exclamation, "ManoSync Pro")
        End Try
    End Sub

    Private Sub LoadTopFiles()

        ppcFileView.ShowPlusMinus = True

        Try
            m_rapi.Connect(True, 10)
            Dim list1 As FileList = m_rapi.EnumFiles("\*")
            For Each file As FileInformation In list1
                Dim n As New TreeNode
                n.Text = file.FileName
                ppcFileView.Nodes.Add(n)
                ' The empty child gives each top node an expand marker before its real entries are
                ' read.
                n.Nodes.Add("")
            Next
        Catch myEx As RAPIException
            MsgBox(myEx.Message, MsgBoxStyle.Exclamation, "ManoSync Pro")
        End Try
    End Sub

    ''' <summary>
    ''' Reads a device folder's entries into p_nodeParent only when it has no children yet. The
    ''' pattern is built from FullPath, so the node "Windows" under the root gives "\Windows\*".
    ''' Entries with the Directory attribute get image 0, and all other entries get image 2.
    ''' </summary>
    Private Sub EnumerateChildren(ByVal p_nodeParent As TreeNode)

        If p_nodeParent.Nodes.Count = 0 Then
            Try
                m_rapi.Connect(True, 10)
                Dim list2 As FileList = m_rapi.EnumFiles("\" + p_nodeParent.FullPath + "\*")
                If Not (list2 Is Nothing) Then
                    ' A parent with the file image 2 gets no children; each child that is not
                    ' a folder gets the file image 2.
                    If p_nodeParent.ImageIndex <> 2 Then


                        For Each file As FileInformation In list2
                            Dim n As New TreeNode
                            n.Text = file.FileName
                            If (file.FileAttributes And IO.FileAttributes.Directory) <> 0 Then
                                n.ImageIndex = 0
                                n.SelectedImageIndex = 0
                            Else
                                n.ImageIndex = 2
                                n.SelectedImageIndex = 2
                            End If
                            p_nodeParent.Nodes.Add(n)
                        Next
                    End If
                End If
            Catch myEx As RAPIException
                MsgBox(myEx.Message, MsgBoxStyle.Exclamation, "ManoSync Pro")
            End Try
        End If
    End Sub

    Private Sub ppcFileView_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles ppcFileView.AfterExpand
        ' Perform some basic data population within the expanded tree view.
        Dim dn As TreeNode
        ' Loads one further level under each visible child, so nodes that have entries get an
        ' expand marker.
        For Each dn In e.Node.Nodes
            EnumerateChildren(dn)
        Next
    End Sub


    Private Sub ppcFileView_BeforeCollapse1(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles ppcFileView.BeforeCollapse
        ' Ensure that appropriate image is set.
        e.Node.ImageIndex = 0
        e.Node.SelectedImageIndex = 0
    End Sub

    Private Sub ppcFileView_BeforeExpand1(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles ppcFileView.BeforeExpand
        ' Perform the time consuming update of the tree nodes only when necessary.
        If e.Node.ImageIndex = 2 Then
            ' A file node is not a folder, so there is nothing to expand.
            Exit Sub
        End If

        ' Enumerate through the entries within this node (if the node is relevant)
        Dim iNstr As Integer
        Try
            Dim nCount As Integer = e.Node.Nodes.Count
            If Not (nCount = 0) Then
                ' We need to ensure we don't add the child directories 4 or 5 times over!!
                For iNstr = nCount To 1 Step -1
                    ' Removes children from last to first so each index still refers to a
                    ' remaining node. Clearing before EnumerateChildren lets that method refill
                    ' the node, because it skips any node that already has children.
                    e.Node.Nodes(iNstr - 1).Remove()
                Next
            End If

            ' Enumerate the subdirectories, adding them to the tree node in question.
            EnumerateChildren(e.Node)

        Catch ERR1 As Exception
            ' A failure shows the node path and the error, and the image check below still runs.
            MsgBox("Unable to expand " + e.Node.FullPath + ":" + ERR1.ToString)
        End Try

        ' We only need to change the image for the node if children were actually found.
        If (e.Node.GetNodeCount(False) > 0) Then
            e.Node.ImageIndex = 1
            e.Node.SelectedImageIndex = 1
        End If
    End Sub

    Private Sub ppcFileView_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles ppcFileView.BeforeSelect
        ' Show the full path of the node about to be selected.
        Label1.Text = e.Node.FullPath
    End Sub

    Private Sub Button4_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        If ppcFileView.SelectedNode Is Nothing Then Exit Sub
        ' Shows the tree-label path of the chosen device node, built from node texts joined by the
        ' tree's separator.
        Label1.Text = ppcFileView.SelectedNode.FullPath
    End Sub


    ''' <summary>
    ''' Returns through carpeta the text after the last backslash in ruta. For "C:\a\b.txt" this
    ''' gives "b.txt", and a path ending in a backslash gives an empty string. When ruta has no
    ''' backslash, carpeta keeps the value it came in with, and both callers set it to "" first.
    ''' </summary>
    Private Sub extraer_carpeta(ByVal ruta As String, ByRef carpeta As String)
        Dim wchar As Integer

        wchar = Len(ruta)
        While wchar >= 1
            If Mid(ruta, wchar, 1) = "\" Then
                carpeta = Mid(ruta, wchar + 1, Len(ruta) - wchar)
                Exit While
            End If
            wchar = wchar - 1
        End While
    End Sub

End Class
