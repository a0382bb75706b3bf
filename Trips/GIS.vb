' Shows a map image in Trip_Box, centred on the coordinates stored in its Tag, rendered by the SDK
' map object. The form's load event and the mouse wheel render a new map bitmap. Show_Map and
' Show_Trip then draw onto that image, so they need a rendered image to exist first. Shared state
' is mapCurrentX/Y, Current_Scale1 and Trip_Box.Image. Draw_Trip adds the car overlay and returns
' a road or place text for the centre.
Imports PaPaGOSDKR15Lib
Imports System

Public Class GIS
    Dim MapObj As MapObject = New MapObjectClass()
    Dim mapCurrentX As Single
    Dim mapCurrentY As Single
    Dim bResult As Long
    Dim Current_Scale1 As Integer = 12
    Dim RoadPoints() As Point
    Public Data As ArrayList

    '載入地圖
    Private Sub GIS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MapCurrent()
        ' The profile, map, scale, background and centre are all set before the first GetMapBitmap
        ' call.
        MapObj.LoadProfile(My.Settings.Map_Path & "PC_standard.mb5", bResult)
        MapObj.OpenMap(My.Settings.Map_Path & "IOT_TWN_R15.g15", bResult)
        MapObj.SetMapCurrentScale(Current_Scale1)
        MapObj.LoadBackgroundFile(My.Settings.Map_Path & "Taiwan_c3.mmh", bResult)
        MapObj.SetMapCenterXY(mapCurrentX, mapCurrentY)
        MapObj.GetMapBitmap(bResult)
        ' After GetMapBitmap, bResult holds a bitmap handle, which FromHbitmap turns into a
        ' managed Bitmap.
        Dim nibmp As IntPtr = CType(bResult, IntPtr)
        Dim newBmp As Bitmap = Bitmap.FromHbitmap(nibmp)
        Trip_Box.Image = newBmp
        MapObj.SetMapBanner("")
    End Sub

    '關閉
    Private Sub GIS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        MapObj.CloseMap()
        FormGIS = Nothing
    End Sub

    '讀入座標
    Sub MapCurrent()
        ' Tag must hold "x,y": for "121.5,25.0", X becomes 121.5 and Y becomes 25.0. With fewer
        ' than two parts, indexing Str_X_Y(1) fails.
        Dim Str_X_Y() = Split(Trip_Box.Tag, ",")
        mapCurrentX = Str_X_Y(0)
        mapCurrentY = Str_X_Y(1)
    End Sub

    '放入地圖
    Sub Draw_Map()
        Trip_Box.Refresh()
        Trip_Box.Focus()
        MapObj.SetMapCenterXY(mapCurrentX, mapCurrentY)
        MapObj.SetMapCurrentScale(Current_Scale1)
        MapObj.SetImageSize(Trip_Box.Width, Trip_Box.Height + 20)
        MapObj.GetMapBitmap(bResult)
        Dim nibmp As IntPtr = CType(bResult, IntPtr)
        Dim newBmp As Bitmap = Bitmap.FromHbitmap(nibmp)
        Trip_Box.Image = newBmp
    End Sub

    '顯示車輛位置
    Sub Show_Map()
        Dim NewMap As Bitmap
        Dim g As Graphics
        NewMap = Trip_Box.Image
        g = System.Drawing.Graphics.FromImage(NewMap)
        ' Centres the car icon with integer division: a 400x300 box and a 32x32 icon give the
        ' point (184,134).
        g.DrawImage(My.Resources.Car, (Trip_Box.Width \ 2 - My.Resources.Car.Width \ 2), (Trip_Box.Height \ 2 - My.Resources.Car.Height \ 2))
        g.Dispose()
    End Sub

    '顯示行車曲線
    Sub Show_Trip()
        If Data Is Nothing Then Exit Sub
        If Data.Count < 1 Then Exit Sub
        Dim LastPoint, NowPoint As Point
        Dim NewMap As Bitmap
        Dim g As Graphics
        Dim p0 As Drawing.Pen
        NewMap = Trip_Box.Image
        g = System.Drawing.Graphics.FromImage(NewMap)
        p0 = New System.Drawing.Pen(Color.Pink)
        ' The buffer holds at most 86400 stored points.
        Dim RP(86400 - 1) As Point, RC_lon, RC_lan As Integer
        Dim I_P As Integer = 0 '描點目前指標
        For I = 0 To Data.Count - 1
            RC_lon = Data(I).Lon
            RC_lan = Data(I).Lan

            If RC_lon = 0 Or RC_lan = 0 Then Continue For '若是經緯度等於零，則跳到下個循環
            MapObj.CalCoordinate_Gis2Scr(RC_lon, RC_lan, NowPoint.X, NowPoint.Y)

            ' LastPoint starts at (0,0), so the first usable point is not stored and only serves
            ' as the previous point. A point that projects to a zero coordinate breaks the chain
            ' the same way.
            If NowPoint.X <> 0 And NowPoint.Y <> 0 And LastPoint.X <> 0 And LastPoint.Y <> 0 Then '若不是第一個點
                RP(I_P) = New Point(NowPoint.X, NowPoint.Y)
                I_P += 1
                If Math.Abs(LastPoint.X - NowPoint.X) > 100 Then
                    I = I
                End If
            End If
            LastPoint = NowPoint
        Next

        ' When I_P is 0, ReDim to -1 gives an empty array.
        ReDim RoadPoints(I_P - 1)
        For I = 0 To I_P - 1
            RoadPoints(I) = RP(I)
        Next
        ' DrawLines needs at least two points.
        If I_P > 1 Then g.DrawLines(p0, RoadPoints)
        ' The image was changed in place, so the box is invalidated to repaint it.
        Trip_Box.Invalidate()
        p0.Dispose()
        g.Dispose()
    End Sub

    '顯示文字
    Function Draw_Trip() As String
        Show_Map()

        Dim nRtn, roadName, roadName1 As String
        nRtn = ""
        roadName = ""
        roadName1 = ""

        Dim nRoadDir As String = ""

        Dim ScrY, ScrX As Single
        MapObj.CalCoordinate_Gis2Scr(mapCurrentX, mapCurrentY, ScrX, ScrY)

        MapObj.GetRoad_Scr(5, Val(ScrX), Val(ScrY), nRtn, roadName, roadName1, nRoadDir)

        ' If no road text came back, GetWhereString fills nRtn with a place description instead.
        If nRtn Is Nothing OrElse nRtn.ToString = "" Then
            MapObj.GetWhereString(ScrX, ScrY, nRtn)
            Return roadName & " " & roadName1 & nRtn
        Else
            Return roadName & " " & roadName1 & nRtn
        End If

    End Function

    '滾輪縮放地圖
    Private Sub Trip_Box_MouseWheel(ByVal sender As System.Object, ByVal e As MouseEventArgs) Handles Trip_Box.MouseWheel
        ' Scale 12 with one upward notch becomes 11. At 4 the handler shows a message and does not
        ' redraw.
        If e.Delta > 0 Then   '滾輪向上-地圖縮小
            If Current_Scale1 <= 4 Then
                MsgBox("地圖已經縮小至最小了。")
                Exit Sub
            End If
            Current_Scale1 -= 1
            MapObj.SetMapCurrentScale(Current_Scale1)
            MapObj.SetMapCenterXY(mapCurrentX, mapCurrentY)
            Draw_Map()
            Show_Map()
        End If
        If e.Delta < 0 Then  '滾輪向下-地圖放大
            ' Downward notches raise the scale up to 24.
            If Current_Scale1 >= 24 Then
                MsgBox("地圖已經放大至最大了。")
                Exit Sub
            End If
            Current_Scale1 += 1
            MapObj.SetMapCurrentScale(Current_Scale1)
            MapObj.SetMapCenterXY(mapCurrentX, mapCurrentY)
            Draw_Map()
            Show_Map()
        End If
    End Sub
End Class
