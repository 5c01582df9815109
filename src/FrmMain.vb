''' <summary>
''' The main window of a ski-race penalty calculator. It restores its size, position and folders
''' from user settings, and it rebuilds a penalty database whenever an events folder is known. An
''' event is picked through a dialog, and the shared globals that selection fills are copied into
''' the form's fields. The calculate button checks the inputs, writes them back to globals, runs the
''' race-point and penalty routines in an order set by the run count and age groups, and shows the
''' results as tabs in a new display window. gbLoading is set while code changes controls, so the
''' change handlers that pair the option buttons don't react to those changes.
''' </summary>
Public Class FrmMain
    Const MODULE_NAME As String = "FrmMain"
    ''' <summary>
    ''' One dialog is created with the form and reused for every event selection, so it keeps its
    ''' state between openings.
    ''' </summary>
    ReadOnly oFrmSelectEvent As New FrmSelectEvent
    '-------------------------------------------------------------------------------------------------------------------------------
    ' Hande initialisation of the Screen
    '-------------------------------------------------------------------------------------------------------------------------------
    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            gbLoading = True                        ' This will stop some of the events happening until the form is complete
            Me.Text = "Penalty Calculator " & gsVersion

            Me.Size = My.Settings.FrmMainSize

            ' With several screens the saved location is used as it is; with one screen it is used
            ' only if that point lies inside the screen's bounds, otherwise the window goes to
            ' (100, 100) rather than off-screen.
            If Screen.AllScreens.Count > 1 Then
                Me.Location = My.Settings.FrmMainLocation
            Else
                Dim oScreen As Screen
                oScreen = Screen.AllScreens(0)
                If oScreen.Bounds.Contains(My.Settings.FrmMainLocation) Then
                    Me.Location = My.Settings.FrmMainLocation
                Else
                    Me.Location = New Point(100, 100)
                End If
            End If

            If My.Settings.SKIPROFOLDER <> "" Then
                txtSkiProFolder.Text = My.Settings.SKIPROFOLDER
            End If

            If My.Settings.EVENTSFOLDER <> "" Then
                txtEventsFolder.Text = My.Settings.EVENTSFOLDER
                ' On each start with a saved events folder, the penalty database is deleted and
                ' then created again, so nothing is carried over from a previous session.
                DeletePenaltyDB()
                CreatePenaltyDB()
            End If
            ' ClearFormFilters sets gbLoading back to False itself, so the change handlers are
            ' live again from here, before Finally runs.
            ClearFormFilters()
            prgBar.Visible = False

            Me.Show()
        Catch ex As Exception
            DisplayError(MODULE_NAME, "FrmMain_Load", ex, "")
        Finally
            ' Finally clears the flag even when a settings or database step throws, so the
            ' handlers never stay blocked.
            gbLoading = False
        End Try


    End Sub
    Private Sub FrmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The database is deleted on every close, and the current placement is saved so the next
        ' load can restore it.
        DeletePenaltyDB()
        My.Settings.FrmMainLocation = Me.Location
        My.Settings.FrmMainSize = Me.Size
        My.Settings.Save()
    End Sub

    Private Sub BtnSkiPro_Click(sender As Object, e As EventArgs) Handles BtnSkiPro.Click
        If gbLoading Then Exit Sub
        ChooseFolder(dlgFolder)
        If dlgFolder.SelectedPath <> "" Then
            txtSkiProFolder.Text = dlgFolder.SelectedPath
            My.Settings.SKIPROFOLDER = txtSkiProFolder.Text
            My.Settings.Save()
        Else
            MsgBox("Please select the folder where your copy of SkiPro runs", vbInformation, "Calculate Penalty")
        End If
    End Sub
    Private Sub BtnFolder_Click(sender As Object, e As EventArgs) Handles BtnFolder.Click
        If gbLoading Then Exit Sub

        ChooseFolder(dlgFolder)
        If dlgFolder.SelectedPath <> "" Then
            ' The delete runs while the old folder is still current, and the create runs only
            ' after the new folder has been saved to settings.
            DeletePenaltyDB()
            txtEventsFolder.Text = dlgFolder.SelectedPath
            My.Settings.EVENTSFOLDER = txtEventsFolder.Text
            My.Settings.Save()
            CreatePenaltyDB()
        Else
            MsgBox("No folder selected", vbInformation, "Calculate Penalty")
        End If
    End Sub
    Private Sub BtnEvent_Click(sender As Object, e As EventArgs) Handles BtnEvent.Click
        ' Clearing happens before the folder check, so even a refused selection wipes the previous
        ' event's fields and globals.
        ClearFormFilters()
        If txtEventsFolder.Text = "" Then
            MsgBox("Please select the Event folder before selecting an Event", vbInformation, "Calculate Penalty")
            Exit Sub
        End If
        ' ResetProgressBar toggles visibility, so the first call shows the bar (ClearFormFilters
        ' hid it) while competitors load, and the second call hides it again.
        If oFrmSelectEvent.ShowDialog() = DialogResult.OK Then
            ResetProgressBar()
            SetupFormFilters()
            SetupEventCompetitors(prgBar)
            UpdateSeedpoints()
            UpdateTimesAdditionOfRuns()
            ResetProgressBar()
        End If
    End Sub
    Private Sub OptU14U16_CheckedChanged(sender As Object, e As EventArgs) Handles OptU16.CheckedChanged, OptU14.CheckedChanged
        If gbLoading Then Exit Sub
        ' Both buttons share this handler, and U14 is always set to the opposite of U16: checking
        ' U16 unchecks U14, and unchecking U16 checks U14.
        OptU14.Checked = Not OptU16.Checked
    End Sub
    Private Sub BtnCalculate_Click(sender As Object, e As EventArgs) Handles BtnPreview.Click
        '-------------------------------------------------------------------------------------------------------------------------------
        ' This enables the calculation of the priority points, if required and calls the two Sub Routines that do the work
        '-------------------------------------------------------------------------------------------------------------------------------
        Dim sCodexSex As String = ""
        ' bOK is handed to CalculatePenalty and read afterwards to choose between the penalty page
        ' and the no-penalty page.
        Dim bOK As Boolean = True
        Dim frmDisplay As New frmDisplay

        '----------------------------------------------------------------------------------------
        ' Check incoming information
        '----------------------------------------------------------------------------------------
        If txtEvent.Text = "" Then
            MsgBox("Please select an Event to calculate the penalty for", vbInformation, "Calculate Penalty")
            Exit Sub
        End If
        If OptU14.Checked = False And OptU16.Checked = False Then
            MsgBox("Please select the age groups in your race before trying to calculate the penalty", vbInformation, "Calculate Penalty")
            Exit Sub
        End If

        'If we have chosen a gender then note it else set it according to the gender flagged in the Codex
        If giCodexSex = 3 Then      ' Codex is for both Men and Ladies, so need a selection
            ' A codex for both sexes needs a choice; the gender pair is forced to opposites, so
            ' one checked option decides it.
            If OptLadies.Checked = False And OptMen.Checked = False Then
                MsgBox("Please select Ladies or Men before trying to calculate the penalty", vbInformation, "Calculate Penalty")
                Exit Sub
            Else
                sCodexSex = IIf(OptMen.Checked, "M", "F")
            End If
        Else
            ' Any giCodexSex other than 1 or 3 gives "F"; for example, 2 gives "F".
            sCodexSex = IIf(giCodexSex = 1, "M", "F")
        End If
        ' A blank box is read as its default below; any other text must be a number.
        For Each oBox As TextBox In {TxtMinPenalty, TxtCategoryAdder, TxtPointsMax}
            ' A blank box passes, and so does "12.5", but "abc" stops the calculation before any
            ' global is changed.
            If oBox.Text <> "" And Not IsNumeric(oBox.Text) Then
                MsgBox("Please enter numbers for Min Penalty, Points Max and Category Adder", vbInformation, "Calculate Penalty")
                Exit Sub
            End If
        Next

        ' Seed points and run times are recomputed on every calculation, so each run of the
        ' calculation uses current data, not what was loaded when the event was picked.
        UpdateSeedpoints()
        UpdateTimesAdditionOfRuns()

        ResetProgressBar()


        gdMinPenalty = If(TxtMinPenalty.Text = "", 0D, CDec(TxtMinPenalty.Text))
        gdCategoryAdder = If(TxtCategoryAdder.Text = "", 0D, CDec(TxtCategoryAdder.Text))
        ' Points max is kept in hundredths: blank gives 40000, "350" gives 35000, and "350.7" is
        ' rounded by CInt to 351 before scaling. Min penalty and category adder are stored as
        ' typed, and blank means 0.
        giPointsMax = If(TxtPointsMax.Text = "", 400 * 100, CInt(TxtPointsMax.Text) * 100)

        '----------------------------------------------------------------------------------------------------------------------
        ' Now we process all of the racers and calculate the information for them
        '----------------------------------------------------------------------------------------------------------------------
        Select Case True
            ' Select Case True takes the first case that holds, so U16 with two runs wins here.
            ' The first argument to CalculateRacePoints selects the race: 1 and 2 are done before
            ' 0, and a single penalty is calculated on 0.
            Case OptU16.Checked And giNumOfRuns = 2         ' 2 Run Race with U14 and U16
                CalculateRacePoints(1, sCodexSex, prgBar)
                CalculateRacePoints(2, sCodexSex, prgBar)
                CalculateRacePoints(0, sCodexSex, prgBar)
                CalculatePenalty(0, sCodexSex, bOK, prgBar)
                '------------
                'Show the results on
                'Penalty calculation
                frmDisplay.TabPage1.Text = "Penalty"
                If bOK Then
                    DisplayPenalty(frmDisplay.webBrowser1, sCodexSex, 0, "Penalty Calculation ", prgBar)
                Else
                    DisplayNoPenalty(frmDisplay.webBrowser1, prgBar)
                End If

                'Results for Penalty calculation
                frmDisplay.TabPage2.Text = "Results for Penalty Calc"
                DisplayResults(frmDisplay.WebBrowser2, sCodexSex, 2, "Results for Penalty Calculation ", prgBar)
                'Results for All runs
                frmDisplay.TabPage3.Text = "Results of combined Runs"
                DisplayResults(frmDisplay.WebBrowser3, sCodexSex, 3, "Full Results of combined Runs ", prgBar)
                'Results for U14 racers
                frmDisplay.TabPage4.Text = "U14 Race 1"
                DisplayResults(frmDisplay.WebBrowser4, sCodexSex, 4, "U14 Race 1 Results ", prgBar)
                'Results for U14 racers
                frmDisplay.TabPage5.Text = "U14 Race 2"
                DisplayResults(frmDisplay.WebBrowser5, sCodexSex, 5, "U14 Race 2 Results ", prgBar)
                'Results for U16 racers
                frmDisplay.TabPage6.Text = "U16 Results"
                DisplayResults(frmDisplay.WebBrowser6, sCodexSex, 6, "U16+ Results ", prgBar)


            ' With U14 only, each race gets its own penalty and its own penalty tab. Tab pages 1
            ' and 2 hold the two penalties here instead of the combined penalty.
            Case OptU14.Checked And giNumOfRuns = 2         ' 2 Run U14 only Race
                'Calculate race Points for Race 1
                CalculateRacePoints(1, sCodexSex, prgBar)
                'Calculate Penalty for Race 1
                CalculatePenalty(1, sCodexSex, bOK, prgBar)
                '------------
                'Show the results on
                'Penalty calculation
                frmDisplay.TabPage1.Text = "Penalty Race 1"
                If bOK Then
                    DisplayPenalty(frmDisplay.webBrowser1, sCodexSex, 1, "Penalty Calculation Race 1", prgBar)
                Else
                    DisplayNoPenalty(frmDisplay.webBrowser1, prgBar)
                End If

                'Results for U14 racers
                frmDisplay.TabPage4.Text = "U14 Race 1"
                DisplayResults(frmDisplay.WebBrowser4, sCodexSex, 4, "U14 Race 1 Results ", prgBar)

                'Calculate race Points for Race 2
                CalculateRacePoints(2, sCodexSex, prgBar)

                'Calculate Penalty for Race 2
                CalculatePenalty(2, sCodexSex, bOK, prgBar)
                '------------
                'Show the results on
                'Penalty calculation
                frmDisplay.TabPage2.Text = "Penalty Race 2"
                If bOK Then
                    DisplayPenalty(frmDisplay.WebBrowser2, sCodexSex, 2, "Penalty Calculation Race 2", prgBar)
                Else
                    DisplayNoPenalty(frmDisplay.WebBrowser2, prgBar)
                End If

                'Results for U14 racers
                frmDisplay.TabPage5.Text = "U14 Race 2"
                DisplayResults(frmDisplay.WebBrowser5, sCodexSex, 5, "U14 Race 2 Results ", prgBar)

                '------------
                'Recalculate Race Points so that all racers are calculated into the Position and Rank
                'Show the results on
                'Results for All Racers
                CalculateRacePoints(0, sCodexSex, prgBar)

                'Results for the combined runs
                frmDisplay.TabPage3.Text = "Results of combined Runs"
                DisplayResults(frmDisplay.WebBrowser3, sCodexSex, 3, "Results of combined Runs ", prgBar)

                'Clear out the other running Tab Pages
                frmDisplay.TabPage6.Text = ""


            ' A one-run race comes here whatever the age option. A run count other than 1 or 2
            ' matches no case, and the window then opens without any results having been
            ' calculated.
            Case giNumOfRuns = 1
                'Calculate race Points for Race 1
                CalculateRacePoints(0, sCodexSex, prgBar)

                'Calculate Penalty for the Race
                CalculatePenalty(0, sCodexSex, bOK, prgBar)
                '------------
                'Show the results on
                'Penalty calculation
                frmDisplay.TabPage1.Text = "Penalty"
                If bOK Then
                    DisplayPenalty(frmDisplay.webBrowser1, sCodexSex, 0, "Penalty Calculation", prgBar)
                Else
                    DisplayNoPenalty(frmDisplay.webBrowser1, prgBar)
                End If

                'Results for Penalty calculation
                frmDisplay.TabPage2.Text = "Results for Penalty Calc"
                DisplayResults(frmDisplay.WebBrowser2, sCodexSex, 2, "Results for Penalty Calculation ", prgBar)
                'Results for All runs
                frmDisplay.TabPage3.Text = "Results for All racers"
                DisplayResults(frmDisplay.WebBrowser3, sCodexSex, 3, "Full Results for All racers", prgBar)
                'Results for U14 racers
                frmDisplay.TabPage4.Text = ""
                frmDisplay.TabPage5.Text = ""
                frmDisplay.TabPage6.Text = ""


        End Select

        ' The title follows OptMen only, so an unchecked Men option always reads "Ladies".
        frmDisplay.Text = "Penalty Calculation - " & IIf(OptMen.Checked, "Men", "Ladies")
        frmDisplay.Size = My.Settings.frmDisplaySize
        ' A new display window is made for each click and shown without blocking, so several
        ' result windows can be open at once.
        frmDisplay.Show()

        ' This second toggle hides the bar that the call before the calculations made visible.
        ResetProgressBar()

    End Sub

    Private Sub OptGender_CheckedChanged(sender As Object, e As EventArgs) Handles OptMen.CheckedChanged, OptLadies.CheckedChanged
        If gbLoading Then Exit Sub

        ' Men is kept the opposite of Ladies, so exactly one is checked once either is set outside
        ' loading.
        OptMen.Checked = Not OptLadies.Checked
    End Sub

    Private Sub ClearFormFilters()
        ' Without this flag, unchecking Ladies below would run the gender handler and check Men
        ' again; the same applies to the age pair.
        gbLoading = True
        prgBar.Visible = False
        txtEvent.Text = ""
        TxtRunType.Text = ""
        TxtCodex.Text = ""
        TxtMinPenalty.Text = ""
        ' Nothing assigned to a Decimal is 0.
        gdMinPenalty = Nothing
        ' Points max resets to 400 on screen and 40000 in the global, which matches the blank
        ' default used when calculating.
        TxtPointsMax.Text = "400"
        giPointsMax = 400 * 100
        TxtCategoryAdder.Text = ""
        gdCategoryAdder = Nothing
        OptLadies.Checked = False
        OptMen.Checked = False
        OptU16.Checked = False
        OptU14.Checked = False
        gbLoading = False
    End Sub
    Private Sub SetupFormFilters()
        gbLoading = True
        txtEvent.Text = gsName & " " & gsDesc
        TxtCodex.Text = gsCodex
        TxtMinPenalty.Text = gdMinPenalty
        ' The hundredths are turned back into the typed value, so 40000 shows as "400".
        TxtPointsMax.Text = giPointsMax / 100
        ' The category adder is shown divided by 100, while the calculate button stores the typed
        ' value unscaled.
        TxtCategoryAdder.Text = (gdCategoryAdder / 100)
        ' A run count other than 1 or 2 leaves the box blank, as ClearFormFilters left it.
        Select Case giNumOfRuns
            Case 1
                TxtRunType.Text = "1 Run Race"
            Case 2
                TxtRunType.Text = "2 Run Race"
        End Select
        '-------------------------------------------------------------------------------------
        ' Determine if Men or Ladies and handle the display appropriatly
        '-------------------------------------------------------------------------------------
        OptLadies.Enabled = True
        OptMen.Enabled = True   'Default
        ' A value of 3, or any value other than 1 or 2, leaves both options enabled and defaults
        ' to Ladies.
        Select Case giCodexSex
            Case 1  ' only men
                OptMen.Checked = True
                OptLadies.Enabled = False
            Case 2  ' only ladies
                OptLadies.Checked = True
                OptMen.Enabled = False
            Case Else ' men and ladies needed
                OptLadies.Checked = True
        End Select

        '-------------------------------------------------------------------------------------
        ' Set U14 and U16 options in the display
        '-------------------------------------------------------------------------------------
        OptU14.Enabled = True
        OptU16.Enabled = True
        ' If there is any U16 competitor, U16 is checked and U14 is locked; otherwise U14 is
        ' checked and U16 is locked, so the user can't switch age groups.
        If giCountU16 > 0 Then
            OptU16.Checked = True
            OptU14.Enabled = False
        Else
            OptU14.Checked = True
            OptU16.Enabled = False
        End If
        gbLoading = False

    End Sub
    Private Sub ResetProgressBar()
        prgBar.Value = 0
        ' The maximum allows 50 steps plus two per competitor; for example, 30 competitors give
        ' 110.
        prgBar.Maximum = (50 + (giNumCompetitors * 2))  ' How many lines of calculation
        ' Visibility is toggled rather than set, so calls must come in pairs: one shows the bar
        ' and the next hides it.
        prgBar.Visible = Not prgBar.Visible
    End Sub

End Class
