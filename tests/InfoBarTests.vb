''' <summary>The clock and the info bar.</summary>
Public Class InfoBarTests

    <Fact>
    Public Sub TicksAdvanceTheTimeShownInHoursOrDays()
        Dim form As SuDokuC = Start()
        For i As Integer = 1 To 61
            Raise(form.timRandom, "OnTick", EventArgs.Empty)
        Next
        Assert.Equal("0:01:01", GetValue(form, "Timertxt"))
        form.mnuTimerShowsDays.PerformClick()
        Raise(form.timRandom, "OnTick", EventArgs.Empty)
        Assert.Equal("0d 00:01:02", GetValue(form, "Timertxt"))
    End Sub

    <Fact>
    Public Sub ATimerTapPausesAndHidesThePuzzleAndATapOnThePausePictureResumesIt()
        Dim form As SuDokuC = Start()
        Dim playing As Long = Fingerprint(form.picSuDokuGrid.Image)
        Raise(form.picInfo, "OnMouseDown", Tap(10, 10))
        Assert.True(form.picBigPause.Visible)
        Assert.Equal("1", Stored(form, "SELECT opt2 FROM options"))
        Assert.NotEqual(playing, Fingerprint(form.picSuDokuGrid.Image))
        Raise(form.timRandom, "OnTick", EventArgs.Empty)
        Assert.Equal("0:00:00", GetValue(form, "Timertxt"))

        Raise(form.picBigPause, "OnClick", EventArgs.Empty)
        Assert.False(form.picBigPause.Visible)
        Assert.Equal("0", Stored(form, "SELECT opt2 FROM options"))
        Assert.Equal(playing, Fingerprint(form.picSuDokuGrid.Image))
        Raise(form.timRandom, "OnTick", EventArgs.Empty)
        Assert.Equal("0:00:01", GetValue(form, "Timertxt"))
    End Sub

    <Fact>
    Public Sub EachInfoPanelToggleChangesWhatTheBarShows()
        Dim form As SuDokuC = Start()
        form.mnuShowTimer.PerformClick()
        Raise(form.timRandom, "OnTick", EventArgs.Empty)
        Assert.Equal("", GetValue(form, "Timertxt"))
        form.mnuShowScoreAndRating.PerformClick()
        Assert.Equal("Score 1  Rating 1", GetValue(form, "SuDokuStatText"))
        Assert.Equal("Black", GetValue(form, "HTMLColorCode"))
        form.mnuColorCodeGameScore.PerformClick()
        Assert.Equal("Green", GetValue(form, "HTMLColorCode"))
        Raise(form.picInfo, "OnMouseDown", Tap(130, 10))
        Assert.StartsWith("Game score: 1", TestMsgBox.Prompts.Last())
    End Sub
End Class
