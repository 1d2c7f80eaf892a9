' Drives step-by-step playback of a hint over the Sudoku grid picture, and handles taps on the
' status bar and the hint toolbar. Taps become actions by comparing pixel coordinates against
' fixed ranges, one set for QVGA screens and a larger set for VGA. The hint toolbar sets a
' play-mode string and a step pointer that the flash timer's Tick handler reads. Each tick redraws
' the grid, paints the current step's cells and candidates from HintArray, then sets a 1500 ms
' wait before the next tick. SetupTimerAndCustomHintVars starts playback with the pointer at 0, so
' the first tick shows step 1; timer pause and hint-sound settings are written to the OPTIONS
' table so they persist.
Imports System.Data.SqlServerCe
Imports System.Math
Imports System.Globalization.CultureInfo
Imports System.Threading

Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

#Region " Code to support the Windows Form Designer"
#End Region

    ''' <summary>
    ''' Playback mode read by timFlashHint_Tick. "PLAY" advances one step per tick, while "PAUSE",
    ''' "STOP" or any other value redraws the current step without moving the pointer.
    ''' </summary>
    Private strCustomHint As String
    ''' <summary>
    ''' Hint steps, used as 1-based: the wrap rules in this file keep the pointer cycling between 1
    ''' and intHintsArraySize. Each element holds up to eight cell slots plus the X-wing corner data
    ''' read by the tick.
    ''' </summary>
    Private HintArray() As Flash
    ''' <summary>
    ''' Number of hint steps. It is the upper bound for wrapping the pointer, and when it is more
    ''' than 1 each tick turns timRandom off.
    ''' </summary>
    Private intHintsArraySize As Integer
    ''' <summary>
    ''' Current step in HintArray. SetupTimerAndCustomHintVars sets it to 0 so the first PLAY tick's
    ''' increment lands on 1. With 3 steps, NEXT from 3 gives 4, which wraps to 1; PREVIOUS from 1
    ''' gives 0, which wraps to 3.
    ''' </summary>
    Private intPointerNum As Integer
    ''' <summary>
    ''' When True, each tick draws three grids with DrawXwingGrid(0) to (2), redraws grid lines and
    ''' places X-wing lines with RowColToPoint after the cell highlights. When False, it draws one
    ''' grid in intXwingColor and places the lines with the pixel formula before the highlights.
    ''' </summary>
    Private blnXWingsExist As Boolean
    ''' <summary>
    ''' Argument passed to DrawXwingGrid on every tick while blnXWingsExist is False.
    ''' </summary>
    Private intXwingColor As Integer
    ''' <summary>
    ''' Pen for the X-wing lines drawn in timFlashHint_Tick.
    ''' </summary>
    Private myPen As System.Drawing.Pen
    ''' <summary>
    ''' Graphics surface that the X-wing lines are drawn on with myPen.
    ''' </summary>
    Private imgGraphics As System.Drawing.Graphics
    ''' <summary>
    ''' Bitmap put into picSuDokuGrid at the end of every tick and when the timer is paused.
    ''' </summary>
    Private imgSuDokuGridCopy As System.Drawing.Bitmap
    ''' <summary>
    ''' Shared flag set read and written here: sound switches, timer visibility and pause state,
    ''' score display, the info-panel lock and the grid refresh request.
    ''' </summary>
    Private ProgramState As ProgramFlags
    ''' <summary>
    ''' Its QVGA flag chooses which pixel ranges decode taps and which offset the single-grid X-wing
    ''' line formula adds.
    ''' </summary>
    Private ScreenOrient As Orient

    ''' <summary>
    ''' Handles a tap on the status bar at pixel (intX, intY). Every tap stops hint flashing, closes
    ''' the view-mode, flag and keypad panels and refreshes the grid. After that, the score and time
    ''' regions open their info panels and the timer region toggles pause. The score and time
    ''' regions test only X, while the timer region also needs Y between 0 and CoordMargin(1).
    ''' </summary>
    Private Sub StatusBarTap(ByVal intX As Integer, ByVal intY As Integer)


        ' Hint playback ends on any status bar tap and timRandom is switched back on;
        ' timFlashHint_Tick turns timRandom off while a hint with more than one step plays.
        timFlashHint.Enabled = False
        timRandom.Enabled = True

        ' Six pixel bounds used in pairs: 0 and 1 for the timer button, 2 and 3 for the score
        ' area, 4 and 5 for the time area. The VGA values are exactly twice the QVGA ones, for
        ' example score 120 to 140 becomes 240 to 280.
        Dim CoordMargin(5) As Integer

        'Populate coord array so we always check the right place

        If ScreenOrient.QVGA = True Then

            CoordMargin(0) = 3
            CoordMargin(1) = 20
            CoordMargin(2) = 120
            CoordMargin(3) = 140
            CoordMargin(4) = 205
            CoordMargin(5) = 240

        Else

            CoordMargin(0) = 6
            CoordMargin(1) = 40
            CoordMargin(2) = 240
            CoordMargin(3) = 280
            CoordMargin(4) = 405
            CoordMargin(5) = 480

        End If

        ' Panels are closed by every status bar tap, even one that falls outside all three
        ' regions.
        picViewMode.Visible = False
        picFlagChoices.Visible = False
        picViewMode.Update()
        picNewKeypad.Visible = False
        ForceSudokuGridRefresh()
        ' Score and time taps are ignored while this flag is set. The timer check below still runs
        ' because it sits outside this block.
        If ProgramState.DisablePicInfoExceptForTimerButton = False Then

            ' Both tests compare X only, so a tap at any height inside the column range counts.
            ' Bounds are inclusive: on QVGA, x from 120 to 140 opens the score info and 205 to 240
            ' the time info. The ranges do not overlap, so one tap opens at most one panel.
            If ProgramState.ShowScore = True Then

                'Tap score
                If intX >= CoordMargin(2) And intX <= CoordMargin(3) Then

                    ShowScoreInfo()

                End If

                'Tap time
                If intX >= CoordMargin(4) And intX <= CoordMargin(5) Then

                    ShowTimeInfo()

                End If

            End If

        End If


        'Tap the timer
        If ProgramState.ShowTimer = True Then
            ' The timer button is tested as a box. On QVGA x must be 3 to 20 and y 0 to 20,
            ' because CoordMargin(1) is the upper bound on both axes; on VGA it is x 6 to 40 and y
            ' 0 to 40.
            If intX >= CoordMargin(0) And intX <= CoordMargin(1) Then


                If intY >= 0 And intY <= CoordMargin(1) Then

                    Dim SQLTimer As String

                    ' Toggle: a stopped timer is resumed and a running one is paused. In both
                    ' cases the new state is saved in opt2, '0' for running and '1' for paused.
                    If ProgramState.TimerIsStopped = True Then

                        If ProgramState.SoundsOn = True Then

                            PlaySound.TickTock()

                        End If

                        ' Resuming clears the flag, removes the pause cover and stops timSnore
                        ' before the grid is redrawn and ReDimGridArrays runs.
                        ProgramState.TimerIsStopped = False
                        picBigPause.Visible = False
                        timSnore.Enabled = False

                        SQLTimer = "UPDATE OPTIONS SET opt2 = '0'"
                        RunNonQuerySQLCESudoku(SQLTimer)

                        ForceSudokuGridRefresh()


                        ReDimGridArrays()

                    Else

                        ' The pause click needs both the general sound switch and the grid-click
                        ' sound, while the resume tick-tock needs only SoundsOn.
                        If ProgramState.SoundsOn = True And ProgramState.GridClickSoundOn = True Then

                            PlaySound.ClickItem()

                        End If

                        timFlashHint.Enabled = False
                        timRandom.Enabled = True

                        ' While paused, timSnore runs and the pause cover is brought to the front
                        ' over the grid. Cell background data is cleared and the grid copy bitmap
                        ' is shown before the paused grid is drawn.
                        ProgramState.TimerIsStopped = True
                        timSnore.Enabled = True
                        picBigPause.Visible = True
                        picBigPause.BringToFront()
                        ClearSudokuCellBackgroundAndArrData()
                        picSuDokuGrid.Image = imgSuDokuGridCopy


                        ' The paused state is saved before ShowPausedGrid runs.
                        SQLTimer = "UPDATE OPTIONS SET opt2 = '1'"
                        RunNonQuerySQLCESudoku(SQLTimer)

                        ShowPausedGrid()


                    End If


                    ' Runs on both the resume and the pause path, after each path's own work.
                    ForceSQLGridRefresh()

                End If

            End If
        End If

    End Sub

#Region "Hints"

    ''' <summary>
    ''' Decodes a tap on the hint toolbar into one of five buttons and applies it to the playback
    ''' state shared with timFlashHint_Tick. Each button covers an X range with exclusive bounds,
    ''' and Y must fall in an inclusive band. A tap in a gap between buttons or outside the band
    ''' leaves strTapped empty, and the method does nothing. A recognised button clicks only when
    ''' mnuSoundsOnOrOff is checked and HintControlsSoundOn is set; each branch exits at once, so a
    ''' tap runs one action.
    ''' </summary>
    Private Sub HintToolbarTap(ByVal intX As Integer, ByVal intY As Integer)

        Dim strTapped As String = ""

        'If screen is QVGA, use these coordinates for touches
        If ScreenOrient.QVGA = True Then

            ' QVGA buttons have 16 usable pixels at a pitch of 22: PLAY is x 3 to 18, PAUSE 25 to
            ' 40, up to NEXT at 91 to 106. An x from 19 to 24 matches no button. The Y band is 2
            ' to 19.
            If intY >= 2 And intY <= 19 Then

                If intX > 2 And intX < 19 Then strTapped = "PLAY"
                If intX > 24 And intX < 41 Then strTapped = "PAUSE"
                If intX > 46 And intX < 63 Then strTapped = "STOP"
                If intX > 68 And intX < 85 Then strTapped = "PREVIOUS"
                If intX > 90 And intX < 107 Then strTapped = "NEXT"

            End If

            'VGA
        Else

            ' VGA buttons have 32 usable pixels at a pitch of 39: PLAY is x 10 to 41, PAUSE 49 to
            ' 80, up to NEXT at 166 to 197. The Y band is 3 to 36.
            If intY >= 3 And intY <= 36 Then

                If intX > 9 And intX < 42 Then strTapped = "PLAY"
                If intX > 48 And intX < 81 Then strTapped = "PAUSE"
                If intX > 87 And intX < 120 Then strTapped = "STOP"
                If intX > 126 And intX < 159 Then strTapped = "PREVIOUS"
                If intX > 165 And intX < 198 Then strTapped = "NEXT"

            End If

        End If


        ' PLAY and PAUSE only set the mode and call ShowCurrentHint; the pointer is not moved
        ' here. The next tick then either advances from the current step or redraws it.
        If strTapped = "PLAY" Then

            strCustomHint = strTapped

            ShowCurrentHint()

            If mnuSoundsOnOrOff.Checked = True Then

                If ProgramState.HintControlsSoundOn = True Then

                    PlaySound.ClickItem()

                End If

            End If

            Exit Sub

        End If

        If strTapped = "PAUSE" Then

            strCustomHint = strTapped

            ShowCurrentHint()

            If mnuSoundsOnOrOff.Checked = True Then

                If ProgramState.HintControlsSoundOn = True Then

                    PlaySound.ClickItem()

                End If

            End If

            Exit Sub

        End If


        ' STOP turns the flash timer off and timRandom on, then refreshes both grids before
        ' ShowCurrentHint runs with the mode "STOP".
        If strTapped = "STOP" Then

            strCustomHint = strTapped

            timFlashHint.Enabled = False
            timRandom.Enabled = True

            ForceSQLGridRefresh()
            ForceSudokuGridRefresh()

            ShowCurrentHint()

            If mnuSoundsOnOrOff.Checked = True Then

                If ProgramState.HintControlsSoundOn = True Then

                    PlaySound.ClickItem()

                End If

            End If

            Exit Sub

        End If

        ' PREVIOUS and NEXT switch to PAUSE so the chosen step stays on screen instead of being
        ' advanced by the next tick.
        If strTapped = "PREVIOUS" Then

            strCustomHint = "PAUSE"

            intPointerNum -= 1

            ' Steps are 1-based. Going back from step 1 gives 0, which wraps to the last step.
            If intPointerNum = 0 Then intPointerNum = intHintsArraySize



            ' An interval of 1 ms makes the next tick, if the timer is running, come almost at
            ' once. timFlashHint_Tick sets it back to 1500 when it finishes drawing.
            timFlashHint.Interval = 1
            ShowCurrentHint()


            If mnuSoundsOnOrOff.Checked = True Then

                If ProgramState.HintControlsSoundOn = True Then

                    PlaySound.ClickItem()

                End If
            End If


            Exit Sub


        End If


        If strTapped = "NEXT" Then

            strCustomHint = "PAUSE"
            intPointerNum += 1

            ' Going forward past the last step wraps to 1: with 5 steps, 5 becomes 6 and then 1.
            If intPointerNum = intHintsArraySize + 1 Then intPointerNum = 1

            ' Same 1 ms shortcut as PREVIOUS, so the chosen step is drawn without waiting the full
            ' interval.
            timFlashHint.Interval = 1
            ShowCurrentHint()

            If mnuSoundsOnOrOff.Checked = True Then

                If ProgramState.HintControlsSoundOn = True Then

                    PlaySound.ClickItem()

                End If
            End If


            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Draws one frame of hint playback. It moves the pointer if the mode is PLAY, redraws the base
    ''' grid or grids, then paints up to eight cells of the current step: background colour,
    ''' same-value highlights, border and red candidate marks. X-wing lines are drawn before the
    ''' cells in single-grid mode and after them when blnXWingsExist is set. Finally the bitmap is
    ''' shown in picSuDokuGrid and the interval is set to 1500 ms for the next frame.
    ''' </summary>
    Private Sub timFlashHint_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timFlashHint.Tick

        ' With a single step there is nothing to cycle, so timRandom keeps whatever state it had.
        If intHintsArraySize > 1 Then

            timRandom.Enabled = False

        End If

        Dim i As Integer
        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer

        Dim x3 As Integer
        Dim y3 As Integer
        Dim x4 As Integer
        Dim y4 As Integer

        Dim z As Integer

        Dim strColor As String

        ' Only PLAY moves the pointer; PAUSE and any other mode, such as STOP, keep it, so the
        ' same step is redrawn. With 4 steps the pointer runs 1, 2, 3, 4, 1 and onward, one step
        ' per tick.
        Select Case strCustomHint

            Case "PLAY"

                intPointerNum += 1

                If intPointerNum = intHintsArraySize + 1 Then intPointerNum = 1

            Case "PAUSE"


        End Select


        ' Each frame redraws the base grid and its X-wing background before any of this step's
        ' cells are painted.
        ForceSudokuGridRefresh()

        ' Three grids, indices 0 to 2, when blnXWingsExist is set; otherwise a single grid chosen
        ' by intXwingColor.
        If blnXWingsExist = True Then

            For i = 0 To 2

                DrawXwingGrid(i)

            Next
        Else

            DrawXwingGrid(intXwingColor)

        End If


        ForceSQLGridRefresh()

        ' The four corner cells are read first for the X-wing lines; the cell painting below reads
        ' the same fields again directly.
        x1 = HintArray(intPointerNum).Coord1_X
        x2 = HintArray(intPointerNum).Coord2_X
        x3 = HintArray(intPointerNum).Coord3_X
        x4 = HintArray(intPointerNum).Coord4_X

        y1 = HintArray(intPointerNum).Coord1_Y
        y2 = HintArray(intPointerNum).Coord2_Y
        y3 = HintArray(intPointerNum).Coord3_Y
        y4 = HintArray(intPointerNum).Coord4_Y


        'Draw X-wing
        If HintArray(intPointerNum).IsAnXWing = True Then

            ' This branch draws the lines through cell centres, corner 1 to corner 4 and corner 2
            ' to corner 3, before this step's cell highlights. For example, with CellSize 20 on
            ' QVGA and x1 = 3: 40 + 10 + 1 = 51. "/" divides in floating point, so with an odd
            ' width CInt rounds a .5 to even: width 25 on VGA with x = 1 gives 0 + 12.5 + 5 =
            ' 17.5, which becomes 18.
            If blnXWingsExist = False Then

                If ScreenOrient.QVGA = True Then

                    imgGraphics.DrawLine(myPen, CInt(((x1 - 1) * CellSize) + (CellSize / 2) + 1), CInt(((y1 - 1) * CellSize) + (CellSize / 2) + 1), CInt(((x4 - 1) * CellSize) + (CellSize / 2) + 1), CInt(((y4 - 1) * CellSize) + (CellSize / 2) + 1))
                    imgGraphics.DrawLine(myPen, CInt(((x2 - 1) * CellSize) + (CellSize / 2) + 1), CInt(((y2 - 1) * CellSize) + (CellSize / 2) + 1), CInt(((x3 - 1) * CellSize) + (CellSize / 2) + 1), CInt(((y3 - 1) * CellSize) + (CellSize / 2) + 1))
                Else

                    imgGraphics.DrawLine(myPen, CInt(((x1 - 1) * CellSize) + (CellSize / 2) + 5), CInt(((y1 - 1) * CellSize) + (CellSize / 2) + 5), CInt(((x4 - 1) * CellSize) + (CellSize / 2) + 5), CInt(((y4 - 1) * CellSize) + (CellSize / 2) + 5))
                    imgGraphics.DrawLine(myPen, CInt(((x2 - 1) * CellSize) + (CellSize / 2) + 5), CInt(((y2 - 1) * CellSize) + (CellSize / 2) + 5), CInt(((x3 - 1) * CellSize) + (CellSize / 2) + 5), CInt(((y3 - 1) * CellSize) + (CellSize / 2) + 5))

                End If

            End If


        End If


        ' Each of the eight slots is handled the same way, and only when its On flag is set. Side
        ' selects the grid passed to every drawing call. BackgroundColor must equal "Blue",
        ' "Orange", "Yellow" or "Green" to paint a fill; any other value skips the fill but still
        ' applies the same-value highlight and the border.
        If HintArray(intPointerNum).Coord1_On = True Then

            z = HintArray(intPointerNum).Coord1_Side

            strColor = HintArray(intPointerNum).Coord1_BackgroundColor

            Select Case strColor

                Case "Blue"

                    DrawSudokuPictureBlue(z, HintArray(intPointerNum).Coord1_X, HintArray(intPointerNum).Coord1_Y)

                Case "Orange"

                    DrawSudokuPictureOrange(z, HintArray(intPointerNum).Coord1_X, HintArray(intPointerNum).Coord1_Y)

                Case "Yellow"

                    DrawSudokuPictureYellow(z, HintArray(intPointerNum).Coord1_X, HintArray(intPointerNum).Coord1_Y)

                Case "Green"

                    DrawSudokuPictureGreen(z, HintArray(intPointerNum).Coord1_X, HintArray(intPointerNum).Coord1_Y)

            End Select

            ' The same-value highlight and the border are drawn after the fill, so they land on
            ' top of it.
            HighlightSameValueAllGrids(z, HintArray(intPointerNum).Coord1_X, HintArray(intPointerNum).Coord1_Y)
            HighlightCellBorder(z, HintArray(intPointerNum).Coord1_X, HintArray(intPointerNum).Coord1_Y)


            'Highlight any candidates

            If HintArray(intPointerNum).Coord1_Cand1_Highlighted = True Then

                ' Each candidate from 1 to 9 whose flag is set is redrawn small in red. The flags
                ' are independent, so any mix of the nine can be marked in one cell.
                DrawCandidateSmall(z, 1, HintArray(intPointerNum).Coord1_X, HintArray(intPointerNum).Coord1_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord1_Cand2_Highlighted = True Then

                DrawCandidateSmall(z, 2, HintArray(intPointerNum).Coord1_X, HintArray(intPointerNum).Coord1_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord1_Cand3_Highlighted = True Then

                DrawCandidateSmall(z, 3, HintArray(intPointerNum).Coord1_X, HintArray(intPointerNum).Coord1_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord1_Cand4_Highlighted = True Then

                DrawCandidateSmall(z, 4, HintArray(intPointerNum).Coord1_X, HintArray(intPointerNum).Coord1_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord1_Cand5_Highlighted = True Then

                DrawCandidateSmall(z, 5, HintArray(intPointerNum).Coord1_X, HintArray(intPointerNum).Coord1_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord1_Cand6_Highlighted = True Then

                DrawCandidateSmall(z, 6, HintArray(intPointerNum).Coord1_X, HintArray(intPointerNum).Coord1_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord1_Cand7_Highlighted = True Then

                DrawCandidateSmall(z, 7, HintArray(intPointerNum).Coord1_X, HintArray(intPointerNum).Coord1_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord1_Cand8_Highlighted = True Then

                DrawCandidateSmall(z, 8, HintArray(intPointerNum).Coord1_X, HintArray(intPointerNum).Coord1_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord1_Cand9_Highlighted = True Then

                DrawCandidateSmall(z, 9, HintArray(intPointerNum).Coord1_X, HintArray(intPointerNum).Coord1_Y, "Red")

            End If

        End If


        ' Slot 2 follows the same pattern. Slots are painted in order from 1 to 8, so a later slot
        ' that names the same cell as an earlier one draws over it.
        If HintArray(intPointerNum).Coord2_On = True Then

            z = HintArray(intPointerNum).Coord2_Side

            strColor = HintArray(intPointerNum).Coord2_BackgroundColor

            Select Case strColor

                Case "Blue"

                    DrawSudokuPictureBlue(z, HintArray(intPointerNum).Coord2_X, HintArray(intPointerNum).Coord2_Y)

                Case "Orange"

                    DrawSudokuPictureOrange(z, HintArray(intPointerNum).Coord2_X, HintArray(intPointerNum).Coord2_Y)

                Case "Yellow"

                    DrawSudokuPictureYellow(z, HintArray(intPointerNum).Coord2_X, HintArray(intPointerNum).Coord2_Y)

                Case "Green"

                    DrawSudokuPictureGreen(z, HintArray(intPointerNum).Coord2_X, HintArray(intPointerNum).Coord2_Y)

            End Select

            HighlightSameValueAllGrids(z, HintArray(intPointerNum).Coord2_X, HintArray(intPointerNum).Coord2_Y)
            HighlightCellBorder(z, HintArray(intPointerNum).Coord2_X, HintArray(intPointerNum).Coord2_Y)


            'Highlight any candidates

            If HintArray(intPointerNum).Coord2_Cand1_Highlighted = True Then

                DrawCandidateSmall(z, 1, HintArray(intPointerNum).Coord2_X, HintArray(intPointerNum).Coord2_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord2_Cand2_Highlighted = True Then

                DrawCandidateSmall(z, 2, HintArray(intPointerNum).Coord2_X, HintArray(intPointerNum).Coord2_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord2_Cand3_Highlighted = True Then

                DrawCandidateSmall(z, 3, HintArray(intPointerNum).Coord2_X, HintArray(intPointerNum).Coord2_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord2_Cand4_Highlighted = True Then

                DrawCandidateSmall(z, 4, HintArray(intPointerNum).Coord2_X, HintArray(intPointerNum).Coord2_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord2_Cand5_Highlighted = True Then

                DrawCandidateSmall(z, 5, HintArray(intPointerNum).Coord2_X, HintArray(intPointerNum).Coord2_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord2_Cand6_Highlighted = True Then

                DrawCandidateSmall(z, 6, HintArray(intPointerNum).Coord2_X, HintArray(intPointerNum).Coord2_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord2_Cand7_Highlighted = True Then

                DrawCandidateSmall(z, 7, HintArray(intPointerNum).Coord2_X, HintArray(intPointerNum).Coord2_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord2_Cand8_Highlighted = True Then

                DrawCandidateSmall(z, 8, HintArray(intPointerNum).Coord2_X, HintArray(intPointerNum).Coord2_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord2_Cand9_Highlighted = True Then

                DrawCandidateSmall(z, 9, HintArray(intPointerNum).Coord2_X, HintArray(intPointerNum).Coord2_Y, "Red")

            End If

        End If

        ' Slot 3. In an X-wing step, slots 1 to 4 are also the corners joined by the lines, and
        ' slot 3 is the end of the line from corner 2.
        If HintArray(intPointerNum).Coord3_On = True Then

            z = HintArray(intPointerNum).Coord3_Side

            strColor = HintArray(intPointerNum).Coord3_BackgroundColor

            Select Case strColor

                Case "Blue"

                    DrawSudokuPictureBlue(z, HintArray(intPointerNum).Coord3_X, HintArray(intPointerNum).Coord3_Y)

                Case "Orange"

                    DrawSudokuPictureOrange(z, HintArray(intPointerNum).Coord3_X, HintArray(intPointerNum).Coord3_Y)

                Case "Yellow"

                    DrawSudokuPictureYellow(z, HintArray(intPointerNum).Coord3_X, HintArray(intPointerNum).Coord3_Y)

                Case "Green"

                    DrawSudokuPictureGreen(z, HintArray(intPointerNum).Coord3_X, HintArray(intPointerNum).Coord3_Y)

            End Select

            HighlightSameValueAllGrids(z, HintArray(intPointerNum).Coord3_X, HintArray(intPointerNum).Coord3_Y)
            HighlightCellBorder(z, HintArray(intPointerNum).Coord3_X, HintArray(intPointerNum).Coord3_Y)


            'Highlight any candidates

            If HintArray(intPointerNum).Coord3_Cand1_Highlighted = True Then

                DrawCandidateSmall(z, 1, HintArray(intPointerNum).Coord3_X, HintArray(intPointerNum).Coord3_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord3_Cand2_Highlighted = True Then

                DrawCandidateSmall(z, 2, HintArray(intPointerNum).Coord3_X, HintArray(intPointerNum).Coord3_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord3_Cand3_Highlighted = True Then

                DrawCandidateSmall(z, 3, HintArray(intPointerNum).Coord3_X, HintArray(intPointerNum).Coord3_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord3_Cand4_Highlighted = True Then

                DrawCandidateSmall(z, 4, HintArray(intPointerNum).Coord3_X, HintArray(intPointerNum).Coord3_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord3_Cand5_Highlighted = True Then

                DrawCandidateSmall(z, 5, HintArray(intPointerNum).Coord3_X, HintArray(intPointerNum).Coord3_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord3_Cand6_Highlighted = True Then

                DrawCandidateSmall(z, 6, HintArray(intPointerNum).Coord3_X, HintArray(intPointerNum).Coord3_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord3_Cand7_Highlighted = True Then

                DrawCandidateSmall(z, 7, HintArray(intPointerNum).Coord3_X, HintArray(intPointerNum).Coord3_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord3_Cand8_Highlighted = True Then

                DrawCandidateSmall(z, 8, HintArray(intPointerNum).Coord3_X, HintArray(intPointerNum).Coord3_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord3_Cand9_Highlighted = True Then

                DrawCandidateSmall(z, 9, HintArray(intPointerNum).Coord3_X, HintArray(intPointerNum).Coord3_Y, "Red")

            End If

        End If


        ' Slot 4, the corner where the line from corner 1 ends.
        If HintArray(intPointerNum).Coord4_On = True Then

            z = HintArray(intPointerNum).Coord4_Side

            strColor = HintArray(intPointerNum).Coord4_BackgroundColor

            Select Case strColor

                Case "Blue"

                    DrawSudokuPictureBlue(z, HintArray(intPointerNum).Coord4_X, HintArray(intPointerNum).Coord4_Y)

                Case "Orange"

                    DrawSudokuPictureOrange(z, HintArray(intPointerNum).Coord4_X, HintArray(intPointerNum).Coord4_Y)

                Case "Yellow"

                    DrawSudokuPictureYellow(z, HintArray(intPointerNum).Coord4_X, HintArray(intPointerNum).Coord4_Y)

                Case "Green"

                    DrawSudokuPictureGreen(z, HintArray(intPointerNum).Coord4_X, HintArray(intPointerNum).Coord4_Y)

            End Select

            HighlightSameValueAllGrids(z, HintArray(intPointerNum).Coord4_X, HintArray(intPointerNum).Coord4_Y)
            HighlightCellBorder(z, HintArray(intPointerNum).Coord4_X, HintArray(intPointerNum).Coord4_Y)


            'Highlight any candidates

            If HintArray(intPointerNum).Coord4_Cand1_Highlighted = True Then

                DrawCandidateSmall(z, 1, HintArray(intPointerNum).Coord4_X, HintArray(intPointerNum).Coord4_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord4_Cand2_Highlighted = True Then

                DrawCandidateSmall(z, 2, HintArray(intPointerNum).Coord4_X, HintArray(intPointerNum).Coord4_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord4_Cand3_Highlighted = True Then

                DrawCandidateSmall(z, 3, HintArray(intPointerNum).Coord4_X, HintArray(intPointerNum).Coord4_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord4_Cand4_Highlighted = True Then

                DrawCandidateSmall(z, 4, HintArray(intPointerNum).Coord4_X, HintArray(intPointerNum).Coord4_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord4_Cand5_Highlighted = True Then

                DrawCandidateSmall(z, 5, HintArray(intPointerNum).Coord4_X, HintArray(intPointerNum).Coord4_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord4_Cand6_Highlighted = True Then

                DrawCandidateSmall(z, 6, HintArray(intPointerNum).Coord4_X, HintArray(intPointerNum).Coord4_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord4_Cand7_Highlighted = True Then

                DrawCandidateSmall(z, 7, HintArray(intPointerNum).Coord4_X, HintArray(intPointerNum).Coord4_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord4_Cand8_Highlighted = True Then

                DrawCandidateSmall(z, 8, HintArray(intPointerNum).Coord4_X, HintArray(intPointerNum).Coord4_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord4_Cand9_Highlighted = True Then

                DrawCandidateSmall(z, 9, HintArray(intPointerNum).Coord4_X, HintArray(intPointerNum).Coord4_Y, "Red")

            End If

        End If

        ' Slots 5 to 8 take no part in the X-wing lines; they are painted only as highlighted
        ' cells.
        If HintArray(intPointerNum).Coord5_On = True Then

            z = HintArray(intPointerNum).Coord5_Side

            strColor = HintArray(intPointerNum).Coord5_BackgroundColor

            Select Case strColor

                Case "Blue"

                    DrawSudokuPictureBlue(z, HintArray(intPointerNum).Coord5_X, HintArray(intPointerNum).Coord5_Y)

                Case "Orange"

                    DrawSudokuPictureOrange(z, HintArray(intPointerNum).Coord5_X, HintArray(intPointerNum).Coord5_Y)

                Case "Yellow"

                    DrawSudokuPictureYellow(z, HintArray(intPointerNum).Coord5_X, HintArray(intPointerNum).Coord5_Y)

                Case "Green"

                    DrawSudokuPictureGreen(z, HintArray(intPointerNum).Coord5_X, HintArray(intPointerNum).Coord5_Y)

            End Select

            HighlightSameValueAllGrids(z, HintArray(intPointerNum).Coord5_X, HintArray(intPointerNum).Coord5_Y)
            HighlightCellBorder(z, HintArray(intPointerNum).Coord5_X, HintArray(intPointerNum).Coord5_Y)


            'Highlight any candidates

            If HintArray(intPointerNum).Coord5_Cand1_Highlighted = True Then

                DrawCandidateSmall(z, 1, HintArray(intPointerNum).Coord5_X, HintArray(intPointerNum).Coord5_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord5_Cand2_Highlighted = True Then

                DrawCandidateSmall(z, 2, HintArray(intPointerNum).Coord5_X, HintArray(intPointerNum).Coord5_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord5_Cand3_Highlighted = True Then

                DrawCandidateSmall(z, 3, HintArray(intPointerNum).Coord5_X, HintArray(intPointerNum).Coord5_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord5_Cand4_Highlighted = True Then

                DrawCandidateSmall(z, 4, HintArray(intPointerNum).Coord5_X, HintArray(intPointerNum).Coord5_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord5_Cand5_Highlighted = True Then

                DrawCandidateSmall(z, 5, HintArray(intPointerNum).Coord5_X, HintArray(intPointerNum).Coord5_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord5_Cand6_Highlighted = True Then

                DrawCandidateSmall(z, 6, HintArray(intPointerNum).Coord5_X, HintArray(intPointerNum).Coord5_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord5_Cand7_Highlighted = True Then

                DrawCandidateSmall(z, 7, HintArray(intPointerNum).Coord5_X, HintArray(intPointerNum).Coord5_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord5_Cand8_Highlighted = True Then

                DrawCandidateSmall(z, 8, HintArray(intPointerNum).Coord5_X, HintArray(intPointerNum).Coord5_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord5_Cand9_Highlighted = True Then

                DrawCandidateSmall(z, 9, HintArray(intPointerNum).Coord5_X, HintArray(intPointerNum).Coord5_Y, "Red")

            End If

        End If

        ' Slot 6, same fill, highlight, border and candidate steps as the slots before it.
        If HintArray(intPointerNum).Coord6_On = True Then

            z = HintArray(intPointerNum).Coord6_Side

            strColor = HintArray(intPointerNum).Coord6_BackgroundColor

            Select Case strColor

                Case "Blue"

                    DrawSudokuPictureBlue(z, HintArray(intPointerNum).Coord6_X, HintArray(intPointerNum).Coord6_Y)

                Case "Orange"

                    DrawSudokuPictureOrange(z, HintArray(intPointerNum).Coord6_X, HintArray(intPointerNum).Coord6_Y)

                Case "Yellow"

                    DrawSudokuPictureYellow(z, HintArray(intPointerNum).Coord6_X, HintArray(intPointerNum).Coord6_Y)

                Case "Green"

                    DrawSudokuPictureGreen(z, HintArray(intPointerNum).Coord6_X, HintArray(intPointerNum).Coord6_Y)

            End Select

            HighlightSameValueAllGrids(z, HintArray(intPointerNum).Coord6_X, HintArray(intPointerNum).Coord6_Y)
            HighlightCellBorder(z, HintArray(intPointerNum).Coord6_X, HintArray(intPointerNum).Coord6_Y)


            'Highlight any candidates

            If HintArray(intPointerNum).Coord6_Cand1_Highlighted = True Then

                DrawCandidateSmall(z, 1, HintArray(intPointerNum).Coord6_X, HintArray(intPointerNum).Coord6_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord6_Cand2_Highlighted = True Then

                DrawCandidateSmall(z, 2, HintArray(intPointerNum).Coord6_X, HintArray(intPointerNum).Coord6_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord6_Cand3_Highlighted = True Then

                DrawCandidateSmall(z, 3, HintArray(intPointerNum).Coord6_X, HintArray(intPointerNum).Coord6_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord6_Cand4_Highlighted = True Then

                DrawCandidateSmall(z, 4, HintArray(intPointerNum).Coord6_X, HintArray(intPointerNum).Coord6_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord6_Cand5_Highlighted = True Then

                DrawCandidateSmall(z, 5, HintArray(intPointerNum).Coord6_X, HintArray(intPointerNum).Coord6_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord6_Cand6_Highlighted = True Then

                DrawCandidateSmall(z, 6, HintArray(intPointerNum).Coord6_X, HintArray(intPointerNum).Coord6_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord6_Cand7_Highlighted = True Then

                DrawCandidateSmall(z, 7, HintArray(intPointerNum).Coord6_X, HintArray(intPointerNum).Coord6_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord6_Cand8_Highlighted = True Then

                DrawCandidateSmall(z, 8, HintArray(intPointerNum).Coord6_X, HintArray(intPointerNum).Coord6_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord6_Cand9_Highlighted = True Then

                DrawCandidateSmall(z, 9, HintArray(intPointerNum).Coord6_X, HintArray(intPointerNum).Coord6_Y, "Red")

            End If

        End If

        ' Slot 7, same steps again, with its own side, colour and candidate flags.
        If HintArray(intPointerNum).Coord7_On = True Then

            z = HintArray(intPointerNum).Coord7_Side

            strColor = HintArray(intPointerNum).Coord7_BackgroundColor

            Select Case strColor

                Case "Blue"

                    DrawSudokuPictureBlue(z, HintArray(intPointerNum).Coord7_X, HintArray(intPointerNum).Coord7_Y)

                Case "Orange"

                    DrawSudokuPictureOrange(z, HintArray(intPointerNum).Coord7_X, HintArray(intPointerNum).Coord7_Y)

                Case "Yellow"

                    DrawSudokuPictureYellow(z, HintArray(intPointerNum).Coord7_X, HintArray(intPointerNum).Coord7_Y)

                Case "Green"

                    DrawSudokuPictureGreen(z, HintArray(intPointerNum).Coord7_X, HintArray(intPointerNum).Coord7_Y)

            End Select

            HighlightSameValueAllGrids(z, HintArray(intPointerNum).Coord7_X, HintArray(intPointerNum).Coord7_Y)
            HighlightCellBorder(z, HintArray(intPointerNum).Coord7_X, HintArray(intPointerNum).Coord7_Y)


            'Highlight any candidates

            If HintArray(intPointerNum).Coord7_Cand1_Highlighted = True Then

                DrawCandidateSmall(z, 1, HintArray(intPointerNum).Coord7_X, HintArray(intPointerNum).Coord7_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord7_Cand2_Highlighted = True Then

                DrawCandidateSmall(z, 2, HintArray(intPointerNum).Coord7_X, HintArray(intPointerNum).Coord7_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord7_Cand3_Highlighted = True Then

                DrawCandidateSmall(z, 3, HintArray(intPointerNum).Coord7_X, HintArray(intPointerNum).Coord7_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord7_Cand4_Highlighted = True Then

                DrawCandidateSmall(z, 4, HintArray(intPointerNum).Coord7_X, HintArray(intPointerNum).Coord7_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord7_Cand5_Highlighted = True Then

                DrawCandidateSmall(z, 5, HintArray(intPointerNum).Coord7_X, HintArray(intPointerNum).Coord7_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord7_Cand6_Highlighted = True Then

                DrawCandidateSmall(z, 6, HintArray(intPointerNum).Coord7_X, HintArray(intPointerNum).Coord7_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord7_Cand7_Highlighted = True Then

                DrawCandidateSmall(z, 7, HintArray(intPointerNum).Coord7_X, HintArray(intPointerNum).Coord7_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord7_Cand8_Highlighted = True Then

                DrawCandidateSmall(z, 8, HintArray(intPointerNum).Coord7_X, HintArray(intPointerNum).Coord7_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord7_Cand9_Highlighted = True Then

                DrawCandidateSmall(z, 9, HintArray(intPointerNum).Coord7_X, HintArray(intPointerNum).Coord7_Y, "Red")

            End If

        End If


        ' Slot 8, the last slot; nothing after it is painted as a cell.
        If HintArray(intPointerNum).Coord8_On = True Then

            z = HintArray(intPointerNum).Coord8_Side

            strColor = HintArray(intPointerNum).Coord8_BackgroundColor

            Select Case strColor

                Case "Blue"

                    DrawSudokuPictureBlue(z, HintArray(intPointerNum).Coord8_X, HintArray(intPointerNum).Coord8_Y)

                Case "Orange"

                    DrawSudokuPictureOrange(z, HintArray(intPointerNum).Coord8_X, HintArray(intPointerNum).Coord8_Y)

                Case "Yellow"

                    DrawSudokuPictureYellow(z, HintArray(intPointerNum).Coord8_X, HintArray(intPointerNum).Coord8_Y)

                Case "Green"

                    DrawSudokuPictureGreen(z, HintArray(intPointerNum).Coord8_X, HintArray(intPointerNum).Coord8_Y)

            End Select

            HighlightSameValueAllGrids(z, HintArray(intPointerNum).Coord8_X, HintArray(intPointerNum).Coord8_Y)
            HighlightCellBorder(z, HintArray(intPointerNum).Coord8_X, HintArray(intPointerNum).Coord8_Y)


            'Highlight any candidates

            If HintArray(intPointerNum).Coord8_Cand1_Highlighted = True Then

                DrawCandidateSmall(z, 1, HintArray(intPointerNum).Coord8_X, HintArray(intPointerNum).Coord8_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord8_Cand2_Highlighted = True Then

                DrawCandidateSmall(z, 2, HintArray(intPointerNum).Coord8_X, HintArray(intPointerNum).Coord8_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord8_Cand3_Highlighted = True Then

                DrawCandidateSmall(z, 3, HintArray(intPointerNum).Coord8_X, HintArray(intPointerNum).Coord8_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord8_Cand4_Highlighted = True Then

                DrawCandidateSmall(z, 4, HintArray(intPointerNum).Coord8_X, HintArray(intPointerNum).Coord8_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord8_Cand5_Highlighted = True Then

                DrawCandidateSmall(z, 5, HintArray(intPointerNum).Coord8_X, HintArray(intPointerNum).Coord8_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord8_Cand6_Highlighted = True Then

                DrawCandidateSmall(z, 6, HintArray(intPointerNum).Coord8_X, HintArray(intPointerNum).Coord8_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord8_Cand7_Highlighted = True Then

                DrawCandidateSmall(z, 7, HintArray(intPointerNum).Coord8_X, HintArray(intPointerNum).Coord8_Y, "Red")

            End If


            If HintArray(intPointerNum).Coord8_Cand8_Highlighted = True Then

                DrawCandidateSmall(z, 8, HintArray(intPointerNum).Coord8_X, HintArray(intPointerNum).Coord8_Y, "Red")

            End If

            If HintArray(intPointerNum).Coord8_Cand9_Highlighted = True Then

                DrawCandidateSmall(z, 9, HintArray(intPointerNum).Coord8_X, HintArray(intPointerNum).Coord8_Y, "Red")

            End If

        End If


        ' In multi-grid mode the grid lines are redrawn after all the cells, and the X-wing lines
        ' come after that, so they lie over both.
        If blnXWingsExist = True Then

            RedrawGridLines(False)

            If HintArray(intPointerNum).IsAnXWing = True Then

                ' All four corners are placed using the side of corner 1, so both lines go on that
                ' grid whatever side the other corners name.
                z = HintArray(intPointerNum).Coord1_Side

                'Draw X-wing
                Dim aryXPoints(3) As Point

                aryXPoints(0) = RowColToPoint(z, x1, y1, 0.5, 0.5)
                aryXPoints(1) = RowColToPoint(z, x2, y2, 0.5, 0.5)
                aryXPoints(2) = RowColToPoint(z, x3, y3, 0.5, 0.5)
                aryXPoints(3) = RowColToPoint(z, x4, y4, 0.5, 0.5)

                ' Corners are paired 1 with 4 and 2 with 3, the same pairing as the single-grid
                ' formula, which gives the two crossing lines.
                imgGraphics.DrawLine(myPen, aryXPoints(0).X, aryXPoints(0).Y, aryXPoints(3).X, aryXPoints(3).Y)
                imgGraphics.DrawLine(myPen, aryXPoints(1).X, aryXPoints(1).Y, aryXPoints(2).X, aryXPoints(2).Y)

            End If

        End If


        ' The bitmap is assigned again and Refresh forces a repaint, so this frame appears before
        ' the next tick.
        picSuDokuGrid.Image = imgSuDokuGridCopy
        picSuDokuGrid.Refresh()

        ' Restores the normal 1.5 second step after PREVIOUS, NEXT or SetupTimerAndCustomHintVars
        ' set it to 1 ms.
        timFlashHint.Interval = 1500

    End Sub

    ''' <summary>
    ''' Starts playback from the beginning: mode PLAY, pointer 0 so the first tick's increment shows
    ''' step 1, and a 1 ms interval so that tick comes at once. HintArray must already hold at least
    ''' one step, because the first tick reads HintArray(1) even when intHintsArraySize is 0, since
    ''' 0 + 1 wraps to 1. The grid refresh request is set before the timer is enabled.
    ''' </summary>
    Sub SetupTimerAndCustomHintVars()

        timFlashHint.Interval = 1
        strCustomHint = "PLAY"
        intPointerNum = 0

        ProgramState.GridNeedsARefresh = True

        timFlashHint.Enabled = True


    End Sub

    ''' <summary>
    ''' Toggles the hint-control click sound, keeping the flag, the menu check and the stored opt77
    ''' value in step, with '1' for on and '0' for off. HintToolbarTap plays its click only when
    ''' this flag is set and mnuSoundsOnOrOff is checked.
    ''' </summary>
    Private Sub mnuHintControlsSound_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHintControlsSound.Click

        Dim SQLcmdUpdateO As String

        If ProgramState.HintControlsSoundOn = True Then

            ProgramState.HintControlsSoundOn = False
            mnuHintControlsSound.Checked = False

            SQLcmdUpdateO = "UPDATE OPTIONS SET opt77 = '0'"
            RunNonQuerySQLCESudoku(SQLcmdUpdateO)

        Else

            ProgramState.HintControlsSoundOn = True
            mnuHintControlsSound.Checked = True

            SQLcmdUpdateO = "UPDATE OPTIONS SET opt77 = '1'"
            RunNonQuerySQLCESudoku(SQLcmdUpdateO)

        End If


    End Sub

#End Region

End Class
