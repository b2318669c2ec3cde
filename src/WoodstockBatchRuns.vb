Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO
Imports System.Data.Odbc
Imports Microsoft.SqlServer.Management.Smo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WoodstockBatchRuns
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared without an initializer, so it stays Nothing until a container is assigned to it;
    ''' any code that disposes it therefore needs a Nothing check first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Because this and the other controls are declared WithEvents, handlers written with Handles
    ''' clauses anywhere in this partial class attach to them automatically, and assigning a new
    ''' instance to one of these fields moves those handlers onto the new object.
    ''' </summary>
    Friend WithEvents cmsDgv As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiDgvOpenModelInExplorer As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' mChk, mParameter, mParaCode and mParaVal are grid column objects; their declaration order
    ''' here has no effect on the order in which a grid shows them.
    ''' </summary>
    Friend WithEvents mChk As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents mParameter As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents mParaCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents mParaVal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents gbWkPath As System.Windows.Forms.GroupBox
    Friend WithEvents tsSelectBnShowHideUnselected As System.Windows.Forms.ToolStripButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents tsmiAppOuts_LoadMyDefaults_CRNLICNPL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAppOuts_LoadMyDefaults_CRNUNLICC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbWkPath As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Visual Basic ignores case, so within this class a bare Path resolves to the path column
    ''' below rather than to System.IO.Path; code here has to write IO.Path or System.IO.Path to
    ''' reach the file path helpers.
    ''' </summary>
    Friend WithEvents index As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chk As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents path As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents model As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents scenario As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents status As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lbWkPath As System.Windows.Forms.Label
    Friend WithEvents tsmiAppOuts_LoadMyDefaults_CRNUNLICW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAppOuts_LoadMyDefaults_CRNLICNPG As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAppOuts_LoadMyDefaults_CRNABWMED As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAppOuts_LoadMyDefaults_PRVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAppOuts_LoadMyDefaults_PRVC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAppOuts_LoadMyDefaults_PRVW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAppOuts_LoadMyDefaults_INDE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAppOuts_LoadMyDefaults_INDC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAppOuts_LoadMyDefaults_INDW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ckWkEnableGraphicSectionLooping As System.Windows.Forms.CheckBox
    Friend WithEvents ckWkEnableSeqEbmGoalReport As System.Windows.Forms.CheckBox
    Friend WithEvents tbWkIniFilePath As System.Windows.Forms.TextBox
    Friend WithEvents lbWkIniFilePath As System.Windows.Forms.Label
    Friend WithEvents tbMosekSolverPath As System.Windows.Forms.TextBox
    Friend WithEvents lbMosekSolverPath As System.Windows.Forms.Label
    Friend WithEvents tsmiDgvOpenModelWithWoodstock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenModelSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiDgvOpenModelScenarioInExplorer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDgvOpenModelScenarioWithWoodstock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ckGraphicsOff As System.Windows.Forms.CheckBox
    Friend WithEvents ckWK64bitOn As System.Windows.Forms.CheckBox
    Friend WithEvents tbWkeIniFilePath As System.Windows.Forms.TextBox
    Friend WithEvents lbWkeIniFilePath As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsExportWkResultsToMssql As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiDvgSeqFireRemoveSmallAreas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDvgSeqFileRemoveDeathActions As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The solve time limit is spread over two combo boxes and a check box, so code that reads the
    ''' limit has to read all three controls together.
    ''' </summary>
    Friend WithEvents cbSolveTimeLimit As System.Windows.Forms.ComboBox
    Friend WithEvents ckSolveTimeLimit As System.Windows.Forms.CheckBox
    Friend WithEvents cbSolveTimeLimitTermination As System.Windows.Forms.ComboBox
    Friend WithEvents tsCopyWkScenarioResultsToCommonDir As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmiDgvAreFileDeleteLinesContaining As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDgvSeqFileDeleteLinesContaining As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' Dim at class level is Private, so unlike the Friend controls this list is reachable only
    ''' from the class's own code; it has no New, so it is Nothing until a list is assigned, and
    ''' calling Add or For Each on it before then throws NullReferenceException.
    ''' </summary>
    Dim pWKPathList As List(Of String)
    ''' <summary>
    ''' These two settings fields have different types and no initializers, so each holds its type's
    ''' default value until code assigns it; like the list above, they are private to this class.
    ''' </summary>
    Dim _iniSettings As WkIniSettings
    Dim _editorIniSettings As WkeIniSettings


End Class
