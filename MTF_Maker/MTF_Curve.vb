Imports System.Drawing
Imports System.Drawing.Drawing2D
''' <summary>
''' Takes the place of the recorded metafile, which libgdiplus (Mono) neither records nor draws with
''' a source rectangle: keeps the lines and curves drawn on it as a path in the chart's own units
''' (seconds across, speed or RPM down), and Draw maps the part in a source rectangle onto a
''' destination rectangle, as Graphics.DrawImage does with a metafile. Width is the width of the
''' frame it was made with.
''' </summary>
Public Class MTF_Curve
    Implements IDisposable
    Private Path As New GraphicsPath
    Private Pen As Pen
    Public ReadOnly Width As Integer

    Public Sub New(ByVal Frame As Rectangle)
        Width = Frame.Width
    End Sub

    Public Sub DrawLine(ByVal P As Pen, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)
        If Pen Is Nothing Then Pen = P.Clone
        Path.StartFigure()
        Path.AddLine(X1, Y1, X2, Y2)
    End Sub
    Public Sub DrawCurve(ByVal P As Pen, ByVal Points() As PointF, Optional ByVal Tension As Single = 0.5F)
        If Pen Is Nothing Then Pen = P.Clone
        Path.StartFigure()
        Path.AddCurve(Points, Tension)
    End Sub
    Public Sub Draw(ByVal G As Graphics, ByVal Dest As Rectangle, ByVal Src As Rectangle)
        If Pen Is Nothing Then Exit Sub
        Dim P As GraphicsPath = Path.Clone
        P.Transform(New Matrix(Src, New Point() {Dest.Location, New Point(Dest.Right, Dest.Top), New Point(Dest.Left, Dest.Bottom)}))
        Dim Clip As Region = G.Clip
        G.SetClip(Dest, CombineMode.Intersect)
        G.DrawPath(Pen, P)
        G.Clip = Clip
        P.Dispose()
    End Sub
    Public Function Clone() As MTF_Curve
        Dim C As New MTF_Curve(New Rectangle(0, 0, Width, 0))
        C.Path = Path.Clone
        If Pen IsNot Nothing Then C.Pen = Pen.Clone
        Return C
    End Function
    Public Sub Dispose() Implements IDisposable.Dispose
        Path.Dispose()
        If Pen IsNot Nothing Then Pen.Dispose()
    End Sub
End Class
