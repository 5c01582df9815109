''' <summary>
''' Drives a penalty calculation from one main window. Load restores the window's size and position
''' and the two stored folders, and rebuilds the penalty database when an events folder is already
''' known. Choosing an event fills the read-only filter boxes and the age and gender options from
''' shared globals. btnPreview then validates the inputs and runs one of three sequences of
''' race-point, penalty and results calls. The results go into tabs of a new frmDisplay. gbLoading
''' is raised while the form writes to its own controls, so the option handlers do nothing during
''' those writes.
''' </summary>
Public Class frmMain
    Private Const MODULE_NAME = "frmMain"
    ''' <summary>
    ''' Created once with the form and reused by every btnEvent click, so the event dialog keeps its
    ''' state between selections.
    ''' </summary>
    Private ReadOnly oFrmSelectEvent As New frmSelectEvent
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Raising gbLoading keeps the option CheckedChanged handlers from reacting while the
            ' controls are filled in below.
            gbLoading = True

            Me.Text = "Penalty Calculator V2024.3"
            Me.Size = My.Settings.frmMainSize
            ' Change the app location if the second screen isn't presen
            If Screen.AllScreens.Count > 1 Then
                Me.Location = My.Settings.frmMainLocation
            Else
                ' With a single screen, the saved point is only reused if it lies inside that
                ' screen's bounds; with more than one screen it is applied unchecked.
                Dim workArea As Rectangle = Screen.AllScreens(0).Bounds
                If workArea.Contains(My.Settings.frmMainLocation) Then
                    Me.Location = My.Settings.frmMainLocation
                Else
                    Me.Location = New Point(100, 100)
                    ' The point was not within any working area or outside the bounds of the working area.
                    ' Set it to the upper left corner of the primary working area.
                End If
            End If

            ' Add the SkiPro Folder if stored in the settings
            If My.Settings.SKIPROFOLDER <> "" Then
                txtSkiProFolder.Text = My.Settings.SKIPROFOLDER
            End If

            ' Add Events Folder if it is stored in the settings
            If My.Settings.EVENTSFOLDER <> "" Then
                txtEventsFolder.Text = My.Settings.EVENTSFOLDER
                ' Setup the database
                DeletePenaltyDB()
                CreatePenaltyDB()
            End If

            mClearFormFilters()
            ' Hide the progress bar
            prgBar.Visible = False

            Me.Show()
        Catch ex As Exception
            DisplayError(MODULE_NAME, "frmMain_Load", ex, "")
        Finally
            ' Runs even when Load fails, so buttons and option handlers are not left blocked.
            gbLoading = False
        End Try
    End Sub
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The penalty database only lives while the form is open; it is rebuilt on the next Load
        ' or folder choice.
        DeletePenaltyDB()
        My.Settings.frmMainLocation = Me.Location
        My.Settings.frmMainSize = Me.Size
        My.Settings.Save()
    End Sub
    Private Sub btnSkiPro_Click(sender As Object, e As EventArgs) Handles btnSkiPro.Click
        If gbLoading = True Then Exit Sub
        ' Select the SkiPro folder
        ChooseFolder(dlgFolder)
        ' An empty SelectedPath is treated as a cancelled choice, and the stored setting is left
        ' unchanged.
        If dlgFolder.SelectedPath <> "" Then
            txtSkiProFolder.Text = dlgFolder.SelectedPath
            My.Settings.SKIPROFOLDER = txtSkiProFolder.Text
            My.Settings.Save()
        Else
            MsgBox("Please select the folder where your copy of SkiPro runs",
                   vbOKOnly + vbInformation, "Calculate Penalty")
        End If

    End Sub
    Private Sub btnFolder_Click(sender As Object, e As EventArgs) Handles btnFolder.Click
        If gbLoading = True Then Exit Sub
        ' Delete the current penalty database
        ChooseFolder(dlgFolder)
        If dlgFolder.SelectedPath <> "" Then
            ' The old database is dropped before the folder and setting change, and a new one is
            ' created only after the new folder has been saved.
            DeletePenaltyDB()
            txtEventsFolder.Text = dlgFolder.SelectedPath
            My.Settings.EVENTSFOLDER = txtEventsFolder.Text
            My.Settings.Save()

            ' Setup the database 
            CreatePenaltyDB()
        Else
            MsgBox("No folder selected", vbOKOnly + vbInformation, "Calculate Penalty")
        End If
    End Sub
    Private Sub btnEvent_Click(sender As Object, e As EventArgs) Handles btnEvent.Click
        '
        ' Select the Event
        '
        ' Clear the filters
        mClearFormFilters()
        ' Filters are already cleared at this point, so a missing folder or a cancelled dialog
        ' leaves the form with no event selected.
        If txtEventsFolder.Text = "" Then
            MsgBox("Please select the Event folder before selecting an Event",
                   vbOKOnly + vbInformation, "Calculate Penalty")
            Exit Sub
        End If

        ' Show the form to select the event
        If oFrmSelectEvent.ShowDialog() = DialogResult.OK Then
            ' mResetProgressBar flips visibility on each call, so the two calls around
            ' SetupEventCompetitors show the bar and then hide it again.
            mResetProgressBar()
            ' Fills the boxes and options from the globals left by the event dialog.
            mSetupFormFilters()
            SetupEventCompetitors(prgBar)
            mResetProgressBar()
        End If

    End Sub
    Private Sub optU14U16_CheckedChanged(sender As Object, e As EventArgs) Handles optU14.CheckedChanged, optU16.CheckedChanged
        If gbLoading = True Then Exit Sub
        ' Keeps the two age options mutually exclusive. The handler is skipped while gbLoading is
        ' set, so code that fills the form can set both options directly.
        optU14.Checked = Not optU16.Checked
    End Sub
    Private Sub btnCalculate_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        Dim sSex As String = ""
        ' Show the penalty schedules
        Dim bPenalty As Boolean = True
        Dim oFrmDisplay As New frmDisplay
        If txtEvent.Text = "" Then
            MsgBox("Please select an Event to calculate the penalty for",
                   vbOKOnly + vbInformation, "Calculate Penalty")
            Exit Sub
        End If
        If optU14.Checked = False And optU16.Checked = False Then
            MsgBox("Please select the age groups in your race before trying to calculate the penalty",
                   vbOKOnly + vbInformation, "Calculate Penalty")
            Exit Sub
        End If
        ' giCodexSex 3 lets the user choose the gender; 1 always means "M" and any other value
        ' means "F".
        If giCodexSex = 3 Then
            If optLadies.Checked = False And optMen.Checked = False Then
                MsgBox("Please select Ladies or Men before trying to calculate the penalty",
                       vbOKOnly + vbInformation, "Calculate Penalty")
                Exit Sub
            End If
            sSex = IIf(optMen.Checked, "M", "F")
        Else
            sSex = IIf(giCodexSex = 1, "M", "F")
        End If
        ' A blank box is read as its default below; any other text must be a number.
        For Each oBox As TextBox In {txtMinPenalty, txtCategoryAdder, txtPointsMax}
            ' Example: "" passes and later becomes 0, "12.5" passes, and "abc" stops the
            ' calculation with a message.
            If oBox.Text <> "" And Not IsNumeric(oBox.Text) Then
                MsgBox("Please enter numbers for Min Penalty, Points Max and Category Adder",
                       vbOKOnly + vbInformation, "Calculate Penalty")
                Exit Sub
            End If
        Next


        ' Update the total time and number off runs before calculating the penalty
        UpdateTimesAdditionOfRuns()
        ' Shows the bar for the calculation; the matching call at the end of the method hides it
        ' again.
        mResetProgressBar()

        ' Set the minimum penalty
        gdMinPenalty = If(txtMinPenalty.Text = "", 0D, CDec(txtMinPenalty.Text))
        gdCategoryAdder = If(txtCategoryAdder.Text = "", 0D, CDec(txtCategoryAdder.Text))
        ' The box is in whole units and is stored times 100, so 50 typed becomes giPointsMax 5000;
        ' mSetupFormFilters divides by 100 to show it.
        giPointsMax = If(txtPointsMax.Text = "", 0, CInt(txtPointsMax.Text) * 100)

        ' Cases are tested in order and the first true one runs. Two-run races split on the age
        ' option, and a one-run race takes the last case whatever age option is chosen.
        Select Case True
            ' Points for U14 race 1, U14 race 2 and the combined (0) results must all exist before
            ' the single penalty for group 0 is calculated.
            Case optU16.Checked = True And giNumOfRuns = 2
                ' Calculate and display penalty for combined runs page 1
                ' U14 Race 1
                CalculateRacePoints(1, sSex, prgBar)
                ' U14 Race 2
                CalculateRacePoints(2, sSex, prgBar)
                ' U16 Races
                CalculateRacePoints(0, sSex, prgBar)

                ' Calculate the penalty for the U16 groups
                CalculatePenalty(0, sSex, bPenalty, prgBar)

                ' Page 1
                oFrmDisplay.TabPage1.Text = "Penalty"
                ' bPenalty starts True and goes through CalculatePenalty; its value afterwards
                ' decides between the penalty page and the no-penalty page.
                If bPenalty = True Then
                    DisplayPenalty(oFrmDisplay.webBrowser1, sSex, 0, "Penalty Calculation ", prgBar)
                Else
                    DisplayNoPenalty(oFrmDisplay.webBrowser1, prgBar)
                End If

                ' Page 2
                oFrmDisplay.TabPage2.Text = "Results for Penalty Calc"
                DisplayResults(oFrmDisplay.WebBrowser2, sSex, 2, "Results for Penalty Calculation ", prgBar)

                ' Page 3
                oFrmDisplay.TabPage3.Text = "Results of combined Runs"
                DisplayResults(oFrmDisplay.WebBrowser3, sSex, 3, "Full Results of combined Runs ", prgBar)

                ' Page 4
                oFrmDisplay.TabPage4.Text = "U14 Race 1"
                DisplayResults(oFrmDisplay.WebBrowser4, sSex, 4, "U14 Race 1 Results ", prgBar)

                ' Page 5
                oFrmDisplay.TabPage5.Text = "U14 Race 2"
                DisplayResults(oFrmDisplay.WebBrowser5, sSex, 5, "U14 Race 2 Results ", prgBar)

                ' Page 6
                oFrmDisplay.TabPage6.Text = "U16 Results"
                DisplayResults(oFrmDisplay.WebBrowser6, sSex, 6, "U16+ Results ", prgBar)


            ' Each U14 race gets its own points, penalty and tabs, and the combined points (0) are
            ' calculated last, only for tab 3.
            Case optU14.Checked = True And giNumOfRuns = 2
                ' Calculate and display penalty for combined runs page 1
                ' U14 Race 1
                CalculateRacePoints(1, sSex, prgBar)

                ' Display the calculation page
                CalculatePenalty(1, sSex, bPenalty, prgBar)

                ' Page 1
                oFrmDisplay.TabPage1.Text = "Penalty Race 1"
                If bPenalty = True Then
                    DisplayPenalty(oFrmDisplay.webBrowser1, sSex, 1, "Penalty Calculation Race 1", prgBar)
                Else
                    DisplayNoPenalty(oFrmDisplay.webBrowser1, prgBar)
                End If

                ' Page 4
                oFrmDisplay.TabPage4.Text = "U14 Race 1"
                DisplayResults(oFrmDisplay.WebBrowser4, sSex, 4, "U14 Race 1 Results ", prgBar)

                ' U14 Race 2
                CalculateRacePoints(2, sSex, prgBar)

                CalculatePenalty(2, sSex, bPenalty, prgBar)

                ' Page 2
                oFrmDisplay.TabPage2.Text = "Penalty Race 2"
                If bPenalty = True Then
                    DisplayPenalty(oFrmDisplay.WebBrowser2, sSex, 2, "Penalty Calculation Race 2", prgBar)
                Else
                    DisplayNoPenalty(oFrmDisplay.WebBrowser2, prgBar)
                End If

                ' Page 5
                oFrmDisplay.TabPage5.Text = "U14 Race 2"
                DisplayResults(oFrmDisplay.WebBrowser5, sSex, 5, "U14 Race 2 Results ", prgBar)

                ' Page 3
                CalculateRacePoints(0, sSex, prgBar)
                oFrmDisplay.TabPage3.Text = "Results of combined Runs"
                DisplayResults(oFrmDisplay.WebBrowser3, sSex, 3, "Results of combined Runs ", prgBar)

                ' Page 6
                oFrmDisplay.TabPage6.Text = ""

            ' A single run uses the combined group 0 alone; tabs 4 to 6 get empty captions.
            Case giNumOfRuns = 1
                ' Calculate and display penalty for Last GP page 1
                CalculateRacePoints(0, sSex, prgBar)

                CalculatePenalty(0, sSex, bPenalty, prgBar)

                ' Page 1
                oFrmDisplay.TabPage1.Text = "Penalty"
                If bPenalty = True Then
                    DisplayPenalty(oFrmDisplay.webBrowser1, sSex, 0, "Penalty Calculation", prgBar)
                Else
                    DisplayNoPenalty(oFrmDisplay.webBrowser1, prgBar)
                End If

                ' Page 2
                oFrmDisplay.TabPage2.Text = "Results for Penalty Calc"
                DisplayResults(oFrmDisplay.WebBrowser2, sSex, 2, "Results for Penalty Calculation ", prgBar)

                ' Page 3
                oFrmDisplay.TabPage3.Text = "Results for All racers"
                DisplayResults(oFrmDisplay.WebBrowser3, sSex, 3, "Full Results for All racers", prgBar)

                ' Page 4
                oFrmDisplay.TabPage4.Text = ""

                ' Page 5
                oFrmDisplay.TabPage5.Text = ""

                ' Page 6
                oFrmDisplay.TabPage6.Text = ""
        End Select

        ' The title reads the Men option only, so an unchecked Men option gives "Ladies".
        oFrmDisplay.Text = "Penalty Calculation - " & IIf(optMen.Checked = True, "Men", "Ladies")

        oFrmDisplay.Size = My.Settings.frmDisplaySize

        oFrmDisplay.Show()

        mResetProgressBar()

    End Sub
    Private Sub optGender_CheckedChanged(sender As Object, e As EventArgs) Handles optLadies.CheckedChanged, optMen.CheckedChanged
        If gbLoading = True Then Exit Sub

        ' Keeps Men and Ladies mutually exclusive in the same way as the age options.
        optMen.Checked = Not (optLadies.Checked)
    End Sub
    Private Sub mClearFormFilters()
        ' Suppresses the option handlers so both options in each pair can be unchecked together.
        gbLoading = True

        prgBar.Visible = False
        txtEvent.Text = ""
        txtRunType.Text = ""
        txtCodex.Text = ""
        txtMinPenalty.Text = ""
        ' The globals are reset alongside their boxes, so a later calculation cannot use values
        ' from an earlier event.
        gdMinPenalty = 0
        txtPointsMax.Text = ""
        giPointsMax = 0
        txtCategoryAdder.Text = ""
        gdCategoryAdder = 0
        optLadies.Checked = False
        optMen.Checked = False
        optU16.Checked = False
        optU14.Checked = False

        gbLoading = False
    End Sub

    Private Sub mSetupFormFilters()
        gbLoading = True

        ' These globals are expected to hold the event chosen in the dialog; this method only
        ' copies them into the form.
        txtEvent.Text = gsName & " " & gsDesc
        txtCodex.Text = gsCodex
        txtMinPenalty.Text = gdMinPenalty
        txtPointsMax.Text = giPointsMax / 100
        txtCategoryAdder.Text = gdCategoryAdder / 100
        ' Any run count other than 1 or 2 leaves txtRunType blank.
        Select Case giNumOfRuns
            Case 1
                txtRunType.Text = "1 Run Race"
            Case 2
                txtRunType.Text = "2 Run Race"
        End Select
        optLadies.Enabled = True
        optMen.Enabled = True
        ' Code 1 locks the form to Men and code 2 locks it to Ladies; any other code keeps both
        ' options enabled and preselects Ladies.
        Select Case giCodexSex
            Case 1
                optMen.Checked = True
                optLadies.Enabled = False
            Case 2
                optLadies.Checked = True
                optMen.Enabled = False
            Case Else
                optLadies.Checked = True
        End Select

        optU14.Enabled = True
        optU16.Enabled = True

        ' Any U16 competitor forces the U16 option and disables U14; otherwise U14 is forced and
        ' U16 is disabled.
        If giCountU16 > 0 Then
            optU16.Checked = True
            optU14.Enabled = False
        Else
            optU14.Checked = True
            optU16.Enabled = False
        End If

        gbLoading = False
    End Sub

    Private Sub mResetProgressBar()
        prgBar.Value = 0
        ' Example: 40 competitors give a maximum of 50 + 80 = 130 steps.
        prgBar.Maximum = 50 + (giNumCompetitors * 2)
        ' Toggles rather than sets visibility, so callers must pair calls to show the bar and then
        ' hide it.
        prgBar.Visible = Not (prgBar.Visible)
    End Sub

End Class
