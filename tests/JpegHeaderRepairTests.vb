''' <summary>
''' Checks JpegHeaderRepair.headerjpg. An intact JPEG comes back as the same array. A JPEG without
''' its JFIF header gets the 18-byte header put back after its first two bytes and is cut after its
''' end marker. Calls that show a message box run through Program, which answers them with OK.
''' </summary>
Public Class JpegHeaderRepairTests
    Private Shared ReadOnly JfifHeader As Byte() = {255, 224, 0, 16, 74, 70, 73, 70, 0, 1, 1, 0, 0, 1, 0, 1, 0, 0}

    ''' <summary>The damaged JPEG with its first two bytes, the JFIF header, then the rest.</summary>
    Private Shared Function WithJfifHeader(damaged As Byte()) As Byte()
        Return damaged.Take(2).Concat(JfifHeader).Concat(damaged.Skip(2)).ToArray()
    End Function

    <Fact>
    Public Sub IntactJpegStaysAndADamagedHeaderGetsTheJfifHeaderCutAfterTheEndMarker()
        Dim intact As Byte() = Jpeg(32, 32)
        ' Assert.Same shows that the input array itself is returned.
        Assert.Same(intact, JpegHeaderRepair.headerjpg(intact))
        Dim damaged As Byte() = DamagedJpeg(32, 32)
        ' The 100 filler bytes after FF D9 are left out.
        Assert.Equal(WithJfifHeader(damaged), JpegHeaderRepair.headerjpg(damaged.Concat(Filler(100)).ToArray()))
    End Sub

    <Fact>
    Public Sub WithoutEndMarkerTheJpegEndsWhereTheFillBytesBegin()
        Dim damaged As Byte() = DamagedJpeg(32, 32)
        ' Drops the final two bytes, the FF D9 end marker.
        Dim cut As Byte() = damaged.Take(damaged.Length - 2).ToArray()
        Dim repaired As Byte() = Nothing
        Dim p As New Program("OK")
        ' The message box needs a window thread whose dialogs Program answers.
        p.OnWindowThread(Sub() repaired = JpegHeaderRepair.headerjpg(cut.Concat(Enumerable.Repeat(CByte(85), 40)).ToArray()))
        Assert.Equal("Das Dateiende der eingebetteten jpg-Daten ist beschädigt.", p.Messages.Single())
        ' The end marker is restored, and the 40 bytes of 85 are left out.
        Assert.Equal(WithJfifHeader(damaged), repaired)
    End Sub

    <Fact>
    Public Sub WithoutImageDataAnEndedSearchGivesTheDataBack()
        Dim noImage As Byte() = New Byte() {255, 216, 255, 219}.Concat(Filler(200)).ToArray()
        Dim result As Byte() = Nothing
        Dim p As New Program("OK")
        p.OnWindowThread(Sub() result = JpegHeaderRepair.headerjpg(noImage))
        Assert.Equal("Die Datei enthält wahrscheinlich keine Bilddaten. Suche beenden?", p.Messages.Single())
        ' When OK ends the search, the input array is returned as it was.
        Assert.Same(noImage, result)
    End Sub
End Class
