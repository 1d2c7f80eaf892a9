''' <summary>The clock and the info bar.</summary>
Public Class InfoBarTests

    <Fact>
    Public Sub TicksAdvanceTheTimeShownInHoursOrDays()
        Dim form As SuDokuC = Start()
        ' One tick is one second, so 61 ticks show as one minute and one second.
        For i As Integer = 1 To 61
            Raise(form.timRandom, "OnTick", EventArgs.Empty)
        Next
        Assert.Equal("0:01:01", GetValue(form, "Timertxt"))
        form.mnuTimerShowsDays.PerformClick()
        Raise(form.timRandom, "OnTick", EventArgs.Empty)
        ' With days shown, the same clock gets a day field and a two-digit hour.
        Assert.Equal("0d 00:01:02", GetValue(form, "Timertxt"))
    End Sub

    <Fact>
    Public Sub ATimerTapPausesAndHidesThePuzzleAndATapOnThePausePictureResumesIt()
        Dim form As SuDokuC = Start()
        Dim playing As Long = Fingerprint(form.picSuDokuGrid.Image)
        ' Pixel (10,10) of the info bar is the clock's tap zone. A tap there pauses the game,
        ' stores opt2 as "1" and redraws the grid so the puzzle is hidden.
        Raise(form.picInfo, "OnMouseDown", Tap(10, 10))
        Assert.True(form.picBigPause.Visible)
        Assert.Equal("1", Stored(form, "SELECT opt2 FROM options"))
        Assert.NotEqual(playing, Fingerprint(form.picSuDokuGrid.Image))
        Raise(form.timRandom, "OnTick", EventArgs.Empty)
        ' While paused, a tick does not advance the clock.
        Assert.Equal("0:00:00", GetValue(form, "Timertxt"))

        ' THE PAUSE PICTURE RESUMES WITH THE TIMER HIDDEN TOO
        form.mnuShowTimer.PerformClick()
        ' Resuming while the timer is hidden still clears the pause, stores opt2 as "0" and draws
        ' the grid exactly as before the pause.
        Raise(form.picBigPause, "OnClick", EventArgs.Empty)
        Assert.False(form.picBigPause.Visible)
        Assert.Equal("0", Stored(form, "SELECT opt2 FROM options"))
        Assert.Equal(playing, Fingerprint(form.picSuDokuGrid.Image))
        form.mnuShowTimer.PerformClick()
        Raise(form.timRandom, "OnTick", EventArgs.Empty)
        ' The clock resumes from where it stopped, so the next tick gives one second.
        Assert.Equal("0:00:01", GetValue(form, "Timertxt"))
    End Sub

    ''' <summary>Something is drawn on the bar between x1 and x2.</summary>
    Private Shared Function Inked(ByVal bar As Bitmap, ByVal x1 As Integer, ByVal x2 As Integer) As Boolean
        ' Scans every column from x1 to x2, both included, over the top 20 rows for any pixel that
        ' is not white.
        Return Enumerable.Range(x1, x2 - x1 + 1).Any(Function(x) Enumerable.Range(0, 20).Any(Function(y) bar.GetPixel(x, y).ToArgb() <> Color.White.ToArgb()))
    End Function

    <Fact>
    Public Sub EachInfoPanelToggleChangesWhatTheBarShowsWhereItsTapZoneIs()
        Dim form As SuDokuC = Start()
        ' The clock's zone, around x = 210, is drawn from the start.
        Assert.True(Inked(form.picInfo.Image, 205, 219))
        ' BEFORE ANY TICK: THE SCORE AND RATING ARE THERE FOR THE FIRST DRAW
        form.mnuShowScoreAndRating.PerformClick()
        ' The score starts at 2000000 with rating 1 before any tick.
        Assert.Equal("Score 2000000" & vbLf & "Rating 1", GetValue(form, "SuDokuStatText"))
        Assert.Equal("Black", GetValue(form, "HTMLColorCode"))
        form.mnuColorCodeGameScore.PerformClick()
        Assert.Equal("Green", GetValue(form, "HTMLColorCode"))
        ' The score now occupies the zone around x = 130, and tapping there opens the score
        ' message.
        Assert.True(Inked(form.picInfo.Image, 120, 140))
        Raise(form.picInfo, "OnMouseDown", Tap(130, 10))
        Assert.StartsWith("Game score: 2000000", TestMsgBox.Prompts.Last())
        Raise(form.picInfo, "OnMouseDown", Tap(210, 10))
        Assert.StartsWith("Time on this game", TestMsgBox.Prompts.Last())

        form.mnuShowTimer.PerformClick()
        Raise(form.timRandom, "OnTick", EventArgs.Empty)
        Assert.Equal("", GetValue(form, "Timertxt"))
        ' Each tick costs one point, so one tick gives 1999999, even with the timer hidden and its
        ' text empty.
        Assert.Equal("Score 1999999" & vbLf & "Rating 1", GetValue(form, "SuDokuStatText"))
    End Sub
End Class
