<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' One test for each job of the form, on the sample Basestation.ini from stubs/.
Public Class JobTests

    ' The sample's shown fields in position order, and their widths.
    Friend Shared ReadOnly SampleColumns As String() = {"ModeS", "Callsign", "Registration", "ICAOType", "Altitude", "GroundSpeed", "Country", "Owner"}
    ''' <summary>
    ''' Widths paired by position with SampleColumns, so ModeS is 60 and Owner is 150.
    ''' </summary>
    Private Shared ReadOnly SampleWidths As Integer() = {60, 70, 75, 45, 55, 80, 110, 150}
    ''' <summary>
    ''' The INI key of each sample column, paired by position: Owner is key 15 and Country key 22.
    ''' Section returns a rewritten file's lines in key order from 0, so these keys also index its
    ''' lines.
    ''' </summary>
    Private Shared ReadOnly SampleIndexes As Integer() = {0, 4, 1, 3, 8, 7, 22, 15}

    <Fact>
    Public Sub StartShowsTheFieldsAndWaitsForAnInstallationType()
        Using d As New Driver()
            Assert.Equal("BS Aircraft List Configurer v1.2", d.Form.Text)
            ' The list offers all 47 fields before any file is read, none of them checked.
            Assert.Equal(47, d.Ctl(Of CheckedListBox)("ALCCheckedListBox1").Items.Count)
            Assert.Empty(d.Checked())
            Assert.False(d.Ctl(Of Button)("SelectINIFile").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub BaseStationRunningSeesTheStandInWhileItRuns()
        Using d As New Driver()
            ' The stand-in runs as a child of a shell that reaps it once it is stopped: Mono names a
            ' child of its own after the command that started it.
            Dim host As Process = Process.Start(New ProcessStartInfo("sh", "-c ""sh '" & Path.Combine(Stubs, "BaseStation.sh") & "' & echo $!; wait""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim pid As Integer = CInt(host.StandardOutput.ReadLine())
            Try
                ' Wait until the shell has become the stand-in before the form looks.
                For i As Integer = 1 To 50
                    ' This polls /proc for up to 50 tries of 100 ms, about five seconds. If the
                    ' name never matches, the assertion below decides the test.
                    If File.ReadAllText("/proc/" & pid & "/comm").Trim() = "BaseStation" Then Exit For
                    Threading.Thread.Sleep(100)
                Next
                Assert.True(d.Form.BaseStationRunning())
            Finally
                Process.GetProcessById(pid).Kill()
                ' The host shell's wait ends only after the killed child is reaped, so the check
                ' that follows cannot still see it.
                host.WaitForExit()
            End Try
            Assert.False(d.Form.BaseStationRunning())
        End Using
    End Sub

    <Theory>
    <InlineData("XPOption")>
    <InlineData("VistaOption")>
    <InlineData("NonStdOption")>
    Public Sub ChoosingAnInstallationTypeEnablesSelectINIFile(ByVal installOption As String)
        Using d As New Driver()
            ' Setting Checked runs the form's handler at once, so the button's state can be read
            ' straight after.
            d.Ctl(Of RadioButton)(installOption).Checked = True
            Assert.True(d.Ctl(Of Button)("SelectINIFile").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ReadingTheINIChecksAndShowsTheShownFieldsInOrder()
        ' Owner's line is left out, so it is read as a hidden field.
        Dim ini As String = Place(Sample().Where(Function(l) Not l.StartsWith("15=")))
        Using d As New Driver()
            ' Open queues the folder and then the path, for the two visits the file dialog needs.
            d.Open(ini, "NonStdOption")
            ' Owner is eighth in SampleColumns, so Take(7) drops only the field whose line was
            ' removed.
            Dim expected As String() = SampleColumns.Take(7).ToArray()
            Assert.Equal(ini, d.Ctl(Of Label)("InputFile").Text)
            Assert.Equal(expected.OrderBy(Function(f) f), d.Checked())
            Assert.Equal(expected, d.Shown())
            ' This counts every grid column, hidden or not, in collection order, so the grid holds
            ' just these seven columns.
            Assert.Equal(SampleWidths.Take(7), d.Grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Width))
            Assert.Equal({"400A90", "VIR900", "G-VNAP", "A346", "FL350", "460.0kts", "United Kingdom"}, d.Grid.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
            Assert.True(d.Ctl(Of Button)("SaveButton").Enabled)
            Assert.False(d.Ctl(Of Button)("SelectINIFile").Enabled)
            ' Reading a file alone does not mark a change.
            Assert.False(d.ChangeMade)
        End Using
    End Sub

    <Fact>
    Public Sub CheckingAddsAColumnOnTheRightAndUncheckingHidesIt()
        Using d As New Driver()
            d.Open(Place(Sample()), "NonStdOption")
            d.Toggle("Flag")
            Assert.True(d.ChangeMade)
            ' The newly checked Flag lands after every column already shown.
            Assert.Equal(SampleColumns.Concat({"Flag"}), d.Shown())
            ' Flag is hidden in the sample with width 40, which is raised to 50.
            Assert.Equal(50, d.Grid.Columns("Flag").Width)
            Assert.Equal("Flag", d.Grid.Rows(0).Cells("Flag").Value)
            Assert.Contains("Flag", d.Checked())

            ' Unchecking Callsign hides its column, and re-checking it restores the column to its
            ' old place rather than the right end.
            d.Toggle("Callsign")
            Assert.DoesNotContain("Callsign", d.Shown())
            Assert.DoesNotContain("Callsign", d.Checked())
            d.Toggle("Callsign")
            Assert.Equal(SampleColumns.Concat({"Flag"}), d.Shown())
        End Using
        ' Owner read as shown at position 0 is checked but has no column; unchecking it clears the check.
        Using d As New Driver()
            ' Changing "15=1,8," to "15=1,0," reads Owner as shown at position 0.
            d.Open(Place(Sample().Select(Function(l) l.Replace("15=1,8,", "15=1,0,"))), "NonStdOption")
            d.Toggle("Owner")
            Assert.DoesNotContain("Owner", d.Checked())
            Assert.Equal(SampleColumns.Take(7), d.Shown())
        End Using
    End Sub

    <Fact>
    Public Sub ReorderingAndResizingAreMarkedAndSaved()
        Dim ini As String = Place(Sample())
        Dim order As String()
        Using d As New Driver()
            d.Open(ini, "NonStdOption")
            d.Grid.Columns("ModeS").Width = 90
            Assert.True(d.ChangeMade)
            ' Resetting the flag makes the next assertion prove that the DisplayIndex change alone
            ' marks it.
            d.ChangeMade = False
            ' Moving Owner to index 0 shifts every other shown column one place right.
            d.Grid.Columns("Owner").DisplayIndex = 0
            Assert.True(d.ChangeMade)
            order = d.Shown()
            Assert.NotEqual(SampleColumns, order)
            d.Click("SaveButton", DialogResult.OK)
        End Using
        ' Each shown field is saved at its place in the grid's new order.
        Dim saved As String() = Section(File.ReadAllLines(ini))
        For place As Integer = 0 To order.Length - 1
            Dim field As Integer = Array.IndexOf(SampleColumns, order(place))
            ' Each shown field is expected as key=1,position,-1,0,-1,width. With Owner moved
            ' first, that is "15=1,1,-1,0,-1,150", and ModeS second at width 90 is
            ' "0=1,2,-1,0,-1,90".
            Assert.Equal(SampleIndexes(field) & "=1," & (place + 1) & ",-1,0,-1," & If(order(place) = "ModeS", 90, SampleWidths(field)), saved(SampleIndexes(field)))
        Next
    End Sub

    <Fact>
    Public Sub SaveBacksUpRewritesTheSectionAndRemembersTheFolder()
        Dim ini As String = Place(Sample())
        Dim before As String() = File.ReadAllLines(ini)
        Using d As New Driver()
            d.Open(ini, "NonStdOption")
            d.Toggle("Flag")
            d.Click("SaveButton", DialogResult.OK)
            Assert.Equal(ini & " updated." & vbCrLf & "Exit this application and you can then restart Basestation", d.Messages.Last())
            Assert.False(d.ChangeMade)
        End Using

        Dim folder As String = Path.GetDirectoryName(ini)
        ' The pattern needs an underscore, so the original Basestation.ini is not matched, and
        ' exactly one backup must exist.
        Dim backup As String = Directory.GetFiles(folder, "Basestation_*.ini").Single()
        Assert.Matches("Basestation_\d{14}\.ini$", backup)
        Assert.Equal(before, File.ReadAllLines(backup))

        Dim after As String() = File.ReadAllLines(ini)
        Dim header As Integer = Array.IndexOf(after, "[AircraftListFieldManager]")
        Assert.Equal(before.Take(header + 1), after.Take(header + 1))
        ' The header sits at index header and the 47 field lines fill the next 47 places, so
        ' Skip(header + 48) starts at [Database], which must be unchanged.
        Assert.Equal(before.SkipWhile(Function(l) l <> "[Database]"), after.Skip(header + 48))
        Dim saved As String() = Section(after)
        Assert.Equal(47, saved.Length)
        ' Shown fields take 1 to 9 in grid order, hidden ones follow in index order.
        Assert.Equal(Enumerable.Range(0, 47).Select(Function(i) i & "="), saved.Select(Function(l) l.Substring(0, l.IndexOf("=") + 1)))
        ' The positions must be 1 to 47, each used exactly once.
        Assert.Equal(Enumerable.Range(1, 47), saved.Select(Function(l) CInt(l.Split(","c)(1))).OrderBy(Function(p) p))
        Assert.Contains("0=1,1,-1,0,-1,60", saved)
        Assert.Contains("15=1,8,-1,0,-1,150", saved)
        ' Key 21 is Flag: it is shown at position 9, after the eight sample columns, with the
        ' width of 50 it was given.
        Assert.Contains("21=1,9,-1,0,-1,50", saved)
        ' Key 2 is the first hidden field, so it takes position 10. Hidden fields carry 0 where
        ' shown ones carry -1.
        Assert.Contains("2=1,10,0,0,-1,50", saved)
        Assert.Contains("46=1,47,0,0,-1,50", saved)

        Assert.Equal(folder, Driver.Settings.SelectedINILocation)
        Assert.Equal("NONSTDOption", Driver.Settings.SelectedOption)
        ' The next start preselects the option and opens the file dialog in the saved folder.
        Using d As New Driver(firstUse:=False)
            Assert.True(d.Ctl(Of RadioButton)("NonStdOption").Checked)
            Assert.True(d.Ctl(Of Button)("SelectINIFile").Enabled)
            ' Passing Nothing leaves the preselected option as it is.
            d.Open(ini, Nothing)
            Assert.Equal(folder, d.Ctl(Of OpenFileDialog)("ALCOpenFileDialog1").InitialDirectory)
        End Using
    End Sub

    <Fact>
    Public Sub ExitWithUnsavedChangesAsksAndNoKeepsTheFormOpen()
        Using d As New Driver()
            d.Open(Place(Sample()), "NonStdOption")
            d.Toggle("Flag")
            ' No answers the unsaved-changes question, and OK dismisses the follow-up hint about
            ' Save.
            d.Click("ExitButton", DialogResult.No, DialogResult.OK)
            Assert.StartsWith("You have not Saved.", d.Messages(0))
            Assert.StartsWith("Use the 'Save' command", d.Messages(1))
            Assert.True(d.Form.Visible)
            Assert.True(d.ChangeMade)
        End Using
    End Sub

End Class
