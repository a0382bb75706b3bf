''' <summary>
''' Lets the user assign a route line to each trip of one car on one date and writes the changed
''' assignments back to the database. The caller sets Trips_Table, Car_ID and Data_Date before the
''' form loads. Load fills the grid with the matching trips and copies them into TmpTrips_Table as a
''' baseline whose row i matches grid row i. It also builds TmpLine_DT, which feeds both the per-row
''' combo cells and ComboBox1. On confirm, Btn_Yes compares each grid row with its baseline row,
''' updates Trips_Table and Events_Table through Trips_Module.Connection, patches the in-memory
''' Trips_Table and hands it to the owner form.
''' </summary>
Public Class Analysis_Line
    Public Trips_Table As New DataTable
    Public Car_ID As String = ""
    Public Data_Date As String = ""
    Dim TmpTrips_Table As New DataTable
    Dim TmpLine_DT As New DataTable
    ''' <summary>
    ''' Binding ComboBox1 in Load raises SelectedIndexChanged; while this is True that handler does
    ''' nothing, so rows are not overwritten during setup.
    ''' </summary>
    Dim Loading As Boolean = True
    Private Sub Analysis_Line_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '網戶端加入欄位
        TmpLine_DT.Columns.Add("Line_ID", Type.GetType("System.Int32"))
        TmpLine_DT.Columns.Add("Line_Name")
        '將表單資料備份(資料有變更)
        For Each column As DataColumn In Trips_Table.Columns
            ' Columns are added by name only, so the baseline holds text; later comparisons
            ' against it go through ToString.
            TmpTrips_Table.Columns.Add(column.ColumnName)
        Next
        DataGridView1.EditMode = DataGridViewEditMode.EditOnEnter
        '插入路線的空白列
        Dim NewRow As DataRow = TmpLine_DT.NewRow
        ' Line_ID 0 is listed first as "None", so a trip with Line_ID 0 shows a name instead of a
        ' bare number.
        NewRow(0) = 0
        NewRow(1) = "None"
        TmpLine_DT.Rows.Add(NewRow)
        For Each LineRow As DataRow In Trips_Module.Line_DT.Rows
            '將路線資料加入ComboBox的來源
            NewRow = TmpLine_DT.NewRow
            NewRow(0) = LineRow("Line_ID").ToString
            NewRow(1) = LineRow("Line_Name").ToString
            TmpLine_DT.Rows.Add(NewRow)
        Next
        '依序插入每筆資料
        Dim Count As Integer = 0
        ' Count serves as both the grid row index and the shown sequence number; for example, the
        ' third match goes to row 2 and shows 3.
        For Each row As DataRow In Trips_Table.Select("Car_ID = '" + Car_ID + "' and Data_Date = '" + Data_Date + "'")
            '添加一列
            Dim Values(3) As String
            '資料欄位跟DataGridView1的欄位是不一樣
            '所以採用手動設定欄位值
            Values(0) = Count + 1
            Values(1) = row("Trip_Distance").ToString
            Values(2) = row("Start_DateTime").ToString
            Values(3) = row("End_DateTime").ToString
            ' Only the four text columns are filled here; column 4, the combo cell, is set right
            ' after by Insert_Line.
            Me.DataGridView1.Rows.Insert(Count, Values)
            '路線設定
            Insert_Line(DataGridView1.Rows(Count).Cells(4), row("Line_ID"))
            Count += 1
            '複寫表單資料
            Dim NewTmpRow As DataRow = TmpTrips_Table.NewRow
            Dim ColumnCount As Integer = 0
            ' Copies by position, relying on TmpTrips_Table having been built with Trips_Table's
            ' column order.
            For ColumnCount = 0 To row.ItemArray.Length - 1
                NewTmpRow(ColumnCount) = row(ColumnCount)
            Next
            TmpTrips_Table.Rows.Add(NewTmpRow)
        Next
        '設定欄位鎖定
        For Count = 0 To 3
            Me.DataGridView1.Columns(Count).ReadOnly = True
        Next
        '設定行色
        Count = 0
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' Shades rows 1, 3, 5 and so on, and only the four text columns, so the combo column
            ' keeps its default colour.
            If Count Mod 2 <> 0 Then
                For ColumnCount As Integer = 0 To 3
                    row.Cells(ColumnCount).Style.BackColor = BackColor.FromArgb(255, 219, 226, 200)
                Next
            End If
            Count += 1
        Next
        '繫結ComboBox
        ComboBox1.DisplayMember = "Line_Name"
        ComboBox1.ValueMember = "Line_ID"
        ' DataSource is assigned after the member names and while Loading is still True.
        ComboBox1.DataSource = TmpLine_DT
        '加載完畢
        Loading = False
    End Sub
    ''' <summary>
    ''' Runs after Btn_Yes has already handed Trips_Table to the owner, because Close is called
    ''' after that assignment.
    ''' </summary>
    Private Sub Analysis_Line_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        '釋放記憶體
        Car_ID = ""
        Data_Date = Nothing
        Trips_Table = Nothing
    End Sub
    '用於單獨行數的comboBox
    Public Sub Insert_Line(ByVal cells As DataGridViewComboBoxCell, ByVal LineID As Integer)
        cells.DisplayMember = "Line_Name"
        cells.ValueMember = "Line_ID"
        cells.DataSource = TmpLine_DT
        cells.Value = LineID
    End Sub
    ' Mono's combo box cell shows its Line_ID rather than the line's name, opens on the first line
    ' and cannot commit a pick (it parses the name as a Line_ID): here the name is shown, the editor
    ' opens on the trip's line and a pick goes straight into the cell, leaving edit mode unparsed.
    Private Sub DataGridView1_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        ' For example, a value of 3 is looked up in TmpLine_DT and shown as the Line_Name of ID 3;
        ' an ID that is not found is left unchanged.
        If e.ColumnIndex <> 4 OrElse Not TypeOf e.Value Is Integer Then Exit Sub
        Dim Found() As DataRow = TmpLine_DT.Select("Line_ID = " & e.Value)
        If Found.Length > 0 Then e.Value = Found(0)("Line_Name") : e.FormattingApplied = True
    End Sub
    Private Sub DataGridView1_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        Dim Combo As ComboBox = TryCast(e.Control, ComboBox)
        If Combo Is Nothing Then Exit Sub
        ' Its own binding context, or the editor and ComboBox1 move together over TmpLine_DT.
        If Combo.BindingContext Is BindingContext Then Combo.BindingContext = New BindingContext
        ' Starts the editor on the cell's current line rather than the list's first entry.
        Combo.SelectedValue = DataGridView1.CurrentCell.Value
        ' The grid reuses one editing control across cells, so removing before adding keeps the
        ' handler attached only once.
        RemoveHandler Combo.SelectionChangeCommitted, AddressOf Line_Picked
        AddHandler Combo.SelectionChangeCommitted, AddressOf Line_Picked
    End Sub
    Private Sub Line_Picked(ByVal sender As Object, ByVal e As EventArgs)
        ' The value is written straight into the cell; CancelEdit then drops the editor's own
        ' value, so it is never parsed.
        DataGridView1.CurrentCell.Value = CType(sender, ComboBox).SelectedValue
        DataGridView1.CancelEdit()
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Loading Then Exit Sub
        ' With CheckBox1 unchecked, picking in ComboBox1 changes no rows.
        If CheckBox1.Checked Then
            For Count As Integer = 0 To DataGridView1.Rows.Count - 1
                DataGridView1.Rows(Count).Cells(4).Value = ComboBox1.SelectedValue
            Next
        End If
    End Sub

    Private Sub Btn_Yes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Yes.Click
        '判斷變更
        Dim ChangeState As Boolean = False
        Dim i As Integer = 0
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' Grid row i is checked against baseline row i; an Integer 3 and the stored text "3"
            ' count as equal.
            If row.Cells(4).Value.ToString <> TmpTrips_Table.Rows(i)("Line_ID").ToString Then
                ChangeState = True
                '更新資料庫資料
                Dim Procedure As String = "Update Trips_Table set "
                Procedure += "Line_ID = ? "
                ' OleDb binds ? markers by position, so the AddWithValue calls below must keep
                ' this order. Dates are compared as formatted text, so the grid's date text has to
                ' match this format.
                Procedure += "Where trim(format(Start_DateTime,'yyyy-mm-dd hh:nn:ss')) = ? "
                Procedure += "and "
                Procedure += "trim(format(End_DateTime,'yyyy-mm-dd hh:nn:ss')) = ? "
                Procedure += "and "
                Procedure += "Car_ID = ?"
                Dim Cmd As New OleDb.OleDbCommand(Procedure, Trips_Module.Connection)
                Cmd.Parameters.AddWithValue("@Line_ID", row.Cells(4).Value)
                Cmd.Parameters.AddWithValue("@Start_DateTime", row.Cells(2).Value)
                Cmd.Parameters.AddWithValue("@End_DateTime", row.Cells(3).Value)
                Cmd.Parameters.AddWithValue("@Car_ID", Car_ID)
                Try
                    Cmd.ExecuteNonQuery()
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                    ' On failure, i still advances so later rows stay aligned with the baseline,
                    ' and the in-memory and Events updates are skipped.
                    i += 1
                    Continue For
                End Try
                'update table
                Dim DT_Count As Integer
                ' Only the first Trips_Table row with the same car and the same start and end text
                ' is updated.
                For DT_Count = 0 To Trips_Table.Rows.Count - 1
                    Dim DT_Row As DataRow = Trips_Table.Rows(DT_Count)
                    If DT_Row("Car_ID").ToString = Car_ID AndAlso DT_Row("Start_DateTime").ToString = row.Cells(2).Value AndAlso DT_Row("End_DateTime").ToString = row.Cells(3).Value Then
                        Trips_Table.Rows(DT_Count)("Line_ID") = row.Cells(4).Value
                        Exit For
                    End If
                Next
                '如果該趟次有異常資料則查詢Events資料表更新
                If TmpTrips_Table.Rows(i)("Abnormal_Count") > 0 Then
                    Dim E_Procedure As String = "Update Events_Table set "
                    E_Procedure += "Line_ID = ? "
                    E_Procedure += "Where trim(format(Start_DateTime,'yyyy-mm-dd hh:nn:ss')) between ? and ? "
                    E_Procedure += "and "
                    E_Procedure += "Car_ID = ?"
                    Dim EventsCmd As New OleDb.OleDbCommand(E_Procedure, Trips_Module.Connection)
                    EventsCmd.Parameters.AddWithValue("@Line_ID", row.Cells(4).Value)
                    EventsCmd.Parameters.AddWithValue("@Start_DateTime", row.Cells(2).Value)
                    EventsCmd.Parameters.AddWithValue("@End_DateTime", row.Cells(3).Value)
                    EventsCmd.Parameters.AddWithValue("@Car_ID", Car_ID)
                    Try
                        EventsCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
            End If
            i += 1
        Next
        '如果沒有變更表單資料則直接關閉視窗
        If Not ChangeState Then
            Me.Close()
            Exit Sub
        End If
        '通知主表單重新加載表單資料
        Dim OwnerForm As Object = Me.Owner
        With OwnerForm
            .Trips_Table = Trips_Table
        End With
        Me.Close()
    End Sub

End Class
