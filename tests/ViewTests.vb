''' <summary>The views and the toolbar.</summary>
Public Class ViewTests

    <Fact>
    Public Sub OpeningAMenuClosesThePopUpsAndStopsHintFlashing()
        Dim form As SuDokuC = Start()
        ' Each menu is checked from open pop-ups and a running flash timer.
        For Each menu As MenuItem In {form.mnuTools, form.mnuHelpMain}
            form.picViewMode.Visible = True
            form.picNewKeypad.Visible = True
            form.fraRegister.Visible = True
            form.timFlashHint.Enabled = True
            Raise(menu, "OnPopup", EventArgs.Empty)
            Assert.False(form.picViewMode.Visible Or form.picNewKeypad.Visible Or form.fraRegister.Visible)
            Assert.False(form.timFlashHint.Enabled)
        Next
    End Sub

    <Fact>
    Public Sub EachViewChoiceDrawsThatViewAndTheArrowStepsThroughThem()
        Dim form As SuDokuC = Start()
        Dim cube As Long = Fingerprint(form.picSuDokuGrid.Image)
        Dim seen As New List(Of Long) From {cube}
        ' Each pair is the y of a tap on the view chooser and the face it picks, shown one-based
        ' in the caption: y 25 picks face index 1, "Face 2".
        For Each choice As Integer() In {New Integer() {25, 1}, New Integer() {40, 2}, New Integer() {60, 0}}
            Raise(form.ToolBar1, "OnButtonClick", New ToolBarButtonClickEventArgs(form.mnuViewMode))
            Assert.True(form.picViewMode.Visible)
            Raise(form.picViewMode, "OnMouseDown", Tap(5, choice(0)))
            Assert.False(form.picViewMode.Visible)
            Assert.Equal("SuDoku³ - Face " & choice(1) + 1, form.Text)
            ' THE BOTTOM LINE IS IN THE PICTURE
            Assert.Equal(Color.Black.ToArgb(), CType(form.picSuDokuGrid.Image, Bitmap).GetPixel(100, form.picSuDokuGrid.Height - 1).ToArgb())
            ' Every view must draw a picture unlike the cube and each view before it.
            Assert.DoesNotContain(Fingerprint(form.picSuDokuGrid.Image), seen)
            seen.Add(Fingerprint(form.picSuDokuGrid.Image))
        Next
        Raise(form.ToolBar1, "OnButtonClick", New ToolBarButtonClickEventArgs(form.mnuViewMode))
        ' A tap near the top returns to the cube, which must redraw exactly as at the start.
        Raise(form.picViewMode, "OnMouseDown", Tap(5, 5))
        Assert.Equal("SuDoku³", form.Text)
        Assert.Equal(cube, Fingerprint(form.picSuDokuGrid.Image))

        ' Each navigation click steps to the next face and after the third back to the cube.
        For Each caption As String In {"SuDoku³ - Face 1", "SuDoku³ - Face 2", "SuDoku³ - Face 3", "SuDoku³"}
            Raise(form.picNavigation, "OnClick", EventArgs.Empty)
            Assert.Equal(caption, form.Text)
        Next
    End Sub

    <Fact>
    Public Sub AFlagTapRecordsItsColourAndTheBallOfStringShowsIt()
        Dim form As SuDokuC = Start()
        Raise(form.ToolBar1, "OnButtonClick", New ToolBarButtonClickEventArgs(form.mnuBOSFlag))
        Assert.True(form.picFlagChoices.Visible)
        ' A tap at y 20 picks flag colour 1, recorded on the undo entry at the cursor.
        Raise(form.picFlagChoices, "OnMouseDown", Tap(5, 20))
        Assert.False(form.picFlagChoices.Visible)
        Dim atCursor As Und = GetValue(form, "gqUndoCell")(0)(1)
        Assert.True(atCursor.BallOfStringFlagSet)
        Assert.Equal(1, atCursor.BallOfStringFlagColor)
        Raise(form.ToolBar1, "OnButtonClick", New ToolBarButtonClickEventArgs(form.mnuString))
        Assert.True(form.fraBallOfString.Visible)
        Assert.Equal(Color.Blue.ToArgb(), CType(form.picBallOfStringFlagDisplay.Image, Bitmap).GetPixel(13, 3).ToArgb())
    End Sub

    <Fact>
    Public Sub MovingTheBallOfStringBackShowsTheGridAsItWasAtThatStep()
        Dim form As SuDokuC = Start()
        ' One navigation click shows face 1, so the grid taps below land on face index 0.
        Raise(form.picNavigation, "OnClick", EventArgs.Empty)
        Dim fixedCells As Byte(,,) = GetValue(form, "gbCaFixedNumber")
        Dim entered As New List(Of Integer())
        For x As Integer = 1 To 9
            If fixedCells(0, x, 1) = 0 Then entered.Add({x, 1})
        Next
        For Each target As Integer() In entered.Take(2)
            ' Cells are 26 pixels wide, starting one pixel in, with one more pixel for each box
            ' passed; adding 13 reaches the middle, so x 5 is tapped at 4*26 + 1 + 1 + 13 = 119.
            Dim at As MouseEventArgs = Tap((target(0) - 1) * 26 + 1 + (target(0) - 1) \ 3 + 13, 14)
            Raise(form.picSuDokuGrid, "OnMouseDown", at)
            Raise(form.picSuDokuGrid, "OnMouseUp", at)
            ' The keypad tap at (10, 10) enters 1 into the selected cell.
            Raise(form.picNewKeypad, "OnMouseDown", Tap(10, 10))
            Raise(form.picNewKeypad, "OnMouseUp", Tap(10, 10))
        Next
        Raise(form.ToolBar1, "OnButtonClick", New ToolBarButtonClickEventArgs(form.mnuString))
        ' Two entries put the ball of string at step 2.
        Assert.Equal(2, form.trkBallOfString.Value)
        form.trkBallOfString.Value = 1
        ' Setting the value starts the timer, and the grid change is applied on its tick.
        Assert.True(form.timBOSTrackChange.Enabled)
        Raise(form.timBOSTrackChange, "OnTick", EventArgs.Empty)
        Dim cells As Integer(,,) = GetValue(form, "gnCell")
        ' At step 1 the first entry still holds 1 and the second is empty again.
        Assert.Equal({1, 0}, {cells(0, entered(0)(0), 1), cells(0, entered(1)(0), 1)})
    End Sub
End Class
