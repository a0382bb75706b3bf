''' <summary>
''' Shows every row of the shared Map_DT table as a station name, a Car_ID and a driver name. The
''' list uses the same 25-pixel row height and alternating 226/238 grey as the line settings form.
''' Loading the form sets its icon and title and fills the list, and closing it clears the shared
''' SettingMapping reference.
''' </summary>
Public Class Setting_Mapping
    Dim MyTitle As String = "基本資料設定"
    Private Sub Setting_Mapping_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = Set_Icon(TripsTypeName1)
        Me.Text = TripsTypeName1 & " - " & TripsTypeName2 & " - " & MyTitle
        UpdateLV()
    End Sub
    Public Sub UpdateLV()
        Dim DistinctRow As Boolean = True
        Dim SingleFlags As Boolean = False
        Dim imgl As New ImageList       '高度設定
        With imgl
            .ImageSize = New Size(1, 25)
        End With
        Dim oldImageList As ImageList = Map_ListView.SmallImageList
        Map_ListView.SmallImageList = imgl
        If oldImageList IsNot Nothing Then oldImageList.Dispose()
        Map_ListView.Items.Clear()

        ' Unlike the line list, no rows are skipped here.
        For Each ROW As DataRow In Map_DT.Rows

            Dim MLVitem As ListViewItem = Map_ListView.Items.Add(ROW("Station_Name").ToString)
            MLVitem.SubItems.Add(ROW("Car_ID").ToString)
            MLVitem.SubItems.Add(ROW("Driver_Name").ToString)
            ' The empty last subitem fills a fourth column so each row's background colour reaches
            ' across it.
            MLVitem.SubItems.Add("")

            Select Case SingleFlags
                Case False
                    MLVitem.BackColor = Color.FromArgb(226, 226, 226)
                    SingleFlags = True
                Case DistinctRow
                    MLVitem.BackColor = Color.FromArgb(238, 238, 238)
                    SingleFlags = False
            End Select


        Next

    End Sub

    Private Sub Setting_Mapping_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        SettingMapping = Nothing
    End Sub
End Class
