' The rules and error paths that reading and saving rest on.
Public Class RuleTests

    ' A faulty section offers a fresh list; Yes leaves a lone ModeS column to be saved. A section
    ' with nothing shown gets the same ModeS column without the offer.
    <Theory>
    <InlineData("3=1,4,-1,0,-1,45", "3=1,4,-1,0,45", "has incorrect format")>
    <InlineData("46=1,47,0,0,-1,40", "47=1,47,0,0,-1,40", "has incorrect format")>
    <InlineData("3=1,4,-1,0,-1,45", "3=1,1,-1,0,-1,45", "Display position 1 is duplicated")>
    <InlineData(",-1,0,-1,", ",0,0,-1,", "There are currently no columns displayed")>
    Public Sub AFaultyOrEmptySectionFallsBackToModeS(ByVal good As String, ByVal bad As String, ByVal message As String)
        Using d As New Driver()
            d.Open(Place(Sample().Select(Function(l) l.Replace(good, bad))), "NonStdOption", DialogResult.Yes, DialogResult.OK)
            Assert.Contains(message, d.Messages(0))
            Assert.Equal({"ModeS"}, d.Shown())
            Assert.Equal({"ModeS"}, d.Checked())
            Assert.True(d.ChangeMade)
        End Using
    End Sub

    <Fact>
    Public Sub AnotherFileNameIsReadOnlyAfterYes()
        Using d As New Driver()
            d.Open(Place(Sample(), "Other.ini"), "NonStdOption", DialogResult.No)
            Assert.Contains("is not 'Basestation.ini'", d.Messages.Single())
            Assert.Equal(0, d.Grid.ColumnCount)
            Assert.True(d.Ctl(Of Button)("SelectINIFile").Enabled)
        End Using
    End Sub

    ' Save refuses when nothing changed and when every column is hidden, and writes nothing.
    <Theory>
    <InlineData(False, "No changes have been made.")>
    <InlineData(True, "No columns displayed")>
    Public Sub SaveRefusesAndWritesNothing(ByVal hideAll As Boolean, ByVal message As String)
        Dim ini As String = Place(Sample())
        Using d As New Driver()
            d.Open(ini, "NonStdOption")
            If hideAll Then
                For Each field As String In JobTests.SampleColumns
                    d.Toggle(field)
                Next
            End If
            d.Click("SaveButton", DialogResult.OK)
            Assert.Equal(message, d.Messages.Single())
            Assert.True(d.Ctl(Of Button)("SaveButton").Enabled)
            Assert.True(d.Ctl(Of Button)("ExitButton").Enabled)
        End Using
        Assert.Equal(Sample(), File.ReadAllLines(ini))
        Assert.Single(Directory.GetFiles(Path.GetDirectoryName(ini)))
    End Sub

End Class
