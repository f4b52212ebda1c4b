''' <summary>
''' A form that loads a camera raw file into memory and scans it for embedded JPEG images. Loading
''' the file sets the shared fields dname and fileContents, and the scan reads both, so a file must
''' be loaded before scanning. Each JPEG start signature found is cut from that offset to the end of
''' the file and passed through JpegHeaderRepair.headerjpg. The result is previewed through a
''' temporary file, and the user can keep it as a separate .jpg. The other buttons open further
''' dialogs or exit, and the constructor asks for the ExifTool path when none is stored.
''' </summary>
<Serializable()> Public Class main

    ''' <summary>
    ''' Raw bytes of the last loaded file, or Nothing after a cancelled file dialog.
    ''' </summary>
    Public fileContents As Byte()
    Public dname As String

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Label1.Text = "none"
        OpenFileDialog1.Title = ".CRW öffnen"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        dname = OpenFileDialog1.FileName
        ' An empty file name means the dialog was cancelled, so the old bytes are dropped and the
        ' labels are left unchanged.
        If dname = "" Then fileContents = Nothing : Exit Sub
        Label1.Text = "geladen: " & dname
        fileContents = My.Computer.FileSystem.ReadAllBytes(dname)
        Label2.Text = "gelesen: " & fileContents.Length & " Byte"
        Button3.Enabled = True
        Label3.Text = "0 Byte verarbeitet"
        Label4.Text = "kein jpg gefunden"
        Label5.Text = "gespeichert als:"
        Me.Refresh()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A failing statement is skipped and execution goes on, so the save below checks
        ' Err.Number itself.
        On Error Resume Next

        Dim jpgsig As String, jpgzwischen As System.Drawing.Image, jpgori As System.Drawing.Image, outname As String
        Dim crcnt As Integer, i As Long, thjp As String, vrgsig As String
        Dim quelldatei As System.IO.FileInfo, part As Byte(), jpgf As Long
        ' The bytes FF D8 FF (the JPEG start-of-image marker plus the first byte of the next
        ' marker) are compared as a three-character string.
        jpgsig = Chr(255) & Chr(216) & Chr(255)
        Dim vrglf(2) As Byte
        Label3.Text = "0 Byte verarbeitet"
        Label4.Text = "kein jpg gefunden"
        Label5.Text = "gespeichert als:"
        Me.Refresh()

        quelldatei = My.Computer.FileSystem.GetFileInfo(dname)
        thjp = System.IO.Path.Combine(quelldatei.DirectoryName, "$crw_tmp.jpg")
        jpgf = fileContents.Length
        If jpgf < 100 Then Exit Sub
        crcnt = 0

        jpgori = PictureBox1.Image
        ' The three-byte window i..i+2 stays inside the array; for a 1000-byte file the last i is
        ' 996.
        For i = 0 To jpgf - 4
            Array.Copy(fileContents, i, vrglf, 0, 3)
            vrgsig = Chr(vrglf(0)) & Chr(vrglf(1)) & Chr(vrglf(2))
            If vrgsig = jpgsig Then
                Label4.Text = "jpg - Signatur gefunden bei: " & i
                Label4.Refresh()
                ' Everything from the hit to the end of the file is kept, so a hit at 200 in 1000
                ' bytes gives 800 bytes, including any data after the image.
                ReDim part(jpgf - i - 1) : Array.Copy(fileContents, i, part, 0, jpgf - i)
                part = JpegHeaderRepair.headerjpg(part)
                ' Each hit overwrites the same temp file in the source folder, which is only used
                ' for the preview.
                My.Computer.FileSystem.WriteAllBytes(thjp, part, False)
                jpgzwischen = Nothing
                jpgzwischen = System.Drawing.Image.FromFile(thjp)
                PictureBox1.Image = jpgzwischen
                Dim mb As MsgBoxResult = MsgBox("Gefundene Daten in eine Datei speichern?", MsgBoxStyle.OkCancel)
                ' Disposing the preview releases the lock Image.FromFile holds on the temp file,
                ' so the next hit can overwrite it.
                If PictureBox1.Image IsNot Nothing Then
                    PictureBox1.Image.Dispose()
                    PictureBox1.Image = Nothing
                End If
                If mb = MsgBoxResult.Ok Then
                    outname = quelldatei.Name
                    ' The extension becomes an underscore followed by the offset, so IMG.CRW with
                    ' a hit at 200 is saved as IMG_200.jpg.
                    outname = Replace(outname, quelldatei.Extension, "_")
                    outname = outname & i
                    Err.Clear()
                    My.Computer.FileSystem.WriteAllBytes(System.IO.Path.Combine(quelldatei.DirectoryName, outname & ".jpg"), part, False)
                    If Err.Number = 0 Then Label5.Text = "gepeichert als: " & outname & ".jpg" Else MsgBox(Err.Description, MsgBoxStyle.Critical)
                    Label5.Refresh()
                End If
            End If
            crcnt = crcnt + 1
            ' The progress label is redrawn only every 51111 bytes to keep the loop fast.
            If crcnt = 51111 Then Label3.Text = "verarbeitet: " & i & " Byte" : Label3.Refresh() : crcnt = 0
        Next
        ' After the loop, i equals jpgf-3, so i+3 reports the full length.
        Label3.Text = "verarbeitet: " & i + 3 & " Byte"
        My.Computer.FileSystem.DeleteFile(thjp)
        PictureBox1.Image = jpgori
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Application.Exit()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        crwrett.ShowDialog()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        ' The file name is passed on even when the dialog was cancelled.
        CrwFileTools.crwanzeigen(OpenFileDialog1.FileName)
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Hilfe.Show()
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        thmerzeug.ShowDialog()
    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ' A stored path that no longer exists is cleared so the user is asked again.
        If Not My.Computer.FileSystem.FileExists(My.Settings.exiftool) Then My.Settings.exiftool = ""
        If My.Settings.exiftool = "" Then
            MsgBox("Um die volle Funktionalität nutzen zu können," & vbCr & "ist der Pfad zum ExifTool erforderlich", MsgBoxStyle.Information, "ExifTool")
            OpenFileDialog1.FileName = "exiftool.exe"
            OpenFileDialog1.CheckFileExists = True
            OpenFileDialog1.Title = "Pfad zum ExifTool festlegen"
            ' The path is stored in the settings only when the dialog is confirmed with OK.
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then My.Settings.exiftool = OpenFileDialog1.FileName
        End If

    End Sub

End Class
