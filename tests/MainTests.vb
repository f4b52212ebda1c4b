''' <summary>
''' Drives the main window through Program. Each test queues the answers to the program's message
''' boxes, file dialogs and windows in the order they come, then clicks buttons in a test action on
''' the main window. The tests cover the first start asking for exiftool, loading a file, finding
''' and saving embedded JPEGs, listing CRW root entries, the help window that clears the stored
''' path, and quitting with saved settings. Settings are checked through Program.StoredSettings,
''' which reads them as the next start would.
''' </summary>
Public Class MainTests

    <Fact>
    Public Sub StartAsksForExiftoolUntilAPathIsStored()
        ' The stored path points at a file that does not exist in an empty folder. The program's
        ' message is answered OK, then its file dialog is answered with the real path.
        Dim first As New Program("OK", ExiftoolPath)
        Dim shown As Boolean = False
        first.Start(Path.Combine(NewFolder(), "exiftool"), Sub(m) shown = m.Visible)
        Assert.True(shown)
        Assert.Contains("Pfad zum ExifTool erforderlich", first.Messages.Single())
        Assert.Equal(ExiftoolPath, Program.StoredSettings().exiftool)

        Dim later As New Program()
        ' A start with a path already stored asks nothing.
        later.Start(Program.StoredSettings().exiftool, Sub(m) shown = m.Visible)
        Assert.True(shown)
        Assert.Empty(later.Messages)
    End Sub

    <Fact>
    Public Sub OpenDamagedCrwShowsNameAndSize()
        Dim file As String = Path.Combine(NewFolder(), "img_1.crw")
        IO.File.WriteAllBytes(file, Filler(3000).Concat(Jpeg(16, 16)).ToArray())
        ' The answers are cancel, the file, cancel, one for each of the three Button5 clicks.
        Dim p As New Program("", file, "")
        p.Start(ExiftoolPath, Sub(m)
                                  m.Button5.PerformClick()
                                  ' After a cancelled open, Button3 stays disabled and nothing is
                                  ' loaded.
                                  Assert.False(m.Button3.Enabled)
                                  Assert.Null(m.fileContents)
                                  m.Button5.PerformClick()
                                  Assert.Equal("geladen: " & file, m.Label1.Text)
                                  Assert.Equal("gelesen: " & New FileInfo(file).Length & " Byte", m.Label2.Text)
                                  Assert.True(m.Button3.Enabled)
                                  ' A cancelled dialog leaves no file loaded, so there is nothing to scan.
                                  m.Button5.PerformClick()
                                  m.Button1.PerformClick()
                                  Assert.Equal("kein jpg gefunden", m.Label4.Text)
                              End Sub)
    End Sub

    <Fact>
    Public Sub FindJpegSavesEachHitBesideTheSource()
        Dim folder As String = NewFolder()
        Dim file As String = Path.Combine(folder, "img_1.crw")
        Dim damaged As Byte() = DamagedJpeg(64, 48)
        ' A second hit holds no picture, so the box must not show the first one, disposed by then;
        ' and a folder stands where its file would be saved.
        Dim noPicture As Byte() = {255, 216, 255, 219, 0, 4, 1, 2, 255, 218, 0, 2, 17, 34, 51, 255, 217}
        ' This is the offset of noPicture: 5000 filler bytes, the damaged JPEG, then 700 filler
        ' bytes. A directory with the name of this hit's JPEG makes saving that hit fail.
        Dim second As Integer = 5700 + damaged.Length
        Directory.CreateDirectory(Path.Combine(folder, "img_1_" & second & ".jpg"))
        IO.File.WriteAllBytes(file, Filler(5000).Concat(damaged).Concat(Filler(700)).Concat(noPicture).Concat(Filler(300)).ToArray())
        ' Three message boxes are answered OK, and the third names the file of the second hit.
        Dim p As New Program(file, "OK", "OK", "OK")
        p.Start(ExiftoolPath, Sub(m)
                                  m.Button5.PerformClick()
                                  m.Button1.PerformClick()
                                  ' The labels show the last hit's offset, the last saved name and
                                  ' all bytes processed. Adding 17 bytes of noPicture and 300
                                  ' filler bytes to second gives the file's whole length.
                                  Assert.Equal("jpg - Signatur gefunden bei: " & second, m.Label4.Text)
                                  Assert.Equal("gepeichert als: img_1_5000.jpg", m.Label5.Text)
                                  Assert.Equal("verarbeitet: " & (second + 317) & " Byte", m.Label3.Text)
                              End Sub)
        Assert.Contains("img_1_" & second & ".jpg", p.Messages(2))
        Dim saved As Byte() = IO.File.ReadAllBytes(Path.Combine(folder, "img_1_5000.jpg"))
        ' The saved first hit ends with FF D9 and decodes as a picture 64 pixels wide.
        Assert.Equal(New Byte() {255, 217}, saved.Skip(saved.Length - 2))
        Using image As Image = image.FromStream(New MemoryStream(saved))
            Assert.Equal(64, image.Width)
        End Using
        ' GetFiles leaves out the directory, so only the CRW and the first hit remain, in ordinal
        ' order.
        Assert.Equal({"img_1.crw", "img_1_5000.jpg"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
    End Sub

    <Fact>
    Public Sub ShowRootListsEachEntryOrSaysItIsNoCrw()
        Dim folder As String = NewFolder()
        Dim crwFile As String = Path.Combine(folder, "a.crw")
        IO.File.WriteAllBytes(crwFile, Crw({&H2005S, &H2007S}, Filler(100), Jpeg(16, 16)))
        Dim other As String = Path.Combine(folder, "a.txt")
        IO.File.WriteAllBytes(other, Filler(100))
        ' The answers are the CRW for the first Button4 click, one OK per root entry, the text
        ' file for the second click, then OK for its error.
        Dim p As New Program(crwFile, "OK", "OK", other, "OK")
        p.Start(ExiftoolPath, Sub(m)
                                  m.Button4.PerformClick()
                                  m.Button4.PerformClick()
                              End Sub)
        Assert.Equal(3, p.Messages.Count)
        Assert.Contains("Rooteintrag: 1   Datentyp: &H2005", p.Messages(0))
        Assert.Contains("Datenblockgröße in Byte: 100", p.Messages(0))
        ' The file offset is the block offset 0 plus the 26 header bytes. The second entry's
        ' offset, 100, is counted within the block area.
        Assert.Contains("Offset in der Datei: 26", p.Messages(0))
        Assert.Contains("Rooteintrag: 2   Datentyp: &H2007", p.Messages(1))
        Assert.Contains("Offset im Block: 100", p.Messages(1))
        Assert.Equal("Datei ist keine CRW-Datei.", p.Messages(2))
    End Sub

    <Fact>
    Public Sub HelpShowsTheTextAndClearsTheStoredPath()
        Dim p As New Program(New Action(Of Form)(Sub(f)
                                                     Dim help As Hilfe = DirectCast(f, Hilfe)
                                                     Assert.Contains("CRW Rettungsversuch", help.TextBox1.Text)
                                                     Assert.Equal("Pfad löschen : " & ExiftoolPath, help.Button1.Text)
                                                     help.Button1.PerformClick()
                                                     help.Close()
                                                 End Sub))
        p.Start(ExiftoolPath, Sub(m)
                                  ' Pumps messages until the help window is closed, so its script
                                  ' runs before the main window closes.
                                  m.Button6.PerformClick()
                                  Do While Application.OpenForms.OfType(Of Hilfe).Any()
                                      Application.DoEvents()
                                  Loop
                              End Sub)
        ' Button1 in the help window emptied the stored path.
        Assert.Equal("", Program.StoredSettings().exiftool)
    End Sub

    <Fact>
    Public Sub QuitEndsTheProgramAndSavesItsSettings()
        Dim before As Boolean = Program.StoredSettings().chkbxthm
        Dim p As New Program()
        p.Start(ExiftoolPath, Sub(m)
                                  ' Changes the live setting. The flipped value read back by a
                                  ' fresh MySettings shows that Button2 saved it.
                                  WindowsApplication1.My.MySettings.Default.chkbxthm = Not before
                                  m.Button2.PerformClick()
                              End Sub)
        Assert.Equal(Not before, Program.StoredSettings().chkbxthm)
    End Sub
End Class
