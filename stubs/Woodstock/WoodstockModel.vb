' Part of the Woodstock stand-in: reads a model's own files the way the stand-in's roles need them.
' A scenario's copy (Scenarios\<scenario>\<model>._<ext>) is read in place of the model's file when it exists.
Imports System.Globalization
Imports System.Text.RegularExpressions

Public Class WoodstockModel
    Public ReadOnly PriPath As String
    Public ReadOnly Dir As String
    Public ReadOnly Name As String
    Public ReadOnly Scenario As String = ""

    ''' <summary>args: the .pri path first, then options; /s or /S names the scenario.</summary>
    Public Sub New(ByVal args() As String)
        PriPath = Path.GetFullPath(args(0))
        Dir = Path.GetDirectoryName(PriPath)
        Name = Path.GetFileNameWithoutExtension(PriPath)
        For i As Integer = 1 To args.Length - 2
            If args(i).ToLower = "/s" Then Scenario = args(i + 1)
        Next
    End Sub

    ''' <summary>Where the run's outputs and schedule go: the scenario's folder, or the model's.</summary>
    Public ReadOnly Property OutputDir As String
        Get
            Return If(Scenario = "", Dir, Path.Combine(Dir, "Scenarios", Scenario))
        End Get
    End Property

    ''' <summary>The scenario's "._" name for a model file, e.g. red._seq, or red.seq without a scenario.</summary>
    Public Function OutputFile(ByVal ext As String) As String
        Return Path.Combine(OutputDir, Name & If(Scenario = "", ".", "._") & ext)
    End Function

    Public Function Lines(ByVal ext As String) As String()
        Dim scen As String = OutputFile(ext)
        If Scenario <> "" AndAlso File.Exists(scen) Then Return File.ReadAllLines(scen)
        Dim own As String = Path.Combine(Dir, Name & "." & ext)
        Return If(File.Exists(own), File.ReadAllLines(own), New String() {})
    End Function

    ''' <summary>A model is built only from a .pri that holds something.</summary>
    Public ReadOnly Property PriIsEmpty As Boolean
        Get
            Return Not File.Exists(PriPath) OrElse File.ReadAllText(PriPath).Trim = ""
        End Get
    End Property

    ''' <summary>The *A area records of the .are file, each as its fields: themes..., age, area.</summary>
    Public Function Areas() As List(Of String())
        Return Lines("are").Select(Function(l) l.Split(";"c)(0).Trim).Where(Function(l) l.StartsWith("*A")) _
                           .Select(Function(l) l.Substring(2).Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)) _
                           .Where(Function(f) f.Length >= 2).ToList
    End Function

    Public Shared Function Number(ByVal text As String) As Double
        Dim value As Double
        Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, value)
        Return value
    End Function

    Public Shared Function Text(ByVal value As Double) As String
        Return value.ToString("0.########", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>True unless the .opt's objective is _MIN.</summary>
    Public Function Maximize() As Boolean
        Dim objective = Lines("opt").Select(Function(l) l.Split(";"c)(0).Trim.ToUpper).FirstOrDefault(Function(l) l.StartsWith("_MAX") OrElse l.StartsWith("_MIN"))
        Return objective Is Nothing OrElse objective.StartsWith("_MAX")
    End Function

    ''' <summary>The .opt's *CONSTRAINTS lines "name >= value" or "name &lt;= value" as {name, G or L, value}.</summary>
    Public Function Constraints() As List(Of String())
        Dim found As New List(Of String())
        Dim inSection As Boolean = False
        For Each l In Lines("opt").Select(Function(x) x.Split(";"c)(0).Trim)
            If l.StartsWith("*") Then inSection = l.ToUpper.StartsWith("*CONSTRAINTS")
            Dim m = Regex.Match(l, "^(\S+)\s*(>=|<=)\s*(-?[\d.]+)")
            If inSection AndAlso m.Success Then found.Add({m.Groups(1).Value, If(m.Groups(2).Value = ">=", "G", "L"), m.Groups(3).Value})
        Next
        Return found
    End Function

    ''' <summary>The *OUTPUT lines of the .out file as {name, description}.</summary>
    Public Function Outputs() As List(Of String())
        Return Lines("out").Select(Function(l) l.Split(";"c)(0).Trim).Where(Function(l) l.ToUpper.StartsWith("*OUTPUT ")) _
                           .Select(Function(l) l.Substring(8).Trim.Split(New Char() {" "c}, 2)) _
                           .Select(Function(p) New String() {p(0), If(p.Length > 1, p(1).Trim, "")}).ToList
    End Function
End Class
