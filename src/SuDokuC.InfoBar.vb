''' <summary>
''' The clock and the info bar: the game's time, score and rating, pause and resume, and the info
''' panel options.
''' </summary>
Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

    ''' <summary>Every second of an unpaused, unfinished game: the time advances and the bar shows it.</summary>
    Private Sub timRandom_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timRandom.Tick
        If ProgramSettings.TimerIsStopped Or ProgramSettings.GameFinishedSuDokuComplete Then Exit Sub
        Secs += 1
        If Secs = 60 Then Secs = 0 : Mins += 1
        If Mins = 60 Then Mins = 0 : Hours += 1
        If Hours = 24 Then Hours = 0 : Days += 1
        UpdateStatusDisplay()
    End Sub

    ''' <summary>The time on this game in seconds.</summary>
    Private Function GameSeconds() As Double
        Return ((Days * 24 + Hours) * 60 + Mins) * 60 + Secs
    End Function

    ''' <summary>
    ''' Draws the info bar: the hint controls while a hint is loaded, else the timer button and the
    ''' time (Timertxt), and the score and rating (SuDokuStatText) in HTMLColorCode.
    ''' </summary>
    Private Sub UpdateStatusDisplay()
        ' THE SCORE FALLS FROM TIMELEVEL5 AS THE SECONDS PASS, SO THE FASTEST GAME SCORES BEST; THE
        ' RATING (1 QUICK, 6 SLOW) COUNTS THE TIME LEVELS PASSED
        Dim seconds As Double = GameSeconds()
        GameScore = Math.Max(0, TimeLevel5 - seconds)
        RatingOfSuDokuNow = 1
        For Each level As Double In New Double() {TimeLevel1, TimeLevel2, TimeLevel3, TimeLevel4, TimeLevel5}
            If seconds > level Then RatingOfSuDokuNow += 1
        Next
        If info Is Nothing Then
            info = New Bitmap(picInfo.Width, picInfo.Height)
            InfoGraphics = Graphics.FromImage(info)
        End If
        InfoGraphics.Clear(Color.White)
        Timertxt = ""
        SuDokuStatText = ""
        HTMLColorCode = "Black"
        If strCustomHint = "PLAY" Or strCustomHint = "PAUSE" Then
            Dim labels() As String = {">", "||", "[]", "<<", ">>"}
            For i As Integer = 0 To 4
                InfoGraphics.DrawRectangle(Pens.Black, 3 + i * 22, 2, 16, 17)
                InfoGraphics.DrawString(labels(i), CubeFont, Brushes.Black, 5 + i * 22, 6)
            Next
        Else
            If ProgramSettings.ShowTimer Then
                ' THE TIMER BUTTON: A PLAY ARROW WHILE PAUSED, TWO BARS WHILE RUNNING
                InfoGraphics.DrawRectangle(Pens.Black, 3, 1, 17, 17)
                If ProgramSettings.TimerIsStopped Then
                    InfoGraphics.FillPolygon(Brushes.Black, New Point() {New Point(8, 5), New Point(8, 15), New Point(16, 10)})
                Else
                    InfoGraphics.FillRectangle(Brushes.Black, 7, 5, 3, 10)
                    InfoGraphics.FillRectangle(Brushes.Black, 13, 5, 3, 10)
                End If
                If ProgramSettings.TimerShowsDays Then
                    Timertxt = Days & "d " & Format(Hours, "00") & ":" & Format(Mins, "00") & ":" & Format(Secs, "00")
                Else
                    Timertxt = Days * 24 + Hours & ":" & Format(Mins, "00") & ":" & Format(Secs, "00")
                End If
                ' THE TIME ENDS AT THE BAR'S RIGHT END, IN ITS TAP ZONE (205 ON)
                InfoGraphics.DrawString(Timertxt, CubeFont, Brushes.Black, info.Width - InfoGraphics.MeasureString(Timertxt, CubeFont).Width, 10)
            End If
            If ProgramSettings.ShowScore Then
                SuDokuStatText = "Score " & GameScore & vbLf & "Rating " & RatingOfSuDokuNow
                If mnuColorCodeGameScore.Checked Then HTMLColorCode = New String() {"Green", "Green", "Orange", "Orange", "Red", "Red"}(RatingOfSuDokuNow - 1)
                Using brush As New SolidBrush(Color.FromName(HTMLColorCode))
                    ' FROM THE SCORE'S TAP ZONE (120 TO 140) ON, IN TWO LINES
                    InfoGraphics.DrawString(SuDokuStatText, CubeFont, brush, 120, 0)
                End Using
            ElseIf InfoString <> "" Then
                InfoGraphics.DrawString(InfoString, CubeFont, Brushes.Black, 100, 5)
            End If
        End If
        picInfo.Image = info
        picInfo.Refresh()
    End Sub

    Private Sub ShowInfo(ByVal text As String)
        InfoString = text
        UpdateStatusDisplay()
    End Sub

    ''' <summary>The undo button is there only while there is something to undo.</summary>
    Private Sub UpdateToolbar()
        mnuEraser.Enabled = gnHistoryTotalThisGrid(gnGridNumber) > 1
    End Sub

    ''' <summary>One handler for the bar: the hint toolbar while a hint is loaded, else the status bar.</summary>
    Private Sub picInfo_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picInfo.MouseDown
        If strCustomHint = "PLAY" Or strCustomHint = "PAUSE" Then
            HintToolbarTap(e.X, e.Y)
        Else
            StatusBarTap(e.X, e.Y)
        End If
        UpdateStatusDisplay()
    End Sub

    Private Sub ShowScoreInfo()
        ProgramSettings.DeactivateCausedByMessageBox = True
        MsgBox("Game score: " & GameScore & vbCrLf & "Rating: " & RatingOfSuDokuNow & " of 6", MsgBoxStyle.OkOnly, "Score")
        ProgramSettings.DeactivateCausedByMessageBox = False
    End Sub

    Private Sub ShowTimeInfo()
        ProgramSettings.DeactivateCausedByMessageBox = True
        MsgBox("Time on this game: " & Days & " days, " & Hours & " hours, " & Mins & " minutes, " & Secs & " seconds", MsgBoxStyle.OkOnly, "Time")
        ProgramSettings.DeactivateCausedByMessageBox = False
    End Sub

    ''' <summary>The paused view keeps no numbers in the grid arrays (the database keeps the game).</summary>
    Private Sub ClearSudokuCellBackgroundAndArrData()
        ReDimGridArrays()
    End Sub

    ''' <summary>While the timer is stopped RedrawGrid draws the grid without its contents.</summary>
    Private Sub ShowPausedGrid()
        RedrawGrid()
    End Sub

    ''' <summary>Tapping the pause picture is the timer button's tap: the game resumes.</summary>
    Private Sub picBigPause_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picBigPause.Click
        ' THE TIMER BUTTON COUNTS ONLY WHILE THE TIMER IS SHOWN; THE PAUSE PICTURE RESUMES WHATEVER THE BAR SHOWS
        Dim timerShown As Boolean = ProgramSettings.ShowTimer
        ProgramSettings.ShowTimer = True
        StatusBarTap(3, 3)
        ProgramSettings.ShowTimer = timerShown
        UpdateStatusDisplay()
    End Sub

    ''' <summary>While paused, a "z" rises across the pause picture.</summary>
    Private Sub timSnore_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timSnore.Tick
        Phase = (Phase + 1) Mod 30
        If PauseImage Is Nothing Then
            PauseImage = New Bitmap(picBigPause.Width, picBigPause.Height)
            PauseGraphics = Graphics.FromImage(PauseImage)
        End If
        PauseGraphics.Clear(Color.White)
        PauseGraphics.FillRectangle(Brushes.Gray, 12, 15, 8, 25)
        PauseGraphics.FillRectangle(Brushes.Gray, 26, 15, 8, 25)
        PauseGraphics.DrawString("z", CubeFont, Brushes.Black, 34 + Phase \ 6, 14 - Phase \ 3)
        picBigPause.Image = PauseImage
        picBigPause.Refresh()
    End Sub

    Private Sub mnuInfoPanel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuShowTimer.Click, mnuShowScoreAndRating.Click, mnuColorCodeGameScore.Click
        CType(sender, MenuItem).Checked = Not CType(sender, MenuItem).Checked
        ProgramSettings.ShowTimer = mnuShowTimer.Checked
        ProgramSettings.ShowScore = mnuShowScoreAndRating.Checked
        UpdateStatusDisplay()
    End Sub

End Class
