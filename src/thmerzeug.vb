' Lets the user browse drives and folders in a tree, list the CRW and/or THM files of the chosen
' folder, and create a THM thumbnail next to each selected CRW file. The tree loads lazily: a node
' gets a "*" placeholder child when it has subfolders, and BeforeExpand swaps that placeholder for
' real children through Fill. Selecting a node fills the list and points FolderWatcher at that
' folder, and filelst later reuses that path to rebuild the list after generation, deletion, a
' filter toggle or a change event. For each file, thm extracts an embedded JPEG, scales it to
' 150x100, and saves it. It then runs exiftool on BackgW1 to copy tags, with BackgW1flag letting
' only one run go at a time.
Imports System.IO

Public Class thmerzeug
    ''' <summary>
    ''' Set by Button1 while thm is running; thm checks it after each file and resets it when the
    ''' loop ends.
    ''' </summary>
    Dim stopthm As Boolean = False
    ''' <summary>
    ''' True from RunWorkerAsync until RunWorkerCompleted; thm waits on it because starting a busy
    ''' BackgroundWorker throws InvalidOperationException.
    ''' </summary>
    Dim BackgW1flag As Boolean = False
    ''' <summary>
    ''' List filters read by treeFiles_AfterSelect and filelst; when both are False the list stays
    ''' empty.
    ''' </summary>
    Public thmflag As Boolean = True
    Public crwflag As Boolean = True
    ''' <summary>
    ''' Original list background, restored by filelst when both filters are on and used to clear the
    ''' previous node's highlight.
    ''' </summary>
    Dim bkcol As System.Drawing.Color
    ''' <summary>
    ''' Nothing until the first selection, so the first reset in treeFiles_AfterSelect fails and On
    ''' Error Resume Next skips it.
    ''' </summary>
    Dim lastnode As TreeViewEventArgs

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        bkcol = Me.lstFiles.BackColor
        ' Index order matters: Fill uses 1 and 2 for folders, treenodes uses 3 for the root node.
        Dim imgList As New ImageList
        With imgList.Images
            .Add(My.Resources.FLOPPY)
            .Add(My.Resources.CLSDFOLD)
            .Add(My.Resources.OPENFOLD)
            .Add(My.Resources.ARBPL)
        End With
        Me.TreeFiles.ImageList = imgList
        ' Makes TreeNode.FullPath build file system paths, which NodePath then cleans up.
        Me.TreeFiles.PathSeparator = System.IO.Path.DirectorySeparatorChar
        ' Restores the size that Button1 saves on close.
        Me.Height = My.Settings.thmy
        Me.Width = My.Settings.thmx
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The disabled Button2 also serves as the "running" signal for Button1, whose clicks are
        ' handled during thm because thm calls DoEvents.
        Button2.Enabled = False
        thm()
        Button2.Enabled = True
        ProgressBar1.Value = 0
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Is the thm process still running?
        If Button2.Enabled Then
            'No, save the window size and close
            My.Settings.thmx = Me.Width
            My.Settings.thmy = Me.Height
            Me.Close()
        Else
            ' OK only requests a stop; the current file is finished first.
            Dim antwort As DialogResult = MsgBox("Möchten Sie den laufenden Prozess abbrechen", MsgBoxStyle.OkCancel, "CRW-EHS")
            'Message Window Answer?

            If antwort = DialogResult.OK Then
                'Stops the thm process
                stopthm = True
            End If
        End If

    End Sub

    Private Sub thm()

        ' Berechnet und zeichnet Prozentwerte

        Dim i As Int32          ' Schleifenzaehler
        Dim x As Int32          ' Hoehe der Prozessbalkensegmente
        Dim SelectedCount As Int16 ' Selected files
        Dim lfile As FileInfo
        Dim lfiles() As FileInfo
        Dim verarbeiten As Boolean = True
        Dim thmfile As String
        Dim b As Bitmap
        Dim g As System.Drawing.Graphics
        Dim cl As String
        Dim jpeg As System.Drawing.Image
        Dim B2 As Bitmap
        Label1.Text = "Status: "
        Label1.Refresh()
        If lstFiles.SelectedIndex = -1 Then Exit Sub

        SelectedCount = lstFiles.SelectedIndices.Count

        ' The selection is copied because it is cleared before the loop runs.
        ReDim lfiles((SelectedCount - 1))
        'Copy the files to a new array to empty the listbox and to avoid overwriting selected files.
        For i = 0 To (SelectedCount - 1)
            lfiles(i) = lstFiles.SelectedItems(i)
        Next
        'Clears the selection of the listbox.
        lstFiles.SelectedItems.Clear()
        For i = 0 To (SelectedCount - 1)

            lfile = lfiles(i)
            ' With 3 files the bar goes 33, 67, 100, since (i+1)*33.33 is rounded to an Integer.
            x = CType(((i + 1) * (100 / SelectedCount)), Integer)
            ProgressBar1.Value = x

            ' verarbeiten is reset to True after each file, so a skip affects only that file.
            If lfile.Extension.ToUpper = ".THM" Then
                Label1.Text = "Status: " & lfile.Name & " kann nicht verarbeitet werden"
                Label1.Refresh()
                verarbeiten = False
            End If
            ' Same folder and base name, e.g. IMG_0001.CRW gives IMG_0001.THM; an existing THM is
            ' left untouched.
            thmfile = System.IO.Path.Combine(lfile.DirectoryName, System.IO.Path.GetFileNameWithoutExtension(lfile.FullName) & ".THM")
            If My.Computer.FileSystem.FileExists(thmfile) Then
                Label1.Text = "Status: " & lfile.Name & " nicht verarbeitet, .THM ist schon vorhanden"
                Label1.Refresh()
                verarbeiten = False
            End If
            If verarbeiten Then
                Label1.Text = "Status: " & lfile.Name & " verarbeitet"
                Label1.Refresh()

                ' When no JPEG can be extracted, the nopic resource is used instead, so a THM is
                ' still written.
                jpeg = CrwFileTools.jpgextract(lfile.FullName)
                If jpeg Is Nothing Then
                    Label1.Text = "Status: " & lfile.Name & " nicht vollständig"
                    Label1.Refresh()
                    jpeg = My.Resources.nopic

                End If
                ' Frees the previous preview before replacing it.
                If PreviewBox.Image IsNot Nothing Then PreviewBox.Image.Dispose()
                PreviewBox.Image = jpeg
                PreviewBox.Refresh()
                Application.DoEvents()
                ' Draws from a copy so the image now owned by PreviewBox is left as it is.
                b = New Bitmap(jpeg)
                B2 = New Bitmap(150, 100)
                g = Graphics.FromImage(B2)
                ' Stretches the source over the whole 150x100 canvas without keeping its aspect
                ' ratio.
                g.DrawImage(b, 0, 0, B2.Width + 1, B2.Height + 1)
                g.Dispose()
                b.Dispose()
                B2.Save(thmfile, System.Drawing.Imaging.ImageFormat.Jpeg)
                B2.Dispose()
                Application.DoEvents()
                ' create the thm
                cl = My.Settings.exiftool & " -tagsfromfile """ _
                    & lfile.FullName & """ -overwrite_original """ _
                    & thmfile & """"
                'BackgroundWorker thread

                Do While BackgW1flag
                    ' Waits for the previous file's exiftool run; DoEvents keeps the form
                    ' responsive and lets RunWorkerCompleted clear the flag.
                    Application.DoEvents()
                Loop
                ' Set before starting so the next file waits; cleared in
                ' BackgW1_RunWorkerCompleted.
                BackgW1flag = True
                Me.BackgW1.RunWorkerAsync(cl)

            End If
            verarbeiten = True
            Me.Refresh()
            Application.DoEvents()
            If stopthm Then Exit For

        Next i
        ' Reset so the next run starts fresh; the last exiftool run may still be going when the
        ' list is rebuilt.
        stopthm = False
        'filelst
        Call filelst()

    End Sub

    Private Sub BackgW1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgW1.DoWork
        ' Waiting on Shell keeps the worker busy until exiftool exits, so RunWorkerCompleted marks
        ' the real end of the run.
        Call Shell(e.Argument, AppWinStyle.Hide, True)
    End Sub

    Private Sub BackgW1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgW1.RunWorkerCompleted
        BackgW1flag = False
        ' Exceptions from Shell, such as a wrong exiftool path in settings, arrive here rather
        ' than in thm.
        If e.Error IsNot Nothing Then MsgBox(e.Error.Message, MsgBoxStyle.Critical, "ExifTool")
    End Sub

    Private Sub treeFiles_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeFiles.AfterSelect
        Dim d As DirectoryInfo
        On Error Resume Next
        ' On Error Resume Next also hides GetFiles failures, leaving the list cleared or partly
        ' filled.
        lastnode.Node.ForeColor = Color.Black
        lastnode.Node.BackColor = bkcol
        d = New DirectoryInfo(NodePath(e.Node))
        lstFiles.Items.Clear()
        ' CRW files are listed before THM files.
        If crwflag Then lstFiles.Items.AddRange(Array.FindAll(d.GetFiles(), Function(f) f.Extension.ToUpper = ".CRW"))
        If thmflag Then lstFiles.Items.AddRange(Array.FindAll(d.GetFiles(), Function(f) f.Extension.ToUpper = ".THM"))
        ' The watcher path also stores the current folder for filelst.
        FolderWatcher.Path = NodePath(e.Node)
        e.Node.ForeColor = Color.Red
        e.Node.BackColor = Color.BlanchedAlmond
        lastnode = e
    End Sub
    Private Sub filelst()
        Dim d As DirectoryInfo
        ' Empty until a folder has been selected.
        If FolderWatcher.Path = "" Then Exit Sub
        On Error Resume Next
        d = New DirectoryInfo(FolderWatcher.Path)
        lstFiles.Items.Clear()
        If crwflag Then lstFiles.Items.AddRange(Array.FindAll(d.GetFiles(), Function(f) f.Extension.ToUpper = ".CRW"))
        If thmflag Then lstFiles.Items.AddRange(Array.FindAll(d.GetFiles(), Function(f) f.Extension.ToUpper = ".THM"))
        ' The SeaShell background shows that one of the filters is off.
        If crwflag And thmflag Then
            lstFiles.BackColor = bkcol
        Else
            lstFiles.BackColor = Color.SeaShell
        End If
        lstFiles.Refresh()
    End Sub

    Private Sub FSW_Changed(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FolderWatcher.Changed
        Call filelst()
    End Sub

    Private Sub cmCRW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrwMenuItem.Click
        ' Toggles the filter, mirrors it in the menu check mark, and rebuilds the list.
        If crwflag Then
            crwflag = False
        Else
            crwflag = True
        End If
        CrwMenuItem.Checked = crwflag
        Call filelst()
    End Sub

    Private Sub cmTHM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ThmMenuItem.Click
        If thmflag Then
            thmflag = False
        Else
            thmflag = True
        End If
        ThmMenuItem.Checked = thmflag
        Call filelst()
    End Sub

    Private Sub cmDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmDel.Click
        If lstFiles.SelectedIndex = -1 Then Exit Sub
        Dim SelectedCount As Integer
        Dim YNANS As Integer
        Dim lfile As System.IO.FileInfo
        Dim x As Integer

        SelectedCount = lstFiles.SelectedIndices.Count


        YNANS = MsgBox("Möchten Sie die " & SelectedCount & _
            " Datei(en) löschen?", MsgBoxStyle.OkCancel, "Datei löschen")
        If YNANS = MsgBoxResult.Cancel Then Exit Sub

        For x = 0 To (SelectedCount - 1)
            ' List items are FileInfo objects; the list is only rebuilt after the loop, so the
            ' indices stay valid while deleting.
            lfile = lstFiles.SelectedItems.Item(x)
            ' Files go to the recycle bin, and only error dialogs are shown.
            FileIO.FileSystem.DeleteFile(lfile.FullName, FileIO.UIOption.OnlyErrorDialogs, _
                    FileIO.RecycleOption.SendToRecycleBin)

        Next
        Call filelst()
    End Sub

    Private Sub treenodes(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TreeFiles.Nodes.Clear()

        Dim x As Byte
        Dim n As TreeNode
        Dim d As String
        n = New TreeNode("Arbeitsplatz", 3, 3)
        TreeFiles.Nodes.Add(n)
        TreeFiles.ImageIndex = 0
        ' Drives are added as top-level siblings after the root node at index 0, so x tracks each
        ' drive's index.
        For Each d In System.IO.Directory.GetLogicalDrives
            x = x + 1
            TreeFiles.Nodes.Add(d)
            Try
                ' Only a probe: a drive that throws IOException, such as one that isn't ready,
                ' gets no placeholder and can't be expanded.
                System.IO.Directory.GetDirectories(d)
                TreeFiles.Nodes.Item(x).Nodes.Add("*")
            Catch ioex As System.IO.IOException
            End Try

        Next

        TreeFiles.Nodes(0).Expand()

    End Sub

    Private Sub thmerzeug_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        treenodes(sender, e)
        lstFiles.Items.Clear()
    End Sub

    ''' <summary>
    ''' E.g. node "C:\" with child "Bilder" has FullPath "C:\\Bilder", which becomes "C:\Bilder".
    ''' </summary>
    Private Function NodePath(ByVal node As TreeNode) As String
        ' FullPath puts a separator after the drive, which ends with one already ("C:\", "/").
        Return node.FullPath.Replace(TreeFiles.PathSeparator & TreeFiles.PathSeparator, TreeFiles.PathSeparator)
    End Function

    Private Sub Fill(ByVal dirNode As TreeNode)

        ' Adds the folders of the given node

        Dim dirInfo As New DirectoryInfo(NodePath(dirNode))

        Try

            For Each dir As DirectoryInfo In dirInfo.GetDirectories

                ' Image 1 is shown normally and image 2 when the node is selected.
                Dim dirChild As New TreeNode(dir.Name, 1, 2)
                dirNode.Nodes.Add(dirChild)
                Dim subsubDir As System.IO.DirectoryInfo
                Dim subsubdirectoryArray() As System.IO.FileSystemInfo
                Try
                    subsubDir = New System.IO.DirectoryInfo(dir.FullName)
                    ' Exceptions while probing a child are swallowed, so that child is still
                    ' listed but gets no placeholder.
                    subsubdirectoryArray = subsubDir.GetFileSystemInfos
                    dirInfo.GetDirectories(dir.Name)
                    If Array.Exists(subsubdirectoryArray, Function(fsi) TypeOf fsi Is System.IO.DirectoryInfo) Then  'if there is a sub node then add a '*'
                        dirChild.Nodes.Add("*")
                    End If
                Catch ex As Exception

                End Try


            Next

        Catch ex1 As UnauthorizedAccessException

        Catch ex2 As System.IO.IOException

        Catch ex As Exception

        Finally


        End Try
    End Sub

    Private Sub treeFiles_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeFiles.BeforeExpand

        ' A "*" first child means the node hasn't been filled yet; once filled, its real children
        ' stay, so it isn't reloaded on later expansions.
        If e.Node.Nodes(0).Text = "*" Then
            ' BeginUpdate/EndUpdate suppress redrawing while the children are replaced.
            Me.TreeFiles.BeginUpdate()
            e.Node.Nodes.Clear()
            Me.Fill(e.Node)
            Me.TreeFiles.EndUpdate()
        End If

    End Sub
End Class
