' Holds one row of the Results table in private fields and moves it to and from SQLite as SQL text
' built by concatenation. Refresh sets every field to its default, setMemberVariables loads the
' fields from a DataRow, and the properties let callers set values one at a time. GetCompetitors
' filters only on the fields that differ from their Refresh defaults, so callers should call
' Refresh and then set just the filters they want. Insert, Modify, Delete and CreateTable run
' their statements through ExecuteNonQuery on gsConnection. All methods except Delete share one
' StringBuilder.
Option Explicit On
Option Strict On

'  Class Name:  clsResults
'
'  Description: Encapsulates the rows of the Results table of the SQLite database.
'
Imports System.Data.SQLite
Imports System.Text

Public Class clsResults

    ''' <summary>
    ''' Passed to DisplayError with the method name so error reports identify this class.
    ''' </summary>
    Const MODULE_NAME = "clsResults"

    ''' <summary>
    ''' Holds the count from the last Insert, Modify or Delete, or 0 after a failure; the value
    ''' stays on the instance between calls.
    ''' </summary>
    Private rowsUpdated As Integer

    ''' <summary>
    ''' Reused by GetCompetitors, Insert, Modify and CreateTable, each of which clears it first;
    ''' after a failure it still holds the failed statement for DisplayError.
    ''' </summary>
    Private ReadOnly sbSQL As New Text.StringBuilder

    ''' <summary>
    ''' Each field maps to the column named with rs plus the part after the ms or mi prefix (msBib
    ''' to rsBib, miBest5 to rsBest5); the String fields are TEXT columns and the Integer fields are
    ''' INTEGER columns.
    ''' </summary>
    Private msBib As String
    Private msRegno As String
    Private msLastName As String
    Private msFirstName As String
    Private msSex As String
    Private msYear As String
    Private msCategory As String
    Private msClub As String
    ''' <summary>
    ''' Run 1 group; Refresh gives Status 9, Points 99999 and every other field 0.
    ''' </summary>
    Private miRun1Status As Integer
    Private miRun1Time As Integer
    Private miRun1Position As Integer
    Private miRun1Posn4Penalty As Integer
    Private miRun1RankCategory As Integer
    Private miRun1Points As Integer
    ''' <summary>
    ''' Run 2 group, with the same defaults as the Run 1 group.
    ''' </summary>
    Private miRun2Status As Integer
    Private miRun2Time As Integer
    Private miRun2Position As Integer
    Private miRun2Posn4Penalty As Integer
    Private miRun2RankCategory As Integer
    Private miRun2Points As Integer
    ''' <summary>
    ''' Overall group; miStatus is the only integer GetCompetitors can filter on, and only when it
    ''' is not 9.
    ''' </summary>
    Private miStatus As Integer
    Private miTime As Integer
    Private miGap As Integer
    Private miPosition As Integer
    Private miPosn4Penalty As Integer
    Private miRankCategory As Integer
    Private miRacePoints As Integer
    Private miBest5 As Integer
    Private miSeedPoints As Integer
    '
    '  Members not in database table
    Private msOrderBy As String
    '
    '  Constructor
    '
    Public Sub New()
        ' Starting from Refresh means a fresh object's GetCompetitors has no WHERE or ORDER BY
        ' clause, and Insert writes the defaults for any field left unset.
        Refresh()
    End Sub
    ''' <summary>
    ''' Bib is the key Modify matches on and one of the GetCompetitors filters; Modify never writes
    ''' it.
    ''' </summary>
    Property Bib() As String
        Get
            Return msBib
        End Get
        Set(ByVal value As String)
            msBib = value
        End Set
    End Property
    ''' <summary>
    ''' Regno is the only key Delete uses; leaving it empty makes Delete remove every row.
    ''' </summary>
    Property Regno() As String
        Get
            Return msRegno
        End Get
        Set(ByVal value As String)
            msRegno = value
        End Set
    End Property
    Property LastName() As String
        Get
            Return msLastName
        End Get
        Set(ByVal value As String)
            msLastName = value
        End Set
    End Property
    Property FirstName() As String
        Get
            Return msFirstName
        End Get
        Set(ByVal value As String)
            msFirstName = value
        End Set
    End Property
    Property Sex() As String
        Get
            Return msSex
        End Get
        Set(ByVal value As String)
            msSex = value
        End Set
    End Property
    Property Year() As String
        Get
            Return msYear
        End Get
        Set(ByVal value As String)
            msYear = value
        End Set
    End Property
    Property Category() As String
        Get
            Return msCategory
        End Get
        Set(ByVal value As String)
            msCategory = value
        End Set
    End Property
    Property Club() As String
        Get
            Return msClub
        End Get
        Set(ByVal value As String)
            msClub = value
        End Set
    End Property
    Property Run1Status() As Integer
        Get
            Return miRun1Status
        End Get
        Set(ByVal value As Integer)
            miRun1Status = value
        End Set
    End Property
    Property Run1Time() As Integer
        Get
            Return miRun1Time
        End Get
        Set(ByVal value As Integer)
            miRun1Time = value
        End Set
    End Property
    Property Run1Position() As Integer
        Get
            Return miRun1Position
        End Get
        Set(ByVal value As Integer)
            miRun1Position = value
        End Set
    End Property
    Property Run1Posn4Penalty() As Integer
        Get
            Return miRun1Posn4Penalty
        End Get
        Set(ByVal value As Integer)
            miRun1Posn4Penalty = value
        End Set
    End Property
    Property Run1RankCategory() As Integer
        Get
            Return miRun1RankCategory
        End Get
        Set(ByVal value As Integer)
            miRun1RankCategory = value
        End Set
    End Property
    Property Run1Points() As Integer
        Get
            Return miRun1Points
        End Get
        Set(ByVal value As Integer)
            miRun1Points = value
        End Set
    End Property
    Property Run2Status() As Integer
        Get
            Return miRun2Status
        End Get
        Set(ByVal value As Integer)
            miRun2Status = value
        End Set
    End Property
    Property Run2Time() As Integer
        Get
            Return miRun2Time
        End Get
        Set(ByVal value As Integer)
            miRun2Time = value
        End Set
    End Property
    Property Run2Position() As Integer
        Get
            Return miRun2Position
        End Get
        Set(ByVal value As Integer)
            miRun2Position = value
        End Set
    End Property
    Property Run2Posn4Penalty() As Integer
        Get
            Return miRun2Posn4Penalty
        End Get
        Set(ByVal value As Integer)
            miRun2Posn4Penalty = value
        End Set
    End Property
    Property Run2RankCategory() As Integer
        Get
            Return miRun2RankCategory
        End Get
        Set(ByVal value As Integer)
            miRun2RankCategory = value
        End Set
    End Property
    Property Run2Points() As Integer
        Get
            Return miRun2Points
        End Get
        Set(ByVal value As Integer)
            miRun2Points = value
        End Set
    End Property
    ''' <summary>
    ''' Setting Status to 9 removes it from the GetCompetitors filter, because 9 is the value the
    ''' code treats as "not set".
    ''' </summary>
    Property Status() As Integer
        Get
            Return miStatus
        End Get
        Set(ByVal value As Integer)
            miStatus = value
        End Set
    End Property
    Property Time() As Integer
        Get
            Return miTime
        End Get
        Set(ByVal value As Integer)
            miTime = value
        End Set
    End Property
    Property Gap() As Integer
        Get
            Return miGap
        End Get
        Set(ByVal value As Integer)
            miGap = value
        End Set
    End Property
    Property Position() As Integer
        Get
            Return miPosition
        End Get
        Set(ByVal value As Integer)
            miPosition = value
        End Set
    End Property
    Property Posn4Penalty() As Integer
        Get
            Return miPosn4Penalty
        End Get
        Set(ByVal value As Integer)
            miPosn4Penalty = value
        End Set
    End Property
    Property RankCategory() As Integer
        Get
            Return miRankCategory
        End Get
        Set(ByVal value As Integer)
            miRankCategory = value
        End Set
    End Property
    Property RacePoints() As Integer
        Get
            Return miRacePoints
        End Get
        Set(ByVal value As Integer)
            miRacePoints = value
        End Set
    End Property
    Property Best5() As Integer
        Get
            Return miBest5
        End Get
        Set(ByVal value As Integer)
            miBest5 = value
        End Set
    End Property
    Property SeedPoints() As Integer
        Get
            Return miSeedPoints
        End Get
        Set(ByVal value As Integer)
            miSeedPoints = value
        End Set
    End Property
    ''' <summary>
    ''' Appended verbatim after ORDER BY, so it must hold column names as stored, such as
    ''' "rsPosition" or "rsTime, rsBib", not property names.
    ''' </summary>
    Property OrderBy() As String
        Get
            Return msOrderBy
        End Get
        Set(ByVal value As String)
            msOrderBy = value
        End Set
    End Property
    '
    '  Initialize the member variables of the object
    '
    Public Sub Refresh()

        ' Empty strings make GetCompetitors skip the Bib, Regno and Sex filters and make Insert
        ' write empty TEXT values.
        msBib = ""
        msRegno = ""
        msLastName = ""
        msFirstName = ""
        msSex = ""
        msYear = ""
        msCategory = ""
        msClub = ""
        ' 9 is the sentinel that GetCompetitors compares miStatus against; the run statuses use
        ' the same default.
        miRun1Status = 9
        miRun1Time = 0
        miRun1Position = 0
        miRun1Posn4Penalty = 0
        miRun1RankCategory = 0
        ' 99999 is the default for all points fields, and Insert or Modify writes it to the table
        ' unless the caller changes it.
        miRun1Points = 99999
        miRun2Status = 9
        miRun2Time = 0
        miRun2Position = 0
        miRun2Posn4Penalty = 0
        miRun2RankCategory = 0
        miRun2Points = 99999
        miStatus = 9
        miTime = 0
        miGap = 0
        miPosition = 0
        miPosn4Penalty = 0
        miRankCategory = 0
        miRacePoints = 99999
        miBest5 = 99999
        miSeedPoints = 99999

        ' Clearing OrderBy drops the ORDER BY clause, so rows come back in whatever order SQLite
        ' returns them.
        msOrderBy = ""

    End Sub

    ''' <summary>
    ''' Calls GetFieldFromRow once per column, with "I" as the third argument for INTEGER columns.
    ''' It does not touch msOrderBy, so an OrderBy set earlier survives loading a new row.
    ''' </summary>
    Public Sub setMemberVariables(row As DataRow)
        '
        '  Get field from DataRow
        '
        msBib = GetFieldFromRow(row, "rsBib")
        msRegno = GetFieldFromRow(row, "rsRegno")
        msLastName = GetFieldFromRow(row, "rsLastName")
        msFirstName = GetFieldFromRow(row, "rsFirstName")
        msSex = GetFieldFromRow(row, "rsSex")
        msYear = GetFieldFromRow(row, "rsYear")
        msCategory = GetFieldFromRow(row, "rsCategory")
        msClub = GetFieldFromRow(row, "rsClub")
        miRun1Status = GetFieldFromRow(row, "rsRun1Status", "I")
        miRun1Time = GetFieldFromRow(row, "rsRun1Time", "I")
        miRun1Position = GetFieldFromRow(row, "rsRun1Position", "I")
        miRun1Posn4Penalty = GetFieldFromRow(row, "rsRun1Posn4Penalty", "I")
        miRun1RankCategory = GetFieldFromRow(row, "rsRun1RankCategory", "I")
        miRun1Points = GetFieldFromRow(row, "rsRun1Points", "I")
        miRun2Status = GetFieldFromRow(row, "rsRun2Status", "I")
        miRun2Time = GetFieldFromRow(row, "rsRun2Time", "I")
        miRun2Position = GetFieldFromRow(row, "rsRun2Position", "I")
        miRun2Posn4Penalty = GetFieldFromRow(row, "rsRun2Posn4Penalty", "I")
        miRun2RankCategory = GetFieldFromRow(row, "rsRun2RankCategory", "I")
        miRun2Points = GetFieldFromRow(row, "rsRun2Points", "I")
        miStatus = GetFieldFromRow(row, "rsStatus", "I")
        miTime = GetFieldFromRow(row, "rsTime", "I")
        miGap = GetFieldFromRow(row, "rsGap", "I")
        miPosition = GetFieldFromRow(row, "rsPosition", "I")
        miPosn4Penalty = GetFieldFromRow(row, "rsPosn4Penalty", "I")
        miRankCategory = GetFieldFromRow(row, "rsRankCategory", "I")
        miRacePoints = GetFieldFromRow(row, "rsRacePoints", "I")
        miBest5 = GetFieldFromRow(row, "rsBest5", "I")
        miSeedPoints = GetFieldFromRow(row, "rsSeedPoints", "I")

    End Sub
    ''' <summary>
    ''' Builds a SELECT filtered on Bib, Regno, Sex and Status only; the names, category, club and
    ''' times never filter. sConnector starts as "WHERE " and becomes "AND " after the first
    ''' condition. For example, Sex "F" and Status 0 give "SELECT * FROM Results WHERE rsSex = 'F'
    ''' AND rsStatus = 0 ".
    ''' </summary>
    Public Function GetCompetitors() As DataTable

        Dim dt As New DataTable
        Dim sConnector As String = "WHERE "

        Try
            With sbSQL
                .Clear()
                .Append("SELECT * FROM Results ")
                '
                '  WHERE
                '
                If msBib <> "" Then
                    ' Doubling single quotes keeps a value inside its SQL literal, so a value
                    ' O'Neil becomes 'O''Neil'.
                    .Append(sConnector) : .Append("rsBib = '") : .Append(Replace(msBib, "'", "''")) : .Append("' ")
                    sConnector = "AND "
                End If
                If msRegno <> "" Then
                    .Append(sConnector) : .Append("rsRegno = '") : .Append(Replace(msRegno, "'", "''")) : .Append("' ")
                    sConnector = "AND "
                End If
                If msSex <> "" Then
                    .Append(sConnector) : .Append("rsSex = '") : .Append(Replace(msSex, "'", "''")) : .Append("' ")
                    sConnector = "AND "
                End If
                ' Because 9 means "no filter", rows whose status is 9 cannot be selected on their
                ' own through this method.
                If miStatus <> 9 Then
                    .Append(sConnector) : .Append("rsStatus = ") : .Append(miStatus) : .Append(" ")
                    sConnector = "AND "
                End If
                ' ORDER BY is appended after any WHERE conditions; with no filters the statement
                ' reads "SELECT * FROM Results ORDER BY " followed by msOrderBy.
                If msOrderBy <> "" Then
                    .Append("ORDER BY ") : .Append(msOrderBy)
                End If
            End With

            ' The filled table replaces the empty one created at the start.
            dt = GetDataTable(gsConnection, sbSQL.ToString)

        Catch ex As Exception
            ' Reports the exception together with the SQL text, then disposes the shared
            ' connection; dt is still the empty DataTable created at the start.
            DisplayError(MODULE_NAME, "GetCompetitors", ex, sbSQL.ToString)
            DisposeConnection()
        Finally
            ' Assigning in Finally returns a DataTable either way, so callers get an empty table,
            ' never Nothing, after an error.
            GetCompetitors = dt
        End Try

    End Function
    ''' <summary>
    ''' Adds one row from the current fields and returns the count from ExecuteNonQuery, or 0 after a
    ''' failure.
    ''' </summary>
    Public Function Insert() As Integer

        Try
            With sbSQL
                .Clear()
                ' The column list must keep the same order and count as the VALUES list below, 8
                ' TEXT columns followed by 21 INTEGER columns, 29 in all.
                .Append("INSERT INTO Results ( ")
                .Append("rsBib,        ")
                .Append("rsRegno,      ")
                .Append("rsLastName,   ")
                .Append("rsFirstName,  ")
                .Append("rsSex,        ")
                .Append("rsYear,       ")
                .Append("rsCategory,   ")
                .Append("rsClub,       ")
                .Append("rsRun1Status, ")
                .Append("rsRun1Time,   ")
                .Append("rsRun1Position, ")
                .Append("rsRun1Posn4Penalty, ")
                .Append("rsRun1RankCategory, ")
                .Append("rsRun1Points, ")
                .Append("rsRun2Status, ")
                .Append("rsRun2Time,   ")
                .Append("rsRun2Position, ")
                .Append("rsRun2Posn4Penalty, ")
                .Append("rsRun2RankCategory, ")
                .Append("rsRun2Points, ")
                .Append("rsStatus,     ")
                .Append("rsTime,       ")
                .Append("rsGap,        ")
                .Append("rsPosition,   ")
                .Append("rsPosn4Penalty, ")
                .Append("rsRankCategory, ")
                .Append("rsRacePoints, ")
                .Append("rsBest5,      ")
                .Append("rsSeedPoints) ")

                ' Each of the 8 string values is wrapped in single quotes with any inner quotes
                ' doubled; this opening quote belongs to Bib.
                .Append("VALUES ( '")
                .Append(Replace(msBib, "'", "''")) : .Append("', '")
                .Append(Replace(msRegno, "'", "''")) : .Append("', '")
                .Append(Replace(msLastName, "'", "''"))
                .Append("', '")
                .Append(Replace(msFirstName, "'", "''"))
                .Append("', '")
                .Append(Replace(msSex, "'", "''")) : .Append("', '")
                .Append(Replace(msYear, "'", "''")) : .Append("', '")
                .Append(Replace(msCategory, "'", "''")) : .Append("', '")
                .Append(Replace(msClub, "'", "''"))
                ' Closes the quote around Club; from here on the integers are written unquoted,
                ' separated by ", ".
                .Append("', ")
                .Append(miRun1Status) : .Append(", ")
                .Append(miRun1Time) : .Append(", ")
                .Append(miRun1Position) : .Append(", ")
                .Append(miRun1Posn4Penalty) : .Append(", ")
                .Append(miRun1RankCategory) : .Append(", ")
                .Append(miRun1Points) : .Append(", ")
                .Append(miRun2Status) : .Append(", ")
                .Append(miRun2Time) : .Append(", ")
                .Append(miRun2Position) : .Append(", ")
                .Append(miRun2Posn4Penalty) : .Append(", ")
                .Append(miRun2RankCategory) : .Append(", ")
                .Append(miRun2Points) : .Append(", ")
                .Append(miStatus) : .Append(", ")
                .Append(miTime) : .Append(", ")
                .Append(miGap) : .Append(", ")
                .Append(miPosition) : .Append(", ")
                .Append(miPosn4Penalty) : .Append(", ")
                .Append(miRankCategory) : .Append(", ")
                .Append(miRacePoints) : .Append(", ")
                .Append(miBest5) : .Append(", ")
                .Append(miSeedPoints) : .Append(") ")
            End With
            ' ExecuteNonQuery's count goes to rowsUpdated and is returned through Finally.
            rowsUpdated = ExecuteNonQuery(gsConnection, sbSQL.ToString)

        Catch ex As Exception
            DisplayError(MODULE_NAME, "Insert", ex, sbSQL.ToString)
            ' Unlike GetCompetitors and CreateTable, a failure here does not dispose the
            ' connection.
            rowsUpdated = 0
        Finally
            Insert = rowsUpdated
        End Try

    End Function
    ''' <summary>
    ''' Rewrites every column except rsBib on every row whose rsBib equals Bib. If no row matches,
    ''' nothing changes. After a failure it returns 0.
    ''' </summary>
    Public Function Modify() As Integer

        Try
            With sbSQL
                .Clear()
                .Append("UPDATE Results SET ")
                ' The SET list starts at Regno; Bib serves only as the WHERE key, so this method
                ' cannot renumber a row.
                .Append("rsRegno            = '") : .Append(Replace(msRegno, "'", "''")) : .Append("', ")
                .Append("rsLastName         = '") : .Append(Replace(msLastName, "'", "''")) : .Append("', ")
                .Append("rsFirstName        = '")
                .Append(Replace(msFirstName, "'", "''")) : .Append("', ")
                .Append("rsSex              = '") : .Append(Replace(msSex, "'", "''")) : .Append("', ")
                .Append("rsYear             = '") : .Append(Replace(msYear, "'", "''")) : .Append("', ")
                .Append("rsCategory         = '") : .Append(Replace(msCategory, "'", "''")) : .Append("', ")
                .Append("rsClub             = '") : .Append(Replace(msClub, "'", "''")) : .Append("', ")
                .Append("rsRun1Status       =  ") : .Append(miRun1Status) : .Append(", ")
                .Append("rsRun1Time         =  ") : .Append(miRun1Time) : .Append(", ")
                .Append("rsRun1Position     =  ") : .Append(miRun1Position) : .Append(", ")
                .Append("rsRun1Posn4Penalty =  ") : .Append(miRun1Posn4Penalty) : .Append(", ")
                .Append("rsRun1RankCategory =  ") : .Append(miRun1RankCategory) : .Append(", ")
                .Append("rsRun1Points       =  ") : .Append(miRun1Points) : .Append(", ")
                .Append("rsRun2Status       =  ") : .Append(miRun2Status) : .Append(", ")
                .Append("rsRun2Time         =  ") : .Append(miRun2Time) : .Append(", ")
                .Append("rsRun2Position     =  ") : .Append(miRun2Position) : .Append(", ")
                .Append("rsRun2Posn4Penalty =  ") : .Append(miRun2Posn4Penalty) : .Append(", ")
                .Append("rsRun2RankCategory =  ") : .Append(miRun2RankCategory) : .Append(", ")
                .Append("rsRun2Points       =  ") : .Append(miRun2Points) : .Append(", ")
                .Append("rsStatus           =  ") : .Append(miStatus) : .Append(", ")
                .Append("rsTime             =  ") : .Append(miTime) : .Append(", ")
                .Append("rsGap              =  ") : .Append(miGap) : .Append(", ")
                .Append("rsPosition         =  ") : .Append(miPosition) : .Append(", ")
                .Append("rsPosn4Penalty     =  ") : .Append(miPosn4Penalty) : .Append(", ")
                .Append("rsRankCategory     =  ") : .Append(miRankCategory) : .Append(", ")
                .Append("rsRacePoints       =  ") : .Append(miRacePoints) : .Append(", ")
                .Append("rsBest5            =  ") : .Append(miBest5) : .Append(", ")
                ' The last assignment ends with a space instead of a comma so the WHERE clause
                ' follows valid syntax.
                .Append("rsSeedPoints       =  ") : .Append(miSeedPoints) : .Append(" ")

                ' With no key constraint on the table, several rows can share a Bib, and all of
                ' them receive the same values.
                .Append("WHERE rsBib        = '") : .Append(Replace(msBib, "'", "''")) : .Append("'")
            End With
            ' A return of 0 can mean either that no row matched or that the statement failed; only
            ' a failure also calls DisplayError.
            rowsUpdated = ExecuteNonQuery(gsConnection, sbSQL.ToString)

        Catch ex As Exception
            DisplayError(MODULE_NAME, "Modify", ex, sbSQL.ToString)
            rowsUpdated = 0
        Finally
            Modify = rowsUpdated
        End Try

    End Function
    ''' <summary>
    ''' Builds a plain string in sSQL instead of using sbSQL; sSQL starts as "" so the Catch always
    ''' has text to show.
    ''' </summary>
    Public Function Delete() As Integer

        Dim sSQL As String = ""

        Try

            sSQL = "DELETE FROM Results "

            ' With an empty Regno no WHERE is added, and "DELETE FROM Results " removes every row
            ' in the table.
            If msRegno <> "" Then
                sSQL &= "WHERE rsRegno = '" & Replace(msRegno, "'", "''") & "'"
            End If

            ' The count tells how many rows shared that Regno; 0 means none matched or the
            ' statement failed.
            rowsUpdated = ExecuteNonQuery(gsConnection, sSQL)

        Catch ex As Exception
            DisplayError(MODULE_NAME, "Delete", ex, sSQL)
            rowsUpdated = 0
        Finally
            Delete = rowsUpdated
        End Try

    End Function

    ''' <summary>
    ''' Defines the 29 columns that Insert, Modify and setMemberVariables use by name, with no key
    ''' or unique constraint, so duplicate Bib or Regno values are allowed. The statement has no IF
    ''' NOT EXISTS, so it fails in SQLite when Results already exists.
    ''' </summary>
    Public Sub CreateTable()

        Try
            With sbSQL
                .Clear()
                .Append("CREATE TABLE Results( ")
                .Append("rsBib            TEXT, ")
                .Append("rsRegno          TEXT, ")
                .Append("rsLastName       TEXT, ")
                .Append("rsFirstName      TEXT, ")
                .Append("rsSex            TEXT, ")
                .Append("rsYear           TEXT, ")
                .Append("rsCategory       TEXT, ")
                .Append("rsClub           TEXT, ")
                .Append("rsRun1Status     INTEGER, ")
                .Append("rsRun1Time       INTEGER, ")
                .Append("rsRun1Position   INTEGER, ")
                .Append("rsRun1Posn4Penalty INTEGER, ")
                .Append("rsRun1RankCategory INTEGER, ")
                .Append("rsRun1Points     INTEGER, ")
                .Append("rsRun2Status     INTEGER, ")
                .Append("rsRun2Time       INTEGER, ")
                .Append("rsRun2Position   INTEGER, ")
                .Append("rsRun2Posn4Penalty INTEGER, ")
                .Append("rsRun2RankCategory INTEGER, ")
                .Append("rsRun2Points     INTEGER, ")
                .Append("rsStatus         INTEGER, ")
                .Append("rsTime           INTEGER, ")
                .Append("rsGap            INTEGER, ")
                .Append("rsPosition       INTEGER, ")
                .Append("rsPosn4Penalty   INTEGER, ")
                .Append("rsRankCategory   INTEGER, ")
                .Append("rsRacePoints     INTEGER, ")
                .Append("rsBest5          INTEGER, ")
                .Append("rsSeedPoints     INTEGER) ")
            End With
            ' The count from ExecuteNonQuery is ignored; a failure shows up only through the
            ' Catch, which also disposes the connection.
            ExecuteNonQuery(gsConnection, sbSQL.ToString)

        Catch ex As Exception
            DisplayError(MODULE_NAME, "CreateTable", ex, sbSQL.ToString)
            DisposeConnection()
        End Try

    End Sub

End Class
