''' <summary>
''' Preview works out the penalty and shows the results window. The figures expected are worked
''' out by hand from the stand-in events in stubs/skipro/events.
''' </summary>
Public Class PreviewTests

    ''' <summary>The figure in the points cell after this label on the penalty sheet.</summary>
    Private Shared Function Figure(oBrowser As WebBrowser, vsLabel As String) As String
        Return Text.RegularExpressions.Regex.Match(oBrowser.DocumentText, Text.RegularExpressions.Regex.Escape(vsLabel) & "[^<]*</td>\s*<td class=""points"" >\s*([^<]*)</td>").Groups(1).Value
    End Function

    Private Shared Function TabTexts(oDisplay As Global.PenaltyCalculator.frmDisplay) As String()
        Return oDisplay.TabControl1.TabPages.Cast(Of TabPage)().Select(Function(t) t.Text).ToArray()
    End Function

    Private Shared Function Row(vsBib As String, vsColumns As String) As String
        Return ExecuteScalar(gsConnection, "select " & vsColumns & " from Results where rsBib = '" & vsBib & "'")
    End Function

    <Fact>
    Public Sub OneRunRaceShowsPenaltyAndResultLists()
        Dim oMain = OpenMain(NewEventsFolder())
        SelectEvent(oMain, "001")
        Dim oDisplay = Preview(oMain)
        Assert.Equal({"Penalty", "Results for Penalty Calc", "Results for All racers", "", "", ""}, TabTexts(oDisplay))
        Assert.Equal("Penalty Calculation - Ladies", oDisplay.Text)
        Assert.Equal(Settings.frmDisplaySize, oDisplay.Size)
        Assert.Equal("24.36", Figure(oDisplay.webBrowser1, "Applied penalty"))
        Assert.Contains("Adams Amy", oDisplay.WebBrowser3.DocumentText)
        oMain.Close()
    End Sub

    <Fact>
    Public Sub TwoRunU14RaceShowsPenaltyOfEachRun()
        Dim oMain = OpenMain(NewEventsFolder())
        SelectEvent(oMain, "002")
        Dim oDisplay = Preview(oMain)
        Assert.Equal({"Penalty Race 1", "Penalty Race 2", "Results of combined Runs", "U14 Race 1", "U14 Race 2", ""}, TabTexts(oDisplay))
        Assert.Equal("47.80", Figure(oDisplay.webBrowser1, "Applied penalty"))
        Assert.Equal("58.16", Figure(oDisplay.WebBrowser2, "Applied penalty"))
        oMain.Close()
    End Sub

    <Fact>
    Public Sub MixedU14U16RaceShowsPenaltyOfCombinedRuns()
        Dim oMain = OpenMain(NewEventsFolder())
        SelectEvent(oMain, "003")
        Dim oDisplay = Preview(oMain)
        Assert.Equal({"Penalty", "Results for Penalty Calc", "Results of combined Runs", "U14 Race 1", "U14 Race 2", "U16 Results"}, TabTexts(oDisplay))
        Assert.Equal("Penalty Calculation - Men", oDisplay.Text)
        Assert.Equal({"180.00", "225.00", "105.20", "29.98"},
                     {"(B)", "(A)", "(C)", "Applied penalty"}.Select(Function(l) Figure(oDisplay.webBrowser1, l)))
        ' U16 results rank only the U16 racers: Allen (51) first, Bell (52) second.
        Assert.Equal("1|2", Row("51", "rsRankCategory") & "|" & Row("52", "rsRankCategory"))
        For Each sList In {"Did Not Finish - Run 2 (1)", "Disqualified - Run 2 (1)", "Dean Dan", "Keys Kit"}
            Assert.Contains(sList, oDisplay.WebBrowser3.DocumentText)
        Next
        oMain.Close()
    End Sub

    <Fact>
    Public Sub FewerThanFiveCodedFinishersGiveNoPenalty()
        Dim oMain = OpenMain(NewEventsFolder())
        ' Event 003 is worked out first: its penalty must not stand in 004's result lists.
        SelectEvent(oMain, "003")
        Preview(oMain)
        SelectEvent(oMain, "004")
        Dim oDisplay = Preview(oMain)
        Assert.Contains("Not enough seeded racers to calculate a Penalty", oDisplay.webBrowser1.DocumentText)
        Assert.Contains("APPLIED PENALTY: 0.00", oDisplay.WebBrowser2.DocumentText)
        Assert.Contains("CALCULATED PENALTY: 0.00", oDisplay.WebBrowser2.DocumentText)
        oMain.Close()
    End Sub

    <Fact>
    Public Sub AsksForEventAgeGroupAndGenderAndKeepsOptionsOpposite()
        Dim oMain = OpenMain(NewEventsFolder())
        Dim oSeen As New List(Of String)
        Using oAnswerer As New DialogAnswerer()
            oMain.BtnPreview.PerformClick()
            oSeen.AddRange(oAnswerer.Seen)
        End Using
        SelectEvent(oMain, "001")
        oMain.OptLadies.Checked = False
        oMain.OptU16.Checked = False
        Assert.True(oMain.OptMen.Checked AndAlso oMain.OptU14.Checked)

        ' Neither option of a pair ticked, as ClearFormFilters leaves them.
        Using oAnswerer As New DialogAnswerer()
            gbLoading = True
            oMain.OptU14.Checked = False
            gbLoading = False
            oMain.BtnPreview.PerformClick()
            gbLoading = True
            oMain.OptU16.Checked = True
            oMain.OptMen.Checked = False
            gbLoading = False
            oMain.BtnPreview.PerformClick()
            oMain.OptLadies.Checked = True
            oMain.TxtMinPenalty.Text = "abc"
            oMain.BtnPreview.PerformClick()
            oSeen.AddRange(oAnswerer.Seen)
        End Using
        Assert.Equal({"Calculate Penalty: Please select an Event to calculate the penalty for",
                      "Calculate Penalty: Please select the age groups in your race before trying to calculate the penalty",
                      "Calculate Penalty: Please select Ladies or Men before trying to calculate the penalty",
                      "Calculate Penalty: Please enter numbers for Min Penalty, Points Max and Category Adder"}, oSeen)
        Assert.False(oMain.prgBar.Visible)
        oMain.Close()
    End Sub

    <Fact>
    Public Sub RacePointsTiesAndNonFinishersOfOneRun()
        Dim sEvents = NewEventsFolder()
        ExecuteNonQuery(GetConnection(Path.Combine(sEvents, "Event001Ex.scdb")), "UPDATE TTIMEINFOS_HEAT1 SET C_TIME = 454500 WHERE C_NUM = 4")
        Dim oMain = OpenMain(sEvents)
        SelectEvent(oMain, "001")
        Dim oDisplay = Preview(oMain)
        ' F 730, leader 45.00: three racers share 45.45, 1% behind, 7.30 points, and place 2; 46.80 is
        ' 4% behind, 29.20 points, in place 5.
        Assert.Equal({"1|0|1", "2|730|2", "2|730|2", "2|730|2", "5|2920|6"},
                     {"1", "2", "3", "4", "6"}.Select(Function(b) Row(b, "rsPosn4Penalty || '|' || rsRacePoints || '|' || rsPosition")))
        ' The uncoded racer (7) is ranked among all racers, not on the penalty sheet.
        Assert.Equal("5", Row("7", "rsPosition"))
        Assert.DoesNotContain("Green Gina", oDisplay.webBrowser1.DocumentText)
        ' B takes the non-finisher's 15.00 in and the non-starter's 29.00 out.
        Assert.Equal("131.00", Figure(oDisplay.webBrowser1, "(B)"))
        For Each sList In {"Did Not Start - Run 1 (1)", "Did Not Finish - Run 1 (1)", "Disqualified - Run 1 (1)", "Jones Jane", "Ellis Eve", "King Kate"}
            Assert.Contains(sList, oDisplay.WebBrowser3.DocumentText)
        Next
        oMain.Close()
    End Sub

    <Fact>
    Public Sub BestFiveOfTopTenGiveAAndCAndAdderIsAdded()
        Dim oMain = OpenMain(NewEventsFolder())
        SelectEvent(oMain, "002")
        Dim oDisplay = Preview(oMain)
        ' Run 1: the uncoded racer 42 wins, so Judd (40, 30.00) is 10th for the penalty, 11th overall,
        ' and still one of the best five: A = 30 + 50 + 60 + 70 + 80, C = 0 + 10.10 + 40.40 + 60.60 + 90.90.
        Assert.Equal({"290.00", "290.00", "202.00", "37.80", "10.00", "47.80"},
                     {"(B)", "(A)", "(C)", "Calculated penalty", "Category adder", "Applied penalty"}.Select(Function(l) Figure(oDisplay.webBrowser1, l)))
        oMain.Close()
    End Sub

    <Fact>
    Public Sub BestFiveAtStartAreCappedAndFewSeededRaiseTheMinimum()
        Dim oMain = OpenMain(NewEventsFolder())
        SelectEvent(oMain, "001")
        oMain.OptMen.Checked = True
        Dim oDisplay = Preview(oMain)
        ' One seeded man (30.00) in the top ten: the four unseeded count as points max 160 in A and B,
        ' and the minimum becomes 0.75 x 160 = 120, shown in the main window.
        Assert.Equal({"670.00", "670.00", "365.00", "97.50", "120.00"},
                     {"(B)", "(A)", "(C)", "Calculated penalty", "Applied penalty"}.Select(Function(l) Figure(oDisplay.webBrowser1, l)))
        Assert.Equal("120", oMain.TxtMinPenalty.Text)
        oMain.Close()
    End Sub
End Class
