''' <summary>
''' Test helper: writes small recorder logs of the three formats that BrisaRel.Decoder reads
''' (D0, D7, FA; layouts in shared/log-formats.md) from made-up one-second samples. The odometer
''' is derived from the speeds (one second at 36 km/h adds 10 m).
''' </summary>
Public Structure Sample
    Public Sec As Integer       ' second of the day
    Public Speed As Integer     ' km/h
    Public RPM As Integer
    Public D As Integer         ' bit n = channel Dn; bit 0 (D0) is the ignition
    Public Driver As String     ' 8 hex digits for D0/D7, up to 7 characters for FA
    Public Lon As Integer       ' millionths of a degree; 0 = no fix
    Public Lat As Integer
End Structure

Public Module LogWriter
    Private ReadOnly Base As New Date(1970, 1, 1, 8, 0, 0)
    ' Bit of the D0/D7 signal byte that carries channel Dn.
    Private ReadOnly NewBits() As Integer = {7, 1, 0, 5, 4, 2, 3, 6}

    ''' <summary>A new empty folder whose path has no "_" or ".".</summary>
    Public Function NewDir() As String
        Dim p = Path.Combine(Path.GetTempPath(), "tripstests" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(p)
        Return p
    End Function

    ''' <summary>
    ''' Writes samples of day as format "D0", "D7", "FA" (7-byte FC) or "FA101" (6-byte FC) to a new
    ''' file yyyyMMdd_busId.log in a new folder and returns its path.
    ''' </summary>
    Public Function WriteLog(format As String, day As Date, busId As String, samples As IEnumerable(Of Sample)) As String
        Dim file = Path.Combine(NewDir(), day.ToString("yyyyMMdd") & "_" & busId & ".log")
        Select Case format
            Case "D0" : WriteD0(file, day, busId, samples)
            Case "D7" : WriteD7(file, day, samples)
            Case Else : WriteFA(file, day, busId, samples, format = "FA101")
        End Select
        Return file
    End Function

    ''' <summary>count samples from second start on, all with the same values, at 121.5025 E 25.033 N.</summary>
    Public Function Secs(start As Integer, count As Integer, speed As Integer, Optional rpm As Integer = 0, Optional d As Integer = 1, Optional driver As String = "00012345") As List(Of Sample)
        Dim l As New List(Of Sample)
        For s = start To start + count - 1
            l.Add(New Sample With {.Sec = s, .Speed = speed, .RPM = rpm, .D = d, .Driver = driver, .Lon = 121502500, .Lat = 25033000})
        Next
        Return l
    End Function

    ''' <summary>
    ''' A trip of exactly 10 km from second start, 617 s long: +0 5 s idle with the ignition on,
    ''' +5 20 km/h, +6 40, +7..+604 60 km/h at 1500 RPM, +605 40, +606 20, +607 5 s idle, +612 5 s
    ''' with the ignition off.
    ''' </summary>
    Public Function Trip(start As Integer) As List(Of Sample)
        Dim l = Secs(start, 5, 0, 600)
        l.AddRange(Secs(start + 5, 1, 20, 1000))
        l.AddRange(Secs(start + 6, 1, 40, 1200))
        l.AddRange(Secs(start + 7, 598, 60, 1500))
        l.AddRange(Secs(start + 605, 1, 40, 1200))
        l.AddRange(Secs(start + 606, 1, 20, 1000))
        l.AddRange(Secs(start + 607, 5, 0, 600))
        l.AddRange(Secs(start + 612, 5, 0, 0, 0))
        Return l
    End Function

    ''' <summary>D0 log: a header at each break in the seconds, a D1 at each new position, a D2 each second.</summary>
    Public Sub WriteD0(file As String, day As Date, busId As String, samples As IEnumerable(Of Sample))
        Dim o As New List(Of Byte), prev = -2, lon = 0, lat = 0, dist = 0
        For Each s In samples
            If s.Sec <> prev + 1 Then
                o.Add(&HD0) : o.AddRange(New Byte(1) {}) : o.AddRange(BitConverter.GetBytes(Stamp(day, s.Sec)))
                o.AddRange(BitConverter.GetBytes(CShort(1000))) : o.AddRange(Ascii(busId, 11)) : o.AddRange(Ascii(busId, 21))
            End If
            If s.Lon <> lon Or s.Lat <> lat Then
                o.Add(&HD1) : o.AddRange(BitConverter.GetBytes(s.Lat)) : o.AddRange(BitConverter.GetBytes(s.Lon)) : o.AddRange({1, 0, 0})
                lon = s.Lon : lat = s.Lat
            End If
            dist += s.Speed
            o.Add(&HD2) : o.AddRange(DriverBytes(s.Driver)) : o.Add(NewSignals(s.D)) : o.Add(s.Speed)
            o.AddRange(BitConverter.GetBytes(CUShort(s.RPM))) : o.AddRange(BitConverter.GetBytes(dist \ 360))
            prev = s.Sec
        Next
        IO.File.WriteAllBytes(file, o.ToArray())
    End Sub

    ''' <summary>D7 log: one record a second. The decoder takes the bus ID from the name, so name it yyyyMMdd_ID.d7.</summary>
    Public Sub WriteD7(file As String, day As Date, samples As IEnumerable(Of Sample))
        Dim o As New List(Of Byte), dist = 0
        For Each s In samples
            dist += s.Speed
            o.Add(&HD7) : o.AddRange(New Byte(1) {}) : o.AddRange(BitConverter.GetBytes(Stamp(day, s.Sec)))
            o.AddRange(BitConverter.GetBytes(dist * 10 \ 36)) : o.AddRange(DriverBytes(s.Driver)) : o.Add(0)
            o.AddRange(BitConverter.GetBytes(s.Lon)) : o.AddRange(BitConverter.GetBytes(s.Lat)) : o.Add(0)
            o.Add(s.Speed) : o.Add(s.RPM \ 50) : o.Add(NewSignals(s.D)) : o.AddRange(New Byte(3) {})
        Next
        IO.File.WriteAllBytes(file, o.ToArray())
    End Sub

    ''' <summary>
    ''' FA log: an FA header at each break in the seconds, FB at each new driver, F7 at each new
    ''' position, two FC half-second samples a second; 7-byte FC ("301") or 6-byte ("101").
    ''' </summary>
    Public Sub WriteFA(file As String, day As Date, busId As String, samples As IEnumerable(Of Sample), Optional sixByte As Boolean = False)
        Dim o As New List(Of Byte), prev = -2, lon = 0, lat = 0, drv As String = Nothing
        For Each s In samples
            If s.Sec <> prev + 1 Then
                Dim t = day.Date.AddSeconds(s.Sec)
                o.Add(&HFA) : o.AddRange(Ascii(busId.PadRight(10), 11))
                For Each v In {t.Year Mod 100, t.Month, t.Day, t.Hour, t.Minute, t.Second}
                    o.Add(Bcd(v))
                Next
                o.AddRange(New Byte(5) {})
            End If
            If s.Driver <> drv Then
                o.Add(&HFB) : o.AddRange(Ascii(s.Driver.PadRight(7), 20)) : drv = s.Driver
            End If
            If (s.Lon <> lon Or s.Lat <> lat) And s.Lon <> 0 And s.Lat <> 0 Then
                o.Add(&HF7) : o.AddRange(BcdDegrees(s.Lon, True)) : o.Add(0) : o.AddRange(BcdDegrees(s.Lat, False))
                lon = s.Lon : lat = s.Lat
            End If
            Dim tenths = s.Speed * 10
            For half = 0 To 1
                o.AddRange({&HFC, s.RPM \ 50, 0, s.D})
                If Not sixByte Then o.Add(0)
                o.AddRange({tenths >> 4, (tenths And 15) << 4})
            Next
            prev = s.Sec
        Next
        IO.File.WriteAllBytes(file, o.ToArray())
    End Sub

    Private Function Stamp(day As Date, sec As Integer) As Integer
        Return CInt((day.Date.AddSeconds(sec) - Base).TotalSeconds)
    End Function

    ' ASCII text padded with zero bytes to size.
    Private Function Ascii(s As String, size As Integer) As Byte()
        Dim b(size - 1) As Byte
        Text.Encoding.ASCII.GetBytes(s, 0, Math.Min(s.Length, size), b, 0)
        Return b
    End Function

    ' "00012345" gives 45 23 01 00.
    Private Function DriverBytes(driver As String) As Byte()
        Dim b(3) As Byte
        For i = 0 To 3
            b(i) = Convert.ToByte(driver.Substring(6 - 2 * i, 2), 16)
        Next
        Return b
    End Function

    Private Function NewSignals(d As Integer) As Byte
        Dim b = 0
        For n = 0 To 7
            If ((d >> n) And 1) = 1 Then b = b Or (1 << NewBits(n))
        Next
        Return b
    End Function

    Private Function Bcd(v As Integer) As Byte
        Return Convert.ToByte((v Mod 100).ToString("00"), 16)
    End Function

    ' 121502500 gives 01 21 30 15 00 (degrees, then minutes mm .mm .mmmm); latitude has one degree byte.
    Private Function BcdDegrees(v As Integer, lon As Boolean) As Byte()
        Dim m = CLng(v Mod 1000000) * 60, deg = v \ 1000000
        Dim l As New List(Of Byte)
        If lon Then l.Add(Bcd(deg \ 100))
        l.AddRange({Bcd(deg), Bcd(CInt(m \ 1000000)), Bcd(CInt((m Mod 1000000) \ 10000)), Bcd(CInt((m Mod 10000) \ 100))})
        Return l.ToArray()
    End Function
End Module
