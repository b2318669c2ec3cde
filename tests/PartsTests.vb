''' <summary>The parts the jobs rest on: CSV splitting and the Seq EBM Goal Report.</summary>
<TestFixture>
Public Class PartsTests

    <Test>
    Public Sub SplitWithQualifiers_KeepsDelimitersAndDoubledQualifiersInsideFields()
        Dim csv As New GarreDex.myCSV
        ' Quoted fields keep their commas, a doubled quote inside becomes one quote, and two
        ' adjacent commas give an empty field.
        Assert.AreEqual({"HarvVol", "a,b", "say ""hi""", "", "12"}, csv.SplitWithQualifiers("HarvVol,""a,b"",""say """"hi"""""",,12", ",", """", False))
        ' With the last argument True, the spaces around each field are trimmed.
        Assert.AreEqual({"a", "b"}, csv.SplitWithQualifiers(" a | b ", "|", """", True))
    End Sub

    <Test>
    Public Sub ParseSeqFileGoals_WritesTheConstraintLinesBesideTheSchedule()
        Dim dir As String = Path.Combine(Path.GetTempPath, "gdx_goals")
        Directory.CreateDirectory(dir)
        File.WriteAllLines(dir & "/red._seq", {";* Schedule begins", ";* Constraint 1: OAHVV >= 100", " a b c", ";* Constraint 2: ""X"" <= 5"})
        Dim parser As New ParseSEQFileGoals.ParseSEQFile
        parser.ParseFile(dir & "/red._seq")
        parser.ParseFile(dir & "/none._seq")
        Assert.AreEqual({"Line,Constraint", "2,""1: OAHVV >= 100""", "4,""2: """"X"""" <= 5"""}, File.ReadAllLines(dir & "/red_goals.csv"))
        ' A missing .seq file produces no goals file.
        Assert.IsFalse(File.Exists(dir & "/none_goals.csv"))
        Directory.Delete(dir, True)
    End Sub

End Class
