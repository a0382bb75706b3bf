''' <summary>
''' Shows trip rows in a read-only grid, shading every second row on load. Clicking column 8 of a
''' data row opens a modal Analysis_Line dialog. The dialog gets this form's Trips_Table, the car ID
''' from cell 1 and the date from cell 0. The table reference is dropped when the form closes.
''' </summary>
Public Class Analysis_Message
    Public Trips_Table As New DataTable
    Private MyTitle As String = "傳輸訊息"
    Private Sub Analysis_Message_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.Title & " V" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & " - " & MyTitle
        Dim rowCount As Integer
        ' rowCount is reused here as a column index.
        For rowCount = 0 To DataGridView1.ColumnCount - 1
            DataGridView1.Columns(rowCount).ReadOnly = True
        Next
        Dim row As DataGridViewRow
        Dim cel As Integer
        rowCount = 0
        For Each row In DataGridView1.Rows
            ' Odd indexes shade the second, fourth and later rows, and only cells 0 to 6 are
            ' shaded.
            If rowCount Mod 2 <> 0 Then
                For cel = 0 To 6
                    row.Cells(cel).Style.BackColor = Color.FromArgb(&HFFDBE2C8)
                Next
            End If
            rowCount = rowCount + 1
        Next
    End Sub

    Private Sub Analysis_Message_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Trips_Table = Nothing
    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' RowIndex is -1 for a header click, so header clicks open nothing.
        If e.ColumnIndex = 8 AndAlso e.RowIndex >= 0 Then ' 設定路線
            Dim Analysis_Line_Form As New Analysis_Line
            Analysis_Line_Form.Owner = Me
            Analysis_Line_Form.Trips_Table = Trips_Table
            Analysis_Line_Form.Car_ID = DataGridView1.Rows(e.RowIndex).Cells(1).Value
            Analysis_Line_Form.Data_Date = DataGridView1.Rows(e.RowIndex).Cells(0).Value
            Analysis_Line_Form.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is freed here.
            Analysis_Line_Form.Dispose()
        End If
    End Sub
End Class
