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

    ''' <summary>
    ''' Container for designer-created components such as the two image lists. Dispose releases
    ''' them, so anything added here is owned by the form and freed with it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Managed parts are released only when disposing is True. On the finalizer path other managed
    ''' objects may already be gone, so they must not be touched then.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This runs in Finally so the form's own handle and resources are still released even
            ' if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

    Private _SelectedNode As TreeNode
    Dim List_Files() As String
    Dim _CarID As String
    Dim _CarEngine As String
    Dim Data_Date As Date
    Dim CarID As String
    Dim FileOK As Boolean
    Dim Dates2 As String
    Dim CarID1 As String
    Dim CarID2 As String
    Dim File1OK As Boolean
    Dim File2OK As Boolean
    Dim m_SortingColumn As ColumnHeader

    ''' <summary>
    ''' Shell32 import for file information. The structure is passed ByRef so the shell can fill it
    ''' in, and cbSizeFileInfo must be its marshalled size, e.g.
    ''' Marshal.SizeOf(GetType(SHFILEINFO)), or the call can fail. What the returned IntPtr means
    ''' depends on Flags, so callers should read the filled structure or the return value according
    ''' to the flags they pass.
    ''' </summary>
    <DllImport("shell32.dll")> _
    Public Shared Function SHGetFileInfo( _
            ByVal pszPath As String, _
            ByVal dwFileAttribute As UInt32, _
            ByRef psfi As SHFILEINFO, _
            ByVal cbSizeFileInfo As UInt32, _
            ByVal Flags As UInt32) _
        As IntPtr
    End Function

End Class
