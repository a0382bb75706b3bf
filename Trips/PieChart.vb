Public Class PieChart
    ' The caller (Total_Abnormal) hands in its counts by event type in place of this sample.
    Public pieProducts() As Integer = {34, 19, 16, 10, 9, 7, 5}    'define a Product array

    Private Sub PieChart_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim bm As New Bitmap(PictureBox1.Width, PictureBox1.Height)
        Dim gr As Graphics = Graphics.FromImage(bm)
        gr.Clear(Color.Gray)
        gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        Dim pieColors() As Brush = _
            {Brushes.Red, Brushes.Orange, Brushes.Yellow, Brushes.Green, _
             Brushes.Blue, Brushes.Indigo, Brushes.Purple} 'define a color array

        Dim pieLeft As Integer = 10      'define the left size of the ellipse
        Dim pieTop As Integer = 10          'define the top size of the ellipse
        ' Leaves a 10 pixel margin on each side, so a 500 pixel box gives a 480 pixel pie.
        Dim pieWidth As Integer = Me.PictureBox1.Width - pieLeft - 10    'define the pie's width
        Dim pieHeight As Integer = Me.PictureBox1.Height - pieTop - 10   'define the pie's Height
        drawpie(gr, pieLeft, pieTop, pieWidth, pieHeight, pieColors, pieProducts) 'draw the pie
        PictureBox1.Image = bm
    End Sub

    Private Sub drawpie(ByRef g As Graphics, ByVal pieLeft As Integer, ByVal pieTop As Integer, ByVal pieWidth As Integer, ByVal pieHeight As Integer, ByRef colors() As Brush, ByRef slices() As Integer)
        ' GDI+ measures angles clockwise from three o'clock, so -90 makes the first slice start at
        ' twelve o'clock.
        Dim startAngle As Integer = -90
        Dim mypen As New System.Drawing.Pen(Drawing.Color.AntiqueWhite, 2.5)   'define the pen
        Try
            Dim i, j, pieSlice As Integer
            j = LBound(colors)          'set the lower bound of color 

            For i = LBound(slices) To UBound(slices) 'detect the slices
                ' Each value takes its share of the sum of a full turn and the result is stored as
                ' whole degrees: of 100, 34 gives 122.4 and draws 122, and 16 gives 57.6 and draws 58.
                ' A sum of 0 draws no slice.
                pieSlice = (slices(i) * 360 / slices.Sum()) 'cacluate each products in 360 degree
                g.FillPie(colors(j), pieLeft, pieTop, pieWidth, pieHeight, startAngle, pieSlice) 'fill the ellipse with different brush
                g.DrawPie(mypen, pieLeft, pieTop, pieWidth, pieHeight, startAngle, pieSlice) 'draw the edge color
                ' Each slice starts where the previous one ended.
                startAngle = startAngle + pieSlice  'Add the slice into the original angle for the next round
                j = j + 1             'Implement the next color
                ' When there are more slices than brushes, the colours start again from the first.
                If j > UBound(colors) Then j = LBound(colors) 'when the last product is reached, return to the first one.
            Next
        Catch e As Exception
        End Try

    End Sub

End Class
