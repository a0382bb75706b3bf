' Holds the designer part of the main form: releasing its component container on disposal, plus
' fields for a selected tree node, a file list, car identifiers, a date and a sorting column
' header.
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Imports Microsoft.Win32
Imports System.IO.Ports
Imports BrisaRel
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form_Main

    Inherits System.Windows.Forms.Form

#Region " Windows Form 設計工具產生的程式碼 "

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if releasing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

    Private _SelectedNode As TreeNode
    Dim List_Files() As String
    Dim _CarID As String
    Dim _CarEngine As String
    Dim Data_Date As Date
    Dim m_SortingColumn As ColumnHeader


End Class
