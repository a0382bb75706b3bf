' Stand-in for the WinForms report viewer (Microsoft.Reporting.WinForms) that Print_Form uses.
' It reads no report definition (.rdlc): RefreshReport shows the parameters it was given as the
' title and the rows of the first data source in a grid.

Public Enum ZoomMode
    FullPage
End Enum

Public Class ReportParameter
    Public ReadOnly Property Name As String
    Public ReadOnly Property Value As String

    Public Sub New(ByVal name As String, ByVal value As String)
        Me.Name = name
        Me.Value = value
    End Sub
End Class

Public Class ReportDataSource
    Public Property Name As String
    Public Property Value As Object
End Class

Public Class LocalReport
    Public Property ReportPath As String
    Public Property ReportEmbeddedResource As String
    Public ReadOnly Property DataSources As New ObjectModel.Collection(Of ReportDataSource)
    Friend ReadOnly Parameters As New Dictionary(Of String, String)

    Public Sub SetParameters(ByVal parameter As ReportParameter)
        Parameters(parameter.Name) = parameter.Value
    End Sub
End Class

Public Class ReportViewer
    Inherits Control

    Private ReadOnly Title As New Label With {.Dock = DockStyle.Top, .Height = 30, .TextAlign = ContentAlignment.MiddleCenter}
    Private ReadOnly Rows As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}
    Public ReadOnly Property LocalReport As New LocalReport
    Public Property ZoomMode As ZoomMode

    Public Sub New()
        Controls.Add(Rows)
        Controls.Add(Title)
    End Sub

    Public Sub RefreshReport()
        Title.Text = String.Join(" ", LocalReport.Parameters.Values)
        Rows.DataSource = If(LocalReport.DataSources.Count > 0, LocalReport.DataSources(0).Value, Nothing)
    End Sub
End Class
