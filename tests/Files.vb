''' <summary>Input files that the tests make.</summary>
Friend Module Files
    ''' <summary>The real exiftool, as the user picks it at the first start.</summary>
    Public Const ExiftoolPath As String = "/usr/bin/exiftool"

    Public Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "crwtest" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>A JPEG as System.Drawing writes it: FF D8, then the JFIF header FF E0.</summary>
    Public Function Jpeg(width As Integer, height As Integer) As Byte()
        Using b As New Bitmap(width, height), g As Graphics = Graphics.FromImage(b), m As New MemoryStream()
            g.Clear(Color.SteelBlue)
            g.FillEllipse(Brushes.Orange, 0, 0, width \ 2, height \ 2)
            b.Save(m, Imaging.ImageFormat.Jpeg)
            Return m.ToArray()
        End Using
    End Function

    ''' <summary>The JPEG with its JFIF header cut out, as the header of an embedded one is.</summary>
    Public Function DamagedJpeg(width As Integer, height As Integer) As Byte()
        Dim j As Byte() = Jpeg(width, height)
        Dim app0 As Integer = j(4) * 256 + j(5) + 2
        Return j.Take(2).Concat(j.Skip(2 + app0)).ToArray()
    End Function

    ''' <summary>Bytes that hold no FF, so that no JPEG signature is among them.</summary>
    Public Function Filler(count As Integer) As Byte()
        Return Enumerable.Range(0, count).Select(Function(i) CByte((i * 7 + 1) Mod 250)).ToArray()
    End Function

    ''' <summary>The 26-byte CIFF header: "II", its length, "HEAPCCDR", version 1.2.</summary>
    Public Function CrwHeader() As Byte()
        Return New Byte() {73, 73, 26, 0, 0, 0}.Concat(Text.Encoding.ASCII.GetBytes("HEAPCCDR")).Concat(New Byte() {2, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0}).ToArray()
    End Function

    ''' <summary>
    ''' A CRW: the header, the blocks, then a root directory with an entry (type, size, offset
    ''' from byte 26) for each block, and the directory's offset in the last 4 bytes.
    ''' </summary>
    Public Function Crw(types() As Short, ParamArray blocks()() As Byte) As Byte()
        Using m As New MemoryStream(), w As New BinaryWriter(m)
            w.Write(CrwHeader())
            For Each b In blocks
                w.Write(b)
            Next
            w.Write(CShort(blocks.Length))
            Dim offset As Integer = 0
            For i = 0 To blocks.Length - 1
                w.Write(types(i))
                w.Write(blocks(i).Length)
                w.Write(offset)
                offset += blocks(i).Length
            Next
            w.Write(offset)
            Return m.ToArray()
        End Using
    End Function

    ''' <summary>Runs the real exiftool and returns what it prints.</summary>
    Public Function Exiftool(arguments As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo(ExiftoolPath, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function
End Module
