' Reads and writes CRW-style files: a 26-byte header, a data heap, and a root directory at the end
' whose heap-relative position is stored in the last 4 bytes. crwretten builds a file from the
' main form's loaded bytes, a JPEG and embedded metadata, then appends that directory. jpgextract
' and crwanzeigen check the header, follow the trailing offset to the directory and read up to six
' 10-byte entries (type, size, offset). jpgextract decodes the entry of type &H2007 as an image,
' and crwanzeigen shows every entry in message boxes.
Imports System.IO


Module CrwFileTools
    ''' <summary>
    ''' The first startjpg bytes of My.Forms.main.fileContents must hold the 26-byte header plus the
    ''' raw block, so startjpg must be at least 26 and no larger than that array.
    ''' </summary>
    Public Sub crwretten(ByVal startjpg As Integer, ByVal jpgname As String, ByVal crwname As String)
        Dim FatWert As Integer
        Dim FatRawTyp As Short = &H2005
        Dim FatJpgTyp As Short = &H2007
        Dim FatMetaTyp As Short = &H300A

        Dim datei As FileStream
        Dim Tempmetadaten() As Byte
        Dim jpgdaten() As Byte
        Dim eintraege As Short
        Dim rawdateigroesse As Integer
        Dim crwdaten(startjpg - 1) As Byte

        'neues CRW schreiben

        Array.Copy(My.Forms.main.fileContents, 0, crwdaten, 0, startjpg)
        ' This running total ends as the heap length. The heap starts at byte 26, so this total is
        ' also the heap-relative offset where the directory begins.
        rawdateigroesse = startjpg - 26

        'jpg lesen:
        jpgdaten = My.Computer.FileSystem.ReadAllBytes(jpgname)
        rawdateigroesse = rawdateigroesse + jpgdaten.Length

        ' ReDim Preserve grows the buffer in place, so the JPEG lands directly after the copied
        ' block at index startjpg.
        ReDim Preserve crwdaten(startjpg - 1 + jpgdaten.Length)
        Array.Copy(jpgdaten, 0, crwdaten, startjpg, jpgdaten.Length)

        'dann Rest schreiben:
        Tempmetadaten = My.Resources.metadaten

        ReDim Preserve crwdaten(startjpg - 1 + jpgdaten.Length + Tempmetadaten.Length)
        Array.Copy(Tempmetadaten, 0, crwdaten, startjpg + jpgdaten.Length, Tempmetadaten.Length)

        ' The file is first created or overwritten with all data blocks. The directory is then
        ' appended, so these two steps must stay in this order.
        My.Computer.FileSystem.WriteAllBytes(crwname, crwdaten, False)

        'Rawdateigröße um Metadaten erweitern:
        rawdateigroesse = rawdateigroesse + Tempmetadaten.Length 'OffSet für DirectoryLänge hinzufügen

        'Metadaten anhängen:
        datei = New FileStream(crwname, FileMode.Append)
        Dim binWriter As New BinaryWriter(datei)

        '.tag schreiben:
        '"Root-Directory entry":
        eintraege = 3
        binWriter.Write(eintraege)

        '  "Camera-specific image information: ":
        binWriter.Write(FatRawTyp)           '2 Byte
        ' The raw block starts at heap offset 0, so its size is written first and its offset last,
        ' unlike the next two entries.
        FatWert = startjpg - 26
        binWriter.Write(FatWert)             '4 Byte
        FatWert = 0
        binWriter.Write(FatWert)             '4 Byte

        binWriter.Write(FatJpgTyp)           '2 Byte

        FatWert = jpgdaten.Length
        binWriter.Write(FatWert)             '4 Byte
        ' The JPEG follows the raw block, so its heap offset equals the raw size.
        FatWert = startjpg - 26
        binWriter.Write(FatWert)             '4 Byte

        binWriter.Write(FatMetaTyp)          '2 Byte
        FatWert = Tempmetadaten.Length
        binWriter.Write(FatWert)             '4 Byte

        ' Metadata follows the JPEG. For example, with startjpg 1026 and a 5000-byte JPEG, the
        ' metadata offset is 6000.
        FatWert = startjpg + jpgdaten.Length - 26
        binWriter.Write(FatWert)             '4 Byte

        'rawdateigröße einfügen:
        binWriter.Write(rawdateigroesse)     '4 Byte

        binWriter.Close()

        MsgBox("Die Datei: " + crwname + " wurde erfolgreich geschrieben.", MsgBoxStyle.Information)
    End Sub

    Public Function jpgextract(ByVal datei As String) As Image
        ' Any error continues with the next statement. If File.Open fails, raw stays Nothing and
        ' the function returns Nothing.
        On Error Resume Next
        Dim raw As BinaryReader = New BinaryReader(File.Open(datei, FileMode.Open, FileAccess.Read))
        Dim erg As Short = 0
        Dim info(5, 2) As Integer
        Dim merker As Byte
        Dim starttiff(25) As Byte
        Dim die_Datei() As Byte
        Dim bild As Image

        bild = Nothing

        If Not (raw Is Nothing) Then
            'scannen nach "HEAPCCDR":
            raw.Read(starttiff, 0, 26)
            For merker = 0 To 25
                erg = erg + starttiff(merker)
            Next merker
            If erg <> 745 Then
                raw.Close()
                Return bild
            End If
            '"offset address of root directory" incl. Entry Anzahl:
            Dim x As Long = raw.BaseStream.Length
            raw.BaseStream.Position = x - 4
            Dim opt As Integer = raw.ReadInt32()
            Dim wort As Short
            Dim N As Byte
            'Anzahl der Root-Eintraege lesen:
            raw.BaseStream.Position = 26 + opt
            wort = raw.ReadInt16()
            If wort = 0 Then
                raw.Close()
                Return bild
            End If
            ' The count is limited to the 6 rows of info, so extra entries are ignored.
            If wort > info.GetUpperBound(0) + 1 Then
                wort = CShort(info.GetUpperBound(0) + 1)
            End If
            ' 255 means no JPEG entry was found. If several entries have type &H2007, the last one
            ' wins.
            N = 255
            For merker = 0 To wort - 1
                'Datentypen suchen:
                raw.BaseStream.Position = 26 + opt + 2 + merker * 10
                info(merker, 0) = raw.ReadInt16()
                If info(merker, 0) = &H2007 Then                      '&H2007 -> jpg enthalten
                    N = merker
                End If
                'gefundene Datentypen lesen:
                raw.BaseStream.Position = 26 + opt + 2 + merker * 10 + 2
                info(merker, 1) = raw.ReadInt32()
                raw.BaseStream.Position = 26 + opt + 2 + merker * 10 + 6
                info(merker, 2) = raw.ReadInt32()
            Next merker
            If N = 255 Then
                raw.Close()
                Return bild
            End If
            ' The size must be positive, and the block must lie inside the file. The CLng cast
            ' keeps the sum from overflowing Integer.
            If info(N, 1) <= 0 OrElse info(N, 2) < 0 OrElse CLng(info(N, 2)) + 26 + info(N, 1) > x Then
                raw.Close()
                Return bild
            End If
            ReDim die_Datei(info(N, 1) - 1)               'Array auf Länge der gewünschten Datei skalieren
            ' The MemoryStream wraps die_Datei itself, so filling the array below also fills the
            ' stream.
            Dim datenstrom As MemoryStream = New MemoryStream(die_Datei)
            '"Camera-specific imaage information" lesen:
            raw.BaseStream.Position = info(N, 2) + 26
            raw.Read(die_Datei, 0, info(N, 1))
            raw.Close()

            ' The stream is left open because an Image created from a stream needs that stream for
            ' its whole lifetime.
            bild = Image.FromStream(datenstrom)

            Return bild
        End If

        Return bild
    End Function

    ''' <summary>
    ''' Lists the root directory entries of a CRW file, one message box per entry, reading the file
    ''' the same way jpgextract does.
    ''' </summary>
    Public Sub crwanzeigen(ByVal datei As String)
        On Error Resume Next
        Dim raw As BinaryReader
        Dim info(5, 2) As Integer
        raw = New BinaryReader(File.Open(datei, FileMode.Open, FileAccess.Read))
        Dim erg As Short = 0
        Dim merker As Byte
        Dim starttiff(25) As Byte
        If Not (raw Is Nothing) Then
            'scannen nach "HEAPCCDR":
            raw.Read(starttiff, 0, 26)
            For merker = 0 To 25
                erg = erg + starttiff(merker)
            Next merker
            If erg <> 745 Then
                MsgBox("Datei ist keine CRW-Datei.")
                raw.Close()
                Exit Sub
            End If
            '"offset address of root directory":
            Dim x As Long = raw.BaseStream.Length
            raw.BaseStream.Position = x - 4
            Dim str As String
            Dim wort As Short
            Dim opt As Integer = raw.ReadInt32()
            'Anzahl der Root-Eintraege lesen:
            raw.BaseStream.Position = 26 + opt
            wort = raw.ReadInt16()
            If wort = 0 Then
                str = "keine Rooteinträge gelesen. N=0"
            End If
            If wort > info.GetUpperBound(0) + 1 Then
                wort = CShort(info.GetUpperBound(0) + 1)
            End If
            For merker = 0 To wort - 1
                raw.BaseStream.Position = 26 + opt + 2 + merker * 10
                info(merker, 0) = raw.ReadInt16()
                raw.BaseStream.Position = 26 + opt + 2 + merker * 10 + 2
                info(merker, 1) = raw.ReadInt32()
                raw.BaseStream.Position = 26 + opt + 2 + merker * 10 + 6
                info(merker, 2) = raw.ReadInt32()
            Next merker
            raw.Close()
            ' The file is closed before the message boxes appear, so it is not held open while the
            ' user reads them.
            For merker = 0 To wort - 1
                str = "Rooteintrag: " + CStr(merker + 1) + "   Datentyp: &H" + Hex(info(merker, 0)) + vbLf + vbCr
                str = str + "Datenblockgröße in Byte: " + CStr(info(merker, 1)) + vbLf + vbCr
                str = str + "Offset im Block: " + CStr(info(merker, 2)) + vbLf + vbCr
                ' The absolute position adds the 26-byte header to the heap-relative offset.
                str = str + "Offset in der Datei: " + CStr(info(merker, 2) + 26)
                MsgBox(str)
            Next merker
        End If
    End Sub

End Module
