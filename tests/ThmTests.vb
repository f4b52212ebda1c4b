''' <summary>
''' Tests the THM window that Button8 opens from the main window. Each test writes files into its
''' own temp folder and opens that folder in the window's tree node by node. It then works on the
''' file list: making THMs in a background worker, hiding kinds of files through the menu, deleting
''' files and keeping the window size. Program answers the window with the test's script and any
''' message boxes with the answers that follow.
''' </summary>
Public Class ThmTests
    Private ReadOnly folder As String = NewFolder()

    ''' <summary>Opens the folder in the tree as a user does: from the drive, folder by folder.</summary>
    Private Sub ChooseFolder(t As thmerzeug)
        ' The tree starts at the node "/" and the folder path is split on "/", so this walks a
        ' Unix-style path.
        Dim node As TreeNode = t.TreeFiles.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "/")
        For Each name In folder.Split("/"c).Where(Function(s) s <> "")
            ' Each node is expanded before its children are searched.
            node.Expand()
            node = node.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = name)
        Next
        t.TreeFiles.SelectedNode = node
    End Sub

    Private Function Listed(t As thmerzeug) As String()
        Return t.lstFiles.Items.Cast(Of FileInfo)().Select(Function(f) f.Name).ToArray()
    End Function

    ''' <summary>Runs the program and script in the THM window, opened with "thm erzeugen".</summary>
    Private Function InThmWindow(script As Action(Of thmerzeug), ParamArray answers() As Object) As Program
        ' The script is the first answer because the THM window opens before anything else asks.
        Dim p As New Program(New Object() {New Action(Of Form)(Sub(f) script(DirectCast(f, thmerzeug)))}.Concat(answers).ToArray())
        p.Start(ExiftoolPath, Sub(m) m.Button8.PerformClick())
        Return p
    End Function

    <Fact>
    Public Sub MakesThmsForSelectedCrwsWithoutOne()
        ' A.CRW has a raw block, a 300x200 JPEG and an &H80A block with make and model as
        ' null-ended strings. b and c hold only a raw block, c already has a THM, and d.thm has no
        ' CRW.
        File.WriteAllBytes(Path.Combine(folder, "A.CRW"), Crw({&H2005S, &H2007S, &H80AS}, Filler(100), Jpeg(300, 200), Text.Encoding.ASCII.GetBytes("Canon" & vbNullChar & "Canon EOS 10D" & vbNullChar)))
        File.WriteAllBytes(Path.Combine(folder, "b.crw"), Crw({&H2005S}, Filler(100)))
        File.WriteAllBytes(Path.Combine(folder, "c.crw"), Crw({&H2005S}, Filler(100)))
        File.WriteAllBytes(Path.Combine(folder, "c.THM"), Filler(10))
        File.WriteAllBytes(Path.Combine(folder, "d.thm"), Filler(10))
        InThmWindow(Sub(t)
                        ChooseFolder(t)
                        Assert.Equal({"A.CRW", "b.crw", "c.crw", "c.THM", "d.thm"}, Listed(t))
                        For i = 0 To 4
                            t.lstFiles.SetSelected(i, True)
                        Next
                        t.Button2.PerformClick()
                        ' Pumps messages until the background worker has finished.
                        Do While t.BackgW1.IsBusy
                            Application.DoEvents()
                        Loop
                        ' The status names the last selected item, d.thm, which has no CRW to
                        ' process.
                        Assert.Equal("Status: d.thm kann nicht verarbeitet werden", t.Label1.Text)
                        Assert.Equal(0, t.lstFiles.SelectedItems.Count)
                        ' Only A and b get new THMs, c keeps its own, and the selection is
                        ' cleared.
                        Assert.Equal({"A.CRW", "A.THM", "b.crw", "b.THM", "c.crw", "c.THM", "d.thm"}, Listed(t))
                        t.Button1.PerformClick()
                    End Sub)
        For Each name In {"A.THM", "b.THM"}
            Using thm As Image = Image.FromFile(Path.Combine(folder, name))
                ' Both new THMs are 150x100 JPEGs. For A that is half its 300x200 JPEG, and b gets
                ' the same size without a JPEG of its own.
                Assert.Equal(New Size(150, 100), thm.Size)
                Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, thm.RawFormat.Guid)
            End Using
        Next
        ' The model from A's &H80A block reaches the EXIF of A.THM.
        Assert.Contains("Canon EOS 10D", Exiftool("-s -Model """ & Path.Combine(folder, "A.THM") & """"))
        ' THMs that already exist keep their bytes.
        Assert.Equal(Filler(10), File.ReadAllBytes(Path.Combine(folder, "c.THM")))
        Assert.Equal(Filler(10), File.ReadAllBytes(Path.Combine(folder, "d.thm")))
    End Sub

    <Fact>
    Public Sub SaysWhenExiftoolCannotBeRun()
        File.WriteAllBytes(Path.Combine(folder, "e.crw"), Crw({&H2005S}, Filler(100)))
        Dim p As Program = InThmWindow(Sub(t)
                                           ' As after "Pfad löschen" in the help window.
                                           WindowsApplication1.My.MySettings.Default.exiftool = ""
                                           ChooseFolder(t)
                                           t.lstFiles.SetSelected(0, True)
                                           t.Button2.PerformClick()
                                           Do While t.BackgW1.IsBusy
                                               Application.DoEvents()
                                           Loop
                                           t.Button1.PerformClick()
                                       End Sub, "OK")
        ' With no exiftool path, the run shows one message, which is answered OK.
        Assert.NotEmpty(p.Messages.Single())
    End Sub

    <Fact>
    Public Sub ListMenuShowsTheCheckedKindsAndDeletesTheSelectedFiles()
        File.WriteAllBytes(Path.Combine(folder, "x.crw"), Filler(10))
        File.WriteAllBytes(Path.Combine(folder, "y.thm"), Filler(10))
        InThmWindow(Sub(t)
                        ChooseFolder(t)
                        Dim plain As Color = t.lstFiles.BackColor
                        ' Clicking a kind's menu item hides that kind and tints the list SeaShell.
                        ' Clicking it again shows the kind again.
                        t.CrwMenuItem.PerformClick()
                        Assert.Equal({"y.thm"}, Listed(t))
                        Assert.Equal(Color.SeaShell, t.lstFiles.BackColor)
                        t.CrwMenuItem.PerformClick()
                        t.ThmMenuItem.PerformClick()
                        Assert.Equal({"x.crw"}, Listed(t))
                        t.ThmMenuItem.PerformClick()
                        ' Once both kinds are shown again, the list has its plain colour.
                        Assert.Equal(plain, t.lstFiles.BackColor)
                        t.lstFiles.SetSelected(0, True)
                        ' The delete shows a message answered "OK", and afterwards the file is
                        ' gone from the list and from disk.
                        t.cmDel.PerformClick()
                        Assert.Equal({"y.thm"}, Listed(t))
                        t.Button1.PerformClick()
                    End Sub, "OK")
        Assert.False(File.Exists(Path.Combine(folder, "x.crw")))
    End Sub

    <Fact>
    Public Sub ClosingStoresTheWindowSizeForTheNextOpening()
        InThmWindow(Sub(t)
                        ' This size, set before Button1 closes the window, is what the next
                        ' opening of the window gets.
                        t.Width = 610
                        t.Height = 420
                        t.Button1.PerformClick()
                    End Sub)
        Dim size As Size
        InThmWindow(Sub(t)
                        ' This is the size of a new window in a new program start.
                        size = t.Size
                        t.Button1.PerformClick()
                    End Sub)
        Assert.Equal(New Size(610, 420), size)
    End Sub
End Class
