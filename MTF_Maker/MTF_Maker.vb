' Turns a list of logged samples into two pairs of recorded charts, speed and RPM, held in
' MTF_Curve objects. Draw_Curve runs Draw_01 and then Draw_60 on the same data. Each Draw method
' replaces its own pair of curves, releases and disposes the Graphics given to New for that set,
' then walks Data and plots each sample at the chart maximum minus its value, so larger values sit
' higher. Draw_01 either joins neighbouring samples with lines or gathers every sample into point
' batches of up to 4320, while Draw_60 takes every MTF_Interval-th sample into batches of up to
' 8000 and scales speed. The getters return the latest curves, and Dispose releases whichever
' curves exist.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
''' <summary>
''' Builds speed and RPM charts as MTF_Curve recordings from logged samples, one set with every sample (_01)
''' and one set sampled every MTF_Interval (_60). Each element of Data must expose Speed and RPM
''' members. The two Graphics passed to New are disposed by Draw_01 and Draw_60.
''' </summary>
Public Class MTF_Maker
    Implements IDisposable 'PROPERLY CLEANS UP BITMAP MEMORY 
    'DRAW MTF from PO CLASS
    Protected disposed As Boolean = False
    Private Speed_MetaFile_01 As MTF_Curve
    Private Speed_MetaFile_60 As MTF_Curve
    Private RPM_MetaFile_01 As MTF_Curve
    Private RPM_MetaFile_60 As MTF_Curve
    ''' <summary>
    ''' Max_Speed and Max_RPM set each chart's height and the flip of the Y axis: speed 150 plots at
    ''' y 0 and speed 0 at y 150.
    ''' </summary>
    Private Max_Speed As Short = 150
    Private Max_RPM As Short = 15000
    ''' <summary>
    ''' _Gap is the stride between plotted samples; Draw_01 sets it to 1 and Draw_60 sets it to
    ''' MTF_Interval, replacing any value set through Gap.
    ''' </summary>
    Private _Gap As Short
    Private grfx_01 As Graphics
    Private grfx_60 As Graphics

    Public Function Get_Speed_MetaFile_For_01() As MTF_Curve
        Return Speed_MetaFile_01
    End Function
    Public Function Get_RPM_MetaFile_For_01() As MTF_Curve
        Return RPM_MetaFile_01
    End Function
    Public Function Get_Speed_MetaFile_For_60() As MTF_Curve
        Return Speed_MetaFile_60
    End Function
    Public Function Get_RPM_MetaFile_For_60() As MTF_Curve
        Return RPM_MetaFile_60
    End Function
    ''' <summary>
    ''' Always returns True once both passes finish.
    ''' </summary>
    Public Function Draw_Curve(ByRef Data As ArrayList, ByVal MTF_Interval As Integer, ByVal Speed_Scale As Double, ByVal Point2Point As Integer) As Boolean
        Me.Draw_01(Data, Point2Point)
        Me.Draw_60(Data, MTF_Interval, Speed_Scale)
        Return True
    End Function
    Public Sub Draw_01(ByVal Data As ArrayList, ByVal p2p As Integer)
        ' Earlier curves are dropped here without being disposed.
        If (Me.Speed_MetaFile_01 IsNot Nothing) Then Me.Speed_MetaFile_01 = Nothing
        If (Me.RPM_MetaFile_01 IsNot Nothing) Then Me.RPM_MetaFile_01 = Nothing

        Dim hDC As IntPtr = Me.grfx_01.GetHdc
        Dim org As Point
        Dim prev As Point
        Dim i As Integer

        Dim j As Integer
        Dim parr_ptrSpeed() As PointF
        Dim parr_ptrRPM() As PointF

        ' Create a new Enhanced Metafile that will draw on the HDC.
        Dim strm As New System.IO.MemoryStream()
        Dim blackpen As Pen
        Dim bluePen As Pen
        Dim org_A As Drawing.Point = New Drawing.Point(0, 0)
        Dim prev_A As Drawing.Point = New Drawing.Point(0, 0)

        ' The width equals Data.Count, so each sample gets one x unit; 500 samples give a 500 by
        ' 150 speed chart.
        Dim r As New Rectangle(0, 0, Data.Count, Max_Speed)
        Me.Speed_MetaFile_01 = New MTF_Curve(r)
        r = New Rectangle(0, 0, Data.Count, Max_RPM)
        Me.RPM_MetaFile_01 = New MTF_Curve(r)

        ' Get rid of the now unneeded device context handle and graphics object.
        Me.grfx_01.ReleaseHdc(hDC)
        ' Because this Graphics is disposed here, a second call to Draw_01 on the same instance
        ' would use a disposed object.
        Me.grfx_01.Dispose()
        ' The curves are recorded into the MTF_Curve objects in place of metafiles.
        Dim grfx_Metafile_Speed As MTF_Curve = Me.Speed_MetaFile_01
        Dim grfx_Metafile_RPM As MTF_Curve = Me.RPM_MetaFile_01

        
        org_A.X = 0
        org_A.Y = Max_Speed
        org.X = 0
        org.Y = Max_RPM
        prev.X = 0
        prev.Y = 0
        prev_A.X = 0
        prev_A.Y = 0
        _Gap = 1
        bluePen = New Pen(Color.Blue, 0.1)
        blackpen = New Pen(Color.Black, 0.1)

        j = 0
        i = 0

        ' The point buffer holds at most 4320 points; with 10000 samples the first batch uses
        ' indices 0 to 4319.
        If Data.Count \ _Gap > 4320 Then
            ReDim parr_ptrSpeed(4319)
            ReDim parr_ptrRPM(4319)
        Else
            ReDim parr_ptrSpeed(Data.Count \ _Gap - 1)
            ReDim parr_ptrRPM(Data.Count \ _Gap - 1)
        End If

        'Loops through Data once
        For i = 0 To Data.Count - 1
            ' p2p is an Integer used as a condition: any nonzero value draws straight segments
            ' between neighbours, and zero takes the batched curve path.
            If p2p Then
                If i > 0 Then
                    ' Each segment runs from the previous sample to this one, so the first sample
                    ' only supplies a start point.
                    grfx_Metafile_Speed.DrawLine(bluePen, i - 1, (Max_Speed - Data(i - 1).Speed), i, (Max_Speed - Data(i).Speed))
                    grfx_Metafile_RPM.DrawLine(blackpen, i - 1, (Max_RPM - Data(i - 1).RPM), i, (Max_RPM - Data(i).RPM))
                End If
            Else
                ' At every 4320th sample after the first, the filled batch is drawn and a new
                ' buffer is started.
                If i Mod (4320 * _Gap) = 0 AndAlso (i <> 0) Then
                    grfx_Metafile_Speed.DrawCurve(bluePen, parr_ptrSpeed)
                    grfx_Metafile_RPM.DrawCurve(blackpen, parr_ptrRPM)

                    j = 0
                    ' The new buffer is sized for the samples that remain, capped at 4320; with
                    ' 10000 samples, i = 4320 leaves 5680, so the upper bound is 4320.
                    If (Not (((Data.Count - i) \ _Gap) > 4320)) Then
                        ReDim parr_ptrSpeed(((Data.Count - i) \ _Gap))
                        ReDim parr_ptrRPM(((Data.Count - i) \ _Gap))
                    Else
                        ReDim parr_ptrSpeed(4320)
                        ReDim parr_ptrRPM(4320)
                    End If

                    ' The previous sample is repeated as point 0 of the new batch, so consecutive
                    ' curves meet without a gap.
                    parr_ptrSpeed(j).X = i - _Gap
                    parr_ptrSpeed(j).Y = Max_Speed - Data(i - _Gap).Speed

                    parr_ptrRPM(j).X = i - _Gap
                    parr_ptrRPM(j).Y = Max_RPM - Data(i - _Gap).RPM
                    j = 1 'needed since we are breaking
                End If
                Try

                    parr_ptrSpeed(j).X = i
                    parr_ptrSpeed(j).Y = Max_Speed - Data(i).Speed

                    parr_ptrRPM(j).X = i
                    parr_ptrRPM(j).Y = Max_RPM - Data(i).RPM

                    j = j + 1
                    ' Together with the For step, this moves i forward by _Gap; when _Gap is 1 it
                    ' adds nothing.
                    i += (_Gap - 1)
                Catch ex As Exception
                    Exit For
                End Try
            End If

        Next i
        ' This draws the last batch, which has not been drawn inside the loop.
        grfx_Metafile_Speed.DrawCurve(bluePen, parr_ptrSpeed, 0)
        grfx_Metafile_RPM.DrawCurve(blackpen, parr_ptrRPM, 0)


    End Sub
    Public Sub Draw_60(ByVal Data As ArrayList, ByVal MTF_Interval As Integer, ByVal Speed_Scale As Double)

        If (Me.Speed_MetaFile_60 IsNot Nothing) Then Me.Speed_MetaFile_60 = Nothing
        If (Me.RPM_MetaFile_60 IsNot Nothing) Then Me.RPM_MetaFile_60 = Nothing
        Dim hDC As IntPtr = Me.grfx_60.GetHdc
        Dim org As Point
        Dim prev As Point
        Dim i As Integer

        Dim j As Integer
        Dim parr_ptrSpeed() As PointF
        Dim parr_ptrRPM() As PointF

        ' Create a new Enhanced Metafile that will draw on the HDC.
        Dim strm As New System.IO.MemoryStream()

        Dim org_A As Drawing.Point = New Drawing.Point(0, 0)
        Dim prev_A As Drawing.Point = New Drawing.Point(0, 0)

        ' The width is fixed at 86400 units, whatever the number of samples.
        Dim r As New Rectangle(0, 0, 86400, Max_Speed)
        Me.Speed_MetaFile_60 = New MTF_Curve(r)
        r = New Rectangle(0, 0, 86400, Max_RPM)
        Me.RPM_MetaFile_60 = New MTF_Curve(r)

        ' Get rid of the now unneeded device context handle and graphics object.
        Me.grfx_60.ReleaseHdc(hDC)
        Me.grfx_60.Dispose()
        ' The curves are recorded into the MTF_Curve objects in place of metafiles.
        Dim grfx_Metafile_Speed As MTF_Curve = Me.Speed_MetaFile_60
        Dim grfx_Metafile_RPM As MTF_Curve = Me.RPM_MetaFile_60

        org_A.X = 0
        org_A.Y = Max_Speed
        org.X = 0
        org.Y = Max_RPM
        prev.X = 0
        prev.Y = 0
        prev_A.X = 0
        prev_A.Y = 0
        ' The integer divisions below use this stride, so a zero MTF_Interval makes them throw;
        ' 86400 samples at interval 60 yield 1440 points.
        _Gap = MTF_Interval
        j = 0
        i = 0

        ' Buffers are capped at 8000 points per batch, against 4320 in Draw_01.
        If Data.Count \ _Gap > 8000 Then
            ReDim parr_ptrSpeed(7999)
            ReDim parr_ptrRPM(7999)
        Else
            ReDim parr_ptrSpeed(Data.Count \ _Gap - 1)
            ReDim parr_ptrRPM(Data.Count \ _Gap - 1)
        End If

        Dim rect As New Rectangle()
        Dim flag As Boolean = False

        'Loops through Data once
        For i = 0 To Data.Count - 1
            'files data array in pieces of 8000*Gap
            If i Mod (8000 * _Gap) = 0 AndAlso (i <> 0) Then
                grfx_Metafile_Speed.DrawCurve(Pens.Blue, parr_ptrSpeed)
                grfx_Metafile_RPM.DrawCurve(Pens.Black, parr_ptrRPM)
                j = 0
                If (Not (((Data.Count - i) \ _Gap) > 8000)) Then
                    ReDim parr_ptrSpeed(((Data.Count - i) \ _Gap))
                    ReDim parr_ptrRPM(((Data.Count - i) \ _Gap))
                Else
                    ReDim parr_ptrSpeed(8000)
                    ReDim parr_ptrRPM(8000)
                End If
                ' As in Draw_01, the last sample of the finished batch starts the next one, so the
                ' pieces join.
                parr_ptrSpeed(j).X = i - _Gap
                ' Only speed is multiplied by Speed_Scale, and RPM is plotted unscaled; speed 50
                ' with scale 2 plots at 150 - 100 = 50.
                parr_ptrSpeed(j).Y = Max_Speed - Data(i - _Gap).Speed * Speed_Scale


                parr_ptrRPM(j).X = i - _Gap
                parr_ptrRPM(j).Y = Max_RPM - Data(i - _Gap).RPM
                j = 1 'needed since we are breaking
            End If
            Try
                parr_ptrSpeed(j).X = i
                parr_ptrSpeed(j).Y = Max_Speed - Data(i).Speed * Speed_Scale

                parr_ptrRPM(j).X = i
                parr_ptrRPM(j).Y = Max_RPM - Data(i).RPM

                j = j + 1
                i += (_Gap - 1)
            Catch ex As Exception
                Exit For
            End Try
        Next i
        grfx_Metafile_Speed.DrawCurve(Pens.Blue, parr_ptrSpeed, 0)
        grfx_Metafile_RPM.DrawCurve(Pens.Black, parr_ptrRPM, 0)
    End Sub
    ''' <summary>
    ''' The first Graphics is disposed by Draw_01 and the second by Draw_60, so this object takes
    ''' ownership of both.
    ''' </summary>
    Public Sub New(ByVal grxf1 As Graphics, ByVal grxf2 As Graphics)
        grfx_01 = grxf1
        grfx_60 = grxf2
    End Sub
    ' Protected implementation of Dispose pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposing argument is not consulted; the disposed flag makes repeated calls release
        ' the curves only once.
        If Not Me.disposed Then
            ' Dispose managed resources.
            If Me.Speed_MetaFile_01 IsNot Nothing Then
                Me.Speed_MetaFile_01.Dispose()
            End If
            If Me.RPM_MetaFile_01 IsNot Nothing Then
                Me.RPM_MetaFile_01.Dispose()
            End If
            If Me.Speed_MetaFile_60 IsNot Nothing Then
                Me.Speed_MetaFile_60.Dispose()
            End If
            If Me.RPM_MetaFile_60 IsNot Nothing Then
                Me.RPM_MetaFile_60.Dispose()
            End If

            ' Note that this is not thread safe.
        End If
        Me.disposed = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
        ' Each Dispose also forces a full garbage collection.
        GC.Collect()
    End Sub
    ''' <summary>
    ''' The Draw methods overwrite _Gap, so a value set here does not change how they sample;
    ''' reading it after a draw returns the stride last used.
    ''' </summary>
    Public Property Gap() As Short
        Get
            Return _Gap
        End Get
        Set(ByVal Value As Short)
            _Gap = Value
        End Set
    End Property
End Class
