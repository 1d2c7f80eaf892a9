Imports System.IO

''' <summary>The start: database, saved game, trial check, and the SQL replacement under it.</summary>
Public Class StartTests

    <Fact>
    Public Sub FirstStartCreatesTheDatabaseAndLoadsThePuzzleOnThreeFaces()
        ' Start with the default deletes any existing database file, so this is a first start.
        Dim form As SuDokuC = Start()
        Assert.True(File.Exists(DatabasePath))
        ' The saved puzzle is read back as one digit per cell, 81 per face; face 1, x 2, y 3 sits
        ' at index 81 + 18 + 1 = 100.
        Dim saved As String = Stored(form, "SELECT opt10 FROM options")
        Dim cells As Integer(,,) = GetValue(form, "gnCell")
        Dim fixedCells As Byte(,,) = GetValue(form, "gbCaFixedNumber")
        For face As Integer = 0 To 2
            Dim givens As Integer = 0
            For x As Integer = 1 To 9
                For y As Integer = 1 To 9
                    Assert.Equal(CInt(saved.Substring(face * 81 + (y - 1) * 9 + x - 1, 1)), cells(face, x, y))
                    ' Every non-zero cell must be marked fixed with 1; empty cells are not
                    ' checked.
                    If cells(face, x, y) > 0 Then givens += 1 : Assert.Equal(CByte(1), fixedCells(face, x, y))
                Next
            Next
            Assert.True(givens > 0)
        Next
        ' A new database starts three days of trial.
        Assert.Equal("Register (3 Days Left)", form.mnuRegister.Text)
        Assert.False(GetValue(form, "bTrial"))
        Assert.True(GetValue(form, "bSameGridOrDifferent"))
        Assert.NotNull(form.picSuDokuGrid.Image)
    End Sub

    <Fact>
    Public Sub ASecondStartKeepsTheTrialDayAndAnExpiredTrialIsOver()
        Dim form As SuDokuC = Start()
        ' 86400 is the seconds in a day, so the stored start value is moved two days back.
        Dim twoDaysAgo As Double = CDbl(Stored(form, "SELECT Tris FROM options3")) - 2 * 86400
        Run(form, "ExecuteSQLCommand", "UPDATE options3 SET Tris = '" & twoDaysAgo & "'")
        form = Start(fresh:=False)
        Assert.Equal("Register (1 Days Left)", form.mnuRegister.Text)
        ' A later start must keep the stored value and the single row, not write a new trial
        ' start.
        Assert.Equal(CStr(twoDaysAgo), Stored(form, "SELECT Tris FROM options3"))
        Assert.Equal("1", Stored(form, "SELECT COUNT(*) FROM options3"))
        ' Three days back in all leaves no days and sets bTrial.
        Run(form, "ExecuteSQLCommand", "UPDATE options3 SET Tris = '" & (twoDaysAgo - 86400) & "'")
        form = Start(fresh:=False)
        Assert.Equal("Register (0 Days Left)", form.mnuRegister.Text)
        Assert.True(GetValue(form, "bTrial"))
    End Sub

    <Fact>
    Public Sub TheGameRoundTripsThroughTheDatabase()
        Dim form As SuDokuC = Start()
        Run(form, "SetCell", 1, 2, 3, 7)
        ' Run picks the overload by each argument's runtime type, so the colour must be passed as
        ' a Byte.
        Run(form, "SetColor", 1, 2, 3, CByte(2))
        Run(form, "SetCandidateColor", 2, 4, 5, 6, CByte(1))
        Run(form, "SaveGameToDatabase")
        form = Start(fresh:=False)
        Assert.Equal(7, GetValue(form, "gnCell")(1, 2, 3))
        Assert.Equal(CByte(2), GetValue(form, "gbCellColor")(1, 2, 3))
        Assert.Equal(CByte(1), GetValue(form, "gbCandidateColor")(2, 4, 5, 6))
    End Sub

    <Fact>
    Public Sub AFailingCommandIsReportedWithItsSql()
        Dim form As SuDokuC = Start()
        Run(form, "ExecuteSQLCommand", "UPDATE nowhere SET x = '1'")
        ' Start clears the recorded prompts, so indexes 0 and 1 are this command's failure message
        ' and then its SQL.
        Assert.StartsWith("ExecuteSQLCommand:Database failure occured", TestMsgBox.Prompts(0))
        Assert.Equal("ExecuteSQLCommand:SQL: UPDATE nowhere SET x = '1'", TestMsgBox.Prompts(1))
    End Sub
End Class
