' Lists the event databases found in the events folder and, when one is confirmed, loads that
' event's settings into shared globals for later import. Load scans the configured folder for
' files named Event plus three digits with the .scdb extension. It reads four tparameters values
' from each file and shows one row per readable file. OK or a double-click takes the single
' selected row, derives the competitor and time file names from its number, reads run count,
' accuracy, F factor, points maximum, format version and competitor counts, and closes with OK, or
' with Abort when a required value is unusable. Closing saves the window location and size to
' settings.
Imports System.Data.SQLite
Imports System.IO

Public Class frmSelectEvent
    Const MODULE_NAME As String = "frmSelectEvent"
    ''' <summary>
    ''' Overwritten with each event file's connection string as Load walks the folder.
    ''' </summary>
    Dim sConnection As String = ""

    Private Sub frmSelectEvent_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim sEventTables() As String
        Dim sEventDB As String = ""
        Dim lItm As ListViewItem
        Dim lItmSub As ListViewItem.ListViewSubItem
        Dim sTmp As String = ""
        Dim dtEventDates As New DataTable
        Dim i As Integer

        Try
            With lsvRaces
                .Items.Clear()
                .Columns.Clear()
                .LabelEdit = False
                .Columns.Add("Num", 35)
                .Columns.Add("Event")
                .Columns.Add("Description")
                .Columns.Add("Date")
                .Columns.Add("Codex")
            End With

            ' The same query runs against every event file, and the subitem code below depends on
            ' its alphabetical row order.
            sEventDB = "select C_VALUE from tparameters where C_PARAM in ('CODEX','DATE','TITLE1','TITLE2') ORDER BY C_PARAM"

            ' GetFiles lists only the top level of the folder; if the folder does not exist it
            ' throws to the outer Catch and the list stays empty.
            sEventTables = System.IO.Directory.GetFiles(My.Settings.EVENTSFOLDER)
            For i = 0 To sEventTables.GetUpperBound(0)
                ' Each # matches exactly one digit, so "Event012.scdb" is listed and
                ' "Event12.scdb" is skipped.
                If sEventTables(i) Like "*Event###.scdb" Then
                    Try
                        sConnection = GetConnection(sEventTables(i))
                        dtEventDates = GetDataTable(sConnection, sEventDB)

                        lItm = New ListViewItem
                        ' This number is the row's key: btnOK_Click passes it to GetEventFileName
                        ' and stores it as the event ID.
                        lItm.Text = GetFileNumber(sEventTables(i))

                        lItmSub = New ListViewItem.ListViewSubItem
                        ' The subitem names "Event", "Desc" and "Date" are looked up by name in
                        ' btnOK_Click, so renaming one here breaks that lookup.
                        lItmSub.Name = "Event"
                        ' The query sorts by C_PARAM, so rows come back as CODEX, DATE, TITLE1, TITLE2
                        ' (rows 0 to 3). If a parameter is missing, the later rows shift, and with
                        ' fewer than four rows this throws. The Catch below reports the file and the
                        ' remaining files are still loaded.
                        lItmSub.Text = CStr(dtEventDates.Rows(2).Item(0))
                        lItm.SubItems.Add(lItmSub)

                        lItmSub = New ListViewItem.ListViewSubItem
                        lItmSub.Name = "Desc"
                        lItmSub.Text = CStr(dtEventDates.Rows(3).Item(0))
                        lItm.SubItems.Add(lItmSub)

                        lItmSub = New ListViewItem.ListViewSubItem
                        lItmSub.Name = "Date"
                        sTmp = CStr(dtEventDates.Rows(1).Item(0))
                        ' DATE holds an OLE Automation serial day number; a fractional part such
                        ' as .5 is a time of day that ShortDate drops. Non-numeric text leaves the
                        ' column blank.
                        If IsNumeric(sTmp) Then
                            lItmSub.Text = FormatDateTime(Date.FromOADate(CDbl(sTmp)), DateFormat.ShortDate)
                        Else
                            lItmSub.Text = ""
                        End If

                        lItm.SubItems.Add(lItmSub)

                        lItmSub = New ListViewItem.ListViewSubItem
                        lItmSub.Name = "Codex"
                        lItmSub.Text = CStr(dtEventDates.Rows(0).Item(0))
                        lItm.SubItems.Add(lItmSub)

                        lsvRaces.Items.Add(lItm)
                    Catch ex As Exception
                        ' A file that cannot be read is reported and left out, and the listing goes on.
                        DisplayError(MODULE_NAME, "frmSelectEvent_Load", ex, sEventTables(i))
                    End Try
                End If
            Next i
            ' Columns 1 to 4 are sized to their content after all rows are added; column 0 keeps
            ' its fixed 35-pixel width.
            For i = 1 To 4
                lsvRaces.AutoResizeColumn(i, ColumnHeaderAutoResizeStyle.ColumnContent)
            Next
        Catch ex As Exception
            DisplayError(MODULE_NAME, "frmSelectEvent_Load", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Also handles DoubleClick, so double-clicking a row confirms it the same way; zero or several
    ''' selected rows only show the message at the end.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, lsvRaces.DoubleClick
        Dim sSql As String
        Dim sTmp As String
        Dim dbTmp As Double
        Dim iCompFilter, iRunFilter As Integer

        If lsvRaces.SelectedItems.Count = 1 Then
            ' Runs before any check below, so it has already happened when a later check aborts.
            ResetPenaltyDB()

            Dim item = lsvRaces.SelectedItems.Item(0)
            ' Save the information to be imported in global variables
            gsCompFile = GetEventFileName(item.Text, False)
            gsTimeFile = GetEventFileName(item.Text, True)
            gsEventID = item.Text
            gsName = item.SubItems.Item("Event").Text
            gsDesc = item.SubItems.Item("Desc").Text
            ' An event whose date was blank in the list passes empty text here.
            gsDate = ReverseDate(item.SubItems.Item("Date").Text)

            ' CInt rounds to the nearest even number at .5, so "1.5" and "2.5" both become 2 and
            ' pass the check.
            sTmp = GetParameter("HEAT_NUMBER", False)
            If IsNumeric(sTmp) Then
                giNumOfRuns = CInt(sTmp)
                If (giNumOfRuns = 1) Or (giNumOfRuns = 2) Then
                    ' good
                Else
                    MsgBox("Event must contain 1 or 2 completed runs - unable to calculate penalty",
                       MsgBoxStyle.Exclamation, "Import Event")
                    ' Setting DialogResult on the modal form closes it, so the caller sees Abort.
                    Me.DialogResult = DialogResult.Abort
                    Exit Sub
                End If
            Else
                MsgBox("Event must contain 1 or 2 completed runs - unable to calculate penalty",
                       MsgBoxStyle.Exclamation, "Import Event")
                Me.DialogResult = DialogResult.Abort
                Exit Sub
            End If

            dbTmp = CDbl(GetParameter("SPEED_ACCURACY", False))
            ' Only 1 and 2 are mapped (to 100 and 10); any other value leaves giAccuracy as it
            ' was.
            Select Case dbTmp
                Case 1
                    giAccuracy = 100
                Case 2
                    giAccuracy = 10
            End Select

            sTmp = GetParameter("COEF_F", False)
            If IsNumeric(sTmp) Then
                giFfactor = CInt(sTmp)
            Else
                giFfactor = GetDefaultFactor()
            End If
            ' Zero from the parameter or from GetDefaultFactor aborts, since the penalty cannot be
            ' calculated without a factor.
            If giFfactor = 0 Then
                MsgBox("This event has no Ffactor set," + vbNewLine +
                       "Please set the SkiPro directory to enable search for default Ffactors",
                        MsgBoxStyle.Exclamation, "Import Event")
                Me.DialogResult = DialogResult.Abort
                Exit Sub
            End If

            sTmp = GetParameter("COEF_PM", False)
            If IsNumeric(sTmp) Then
                ' Stored scaled by 100, so "500" becomes 50000; a missing or non-numeric value
                ' gives 40000.
                giPointsMax = CInt(sTmp) * 100
            Else
                giPointsMax = 40000
            End If

            sTmp = GetParameter("COMPETITORS_FORMAT_VERSION", False)
            ' The first true case wins: "2.11" gives AlpV10 and "2.09" gives AlpV5, while values
            ' such as 2.14 or above 2.15 match nothing and keep the previous gsFormatVersion.
            Select Case True
                Case CDec(sTmp) < 2.07
                    gsFormatVersion = "SkiPro"
                Case CDec(sTmp) >= 2.07 And CDec(sTmp) < 2.09
                    gsFormatVersion = "AlpV4"
                Case CDec(sTmp) = 2.09
                    gsFormatVersion = "AlpV5"
                Case CDec(sTmp) >= 2.1 And CDec(sTmp) < 2.13
                    gsFormatVersion = "AlpV10"
                Case CDec(sTmp) = 2.13
                    gsFormatVersion = "AlpV11"
                ' Ver 11 only was changing the name of CODEX from FIS parameter
                Case CDec(sTmp) = 2.15
                    gsFormatVersion = "AlpV12"
            End Select

            gsCodex = GetParameter("CODEX", False)

            ' check if Codex might have captive slalom men and/or women
            sSql = "select COUNT(*) from TCOMPETITORS where C_SEX = '1'"
            ' Count of competitors with C_SEX '1'; the next query counts C_SEX '2', and the two
            ' are added for the total.
            iCompFilter = CInt(ExecuteScalar(GetConnection(gsCompFile), sSql))

            sSql = "select COUNT(*) from TCOMPETITORS where C_SEX = '2'"
            iRunFilter = CInt(ExecuteScalar(GetConnection(gsCompFile), sSql))
            giNumCompetitors = iCompFilter + iRunFilter
            ' Both counts above zero give 3, only '2' gives 2 and only '1' gives 1. The category
            ' adder is read only in the single-value cases, and with no competitors neither global
            ' changes.
            Select Case True
                Case iRunFilter > 0 And iCompFilter > 0
                    giCodexSex = 3
                Case iRunFilter > 0 And iCompFilter = 0
                    giCodexSex = 2
                    sTmp = GetParameter("COEF_WOMEN_ADDER", False)
                    If IsNumeric(sTmp) Then
                        gdCategoryAdder = CInt(sTmp)
                    Else
                        gdCategoryAdder = 0
                    End If
                Case iRunFilter = 0 And iCompFilter > 0
                    giCodexSex = 1
                    sTmp = GetParameter("COEF_MEN_ADDER", False)
                    If IsNumeric(sTmp) Then
                        gdCategoryAdder = CInt(sTmp)
                    Else
                        gdCategoryAdder = 0
                    End If
            End Select
            ' count the number of competitors not at U14 - amount greater than zero if original run was at a higher level competition or if false start from a higher level competition

            sSql = "select COUNT(*) from TCOMPETITORS where C_CATEGORY <> 'U14'"
            ' Rows whose C_CATEGORY is NULL compare as unknown in SQL and are not counted.
            giCountU16 = CInt(ExecuteScalar(GetConnection(gsCompFile), sSql))

            DialogResult = DialogResult.OK
        Else
            MsgBox("Select an Event to Import or press Cancel", MsgBoxStyle.Exclamation, "Import Event")
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub frmSelectEvent_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close, including Cancel and Abort, so the last window position is kept.
        My.Settings.frmSelectLocation = Me.Location
        My.Settings.frmSelectSize = Me.Size
        My.Settings.Save()
    End Sub
End Class
