''' <summary>
''' Tests build projects in code and check the printed cut report and the copying of cut settings.
''' Pattern makes a cut pattern whose stock and parts are named after their lengths, and Pages runs
''' a CutReport and returns its pages as lists of lines. One test goes through Program.Main with a
''' project file written by XmlSerializer and reads the report back from a temp file, while the
''' others inspect the pages directly.
''' </summary>
Public Class LengthWiseTests
    Private Shared Function Pattern(ByVal Stock As Double, ByVal Quantity As Integer, ByVal ParamArray Lengths() As Double) As CutPattern
        ' Each part number is a letter followed by the length, so stock of 96 is named S96 and a
        ' part of 30.5 is P30.5, the names the report text is matched against.
        Dim Result As New CutPattern With {.Stock = New Part With {.PartNumber = "S" & Stock, .Length = Stock}, .Quantity = Quantity}
        For Each Length As Double In Lengths
            Result.Parts.Add(New Part With {.PartNumber = "P" & Length, .Length = Length})
        Next
        Return Result
    End Function

    Private Shared Function Pages(ByVal Project As LengthWiseProject) As List(Of List(Of String))
        Dim Report As New CutReport(Project)
        Report.Run()
        Return Report.Document.Pages
    End Function

    <Fact>
    Public Sub PrintsTheCutReportOfAProjectFile()
        Dim Project As New LengthWiseProject With {.ProjectName = "Shelf", .LengthUnits = "in"}
        Project.Settings.CutWidth = 0.125
        Project.Solution.CutPatterns.Add(Pattern(96, 2, 40, 30.5))
        Project.Solution.CutPatterns.Add(Pattern(72, 1, 50))
        Project.Solution.UnAssignedParts.Add(New Part With {.PartNumber = "Long", .Length = 120})
        Dim ProjectFile As String = IO.Path.GetTempFileName, ReportFile As String = IO.Path.GetTempFileName
        Using Writer As New IO.StreamWriter(ProjectFile)
            Dim Serializer As New Xml.Serialization.XmlSerializer(GetType(LengthWiseProject))
            Serializer.Serialize(Writer, Project)
        End Using
        Program.Main({ProjectFile, ReportFile})
        Dim Text As String = IO.File.ReadAllText(ReportFile)
        ' The figures follow from Result's totals: stock 96×2+72=264 in 2+1=3 pieces, parts
        ' 70.5×2+50=191 in 2×2+1=5 lengths, waste 25.5×2+22=73, and 73/264×100 rounds to 27.65 %.
        For Each Expected As String In {"#1 - S96 - 96 in (Waste=25.5 in) - Repeat 2 times", "P30.5               30.5 in",
                "#2 - S72 - 72 in (Waste=22 in)" & Environment.NewLine, "Stock length:   264 in", "Stock pieces: 3",
                "Project length: 191 in", "Lengths:      5", "Waste:          73 in  (27.65 %)", "Cut width:    0.125 in",
                "Unassigned lengths: 1", "Unassigned Lengths" & Environment.NewLine & "    Long                120 in"}
            Assert.Contains(Expected, Text)
        Next
    End Sub

    <Fact>
    Public Sub EmptySolutionPrintsNoDetailAndNoUnassignedParts()
        ' The empty Result has a StockLength of 0, so WastePercent returns 0 instead of dividing
        ' by zero.
        Dim Printed As List(Of List(Of String)) = Pages(New LengthWiseProject With {.ProjectName = "Empty"})
        Assert.Single(Printed)
        Dim Text As String = String.Join(vbLf, Printed(0))
        Assert.Contains("Stock pieces: 0", Text)
        Assert.Contains("(0.0 %)", Text)
        Assert.DoesNotContain("#1", Text)
        Assert.DoesNotContain("Unassigned", Text)
    End Sub

    <Fact>
    Public Sub PageHeaderNamesTheProjectFromPageTwo()
        Dim Project As New LengthWiseProject With {.ProjectName = "Deck"}
        ' Thirty patterns are expected to overflow the first 60-line page, so a second page exists
        ' and its header carries the project name while page one's header does not.
        For I As Integer = 1 To 30
            Project.Solution.CutPatterns.Add(Pattern(10, 1, 5, 4))
        Next
        Dim Printed As List(Of List(Of String)) = Pages(Project)
        Assert.Equal("Cutting Report", Printed(0)(0))
        Assert.Equal("Cutting Report                            Project:  Deck", Printed(1)(0))
        Assert.Contains(" #30 - S10 - 10 ", Printed.Last.Find(Function(L) L.Contains("#30")))
    End Sub

    <Fact>
    Public Sub CloneAndCopyToCarryEverySetting()
        Dim Settings As New CutSettings With {.GroupingFactor = 2, .PreferredFactor = 3, .WasteFactor = 4, .CutWidth = 0.125, .MinOffCutLength = 10}
        Dim Copy As New CutSettings
        Settings.CopyTo(Copy)
        For Each Target As CutSettings In {CType(Settings.Clone, CutSettings), Copy}
            ' The clone and the CopyTo target are checked against the same five values, so a
            ' setting missed by either Clone or CopyTo fails here.
            Assert.Equal({2, 3, 4, 0.125, 10}, {Target.GroupingFactor, Target.PreferredFactor, Target.WasteFactor, Target.CutWidth, Target.MinOffCutLength})
        Next
    End Sub
End Class
