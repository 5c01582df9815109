''' <summary>The main window starts and closes, and its two folder buttons.</summary>
Public Class MainWindowTests

    ''' <summary>
    ''' The folder and the setting are joined by plain concatenation, not Path.Combine, so any
    ''' separator between them must come from PENALTYDB itself.
    ''' </summary>
    Private Shared Function PenaltyDatabase(vsEventsFolder As String) As String
        Return vsEventsFolder & Settings.PENALTYDB
    End Function

    <Fact>
    Public Sub StartMakesFreshPenaltyDatabaseAndCloseDeletesItAndSavesWindow()
        Dim sEvents = NewEventsFolder()
        File.WriteAllText(PenaltyDatabase(sEvents), "left from an earlier run")

        ' OpenMain saves this folder and the default SkiPro folder before the window loads, so the
        ' text boxes must show both folders back.
        Dim oMain = OpenMain(sEvents)
        Assert.Equal("Penalty Calculator V2026.1", oMain.Text)
        Assert.Equal(SkiProFolder, oMain.txtSkiProFolder.Text)
        Assert.Equal(sEvents, oMain.txtEventsFolder.Text)
        Assert.Equal(Settings.FrmMainSize, oMain.Size)
        Assert.Equal("0", ExecuteScalar(GetConnection(PenaltyDatabase(sEvents)), "select count(*) from Results"))

        ' Location and size change just before Close, so the values checked after Settings.Reload
        ' can only have been saved by closing the window, and Reload makes the checks read stored
        ' settings rather than the values held in memory.
        oMain.Location = New Drawing.Point(140, 120)
        oMain.Size = New Drawing.Size(700, 500)
        oMain.Close()
        Settings.Reload()
        Assert.False(File.Exists(PenaltyDatabase(sEvents)))
        Assert.Equal(New Drawing.Point(140, 120), Settings.FrmMainLocation)
        Assert.Equal(New Drawing.Size(700, 500), Settings.FrmMainSize)
    End Sub

    <Fact>
    Public Sub SkiProFolderIsShownAndSavedOrAskedFor()
        Dim oMain = OpenMain(NewEventsFolder(), "")
        Dim sChosen = Path.GetTempPath().TrimEnd("/"c)
        ' The Browse For Folder dialog hands back the path preset here when OK is pressed.
        oMain.dlgFolder.SelectedPath = sChosen
        Using oAnswerer As New DialogAnswerer(DialogAnswerer.Press("OK"))
            oMain.BtnSkiPro.PerformClick()
            Assert.Equal({"Browse For Folder: "}, oAnswerer.Seen)
        End Using
        Assert.Equal(sChosen, oMain.txtSkiProFolder.Text)
        Settings.Reload()
        Assert.Equal(sChosen, Settings.SKIPROFOLDER)

        ' Cancel keeps the folder chosen before, and Seen.Last() picks the message shown after the
        ' folder dialog.
        Using oAnswerer As New DialogAnswerer(DialogAnswerer.Press("Cancel"))
            oMain.BtnSkiPro.PerformClick()
            Assert.Equal("Calculate Penalty: Please select the folder where your copy of SkiPro runs", oAnswerer.Seen.Last())
        End Using
        Assert.Equal(sChosen, oMain.txtSkiProFolder.Text)
        oMain.Close()
    End Sub

    <Fact>
    Public Sub EventsFolderMovesPenaltyDatabaseOrIsAskedFor()
        Dim sOld = NewEventsFolder()
        Dim sNew = NewEventsFolder()
        Dim oMain = OpenMain(sOld)
        oMain.dlgFolder.SelectedPath = sNew
        ' Choosing a new events folder moves the penalty database: the old file is gone and the
        ' new one holds an empty Results table.
        Using oAnswerer As New DialogAnswerer(DialogAnswerer.Press("OK"))
            oMain.BtnFolder.PerformClick()
        End Using
        Assert.Equal(sNew, oMain.txtEventsFolder.Text)
        Settings.Reload()
        Assert.Equal(sNew, Settings.EVENTSFOLDER)
        Assert.False(File.Exists(PenaltyDatabase(sOld)))
        Assert.Equal("0", ExecuteScalar(GetConnection(PenaltyDatabase(sNew)), "select count(*) from Results"))

        Using oAnswerer As New DialogAnswerer(DialogAnswerer.Press("Cancel"))
            oMain.BtnFolder.PerformClick()
            Assert.Equal("Calculate Penalty: No folder selected", oAnswerer.Seen.Last())
        End Using
        Assert.Equal(sNew, oMain.txtEventsFolder.Text)
        oMain.Close()
    End Sub
End Class
