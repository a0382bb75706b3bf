''' <summary>
''' On load, picks an RDLC layout from the Print_Forms key, sets the report title from Print_Title,
''' then copies the Print_Table table named by that key into the report's first dataset table before
''' refreshing the viewer.
''' </summary>
Public Class Print_Form

    Private Sub Print_Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Print_Data_dt As DataTable = Print_Table.Tables(Print_Forms)

        '正常與異常報表選擇
        If Print_Forms = "Total_Abnormal_0" Then
            Dim a_split() = Split(Print_Forms, "_")
            ' The layout depends on column count minus four: Total_Abnormal_0 with 7 columns loads
            ' Report_Total_Abnormal_3.rdlc.
            ReportViewer1.LocalReport.ReportPath = My.Application.Info.DirectoryPath & "\RDLC\" & "Report_" & a_split(0).ToString & "_" & a_split(1).ToString & "_" & Print_Data_dt.Columns.Count - 4 & ".rdlc"
        ElseIf Print_Forms = "Total_Abnormal_1" Then
            Dim a_split() = Split(Print_Forms, "_")
            ReportViewer1.LocalReport.ReportPath = My.Application.Info.DirectoryPath & "\RDLC\" & "Report_" & a_split(0).ToString & "_" & a_split(1).ToString & "_" & Print_Data_dt.Columns.Count - 4 & ".rdlc"
        Else
            ReportViewer1.LocalReport.ReportPath = My.Application.Info.DirectoryPath & "\RDLC\" & "Report_" & Print_Forms & ".rdlc"
        End If

        '報表標題
        Dim Param1 As New Microsoft.Reporting.WinForms.ReportParameter("PrintTitle", Print_Title)
        ReportViewer1.LocalReport.SetParameters(Param1)

        '讀取資料
        Dim dt = Me.Report_DataSet.Tables(0)
        Dim dr1 As DataRow = dt.NewRow
        For col_i = 0 To Print_Data_dt.Columns.Count - 1
            ' Column names go in as the first data row, so the report shows them as ordinary text.
            dr1(col_i) = Print_Data_dt.Columns(col_i).ToString
        Next
        dt.Rows.Add(dr1)
        For row_i = 0 To Print_Data_dt.Rows.Count - 1
            Dim dr As DataRow = dt.NewRow
            For col_i = 0 To Print_Data_dt.Columns.Count - 1
                ' Every value is stored via ToString, so numbers become text and DBNull becomes an
                ' empty string.
                dr(col_i) = Print_Data_dt.Rows(row_i)(col_i).ToString
            Next
            dt.Rows.Add(dr)
        Next
        dt = Nothing
        ReportViewer1.RefreshReport()
    End Sub
End Class
