''' <summary>The third Select lists the events and imports the one chosen.</summary>
Public Class SelectEventTests

    <Fact>
    Public Sub ListsEventsAndImportsTheChosenOne()
        Dim sEvents = NewEventsFolder()
        Dim oMain = OpenMain(sEvents)
        Dim oRows As New List(Of String)
        ' One answer both reads every row of the Select an Event list and then picks event 001,
        ' because the timer answers each dialog only once.
        Using oAnswerer As New DialogAnswerer(
            Sub(oForm)
                For Each oItem As ListViewItem In DirectCast(oForm, Global.PenaltyCalculator.FrmSelectEvent).lsvRaces.Items
                    oRows.Add(String.Join("|", oItem.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text)))
                Next
                DialogAnswerer.PickEvent("001")(oForm)
            End Sub)
            oMain.BtnEvent.PerformClick()
            File.WriteAllLines("/tmp/seen.txt", oAnswerer.Seen)
        End Using

        ' Rows start with the event number, so after sorting 001 comes first and 005 last,
        ' whatever order the list was filled in.
        oRows.Sort()
        Assert.Equal(5, oRows.Count)
        ' The date cell is built through FromOADate and ToShortDateString, so the expected text
        ' follows the culture of the machine running the test.
        Assert.Equal("001|Snowdome Slalom|Citizens Race|" & DateTime.FromOADate(46000).ToShortDateString() & "|GBR1234", oRows(0))
        Assert.StartsWith("005|Three Run Slalom|Training|", oRows(4))

        ' Importing fills these module globals. Points are held as hundredths: giPointsMax 16000
        ' shows as 160 in TxtPointsMax below.
        Assert.Equal({1, 100, 730, 16000, 3, 18, 18}, {giNumOfRuns, giAccuracy, giFfactor, giPointsMax, giCodexSex, giNumCompetitors, giCountU16})
        Assert.Equal({"AlpV11", "GBR1234"}, {gsFormatVersion, gsCodex})
        Assert.Equal({"Snowdome Slalom Citizens Race", "GBR1234", "0", "160", "0", "1 Run Race"},
                     {oMain.txtEvent.Text, oMain.TxtCodex.Text, oMain.TxtMinPenalty.Text, oMain.TxtPointsMax.Text, oMain.TxtCategoryAdder.Text, oMain.TxtRunType.Text})
        Assert.True(oMain.OptLadies.Checked AndAlso oMain.OptLadies.Enabled AndAlso oMain.OptMen.Enabled)
        Assert.True(oMain.OptU16.Checked AndAlso Not oMain.OptU14.Enabled)

        ' The racers stand in the penalty database with their seed points and times.
        Assert.Equal("18", ExecuteScalar(gsConnection, "select count(*) from Results"))
        ' Times are held in hundredths as well, so 4545 is bib 2's 45.45.
        Assert.Equal("1800|4545", ExecuteScalar(gsConnection, "select rsSeedPoints || '|' || rsTime from Results where rsBib = '2'"))
        Assert.Equal("99999|4610", ExecuteScalar(gsConnection, "select rsSeedPoints || '|' || rsTime from Results where rsBib = '7'"))
        oMain.Close()
    End Sub

    <Fact>
    Public Sub AsksForEventsFolderAndRowAndRefusesThreeRuns()
        ' With no events folder, pressing Select only shows this message and opens no list.
        Dim oMain = OpenMain("")
        Using oAnswerer As New DialogAnswerer()
            oMain.BtnEvent.PerformClick()
            Assert.Equal({"Calculate Penalty: Please select the Event folder before selecting an Event"}, oAnswerer.Seen)
        End Using
        oMain.Close()

        ' Event 006 is event 005 with no number of runs.
        Dim sEvents = NewEventsFolder()
        File.Copy(Path.Combine(sEvents, "Event005.scdb"), Path.Combine(sEvents, "Event006.scdb"))
        ExecuteNonQuery(GetConnection(Path.Combine(sEvents, "Event006.scdb")), "UPDATE TPARAMETERS SET C_VALUE = '' WHERE C_PARAM = 'HEAT_NUMBER'")
        oMain = OpenMain(sEvents)
        ' The answers are used in order: OK with no row picked, closing the message that follows,
        ' then Cancel on the list, which opens again.
        Using oAnswerer As New DialogAnswerer(DialogAnswerer.PickEvent(Nothing), Sub(oMessage) oMessage.Close(), DialogAnswerer.Press("Cancel"))
            oMain.BtnEvent.PerformClick()
            Assert.Equal({"Select an Event: ", "Import Event: Select an Event to Import or press Cancel", "Select an Event: "}, oAnswerer.Seen)
        End Using
        Assert.Equal("", oMain.txtEvent.Text)

        ' A three-run event and an event with a blank run count get the same refusal, and no event
        ' is shown afterwards.
        For Each sNum In {"005", "006"}
            Assert.Equal({"Select an Event: ", "Import Event: Event must contain 1 or 2 completed runs - unable to calculate penalty"},
                         SelectEvent(oMain, sNum))
            Assert.Equal("", oMain.txtEvent.Text)
        Next
        oMain.Close()
    End Sub

    <Fact>
    Public Sub DefaultFactorComesFromFisThenFisAlOrAbortsWithoutIt()
        Dim sEvents = NewEventsFolder()
        Dim oMain = OpenMain(sEvents)
        SelectEvent(oMain, "002")
        ' Events 002 and 004 each get a different default factor, found through the SkiPro folder.
        Assert.Equal(1010, giFfactor)
        SelectEvent(oMain, "004")
        Assert.Equal(1360, giFfactor)
        oMain.Close()

        ' With the SkiPro folder pointed at the temp folder, no default factor is found, so the
        ' import stops with this message.
        oMain = OpenMain(sEvents, Path.GetTempPath())
        Assert.Equal({"Select an Event: ", "Import Event: This event has no Ffactor set," & vbNewLine & "Please set the SkiPro directory to enable search for default Ffactors"},
                     SelectEvent(oMain, "002"))
        Assert.Equal("", oMain.txtEvent.Text)
        oMain.Close()
    End Sub

    <Fact>
    Public Sub SingleSexEventsSetAdderPointsMaxAndOptions()
        Dim oMain = OpenMain(NewEventsFolder())
        ' Event 002 has one sex and one age group, so Men and U16 are disabled.
        SelectEvent(oMain, "002")
        Assert.Equal({"10", "400", "2 Run Race"}, {oMain.TxtCategoryAdder.Text, oMain.TxtPointsMax.Text, oMain.TxtRunType.Text})
        Assert.True(oMain.OptLadies.Checked AndAlso Not oMain.OptMen.Enabled)
        Assert.True(oMain.OptU14.Checked AndAlso Not oMain.OptU16.Enabled)
        Assert.Equal("AlpV5", gsFormatVersion)
        Assert.Equal("3000", ExecuteScalar(gsConnection, "select rsSeedPoints from Results where rsBib = '40'"))

        SelectEvent(oMain, "003")
        Assert.Equal({"0", "400"}, {oMain.TxtCategoryAdder.Text, oMain.TxtPointsMax.Text})
        Assert.True(oMain.OptMen.Checked AndAlso Not oMain.OptLadies.Enabled)
        Assert.True(oMain.OptU16.Checked AndAlso Not oMain.OptU14.Enabled)
        ' Six racers of event 003 are counted as U16.
        Assert.Equal(6, giCountU16)
        Assert.Equal("2000|8050", ExecuteScalar(gsConnection, "select rsSeedPoints || '|' || rsTime from Results where rsBib = '51'"))
        oMain.Close()
    End Sub
End Class
