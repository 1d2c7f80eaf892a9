''' <summary>Playing the grid: taps, the hold, the keypad, undo, the solved game, clears and recolouring.</summary>
Public Class PlayTests

    ''' <summary>The pen down and up on a cell of the face shown flat, at a point inside it.</summary>
    Private Shared Sub TapCell(ByVal form As SuDokuC, ByVal x As Integer, ByVal y As Integer, Optional ByVal inX As Integer = 13, Optional ByVal inY As Integer = 13)
        ' Cell (x, y) starts at (x - 1)*26 + 1 plus one pixel per block boundary crossed. The
        ' default offset of 13 hits the middle, so x = 5 gives 4*26 + 1 + 1 + 13 = 119.
        Dim at As MouseEventArgs = Tap((x - 1) * 26 + 1 + (x - 1) \ 3 + inX, (y - 1) * 26 + 1 + (y - 1) \ 3 + inY)
        Raise(form.picSuDokuGrid, "OnMouseDown", at)
        Raise(form.picSuDokuGrid, "OnMouseUp", at)
    End Sub

    Private Shared Sub KeypadTap(ByVal form As SuDokuC, ByVal number As Integer)
        ' The keypad is a 3 by 3 grid of 20-pixel keys, centres at 10, 30 and 50. Number 2 lands
        ' at (30,10) and number 7 at (10,50).
        Dim at As MouseEventArgs = Tap(10 + ((number - 1) Mod 3) * 20, 10 + ((number - 1) \ 3) * 20)
        Raise(form.picNewKeypad, "OnMouseDown", at)
        Raise(form.picNewKeypad, "OnMouseUp", at)
    End Sub

    ''' <summary>The first cell of face 0 in the block from (fromX, fromY) that is given (or not).</summary>
    Private Shared Function FindCell(ByVal form As SuDokuC, ByVal given As Boolean, ByVal fromX As Integer, ByVal fromY As Integer) As Integer()
        Dim fixedCells As Byte(,,) = GetValue(form, "gbCaFixedNumber")
        For x As Integer = fromX To fromX + 2
            For y As Integer = fromY To fromY + 2
                ' Columns are scanned in the outer loop and rows in the inner loop, so the first
                ' match is the leftmost one, then the topmost.
                If (fixedCells(0, x, y) = 1) = given Then Return {x, y}
            Next
        Next
        ' Returns Nothing when no cell of the block matches.
        Return Nothing
    End Function

    Private Shared Function Cell(ByVal form As SuDokuC, ByVal face As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
        Return GetValue(form, "gnCell")(face, x, y)
    End Function

    <Fact>
    Public Sub AFaceTapOpensTheKeypadBesideTheBlockAndAKeypadTapEntersTheNumberKeptOverARestart()
        Dim form As SuDokuC = Start()
        Raise(form.picNavigation, "OnClick", EventArgs.Empty)
        Dim target() As Integer = FindCell(form, False, 4, 4)
        TapCell(form, target(0), target(1))
        Assert.True(form.picNewKeypad.Visible)
        ' For a cell in the block starting at (4,4), the keypad opens at (80,80).
        Assert.Equal(New Point(80, 80), form.picNewKeypad.Location)
        KeypadTap(form, 2)
        Assert.Equal(2, Cell(form, 0, target(0), target(1)))
        ' The history count goes from 1 after a new puzzle to 2 after one entry.
        Assert.Equal(2, GetValue(form, "gnHistoryTotalThisGrid")(0))
        Assert.True(form.timHighlight.Enabled)
        ' One tick of the highlight timer ends the highlight and stops the timer.
        Raise(form.timHighlight, "OnTick", EventArgs.Empty)
        Assert.False(form.timHighlight.Enabled)
        ' A DRAGGABLE KEYPAD FOLLOWS THE PEN
        form.mnuKeypadIsDragable.PerformClick()
        Raise(form.picNewKeypad, "OnMouseDown", Tap(30, 30))
        Raise(form.picNewKeypad, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 35, 32, 0))
        ' Dragging from (30,30) to (35,32) moves the keypad by (5,2), from (80,80) to (85,82).
        Assert.Equal(New Point(85, 82), form.picNewKeypad.Location)
        ' A CHANGE OF VIEW LEAVES NO KEYPAD
        Raise(form.picNavigation, "OnClick", EventArgs.Empty)
        Assert.False(form.picNewKeypad.Visible)

        form = Start(False)
        ' The entered 2 is stored, so a restart on the same data shows it.
        Assert.Equal(2, Cell(form, 0, target(0), target(1)))
    End Sub

    <Fact>
    Public Sub AGivenCellAndAnExpiredTrialRefuseTheTap()
        Dim form As SuDokuC = Start()
        Raise(form.picNavigation, "OnClick", EventArgs.Empty)
        Dim given() As Integer = FindCell(form, True, 1, 1)
        TapCell(form, given(0), given(1))
        Assert.False(form.picNewKeypad.Visible)
        ' THE RIGHT BUTTON ONLY OPENS THE MENU
        Dim open() As Integer = FindCell(form, False, 1, 1)
        ' The tap point is inside the cell even without the block offset, but with the right
        ' button no keypad opens.
        Dim rightButton As New MouseEventArgs(MouseButtons.Right, 1, (open(0) - 1) * 26 + 14, (open(1) - 1) * 26 + 14, 0)
        Raise(form.picSuDokuGrid, "OnMouseDown", rightButton)
        Raise(form.picSuDokuGrid, "OnMouseUp", rightButton)
        Assert.False(form.picNewKeypad.Visible)

        ' Writes '0' to Tris in options3 through the form's own connection, so the restarted form
        ' refuses taps with the trial-over message.
        Dim reset As New System.Data.SqlServerCe.SqlCeCommand("UPDATE options3 SET Tris = '0'", GetValue(form, "SuDokuConnection"))
        reset.ExecuteNonQuery()
        form = Start(False)
        Raise(form.picNavigation, "OnClick", EventArgs.Empty)
        Dim target() As Integer = FindCell(form, False, 1, 1)
        TapCell(form, target(0), target(1))
        Assert.False(form.picNewKeypad.Visible)
        Assert.StartsWith("Your trial of SuDoku³ is over.", TestMsgBox.Prompts.Last())
    End Sub

    <Fact>
    Public Sub AHoldTogglesTheCandidateUnderThePenAndTheEraserUndoesIt()
        Dim form As SuDokuC = Start()
        form.mnuTapNHold.PerformClick()
        Raise(form.picNavigation, "OnClick", EventArgs.Empty)
        Dim target() As Integer = FindCell(form, False, 1, 1)
        Dim other() As Integer = FindCell(form, False, 4, 4)
        ' Opening the keypad on another cell first lets the test check that the hold closes it.
        TapCell(form, other(0), other(1))
        Assert.True(form.picNewKeypad.Visible)
        ' THE MIDDLE OF THE CELL IS CANDIDATE 5
        Dim at As MouseEventArgs = Tap((target(0) - 1) * 26 + 1 + 13, (target(1) - 1) * 26 + 1 + 13)
        Raise(form.picSuDokuGrid, "OnMouseDown", at)
        For i As Integer = 1 To 9
            Raise(form.timTapAndHold, "OnTick", EventArgs.Empty)
            ' After the first hold tick, the first hold picture lies within the grid's bounds.
            If i = 1 Then Assert.True(form.picSuDokuGrid.Bounds.Contains(form.picTapAndHold1.Bounds))
        Next
        Raise(form.picSuDokuGrid, "OnMouseUp", at)
        ' Releasing after the hold sets the mark for candidate 5 and hides both the keypad and the
        ' last hold picture.
        Assert.Equal(CByte(1), GetValue(form, "gbCandidateColor")(0, target(0), target(1), 5))
        Assert.False(form.picNewKeypad.Visible Or form.picTapAndHold8.Visible)

        Raise(form.ToolBar1, "OnButtonClick", New ToolBarButtonClickEventArgs(form.mnuEraser))
        Assert.Equal(CByte(0), GetValue(form, "gbCandidateColor")(0, target(0), target(1), 5))
        ' THE UNDO IS KEPT OVER A RESTART
        form = Start(False)
        Assert.Equal(CByte(0), GetValue(form, "gbCandidateColor")(0, target(0), target(1), 5))
        Raise(form.ToolBar1, "OnButtonClick", New ToolBarButtonClickEventArgs(form.mnuEraser))
        ' The undo was stored, and after the restart no history is left to undo.
        Assert.Equal("Nothing to undo.", TestMsgBox.Prompts.Last())
    End Sub

    <Fact>
    Public Sub TheLastRightNumberStartsTimSolvedItAndItsTickRecordsTheGame()
        Dim form As SuDokuC = Start()
        Raise(form.complete, "OnClick", EventArgs.Empty)
        Assert.True(form.timSolvedIt.Enabled)
        form.timSolvedIt.Enabled = False
        Raise(form.picNavigation, "OnClick", EventArgs.Empty)
        Dim target() As Integer = FindCell(form, False, 7, 7)
        ' After the complete click, the target already holds its right number, which the test
        ' reads back to enter again.
        Dim right As Integer = Cell(form, 0, target(0), target(1))
        TapCell(form, target(0), target(1))
        KeypadTap(form, right)
        ' Only the second tap of the same number starts timSolvedIt and hides the keypad; the
        ' first leaves it off.
        Assert.False(form.timSolvedIt.Enabled)
        KeypadTap(form, right)
        Assert.True(form.timSolvedIt.Enabled)
        Assert.False(form.picNewKeypad.Visible)

        Raise(form.timSolvedIt, "OnTick", EventArgs.Empty)
        Assert.Equal("Congratulations! You have solved this SuDoku³.", TestMsgBox.Prompts.Last())
        Dim level As String = Stored(form, "SELECT opt12 FROM options")
        ' opt12 holds the level index, and it picks both the level's games counter, opt6 plus that
        ' index, and its minimum time column from the suffix list.
        Assert.Equal("1", Stored(form, "SELECT opt6" & level & " FROM options"))
        Assert.Equal("1", Stored(form, "SELECT opt15 FROM options"))
        ' The level's minimum time must no longer be 100000000, the value a statistics reset
        ' writes.
        Assert.NotEqual("100000000", Stored(form, "SELECT mint" & {"sl", "el", "ml", "hl", "vhl", "masl"}(CInt(level)) & " FROM options"))
    End Sub

    <Fact>
    Public Sub EachClearAndARecolourChangeOnlyWhatTheyNameAndNoLeavesTheGrid()
        Dim form As SuDokuC = Start()
        Raise(form.complete, "OnClick", EventArgs.Empty)
        Dim fixedCells As Byte(,,) = GetValue(form, "gbCaFixedNumber")
        Dim colours As Byte(,,) = GetValue(form, "gbCellColor")
        ' Clone gives a separate copy of the grid, so the state after each clear can be compared
        ' with the solved grid.
        Dim before As Integer(,,) = GetValue(form, "gnCell").Clone()

        ' Answering No to the confirmation must leave the grid unchanged.
        TestMsgBox.Answers.Enqueue(MsgBoxResult.No)
        form.mnuClearAllUserEnteredNumbers.PerformClick()
        Assert.Equal(before, GetValue(form, "gnCell"))

        form.mnuChangeColor3toGreen.PerformClick()
        form.mnuClearAllNumber5s.PerformClick()
        form.mnuClearGreenEntries.PerformClick()
        For face As Integer = 0 To 2
            For x As Integer = 1 To 9
                For y As Integer = 1 To 9
                    Dim entered As Boolean = fixedCells(face, x, y) = 0
                    ' Only entered cells are cleared: those that held 5 (cleared as 5s) or 3 (made
                    ' green and then cleared as green entries). Givens keep their numbers.
                    Dim gone As Boolean = entered And (before(face, x, y) = 5 Or before(face, x, y) = 3)
                    Assert.Equal(If(gone, 0, before(face, x, y)), Cell(form, face, x, y))
                    ' The entered 3s, and only they, now carry colour value 5.
                    Assert.Equal(entered And before(face, x, y) = 3, colours(face, x, y) = 5)
                Next
            Next
        Next

        ' Toggling the confirmation option means the next clear asks nothing, so the prompt count
        ' stays the same.
        form.mnuRequireConfimation.PerformClick()
        Dim prompts As Integer = TestMsgBox.Prompts.Count
        form.mnuClearAllUserEnteredNumbers.PerformClick()
        Assert.Equal(prompts, TestMsgBox.Prompts.Count)
        For face As Integer = 0 To 2
            For x As Integer = 1 To 9
                For y As Integer = 1 To 9
                    ' After clearing all entries, only fixed cells keep their numbers and every
                    ' other cell is 0.
                    Assert.Equal(If(fixedCells(face, x, y) = 1, before(face, x, y), 0), Cell(form, face, x, y))
                Next
            Next
        Next

        Dim marks As Byte(,,,) = GetValue(form, "gbCandidateColor")
        marks(1, 2, 2, 4) = 1 : marks(1, 2, 2, 6) = 1 : marks(2, 5, 5, 4) = 1
        form.mnuClearAllMemo4s.PerformClick()
        ' Clearing memo 4s removes candidate 4 on every face, here on faces 1 and 2, but leaves
        ' candidate 6.
        Assert.Equal({0, 1, 0}, {marks(1, 2, 2, 4), marks(1, 2, 2, 6), marks(2, 5, 5, 4)})
        form.mnuClearAllPencilMarks.PerformClick()
        ' Clearing all pencil marks removes the candidate 6 left behind.
        Assert.Equal(0, marks(1, 2, 2, 6))
    End Sub
End Class
