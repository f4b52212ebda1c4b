''' <summary>
''' Repairs a JPEG byte array whose bytes 2–3 are not FF E0 or whose last two bytes are not FF D9.
''' It inserts a fixed 18-byte JFIF APP0 segment after the first two bytes, finds the FF DA marker,
''' and then trims the data after FF D9. If FF D9 is missing, it writes FF D9 over the first run of
''' 16 equal bytes, or appends it. Message boxes report failed searches, and one of them lets the
''' user keep the input unchanged.
''' </summary>
Module JpegHeaderRepair

    Public Function headerjpg(ByVal ein() As Byte) As Byte()

        ' ergo CRW(hex) : 0xff,0xd8,?,?,0xff,0xe1,a,b,E,x,i,f
        ' ergo THM(hex) : 0xff,0xd8,0xff,0xe0,0,0x10,J,F,I,F,0,1

        Dim stop1, stop2 As Boolean
        stop1 = False
        stop2 = False
        Dim ret As DialogResult
        Dim myjpgexif() As Byte
        ' Intact input, or an ended search, returns the input array itself.
        myjpgexif = ein
        Dim iende As Long
        iende = ein.Length

        Dim j As Long
        Dim anzahl As Byte
        Dim fuellbyte As Byte
        Dim j1 As Byte

        Dim gefunden As Boolean = False
        Dim iende2 As Long

        ' Input with FF E0 at offsets 2–3 and FF D9 as its final two bytes skips all repair.
        If ein(2) = 255 And ein(3) = 224 And ein(iende - 2) = 255 And ein(iende - 1) = 217 Then

        Else
            'alles ist unsicher!

            'neu machen
            Dim ausgabe As Byte()
            ' Upper bound ein.Length+17 adds 18 bytes for the inserted segment, so a 1000-byte
            ' input becomes 1018 bytes, with input offset 2 moved to offset 20.
            ReDim ausgabe(ein.Length + 17)
            Array.ConstrainedCopy(ein, 0, ausgabe, 0, 2)

            'hole die header und baue sie neu auf
            'ff e1 837c   45 78 .... 

            Array.ConstrainedCopy(ein, 2, ausgabe, 20, iende - 2)

            ausgabe(2) = 255 'ff
            ausgabe(3) = 224 'e0 = THM
            ausgabe(4) = 0
            ' The segment length 16 counts bytes 4 to 19, including the length field itself.
            ausgabe(5) = 16 '16
            ausgabe(6) = 74 'J
            ausgabe(7) = 70 'F
            ausgabe(8) = 73 'I
            ausgabe(9) = 70 'F
            ausgabe(10) = 0
            ausgabe(11) = 1
            ausgabe(12) = 1
            ausgabe(13) = 0
            ausgabe(14) = 0
            ausgabe(15) = 1
            ausgabe(16) = 0
            ausgabe(17) = 1
            ausgabe(18) = 0
            ausgabe(19) = 0
            ' beim THM ist der String ff d8 ff e0 00 10 4a 46 49 46 00 01 .......
            'bei jpg mit exif ohne positionsangaben wäre  ff d8 ff e1 0E 8A ....
            iende = ausgabe.Length
            j = 2
            Do Until (gefunden = True Or stop1 = True)
                If ausgabe(j) = 255 And ausgabe(j + 1) = 218 Then
                    gefunden = True
                End If
                If j = iende - 2 Then
                    stop1 = True
                End If
                j = j + 1
            Loop

            If stop1 = True Then
                ret = MsgBox("Die Datei enthält wahrscheinlich keine Bilddaten. Suche beenden?", vbOKCancel)
            End If

            ' When no message box was shown, ret keeps its default and the repair goes on; only OK
            ' on the message returns the input.
            If ret <> vbOK Then

                iende2 = j
                ' If the first search ran out and the user chose Cancel, stop1 is already True, so
                ' this loop is skipped and the rebuilt array is kept at full length.
                Do Until stop1 Or stop2
                    If ausgabe(j) = 255 And ausgabe(j + 1) = 217 Then
                        stop1 = True
                    End If

                    If j = iende - 2 Then
                        stop2 = True
                    End If
                    j = j + 1
                Loop




                If stop1 = True Then
                    ' j points at the D9 byte here, so the array ends right after the end marker.
                    ReDim Preserve ausgabe(j)
                    myjpgexif = ausgabe
                Else
                    MsgBox("Das Dateiende der eingebetteten jpg-Daten ist beschädigt.", vbOKOnly)
                    j = iende2
                    stop2 = False
                    Do Until stop1 Or stop2
                        fuellbyte = ausgabe(j)
                        anzahl = 0

                        ' A count of 15 means the current byte starts a run of 16 equal bytes.
                        For j1 = 1 To 15
                            If fuellbyte = ausgabe(j + j1) Then
                                anzahl = anzahl + 1
                            End If
                        Next

                        If anzahl = 15 Then
                            stop1 = True
                        End If

                        If j = iende - 16 Then
                            stop2 = True
                        End If

                        j = j + 1
                    Loop

                    If stop1 Then
                        ' The run that starts at j-1 gets FF D9 in its first two bytes, and
                        ' everything after it is cut off.
                        ausgabe(j - 1) = 255
                        ausgabe(j) = 217
                        ReDim Preserve ausgabe(j)
                        myjpgexif = ausgabe
                    Else
                        ' With no run found, j ends at iende-15, so the array grows by two bytes
                        ' and FF D9 goes at iende and iende+1.
                        If j = iende - 15 Then
                            ReDim Preserve ausgabe(iende + 1)
                            j = iende + 1
                        End If

                        ausgabe(j - 1) = 255
                        ausgabe(j) = 217
                        myjpgexif = ausgabe
                    End If   'stop1

                End If    'stop 1

            End If                  ' cancel
        End If
        headerjpg = myjpgexif
    End Function

End Module
