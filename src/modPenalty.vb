''' <summary>
''' Computes a race penalty from a competitor file and a timing file, and renders the penalty sheet
''' and the result lists as HTML pages in a WebBrowser control. SetupEventCompetitors copies each
''' competitor's data and run results into the Results table of a separate penalty database.
''' UpdateSeedpoints then adds seed points from the competitor file, and UpdateTimesAdditionOfRuns
''' derives the overall status and time. CalculateRacePoints stores places and race points for one
''' run and sex, and CalculatePenalty counts the qualifying racers, marks the best five and combines
''' the sums A, B and C into the calculated and applied penalty. Each step reads what earlier steps
''' wrote, through the Results rows, module-level globals, the gsConnection string, one shared SQL
''' builder and one shared clsResults record. DisplayPenalty, DisplayNoPenalty and DisplayResults
''' only read those rows and globals, and take their fonts, logos and header texts from parameters
''' in the competitor file.
''' </summary>
Module modPenalty
    ''' <summary>
    ''' Appended to the title of every page by GetCSS and printed at the end of every footer by
    ''' GetPageFooter, so a change here shows on each generated page.
    ''' </summary>
    Public Const gsVersion As String = "V2026.1"
    Public gbLoading As Boolean

    ''' <summary>
    ''' Path of the competitor file. GetParameter opens it on every call, and SetupEventCompetitors
    ''' and UpdateSeedpoints attach it under the names DBCOMP and DB2, so it must be set before any
    ''' of those run.
    ''' </summary>
    Public gsCompFile As String
    ''' <summary>
    ''' Path of the timing file. Only SetupEventCompetitors reads it, attaching it as DBTIME so the
    ''' run tables can be joined to the competitors.
    ''' </summary>
    Public gsTimeFile As String

    ''' <summary>
    ''' giA, giB and giC hold sums in hundredths of a point for the current penalty calculation.
    ''' </summary>
    Public giA As Integer
    Public giB As Integer
    Public giC As Integer
    ''' <summary>
    ''' Holds two different counts in turn. CheckRacers4Penalty stores the number of coded
    ''' finishers, then CheckMaxPoints replaces it with the number of seeded top-10 racers, which
    ''' SetupBest5 reads. Which meaning it has depends on which of them ran last.
    ''' </summary>
    Public giNumOfResults As Integer

    ''' <summary>
    ''' Penalty values are Decimal in points, not hundredths, which is why FormatPoints does not
    ''' divide them.
    ''' </summary>
    Public gdCalculatedPenalty As Decimal
    ''' <summary>
    ''' The calculated penalty plus the category adder, raised to gdMinPenalty when lower. GetJury
    ''' prints it with two decimals in the technical data block of every results page.
    ''' </summary>
    Public gdAppliedPenalty As Decimal
    ''' <summary>
    ''' Floor for the applied penalty. CheckMaxPoints sets it only when fewer than two seeded racers
    ''' are in the top 10, and ClearVariables does not reset it, so otherwise it keeps whatever
    ''' value it already held.
    ''' </summary>
    Public gdMinPenalty As Decimal
    ''' <summary>
    ''' Added to the calculated penalty, in points. DisplayPenalty prints it through FormatPoints,
    ''' which does not divide Decimal values, so 5 prints as 5.00.
    ''' </summary>
    Public gdCategoryAdder As Decimal
    ''' <summary>
    ''' Cap on seed points in hundredths, the same unit as rsSeedPoints. CalculateB and SetupBest5
    ''' use it as the value of a racer without usable seed points, and CheckMaxPoints derives the
    ''' minimum penalty from it.
    ''' </summary>
    Public giPointsMax As Integer

    Public gsEventID As String
    Public gsName As String
    Public gsDesc As String
    Public gsDate As String
    ''' <summary>
    ''' Number of runs, 1 or 2. It decides whether run 2 columns are copied, how the overall status
    ''' and time are formed, whether category ranks are computed and which codex the footer shows.
    ''' </summary>
    Public giNumOfRuns As Integer
    ''' <summary>
    ''' Only tested against 0, in GetPageFooter, to choose between GetCodex and GetU14Codex for
    ''' two-run races.
    ''' </summary>
    Public giCountU16 As Integer
    ''' <summary>
    ''' Divisor applied in SQL to the raw run times so that the stored times are in hundredths.
    ''' SQLite integer division drops any remainder.
    ''' </summary>
    Public giAccuracy As Integer

    ''' <summary>
    ''' The F factor of the race point formula in CalcPosn4Penalty. GetJury also prints it as "F = "
    ''' in the penalty line.
    ''' </summary>
    Public giFfactor As Integer
    Public giCodexSex As Integer
    Public giNumCompetitors As Integer

    ''' <summary>
    ''' Format name of the competitor file. It selects the seed point columns in UpdateSeedpoints
    ''' and the parameter key names read in GetJury.
    ''' </summary>
    Public gsFormatVersion As String
    ''' <summary>
    ''' Base codex printed in the footer. GetCodex and GetU14Codex derive the codex of each split
    ''' list from it.
    ''' </summary>
    Public gsCodex As String

    ''' <summary>
    ''' Passed to DisplayError so that its message names this module.
    ''' </summary>
    Private Const MODULE_NAME As String = "modPenalty"

    ''' <summary>
    ''' Win32 INI reader: it fills the StringBuilder with the value of the key, or with lpDefault
    ''' when the key or file is missing, and returns the number of characters copied.
    ''' </summary>
    Private Declare Auto Function GetPrivateProfileString Lib "kernel32.dll" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFilename As String) As Integer

    ''' <summary>
    ''' Module-wide SQL text reused by many routines, each of which assigns it afresh before use.
    ''' GetParameter and DisplayPenalty declare their own local sSQL, so calling them does not
    ''' overwrite it.
    ''' </summary>
    Private sSQL As String = ""

    ''' <summary>
    ''' This builder is shared by several routines. Each one clears it before building, so none may
    ''' call another user of it between Clear and execution.
    ''' </summary>
    Private ReadOnly sbSQL As New System.Text.StringBuilder
    ''' <summary>
    ''' This single record is shared: setMemberVariables loads a row into it and Modify writes it
    ''' back.
    ''' </summary>
    Private ReadOnly oResult As New clsResults

    ''' <summary>
    ''' Looks up the discipline key in the FIS section first, then FIS-AL. Returns 0 when neither
    ''' holds a number. Discipline codes 0 to 4 map to the DH, SG, GS, SL and SC keys.
    ''' </summary>
    Public Function GetDefaultFactor() As Integer
        ' Holds at most 100 characters. GetPrivateProfileString writes the value of the key into
        ' it and truncates anything longer.
        Dim sFactorString As New System.Text.StringBuilder(100)
        Dim sFile As String = ""
        Dim sSection As String = ""
        Dim sKey As String = ""
        Dim viFactor As Integer = 0

        ' The INI file has a fixed name inside the SKIPROFOLDER setting; no separator other than
        ' the one written here is added.
        sFile = My.Settings.SKIPROFOLDER & "\DefaultCoefficients.ini"
        sSection = "FIS"
        ' The discipline code comes from the TPARAMETERS table of the competitor file, so
        ' gsCompFile must already be set.
        Dim vsDiscipline As String = GetParameter("DISCIPLINE")
        If (vsDiscipline = "0") Then
            sKey = "DH_F"
        ElseIf (vsDiscipline = "1") Then
            sKey = "SG_F"
        ElseIf (vsDiscipline = "2") Then
            sKey = "GS_F"
        ElseIf (vsDiscipline = "3") Then
            sKey = "SL_F"
        ElseIf (vsDiscipline = "4") Then
            sKey = "SC_F"
        End If

        ' An empty default means a missing key leaves the buffer empty, which fails IsNumeric and
        ' moves the lookup on to the next section.
        Dim sDefault As String = ""
        GetPrivateProfileString(sSection, sKey, sDefault, sFactorString, sFactorString.Capacity, sFile)
        If IsNumeric(sFactorString.ToString) Then
            ' The numeric text is converted implicitly to Integer, so "1010" gives 1010.
            viFactor = sFactorString.ToString
        Else
            sSection = "FIS-AL"
            sDefault = ""
            GetPrivateProfileString(sSection, sKey, sDefault, sFactorString, sFactorString.Capacity, sFile)
            If IsNumeric(sFactorString.ToString) Then
                viFactor = sFactorString.ToString
            End If
        End If

        ' 0 is returned both when neither section has a number and when the file holds 0, so a
        ' caller cannot tell these apart.
        Return viFactor

    End Function
    ''' <summary>
    ''' The number is padded to three digits, so "7" gives Event007.scdb or Event007Ex.scdb. More
    ''' than three characters gives a negative count and New String throws.
    ''' </summary>
    Public Function GetEventFileName(vsNum As String, bExFile As Boolean) As String
        Dim sLeadingZeros As String
        Dim sFileName As String

        ' Example: "42" has length 2, so one zero is added and the name becomes Event042.scdb. A
        ' three-character number gets no zeros.
        sLeadingZeros = New String("0", 3 - Len(vsNum))
        ' The two variants differ only by Ex before the extension, and both lie directly in the
        ' EVENTSFOLDER setting.
        If (bExFile = True) Then
            sFileName = My.Settings.EVENTSFOLDER & IO.Path.DirectorySeparatorChar & "Event" & sLeadingZeros & vsNum & "Ex.scdb"
        Else
            sFileName = My.Settings.EVENTSFOLDER & IO.Path.DirectorySeparatorChar & "Event" & sLeadingZeros & vsNum & ".scdb"
        End If

        Return sFileName

    End Function
    ''' <summary>
    ''' Takes characters 6 to 8 of the name, the digits after "Event", so Event007Ex gives "007".
    ''' </summary>
    Public Function GetFileNumber(vsFile As String) As String
        ' Removing the folder and extension first lets a full path work as well as a bare file
        ' name. A name shorter than six characters gives an empty string from Mid.
        Dim sFile As String = IO.Path.GetFileNameWithoutExtension(vsFile)
        GetFileNumber = Mid(sFile, 6, 3)
    End Function
    ''' <summary>
    ''' Integer, Long and numeric string values are hundredths and are divided by 100, so 2020 gives
    ''' "20.20". Decimal values are already points, so 14 gives "14.00". Other types and non-numeric
    ''' strings return "".
    ''' </summary>
    Public Function FormatPoints(vPoints) As String
        ' Select Case True takes the first case that is True. Nothing fails every TypeOf test and
        ' reaches IsNothing.
        Select Case True
            ' Or evaluates both tests. For an Integer such as 2020, vPoints / 100 gives 20.2 and
            ' Format pads it to "20.20".
            Case (TypeOf vPoints Is Integer Or TypeOf vPoints Is Long)
                Return Format(vPoints / 100, "0.00")
            Case (TypeOf vPoints Is String)
                ' Example: "1500" passes IsNumeric, becomes 1500 and prints as "15.00".
                If IsNumeric(vPoints) Then Return Format(CInt(vPoints) / 100, "0.00")
            Case (TypeOf vPoints Is Decimal)
                ' A Decimal of 14 formats as "14.00" with no division, since Decimal values are
                ' already points.
                Return Format(vPoints, "0.00")
            Case IsNothing(vPoints)
                Return ""
            Case Else
        End Select
        ' Reached from Case Else and from a String that is not numeric, since that case has no
        ' Return of its own.
        Return ""
    End Function
    ''' <summary>
    ''' Returns the place for status 0 and DNS, DNF or DSQ for 1, 2 and 3, read from the row last
    ''' loaded into oResult. Any other status gives "".
    ''' </summary>
    Public Function FormatPosition(viRun As Integer) As String
        ' Case 1 and Case 2 read the run columns. Any other viRun, including 0, reads the overall
        ' status and place.
        Select Case viRun
            Case 1
                Select Case oResult.Run1Status
                    Case "0"
                        Return oResult.Run1Position
                    Case "1"
                        Return "DNS"
                    Case "2"
                        Return "DNF"
                    Case "3"
                        Return "DSQ"
                End Select
            Case 2
                Select Case oResult.Run2Status
                    Case "0"
                        Return oResult.Run2Position
                    Case "1"
                        Return "DNS"
                    Case "2"
                        Return "DNF"
                    Case "3"
                        Return "DSQ"
                End Select
            Case Else
                Select Case oResult.Status
                    Case "0"
                        Return oResult.Position
                    Case "1"
                        Return "DNS"
                    Case "2"
                        Return "DNF"
                    Case "3"
                        Return "DSQ"
                End Select
        End Select
        Return ""
    End Function
    ''' <summary>
    ''' Times are in hundredths. Below 6000 (one minute) the result is "ss.hh", for example 534
    ''' gives "05.34". Otherwise it is "m:ss.hh", for example 7534 gives "1:15.34".
    ''' </summary>
    Public Function FormatTime(viTime As Integer) As String
        Dim vdSec As Decimal
        Dim viMin As Integer
        Dim vsTime As String

        ' The boundary value 6000 itself takes the second branch: 60 Mod 60 gives 0 seconds and
        ' 6000 \ 100 \ 60 gives 1 minute, so it prints "1:00.00".
        If (viTime < 6000) Then
            vsTime = Format(viTime / 100, "00.00")
        Else
            ' / gives a fractional result, so Mod keeps the hundredths: 7534 / 100 = 75.34, and
            ' 75.34 Mod 60 = 15.34.
            vdSec = (viTime / 100) Mod 60
            ' Integer division twice drops the seconds: 7534 \ 100 = 75, and 75 \ 60 = 1.
            viMin = (viTime \ 100) \ 60
            ' The minutes are not padded or limited, so a time of an hour or more still prints as
            ' minutes only.
            vsTime = viMin & ":" & Format(vdSec, "00.00")

        End If

        FormatTime = vsTime
    End Function

    ''' <summary>
    ''' Converts "DD/MM/YYYY" to "YYYYMMDD" and back; a "/" decides the direction. Empty input
    ''' returns "".
    ''' </summary>
    Public Function ReverseDate(vsDate As String) As String
        If (vsDate = "") Then
            Return ""
        ElseIf (vsDate.Contains("/")) Then
            ' Characters 7 to 10, 4 to 5 and 1 to 2 are taken as year, month and day, so the input
            ' must keep a two-digit day and month.
            Return Mid(vsDate, 7, 4) & Mid(vsDate, 4, 2) & Mid(vsDate, 1, 2)
        Else
            ' In the eight-character form, characters 7 to 8 hold the day, 5 to 6 the month and 1
            ' to 4 the year.
            Return Mid(vsDate, 7, 2) & "/" & Mid(vsDate, 5, 2) & "/" & Mid(vsDate, 1, 4)
        End If

    End Function

    ''' <summary>
    ''' With Err.Number 0 only vsMessage is shown as a warning and Ex is not read. Otherwise the
    ''' exception text is shown as an error. Err is cleared afterwards so the next call starts from
    ''' 0.
    ''' </summary>
    Public Sub DisplayError(vsModule As String, vsProcedure As String,
                            Ex As Exception,
                            vsMessage As String)

        Dim sMessage As String = ""
        sMessage &= "Module:      " & vsModule & vbNewLine
        sMessage &= "Procedure: " & vsProcedure & vbNewLine & vbNewLine
        ' Inside a Catch block VB fills Err from the caught exception. Calls made from Catch
        ' therefore show the exception text as an error, while calls made outside one show only
        ' vsMessage as a warning.
        If (Err.Number = 0) Then
            sMessage &= vsMessage & vbNewLine
        Else
            sMessage &= Ex.Message & vbNewLine
            ' The extra text follows the exception message. The callers in this module pass the
            ' SQL that was being run, or an empty string.
            If (vsMessage <> "") Then sMessage &= vsMessage & vbNewLine
        End If

        If (Err.Number = 0) Then
            MsgBox(sMessage, MsgBoxStyle.Exclamation, "Warning")
        Else
            MsgBox(sMessage, MsgBoxStyle.Critical, "Error")
        End If
        Err.Clear()

    End Sub
    ''' <summary>
    ''' On cancel SelectedPath is set to "" so the caller can test for an empty path.
    ''' </summary>
    Public Sub ChooseFolder(ByRef rDialog As FolderBrowserDialog)
        With rDialog
            .Description = "Choose Default Folder"
            .ShowNewFolderButton = True
            .RootFolder = System.Environment.SpecialFolder.MyComputer
            Dim Result As DialogResult = .ShowDialog
            ' Only Cancel blanks the path. Any other result keeps the folder the user picked.
            If Result = DialogResult.Cancel Then
                rDialog.SelectedPath = ""
            End If
        End With

    End Sub

    ''' <summary>
    ''' Builds a connection string with only the Data Source key. Every database call here receives
    ''' such a string, either gsConnection or one built from gsCompFile.
    ''' </summary>
    Public Function GetConnection(sDatabase As String) As String
        Return "Data Source= " & sDatabase & ";"
    End Function

    Private Function SqlText(vsValue As String) As String
        ' Doubling single quotes keeps the value inside its SQL string literal.
        Return Replace(vsValue, "'", "''")
    End Function

    ''' <summary>
    ''' Encodes characters such as &lt;, &gt; and &amp;, so that names and other text read from the
    ''' database appear as text in the generated page and not as markup.
    ''' </summary>
    Private Function HtmlText(vsValue As String) As String
        Return System.Net.WebUtility.HtmlEncode(vsValue)
    End Function

    Private Function CssText(vsValue As String) As String
        ' Turns "<" into the CSS escape \3C so a setting cannot close the style element. The
        ' trailing space ends the escape.
        Return Replace(vsValue, "<", "\3C ")
    End Function

    ''' <summary>
    ''' Resets the file paths, event data and the A, B and C sums. The penalty values,
    ''' gdCategoryAdder and giPointsMax are not touched, so they carry over unless something else
    ''' sets them.
    ''' </summary>
    Public Sub ClearVariables()
        gsCompFile = ""
        gsTimeFile = ""
        giA = 0
        giB = 0
        giC = 0
        giNumOfResults = 0
        gsEventID = ""
        gsName = ""
        gsDesc = ""
        gsDate = ""
        giNumOfRuns = 0
        giCountU16 = 0
        giAccuracy = 0
        giFfactor = 0
        giCodexSex = 0
        giNumCompetitors = 0
        gsFormatVersion = ""
        gsCodex = ""
    End Sub

    Public Sub DeletePenaltyDB()

        ' ClearVariables empties gsCompFile and gsTimeFile, so both must be set again before the
        ' setup steps run.
        ClearVariables()

        Dim sDatabase As String
        ' No separator is added, so the two settings must join into a valid path.
        sDatabase = My.Settings.EVENTSFOLDER & My.Settings.PENALTYDB
        ' gsConnection points at the path even though the file is deleted next, so later calls
        ' reach the new database created in the same place.
        gsConnection = GetConnection(sDatabase)

        ' A missing file is skipped, so calling this twice does not throw.
        If IO.File.Exists(sDatabase) Then IO.File.Delete(sDatabase)

    End Sub
    Public Sub CreatePenaltyDB()
        Dim sDatabase As String
        ' The same two settings as in DeletePenaltyDB give the path, so delete and create act on
        ' one file.
        sDatabase = My.Settings.EVENTSFOLDER & My.Settings.PENALTYDB
        gsConnection = GetConnection(sDatabase)

        ' The file must exist and be open before the table is created in it.
        CreateDatabase(gsConnection)
        OpenConnection(gsConnection)
        oResult.CreateTable()
        ' The connection is closed again. SetupEventCompetitors and UpdateSeedpoints open it
        ' themselves.
        CloseConnection()
    End Sub
    Public Sub ResetPenaltyDB()
        ' Unlike DeletePenaltyDB this keeps the database file; only the globals are cleared and
        ' the shared record's Refresh and Delete are called.
        ClearVariables()

        oResult.Refresh()
        oResult.Delete()
    End Sub
    ''' <summary>
    ''' Fills Results with one row per competitor that has a run 1 row, taking names, codes and
    ''' categories from the competitor file and run statuses and times from the timing file.
    ''' </summary>
    Public Sub SetupEventCompetitors(ByRef prgBar As ProgressBar)
        ' This local builder hides the module-level sbSQL, so building this statement does not
        ' disturb the shared one.
        Dim sbSQL As New System.Text.StringBuilder

        Try
            OpenConnection(gsConnection)
            ' The files are attached to the open connection so the INSERT can read competitors and
            ' heat tables from other files. SqlText keeps each path inside its quotes.
            sSQL = "ATTACH DATABASE '" & SqlText(gsCompFile) & "' as 'DBCOMP'"
            ' SQLite finds an unqualified table name by searching the main database and then the
            ' attached ones in order, which lets the INSERT below name TCOMPETITORS and the heat
            ' tables without a prefix.
            ExecuteNonQuery(gsConnection, sSQL)
            sSQL = "ATTACH DATABASE '" & SqlText(gsTimeFile) & "' as 'DBTIME'"
            ExecuteNonQuery(gsConnection, sSQL)

            With sbSQL
                .Clear()
                ' INSERT without a column list fills Results by position. The order and count of
                ' these columns must match the Results table exactly.
                .Append("INSERT INTO Results SELECT	")
                .Append("COMP.C_NUM	        as rsBib, ")
                .Append("COMP.C_CODE		as rsRegno, ")
                .Append("COMP.C_LAST_NAME	as rsLastName, ")
                .Append("COMP.C_FIRST_NAME	as rsFirstName, ")
                ' Sex codes other than 1 and 2 give NULL, and such racers never match the 'M' or
                ' 'F' filters used later.
                .Append("Case COMP.C_SEX when 1 then 'M' when 2 then 'F' end as rsSex, ")
                .Append("COMP.C_YEAR	    as rsYear, ")
                .Append("COMP.C_CATEGORY    as rsCategory, ")
                .Append("COMP.C_CLUB	    as rsClub, ")
                ' A null run 1 status becomes 2, which FormatPosition prints as DNF.
                .Append("ifnull(HEAT1.C_STATUS,2) as rsRun1Status, ")
                ' SQLite divides two integers with truncation. The quotient is treated as
                ' hundredths by FormatTime and by the points formula.
                .Append("ifnull(HEAT1.C_TIME,0) / ")
                ' Example: a raw time of 601234 with giAccuracy 100 stores 6012, which FormatTime
                ' shows as "1:00.12".
                .Append(giAccuracy)
                .Append(" as rsTimeRun1, ")
                ' Every place, rank and points column starts as NULL and is filled later by the
                ' ranking and penalty steps.
                .Append("NULL as rsRun1Position, ")
                .Append("NULL as rsRun1Posn4Penalty, ")
                .Append("NULL as rsRun1RankCategory, ")
                .Append("NULL as rsRun1Points, ")
                ' With one run, the run 2 status and time stay NULL and no run 2 table is joined.
                If (giNumOfRuns > 1) Then
                    ' A racer with no run 2 row gets status 1, which prints as DNS.
                    .Append("ifnull(HEAT2.C_STATUS,1) as rsRun2Status, ")
                    .Append("ifnull(HEAT2.C_TIME,0) / ")
                    .Append(giAccuracy)
                    .Append(" as rsRun2Time, ")
                Else
                    .Append("NULL as rsRun2Status, ")
                    .Append("NULL as rsRun2Time, ")
                End If
                .Append("NULL as rsRun2Position, ")
                .Append("NULL as rsRun2Posn4Penalty, ")
                .Append("NULL as rsRun2RankCategory, ")
                .Append("NULL as rsRun2Points, ")
                ' The overall status and time are filled later by UpdateTimesAdditionOfRuns, and
                ' the seed points by UpdateSeedpoints.
                .Append("NULL as rsStatus, ")
                .Append("NULL as rsTime, ")
                .Append("NULL as rsGap, ")
                .Append("NULL as rsPosition, ")
                .Append("NULL as rsPosn4Penalty, ")
                .Append("NULL as rsRankCategory, ")
                .Append("NULL as rsRacePoints, ")
                .Append("NULL as rsBest5, ")
                .Append("NULL as rsSeedpoints ")
                .Append("FROM  TCOMPETITORS  COMP ")
                ' The single DISCIPLINE row acts only as a filter. If it is missing nothing is
                ' inserted, and duplicate rows would insert each racer more than once.
                .Append("INNER JOIN TPARAMETERS         PARAM on PARAM.C_PARAM = 'DISCIPLINE' ")
                ' The inner join leaves out racers who have no run 1 row.
                .Append("INNER JOIN TTIMEINFOS_HEAT1    HEAT1 on HEAT1.C_NUM = COMP.C_NUM ")
                If (giNumOfRuns = 2) Then
                    ' LEFT JOIN keeps racers with no run 2 row, so their status falls back to 1
                    ' above.
                    .Append("LEFT JOIN TTIMEINFOS_HEAT2 HEAT2 on HEAT2.C_NUM = COMP.C_NUM ")
                End If
            End With

            ' The whole INSERT runs as one SQLite statement, so a failure part way leaves none of
            ' its rows in Results.
            ExecuteNonQuery(gsConnection, sbSQL.ToString)
            CloseConnection()

        Catch ex As Exception
            ' The failing SQL text is shown with the error, and the connection is closed on this
            ' path as well.
            DisplayError(MODULE_NAME, "SetupEventCompetitors", ex, sbSQL.ToString)
            CloseConnection()
        End Try
    End Sub

    ''' <summary>
    ''' Sets rsSeedPoints for every Results row whose bib is in the competitor file, reading the
    ''' seed column that matches the file format and the discipline.
    ''' </summary>
    Public Sub UpdateSeedpoints()
        ' This local builder hides the module-level sbSQL, as in SetupEventCompetitors.
        Dim sbSQL As New System.Text.StringBuilder

        Try
            'Get the right seed points column in the competitors file
            Dim vsColumn() As String = {"C_I21", "C_I22", "C_I23", "C_I24", "C_I25"}

            ' Each format version keeps seed points in different columns. The five entries follow
            ' discipline codes 0 to 4, and unknown formats keep the default set.
            Select Case gsFormatVersion
                Case ("AlpV4")
                    vsColumn = {"C_I25", "C_I26", "C_I27", "C_I28", "C_I29"}
                Case ("AlpV5")
                    vsColumn = {"C_I28", "C_I29", "C_I30", "C_I31", "C_I32"}
                Case ("AlpV10")
                    vsColumn = {"C_I28", "C_I29", "C_I30", "C_I31", "C_I32"}
                Case ("AlpV11")
                    vsColumn = {"C_I29", "C_I30", "C_I31", "C_I32", "C_I33"}
                Case ("AlpV12")
                    vsColumn = {"C_I29", "C_I30", "C_I31", "C_I32", "C_I33"}
                Case Else
            End Select

            ' CInt throws if the parameter is not numeric. The Catch then reports the error before
            ' any SQL has run.
            Dim viDiscipline As Long = CInt(GetParameter("DISCIPLINE"))
            Dim vsSeedType As String

            Select Case viDiscipline
                Case 0 To 4
                    ' Example: AlpV5 with discipline 2 reads C_I30, while an unknown format with
                    ' discipline 2 reads C_I23 from the default set.
                    vsSeedType = vsColumn(viDiscipline)
                Case Else
                    vsSeedType = "99999"
            End Select

            OpenConnection(gsConnection)
            sSQL = "ATTACH DATABASE '" & SqlText(gsCompFile) & "' as 'DB2'"
            ExecuteNonQuery(gsConnection, sSQL)

            With sbSQL
                .Clear()
                ' A competitor with a null seed value gets 99999, the no-seed-points mark tested
                ' later.
                .Append("UPDATE Results SET rsSeedPoints = ")
                .Append("(SELECT ifnull(COMP.")
                ' The column name is taken from the fixed arrays above and inserted as text, since
                ' a column cannot be passed as a value.
                .Append(vsSeedType)
                .Append(",99999) ")
                .Append("FROM  DB2.TCOMPETITORS COMP ")
                .Append("WHERE rsBib = COMP.C_NUM) ")
                ' Rows whose bib has no match in the competitor file are left unchanged. Without
                ' this filter the subquery would set them to NULL.
                .Append("WHERE EXISTS (SELECT COMP.")
                .Append(vsSeedType)
                .Append(" FROM DB2.TCOMPETITORS COMP ")
                .Append("WHERE rsBib = COMP.C_NUM) ")
            End With

            ExecuteNonQuery(gsConnection, sbSQL.ToString)
            ' The attach under DB2 ends its use here; the UPDATE above names DB2.TCOMPETITORS, so
            ' the attach name and the table prefix must stay the same.
            CloseConnection()

        Catch ex As Exception
            DisplayError(MODULE_NAME, "UpdateSeedpoints", ex, sbSQL.ToString)
            CloseConnection()
        End Try
    End Sub
    ''' <summary>
    ''' Derives the overall status and time from the run columns. The run 0 rankings in
    ''' CalcPosn4Penalty and CalcPosn4All select and sort on these, so this must run before them.
    ''' </summary>
    Public Sub UpdateTimesAdditionOfRuns()
        Try
            With sbSQL
                .Clear()
                .Append("UPDATE Results Set ")
                ' Example for two runs: run 1 status 0 in 6000 and run 2 status 0 in 6100 give
                ' status 0 and 12100, shown as "2:01.00"; a run 2 status of 2 would give overall
                ' status 2.
                Select Case giNumOfRuns
                    Case 1
                        .Append("rsStatus = rsRun1Status, ")
                        ' With one run the overall result is simply the run 1 result, so the run 0
                        ' ranking works the same way for one and two runs.
                        .Append("rsTime   = rsRun1Time ")
                    Case 2
                        ' The overall status is run 1's when that is not 0, so a run 1 DNS, DNF or
                        ' DSQ stays the result. Otherwise it is run 2's.
                        .Append("rsStatus = Case When rsRun1Status = 0 Then rsRun2Status Else rsRun1Status End, ")
                        ' The summed time is only ranked when rsStatus is 0, that is, when both
                        ' runs were finished.
                        .Append("rsTime   = rsRun1Time + rsRun2Time ")

                End Select
            End With

            ExecuteNonQuery(gsConnection, sbSQL.ToString)

        Catch ex As Exception
            DisplayError(MODULE_NAME, "UpdateTimesAdditionOfRuns", ex, sbSQL.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Penalty positions must be set before CalculatePenalty, which selects on the Posn4Penalty
    ''' columns being below 11.
    ''' </summary>
    Public Sub CalculateRacePoints(viRun As Integer, vsSex As String, ByRef prgbar As ProgressBar)
        ' viRun 0 ranks on the overall columns and 1 or 2 on that run's columns. vsSex is one of
        ' the 'M' or 'F' codes written by SetupEventCompetitors.
        CalcPosn4Penalty(viRun, vsSex, prgbar)
        CalcPosn4All(viRun, vsSex, prgbar)
        ' With viRun 0 the category ranks cover racers outside U14 on the combined time; with 1 or
        ' 2 they cover only U14 racers on that run.
        If (giNumOfRuns = 2) Then
            CalcRankCategory(viRun, vsSex, prgbar)
        End If
    End Sub

    ''' <summary>
    ''' Ranks the finishers of one run (0 for overall, 1 or 2) among racers with a code and works
    ''' out their race points against the fastest of them.
    ''' </summary>
    Private Sub CalcPosn4Penalty(viRun As Integer, vsSex As String, ByRef prgbar As ProgressBar)
        Dim dt_Temp As New DataTable
        ' Counts the rows read so far, and becomes the place of the next different time.
        Dim viPosition As Integer = 0
        ' Leader's time and the divisor of the points formula. It stays 0 until the first row is
        ' read.
        Dim viBaseTime As Integer = 0
        ' Time of the previous row, compared with the current one to detect ties.
        Dim viPreviousTime As Integer = 0
        ' The place shared by equal times; the leader's is 1.
        Dim viPlace As Integer = 1
        Dim vdPointsCalc As Decimal = 0

        Try
            Select Case viRun
                Case 0
                    ' Only racers with a code are ranked for the penalty. Equal times are ordered
                    ' by higher bib first, which fixes the row order but not the shared place.
                    sSQL = "Select * FROM Results WHERE rsStatus = 0 And rsRegno <> '' AND rsSex = '" & SqlText(vsSex) & "' ORDER BY rsTime ASC, rsBib DESC"
                Case 1
                    sSQL = "SELECT * FROM Results WHERE rsRun1Status = 0 AND rsRegno <> '' AND rsSex = '" & SqlText(vsSex) & "' ORDER BY rsRun1Time ASC, rsBib DESC"
                Case 2
                    sSQL = "SELECT * FROM Results WHERE rsRun2Status = 0 AND rsRegno <> '' AND rsSex = '" & SqlText(vsSex) & "' ORDER BY rsRun2Time ASC, rsBib DESC"
            End Select

            ' All rows are read before the transaction starts, so the updates below do not change
            ' the set being looped over.
            dt_Temp = GetDataTable(gsConnection, sSQL)
            ' Every Modify for this run goes into one transaction, ended after the loop.
            BeginTransaction(gsConnection)
            For Each dr_Temp As DataRow In dt_Temp.Rows
                prgbar.PerformStep()
                With oResult
                    ' Loads the row into the shared record, which Modify writes back at the end of
                    ' the iteration, so nothing may load another row in between.
                    .setMemberVariables(dr_Temp)
                    ' A base time of 0 means no leader has been read yet. The ORDER BY makes the
                    ' first row the fastest; a row with time 0 would leave viBaseTime at 0 and
                    ' make the next row a leader as well.
                    If (viBaseTime = 0) Then
                        Select Case viRun
                            Case 0
                                viBaseTime = .Time
                                viPreviousTime = .Time
                                viPosition = 1
                                .Posn4Penalty = 1
                                ' The leader gets 0 points, since the ratio of its time to itself
                                ' is 1.
                                .RacePoints = 0
                            Case 1
                                viBaseTime = .Run1Time
                                viPreviousTime = .Run1Time
                                viPosition = 1
                                .Run1Posn4Penalty = 1
                                .Run1Points = 0
                            Case 2
                                viBaseTime = .Run2Time
                                viPreviousTime = .Run2Time
                                viPosition = 1
                                .Run2Posn4Penalty = 1
                                .Run2Points = 0
                        End Select

                    Else
                        Select Case viRun
                            Case 0
                                ' Race points = (time / leader's time - 1) x F, stored in
                                ' hundredths. Example: leader 6000, racer 6120 and F 1010 give
                                ' 0.02 x 1010 = 20.2, stored as 2020.
                                vdPointsCalc = ((.Time / viBaseTime) - 1) * giFfactor
                                ' Convert.ToInt32 rounds a half to the nearest even value, so 12.5
                                ' hundredths is stored as 12.
                                .RacePoints = Convert.ToInt32(vdPointsCalc * 100)
                                ' Equal times share a place, and the next different time skips
                                ' ahead. Example: 60.00, 60.00 and 61.00 rank 1, 1 and 3.
                                If (.Time = viPreviousTime) Then
                                    .Posn4Penalty = viPlace
                                    viPosition += 1
                                Else
                                    viPreviousTime = .Time
                                    viPosition += 1
                                    viPlace = viPosition
                                    .Posn4Penalty = viPosition
                                End If

                            Case 1
                                ' Same formula on the run 1 time, measured against the fastest run
                                ' 1 time among the coded racers.
                                vdPointsCalc = ((.Run1Time / viBaseTime) - 1) * giFfactor
                                .Run1Points = Convert.ToInt32(vdPointsCalc * 100)
                                If (.Run1Time = viPreviousTime) Then
                                    .Run1Posn4Penalty = viPlace
                                    viPosition += 1
                                Else
                                    viPreviousTime = .Run1Time
                                    viPosition += 1
                                    viPlace = viPosition
                                    .Run1Posn4Penalty = viPosition
                                End If

                            Case 2
                                vdPointsCalc = ((.Run2Time / viBaseTime) - 1) * giFfactor
                                .Run2Points = Convert.ToInt32(vdPointsCalc * 100)
                                If (.Run2Time = viPreviousTime) Then
                                    .Run2Posn4Penalty = viPlace
                                    viPosition += 1
                                Else
                                    viPreviousTime = .Run2Time
                                    viPosition += 1
                                    viPlace = viPosition
                                    .Run2Posn4Penalty = viPosition
                                End If
                        End Select
                    End If

                    ' Every row is written back, the leader included, inside the open transaction.
                    .Modify()

                End With
            Next
            EndTransaction()

        Catch ex As Exception
            ' An empty message is passed, so only the exception text is shown.
            DisplayError(MODULE_NAME, "CalcPosn4Penalty", ex, "")
        Finally
            ' The table is disposed whether or not the loop failed.
            dt_Temp.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Ranks every finisher of the run, with or without a code. Only the overall ranking fills
    ''' rsGap with other values than 0.
    ''' </summary>
    Private Sub CalcPosn4All(viRun As Integer, vsSex As String, ByRef prgbar As ProgressBar)

        Dim dt_Temp As New DataTable
        Dim viPosition As Integer = 0
        Dim viBaseTime As Integer = 0
        Dim viPreviousTime As Integer = 0
        Dim viPlace As Integer = 1

        Try
            Select Case viRun
                Case 0
                    ' There is no rsRegno filter here, so racers without a code take places too,
                    ' and a coded racer can hold a different number here than in Posn4Penalty.
                    sSQL = "SELECT * FROM Results WHERE rsStatus = 0 AND rsSex = '" & SqlText(vsSex) & "' ORDER BY rsTime ASC, rsBib DESC "
                Case 1
                    sSQL = "SELECT * FROM Results WHERE rsRun1Status = 0 AND rsSex = '" & SqlText(vsSex) & "' ORDER BY rsRun1Time ASC, rsBib DESC "
                Case 2
                    sSQL = "SELECT * FROM Results WHERE rsRun2Status = 0 AND rsSex = '" & SqlText(vsSex) & "' ORDER BY rsRun2Time ASC, rsBib DESC "
            End Select

            dt_Temp = GetDataTable(gsConnection, sSQL)
            BeginTransaction(gsConnection)
            For Each dr_Temp As DataRow In dt_Temp.Rows
                prgbar.PerformStep()
                With oResult
                    .setMemberVariables(dr_Temp)
                    If (viBaseTime = 0) Then
                        Select Case viRun
                            Case 0
                                viBaseTime = .Time
                                viPreviousTime = .Time
                                viPosition = 1
                                .Position = 1
                                .Gap = 0
                            Case 1
                                viBaseTime = .Run1Time
                                viPreviousTime = .Run1Time
                                viPosition = 1
                                .Run1Position = 1
                                .Gap = 0
                            Case 2
                                viBaseTime = .Run2Time
                                viPreviousTime = .Run2Time
                                viPosition = 1
                                .Run2Position = 1
                                .Gap = 0
                        End Select
                    Else
                        Select Case viRun
                            Case 0
                                ' The gap is in hundredths behind the leader and is printed
                                ' through FormatTime.
                                .Gap = .Time - viBaseTime
                                ' Example: a leader at 6000 and a racer at 6150 give a gap of 150,
                                ' printed by FormatTime as "01.50".
                                If (.Time = viPreviousTime) Then
                                    .Position = viPlace
                                    viPosition += 1
                                Else
                                    viPreviousTime = .Time
                                    viPosition += 1
                                    viPlace = viPosition
                                    .Position = viPosition
                                End If

                            Case 1
                                If (.Run1Time = viPreviousTime) Then
                                    .Run1Position = viPlace
                                    viPosition += 1
                                Else
                                    viPreviousTime = .Run1Time
                                    viPosition += 1
                                    viPlace = viPosition
                                    .Run1Position = viPosition
                                End If

                            Case 2
                                If (.Run2Time = viPreviousTime) Then
                                    .Run2Position = viPlace
                                    viPosition += 1
                                Else
                                    viPreviousTime = .Run2Time
                                    viPosition += 1
                                    viPlace = viPosition
                                    .Run2Position = viPosition
                                End If
                        End Select
                    End If

                    .Modify()

                End With
            Next
            EndTransaction()

        Catch ex As Exception
            DisplayError(MODULE_NAME, "CalcPosn4All", ex, "")
        Finally
            dt_Temp.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Only called for two-run races. Ties are placed the same way as in CalcPosn4Penalty.
    ''' </summary>
    Private Sub CalcRankCategory(viRun As Integer, vsSex As String, ByRef prgbar As ProgressBar)
        Dim dt_Temp As New DataTable
        Dim viPosition As Integer = 0
        ' Used here only to tell the first row from the rest, since no points are computed.
        Dim viBaseTime As Integer = 0
        Dim viPreviousTime As Integer = 0
        Dim viPlace As Integer = 1

        Try
            Select Case viRun
                Case 0
                    ' Overall category ranks leave out U14, while the run 1 and run 2 ranks cover
                    ' only U14. These match display types 6, 4 and 5 of DisplayResults.
                    sSQL = "SELECT * FROM Results WHERE rsStatus = 0 And rsCategory <> 'U14' AND rsSex = '" & SqlText(vsSex) & "' ORDER BY rsTime ASC, rsBib DESC "
                Case 1
                    sSQL = "SELECT * FROM Results WHERE rsRun1Status = 0 And rsCategory = 'U14' AND rsSex = '" & SqlText(vsSex) & "' ORDER BY rsRun1Time ASC, rsBib DESC "
                Case 2
                    sSQL = "SELECT * FROM Results WHERE rsRun2Status = 0 And rsCategory = 'U14' AND rsSex = '" & SqlText(vsSex) & "' ORDER BY rsRun2Time ASC, rsBib DESC "
            End Select

            dt_Temp = GetDataTable(gsConnection, sSQL)
            BeginTransaction(gsConnection)
            For Each dr_Temp As DataRow In dt_Temp.Rows
                prgbar.PerformStep()
                With oResult
                    .setMemberVariables(dr_Temp)
                    If (viBaseTime = 0) Then
                        Select Case viRun
                            Case 0
                                viBaseTime = .Time
                                viPreviousTime = .Time
                                viPosition = 1
                                .RankCategory = 1
                            Case 1
                                viBaseTime = .Run1Time
                                viPreviousTime = .Run1Time
                                viPosition = 1
                                .Run1RankCategory = 1
                            Case 2
                                viBaseTime = .Run2Time
                                viPreviousTime = .Run2Time
                                viPosition = 1
                                .Run2RankCategory = 1
                        End Select
                    Else
                        Select Case viRun

                            Case 0
                                If (.Time = viPreviousTime) Then
                                    .RankCategory = viPlace
                                    viPosition += 1
                                Else
                                    viPreviousTime = .Time
                                    viPosition += 1
                                    viPlace = viPosition
                                    .RankCategory = viPosition
                                End If

                            Case 1
                                If (.Run1Time = viPreviousTime) Then
                                    .Run1RankCategory = viPlace
                                    viPosition += 1
                                Else
                                    viPreviousTime = .Run1Time
                                    viPosition += 1
                                    viPlace = viPosition
                                    .Run1RankCategory = viPosition
                                End If

                            Case 2
                                If (.Run2Time = viPreviousTime) Then
                                    .Run2RankCategory = viPlace
                                    viPosition += 1
                                Else
                                    viPreviousTime = .Run2Time
                                    viPosition += 1
                                    viPlace = viPosition
                                    .Run2RankCategory = viPosition
                                End If
                        End Select
                    End If

                    .Modify()

                End With
            Next
            EndTransaction()

        Catch ex As Exception
            DisplayError(MODULE_NAME, "CalcRankCategory", ex, "")
        Finally
            dt_Temp.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' vsSex picks the racers and viRun the columns: 0 overall, or 1 or 2 for a single run. The
    ''' outcome is left in giA, giB, giC and the two penalty globals for the caller and the pages.
    ''' </summary>
    Public Sub CalculatePenalty(viRun As Integer, vsSex As String, ByRef rbValidPenalty As Boolean,
                                ByRef prgBar As ProgressBar)

        prgBar.PerformStep()
        ' Stores the number of coded finishers for this run and sex in giNumOfResults, which the
        ' test below reads.
        CheckRacers4Penalty(vsSex, viRun)
        ' With fewer than five finishers holding a code, no penalty is worked out. rbValidPenalty
        ' is only ever cleared here, so the caller must set it True beforehand.
        If (giNumOfResults < 5) Then
            rbValidPenalty = False
            ' Both penalties are zeroed, so pages built afterwards print 0.00 for them.
            gdCalculatedPenalty = 0
            gdAppliedPenalty = 0
        Else
            prgBar.PerformStep()
            ' CheckMaxPoints overwrites giNumOfResults with the count of top-10 racers whose seed
            ' points are within giPointsMax. SetupBest5 reads that count, so this call must come
            ' after CheckRacers4Penalty and before SetupBest5.
            CheckMaxPoints(vsSex, viRun)
            ' These are reset here because CalculateB adds into giB rather than assigning it.
            ' CalculateA and CalculateC assign their totals directly.
            giA = 0
            giB = 0
            giC = 0
            prgBar.PerformStep()
            CalculateB(vsSex, viRun)
            prgBar.PerformStep()
            ' SetupBest5 must run before CalculateA and CalculateC. Both of those sum only the
            ' rows it has marked with rsBest5 below 99000.
            SetupBest5(vsSex, viRun)
            prgBar.PerformStep()
            ' CalculateA takes no run number; it sums whatever rsBest5 marks SetupBest5 has just
            ' set for this run.
            CalculateA(vsSex)
            prgBar.PerformStep()
            CalculateC(vsSex, viRun)
            ' A, B and C are sums in hundredths of a point and the sheet formula divides by 10, so
            ' the total divisor is 1000. Example: A 10000 + B 9000 - C 5000 = 14000, which gives a
            ' calculated penalty of 14.00.
            gdCalculatedPenalty = (giA + giB - giC) / 1000
            ' The category adder goes on top of the calculated value. The result is then raised to
            ' gdMinPenalty if lower, so the applied penalty never falls below the minimum.
            gdAppliedPenalty = gdCalculatedPenalty + gdCategoryAdder
            ' Example: a calculated 14.00 with an adder of 0 and a minimum of 15.00 gives an
            ' applied penalty of 15.00.
            If (gdAppliedPenalty < gdMinPenalty) Then gdAppliedPenalty = gdMinPenalty
        End If
    End Sub
    ''' <summary>
    ''' Counts the finishers with a code for the run and sex. On failure the assignment is skipped,
    ''' so giNumOfResults keeps its earlier value.
    ''' </summary>
    Private Sub CheckRacers4Penalty(vsSex As String, viRun As Integer)
        Try
            Select Case viRun
                Case 0
                    sSQL = "SELECT COUNT(*) from Results WHERE rsRegno <> '' AND rsStatus = 0 AND rsSex = '" & SqlText(vsSex) & "' "
                Case 1
                    sSQL = "SELECT COUNT(*) from Results WHERE rsRegno <> '' AND rsRun1Status = 0 AND rsSex = '" & SqlText(vsSex) & "' "
                Case 2
                    sSQL = "SELECT COUNT(*) from Results WHERE rsRegno <> '' AND rsRun2Status = 0 AND rsSex = '" & SqlText(vsSex) & "' "
            End Select
            giNumOfResults = ExecuteScalar(gsConnection, sSQL)

        Catch ex As Exception
            DisplayError(MODULE_NAME, "CheckRacers4Penalty", ex, sSQL)
        End Try
    End Sub

    ''' <summary>
    ''' Counts coded racers placed in the top 10 of the penalty ranking whose seed points are within
    ''' giPointsMax. Tied places can put more than ten racers below place 11; for example two racers
    ''' sharing place 10 are both counted.
    ''' </summary>
    Public Sub CheckMaxPoints(vsSex As String, viRun As Integer)
        Try
            With sbSQL
                .Clear()
                .Append("SELECT COUNT(*) from Results WHERE rsRegno <> '' ")
                Select Case viRun
                    Case 0
                        ' The place filter relies on CalcPosn4Penalty having run for the same run
                        ' and sex.
                        .Append("AND rsStatus = 0 AND rsPosn4Penalty < 11 ")
                    Case 1
                        .Append("AND rsRun1Status = 0 AND rsRun1Posn4Penalty < 11 ")
                    Case 2
                        .Append("AND rsRun2Status = 0 AND rsRun2Posn4Penalty < 11 ")
                End Select
                .Append("And rsSex = '")
                .Append(SqlText(vsSex))
                .Append("' ")
                .Append("And rsSeedPoints <= '")
                .Append(giPointsMax)
                .Append("' ")
            End With
            giNumOfResults = ExecuteScalar(gsConnection, sbSQL.ToString)
            If (giNumOfResults < 2) Then
                ' With fewer than two such racers, the minimum penalty becomes 0.75 x giPointsMax
                ' in points, for example 120.00 for a giPointsMax of 16000. It is also shown on
                ' the main form.
                gdMinPenalty = 0.75 * giPointsMax / 100
                ' The new minimum is also written into the TxtMinPenalty box on the main form.
                FrmMain.TxtMinPenalty.Text = gdMinPenalty
            End If

        Catch ex As Exception
            DisplayError(MODULE_NAME, "CheckMaxPoints", ex, sbSQL.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Adds up to five of the lowest seed values among coded racers who started into giB, each
    ''' capped at giPointsMax.
    ''' </summary>
    Private Sub CalculateB(vsSex As String, viRun As Integer)

        Dim dt_Temp As New DataTable
        Dim viPoints As Integer

        With sbSQL
            .Clear()
            ' The outer SELECT only wraps the ordered and limited inner query.
            .Append("SELECT rsSeedPoints FROM ")
            .Append("  ( SELECT rsSeedPoints FROM Results WHERE rsRegno  <> '' AND rsSex = '")
            .Append(SqlText(vsSex))
            .Append("' ")
            Select Case viRun
                Case 0
                    ' Non-starters (status 1) are left out. Overall uses the run 1 status, so a
                    ' racer who did not start run 1 is not counted.
                    .Append(" and rsRun1Status <> 1 ")
                Case 1
                    .Append(" and rsRun1Status <> 1 ")
                Case 2
                    .Append(" and rsRun2Status <> 1 ")
            End Select
            ' Ascending order puts the lowest seed values first. Fewer than five qualifying racers
            ' give a sum of fewer values.
            .Append("    ORDER BY rsSeedPoints LIMIT 5")
            .Append("  ) ")
        End With
        dt_Temp = GetDataTable(gsConnection, sbSQL.ToString)

        For Each dr_Temp As DataRow In dt_Temp.Rows
            ' The text of the value is converted to Integer for the cap and the sum.
            viPoints = dr_Temp.Item(0).ToString
            ' Each value is capped at giPointsMax, so the 99999 mark counts as giPointsMax.
            ' Example: 1500, 2000, 2500, 99999 and 99999 with a maximum of 16000 give B = 38000.
            If (viPoints > giPointsMax) Then viPoints = giPointsMax
            giB += viPoints
        Next

    End Sub
    ''' <summary>
    ''' Decides which racers count toward A and C by setting rsBest5 to their seed points and every
    ''' other row to 99999. It may first raise some unseeded top-10 racers to giPointsMax so that
    ''' five values can take part.
    ''' </summary>
    Private Sub SetupBest5(vsSex As String, viRun As Integer)

        Dim dt_Temp As New DataTable
        ' Number of rows currently marked, trimmed back to five at the end.
        Dim viCountBest5 As Integer = 0
        Dim viCountSeed5 As Integer = 0

        ' This is the number of unseeded top-10 racers to fill in so that five values take part: 5
        ' minus the count from CheckMaxPoints, never below 0. Example: 3 seeded racers in the top
        ' 10 gives 2.
        Select Case giNumOfResults
            Case 0
                viCountSeed5 = 5
            Case 1
                viCountSeed5 = 4
            Case 2
                viCountSeed5 = 3
            Case 3
                viCountSeed5 = 2
            Case 4
                viCountSeed5 = 1
            Case Else
                viCountSeed5 = 0
        End Select

        If (viCountSeed5 > 0) Then
            ' Counts how many unseeded racers have been raised so far.
            Dim viCount As Integer = 0
            With sbSQL
                .Clear()
                .Append("SELECT * from Results WHERE  rsSex = '")
                .Append(SqlText(vsSex))
                .Append("' ")
                Select Case viRun
                    Case 0
                        .Append("AND rsPosn4Penalty < 11 AND rsStatus = 0 ORDER BY rsPosn4Penalty DESC")
                    Case 1
                        .Append("AND rsRun1Posn4Penalty < 11 AND rsRun1Status = 0 ORDER BY rsRun1Posn4Penalty DESC ")
                    Case 2
                        .Append("AND rsRun2Posn4Penalty < 11 AND rsRun2Status = 0 ORDER BY rsRun2Posn4Penalty DESC ")
                End Select
            End With

            ' Rows come worst penalty position first, so the lowest placed unseeded racers are the
            ' ones given giPointsMax.
            dt_Temp = GetDataTable(gsConnection, sbSQL.ToString)
            ' The raises below go into one transaction, ended after the loop.
            BeginTransaction(gsConnection)
            Dim dr_Temp As DataRow
            For Each dr_Temp In dt_Temp.Rows
                ' Once viCountSeed5 rows have been raised, later rows are still read but left
                ' alone.
                If viCountSeed5 > viCount Then
                    With oResult
                        .setMemberVariables(dr_Temp)
                        ' Seed points of 99900 or more mean no seed value. Only those rows are
                        ' raised to giPointsMax and counted, and no more than viCountSeed5 are
                        ' changed.
                        If (.SeedPoints < 99900) Then
                        Else
                            ' The raised value is stored in rsSeedPoints itself. It is below
                            ' 99000, so these racers qualify in the marking UPDATE below, and
                            ' DisplayPenalty later shows giPointsMax in their FIS Points column.
                            .SeedPoints = giPointsMax
                            viCount += 1
                            .Modify()
                        End If
                    End With
                End If
            Next dr_Temp
            EndTransaction()
        End If

        ' Every row is reset to the 99999 mark first, so marks from an earlier calculation do not
        ' count toward A and C.
        sSQL = "UPDATE Results set rsBest5 = 99999 "
        ExecuteNonQuery(gsConnection, sSQL)

        With sbSQL
            .Clear()
            Select Case viRun
                Case 0
                    ' The IN test matches on the seed value, not on the row. Racers who share one
                    ' of the five lowest values are all marked, so more than five rows can end up
                    ' below 99000.
                    .Append("UPDATE Results SET rsBest5 = rsSeedPoints WHERE rsPosn4Penalty < 11 ")
                    .Append("AND rsSeedPoints IN ")
                    .Append("  (SELECT rsSeedPoints FROM Results WHERE rsSex = '")
                    .Append(SqlText(vsSex))
                    .Append("' ")
                    .Append("   AND    rsSeedPoints < 99000 AND rsRegno <> '' ")
                    .Append("   AND    rsPosn4Penalty < 11  AND rsStatus = 0 ")
                    .Append("   ORDER BY rsSeedPoints LIMIT 5)")
                Case 1
                    .Append("UPDATE Results SET rsBest5 = rsSeedPoints WHERE rsRun1Posn4Penalty < 11 ")
                    .Append("And rsSeedPoints In ")
                    .Append("  (Select rsSeedPoints FROM Results WHERE rsSex = '")
                    .Append(SqlText(vsSex))
                    .Append("' ")
                    .Append("   AND    rsSeedPoints < 99000    AND rsRegno <> '' ")
                    .Append("   AND    rsRun1Posn4Penalty < 11 AND rsRun1Status = 0 ")
                    .Append("   ORDER BY rsSeedPoints LIMIT 5)")
                Case 2
                    .Append("UPDATE Results SET rsBest5 = rsSeedPoints WHERE rsRun2Posn4Penalty < 11 ")
                    .Append("AND rsSeedPoints IN ")
                    .Append("  (SELECT rsSeedPoints FROM Results WHERE rsSex = '")
                    .Append(SqlText(vsSex))
                    .Append("' ")
                    .Append("   AND   rsSeedPoints < 99000    AND rsRegno <> '' ")
                    .Append("   AND   rsRun2Posn4Penalty < 11 AND rsRun2Status = 0 ")
                    .Append("   ORDER BY rsSeedPoints LIMIT 5)")
            End Select

        End With
        ' Example: top-10 seed values 1500, 2000, 2000, 2500 and 3000 mark five rows; if a sixth
        ' top-10 racer also had 3000, the IN test would mark six rows.
        ExecuteNonQuery(gsConnection, sbSQL.ToString)

        sbSQL.Clear()
        ' The count has no sex filter and relies on the reset above, which set every row to 99999
        ' before the marking.
        sbSQL.Append("SELECT COUNT(rsBest5) FROM Results WHERE rsBest5 < 99000  ")
        viCountBest5 = ExecuteScalar(gsConnection, sbSQL.ToString)

        ' This trims the marked rows back to five by unmarking the highest rsBest5 values first.
        ' Example: seven marked rows lose the two with the largest seed points.
        If (viCountBest5 > 5) Then
            sbSQL.Clear()
            ' Descending order visits the largest marked values first, so the five smallest stay
            ' marked.
            sbSQL.Append("SELECT * FROM Results WHERE rsBest5 < 99000 ORDER BY rsBest5 DESC")
            dt_Temp = GetDataTable(gsConnection, sbSQL.ToString)
            BeginTransaction(gsConnection)
            Dim dr_Temp As DataRow
            For Each dr_Temp In dt_Temp.Rows
                If (viCountBest5 > 5) Then
                    With oResult
                        .setMemberVariables(dr_Temp)
                        .Best5 = 99999
                        viCountBest5 -= 1
                        .Modify()
                    End With
                End If
            Next dr_Temp
            EndTransaction()
        End If

    End Sub

    Public Sub CalculateA(vsSex As String)
        Try
            ' A is the sum of the values SetupBest5 left marked below 99000, in hundredths.
            sSQL = "SELECT SUM(rsBest5) from Results WHERE rsRegno <> '' AND rsBest5 < 99000 AND rsSex = '" & SqlText(vsSex) & "' "
            ' Example: marks of 1500, 2000, 2500, 16000 and 16000 give giA = 38000.
            giA = ExecuteScalar(gsConnection, sSQL)

        Catch ex As Exception
            DisplayError(MODULE_NAME, "CalculateA", ex, sSQL)
        End Try
    End Sub

    ''' <summary>
    ''' Sums the race points of the marked racers for the chosen run into giC, in hundredths.
    ''' </summary>
    Public Sub CalculateC(vsSex As String, viRun As Integer)
        Try
            Select Case viRun
                Case 0
                    ' C is the race points of the same marked rows, in hundredths.
                    sSQL = "SELECT SUM(rsRacePoints) from Results WHERE rsRegno <> '' AND rsBest5 < 99000 AND rsSex = '" & SqlText(vsSex) & "' "
                Case 1
                    sSQL = "SELECT SUM(rsRun1Points) from Results WHERE rsRegno <> '' AND rsBest5 < 99000 AND rsSex = '" & SqlText(vsSex) & "' "
                Case 2
                    sSQL = "SELECT SUM(rsRun2Points) from Results WHERE rsRegno <> '' AND rsBest5 < 99000 AND rsSex = '" & SqlText(vsSex) & "' "
            End Select
            ' Example: marked racers with 2020, 0, 1500, 3100 and 4000 race points give giC =
            ' 10620.
            giC = ExecuteScalar(gsConnection, sSQL)

        Catch ex As Exception
            DisplayError(MODULE_NAME, "CalculateC", ex, sSQL)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the penalty sheet as one HTML string: the coded top ten with their marks and race
    ''' points, the best five seeds at the start, then the A, B and C totals and the penalties. It
    ''' only reads Results and the globals, so CalculatePenalty must have run for the same sex and
    ''' run.
    ''' </summary>
    Public Sub DisplayPenalty(ByRef robjBrowser As WebBrowser, vsSex As String, viRun As Integer, vsHeaderText As String, ByRef prgBar As ProgressBar)

        Dim dt_Temp As DataTable

        ' 60000 is only the starting capacity; the builder grows if the page is longer.
        Dim sbOutput As New System.Text.StringBuilder(60000)
        ' This local sSQL hides the module-level one.
        Dim sSQL As String = ""
        With sbOutput
            prgBar.PerformStep()
            .Append(GetCSS("Penalty Calculation "))
            .Append("<body style=""width:900px"">")
            ' GetLogos advances the progress bar itself, once for each of its eight logo slots.
            .Append(GetLogos(prgBar))
            prgBar.PerformStep()
            .Append(GetPageHeader(vsHeaderText))
            prgBar.PerformStep()
            .Append("<table border=""0"" cellpadding=""1"" cellspacing=""0"">")
            .Append("<tr>")
            .Append("  <td class=""rank"">Rank</td>")
            .Append("  <td class=""rank"">Bib</td> ")
            .Append("  <td class=""rank"">Code</td> ")
            .Append("  <td class=""name"">Name</td> ")
            .Append("  <td class=""rank"">Category</td>")
            .Append("  <td class=""points"">FIS Points</td> ")
            .Append("  <td class=""points"">Best 5</td> ")
            .Append("  <td class=""points"">Race Points</td> ")
            .Append("</tr>")
            .Append("<tr> <td>&nbsp;</td> </tr>")
            .Append("<tr> <td colspan=""4"">Best 10 at finish</td> </tr>")

            prgBar.PerformStep()
            ' The ranking list covers coded racers only, the same set that CalcPosn4Penalty
            ' ranked.
            sSQL = "SELECT * FROM Results WHERE  rsSex = '" & SqlText(vsSex) & "' AND rsRegno <> '' "
            Select Case viRun
                Case 0
                    ' Tied places can return more than ten rows here.
                    sSQL &= " AND rsStatus = 0 AND rsPosn4Penalty BETWEEN 1 AND 10 ORDER BY rsPosn4Penalty ASC, rsBib DESC "
                Case 1
                    sSQL &= " AND rsRun1Status = 0 AND rsRun1Posn4Penalty BETWEEN 1 AND 10 ORDER BY rsRun1Posn4Penalty ASC, rsBib DESC"
                Case 2
                    sSQL &= " AND rsRun2Status = 0 AND rsRun2Posn4Penalty BETWEEN 1 AND 10 ORDER BY rsRun2Posn4Penalty ASC, rsBib DESC"
            End Select
            dt_Temp = GetDataTable(gsConnection, sSQL)
            Dim dr As DataRow
            For Each dr In dt_Temp.Rows
                prgBar.PerformStep()
                oResult.setMemberVariables(dr)

                .Append("<tr>")
                Select Case viRun
                    Case 0
                        .Append("  <td class=""rank"">")
                        ' The rank column shows the penalty position, which ranks coded racers
                        ' only, so uncoded racers leave no gaps in these numbers.
                        .Append(oResult.Posn4Penalty)
                        .Append("</td>")
                    Case 1
                        .Append("  <td class=""rank"">")
                        .Append(oResult.Run1Posn4Penalty)
                        .Append("</td>")
                    Case 2
                        .Append("  <td class=""rank"">")
                        .Append(oResult.Run2Posn4Penalty)
                        .Append("</td>")
                End Select
                .Append("  <td class=""rank"">")
                .Append(HtmlText(oResult.Bib))
                .Append("</td> ")
                .Append("  <td class=""rank"">")
                .Append(HtmlText(oResult.Regno))
                .Append("</td> ")
                .Append("  <td class=""name"">")
                .Append(HtmlText(oResult.LastName))
                .Append(" ")
                .Append(HtmlText(oResult.FirstName))
                .Append("</td> ")
                .Append("  <td class=""rank"">")
                .Append(HtmlText(oResult.Category))
                .Append("</td> ")
                .Append("  <td class=""points"">")
                .Append(FormatPoints(oResult.SeedPoints) & "</td> ")

                ' Best5 below 99900 marks a racer who is counted in A and C. The others show
                ' dashes.
                If (oResult.Best5 < 99900) Then
                    .Append("<td class=""points"">")
                    .Append(FormatPoints(oResult.Best5))
                    .Append("</td> ")
                    Select Case viRun
                        Case 0
                            .Append("<td class=""points"">")
                            .Append(FormatPoints(oResult.RacePoints))
                            .Append("</td> ")
                        Case 1
                            .Append("<td class=""points"">")
                            .Append(FormatPoints(oResult.Run1Points))
                            .Append("</td> ")
                        Case 2
                            .Append("<td class=""points"">")
                            .Append(FormatPoints(oResult.Run2Points))
                            .Append("</td> ")
                    End Select
                Else
                    .Append("<td class=""points""> - </td> ")
                    .Append("<td class=""points""> - </td> ")
                End If
                .Append("</tr>")
            Next

            prgBar.PerformStep()
            .Append("<tr> <td>&nbsp;</td> </tr>")
            .Append("<tr> <td colspan=""4"">Best 5 at start</td> </tr>")
            Select Case viRun
                Case 0
                    ' Overall uses the run 1 start status, as CalculateB does, so this list
                    ' matches the values summed into B.
                    sSQL = "SELECT * FROM Results where rsSex = '" & SqlText(vsSex) & "' and rsRun1Status <> '1' ORDER BY rsSeedPoints LIMIT 5"
                Case 1
                    sSQL = "SELECT * FROM Results where rsSex = '" & SqlText(vsSex) & "' and rsRun1Status <> '1' ORDER BY rsSeedPoints LIMIT 5"
                Case 2
                    sSQL = "SELECT * FROM Results where rsSex = '" & SqlText(vsSex) & "' and rsRun2Status <> '1' ORDER BY rsSeedPoints LIMIT 5"
            End Select
            dt_Temp = GetDataTable(gsConnection, sSQL)

            For Each dr In dt_Temp.Rows
                prgBar.PerformStep()
                oResult.setMemberVariables(dr)

                .Append("<tr>")
                .Append("  <td class=""rank"">")
                ' FormatPosition reads oResult, so it must follow setMemberVariables for the same
                ' row.
                .Append(FormatPosition(viRun))
                .Append("</td>")
                .Append("  <td class=""rank"">")
                .Append(HtmlText(oResult.Bib))
                .Append("</td> ")
                .Append("  <td class=""rank"">")
                .Append(HtmlText(oResult.Regno))
                .Append("</td> ")
                .Append("  <td class=""name"">")
                .Append(HtmlText(oResult.LastName))
                .Append(" ")
                .Append(HtmlText(oResult.FirstName))
                .Append("</td> ")
                .Append("  <td class=""rank"">")
                .Append(HtmlText(oResult.Category))
                .Append("</td> ")
                .Append("  <td class=""points"">")
                .Append(FormatPoints(oResult.SeedPoints))
                .Append("</td> ")
                .Append("</tr>")

            Next

            prgBar.PerformStep()
            .Append("<tr> <td>&nbsp;</td> </tr>")
            .Append("<tr> <td colspan=""5"">TOTAL</td> </tr>")
            ' Example: A 10000, B 9000 and C 5000 print as 100.00, 90.00 and 50.00, and the
            ' formula line then reads 140.00 / 10 beside 14.00.
            .Append("<tr>")
            .Append("  <td colspan=""5"">(B) List points of best 5 at start</td>")
            .Append("  <td class=""points"" >")
            .Append(FormatPoints(giB))
            .Append("</td>")
            .Append("</tr>")
            .Append("<tr>")
            .Append("  <td colspan=""6"">(A) List points of the best 5 to finish in top 10</td> ")
            .Append("  <td class=""points"" > ")
            .Append(FormatPoints(giA))
            .Append("</td>")
            .Append("</tr>")
            .Append("<tr>")
            .Append("  <td colspan=""7"">(C) Race points of corresponding competitors</td>")
            .Append("  <td class=""points"" >")
            .Append(FormatPoints(giC))
            .Append("</td>")
            .Append("</tr>")
            .Append("<tr> <td>&nbsp;</td> </tr>")

            prgBar.PerformStep()
            .Append("<tr>")
            .Append("  <td colspan=""5""> Calculated penalty(A + B - C) = ")
            ' The sum is in hundredths. FormatPoints shows it in points and the text divides by
            ' 10, which matches gdCalculatedPenalty.
            .Append(FormatPoints(giA + giB - giC))
            .Append(" / 10</td>")
            .Append("  <td class=""points"" > ")
            .Append(FormatPoints(gdCalculatedPenalty))
            .Append("</td>")
            .Append("</tr>")

            .Append("<tr>")
            .Append("  <td colspan=""5""> Correction value(Z)</td>")
            ' The correction value is always printed as 0.00 and is not part of the sum.
            .Append("  <td class=""points"" > 0.00 </td>")
            .Append("</tr>")

            .Append("<tr>")
            .Append("  <td colspan=""5""> Category adder</td>")
            .Append("  <td class=""points"" >")
            .Append(FormatPoints(gdCategoryAdder))
            .Append("</td>")
            .Append("</tr>")

            .Append("<tr>")
            .Append("  <td colspan=""5""> Applied penalty</td> ")
            .Append("  <td class=""points"" >")
            .Append(FormatPoints(gdAppliedPenalty))
            .Append("</td>")
            ' When the adder or the minimum changed the result, the calculated value is shown
            ' beside it in parentheses.
            If (gdCalculatedPenalty <> gdAppliedPenalty) Then
                .Append("  <td class=""points"" > (")
                .Append(FormatPoints(gdCalculatedPenalty))
                .Append(")</td>")
            End If
            .Append("</tr>")

            .Append("</table>")

            prgBar.PerformStep()
            .Append("<p>&nbsp;</p>")
            .Append("<p>The Technical Delegate</p>")

            ' GetPageFooter(1) leaves the codex unchanged, since GetCodex and GetU14Codex only
            ' alter it for display types above 3.
            .Append(GetPageFooter(1))
            ' Closes the content div opened by GetPageHeader.
            .Append("</div>")
            .Append("</body>")
            .Append("</html>")

        End With

        ' Assigning DocumentText makes the WebBrowser load the page from the string.
        robjBrowser.DocumentText = sbOutput.ToString

    End Sub

    ''' <summary>
    ''' A short page with only a heading and the footer, without logos, event header or table.
    ''' </summary>
    Public Sub DisplayNoPenalty(ByRef robjBrowser As WebBrowser, ByRef prgBar As ProgressBar)
        Dim sbOutput As New System.Text.StringBuilder(60000)

        With sbOutput
            prgBar.PerformStep()
            .Append(GetCSS("Penalty Calculation"))
            .Append("<body style=""width:900px"">")
            ' This div stands in for the content div that GetPageHeader opens on the other pages,
            ' so the closing tag below has a partner.
            .Append("<div>")
            .Append("<h2> Not enough seeded racers to calculate a Penalty </h2>")
            .Append(GetPageFooter(1))
            .Append("</div>")
            .Append("</body>")
            .Append("</html>")
        End With

        robjBrowser.DocumentText = sbOutput.ToString
    End Sub
    ''' <summary>
    ''' Renders one list chosen by viDisplayType: 2 coded overall finishers, 3 all overall finishers
    ''' with gaps, 4 U14 run 1, 5 U14 run 2 and 6 overall outside U14. Non-classified racers follow
    ''' the ranked rows.
    ''' </summary>
    Public Sub DisplayResults(ByRef robjBrowser As WebBrowser, vsSex As String, viDisplayType As Integer,
                              vsHeaderText As String, ByRef prgBar As ProgressBar)

        Dim dt_Temp As DataTable

        Dim sbOutput As New System.Text.StringBuilder(60000)
        With sbOutput
            prgBar.PerformStep()
            Select Case viDisplayType
                Case 2
                    .Append(GetCSS("Results for Penalty Calculation "))
                Case 3
                    .Append(GetCSS("Results for All racers "))
                Case Else
                    .Append(GetCSS("Official Results - Penalty Calculator "))
            End Select

            .Append("<body style=""width:900px"">")
            .Append(GetLogos(prgBar))
            prgBar.PerformStep()
            .Append(GetPageHeader(vsHeaderText))
            prgBar.PerformStep()
            ' The jury block prints gdAppliedPenalty and gdCalculatedPenalty as they stand, so
            ' they reflect the last CalculatePenalty call.
            .Append(GetJury(viDisplayType))
            prgBar.PerformStep()
            .Append("<table border=""0"" cellpadding=""1"" cellspacing=""0"">")
            .Append("<tr>")
            .Append("  <td class=""rank"">Rank</td>")
            .Append("  <td class=""rank"">Bib</td> ")
            .Append("  <td class=""rank"">Code</td> ")
            .Append("  <td class=""name"">Name</td> ")
            .Append("  <td class=""rank"">Year</td> ")
            .Append("  <td class=""rank"">Category</td> ")
            .Append("  <td class=""club"">Club</td> ")
            .Append("  <td class=""points"">Run 1</td> ")
            If (giNumOfRuns = 1) Then
                .Append("  <td class=""points""> </td> ")
            Else
                .Append("  <td class=""points"">Run 2</td> ")
            End If
            .Append("  <td class=""points"">Time</td> ")
            ' Type 3 has a Gap column last; every other type has Points.
            If (viDisplayType = 3) Then
                .Append("  <td class=""points"">Gap</td> ")
            Else
                .Append("  <td class=""points"">Points</td> ")
            End If
            .Append("</tr>")

            .Append("<tr> <td>&nbsp;</td> </tr>")

            prgBar.PerformStep()
            Select Case viDisplayType
                Case 2
                    sSQL = "SELECT * FROM Results where rsSex = '" & SqlText(vsSex) & "' AND rsStatus = 0 and rsRegno <> '' ORDER BY rsTime ASC, rsBib DESC"
                Case 3
                    sSQL = "SELECT * FROM Results where rsSex = '" & SqlText(vsSex) & "' AND rsStatus = 0 ORDER BY rsTime ASC, rsBib DESC"
                Case 4
                    sSQL = "SELECT * FROM Results where rsSex = '" & SqlText(vsSex) & "' AND rsRun1Status = 0 and rsCategory = 'U14' ORDER BY rsRun1Time ASC, rsBib DESC"
                Case 5
                    sSQL = "SELECT * FROM Results where rsSex = '" & SqlText(vsSex) & "' AND rsRun2Status = 0 and rsCategory = 'U14' ORDER BY rsRun2Time ASC, rsBib DESC"
                Case 6
                    sSQL = "SELECT * FROM Results where rsSex = '" & SqlText(vsSex) & "' AND rsStatus = 0 and rsCategory <> 'U14' ORDER BY rsTime ASC, rsBib DESC"
            End Select
            dt_Temp = GetDataTable(gsConnection, sSQL)
            For Each dr As DataRow In dt_Temp.Rows
                prgBar.PerformStep()
                oResult.setMemberVariables(dr)
                .Append("<tr>")
                Select Case viDisplayType
                    Case 2
                        .Append("  <td class=""rank"">")
                        ' Types 2 and 3 both show the place from CalcPosn4All, which ranks uncoded
                        ' racers too, so the coded list of type 2 can skip numbers. Example: an
                        ' uncoded racer in second place leaves the type 2 list reading 1, 3.
                        .Append(oResult.Position)
                        .Append("</td>")
                    Case 3
                        .Append("  <td class=""rank"">")
                        .Append(oResult.Position)
                        .Append("</td>")
                    Case 4
                        .Append("  <td class=""rank"">")
                        .Append(oResult.Run1RankCategory)
                        .Append("</td>")
                    Case 5
                        .Append("  <td class=""rank"">")
                        .Append(oResult.Run2RankCategory)
                        .Append("</td>")
                    Case 6
                        .Append("  <td class=""rank"">")
                        .Append(oResult.RankCategory)
                        .Append("</td>")
                End Select
                .Append("  <td class=""rank"">")
                .Append(HtmlText(oResult.Bib))
                .Append("</td> ")
                .Append("  <td class=""rank"">")
                .Append(HtmlText(oResult.Regno))
                .Append("</td> ")
                .Append("  <td class=""name"">")
                .Append(HtmlText(oResult.LastName))
                .Append(" ")
                .Append(HtmlText(oResult.FirstName))
                .Append("</td> ")
                .Append("  <td class=""rank"">")
                .Append(HtmlText(oResult.Year))
                .Append("</td> ")
                .Append("  <td class=""rank"">")
                .Append(HtmlText(oResult.Category))
                .Append("</td> ")
                .Append("  <td class=""club"">")
                .Append(HtmlText(oResult.Club))
                .Append("</td> ")

                Select Case viDisplayType
                    Case 3
                        .Append("  <td class=""points"">")
                        .Append(FormatTime(oResult.Run1Time) & "</td> ")
                        If (giNumOfRuns = 1) Then
                            .Append("  <td class=""points""> </td> ")
                        Else
                            .Append("  <td class=""points"">")
                            .Append(FormatTime(oResult.Run2Time) & "</td> ")
                        End If
                        .Append("  <td class=""points"">")
                        .Append(FormatTime(oResult.Time))
                        .Append("</td> ")
                        .Append("  <td class=""points"">")
                        .Append(FormatTime(oResult.Gap))
                        .Append("</td> ")
                    Case 4
                        .Append("  <td class=""points"">")
                        .Append(FormatTime(oResult.Run1Time) & "</td> ")
                        ' The run 2 cell stays blank and the time column repeats the run 1 time,
                        ' since this list covers run 1 only.
                        .Append("  <td class=""points""> </td> ")

                        .Append("  <td class=""points"">")
                        .Append(FormatTime(oResult.Run1Time))
                        .Append("</td> ")
                        ' Racers without a code get an empty points cell, since points are only
                        ' worked out for coded racers.
                        If (oResult.Regno = "") Then
                            .Append("  <td class=""points""> </td> ")
                        Else
                            .Append("  <td class=""points"">")
                            .Append(FormatPoints(oResult.Run1Points))
                            .Append("</td> ")
                        End If
                    Case 5
                        ' Mirror of type 4 for run 2, with the run 1 cell blank.
                        .Append("  <td class=""points""> </td> ")
                        .Append("  <td class=""points"">")
                        .Append(FormatTime(oResult.Run2Time) & "</td> ")

                        .Append("  <td class=""points"">")
                        .Append(FormatTime(oResult.Run2Time))
                        .Append("</td> ")
                        If (oResult.Regno = "") Then
                            .Append("  <td class=""points""> </td> ")
                        Else
                            .Append("  <td class=""points"">")
                            .Append(FormatPoints(oResult.Run2Points))
                            .Append("</td> ")
                        End If
                    Case Else
                        ' Types 2 and 6, and any other value, end here and show both run times,
                        ' the total and the race points.
                        .Append("  <td class=""points"">")
                        .Append(FormatTime(oResult.Run1Time) & "</td> ")
                        If (giNumOfRuns = 1) Then
                            .Append("  <td class=""points""> </td> ")
                        Else
                            .Append("  <td class=""points"">")
                            .Append(FormatTime(oResult.Run2Time) & "</td> ")
                        End If

                        .Append("  <td class=""points"">")
                        .Append(FormatTime(oResult.Time))
                        .Append("</td> ")
                        If (oResult.Regno = "") Then
                            .Append("  <td class=""points""> </td> ")
                        Else
                            .Append("  <td class=""points"">")
                            .Append(FormatPoints(oResult.RacePoints))
                            .Append("</td> ")
                        End If
                End Select

                .Append("</tr>")
            Next

            .Append("<tr> <td>&nbsp;</td> </tr>")
            Select Case viDisplayType
                Case 4
                    ' Types 4 and 5 list only their own run; the other types list run 1 and then
                    ' run 2.
                    .Append(GetUnclassified(1, vsSex, viDisplayType, prgBar))
                Case 5
                    .Append(GetUnclassified(2, vsSex, viDisplayType, prgBar))
                Case Else
                    .Append(GetUnclassified(1, vsSex, viDisplayType, prgBar))
                    .Append(GetUnclassified(2, vsSex, viDisplayType, prgBar))
            End Select

            .Append("</table>")

            .Append("<p>&nbsp;</p>")
            .Append("<p>The Technical Delegate</p>")

            ' The display type is passed on so the footer codex matches this list.
            .Append(GetPageFooter(viDisplayType))
            .Append("</div>")
            .Append("</body>")
            .Append("</html>")

        End With
        robjBrowser.DocumentText = sbOutput.ToString

    End Sub

    ''' <summary>
    ''' Builds the HTML head: the title, layout rules for the header and footer divisions, and fonts
    ''' taken from the editing parameters.
    ''' </summary>
    Private Function GetCSS(vsTitle As String) As String
        Dim vsFont As String = ""
        Dim vsParts() As String

        Dim sbHead As New System.Text.StringBuilder(1000)
        With sbHead
            .Append("<!DOCTYPE html>")
            .Append("<html>")
            .Append("<head>")
            .Append("<meta http-equiv=""X-UA-Compatible"" content=""IE=edge"" />")
            .Append("<title>")
            ' The title is the given text followed directly by gsVersion.
            .Append(vsTitle)
            .Append(gsVersion)
            .Append("</title>")

            'start setting up style zone
            .Append("<style>")
            'CSS for divisions
            .Append("#content {display: inline; width:100%; padding: 0} ")

            ' #block draws a top and bottom rule across the page; #blockleft and #blockright are
            ' half-width versions that float side by side in the footer.
            .Append("#block {text-align:left;")
            .Append("   width: 100%;")
            .Append("   border-top-style: solid;")
            .Append("   border-left-style: none; ")
            .Append("   border-right-style: none;")
            .Append("   border-bottom-style: solid;")
            .Append("   clear:both;")
            .Append("   padding:1px; } ")

            .Append("#blockleft {text-align:left;")
            .Append("   width: 50%;")
            .Append("   float:left;")
            .Append("   border-top-style: solid;")
            .Append("   border-left-style: none; ")
            .Append("   border-right-style: none;")
            .Append("   border-bottom-style: solid; }")

            .Append("#blockright {text-align:right;")
            .Append("   width: 50%;")
            .Append("   float:right;")
            .Append("   border-top-style: solid;")
            .Append("   border-left-style: none; ")
            .Append("   border-right-style: none;")
            .Append("   border-bottom-style: solid; }")

            ' #jury and the header divs are 24% wide and float left, so four of them fill a row;
            ' the spacer divs set a 5px width inline.
            .Append("#jury  {width: 24%;")
            .Append("   float:left;")
            .Append("   padding:1px; } ")

            .Append("#header-white {width: 24%;")
            .Append("   font-size: 12;")
            .Append("   float:left;")
            .Append("   padding:1px; } ")

            .Append("#header-black {background-color:black;")
            .Append("   color:white;")
            .Append("   width: 24%;")
            .Append("   font-size: 12;")
            .Append("   float:left;")
            .Append("   padding:1px; } ")

            ' #section spans the full 900px page width and ends a row of floated divs.
            .Append("#section  {width:900px;")
            .Append("   float:left;")
            .Append("   padding:1px; } ")


            'CSS for text
            vsFont = GetParameter("FONT_ZONE", True)
            ' FONT_ parameters hold "font;size". A value without ";" leaves vsParts(1) out of
            ' range and throws.
            vsParts = Split(vsFont, ";")
            ' Example: a value of "serif;12px" gives font-family serif and font-size 12px.
            .Append(" body {font-family: ")
            .Append(CssText(vsParts(0)))
            .Append(" ,Times New Roman, Calibri; ")
            .Append("      	font-size  : ")
            .Append(CssText(vsParts(1)))
            .Append(";} ")

            vsFont = GetParameter("FONT_TITLE1", True)
            vsParts = Split(vsFont, ";")
            .Append("h1 {font-family:")
            .Append(CssText(vsParts(0)))
            .Append("; font-size:")
            .Append(CssText(vsParts(1)))
            .Append("; }")

            vsFont = GetParameter("FONT_TITLE2", True)
            vsParts = Split(vsFont, ";")
            .Append("h2 {font-family:")
            .Append(CssText(vsParts(0)))
            .Append("; font-size:")
            .Append(CssText(vsParts(1)))
            .Append("; ")
            .Append("text-align:center; }")

            ' Column widths used by the cell classes of every table in the pages.
            .Append(".rank	{width:60px}")
            .Append(".name	{width:300px}")
            .Append(".club	{width:90px}")
            .Append(".points{text-align:right; width:90px}")

            .Append("</style>")
            .Append("</head>")

        End With

        Return sbHead.ToString
    End Function

    ''' <summary>
    ''' Opens the content div and prints the event name, the description and the caller's heading as
    ''' h2 lines. The caller closes the div after the footer.
    ''' </summary>
    Private Function GetPageHeader(vsHeaderText As String) As String
        Dim sbHead As New System.Text.StringBuilder(1000)

        With sbHead
            .Clear()
            .Append("<div id=""content"">")
            .Append("<h2>")
            .Append(HtmlText(gsName))
            .Append("</h2>")
            .Append("<h2>")
            .Append(HtmlText(gsDesc))
            .Append("</h2>")
            .Append("<h2 >")
            .Append(vsHeaderText)
            .Append("</h2>")

        End With
        Return sbHead.ToString
    End Function

    ''' <summary>
    ''' Places up to eight logos at the pixel coordinates stored in the editing parameters, inside a
    ''' wrapper div.
    ''' </summary>
    Private Function GetLogos(ByRef PrgBar As ProgressBar) As String
        Dim vsLogo As String
        Dim vsLogoFile As String
        Dim vsLogoX1 As String
        Dim vsLogoX2 As String
        Dim vsLogoY1 As String
        Dim vsLogoY2 As String
        Dim sbLogo As New System.Text.StringBuilder(5000)

        Dim viWidth As Integer
        Dim viHeight As Integer
        ' Starts at 0, so with no logo drawn the wrapper has a height of 0.
        Dim viMaxHeight As Integer

        ' Logos are read from LOGO1 to LOGO8, and an empty file name skips that slot.
        For i As Integer = 1 To 8
            PrgBar.PerformStep()
            vsLogo = CStr(i)
            vsLogoFile = GetParameter("LOGO" & vsLogo, True)
            If vsLogoFile <> "" Then
                vsLogoX1 = GetParameter("LOGO" & vsLogo & "_X1", True)
                vsLogoX2 = GetParameter("LOGO" & vsLogo & "_X2", True)
                vsLogoY1 = GetParameter("LOGO" & vsLogo & "_Y1", True)
                vsLogoY2 = GetParameter("LOGO" & vsLogo & "_Y2", True)

                If CInt(vsLogoY1) < 400 Then                   ' Ignore logos at the bottom
                    ' Example: X1 10 and X2 110 give a width of 100px.
                    viWidth = CInt(vsLogoX2) - CInt(vsLogoX1)
                    ' Example: Y1 20 and Y2 80 give a height of 60px, and the tallest such height
                    ' sets the wrapper.
                    viHeight = CInt(vsLogoY2) - CInt(vsLogoY1)
                    If viHeight > viMaxHeight Then viMaxHeight = viHeight

                    With sbLogo
                        .Append("<img src=""")
                        .Append(HtmlText(vsLogoFile))
                        .Append("""")
                        .Append(" alt=""Logo")
                        .Append(vsLogo)
                        .Append(""" style=""position: absolute; ")

                        .Append("left:")
                        .Append(vsLogoX1)
                        .Append("px; ")

                        .Append("top:")
                        .Append(vsLogoY1)
                        .Append("px; ")

                        .Append("width:")
                        .Append(viWidth)
                        .Append("px; ")

                        .Append("height:")
                        .Append(viHeight)
                        .Append("px"">")
                        .Append(" ")
                    End With

                End If
            End If
        Next
        ' The wrapper is added after the loop because its height is the tallest logo, known only
        ' then. Absolutely positioned images take up no space, so this div reserves it.
        sbLogo.Insert(0, "<div style=""width:900px; height:" & viMaxHeight & "px"">")
        sbLogo.Append("</div>")

        Return sbLogo.ToString

    End Function

    ''' <summary>
    ''' Builds the jury and technical data block from parameters. The key names differ by
    ''' gsFormatVersion: SkiPro uses bare keys, AlpV4 a trailing digit and the other formats a _1 or
    ''' _2 suffix.
    ''' </summary>
    Private Function GetJury(viDisplayType As Integer) As String
        Dim vsName As String = ""
        ' Three em spaces separate the items of the penalty line.
        Dim vsSpace As String = "&emsp;&emsp;&emsp;"

        Dim sbJury As New System.Text.StringBuilder(1000)

        With sbJury
            .Append("<div id=""header-black"">" &
                    " COMPETITION JURY " &
                    "</div>")
            .Append("<div id=""header-black"">" &
                    " &nbsp; " &
                    "</div>")
            .Append("<div id=""header-white"" style=""width:5px"">" &
                    " &nbsp; " &
                    "</div>")
            .Append("<div id=""header-black"">" &
                    " TECHNICAL DATA " &
                    "</div>")
            .Append("<div id=""header-black"">" &
                    " &nbsp; " &
                    "</div>")

            .Append("<div id=""jury"">" &
            "TECHNICAL DELEGATE<br>" &
            "CHIEF OF RACE<br>" &
            "REFEREE<br>" &
            "</div>")

            .Append("<div id=""jury"">")
            ' Only the formats other than SkiPro hold separate first names for the officials.
            If (gsFormatVersion <> "SkiPro") Then
                .Append(HtmlText(GetParameter("HEADER_FIS_DT")) & " " &
                        HtmlText(GetParameter("HEADER_FIS_DT_FIRSTNAME")) & "<br>")
                .Append(HtmlText(GetParameter("HEADER_FIS_CHIEFOFRACE")) & " " &
                        HtmlText(GetParameter("HEADER_FIS_CHIEFOFRACE_FIRSTNAME")) & "<br>")
                .Append(HtmlText(GetParameter("HEADER_FIS_REF")) & " " &
                        HtmlText(GetParameter("HEADER_FIS_REF_FIRSTNAME")) & "<br>")
            Else
                .Append(HtmlText(GetParameter("HEADER_FIS_DT")) & "<br>")
                .Append(HtmlText(GetParameter("HEADER_FIS_CHIEFOFRACE")) & "<br>")
                .Append(HtmlText(GetParameter("HEADER_FIS_REF")) & "<br>")
            End If

            .Append("</div>")

            .Append("<div id=""jury"" style=""width:5px"">" &
                    " &nbsp; " &
                    "</div>")

            .Append("<div id=""jury"">" &
                    "COURSE<br>" &
                    "START<br>" &
                    "FINISH<br>" &
                    "DROP<br>" &
                    "HOMOLOGATION" &
                    "</div>")

            .Append("<div id=""jury"">")
            Select Case True
                Case (gsFormatVersion = "SkiPro")
                    .Append(HtmlText(GetParameter("HEADER_FIS_COURSE")) & "<br>")
                    .Append(HtmlText(GetParameter("HEADER_FIS_START")) & "<br>")
                    .Append(HtmlText(GetParameter("HEADER_FIS_FINISH")) & "<br>")
                    .Append(HtmlText(GetParameter("HEADER_FIS_DROP")) & "<br>")
                    .Append(HtmlText(GetParameter("HEADER_FIS_HOMOLOGATION")) & "<br>")

                Case (gsFormatVersion = "AlpV4")
                    .Append(HtmlText(GetParameter("HEADER_FIS_COURSE1")) & "<br>")
                    .Append(HtmlText(GetParameter("HEADER_FIS_START1")) & "<br>")
                    .Append(HtmlText(GetParameter("HEADER_FIS_FINISH1")) & "<br>")
                    .Append(HtmlText(GetParameter("HEADER_FIS_DROP1")) & "<br>")
                    .Append(HtmlText(GetParameter("HEADER_FIS_HOMOLOGATION1")) & "<br>")
                Case Else
                    .Append(HtmlText(GetParameter("HEADER_FIS_COURSE_1")) & "<br>")
                    .Append(HtmlText(GetParameter("HEADER_FIS_START_1")) & "<br>")
                    .Append(HtmlText(GetParameter("HEADER_FIS_FINISH_1")) & "<br>")
                    .Append(HtmlText(GetParameter("HEADER_FIS_DROP_1")) & "<br>")
                    .Append(HtmlText(GetParameter("HEADER_FIS_HOMOLOGATION_1")) & "<br>")
            End Select

            .Append("</div>")

            'Second Header Line
            .Append("<div id=""section"">&nbsp;</div>                ")

            'First Run Coursesetter
            .Append("<div id=""header-white"">" &
                    " &nbsp; " &
                    "</div>")
            .Append("<div id=""header-black"">" &
                    " 1st RUN " &
                    "</div>")
            .Append("<div id=""header-white"" style=""width:5px"">" &
                    " &nbsp; " &
                    "</div>")

            'Second Run Coursesetter
            .Append("<div id=""header-black"">" &
                    " 2nd RUN " &
                    "</div>")
            .Append("<div id=""header-white"">" &
                    " &nbsp; " &
                    "</div>")

            'Third Header Line

            .Append("<div id=""jury"">" &
                    "COURSESETTER<br>" &
                    "FORERUNNERS<br>" &
                    "</div>")

            ' Display type 5 shows run 2 only, so the run 1 column is left blank.
            If (viDisplayType <> 5) Then
                .Append("<div id=""jury"">")

                Select Case True
                    Case (gsFormatVersion = "SkiPro")
                        .Append(HtmlText(GetParameter("HEADER_FIS_COURSESETTERA")) & "<br>")
                        ' 65 to 73 step 2 gives forerunner keys A, C, E, G and I.
                        For i = 65 To 73 Step 2
                            vsName = HtmlText(GetParameter("HEADER_FIS_FORERUNNER" & Chr(i)))

                            If Trim(vsName) <> "" Then
                                .Append(vsName & "<br>")
                            End If
                        Next
                    Case (gsFormatVersion = "AlpV4")
                        .Append(HtmlText(GetParameter("HEADER_FIS_COURSESETTER1")) & " " & HtmlText(GetParameter("HEADER_FIS_COURSESETTER1_1STNAME")) & "<br>")

                        ' 65 to 69 gives forerunner keys A to E.
                        For i = 65 To 69
                            ' Last and first name are joined with a space, so a slot with both
                            ' empty gives " ", and Trim then drops it.
                            vsName = HtmlText(GetParameter("HEADER_FIS_FORERUNNER" & (Chr(i) & "1LN"))) &
                                    " " & HtmlText(GetParameter("HEADER_FIS_FORERUNNER" & (Chr(i) & "1FN")))

                            If Trim(vsName) <> "" Then
                                .Append(vsName & "<br>")
                            End If
                        Next
                    Case Else
                        .Append(HtmlText(GetParameter("HEADER_FIS_COURSESETTER_1")) & " " & HtmlText(GetParameter("HEADER_FIS_COURSESETTER_1NAME_1")) & "<br>")

                        For i = 65 To 69
                            vsName = HtmlText(GetParameter("HEADER_FIS_FORERUNNER" & (Chr(i) & "LN_1"))) &
                                    " " & HtmlText(GetParameter("HEADER_FIS_FORERUNNER" & (Chr(i) & "FN_1")))

                            If Trim(vsName) <> "" Then
                                .Append(vsName & "<br>")
                            End If
                        Next

                End Select
                .Append("</div>")

            Else
                .Append("<div id=""jury"">&nbsp;</div>")
            End If

            .Append("<div id=""jury"" style=""width:5px"">" &
                    " &nbsp; " &
                    "</div>")

            ' Display type 4 shows run 1 only, so the run 2 column is left blank.
            If (viDisplayType <> 4) Then
                .Append("<div id=""jury"">")
                Select Case True
                    Case (gsFormatVersion = "SkiPro")
                        .Append(HtmlText(GetParameter("HEADER_FIS_COURSESETTERB")) & "<br>")
                        ' SkiPro reads the same forerunner keys for both runs, so the same names
                        ' appear in each column.
                        For i = 65 To 73 Step 2
                            vsName = HtmlText(GetParameter("HEADER_FIS_FORERUNNER" & Chr(i)))

                            If Trim(vsName) <> "" Then
                                .Append(vsName & "<br>")
                            End If
                        Next
                    Case (gsFormatVersion = "AlpV4")
                        .Append(HtmlText(GetParameter("HEADER_FIS_COURSESETTER2")) & " " & HtmlText(GetParameter("HEADER_FIS_COURSESETTER2_1STNAME")) & "<br>")

                        For i = 65 To 69
                            vsName = HtmlText(GetParameter("HEADER_FIS_FORERUNNER" & (Chr(i) & "2LN"))) &
                                    " " & HtmlText(GetParameter("HEADER_FIS_FORERUNNER" & (Chr(i) & "2FN")))

                            If Trim(vsName) <> "" Then
                                .Append(vsName & "<br>")
                            End If
                        Next
                    Case Else
                        .Append(HtmlText(GetParameter("HEADER_FIS_COURSESETTER_2")) & " " & HtmlText(GetParameter("HEADER_FIS_COURSESETTER_1NAME_2")) & "<br>")
                        For i = 65 To 69
                            vsName = HtmlText(GetParameter("HEADER_FIS_FORERUNNER" & (Chr(i) & "LN_2"))) &
                                    " " & HtmlText(GetParameter("HEADER_FIS_FORERUNNER" & (Chr(i) & "FN_2")))

                            If Trim(vsName) <> "" Then
                                .Append(vsName & "<br>")
                            End If
                        Next
                End Select

                .Append("</div>  ")
            Else
                .Append("<div id=""jury"">&nbsp;</div>")
            End If

            .Append("<div id=""jury"">&nbsp;</div>")
            .Append("<div id=""section"">&nbsp;</div>        ")

            'Fourth Header Line
            .Append("<div id=""jury"">" &
                    "GATES<br>" &
                    "DIRECTIONS<br>" &
                    "STARTING TIME" &
                    "</div>")


            If (viDisplayType <> 5) Then
                .Append("<div id=""jury"">")

                '********* Start of Text variable extraction  ************
                Select Case gsFormatVersion
                    ' These four formats use keys with an underscore and run number; all others,
                    ' SkiPro and AlpV4 included, use keys without the underscore.
                    Case "AlpV5", "AlpV10", "AlpV11", "AlpV12"
                        '************ First Run variables 1 **************
                        vsName = HtmlText(GetParameter("HEADER_FIS_GATE_1"))
                        ' A value of "0" prints an empty line, which keeps the three rows lined up
                        ' with their labels.
                        .Append(IIf(vsName <> "0", vsName & "<br>", "<br>"))

                        vsName = HtmlText(GetParameter("HEADER_FIS_DIR_1"))
                        .Append(IIf(vsName <> "0", vsName & "<br>", "<br>"))

                        .Append(HtmlText(GetParameter("HEADER_FIS_STARTTIME_1")))

                    Case Else
                        '************ First Run variables 2 **************
                        vsName = HtmlText(GetParameter("HEADER_FIS_GATE1"))
                        .Append(IIf(vsName <> "0", vsName & "<br>", "<br>"))

                        vsName = HtmlText(GetParameter("HEADER_FIS_DIR1"))
                        .Append(IIf(vsName <> "0", vsName & "<br>", "<br>"))

                        .Append(HtmlText(GetParameter("HEADER_FIS_STARTTIME1")))

                End Select
                '********* End of Text variable extraction  ************

                .Append("</div>")

            Else
                .Append("<div id=""jury""></br></div> ")

            End If

            .Append("<div id=""jury"" style=""width:5px"">" &
                    " &nbsp; " &
                    "</div>")


            If (viDisplayType <> 4) Then
                .Append("<div id=""jury"">")

                '********* Start of Text variable extraction  ************
                Select Case gsFormatVersion
                    Case "AlpV5", "AlpV10", "AlpV11", "AlpV12"
                        '************ Second Run variables 1 ***************

                        vsName = HtmlText(GetParameter("HEADER_FIS_GATE_2"))
                        .Append(IIf(vsName <> "0", vsName & "<br>", "<br>"))

                        vsName = HtmlText(GetParameter("HEADER_FIS_DIR_2"))
                        .Append(IIf(vsName <> "0", vsName & "<br>", "<br>"))

                        .Append(HtmlText(GetParameter("HEADER_FIS_STARTTIME_2")))

                    Case Else
                        '************ Second Run variables 2 ***************
                        vsName = HtmlText(GetParameter("HEADER_FIS_GATE2"))
                        .Append(IIf(vsName <> "0", vsName & "<br>", "<br>"))

                        vsName = HtmlText(GetParameter("HEADER_FIS_DIR2"))
                        .Append(IIf(vsName <> "0", vsName & "<br>", "<br>"))

                        .Append(HtmlText(GetParameter("HEADER_FIS_STARTTIME2")))

                End Select
                '********* End of Text variable extraction  ************
                .Append("</div> ")

            Else
                .Append("<div id=""jury""></br></div> ")
            End If

            .Append("<div id=""jury"">&nbsp;</div>")
            .Append("<div id=""section"">&nbsp;</div>        ")
            ' The #block div holds the list number, both penalties and F on one ruled line.
            .Append("<div id=""block"">")

            .Append("LIST n° " & HtmlText(GetParameter("IMPORT_LIST_NUMBER")) & vsSpace)
            ' FormatNumber shows two decimals of the Decimal penalty, so 14 prints as 14.00.
            .Append("APPLIED PENALTY: " & FormatNumber(gdAppliedPenalty, 2) & vsSpace)
            .Append("CALCULATED PENALTY: " & FormatNumber(gdCalculatedPenalty, 2) & vsSpace)
            .Append("F = " & giFfactor & "<br>")

            .Append("</div>")  '<------------ End Block
            .Append("<div id=""section"">&nbsp;</div>        ")


        End With

        Return sbJury.ToString

    End Function
    ''' <summary>
    ''' Left half: event date, location and organiser. Right half: codex, current date and time, and
    ''' gsVersion.
    ''' </summary>
    Private Function GetPageFooter(viDisplayType As Integer) As String
        Dim vsSpace As String = "&emsp;&emsp;&emsp;&emsp;"
        Dim sbFooter As New System.Text.StringBuilder(1000)

        With sbFooter
            .Append("<div id=""section"">&nbsp;</div> ")
            .Append("<div id=""blockleft"">")
            .Append(HtmlText(ReverseDate(gsDate)) & " / ")
            .Append(HtmlText(GetParameter("LOCATION")) & " / ")
            .Append(HtmlText(GetParameter("ORGANISATION")))
            .Append("</div>")
            .Append("<div id=""blockright"">")
            ' Two-run races with giCountU16 above 0 use GetCodex, two-run races with 0 use
            ' GetU14Codex, and one-run races print the codex as it is. Any other run count prints
            ' no codex.
            Select Case True
                Case (giCountU16 > 0 And giNumOfRuns = 2)
                    .Append(HtmlText(GetCodex(gsCodex, viDisplayType)) & " / ")
                Case (giCountU16 = 0 And giNumOfRuns = 2)
                    .Append(HtmlText(GetU14Codex(gsCodex, viDisplayType)) & " / ")
                Case (giNumOfRuns = 1)
                    .Append(HtmlText(gsCodex) & " / ")
            End Select
            ' Date and time of page generation, in the system's short formats.
            .Append(FormatDateTime(Now, vbShortDate) & " " &
                           FormatDateTime(Now, vbShortTime) & " / ")

            .Append(gsVersion)
            .Append("</div>")
            .Append("<div id=""section"">&nbsp;</div>  ")
        End With

        Return sbFooter.ToString
    End Function

    ''' <summary>
    ''' Returns table rows listing racers with status 1, 2 or 3 for one run, under one heading per
    ''' status, filtered as the given display type needs.
    ''' </summary>
    Private Function GetUnclassified(viRun As Integer, vsSex As String, viDisplayType As Integer, ByRef prgBar As ProgressBar) As String
        Dim dt_Temp As DataTable
        Dim sbResults As New System.Text.StringBuilder(6000)
        Dim vsStatus As String
        ' Index 0 is unused so the loop counter i matches the status codes: 1 DNS, 2 DNF, 3 DSQ.
        Dim vsUnclassifiedType() As String = {"", "Did Not Start - Run ", "Did Not Finish - Run ", "Disqualified - Run "}

        For i = 1 To 3
            vsStatus = CStr(i)
            ' Uses the shared builder; nothing in this loop builds other SQL between Clear and
            ' GetDataTable.
            sbSQL.Clear()
            Select Case viDisplayType
                Case 2
                    With sbSQL
                        ' Type 2 keeps only coded racers, matching its ranked list.
                        .Append("SELECT * FROM Results where rsRegno <> '' and rsSex = '")
                        .Append(SqlText(vsSex))
                        .Append("' ")
                        Select Case viRun
                            Case 1
                                .Append("and rsRun1Status = '")
                                .Append(vsStatus).Append("' ")
                            Case 2
                                .Append("and rsRun2Status = '")
                                .Append(vsStatus).Append("' ")
                                ' A run 2 non-starter is listed only if run 1 was finished, so a
                                ' racer already out in run 1 is not listed a second time.
                                If (i = 1) Then
                                    .Append("and rsRun1Status = 0 ")
                                End If

                        End Select
                        ' The CAST makes bibs sort as numbers, so 9 comes before 10.
                        .Append("ORDER BY CAST(rsBib as INTEGER) ")

                    End With
                Case 3
                    With sbSQL
                        .Append("SELECT * FROM Results where rsSex = '")
                        .Append(SqlText(vsSex))
                        .Append("' ")
                        Select Case viRun
                            Case 1
                                .Append("and rsRun1Status = '")
                                .Append(vsStatus).Append("' ")
                            Case 2
                                .Append("and rsRun2Status = '")
                                .Append(vsStatus).Append("' ")
                                If (i = 1) Then
                                    .Append("and rsRun1Status = 0 ")
                                End If

                        End Select
                        .Append("ORDER BY CAST(rsBib as INTEGER) ")

                    End With
                Case 4
                    With sbSQL
                        ' Types 4 and 5 list only U14 racers and have no run 1 check, since each
                        ' covers a single run.
                        .Append("SELECT * FROM Results where rsCategory = 'U14' and rsSex = '")
                        .Append(SqlText(vsSex))
                        .Append("' ")
                        .Append("and rsRun1Status = '")
                        .Append(vsStatus).Append("' ")
                        .Append("ORDER BY CAST(rsBib as INTEGER) ")

                    End With
                Case 5
                    With sbSQL
                        .Append("SELECT * FROM Results where rsCategory = 'U14' and rsSex = '")
                        .Append(SqlText(vsSex))
                        .Append("' ")
                        .Append("and rsRun2Status = '")
                        .Append(vsStatus).Append("' ")
                        .Append("ORDER BY CAST(rsBib as INTEGER) ")

                    End With
                Case 6
                    With sbSQL
                        .Append("SELECT * FROM Results where rsCategory <> 'U14' and rsSex = '")
                        .Append(SqlText(vsSex))
                        .Append("' ")
                        Select Case viRun
                            Case 1
                                .Append("and rsRun1Status = '")
                                .Append(vsStatus).Append("' ")
                            Case 2
                                .Append("and rsRun2Status = '")
                                .Append(vsStatus).Append("' ")
                                If (i = 1) Then
                                    .Append("and rsRun1Status = 0 ")
                                End If

                        End Select
                        .Append("ORDER BY CAST(rsBib as INTEGER) ")

                    End With
            End Select

            dt_Temp = GetDataTable(gsConnection, sbSQL.ToString)
            ' A status with no racers adds no heading at all.
            If dt_Temp.Rows.Count > 0 Then
                With sbResults
                    prgBar.PerformStep()
                    .Append("<tr>")
                    .Append("  <td colspan=""5"">")
                    ' Example: three run 2 non-finishers give the heading "Did Not Finish - Run 2
                    ' (3)".
                    .Append(vsUnclassifiedType(i))
                    .Append(viRun.ToString)
                    .Append(" (")
                    .Append(dt_Temp.Rows.Count)
                    .Append(")</td> ")
                    .Append("</tr>")

                    For Each dr As DataRow In dt_Temp.Rows
                        prgBar.PerformStep()
                        oResult.setMemberVariables(dr)
                        .Append("<tr>")

                        .Append("  <td class=""rank"">")
                        .Append("&nbsp;")
                        .Append("</td>")
                        .Append("  <td class=""rank"">")
                        .Append(HtmlText(oResult.Bib))
                        .Append("</td> ")
                        .Append("  <td class=""rank"">")
                        .Append(HtmlText(oResult.Regno))
                        .Append("</td> ")
                        .Append("  <td class=""name"">")
                        .Append(HtmlText(oResult.LastName))
                        .Append(" ")
                        .Append(HtmlText(oResult.FirstName))
                        .Append("</td> ")
                        .Append("  <td class=""rank"">")
                        .Append(HtmlText(oResult.Year))
                        .Append("</td> ")
                        .Append("  <td class=""rank"">")
                        .Append(HtmlText(oResult.Category))
                        .Append("</td> ")
                        .Append("  <td class=""club"">")
                        .Append(HtmlText(oResult.Club))
                        .Append("</td> ")

                        ' The four empty points cells keep each row at the eleven columns of the
                        ' DisplayResults header.
                        .Append("  <td class=""points"">&nbsp;</td> ")

                        .Append("  <td class=""points"">&nbsp;</td> ")

                        .Append("  <td class=""points"">&nbsp;</td> ")
                        .Append("  <td class=""points"">&nbsp;</td> ")

                        .Append("</tr>")
                    Next dr
                    .Append("<tr> <td>&nbsp;</td> </tr>")
                End With
            End If
        Next
        Return sbResults.ToString
    End Function

    ''' <summary>
    ''' Returns the C_VALUE of one parameter through a connection string built from gsCompFile on
    ''' each call, so gsCompFile must be set before any page, factor or seed lookup.
    ''' </summary>
    Public Function GetParameter(vsParam As String, Optional vbEditingTable As Boolean = False) As String
        ' The local sSQL keeps this function from overwriting the module-level sSQL.
        Dim sSQL As String
        If (vbEditingTable = True) Then
            ' Values are read from the competitor file, not the penalty database. The editing
            ' table holds the FONT_ and LOGO settings read with vbEditingTable True.
            sSQL = "select C_VALUE from TEDITINGPARAMETERS where C_PARAM = '" & SqlText(vsParam) & "'"
        Else
            ' TPARAMETERS holds event values such as DISCIPLINE, LOCATION and the HEADER_ keys
            ' read by GetJury.
            sSQL = "select C_VALUE from TPARAMETERS where C_PARAM = '" & SqlText(vsParam) & "'"
        End If
        ' The result of ExecuteScalar is converted to String on return.
        GetParameter = ExecuteScalar(GetConnection(gsCompFile), sSQL)

    End Function
    ''' <summary>
    ''' Derives the codex of a split list from the base codex by raising the number in characters 4
    ''' to 7.
    ''' </summary>
    Public Function GetCodex(vsCodex As String, viDisplayType As Integer) As String
        Dim sCodex As String = vsCodex

        If (vsCodex = "") Then
            Return sCodex
        End If

        ' Display types 1 to 3 keep the base codex. A type above 6 adds nothing but still rebuilds
        ' the codex, so its leading zeros are lost too.
        If viDisplayType > 3 Then
            ' Characters 4 to 7 are read as a number and raised by 1, 2 or 3 for display types 4,
            ' 5 and 6. Example: 1234 there becomes 1236 for type 5. Leading zeros are lost, so
            ' 0123 becomes 124 and the codex gets one character shorter.
            Dim viSeq As Integer = Mid(vsCodex, 4, 4)
            Select Case viDisplayType
                Case 4
                    viSeq += 1
                Case 5
                    viSeq += 2
                Case 6
                    viSeq += 3
            End Select
            ' Characters 1 to 3 and everything from character 8 on are kept around the new number.
            sCodex = Mid(vsCodex, 1, 3) & viSeq.ToString & Mid(vsCodex, 8)
        End If

        GetCodex = sCodex

    End Function

    ''' <summary>
    ''' Used for two-run races with giCountU16 of 0, where only the run 2 list gets its own codex.
    ''' </summary>
    Public Function GetU14Codex(vsCodex As String, viDisplayType As Integer) As String
        Dim sCodex As String = vsCodex

        If (vsCodex = "") Then
            Return sCodex
        End If

        ' Only display type 5 changes the codex, by adding 1 to characters 4 to 7. Leading zeros
        ' are lost as in GetCodex.
        If (viDisplayType = 5) Then
            Dim viSeq As Integer = Mid(vsCodex, 4, 4)
            ' Example: 1234 in characters 4 to 7 becomes 1235 for display type 5.
            viSeq += 1
            sCodex = Mid(vsCodex, 1, 3) & viSeq.ToString & Mid(vsCodex, 8)
        End If
        GetU14Codex = sCodex

    End Function

End Module
