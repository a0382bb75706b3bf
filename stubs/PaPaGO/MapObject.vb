' Stand-in for the PaPaGO map SDK (COM library PaPaGOSDKR15Lib) that GIS.vb calls.
' A renderer stand-in: no map data and no road database. It draws a plain grid with the centre
' marked, maps positions (millionths of a degree) to that picture's pixels at the current scale,
' and names a point by its longitude and latitude. Missing map files only give a result of 0.

Public Interface MapObject
    Sub LoadProfile(ByVal path As String, ByRef result As Long)
    Sub OpenMap(ByVal path As String, ByRef result As Long)
    Sub LoadBackgroundFile(ByVal path As String, ByRef result As Long)
    Sub SetMapCurrentScale(ByVal scale As Integer)
    Sub SetMapCenterXY(ByVal x As Single, ByVal y As Single)
    Sub SetImageSize(ByVal width As Integer, ByVal height As Integer)
    Sub GetMapBitmap(ByRef hBitmap As Long)
    Sub SetMapBanner(ByVal text As String)
    Sub CloseMap()
    Sub CalCoordinate_Gis2Scr(ByVal lon As Single, ByVal lat As Single, ByRef scrX As Single, ByRef scrY As Single)
    Sub GetRoad_Scr(ByVal mode As Integer, ByVal scrX As Double, ByVal scrY As Double, ByRef rtn As String, ByRef roadName As String, ByRef roadName1 As String, ByRef roadDir As String)
    Sub GetWhereString(ByVal scrX As Single, ByVal scrY As Single, ByRef where As String)
End Interface

Public Class MapObjectClass
    Implements MapObject

    ' The picture size before any SetImageSize is the one of GIS's Trip_Box.
    Private ImageWidth As Integer = 344
    Private ImageHeight As Integer = 328
    Private CenterX, CenterY As Single
    Private Scale As Integer
    Private Banner As String = ""

    ' Each scale step halves the map units (millionths of a degree) per pixel; 12 is about 38 m.
    Private Function UnitsPerPixel() As Double
        Return 360000000.0 / 256 / Math.Pow(2, Scale)
    End Function

    Public Sub LoadProfile(ByVal path As String, ByRef result As Long) Implements MapObject.LoadProfile
        result = If(IO.File.Exists(path), 1, 0)
    End Sub

    Public Sub OpenMap(ByVal path As String, ByRef result As Long) Implements MapObject.OpenMap
        result = If(IO.File.Exists(path), 1, 0)
    End Sub

    Public Sub LoadBackgroundFile(ByVal path As String, ByRef result As Long) Implements MapObject.LoadBackgroundFile
        result = If(IO.File.Exists(path), 1, 0)
    End Sub

    Public Sub SetMapCurrentScale(ByVal scale As Integer) Implements MapObject.SetMapCurrentScale
        Me.Scale = scale
    End Sub

    Public Sub SetMapCenterXY(ByVal x As Single, ByVal y As Single) Implements MapObject.SetMapCenterXY
        CenterX = x
        CenterY = y
    End Sub

    Public Sub SetImageSize(ByVal width As Integer, ByVal height As Integer) Implements MapObject.SetImageSize
        ImageWidth = width
        ImageHeight = height
    End Sub

    Public Sub GetMapBitmap(ByRef hBitmap As Long) Implements MapObject.GetMapBitmap
        Using Map As New Bitmap(ImageWidth, ImageHeight, Imaging.PixelFormat.Format32bppArgb), g = Graphics.FromImage(Map)
            g.Clear(Color.White)
            For x = (ImageWidth \ 2) Mod 32 To ImageWidth Step 32
                g.DrawLine(Pens.LightGray, x, 0, x, ImageHeight)
            Next
            For y = (ImageHeight \ 2) Mod 32 To ImageHeight Step 32
                g.DrawLine(Pens.LightGray, 0, y, ImageWidth, y)
            Next
            g.DrawLine(Pens.Black, ImageWidth \ 2 - 8, ImageHeight \ 2, ImageWidth \ 2 + 8, ImageHeight \ 2)
            g.DrawLine(Pens.Black, ImageWidth \ 2, ImageHeight \ 2 - 8, ImageWidth \ 2, ImageHeight \ 2 + 8)
            If Banner <> "" Then g.DrawString(Banner, SystemFonts.DefaultFont, Brushes.Black, 2, 2)
            hBitmap = Map.GetHbitmap().ToInt64()
        End Using
    End Sub

    Public Sub SetMapBanner(ByVal text As String) Implements MapObject.SetMapBanner
        Banner = text
    End Sub

    Public Sub CloseMap() Implements MapObject.CloseMap
        ' No map files are held open.
    End Sub

    Public Sub CalCoordinate_Gis2Scr(ByVal lon As Single, ByVal lat As Single, ByRef scrX As Single, ByRef scrY As Single) Implements MapObject.CalCoordinate_Gis2Scr
        scrX = CSng(ImageWidth / 2 + (lon - CenterX) / UnitsPerPixel())
        scrY = CSng(ImageHeight / 2 - (lat - CenterY) / UnitsPerPixel())
    End Sub

    ' Without a road database no road is found at any point.
    Public Sub GetRoad_Scr(ByVal mode As Integer, ByVal scrX As Double, ByVal scrY As Double, ByRef rtn As String, ByRef roadName As String, ByRef roadName1 As String, ByRef roadDir As String) Implements MapObject.GetRoad_Scr
        rtn = ""
        roadName = ""
        roadName1 = ""
        roadDir = ""
    End Sub

    Public Sub GetWhereString(ByVal scrX As Single, ByVal scrY As Single, ByRef where As String) Implements MapObject.GetWhereString
        Dim Lon = CenterX + (scrX - ImageWidth / 2) * UnitsPerPixel()
        Dim Lat = CenterY - (scrY - ImageHeight / 2) * UnitsPerPixel()
        where = String.Format("經度 {0:0.000000} 緯度 {1:0.000000}", Lon / 1000000.0, Lat / 1000000.0)
    End Sub
End Class
