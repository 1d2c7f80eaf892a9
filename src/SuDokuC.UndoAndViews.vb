' Keeps an undo history for three 9x9 grids that sit side by side, handles candidate edits,
' switches the grid view and builds the skin menus. Each cell has a value, a colour and nine
' candidate flags. Each grid owns an ArrayList of Und snapshots and a count of live records.
' UndoMove steps the current grid back one snapshot, then follows that snapshot's links into the
' other two grids: it drops or unlinks the matching record there and patches that grid's later
' snapshots with its current cell state. The editing routines here call UndoSet before they change
' anything and finish with FlagMake and RefreshGrid, while a few plane-geometry helpers supply a
' winding-angle point-in-polygon test.
Imports System.IO

Partial Public Class SuDokuC

    Inherits System.Windows.Forms.Form

    Private DontChangeAll As Boolean                    ' set when today is not in the special week
    ''' <summary>
    ''' SetUpMenu fills positions 1 to 30 of these four MenuItem arrays, so each must already be
    ''' dimensioned to an upper bound of at least 30 before it runs.
    ''' </summary>
    Private mnuSkinMenus() As MenuItem
    Private mnuNumberSubMenus() As MenuItem
    Private mnuBackgroundSubMenus() As MenuItem
    Private mnuSoundSubMenus() As MenuItem
    ''' <summary>
    ''' UndoMove sets this True while it moves the track bar from code and clears it straight
    ''' afterwards.
    ''' </summary>
    Private gbTrackBarEventActive As Boolean
    ''' <summary>
    ''' UndoMove holds this True for the whole of its restore and clears it at the end.
    ''' </summary>
    Private gbStopCheckBoxEvents As Boolean
    ''' <summary>
    ''' The cell, 1 to 9 on each axis, whose candidates ToggleCandidateAtPoint flips.
    ''' </summary>
    Private gnGridx As Integer
    Private gnGridy As Integer
    ''' <summary>
    ''' The per-cell arrays are indexed (grid, x, y), with grid 0 to 2 and x, y 1 to 9 in every loop
    ''' here; the candidate array adds a fourth index, 1 to 9, for the candidate.
    ''' </summary>
    Private gbCellColor As Byte(,,)                     ' colour of each cell
    ''' <summary>
    ''' A candidate counts as set when its entry is 1; toggling turns 1 into 0 and any other value
    ''' into 1.
    ''' </summary>
    Private gbCandidateColor As Byte(,,,)               ' value of each candidate of each cell
    ''' <summary>
    ''' Only "ALL" undo records carry these original and fixed markers, so only those records
    ''' restore them.
    ''' </summary>
    Private gbCaOriginalNumber As Byte(,,)
    Private gnCell As Integer(,,)                       ' number in each cell
    Private gbCaFixedNumber As Byte(,,)                 ' is this fixed number ?
    ''' <summary>
    ''' Records 0 to count-1 of each grid are live; record 0 is the baseline, which UndoMove never
    ''' undoes.
    ''' </summary>
    Private gnHistoryTotalThisGrid() As Integer         ' how many records are stacked up ?
    ''' <summary>
    ''' True after the argument-free BoardGridChange, which makes ClearCandidate act on all three
    ''' grids; False once a single grid has been chosen.
    ''' </summary>
    Private bSameGridOrDifferent As Boolean
    Private gnGridNumber As Integer
    ''' <summary>
    ''' One ArrayList of Und records per grid; entries at or beyond that grid's count stay in the
    ''' list but are no longer live history.
    ''' </summary>
    Private gqUndoCell() As ArrayList
    Private gsCurrentDirectory As String
    Private gsFullUserWorkingDirectory As String
    ''' <summary>
    ''' While True, the timer-days menu handler returns at once, so code can set the menu tick
    ''' without toggling the option.
    ''' </summary>
    Private mnuTimerHidesDuringChangeEvent As Boolean
    Private PlayStartOfProgramSound As Boolean
    Private grefProgramFlags As ProgramFlags
    Private goOrient As Orient                          ' used to store orientation

    ''' <summary>
    ''' Looks at the record that UndoMove has just stepped back over, in the current grid at the
    ''' index equal to its new count, and reads from the record's links the position of the matching
    ''' record in grid pnGridNumber. If that linked record is flagged bTheSameNormal, it is removed
    ''' from its grid and that grid's count drops by one; otherwise only its links are cleared, so
    ''' it is not followed again. Returns the position, or -1 when there are no links, the grid is
    ''' the current one, or the stored position is negative.
    ''' </summary>
    Private Function GetHistoryNumber(ByVal pnGridNumber As Integer) As Integer
        ' Both indexes come from the current grid, so every call reads the same record; only the
        ' lookup in links depends on pnGridNumber.
        Dim qCellChange As Und = CType(gqUndoCell(gnGridNumber)(gnHistoryTotalThisGrid(gnGridNumber)), Und)

        ' IS THIS UNDO RECORD LINKED TO A RECORD OF ANOTHER GRID ?
        If Not qCellChange.links Is Nothing Then
            Dim lnHistoryNumber As Integer = qCellChange.links.links(pnGridNumber)
            If pnGridNumber <> gnGridNumber AndAlso lnHistoryNumber >= 0 Then
                Dim qLinkedChange As Und = CType(gqUndoCell(pnGridNumber)(lnHistoryNumber), Und)
                If qLinkedChange.bTheSameNormal Then
                    ' RemoveAt shifts the later records down by one, so the position returned now
                    ' names the record that followed the removed one, and AutoSolvePart2 patches
                    ' from there.
                    gqUndoCell(pnGridNumber).RemoveAt(lnHistoryNumber)
                    gnHistoryTotalThisGrid(pnGridNumber) = gnHistoryTotalThisGrid(pnGridNumber) - 1
                Else
                    qLinkedChange.links = Nothing
                End If
                Return lnHistoryNumber
            End If
        End If
        Return -1
    End Function

    ''' <summary>
    ''' For grid pnGridNumber, walks the live records from pnHistoryNumber to the last. For each
    ''' cell where CellNeedsUpdate is true, it overwrites that cell's character in the record's
    ''' strings with the grid's current value, so the later snapshots agree with the grid as it now
    ''' stands. STANDARD records get their cell and colour strings patched, CANDIDATE records their
    ''' nine candidate strings, and other types are left untouched. A position outside 0 to count-1,
    ''' including -1, does nothing; with count 4, only 0 to 3 are accepted.
    ''' </summary>
    Private Sub AutoSolvePart2(ByVal pnGridNumber As Integer, ByVal pnHistoryNumber As Integer)

        If pnHistoryNumber >= 0 And pnHistoryNumber <= gnHistoryTotalThisGrid(pnGridNumber) - 1 Then
            Dim lnX, lnY, lnIndex As Integer
            Dim qCellChange As Und
            Dim iaColors, iaCells, iaWork1, iaWork2, iaWork3, iaWork4, iaWork5, iaWork6, iaWork7, iaWork8, iaWork9 As Char()

            ' BRING EVERY LATER UNDO RECORD OF THIS GRID UP TO DATE
            For lnIndex = pnHistoryNumber To gnHistoryTotalThisGrid(pnGridNumber) - 1
                qCellChange = CType(gqUndoCell(pnGridNumber)(lnIndex), Und)
                Select Case qCellChange.uType
                    Case "STANDARD"
                        ' Converting the string to Char() gives an editable copy of its
                        ' characters, which is written back as a new String once all 81 positions
                        ' have been visited.
                        iaCells = CType(qCellChange.Cells, Char())
                        iaColors = CType(qCellChange.Colors, Char())
                        For lnX = 1 To 9
                            For lnY = 1 To 9
                                If CellNeedsUpdate(pnGridNumber, lnX, lnY) Then
                                    ' The flat zero-based index for cell x=2, y=3 is 1*9+3-1 = 11,
                                    ' the twelfth character, the same one UndoMove reads with Mid
                                    ' at 3+9 = 12. Only the first character of CStr is kept, so
                                    ' each value must be a single digit.
                                    iaCells((lnX - 1) * 9 + lnY - 1) = CStr(gnCell(pnGridNumber, lnX, lnY)).Chars(0)
                                    iaColors((lnX - 1) * 9 + lnY - 1) = CStr(gbCellColor(pnGridNumber, lnX, lnY)).Chars(0)
                                End If
                            Next
                        Next
                        qCellChange.Cells = New String(iaCells)
                        qCellChange.Colors = New String(iaColors)

                    Case "CANDIDATE"
                        iaWork1 = CType(qCellChange.Work1, Char())
                        iaWork2 = CType(qCellChange.Work2, Char())
                        iaWork3 = CType(qCellChange.Work3, Char())
                        iaWork4 = CType(qCellChange.Work4, Char())
                        iaWork5 = CType(qCellChange.Work5, Char())
                        iaWork6 = CType(qCellChange.Work6, Char())
                        iaWork7 = CType(qCellChange.Work7, Char())
                        iaWork8 = CType(qCellChange.Work8, Char())
                        iaWork9 = CType(qCellChange.Work9, Char())
                        For lnX = 1 To 9
                            For lnY = 1 To 9
                                If CellNeedsUpdate(pnGridNumber, lnX, lnY) Then
                                    ' Work1 to Work9 each hold one candidate for all 81 cells, one
                                    ' character per cell, in the same row-by-row layout as Cells.
                                    iaWork1((lnX - 1) * 9 + lnY - 1) = CStr(gbCandidateColor(pnGridNumber, lnX, lnY, 1)).Chars(0)
                                    iaWork2((lnX - 1) * 9 + lnY - 1) = CStr(gbCandidateColor(pnGridNumber, lnX, lnY, 2)).Chars(0)
                                    iaWork3((lnX - 1) * 9 + lnY - 1) = CStr(gbCandidateColor(pnGridNumber, lnX, lnY, 3)).Chars(0)
                                    iaWork4((lnX - 1) * 9 + lnY - 1) = CStr(gbCandidateColor(pnGridNumber, lnX, lnY, 4)).Chars(0)
                                    iaWork5((lnX - 1) * 9 + lnY - 1) = CStr(gbCandidateColor(pnGridNumber, lnX, lnY, 5)).Chars(0)
                                    iaWork6((lnX - 1) * 9 + lnY - 1) = CStr(gbCandidateColor(pnGridNumber, lnX, lnY, 6)).Chars(0)
                                    iaWork7((lnX - 1) * 9 + lnY - 1) = CStr(gbCandidateColor(pnGridNumber, lnX, lnY, 7)).Chars(0)
                                    iaWork8((lnX - 1) * 9 + lnY - 1) = CStr(gbCandidateColor(pnGridNumber, lnX, lnY, 8)).Chars(0)
                                    iaWork9((lnX - 1) * 9 + lnY - 1) = CStr(gbCandidateColor(pnGridNumber, lnX, lnY, 9)).Chars(0)
                                End If
                            Next
                        Next
                        qCellChange.Work1 = New String(iaWork1)
                        qCellChange.Work2 = New String(iaWork2)
                        qCellChange.Work3 = New String(iaWork3)
                        qCellChange.Work4 = New String(iaWork4)
                        qCellChange.Work5 = New String(iaWork5)
                        qCellChange.Work6 = New String(iaWork6)
                        qCellChange.Work7 = New String(iaWork7)
                        qCellChange.Work8 = New String(iaWork8)
                        qCellChange.Work9 = New String(iaWork9)
                End Select
            Next
        End If

    End Sub

    ''' <summary>
    ''' Steps the current grid back one record: it decrements the count and restores from the record
    ''' at the new count. With a count of 3, the record at index 2 is applied and index 1 becomes
    ''' the newest live record. An ALL record restores values, colours, original and fixed markers
    ''' and candidates; STANDARD restores values and colours; CANDIDATE restores candidates only. It
    ''' then reconciles the other grids' linked records, reapplies candidate autocomplete if
    ''' enabled, saves with FlagMake, redraws and resets the track bar; pbPlaySound only gates the
    ''' undo sound.
    ''' </summary>
    Private Sub UndoMove(ByVal pbPlaySound As Boolean)
        Dim lnHistoryTotalThisGrid As Integer
        Dim qCellChange As Und

        ' ENSURE THAT THERE IS SOMETHING TO DO
        If gnHistoryTotalThisGrid(gnGridNumber) > 1 Then
            If mnuSoundsOnOrOff.Checked And grefProgramFlags.UndoSoundOn And pbPlaySound Then
                Call PlaySound.Undo()
            End If
            gnHistoryTotalThisGrid(gnGridNumber) = gnHistoryTotalThisGrid(gnGridNumber) - 1
        Else
            ' The flag is raised only while the message box is open, the same bracket the
            ' landscape warning uses.
            grefProgramFlags.DeactivateCausedByMessageBox = True
            MsgBox("Nothing to undo.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Undo")
            grefProgramFlags.DeactivateCausedByMessageBox = False
            Exit Sub
        End If

        ' STOP CHECKBOX CHANGED EVENTS AND OTHER THINGS FROM FIRING
        gbStopCheckBoxEvents = True

        ' Read after the decrement, so the index is the new count; the record stays in the list
        ' and simply falls outside the live range.
        qCellChange = CType(gqUndoCell(gnGridNumber)(gnHistoryTotalThisGrid(gnGridNumber)), Und)

        Select Case qCellChange.uType
            Case "ALL"

                ' -----------------------------------------------------------------------------
                ' SET ALL CELLS, CANDIDATES AND COLOURS
                ' -----------------------------------------------------------------------------

                For xx As Integer = 1 To 9
                    For yy As Integer = 1 To 9
                        ' Mid is 1-based: cell (xx, yy) is character yy + (xx-1)*9, so (1,1) is
                        ' character 1 and (9,9) is character 81.
                        SetCell(gnGridNumber, xx, yy, CInt(Mid(qCellChange.Cells, yy + ((xx - 1) * 9), 1)))
                        SetColor(gnGridNumber, xx, yy, CByte(Mid(qCellChange.Colors, yy + ((xx - 1) * 9), 1)))
                        gbCaOriginalNumber(gnGridNumber, xx, yy) = CByte(Mid(qCellChange.Original, yy + ((xx - 1) * 9), 1))
                        gbCaFixedNumber(gnGridNumber, xx, yy) = CByte(Mid(qCellChange.Fixed, yy + ((xx - 1) * 9), 1))
                        SetCandidateColor(gnGridNumber, xx, yy, 1, CByte(Mid(qCellChange.Work1, yy + ((xx - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, xx, yy, 2, CByte(Mid(qCellChange.Work2, yy + ((xx - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, xx, yy, 3, CByte(Mid(qCellChange.Work3, yy + ((xx - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, xx, yy, 4, CByte(Mid(qCellChange.Work4, yy + ((xx - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, xx, yy, 5, CByte(Mid(qCellChange.Work5, yy + ((xx - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, xx, yy, 6, CByte(Mid(qCellChange.Work6, yy + ((xx - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, xx, yy, 7, CByte(Mid(qCellChange.Work7, yy + ((xx - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, xx, yy, 8, CByte(Mid(qCellChange.Work8, yy + ((xx - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, xx, yy, 9, CByte(Mid(qCellChange.Work9, yy + ((xx - 1) * 9), 1)))
                    Next
                Next

            Case "STANDARD"

                ' -----------------------------------------------------------------------------
                ' SET CELLS AND COLOURS
                ' -----------------------------------------------------------------------------

                For lnX As Integer = 1 To 9
                    For lnY As Integer = 1 To 9
                        SetCell(gnGridNumber, lnX, lnY, CInt(Mid(qCellChange.Cells, lnY + ((lnX - 1) * 9), 1)))
                        SetColor(gnGridNumber, lnX, lnY, CByte(Mid(qCellChange.Colors, lnY + ((lnX - 1) * 9), 1)))
                    Next
                Next

            Case "CANDIDATE"
                ' -----------------------------------------------------------------------------
                ' SET CANDIDATES ONLY
                ' -----------------------------------------------------------------------------

                For lnX As Integer = 1 To 9
                    For lnY As Integer = 1 To 9
                        SetCandidateColor(gnGridNumber, lnX, lnY, 1, CByte(Mid(qCellChange.Work1, lnY + ((lnX - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, lnX, lnY, 2, CByte(Mid(qCellChange.Work2, lnY + ((lnX - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, lnX, lnY, 3, CByte(Mid(qCellChange.Work3, lnY + ((lnX - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, lnX, lnY, 4, CByte(Mid(qCellChange.Work4, lnY + ((lnX - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, lnX, lnY, 5, CByte(Mid(qCellChange.Work5, lnY + ((lnX - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, lnX, lnY, 6, CByte(Mid(qCellChange.Work6, lnY + ((lnX - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, lnX, lnY, 7, CByte(Mid(qCellChange.Work7, lnY + ((lnX - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, lnX, lnY, 8, CByte(Mid(qCellChange.Work8, lnY + ((lnX - 1) * 9), 1)))
                        SetCandidateColor(gnGridNumber, lnX, lnY, 9, CByte(Mid(qCellChange.Work9, lnY + ((lnX - 1) * 9), 1)))
                    Next
                Next

            ' An unknown type only shows a message; the reconciliation, save and redraw below
            ' still run.
            Case Else
                MsgBox("ERROR UndoMove")

        End Select

        ' GET THE HISTORY REFERENCE
        For xx As Integer = 0 To 2
            ' Only the two other grids are visited. This loop must come after the decrement,
            ' because GetHistoryNumber reads the record at the new count. A -1 result skips the
            ' patch.
            If xx <> gnGridNumber Then
                lnHistoryTotalThisGrid = GetHistoryNumber(xx)
                If lnHistoryTotalThisGrid >= 0 Then AutoSolvePart2(xx, lnHistoryTotalThisGrid)
            End If
        Next

        ' REIMPLEMENT AUTO-COMPLETE CANDIDATES
        If grefProgramFlags.AutocompleteCandidates = True Then CheckAutocompleteCandidates()

        ' SAVE THE GAME AS IT NOW IS
        FlagMake()

        ' REREFRESH GRID
        RefreshGrid()
        gbTrackBarEventActive = True

        ' TRACK BAR DISPLAY - SET TO 0 THEN TO LAST ROW
        ' NOTE THAT THE FINAL FIGURE MUST BE THE CURRENT GRIDS HISTORY NUMBER
        trkBallOfString.Value = 0
        trkBallOfString.Maximum = gnHistoryTotalThisGrid(gnGridNumber) - 1
        trkBallOfString.Value = gnHistoryTotalThisGrid(gnGridNumber) - 1
        gbTrackBarEventActive = False

        ' ALLOW CHECK BOX EVENTS TO FIRE AGAIN
        gbStopCheckBoxEvents = False

    End Sub

    ''' <summary>
    ''' Shows the landscape warning at most once per run: Msgboxactive is Static, is set before the
    ''' dialog and is never cleared, so every later call returns at once. Answering Yes clears
    ''' ShowLandscapeWarning and stores opt55 = '0' through RunSql, which keeps the choice beyond
    ''' this run.
    ''' </summary>
    Private Sub NotSQVGALandscapeCheck()

        Static Msgboxactive As Boolean

        If Msgboxactive Then Exit Sub
        Msgboxactive = True

        Dim lnAnswer As Integer

        Dim lsMessage As String = ""

        lsMessage = lsMessage & "This software is designed for 'Portrait' mode only. Your device is currently using 'Landscape' mode. To use this software correctly you will need to change back to 'Portrait' mode." & Chr(10) & Chr(13)
        lsMessage = lsMessage & "Do you want to disable this message ?" & Chr(10) & Chr(13)

        ' STOP TIMER EVENTS FROM FIRING DURING DIALOGS
        grefProgramFlags.DeactivateCausedByMessageBox = True

        lnAnswer = MsgBox(lsMessage, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Landscape Compatibility")

        ' ALLOW TIMER EVENTS TO FIRE AFTER DIALOGS
        grefProgramFlags.DeactivateCausedByMessageBox = False

        ' DON'T BOTHER - IF YES UPDATE THE TABLE
        If lnAnswer = vbYes Then
            grefProgramFlags.ShowLandscapeWarning = False
            Dim Sql As String = "UPDATE options SET opt55 = '0'"
            Call RunSql(Sql)
        End If

    End Sub

    ''' <summary>
    ''' Toggles whether the timer shows days, keeping the program flag, the menu tick and the stored
    ''' opt73 value in step ('1' when on, '0' when off).
    ''' </summary>
    Private Sub mnuTimerShowsDays_Click(ByVal psender As System.Object, ByVal pe As System.EventArgs) Handles mnuTimerShowsDays.Click

        If mnuTimerHidesDuringChangeEvent Then Exit Sub

        Dim Sql$

        ' DAYS OR MINUTES AND SAME FOR HINTS
        If grefProgramFlags.TimerShowsDays Then
            ' NO CHECKED
            grefProgramFlags.TimerShowsDays = False
            mnuTimerShowsDays.Checked = False

            ' save DATABASE
            Sql = "UPDATE OPTIONS SET opt73 = '0'"
            Call RunSql(Sql)

        Else
            ' YES CHECKED
            grefProgramFlags.TimerShowsDays = True
            mnuTimerShowsDays.Checked = True

            ' save to DATABASE
            Sql = "UPDATE OPTIONS SET opt73 = '1'"
            Call RunSql(Sql)

        End If
    End Sub

    ''' <summary>
    ''' Sets DontChangeAll when today's day, month or year differs from the fixed values tested
    ''' here. Each test can only set the flag, never clear it, so a True from before survives.
    ''' PlayStartOfProgramSound becomes True whatever the date.
    ''' </summary>
    Private Sub SpecialDayCheck()

        Dim lnDayTemp As Integer = DateAndTime.Day(Now)

        If lnDayTemp <> CInt("9") _
        AndAlso lnDayTemp <> CInt("10") _
        AndAlso lnDayTemp <> CInt("11") _
        AndAlso lnDayTemp <> CInt("12") _
        AndAlso lnDayTemp <> CInt("13") _
        AndAlso lnDayTemp <> CInt("14") _
        AndAlso lnDayTemp <> CInt("15") Then
            DontChangeAll = True
        End If

        Dim lnMonth As Integer = Month(Now)
        If lnMonth <> CInt("2") Then DontChangeAll = True

        Dim lnYear As Integer = Year(Now)
        If lnYear <> CInt("2006") Then DontChangeAll = True
        PlayStartOfProgramSound = True

    End Sub

    ''' <summary>
    ''' Empties every cell of grid pnGridNumber whose colour is 1 by setting its value to 0 through
    ''' SetCell. It records no undo step and does not redraw, leaving both to the caller.
    ''' </summary>
    Private Sub ClearCellsOfColor1(ByVal pnGridNumber As Integer)
        Dim lnX, lnY As Integer
        For lnX = 1 To 9
            For lnY = 1 To 9
                If gbCellColor(pnGridNumber, lnX, lnY) = 1 Then
                    SetCell(pnGridNumber, lnX, lnY, 0)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same sweep for colour 2; ClearCellsOfColor1 to 6 differ only in the colour they compare.
    ''' </summary>
    Private Sub ClearCellsOfColor2(ByVal pnGridNumber As Integer)
        Dim lnX, lnY As Integer
        For lnX = 1 To 9
            For lnY = 1 To 9
                If gbCellColor(pnGridNumber, lnX, lnY) = 2 Then
                    SetCell(pnGridNumber, lnX, lnY, 0)
                End If
            Next
        Next
    End Sub

    Private Sub ClearCellsOfColor3(ByVal pnGridNumber As Integer)
        Dim lnX, lnY As Integer
        For lnX = 1 To 9
            For lnY = 1 To 9
                If gbCellColor(pnGridNumber, lnX, lnY) = 3 Then
                    SetCell(pnGridNumber, lnX, lnY, 0)
                End If
            Next
        Next
    End Sub

    Private Sub ClearCellsOfColor4(ByVal pnGridNumber As Integer)
        Dim lnX, lnY As Integer
        For lnX = 1 To 9
            For lnY = 1 To 9
                If gbCellColor(pnGridNumber, lnX, lnY) = 4 Then
                    SetCell(pnGridNumber, lnX, lnY, 0)
                End If
            Next
        Next
    End Sub

    Private Sub ClearCellsOfColor5(ByVal pnGridNumber As Integer)
        Dim lnX, lnY As Integer
        For lnX = 1 To 9
            For lnY = 1 To 9
                If gbCellColor(pnGridNumber, lnX, lnY) = 5 Then
                    SetCell(pnGridNumber, lnX, lnY, 0)
                End If
            Next
        Next
    End Sub

    Private Sub ClearCellsOfColor6(ByVal pnGridNumber As Integer)
        Dim lnX, lnY As Integer
        For lnX = 1 To 9
            For lnY = 1 To 9
                If gbCellColor(pnGridNumber, lnX, lnY) = 6 Then
                    SetCell(pnGridNumber, lnX, lnY, 0)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Treats the current cell (gnGridx, gnGridy) as a 3x3 block of candidate zones and flips the
    ''' candidate under the tap. pnX picks the column and pnY the row, so the zones are numbered row
    ''' by row: candidate = column + 3 × (row - 1). It records a CANDIDATE undo step first, then
    ''' saves and redraws.
    ''' </summary>
    Private Sub ToggleCandidateAtPoint(ByVal pnButton As Integer, ByVal pnClicks As Integer, ByVal pnX As Integer, ByVal pnY As Integer)

        ' set the borders for the current orientation
        Dim lnLowLeftBorder As Integer
        Dim lnHighLeftBorder As Integer
        Dim lnHighRightBorder As Integer
        ' QVGA zones span 0-8, 9-16 and 17-26 on each axis; other layouts span 0-16, 17-34 and
        ' 35-52. For example, without QVGA, pnX=20 and pnY=40 give column 2 and row 3, so
        ' candidate 8.
        If goOrient.QVGA Then
            lnLowLeftBorder = 9
            lnHighLeftBorder = 17
            lnHighRightBorder = 26
        Else
            lnLowLeftBorder = 17
            lnHighLeftBorder = 35
            lnHighRightBorder = 52
        End If

        Dim lnWillDoUndoCell As Integer
        Dim inputx, inputy As Integer

        inputx = pnX

        If inputx >= 0 AndAlso inputx <= lnLowLeftBorder - 1 Then
            inputy = pnY
            If inputy >= 0 AndAlso inputy <= lnLowLeftBorder - 1 Then
                lnWillDoUndoCell = 1
            ElseIf inputy >= lnLowLeftBorder AndAlso inputy <= lnHighLeftBorder - 1 Then
                lnWillDoUndoCell = 4
            ElseIf inputy >= lnHighLeftBorder AndAlso inputy <= lnHighRightBorder Then
                lnWillDoUndoCell = 7
            End If
        ElseIf inputx >= lnLowLeftBorder AndAlso inputx <= lnHighLeftBorder - 1 Then
            inputy = pnY
            If inputy >= 0 AndAlso inputy <= lnLowLeftBorder - 1 Then
                lnWillDoUndoCell = 2
            ElseIf inputy >= lnLowLeftBorder AndAlso inputy <= lnHighLeftBorder - 1 Then
                lnWillDoUndoCell = 5
            ElseIf inputy >= lnHighLeftBorder AndAlso inputy <= lnHighRightBorder Then
                lnWillDoUndoCell = 8
            End If
        ElseIf inputx >= lnHighLeftBorder AndAlso inputx <= lnHighRightBorder Then
            inputy = pnY
            If inputy >= 0 AndAlso inputy <= lnLowLeftBorder - 1 Then
                lnWillDoUndoCell = 3
            ElseIf inputy >= lnLowLeftBorder AndAlso inputy <= lnHighLeftBorder - 1 Then
                lnWillDoUndoCell = 6
            ElseIf inputy >= lnHighLeftBorder AndAlso inputy <= lnHighRightBorder Then
                lnWillDoUndoCell = 9
            End If
        End If


        ' WE ARE EDITING A CANDIDATE
        grefProgramFlags.EditCandidateMode = True
        ' A point outside every zone, such as a negative coordinate or one past the right border,
        ' leaves 0 here and falls back to candidate 1.
        If lnWillDoUndoCell < 1 Then lnWillDoUndoCell = 1
        ' UndoSet runs while the candidate still has its prior value, before the flip below.
        UndoSet("CANDIDATE")
        If gbCandidateColor(gnGridNumber, gnGridx, gnGridy, lnWillDoUndoCell) = 1 Then
            SetCandidateColor(gnGridNumber, gnGridx, gnGridy, lnWillDoUndoCell, CByte(0))
        Else
            SetCandidateColor(gnGridNumber, gnGridx, gnGridy, lnWillDoUndoCell, CByte(1))
        End If

        FlagMake()
        RefreshGrid()
    End Sub

    ''' <summary>
    ''' Records a single CANDIDATE undo step, then clears candidate pnCandidate from every cell. It
    ''' acts on all three grids when bSameGridOrDifferent is True and on the current grid otherwise,
    ''' then saves and redraws once.
    ''' </summary>
    Private Sub ClearCandidate(ByVal pnCandidate As Integer)
        UndoSet("CANDIDATE")

        ' ALL GRIDS OR ONLY THE CURRENT ONE
        If bSameGridOrDifferent Then
            For x As Integer = 0 To 2
                ClearCandidateInGrid(x, pnCandidate)
            Next
        Else
            ClearCandidateInGrid(gnGridNumber, pnCandidate)
        End If

        FlagMake()
        RefreshGrid()
    End Sub

    Private Sub ClearCandidateInGrid(ByVal pnGridNumber As Integer, ByVal pnCandidate As Integer)
        Dim lnX, lnY As Integer
        For lnX = 1 To 9
            For lnY = 1 To 9
                ' pnCandidate is used as the fourth index, so it must lie within 1 to 9.
                SetCandidateColor(pnGridNumber, lnX, lnY, pnCandidate, CByte(0))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds the Number Styles and Background Styles submenus from the file names in the Skins
    ''' folder under gsCurrentDirectory. Names containing "_left_" or "_top_" in any case are
    ''' dropped and the rest are sorted. Names beginning "ForegroundNumbers" or "Background" (except
    ''' BackgroundTemplate.gif) and ending ".gif" become items whose text is the name without the
    ''' prefix and extension. The nth item of each menu is wired to its own nth click handler.
    ''' </summary>
    Private Sub SetUpMenu()
        Dim iii As Integer
        For iii = 1 To 30
            mnuSkinMenus(iii) = New MenuItem
            mnuNumberSubMenus(iii) = New MenuItem
            mnuBackgroundSubMenus(iii) = New MenuItem
            mnuSoundSubMenus(iii) = New MenuItem
        Next

        Dim MyDir As New DirectoryInfo(gsCurrentDirectory & "/Skins")
        Dim fi As FileInfo() = MyDir.GetFiles()

        ' The array holds one slot per file; slots left unfilled after skipping stay Nothing, sort
        ' ahead of the real names and match none of the prefix tests.
        Dim iaFilename(UBound(fi)) As String

        Dim iIndex As Integer = 0

        For Each tFileInfo As FileInfo In fi
            If tFileInfo.Name.ToLower.IndexOf("_left_") >= 0 Then Continue For
            If tFileInfo.Name.ToLower.IndexOf("_left_") >= 0 Then Continue For
            If tFileInfo.Name.ToLower.IndexOf("_top_") >= 0 Then Continue For
            iaFilename(iIndex) = tFileInfo.Name
            iIndex = iIndex + 1
        Next

        ' Sorting fixes the menu order, which in turn decides which numbered handler each file's
        ' item receives.
        Array.Sort(iaFilename)

        Dim lnSoundTotal As Integer = 0
        Dim lnForegroundTotal As Integer = 0
        Dim lnBackgroundTotal As Integer = 0
        Dim lnScreenNumber As Integer = 0
        Dim lnStringLen As Integer
        Dim lsString As String

        ' LIST ALL FILES THAT HAVE THE 'ForegroundNumbers' TAG IN THE NAME
        For iIndex = 0 To UBound(iaFilename)
            lnStringLen = Len(iaFilename(iIndex))

            ' 'ForegroundNumbers'
            If Mid(iaFilename(iIndex), 1, 17) = "ForegroundNumbers" Then
                If LCase(Mid(iaFilename(iIndex), lnStringLen - 3, 4)) = ".gif" Then
                    lnForegroundTotal = lnForegroundTotal + 1
                    ' The length to take is the name length minus 21, the 17-character prefix plus
                    ' the 4-character extension. For "ForegroundNumbersClassic.gif" (28
                    ' characters), this takes 7 characters from position 18, giving "Classic".
                    lsString = Mid(iaFilename(iIndex), 18, lnStringLen - 21)
                    mnuNumberSubMenus(lnForegroundTotal).Text = lsString
                End If
            End If
        Next

        ' LIST ALL FILES THAT HAVE THE  'Background' TAG IN THE NAME
        For iIndex = 0 To UBound(iaFilename)
            lnStringLen = Len(iaFilename(iIndex))

            ' 'Background'
            If Mid(iaFilename(iIndex), 1, 10) = "Background" Then
                If iaFilename(iIndex) <> "BackgroundTemplate.gif" Then
                    If LCase(Mid(iaFilename(iIndex), lnStringLen - 3, 4)) = ".gif" Then
                        lnBackgroundTotal = lnBackgroundTotal + 1
                        ' The length to take is the name length minus 14, the 10-character prefix
                        ' plus the extension. For "BackgroundWood.gif" (18 characters), this takes
                        ' 4 characters from position 11, giving "Wood".
                        lsString = Mid(iaFilename(iIndex), 11, lnStringLen - 14)
                        mnuBackgroundSubMenus(lnBackgroundTotal).Text = lsString
                    End If
                End If
            End If
        Next

        ' ADD THESE MENUS DYNAMICALLY SET UP THE MENUS
        If lnForegroundTotal <> 0 Then
            For iii = 1 To lnForegroundTotal

                mnuNumberStyles.MenuItems.Add(mnuNumberSubMenus(iii))

                ' Each position gets a fixed handler; only positions 1 to 30 have a case, matching
                ' the 30 menu slots created above.
                Select Case iii
                    Case 1 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles1_Click
                    Case 2 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles2_Click
                    Case 3 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles3_Click
                    Case 4 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles4_Click
                    Case 5 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles5_Click
                    Case 6 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles6_Click
                    Case 7 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles7_Click
                    Case 8 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles8_Click
                    Case 9 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles9_Click
                    Case 10 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles10_Click
                    Case 11 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles11_Click
                    Case 12 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles12_Click
                    Case 13 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles13_Click
                    Case 14 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles14_Click
                    Case 15 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles15_Click
                    Case 16 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles16_Click
                    Case 17 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles17_Click
                    Case 18 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles18_Click
                    Case 19 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles19_Click
                    Case 20 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles20_Click
                    Case 21 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles21_Click
                    Case 22 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles22_Click
                    Case 23 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles23_Click
                    Case 24 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles24_Click
                    Case 25 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles25_Click
                    Case 26 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles26_Click
                    Case 27 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles27_Click
                    Case 28 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles28_Click
                    Case 29 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles29_Click
                    Case 30 : AddHandler mnuNumberSubMenus(iii).Click, AddressOf Me.mnuNumberStyles30_Click
                End Select
            Next
        End If

        ' ADD THESE MENUS DYNAMICALLY SET UP THE MENUS
        If lnBackgroundTotal <> 0 Then
            For iii = 1 To lnBackgroundTotal

                mnuBackgroundStyles.MenuItems.Add(mnuBackgroundSubMenus(iii))

                Select Case iii
                    Case 1 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles1_Click
                    Case 2 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles2_Click
                    Case 3 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles3_Click
                    Case 4 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles4_Click
                    Case 5 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles5_Click
                    Case 6 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles6_Click
                    Case 7 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles7_Click
                    Case 8 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles8_Click
                    Case 9 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles9_Click
                    Case 10 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles10_Click
                    Case 11 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles11_Click
                    Case 12 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles12_Click
                    Case 13 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles13_Click
                    Case 14 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles14_Click
                    Case 15 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles15_Click
                    Case 16 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles16_Click
                    Case 17 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles17_Click
                    Case 18 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles18_Click
                    Case 19 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles19_Click
                    Case 20 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles20_Click
                    Case 21 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles21_Click
                    Case 22 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles22_Click
                    Case 23 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles23_Click
                    Case 24 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles24_Click
                    Case 25 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles25_Click
                    Case 26 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles26_Click
                    Case 27 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles27_Click
                    Case 28 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles28_Click
                    Case 29 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles29_Click
                    Case 30 : AddHandler mnuBackgroundSubMenus(iii).Click, AddressOf Me.mnuBackgroundStyles30_Click
                End Select
            Next
        End If

    End Sub


    ''' <summary>
    ''' Returns the signed angle at B, turning from BA to BC, as Atan2(cross, dot), which lies in -π
    ''' to π. For A=(1,0), B=(0,0), C=(0,1), the dot product is 0 and the cross product is 1, giving
    ''' π/2; swapping A and C gives -π/2.
    ''' </summary>
    Public Function GetAngle(ByVal Ax As Double, ByVal Ay As Double, ByVal Bx As Double, ByVal By As Double, ByVal Cx As Double, ByVal Cy As Double) As Double

        ' Get the dot product.
        Dim dot_product As Double = DotProduct(Ax, Ay, Bx, By, Cx, Cy)

        ' Get the cross product.
        Dim cross_product As Double = CrossProductLength(Ax, Ay, Bx, By, Cx, Cy)

        ' Calculate the angle.
        GetAngle = Math.Atan2(cross_product, dot_product)
    End Function

    ' Return the dot product AB BC.
    ' The points are A, B, and C.
    Private Function DotProduct(ByVal Ax As Double, ByVal Ay As Double, _
     ByVal Bx As Double, ByVal By As Double, ByVal Cx As Double, ByVal Cy As Double) As Double

        ' Both vectors start at B: BA = A - B and BC = C - B, the same pair CrossProductLength
        ' uses, so the two results describe one angle.
        Dim BAx As Double = Ax - Bx
        Dim BAy As Double = Ay - By


        Dim BCx As Double = Cx - Bx
        Dim BCy As Double = Cy - By


        DotProduct = BAx * BCx + BAy * BCy
    End Function

    ' Find the Z-coordinate of the cross product of two vectors.
    ' The points are Ax, Ay, Bx, By, Cx, and Cy.
    Public Function CrossProductLength(ByVal Ax As Double, ByVal Ay As Double, _
     ByVal Bx As Double, ByVal By As Double, ByVal Cx As Double, ByVal Cy As Double) As Double

        ' Get the vectors' coordinates.
        Dim BAx As Double = Ax - Bx
        Dim BAy As Double = Ay - By
        Dim BCx As Double = Cx - Bx
        Dim BCy As Double = Cy - By

        ' Calculate the Z coordinate of the cross product.
        CrossProductLength = (BAx * BCy - BAy * BCx)
    End Function

    ' Return True if the point is in the polygon.
    Private Function PointInPolygon(ByVal points() As Point, _
     ByVal X As Double, ByVal Y As Double) As Boolean

        ' Get the angle between the point and the
        ' first and last vertices.
        Dim max_point As Integer = points.Length - 1
        ' Sums the signed angles that each edge subtends at (X, Y), starting with the closing edge
        ' from the last vertex back to the first, so the array need not repeat its first point.
        ' The sum is near ±2π inside and near 0 outside, and the 0.000001 threshold separates the
        ' two. At least one vertex is required: an empty array makes max_point -1, which is not a
        ' valid index.
        Dim total_angle As Double = GetAngle( _
            points(max_point).X, points(max_point).Y, _
            X, Y, _
            points(0).X, points(0).Y)

        ' Add the angles from the point
        ' to each other pair of vertices.
        For i As Integer = 0 To max_point - 1
            total_angle += GetAngle( _
                points(i).X, points(i).Y, _
                X, Y, _
                points(i + 1).X, points(i + 1).Y)
        Next i

        ' The total angle should be 2 * PI or -2 * PI if
        ' the point is in the polygon and close to zero
        ' if the point is outside the polygon.
        Return (Math.Abs(total_angle) > 0.000001)
    End Function


    ''' <summary>
    ''' Switches to the view that shows all grids; gnGridNumber keeps its previous value.
    ''' </summary>
    Private Sub BoardGridChange()
        bSameGridOrDifferent = True
        BoardGridChangeHandler()
    End Sub

    ''' <summary>
    ''' Switches to a single grid, which becomes the current grid for undo and editing.
    ''' </summary>
    Private Sub BoardGridChange(ByVal pnGridNumber As Integer)
        bSameGridOrDifferent = False
        gnGridNumber = pnGridNumber
        BoardGridChangeHandler()
    End Sub

    ''' <summary>
    ''' Shared tail of both BoardGridChange overloads. It stops the flash-hint timer, starts the
    ''' random timer, hides the view, flag and keypad overlays, sets whether the grid accepts input,
    ''' then updates captions, the tap-and-hold list and the status display before the final redraw.
    ''' </summary>
    Private Sub BoardGridChangeHandler()

        ' IF WE'RE COMING FROM A FULL SCREEN - STOP FLASH HINT TIMER AND KNOCK DOWN
        timFlashHint.Enabled = False

        ' TURN ON RANDOM TIMER
        timRandom.Enabled = True

        ' MAKE VIEW PICTURE BOX INVISIBLE
        picViewMode.Visible = False

        ' MAKE FLAG CHOICES PICTURE BOX INVISIBLE
        picFlagChoices.Visible = False

        ' THE KEYPAD BELONGS TO A CELL OF THE VIEW BEING LEFT
        picNewKeypad.Visible = False

        ' ENABLE OR DISABLE THE GRID
        picSuDokuGrid.Enabled = bSameGridOrDifferent Or Not grefProgramFlags.GameFinishedSuDokuComplete

        ' YES MINIMISE REFRESH
        grefProgramFlags.GridNeedsARefresh = False

        SetCaptions()
        PopulateTapnHold()
        UpdateStatusDisplay()

        ' REFRESH GRID
        RefreshGrid()
    End Sub


End Class
