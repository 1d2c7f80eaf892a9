Imports System.IO

''' <summary>New puzzles, symmetry, the game's file and the exit.</summary>
Public Class GameTests

    ''' <summary>
    ''' Flattens one face of gnCell row by row. Index i is column i Mod 9 + 1 and row i \ 9 + 1, so
    ''' i = 10 is cell (2,2).
    ''' </summary>
    Private Shared Function Face(ByVal form As SuDokuC, ByVal plane As Integer) As Integer()
        Dim cells As Integer(,,) = GetValue(form, "gnCell")
        Dim flat(80) As Integer
        For i As Integer = 0 To 80
            flat(i) = cells(plane, i Mod 9 + 1, i \ 9 + 1)
        Next
        Return flat
    End Function

    ''' <summary>
    ''' Counts the non-zero entries of a flattened face, which are the numbers shown on it.
    ''' </summary>
    Private Shared Function Givens(ByVal cells() As Integer) As Integer
        Return Array.FindAll(cells, Function(v) v > 0).Length
    End Function

    <Fact>
    Public Sub EachLevelFromSimpleToMasterHasOneSolutionOnEachFaceAndNoMoreGivensThanTheEasierAndLeavesNoKeypad()
        Dim form As SuDokuC = Start()
        ' Each face starts at 81, so the first level always passes. After that, no level may show
        ' more givens on a face than the level clicked before it.
        Dim easier() As Integer = {81, 81, 81}
        For Each level As MenuItem In {form.mnuSimple, form.mnuEasy, form.mnuMedium, form.mnuHard, form.mnuVeryHard, form.mnuSuDokuMaster}
            ' The keypad is forced visible so that the check after the click shows a new puzzle
            ' hides it.
            form.picNewKeypad.Visible = True
            level.PerformClick()
            Assert.False(form.picNewKeypad.Visible)
            For plane As Integer = 0 To 2
                ' Exactly one solution is expected for each of the three faces of every level.
                Assert.Equal(1, Run(form, "CountSolutions", Face(form, plane), 2))
                Assert.True(Givens(Face(form, plane)) <= easier(plane))
                easier(plane) = Givens(Face(form, plane))
            Next
        Next
        ' The master level is clicked last, and "5" is its place in the level suffix list that
        ' PlayTests indexes with opt12.
        Assert.Equal("5", Stored(form, "SELECT opt12 FROM options"))
        Assert.Equal(1, GetValue(form, "gnHistoryTotalThisGrid")(0))
        ' The first given of face 0 is turned from its flat index back to (x, y) and must be
        ' marked fixed.
        Assert.Equal(CByte(1), GetValue(form, "gbCaFixedNumber")(0, Array.FindIndex(Face(form, 0), Function(v) v > 0) Mod 9 + 1, Array.FindIndex(Face(form, 0), Function(v) v > 0) \ 9 + 1))
    End Sub

    <Fact>
    Public Sub AlwaysSymmetricalGivesSymmetricGivensAndOnlyOneChoiceIsChecked()
        Dim form As SuDokuC = Start()
        Assert.True(form.mnuSymANDAsym.Checked)
        form.mnuAlwaysSymmetrical.PerformClick()
        Assert.True(form.mnuAlwaysSymmetrical.Checked)
        Assert.False(form.mnuSymANDAsym.Checked Or form.mnuAlwaysAsymmetrical.Checked)
        form.mnuHard.PerformClick()
        For plane As Integer = 0 To 2
            Dim cells() As Integer = Face(form, plane)
            For i As Integer = 0 To 80
                ' Index 80 - i is the cell reflected through the centre. For example, i = 10, cell
                ' (2,2), pairs with 70, cell (8,8). A given on one side needs a given on the
                ' other.
                Assert.Equal(cells(i) > 0, cells(80 - i) > 0)
            Next
        Next
    End Sub

    <Fact>
    Public Sub SaveThenLoadGivesBackTheGameWithItsOwnStateAndAnotherOrCutFileIsRefused()
        Dim form As SuDokuC = Start()
        Dim file As String = Path.GetTempFileName()
        ' Cell (5,5) of face 2 gets a 9 before saving, so the loaded game can be told apart from a
        ' new one.
        Run(form, "SetCell", 2, 5, 5, 9)
        Run(form, "SaveGameFile", file)
        Dim saved() As Integer = Face(form, 2)
        ' A new Easy puzzle, solved and recorded, replaces the saved game, so the load has to
        ' bring it back.
        form.mnuEasy.PerformClick()
        Raise(form.complete, "OnClick", EventArgs.Empty)
        Raise(form.timSolvedIt, "OnTick", EventArgs.Empty)
        Run(form, "LoadGameFile", file)
        Assert.Equal(saved, Face(form, 2))
        Assert.Equal(9, GetValue(form, "gnCell")(2, 5, 5))
        ' THE LOADED GAME TAKES TAPS AND HAS NOTHING TO UNDO
        Raise(form.picNavigation, "OnClick", EventArgs.Empty)
        Dim open As Integer = Array.FindIndex(Face(form, 0), Function(v) v = 0)
        ' The tap lands on the centre of the first empty cell of face 0. The offset is 26 pixels
        ' per cell, one border pixel, one more per block passed, then 13.
        Dim at As MouseEventArgs = Tap((open Mod 9) * 26 + 1 + (open Mod 9) \ 3 + 13, (open \ 9) * 26 + 1 + (open \ 9) \ 3 + 13)
        Raise(form.picSuDokuGrid, "OnMouseDown", at)
        Raise(form.picSuDokuGrid, "OnMouseUp", at)
        Assert.True(form.picNewKeypad.Visible)
        Raise(form.ToolBar1, "OnButtonClick", New ToolBarButtonClickEventArgs(form.mnuEraser))
        Assert.Equal("Nothing to undo.", TestMsgBox.Prompts.Last())

        Dim lines() As String = IO.File.ReadAllLines(file)
        ' Two bad files are tried: plain text, and the saved lines with the opt9= line cut to 105
        ' characters. Each must be refused and leave face 2 as saved.
        For Each other As String In {"not a game", String.Join(vbLf, lines.Select(Function(line) If(line.StartsWith("opt9="), line.Substring(0, 105), line)))}
            IO.File.WriteAllText(file, other)
            Run(form, "LoadGameFile", file)
            Assert.Equal("This is not a SuDoku³ file.", TestMsgBox.Prompts.Last())
            Assert.Equal(saved, Face(form, 2))
        Next
    End Sub

    <Fact>
    Public Sub ExitSavesBeforeClosing()
        Dim form As SuDokuC = Start()
        Run(form, "SetCell", 0, 1, 1, 4)
        form.mnuExitSudoku.PerformClick()
        ' A restart on the same stored data finds the 4 put in face 0's cell (1,1) as the first
        ' character of opt10.
        Assert.Equal("4", Stored(Start(fresh:=False), "SELECT substr(opt10, 1, 1) FROM options"))
    End Sub
End Class
