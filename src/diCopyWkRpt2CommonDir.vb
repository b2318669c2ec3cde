Public Class diCopyWkRpt2CommonDir

    Private pMsg As New diMessageBox
    Private pDgv As DataGridView

    ''' <summary>
    ''' The batch grid; setting it lists the report files found in the checked runs' folders.
    ''' </summary>
    Public Property dgv As DataGridView
        Get
            Return pDgv
        End Get
        Set(value As DataGridView)
            pDgv = value
            clbFiles.Items.Clear()
            For Each lRun In fCheckedRuns(pDgv)
                For Each lsFile In IO.Directory.GetFiles(lRun(0))
                    Dim lsName As String = IO.Path.GetFileName(lsFile)
                    If pRptFileExt.Contains(IO.Path.GetExtension(lsFile).ToLower.Replace("._", ".")) AndAlso Not clbFiles.Items.Contains(lsName) Then clbFiles.Items.Add(lsName)
                Next
            Next
        End Set
    End Property

    Private ReadOnly pRptFileExt As New List(Of String) From {".csv", ".dbf", ".rpt", ".txt", ".wscsv", ".xls", ".xlsx"}

    ''' <summary>
    ''' The checked rows of the batch grid as {run folder, model, scenario}: the model folder, or
    ''' Scenarios\&lt;scenario&gt; below it for a scenario row. Folders that do not exist are left out.
    ''' </summary>
    Public Shared Function fCheckedRuns(ByVal iDgv As DataGridView) As List(Of String())
        Dim lRuns As New List(Of String())
        iDgv.EndEdit()
        For Each r As DataGridViewRow In iDgv.Rows
            If r.IsNewRow OrElse Not CBool(r.Cells("chk").Value) Then Continue For
            Dim lsModelDir As String = r.Cells("path").Value.ToString.Trim
            Dim lsScenario As String = r.Cells("scenario").Value.ToString.Trim
            Dim lsRunDir As String = IIf(lsScenario = "", lsModelDir, lsModelDir & "\Scenarios\" & lsScenario)
            If IO.Directory.Exists(lsRunDir) Then lRuns.Add({lsRunDir, r.Cells("model").Value.ToString.Trim, lsScenario})
        Next
        Return lRuns
    End Function

    Private Sub bnBrowse_Click(sender As System.Object, e As System.EventArgs) Handles bnBrowse.Click
        Using lFbd As New FolderBrowserDialog
            lFbd.SelectedPath = tbDir.Text
            If lFbd.ShowDialog = Windows.Forms.DialogResult.OK Then tbDir.Text = lFbd.SelectedPath
        End Using
    End Sub

    Private Sub bnCopy_Click(sender As System.Object, e As System.EventArgs) Handles bnCopy.Click
        If tbDir.Text.Trim = "" Or clbFiles.CheckedItems.Count = 0 Then
            pMsg.Show("Select A Common Directory And The Report Files To Copy.", "Copy WK Report Files", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        IO.Directory.CreateDirectory(tbDir.Text.Trim)
        Dim x As Integer = 0
        For Each lRun In fCheckedRuns(pDgv)
            For Each lsName As String In clbFiles.CheckedItems
                If IO.File.Exists(lRun(0) & "\" & lsName) Then
                    ' Model and scenario lead the name, e.g. red_s1_Condition.csv, so runs do not overwrite each other.
                    IO.File.Copy(lRun(0) & "\" & lsName, tbDir.Text.Trim & "\" & lRun(1) & IIf(lRun(2) = "", "", "_" & lRun(2)) & "_" & lsName, True)
                    x += 1
                End If
            Next
        Next
        pMsg.Show(x.ToString.Trim & " Report File(s) Copied To [" & tbDir.Text.Trim & "]", "Copy WK Report Files", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Me.Close()
    End Sub

    Private Sub bnClose_Click(sender As System.Object, e As System.EventArgs) Handles bnClose.Click
        Me.Close()
    End Sub

End Class
