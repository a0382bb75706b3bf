Imports BrisaRel
Imports EvviNix

Public Class AnalysisTests
    ' Decodes the log and analyses it as Trips does, with a speed limit of 50 km/h held over 3 s.
    Private Shared Function Analyse(format As String, samples As List(Of Sample)) As Analysis
        Dim d As New Decoder
        Dim fileType = "JAS" & d.Decode(WriteLog(format, DecoderTests.Day, "KAA-123", samples))
        Dim a As New Analysis
        a.Set_Config("Speed", 50, 3, 0)
        a.Main_Analysis("KAA-123", 0, d.Get_Data().Clone(), "Acc", 0, fileType)
        Return a
    End Function

    <Theory>
    <InlineData("D0")>
    <InlineData("FA")>
    Public Sub Day_gives_one_trip_with_its_distance_and_one_speeding(format As String)
        Dim a = Analyse(format, Trip(DecoderTests.T0))
        Dim t = Assert.Single(a.Trips_Table.Rows.Cast(Of DataRow))
        Assert.Equal({"KAA-123", "2024-03-05 08:00:00", "2024-03-05 08:10:12", "10", "1", "0"},
                     {t!Car_ID, t!Start_DateTime, t!End_DateTime, t!Trip_Distance, t!Abnormal_Count, t!Over_Day})
        Dim e = Assert.Single(a.Event1_Table.Rows.Cast(Of DataRow))
        Assert.Equal("Speed", e!Event_Type)
        Assert.StartsWith("2024-03-05 08:00:", e!Start_DateTime)
    End Sub
End Class
