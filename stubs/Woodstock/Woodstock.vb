' Part of the Woodstock stand-in: the build (/o), lp2wk and run (/buildcompiled) roles. Each does the
' file work GarreDex reads next, from the model's own files, and exits 99 where it can't.
Module Woodstock

    ''' <summary>
    ''' Builds the matrix: one column per .are record (bounded by its area), one row per .opt
    ''' constraint over all of them, as &lt;model&gt;.mps, and &lt;model&gt;.bat with the Mosek line.
    ''' </summary>
    Function Build(ByVal model As WoodstockModel) As Integer
        If model.PriIsEmpty Then Return 99
        Dim areas = model.Areas
        Dim rows = model.Constraints
        Dim mps As New List(Of String) From {"NAME " & model.Name, "OBJSENSE", If(model.Maximize, "    MAX", "    MIN"), "ROWS", " N obj"}
        mps.AddRange(rows.Select(Function(r) " " & r(1) & " " & r(0)))
        mps.Add("COLUMNS")
        For i As Integer = 1 To areas.Count
            mps.Add(" x" & i & " obj 1")
            For Each r In rows
                mps.Add(" x" & i & " " & r(0) & " 1")
            Next
        Next
        mps.Add("RHS")
        mps.AddRange(rows.Select(Function(r) " rhs " & r(0) & " " & r(2)))
        mps.Add("BOUNDS")
        For i As Integer = 1 To areas.Count
            mps.Add(" UP bnd x" & i & " " & areas(i - 1).Last)
        Next
        mps.Add("ENDATA")
        File.WriteAllLines(Path.Combine(model.Dir, model.Name & ".mps"), mps)
        File.WriteAllLines(Path.Combine(model.Dir, model.Name & ".bat"), {"mosek.exe -q mosek.log " & If(model.Maximize, "-max ", "-min ") & model.Name & ".mps"})
        Return 0
    End Function

    ''' <summary>
    ''' Writes the schedule from the solution (&lt;model&gt;.prt, else .sol): the constraint comment lines,
    ''' then one line per area record between the schedule markers, its solved area in field 16.
    ''' </summary>
    Function Lp2Wk(ByVal model As WoodstockModel) As Integer
        Dim solution As String = Path.Combine(model.Dir, model.Name & ".prt")
        If Not File.Exists(solution) Then solution = Path.ChangeExtension(solution, ".sol")
        If Not File.Exists(solution) Then Return 99
        Dim sol = File.ReadAllLines(solution)
        Dim values = Mosek.Section(sol, "COLUMNS")
        Dim seq As New List(Of String) From {";* Schedule written from " & Path.GetFileName(solution)}
        seq.AddRange(sol.Where(Function(l) l.StartsWith("PROBLEM STATUS")).Select(Function(l) ";* " & l))
        seq.AddRange(Mosek.Section(sol, "ROWS").Select(Function(r) ";* Constraint " & r(0) & " = " & r(1)))
        seq.Add(";* Schedule begins")
        Dim areas = model.Areas
        For i As Integer = 0 To areas.Count - 1
            Dim column As String = "x" & (i + 1)
            Dim themes = areas(i).Take(areas(i).Length - 2).Concat(Enumerable.Repeat("?", 12)).Take(12)
            Dim area As String = values.Where(Function(v) v(0) = column).Select(Function(v) v(1)).DefaultIfEmpty("0").First
            seq.Add(String.Join(" ", themes) & " " & areas(i)(areas(i).Length - 2) & " " & area & " _SCHEDULE 1 " & area)
        Next
        seq.Add(";* Strata created but unharvested")
        File.WriteAllLines(model.OutputFile("seq"), seq)
        Return 0
    End Function

    ''' <summary>
    ''' Runs the model's reports unless the .run turns them off: &lt;model&gt;.wscsv (._wscsv in a scenario)
    ''' with one line per *OUTPUT, "NAME","description" then periods 0 to 20, each the schedule's
    ''' area times the output's place times the period; Condition.csv; and each *TARGET file of the .rep.
    ''' </summary>
    Function Run(ByVal model As WoodstockModel) As Integer
        If model.PriIsEmpty Then Return 99
        If model.Lines("run").Any(Function(l) l.ToUpper.Contains("*REPORTS OFF")) Then Return 0
        Dim scheduled As Double = 0
        Dim inSchedule As Boolean = False
        For Each l In If(File.Exists(model.OutputFile("seq")), File.ReadAllLines(model.OutputFile("seq")), New String() {})
            If l.Trim = ";* Strata created but unharvested" Then inSchedule = False
            If inSchedule AndAlso Not l.StartsWith(";") AndAlso l.Split(" "c).Length > 16 Then scheduled += WoodstockModel.Number(l.Split(" "c)(16))
            If l.Trim = ";* Schedule begins" Then inSchedule = True
        Next
        Dim outputs = model.Outputs
        Dim report As New Dictionary(Of String, String)
        Dim condition As New List(Of String) From {"""Output"",""Period 1"""}
        For k As Integer = 0 To outputs.Count - 1
            Dim place As Integer = k + 1
            report(outputs(k)(0).ToUpper) = """" & outputs(k)(0).ToUpper & """,""" & outputs(k)(1) & """," & String.Join(",", Enumerable.Range(0, 21).Select(Function(p) WoodstockModel.Text(scheduled * place * p)))
            condition.Add("""" & outputs(k)(0).ToUpper & """," & WoodstockModel.Text(scheduled * place))
        Next
        File.WriteAllLines(model.OutputFile("wscsv"), report.Values)
        File.WriteAllLines(Path.Combine(model.OutputDir, "Condition.csv"), condition)
        Dim target As String = Nothing
        Dim lines As New List(Of String)
        For Each l In model.Lines("rep").Select(Function(x) x.Split(";"c)(0).Trim).Concat({"*TARGET"})
            If l.ToUpper.StartsWith("*TARGET") Then
                If target IsNot Nothing Then File.WriteAllLines(Path.Combine(model.OutputDir, target), lines)
                target = If(l.Length > 8, l.Substring(8).Trim, Nothing)
                lines.Clear()
            ElseIf l <> "" AndAlso report.ContainsKey(l.Split(" "c)(0).ToUpper) Then
                lines.Add(report(l.Split(" "c)(0).ToUpper))
            End If
        Next
        Return 0
    End Function

End Module
