' Stand-in for the Mosek solver ("mosek -q mosek.log -max|-min <model>.mps -p mosek.par"): reads the
' stand-in build's matrix, where every column is bounded by its area and every row sums all columns,
' so one share of each bound solves it. Writes mosek.log and <model>.sol; with nothing to solve, a
' "MOSEK Error" line and no solution.
Module Mosek

    Function Solve(ByVal args() As String) As Integer
        Dim logFile As String = args(Array.IndexOf(args, "-q") + 1)
        Dim mpsFile As String = Path.GetFullPath(args.First(Function(a) a.ToLower.EndsWith(".mps")))
        Dim log As New List(Of String) From {"MOSEK stand-in: " & String.Join(" ", args)}
        Dim parFile As Integer = Array.IndexOf(args, "-p")
        If parFile >= 0 AndAlso File.Exists(args(parFile + 1)) Then log.AddRange(File.ReadAllLines(args(parFile + 1)).Where(Function(l) l.Trim.StartsWith("MSK_")).Select(Function(l) "Parameter " & l.Trim))
        Dim mps = If(File.Exists(mpsFile), File.ReadAllLines(mpsFile), New String() {})
        Dim bounds = Section(mps, "BOUNDS").Where(Function(b) b.Length >= 4).ToDictionary(Function(b) b(2), Function(b) WoodstockModel.Number(b(3)))
        If bounds.Count = 0 Then
            log.Add("MOSEK Error 1050: " & Path.GetFileName(mpsFile) & " holds nothing to solve.")
            File.WriteAllLines(logFile, log)
            Return 0
        End If
        Dim rows = Section(mps, "ROWS").Where(Function(r) r(0) <> "N").ToList
        Dim rhs = Section(mps, "RHS").ToDictionary(Function(r) r(1), Function(r) WoodstockModel.Number(r(2)))
        Dim most As Double = bounds.Values.Sum
        Dim lower As Double = rows.Where(Function(r) r(0) = "G").Select(Function(r) rhs(r(1))).Concat({0.0}).Max
        Dim upper As Double = rows.Where(Function(r) r(0) = "L").Select(Function(r) rhs(r(1))).Concat({most}).Min
        Dim feasible As Boolean = lower <= upper
        Dim total As Double = If(args.Contains("-min"), lower, upper)
        Dim share As Double = If(feasible AndAlso most > 0, total / most, 0)
        Dim sol As New List(Of String) From {"NAME                : " & Path.GetFileNameWithoutExtension(mpsFile),
                                             "PROBLEM STATUS      : " & If(feasible, "PRIMAL_AND_DUAL_FEASIBLE", "PRIMAL_INFEASIBLE"),
                                             "SOLUTION STATUS     : " & If(feasible, "OPTIMAL", "PRIMAL_INFEASIBLE_CER"),
                                             "PRIMAL OBJECTIVE    : " & WoodstockModel.Text(share * most), "ROWS"}
        sol.AddRange(rows.Select(Function(r) " " & r(1) & " " & WoodstockModel.Text(share * most)))
        sol.Add("COLUMNS")
        sol.AddRange(bounds.Select(Function(b) " " & b.Key & " " & WoodstockModel.Text(share * b.Value)))
        File.WriteAllLines(Path.ChangeExtension(mpsFile, ".sol"), sol)
        log.Add("Solution status: " & If(feasible, "OPTIMAL", "PRIMAL_INFEASIBLE"))
        File.WriteAllLines(logFile, log)
        Return 0
    End Function

    ''' <summary>The lines of a section (the indented lines after its name), split into fields.</summary>
    Function Section(ByVal lines() As String, ByVal name As String) As List(Of String())
        Return lines.SkipWhile(Function(l) l <> name).Skip(1).TakeWhile(Function(l) l.StartsWith(" ")) _
                    .Select(Function(l) l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)).ToList
    End Function

End Module
