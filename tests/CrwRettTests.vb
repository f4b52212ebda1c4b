''' <summary>
''' Runs the "CRW Rettungsversuch" dialog end to end. The constructor writes a damaged CRW whose
''' embedded JPEG begins at byte 4026, and beside it an intact JPEG under the name the find step
''' gives such a hit. Each test opens the CRW with Button5 and opens the dialog with Button3.
''' Program then answers the dialog, the JPEG and target file dialogs and the message boxes in that
''' order. The tests check the bytes of the new CRW, the EXIF copied from a THM by exiftool, the
''' stored THM checkbox and a rescue that fails.
''' </summary>
Public Class CrwRettTests
    Private ReadOnly folder As String = NewFolder()
    Private ReadOnly source As String = Path.Combine(folder, "img_1.crw")
    ''' <summary>
    ''' The header is 26 bytes and is followed by 4000 filler bytes, so the raw part is 4026 bytes
    ''' long. Filler holds no FF, so the first JPEG signature in the source lies at 4026.
    ''' </summary>
    Private ReadOnly rawPart As Byte() = CrwHeader().Concat(Filler(4000)).ToArray()
    Private ReadOnly jpeg As Byte() = Files.Jpeg(64, 48)
    ''' <summary>
    ''' Its suffix 4026 is the offset that TextBox2 must show after Button1 in the dialog.
    ''' </summary>
    Private ReadOnly jpgFile As String = Path.Combine(folder, "img_1_4026.jpg")

    Public Sub New()
        ' The source holds the JPEG without its JFIF header after the raw part, then 300 filler
        ' bytes. Test one shows that the picture in the new file is the intact one from jpgFile,
        ' not the damaged one.
        File.WriteAllBytes(source, rawPart.Concat(DamagedJpeg(64, 48)).Concat(Filler(300)).ToArray())
        File.WriteAllBytes(jpgFile, jpeg)
    End Sub

    ''' <summary>The answers for one "CRW Rettungsversuch": the saved JPEG, the new file's name.</summary>
    Private Function Rescue(thmBox As Boolean, target As String, ParamArray messages() As Object) As Object()
        ' The returned answers follow the order in which the program asks: the dialog window, the
        ' JPEG to insert, the target path, then one button text for each message box.
        Dim dialog As New Action(Of Form)(Sub(f)
                                              Dim d As crwrett = DirectCast(f, crwrett)
                                              d.CheckBox1.Checked = thmBox
                                              d.Button1.PerformClick()
                                              Assert.Equal("4026", d.TextBox2.Text)
                                              d.OK_Button.PerformClick()
                                          End Sub)
        Return New Object() {dialog, jpgFile, target}.Concat(messages).ToArray()
    End Function

    <Fact>
    Public Sub RescueWritesRawPartJpegPropertiesAndRootDirectory()
        Dim target As String = Path.Combine(folder, "new.crw")
        ' The source path answers the open dialog of Button5, and the single "OK" answers the
        ' success message.
        Dim p As New Program(New Object() {source}.Concat(Rescue(False, target, "OK")).ToArray())
        p.Start(ExiftoolPath, Sub(m)
                                  m.Button5.PerformClick()
                                  m.Button3.PerformClick()
                              End Sub)
        Assert.Equal("Die Datei: " & target & " wurde erfolgreich geschrieben.", p.Messages.Single())
        Dim written As Byte() = File.ReadAllBytes(target)
        ' This is the offset of the properties block. With a 2000-byte JPEG it is 6026, and the
        ' root directory then starts at 6026 + 6142 = 12168.
        Dim properties As Integer = 4026 + jpeg.Length
        Assert.Equal(rawPart, written.Take(4026))
        Assert.Equal(jpeg, written.Skip(4026).Take(jpeg.Length))
        Assert.Equal(WindowsApplication1.My.Resources.metadaten, written.Skip(properties).Take(6142))
        Using r As New BinaryReader(New MemoryStream(written))
            r.BaseStream.Position = properties + 6142
            ' The root directory begins with its entry count, here 3.
            Assert.Equal(3S, r.ReadInt16())
            ' Each entry is a 2-byte type, a 4-byte size and a 4-byte offset counted from byte 26.
            ' The raw block is 4000 bytes at 0, the JPEG follows at 4000, and the properties sit
            ' at properties - 26.
            Assert.Equal({&H2005, 4000, 0, &H2007, jpeg.Length, 4000, &H300A, 6142, properties - 26},
                         Enumerable.Range(0, 3).SelectMany(Function(i) {CInt(r.ReadInt16()), r.ReadInt32(), r.ReadInt32()}).ToArray())
            ' The last 4 bytes hold the directory's own offset, also counted from byte 26, and
            ' nothing follows them.
            Assert.Equal(properties + 6142 - 26, r.ReadInt32())
            Assert.Equal(r.BaseStream.Length, r.BaseStream.Position)
        End Using
        Assert.Contains("Jpg From Raw", Exiftool("""" & target & """"))
        ' The cleared checkbox is what the next start reads.
        Assert.False(Program.StoredSettings().chkbxthm)
    End Sub

    <Fact>
    Public Sub RescueCopiesTheExifOfTheThmWithExiftool()
        Dim thm As String = Path.Combine(folder, "img_1.THM")
        Dim withoutThm As String = Path.Combine(folder, "first.crw")
        Dim target As String = Path.Combine(folder, "new.crw")
        ' The first rescue runs before the THM exists and answers two message boxes. The second
        ' rescue runs with the THM in place and answers one.
        Dim p As New Program(New Object() {source}.Concat(Rescue(True, withoutThm, "OK", "OK")).Concat(Rescue(True, target, "OK")).ToArray())
        p.Start(ExiftoolPath, Sub(m)
                                  m.Button5.PerformClick()
                                  m.Button3.PerformClick()
                                  ' Between the two rescues, the THM is written beside the source
                                  ' under its base name, and exiftool sets its Make and Model.
                                  File.WriteAllBytes(thm, jpeg)
                                  Exiftool("-Make=Canon ""-Model=Canon EOS 10D"" -overwrite_original """ & thm & """")
                                  m.Button3.PerformClick()
                              End Sub)
        ' The second message of the first rescue names the missing THM.
        Assert.Equal("Die Datei " & Path.Combine(folder, "img_1.THM") & " wurde nicht gefunden", p.Messages(1))
        ' The last exiftool call is not waited for.
        Dim tags As String = ""
        ' Polls up to 100 times, 100 ms apart, until the target carries the THM's file name.
        For i = 1 To 100
            tags = Exiftool("-s -Model -OriginalFileName -ThumbnailFileName """ & target & """")
            If tags.Contains("img_1.THM") Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Contains("Canon EOS 10D", tags)
        Assert.Contains("OriginalFileName                : img_1.crw", tags)
        Assert.Contains("ThumbnailFileName               : img_1.THM", tags)
        Assert.True(Program.StoredSettings().chkbxthm)
    End Sub

    <Fact>
    Public Sub RescueThatFailsSaysSoAndStaysOpen()
        Dim target As String = Path.Combine(folder, "new.crw")
        Dim stayedOpen As Boolean = False
        Dim dialog As New Action(Of Form)(Sub(f)
                                              Dim d As crwrett = DirectCast(f, crwrett)
                                              d.CheckBox1.Checked = False
                                              d.Button1.PerformClick()
                                              ' A position past the end of the loaded file.
                                              d.TextBox2.Text = "99999"
                                              d.OK_Button.PerformClick()
                                              ' This is read before Cancel: after a failed OK the
                                              ' dialog is still visible.
                                              stayedOpen = d.Visible
                                              d.Cancel_Button.PerformClick()
                                          End Sub)
        ' The JPEG and target dialogs are still answered, and the single "OK" answers the one
        ' error message.
        Dim p As New Program(source, dialog, jpgFile, target, "OK")
        p.Start(ExiftoolPath, Sub(m)
                                  m.Button5.PerformClick()
                                  m.Button3.PerformClick()
                              End Sub)
        Assert.True(stayedOpen)
        Assert.Single(p.Messages)
        ' The failed rescue leaves no target file behind.
        Assert.False(File.Exists(target))
    End Sub
End Class
