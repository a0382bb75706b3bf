Imports BrisaRel
Imports EvviNix

Public Class AnalysisTests
    ' Decodes the log and analyses it as Trips does, with a speed limit of 50 km/h held over 3 s
    ' and the rules configure sets.
    Private Shared Function Analyse(format As String, samples As List(Of Sample), Optional configure As Action(Of Analysis) = Nothing) As Analysis
        Dim d As New Decoder
        Dim fileType = "JAS" & d.Decode(WriteLog(format, DecoderTests.Day, "KAA-123", samples))
        Dim a As New Analysis
        a.Set_Config("Speed", 50, 3, 0)
        configure?.Invoke(a)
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

    ' The trip's speed rises and falls by 20 km/h a second: each event holds that change, and only
    ' the fall is a braking.
    <Fact>
    Public Sub Acceleration_and_braking_events_hold_the_largest_change()
        Dim a = Analyse("D0", Trip(DecoderTests.T0), Sub(x)
                                                          x.Set_Config("Acc", 10, 1, 1)
                                                          x.Set_Config("Brake", 10, 1, 1)
                                                      End Sub)
        Assert.Equal({"Acc 20", "Brake 20"},
                     a.Event1_Table.Select("Event_Type <> 'Speed'").Select(Function(e) e!Event_Type & " " & e!Event_Value))
    End Sub

    ' Stopped with the ignition on over the last 100 s of the day: the trip left open at midnight
    ' keeps all 100 s of idling.
    <Fact>
    Public Sub Trip_open_at_midnight_keeps_its_whole_idle_time()
        Dim t = Assert.Single(Analyse("D0", Secs(86300, 100, 0, 600)).Trips_Table.Rows.Cast(Of DataRow))
        Assert.Equal({"1", "100"}, {t!Over_Day, t!Idle_Time})
    End Sub
End Class
