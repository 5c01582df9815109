#Region "IMPORT"
Imports System.IO
Imports System.Data
#End Region

''' <summary>
''' Lists the event files in the events folder. On OK it loads the chosen event's settings into the
''' shared variables used by the penalty calculation.
''' </summary>
Public Class FrmSelectEvent
	' ************************************************************************************************
	'
	' File:				FrmSelectEvent.vb
	'
	' Description:		This file contains the FrmSelectEvent class.
	'					This form is used to select the event to computerise.
	'
	'
	' ************************************************************************************************

#Region "VARIABLES"
	' ************************************************************************************************
	'	Class variables
	' ************************************************************************************************
	Private Const MODULE_NAME As String = "FrmSelectEvent"
	''' <summary>
	''' Overwritten for every event file while the list is built.
	''' </summary>
	Private sConnection As String = ""
#End Region

#Region "PROCEDURES"
	' ************************************************************************************************
	'
	' Procedure:	FrmSelectEvent_Load
	'
	' Description:	This function is called when the Form is loaded.
	'				Purpose is to populate the races listview.
	'
	' Notes:		A valid Event is a file in the events folder whose name ends in Event###.scdb,
	'				where ### is the Event number.
	'
	'				The Event's title, description, date and codex are read from the
	'				tparameters table of that file.
	'
	' ************************************************************************************************
	Private Sub FrmSelectEvent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

		'Local variables
		Dim lstItem As ListViewItem
		Dim subItem As ListViewItem.ListViewSubItem
		Dim i, j As Integer
		Dim sEventFileNames() As String
		Dim sSql As String = ""
		Dim sDate As String = ""
		Dim dt As New DataTable

		Try
			'Initialise the listview for Events to select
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

			' Sorting by C_PARAM puts the rows in the order CODEX, DATE, TITLE1, TITLE2, and the
			' Rows(0) to Rows(3) reads below rely on that order. A file missing one of these
			' parameters shifts the rows or raises an error.
			sSql = "select C_VALUE from tparameters where C_PARAM in ('CODEX','DATE','TITLE1','TITLE2') " &
					"ORDER BY C_PARAM"

			' Now find all events ending in .scdb in the selected directory.
			sEventFileNames = Directory.GetFiles(My.Settings.EVENTSFOLDER)
			' Each # in the Like pattern matches exactly one digit, so "RaceEvent012.scdb" is
			' listed but "Event12.scdb" is not.
			For i = 0 To sEventFileNames.GetUpperBound(0)
				' Now look for a valid event file xxxxxxxxEvent###.scdb
				If sEventFileNames(i) Like "*Event###.scdb" Then
					Try
						sConnection = GetConnection(sEventFileNames(i))

						dt = modDB.GetDataTable(sConnection, sSql)

						' add Event Number
						lstItem = New ListViewItem
						lstItem.Text = GetFileNumber(sEventFileNames(i))
						' add Event Name
						subItem = New ListViewItem.ListViewSubItem
						subItem.Name = "Event"
						' Row 2 is TITLE1.
						subItem.Text = CStr(dt.Rows(2).Item(0))
						lstItem.SubItems.Add(subItem)
						' add Desc
						subItem = New ListViewItem.ListViewSubItem
						subItem.Name = "Desc"
						' Row 3 is TITLE2.
						subItem.Text = CStr(dt.Rows(3).Item(0))
						lstItem.SubItems.Add(subItem)
						' add Date
						subItem = New ListViewItem.ListViewSubItem
						subItem.Name = "Date"
						' Row 1 is DATE, held as an OLE Automation date number. A non-numeric value
						' leaves the column blank.
						sDate = CStr(dt.Rows(1).Item(0))
						If IsNumeric(sDate) Then
							subItem.Text = FormatDateTime(DateTime.FromOADate(CDbl(sDate)), DateFormat.ShortDate)
						Else
							subItem.Text = ""
						End If
						lstItem.SubItems.Add(subItem)
						' add Codex
						subItem = New ListViewItem.ListViewSubItem
						subItem.Name = "Codex"
						' Row 0 is CODEX.
						subItem.Text = CStr(dt.Rows(0).Item(0))
						lstItem.SubItems.Add(subItem)

						' add item to listview
						lsvRaces.Items.Add(lstItem)
					Catch ex As Exception
						' A file that cannot be read is reported and left out, and the listing goes on.
						DisplayError(MODULE_NAME, "FrmSelectEvent_Load", ex, sEventFileNames(i))
					End Try
				End If
			Next i

			'Set size of columns
			For j = 1 To 4
				' Column 0 keeps its fixed width of 35.
				lsvRaces.AutoResizeColumn(j, ColumnHeaderAutoResizeStyle.ColumnContent)
			Next

		Catch ex As Exception
			' An error outside the files ends the listing, and events already added stay in the list.
			DisplayError(MODULE_NAME, "FrmSelectEvent_Load", ex, "")
		End Try

	End Sub

	''' <summary>
	''' Also handles double-clicking a row, so a double-click acts as OK.
	''' </summary>
	Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvRaces.DoubleClick, BtnOK.Click

		'Local variables
		Dim item As ListViewItem
		Dim sSql As String
		Dim sCoef As String
		Dim iNumGirls As Integer
		Dim iNumBoys As Integer

		'Check if user selected a race
		If lsvRaces.SelectedItems.Count <> 1 Then
			MsgBox("Select an Event to Import or press Cancel", MsgBoxStyle.Exclamation, "Import Event")
		Else
			'Ensure that the two connection strings are set to empty before continuing
			Call ResetPenaltyDB()

			'Set Event details for the form
			item = lsvRaces.SelectedItems.Item(0)
			' Both file names come from the same event number. The competitor file is the one
			' queried for the counts below.
			gsCompFile = GetEventFileName(item.Text, False)
			gsTimeFile = GetEventFileName(item.Text, True)
			gsEventID = item.Text

			gsName = item.SubItems("Event").Text
			gsDesc = item.SubItems("Desc").Text
			gsDate = ReverseDate(item.SubItems("Date").Text)

			' Get and validate number of runs as 1 or 2 - used for calculations of time differences
			sCoef = GetParameter("HEAT_NUMBER", False)
			If IsNumeric(sCoef) Then
				giNumOfRuns = CInt(sCoef)
				' Only 1 or 2 runs are accepted, and anything else aborts the selection.
				If (giNumOfRuns = 1 Or giNumOfRuns = 2) Then

				Else
					MsgBox("Event must contain 1 or 2 completed runs - unable to calculate penalty",
						   MsgBoxStyle.Exclamation, "Import Event")
					Me.DialogResult = DialogResult.Abort
					Exit Sub
				End If
			Else
				MsgBox("Event must contain 1 or 2 completed runs - unable to calculate penalty",
					   MsgBoxStyle.Exclamation, "Import Event")
				Me.DialogResult = DialogResult.Abort
				Exit Sub
			End If

			'Get Speed Accuracy
			Select Case CDbl(GetParameter("SPEED_ACCURACY", False))
				' Accuracy 1 gives 100 and 2 gives 10. Any other value leaves giAccuracy
				' unchanged.
				Case 1.0
					giAccuracy = 100
				Case 2.0
					giAccuracy = 10
			End Select

			'Get Ffactor
			sCoef = GetParameter("COEF_F", False)
			' CInt rounds to the nearest whole number with ties going to even, e.g. "1010.5" gives
			' 1010.
			If IsNumeric(sCoef) Then
				giFfactor = CInt(sCoef)
			Else
				giFfactor = GetDefaultFactor()
			End If

			' A zero factor aborts the selection, whether it came from the file or from the
			' default lookup.
			If giFfactor = 0 Then
				MsgBox("This event has no Ffactor set," & vbNewLine &
					   "Please set the SkiPro directory to enable search for default Ffactors",
					   MsgBoxStyle.Exclamation, "Import Event")
				Me.DialogResult = DialogResult.Abort
				Exit Sub
			End If

			'Get Maximum Points
			sCoef = GetParameter("COEF_PM", False)
			' COEF_PM is in points and giPointsMax in hundredths, so 400 gives 40000, the value used
			' when COEF_PM is not a number.
			If IsNumeric(sCoef) Then
				giPointsMax = CInt(sCoef) * 100
			Else
				giPointsMax = 40000
			End If

			'Get version (format) of input file
			sCoef = GetParameter("COMPETITORS_FORMAT_VERSION", False)
			' Decimal keeps values such as 2.13 exact for the equality tests. The first true case
			' wins: 2.08 gives AlpV4 and 2.11 gives AlpV10, while 2.14 or 2.16 match no case and
			' leave gsFormatVersion unchanged. An empty or non-numeric value raises an error.
			Select Case True
				Case CDec(sCoef) < 2.07
					gsFormatVersion = "SkiPro"
				Case CDec(sCoef) >= 2.07 And CDec(sCoef) < 2.09
					gsFormatVersion = "AlpV4"
				Case CDec(sCoef) = 2.09
					gsFormatVersion = "AlpV5"
				Case CDec(sCoef) >= 2.1 And CDec(sCoef) < 2.13
					gsFormatVersion = "AlpV10"
				Case CDec(sCoef) = 2.13
					gsFormatVersion = "AlpV11"
				Case CDec(sCoef) = 2.15
					gsFormatVersion = "AlpV12"
			End Select

			'Get the codex to input the style of gate points
			gsCodex = GetParameter("CODEX", False)

			'Get the number of competitors for ALP formats and check the Sex(s) present
			sSql = "select COUNT(*) from TCOMPETITORS where C_SEX = '1'"
			' C_SEX '1' counts as male and '2' as female. Other values are left out of
			' giNumCompetitors.
			iNumBoys = CInt(ExecuteScalar(GetConnection(gsCompFile), sSql))
			sSql = "select COUNT(*) from TCOMPETITORS where C_SEX = '2'"
			iNumGirls = CInt(ExecuteScalar(GetConnection(gsCompFile), sSql))
			giNumCompetitors = iNumBoys + iNumGirls

			Select Case True
				' gdCategoryAdder is not assigned when both sexes are present. When there are no
				' competitors of either sex, no case matches, so giCodexSex and gdCategoryAdder
				' keep their earlier values.
				Case iNumGirls > 0 And iNumBoys > 0
					' Have both competitors so no need for category adder
					giCodexSex = 3
				Case iNumGirls > 0 And iNumBoys = 0
					' Have only female so need F category adder if present
					giCodexSex = 2
					sCoef = GetParameter("COEF_WOMEN_ADDER", False)
					If IsNumeric(sCoef) Then
						' CInt rounds a fractional adder the same way as the factor above.
						gdCategoryAdder = CInt(sCoef)
					Else
						gdCategoryAdder = 0
					End If
				Case iNumGirls = 0 And iNumBoys > 0
					' Have only male so need M category adder if present
					giCodexSex = 1
					sCoef = GetParameter("COEF_MEN_ADDER", False)
					If IsNumeric(sCoef) Then
						gdCategoryAdder = CInt(sCoef)
					Else
						gdCategoryAdder = 0
					End If
			End Select

			'Get the system type to input correct penalty points formulae- either Alp or Not(U16)
			sSql = "select COUNT(*) from TCOMPETITORS where C_CATEGORY <> 'U14'"
			' Counts everyone not in category U14. Rows with a NULL category are not counted,
			' because a comparison with NULL is never true.
			giCountU16 = CInt(ExecuteScalar(GetConnection(gsCompFile), sSql))

			' Reached only when every check above has passed.
			Me.DialogResult = DialogResult.OK

		End If

	End Sub

	Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
		'Exit early - Cancel button was pressed.
		Me.DialogResult = DialogResult.Cancel
	End Sub

	''' <summary>
	''' Location and size are saved on every close, including Cancel and Abort.
	''' </summary>
	Private Sub FrmSelectEvent_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' ************************************************************************************************
		'
		' Procedure:	FrmSelectEvent_FormClosing
		'
		' Description:	This procedure saves the settings when the form is closed.
		'
		' ************************************************************************************************
		My.Settings.frmSelectLocation = Me.Location
		My.Settings.frmSelectSize = Me.Size
		My.Settings.Save()
	End Sub

#End Region ' PROCEDURES

End Class
