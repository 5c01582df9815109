''' <summary>
''' The database helpers that every calculation runs through: a failed statement or COMMIT leaves the shared
''' connection closed for the next call, and Refresh keeps nothing of the last row.
''' </summary>
Public Class DatabaseTests

    Private Shared Function NewDatabase() As String
        Return GetConnection(Path.Combine(Path.GetTempPath(), "penalty-" & Guid.NewGuid().ToString("N") & ".db"))
    End Function

    <Fact>
    Public Sub FailedStatementOrCommitClosesTheSharedConnection()
        Dim sConnection = NewDatabase()
        ExecuteNonQuery(sConnection, "CREATE TABLE Racer (Bib INTEGER)")
        Assert.ThrowsAny(Of Exception)(Function() ExecuteNonQuery(sConnection, "CREATE TABLE Racer (Bib INTEGER)"))

        ' The ROLLBACK ends the transaction, so the COMMIT finds none and fails.
        BeginTransaction(sConnection)
        ExecuteNonQuery(sConnection, "INSERT INTO Racer VALUES (1)")
        ExecuteNonQuery(sConnection, "ROLLBACK")
        Assert.ThrowsAny(Of Exception)(Sub() EndTransaction())
        Assert.False(gbInTransaction)
        Assert.Equal("0", ExecuteScalar(sConnection, "SELECT COUNT(*) FROM Racer"))
    End Sub

    <Fact>
    Public Sub RefreshClearsTheCategoryOfTheLastRow()
        gsConnection = NewDatabase()
        Dim oResult As New Global.PenaltyCalculator.clsResults
        oResult.CreateTable()
        oResult.Bib = "1"
        oResult.Category = "U14"
        oResult.Insert()
        oResult.Refresh()
        oResult.Bib = "2"
        oResult.Insert()
        Assert.Equal("", ExecuteScalar(gsConnection, "SELECT rsCategory FROM Results WHERE rsBib = '2'"))
    End Sub
End Class
