Imports BrisaRel

''' <summary>
''' Day and T0 (08:00 as a second of the day) place every made-up trip, so each expected value below
''' is an offset from T0.
''' </summary>
Public Class DecoderTests
    Friend Shared ReadOnly Day As New Date(2024, 3, 5)
    Friend Const T0 As Integer = 8 * 3600

    Private Shared Function Second(d As Decoder, sec As Integer) As Decoder.Item
        Return d.Get_Data()(sec)
    End Function

    <Theory>
    <InlineData("D0", "201")>
    <InlineData("D7", "201")>
    <InlineData("FA", "301")>
    Public Sub Decode_reads_day_id_and_each_second(format As String, code As String)
        Dim d As New Decoder
        Assert.Equal(code, d.Decode(WriteLog(format, Day, "KAA-123", Trip(T0))))
        Assert.Equal(Day, d.Get_Date())
        Assert.Equal("KAA-123", d.Get_BusID())
        Assert.Equal(86400, d.Get_Data().Count)
        Dim s = Second(d, T0 + 300)
        ' Date_Time is a string, and only its first 19 characters are parsed here.
        Assert.Equal(Day.AddSeconds(T0 + 300), CDate(s.Date_Time.Substring(0, 19)))
        Assert.InRange(s.Speed, 59.9F, 60.0F)  ' FA speeds are smoothed
        Assert.Equal(1500S, s.RPM)
        Assert.Equal("1"c, s.D0)
        Assert.Equal({121502500L, 25033000L}, {s.Lon, s.Lan})
        ' Trip clears bit D0 for its last five seconds, from +612 on, so D0 reads '0' there.
        Assert.Equal("0"c, Second(d, T0 + 612).D0)
    End Sub

    <Fact>
    Public Sub FA_with_six_byte_samples_decodes_as_101()
        Dim d As New Decoder
        Assert.Equal("101", d.Decode(WriteLog("FA101", Day, "KAA-123", Trip(T0))))
        Assert.InRange(Second(d, T0 + 300).Speed, 59.9F, 60.0F)
        Assert.Equal(1500S, Second(d, T0 + 300).RPM)
    End Sub

    ' A rise of 30 km/h or more in one step is taken as a spike and the last speed repeats.
    <Theory>
    <InlineData("D0")>
    <InlineData("D7")>
    Public Sub Speed_spike_is_ignored(format As String)
        Dim samples = Secs(T0, 1, 40)
        samples.AddRange(Secs(T0 + 1, 1, 75))
        samples.AddRange(Secs(T0 + 2, 1, 65))
        Dim d As New Decoder
        d.Decode(WriteLog(format, Day, "KAA-123", samples))
        ' 40 then 75 is a rise of 35, at least 30, so T0+1 repeats 40; 65 is 25 above the kept 40,
        ' so it passes.
        Assert.Equal({40.0F, 40.0F, 65.0F}, {Second(d, T0).Speed, Second(d, T0 + 1).Speed, Second(d, T0 + 2).Speed})
    End Sub

    ' Draw_Curve2 decodes both days with one decoder.
    <Theory>
    <InlineData("D0")>
    <InlineData("D7")>
    Public Sub Second_log_of_the_same_day_on_one_decoder_is_read(format As String)
        Dim d As New Decoder
        d.Decode(WriteLog(format, Day, "KAA-123", Trip(T0)))
        d.Decode(WriteLog(format, Day, "KAB-456", Trip(T0)))
        Assert.Equal(60.0F, Second(d, T0 + 300).Speed)
    End Sub

    <Fact>
    Public Sub Unknown_format_gives_False_and_no_data()
        Dim f = Path.Combine(NewDir(), "x.log")
        ' 0x12 is none of the first bytes the writers emit (D0, D7 or FA).
        File.WriteAllBytes(f, {&H12, &HD0, &HD0})
        Dim d As New Decoder
        Assert.Equal("False", d.Decode(f))
        Assert.Empty(d.Get_Data())
    End Sub
End Class
