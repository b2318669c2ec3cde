' Builds the paths of two executables, wke and lp2wk, in the folder that holds pWkPath. Each
' property returns the 64-bit file only when the 64-bit checkbox is checked and that file exists
' on disk; otherwise it returns the 32-bit name.
Imports VB = Microsoft.VisualBasic
Imports FastDBF
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.IO
Imports System.IO.Path
Imports ParseSEQFileGoals



Partial Public Class WoodstockBatchRuns
    Inherits System.Windows.Forms.Form

#Region "Properties"

    'determine if new WKE.exe file exists in Woodstock directory
    Private ReadOnly Property ppWkePath As String
        Get
            Dim WkePath As String = Nothing
            ' AndAlso skips the disk check when the box is unchecked; with pWkPath "C:\W\wk.exe",
            ' the box checked and wke64.exe present, this gives "C:\W\wke64.exe".
            If ckWK64bitOn.Checked AndAlso File.Exists(IO.Path.GetDirectoryName(pWkPath) & "\wke64.exe") Then
                WkePath = IO.Path.GetDirectoryName(pWkPath) & "\wke64.exe"
            Else
                ' The 32-bit path is returned without checking that it exists.
                WkePath = IO.Path.GetDirectoryName(pWkPath) & "\wke32.exe"
            End If
            Return WkePath
        End Get
    End Property

    'determine if new lp2wk.exe file exists in Woodstock directory
    Private ReadOnly Property ppLp2WkPath As String
        Get
            Dim Lp2wkPath As String = Nothing
            ' Same rule as ppWkePath, applied to lp2wk64.exe and lp2wk32.exe.
            If ckWK64bitOn.Checked AndAlso File.Exists(IO.Path.GetDirectoryName(pWkPath) & "\lp2wk64.exe") Then
                Lp2wkPath = IO.Path.GetDirectoryName(pWkPath) & "\lp2wk64.exe"
            Else
                Lp2wkPath = IO.Path.GetDirectoryName(pWkPath) & "\lp2wk32.exe"
            End If
            Return Lp2wkPath
        End Get
    End Property

#End Region


End Class
