''' <summary>
''' Dialog that takes a chosen JPEG and a number from its name and passes them with a save path to
''' CrwFileTools.crwretten. Optionally, exiftool then copies tags from the source's THM file into
''' the result and records both original names. Button1 sets jpgname and the picture, and OK needs
''' both, so the picture must be chosen first.
''' </summary>
Public Class crwrett

    Private jpgname As String

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click


        'here we rock and roll Yeah
        On Error GoTo Fehler
        Dim pb As Integer = 0
        ' Val gives 0 for an empty or non-numeric field, and 0 ends the handler.
        pb = Val(TextBox2.Text)
        If pb = 0 Then
            Exit Sub
        End If
        If PictureBox1.Image Is Nothing Then
            Exit Sub
        End If
        If main.fileContents Is Nothing Then
            Exit Sub
        End If
        Dim savename As String
        SaveFileDialog1.FileName = main.dname
        SaveFileDialog1.ShowDialog()
        savename = SaveFileDialog1.FileName
        ' Cancelling leaves FileName at the preset source name, so this one check covers both a
        ' cancel and overwriting the source.
        If savename = main.dname Then Exit Sub

        CrwFileTools.crwretten(pb, jpgname, savename)

        Label3.Text = "schreibe EXIF - bitte warten"
        Me.Refresh()

        If CheckBox1.Checked Then

            ' TrimEnd strips any trailing C, R or W in either case, so "IMG_0001.CRW" becomes
            ' "IMG_0001.THM".
            Dim myEXIFfrom As String = main.dname.TrimEnd("CRWcrw".ToCharArray()) & "THM"

            If My.Computer.FileSystem.FileExists(myEXIFfrom) Then
                Dim myaction As String = My.Settings.exiftool & " -tagsfromfile """ & myEXIFfrom & """ -overwrite_original """ & savename & """"

                ' The first two exiftool runs wait for the process to exit so that they edit the
                ' file in sequence; the last run does not wait.
                Shell(myaction, vbHide, True)

                Dim objMyFileInfo As IO.FileInfo
                Dim myfileshort As String

                objMyFileInfo = My.Computer.FileSystem.GetFileInfo(main.dname)
                myfileshort = objMyFileInfo.Name

                myaction = My.Settings.exiftool & " -overwrite_original ""-originalfilename=" & myfileshort & """ """ & savename & """"
                Shell(myaction, vbHide, True)


                objMyFileInfo = My.Computer.FileSystem.GetFileInfo(myEXIFfrom)
                myfileshort = objMyFileInfo.Name
                myaction = My.Settings.exiftool & " -overwrite_original ""-thumbnailfilename=" & myfileshort & """ """ & savename & """"
                Shell(myaction, vbHide, False)

            Else
                MsgBox("Die Datei " & myEXIFfrom & " wurde nicht gefunden", MsgBoxStyle.Critical, "THM -> CRW")
            End If
        End If


        Label3.Text = ""
        DialogResult = System.Windows.Forms.DialogResult.OK
        My.Settings.chkbxthm = CheckBox1.Checked
        Me.Close()
        Exit Sub
' Errors land here, which leaves the dialog open and the checkbox setting unsaved.
Fehler:
        Label3.Text = ""
        MsgBox(Err.Description, MsgBoxStyle.Critical)

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()

        jpgname = OpenFileDialog1.FileName
        If jpgname = "" Then Exit Sub

        Label2.Text = jpgname
        Label2.Refresh()

        ' Loading from an in-memory copy of the bytes leaves the file itself unlocked.
        Dim MyImage As Image = Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(jpgname)))
        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
        PictureBox1.Image = MyImage

        Dim shortname As String = System.IO.Path.GetFileNameWithoutExtension(jpgname)

        ' Takes the text after the last underscore, so "IMG_0123" gives "0123"; without an
        ' underscore, LastIndexOf returns -1 and the whole name is kept.
        Dim lastUnderscore As Integer = shortname.LastIndexOf("_")
        shortname = shortname.Substring(lastUnderscore + 1)
        TextBox2.Text = shortname

    End Sub


    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        CheckBox1.Checked = My.Settings.chkbxthm


    End Sub

End Class
