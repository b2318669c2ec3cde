' Stand-in entry point for the host programs GarreDex starts: Remsoft Woodstock (wk32/wk64: build with
' /o, run with /buildcompiled), its editor (wke32/wke64), lp2wk32/lp2wk64, the Mosek solver (mosek) and
' Windows Explorer (explorer-window, through the explorer.exe launcher). One program plays each role by
' the file name it was started under; each appends what it was asked to do to %TEMP%\GarreDex.standins.log.
Imports System.Windows.Forms

Module Program

    Function Main(ByVal args() As String) As Integer
        Dim role As String = Path.GetFileNameWithoutExtension(Reflection.Assembly.GetEntryAssembly.Location).ToLower
        File.AppendAllText(Path.Combine(Path.GetTempPath, "GarreDex.standins.log"), role & " " & String.Join(" ", args) & vbLf)
        args = args.Select(Function(a) a.Replace("\", "/")).ToArray
        If role = "mosek" Then Return Mosek.Solve(args)
        If role.StartsWith("explorer") Then Return ShowWindow("Explorer: " & args(0), args(0))
        Dim model As New WoodstockModel(args)
        If role.StartsWith("wke") Then Return ShowWindow("Woodstock editor: " & model.PriPath & If(model.Scenario = "", "", " /s " & model.Scenario), model.OutputDir)
        If role.StartsWith("lp2wk") Then Return Woodstock.Lp2Wk(model)
        If args.Any(Function(a) a.ToLower = "/o") Then Return Woodstock.Build(model)
        Return Woodstock.Run(model)
    End Function

    ''' <summary>Shows what was asked to be opened: a window titled with it, listing the folder's files.</summary>
    Private Function ShowWindow(ByVal title As String, ByVal folder As String) As Integer
        Dim list As New ListBox With {.Dock = DockStyle.Fill}
        If Directory.Exists(folder) Then list.Items.AddRange(Directory.GetFileSystemEntries(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray)
        Dim window As New Form With {.Text = title, .Width = 500, .Height = 300}
        window.Controls.Add(list)
        Application.Run(window)
        Return 0
    End Function

End Module
