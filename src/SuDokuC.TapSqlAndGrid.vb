' Handles taps on the 9x9 play grid, several menu commands, date strings for SQL CE statements,
' drawing of the grid bitmap and the start-up registration check. A tap first passes the trial,
' game-over, keypad and refresh checks. It is then mapped to a cell by pixel range and goes either
' to picGridClick, to the four-argument TapAndHold_ButtonClick, or to placing and loading the
' keypad beside the tapped block. TappedItem is set for the length of a tap so that an overlapping
' tap returns early. ConvertDateToDBFormat chains AddLeadingZeros and ReturnTheYear, and
' CreateGridBitMap paints through GraphicToDrawOn, which PutTriangle and DrawAllegtedGridLines
' reuse. createABrush reads the first options3 row and sets IsRegistered or bTrial, and the tap
' handler checks bTrial first.
Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe

Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' XPos and YPos are in the same pixel space as CellSize and BoxGapOffset. Random matters only
    ''' when tap-and-hold is on: then a true value keeps the tap away from the keypad.
    ''' </summary>
    Private Sub TapAndHold_ButtonClick(ByVal XPos As Integer, ByVal YPos As Integer, ByVal Random As Boolean)
        Dim ColumnThatWasClickedOn As Integer
        Dim RowThatWasClickedOn As Integer
        Dim XInGrid As Integer
        Dim YInGrid As Integer
        ' The timers are switched before any early exit, so even a tap rejected for trial end or a
        ' finished game stops the hint flash and enables timRandom.
        timFlashHint.Enabled = False
        timRandom.Enabled = True

        If bTrial Then
            ' DeactivateCausedByMessageBox is true only while the modal box is up and is cleared
            ' as soon as it returns. The same pairing wraps every MsgBox in this file except the
            ' error reports in ConvertDateToDBFormat and ExecuteSQLCommand.
            SQLTrialApp.DeactivateCausedByMessageBox = True
            MsgBox("Your trial of SuDoku³ is over. Please register to continue playing!", MsgBoxStyle.Information, "Trial Over")
            SQLTrialApp.DeactivateCausedByMessageBox = False
            Exit Sub
        End If

        If SQLTrialApp.GameFinishedSuDokuComplete = True Then
            SQLTrialApp.DeactivateCausedByMessageBox = True
            MsgBox("This SuDoku³ is over. Please either create a new one or else enter your own.", MsgBoxStyle.Exclamation, "SuDoku³")
            SQLTrialApp.DeactivateCausedByMessageBox = False
            Exit Sub
        End If
        ' A tap while the keypad shows first hides it and redraws, then carries on, so the same
        ' tap can close the keypad and open it again at a new block.
        If picNewKeypad.Visible = True Then
            picNewKeypad.Visible = False
            RedrawGrid()
        End If
        ' The flag is cleared before the redraw, so one request gives one redraw. If the keypad
        ' was also visible, the grid is redrawn twice on this tap.
        If SQLTrialApp.GridNeedsARefresh = True Then
            SQLTrialApp.GridNeedsARefresh = False
            RedrawGrid()
        End If
        ' Every exit path after TappedItem is set below puts it back to False, so only a tap that
        ' arrives while another is being handled is dropped here.
        If TappedItem = True Then
            Exit Sub
        End If
        TappedItem = True
        picViewMode.Visible = False
        picFlagChoices.Visible = False
        ' Update forces picViewMode to repaint at once, before the hit test and keypad work that
        ' follow.
        picViewMode.Update()
        SetGridEntryValues()
        Dim i, j As Integer
        ' i scans columns (X) and j scans rows (Y). Exit For leaves only the j loop, so the i loop
        ' keeps running, and a later column whose range also held XPos would overwrite the result.
        For i = 1 To 9
            For j = 1 To 9
                ' Cell i spans from (i-1)*CellSize + BoxGapOffset(i) to
                ' i*CellSize + BoxGapOffset(i). Both ends are excluded, so a tap on a
                ' boundary pixel matches no cell.
                If (XPos > (((i - 1) * CellSize) + BoxGapOffset(i)) And XPos < (((i) * CellSize) + BoxGapOffset(i))) _
                    AndAlso (YPos > (((j - 1) * CellSize) + BoxGapOffset(j)) And YPos < (((j) * CellSize) + BoxGapOffset(j))) Then
                    ColumnThatWasClickedOn = i
                    RowThatWasClickedOn = j
                    ' XInGrid and YInGrid are offsets from the cell's own left and top edge.
                    ' Example: with CellSize 20 and BoxGapOffset(2) of 2, column 2 spans 22 to 42
                    ' exclusive, so XPos 35 gives XInGrid 35 - 22 = 13.
                    XInGrid = XPos - (((i - 1) * CellSize) + BoxGapOffset(i))
                    YInGrid = YPos - (((j - 1) * CellSize) + BoxGapOffset(j))
                    Exit For 'Get out
                End If
            Next j
        Next i
        ' Both stay 0 when no cell matched, which covers taps outside the grid as well as taps on
        ' boundary pixels or in gaps between cells.
        If ColumnThatWasClickedOn = 0 Or RowThatWasClickedOn = 0 Then
            TappedItem = False
            Exit Sub 'Did not click within the grid boundaries.
        End If

        ' Cells flagged 1 in gbCaFixedNumber for the current gnGridNumber ignore taps, with no
        ' sound and no change to SelectedX or SelectedY.
        If gbCaFixedNumber(gnGridNumber, ColumnThatWasClickedOn, RowThatWasClickedOn) = 1 Then
            TappedItem = False
            Exit Sub
        End If

        ' In this mode the tap goes straight to picGridClick with the cell's column and row, and
        ' nothing below runs: no click sound and no update of SelectedX and SelectedY.
        If cCurrentSuDoku.WhatGoesInThisCell_BaseSuDoku = True Then ' the base SuDoku determines the value of cells.
            picGridClick(ColumnThatWasClickedOn, RowThatWasClickedOn)
            TappedItem = False
            Exit Sub
        End If
        ' The sound needs both the menu check and the stored setting to be on.
        If mnuSoundsOnOrOff.Checked = True And SQLTrialApp.GridClickSoundOn = True Then PlaySound.ClickGrid()

        'Preset selected X and Y on the grid.
        SelectedX = ColumnThatWasClickedOn
        ' SelectedX and SelectedY are set before both the tap-and-hold path and the keypad path,
        ' so each of them runs with the tapped cell already selected.
        SelectedY = RowThatWasClickedOn
        ' With tap-and-hold on and Random true, the keypad never opens. If btnEnterOwnOk is
        ' hidden, the cell and in-cell offsets go to the four-argument overload; if it is shown,
        ' the tap is dropped. With Random false the tap falls through to the keypad placement.
        If SQLTrialApp.TapAndHoldOn = True And Random = True And btnEnterOwnOk.Visible = False Then
            TapAndHold_ButtonClick(ColumnThatWasClickedOn, RowThatWasClickedOn, XInGrid, YInGrid)
            TappedItem = False
            Exit Sub
        ElseIf SQLTrialApp.TapAndHoldOn = True And Random = True And btnEnterOwnOk.Visible = True Then
            TappedItem = False
            Exit Sub
        End If
        ' The keypad goes beside the 3x3 block that was tapped, and KeypadLocation numbers the
        ' blocks 1 to 9 row by row. Each block step adds 3*CellSize plus one extra
        ' pixel. Square QVGA uses margins 2, 3 and 4, other QVGA uses 1, 2 and 3, and larger
        ' screens use 4, 6 and 8. Example: with CellSize 20 on a large screen, block
        ' column 2 gets Left = 6 + 60 = 66.
        Select Case RowThatWasClickedOn
            ' Row picks the block row and Column the block column, so KeypadLocation = 3 * (block
            ' row - 1) + block column. Example: row 5, column 8 gives block row 2 and block column
            ' 3, hence location 6.
            Case 1, 2, 3
                Select Case ColumnThatWasClickedOn
                    Case 1, 2, 3
                        KeypadLocation = 1
                        If QVGA = True Then
                            If Square = True Then
                                ' A sticky keypad keeps its previous Left and Top, but
                                ' KeypadLocation is still updated and LoadKeyPad still runs, so
                                ' only the position is held.
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (2)
                                    picNewKeypad.Top = (2)
                                End If
                            Else
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (1)
                                    picNewKeypad.Top = (1)
                                End If
                            End If
                        Else
                            If SQLTrialApp.KeypadIsSticky = False Then
                                picNewKeypad.Left = (4)
                                picNewKeypad.Top = (4)
                            End If
                        End If
                        LoadKeyPad()
                    Case 4, 5, 6
                        KeypadLocation = 2
                        If QVGA = True Then
                            If Square = True Then
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    ' Example: on a square QVGA screen with CellSize 16, block
                                    ' column 2 gets Left = 3 + 48 = 51.
                                    picNewKeypad.Left = (3 + (CellSize * 3))
                                    picNewKeypad.Top = (2)
                                End If
                            Else
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (2 + (CellSize * 3))
                                    picNewKeypad.Top = (1)
                                End If
                            End If
                        Else
                            If SQLTrialApp.KeypadIsSticky = False Then
                                picNewKeypad.Left = (6 + (CellSize * 3))
                                picNewKeypad.Top = (4)
                            End If
                        End If
                        LoadKeyPad()
                    Case 7, 8, 9
                        KeypadLocation = 3
                        If QVGA = True Then
                            If Square = True Then
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (4 + (CellSize * 6))
                                    picNewKeypad.Top = (2)
                                End If
                            Else
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (3 + (CellSize * 6))
                                    picNewKeypad.Top = (1)
                                End If
                            End If
                        Else
                            If SQLTrialApp.KeypadIsSticky = False Then
                                picNewKeypad.Left = (8 + (CellSize * 6))
                                picNewKeypad.Top = (4)
                            End If
                        End If
                        LoadKeyPad()
                End Select
            Case 4, 5, 6
                Select Case ColumnThatWasClickedOn
                    Case 1, 2, 3
                        KeypadLocation = 4
                        If QVGA = True Then
                            If Square = True Then
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (2)
                                    picNewKeypad.Top = (3 + (CellSize * 3))
                                End If
                            Else
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (1)
                                    picNewKeypad.Top = (2 + (CellSize * 3))
                                End If
                            End If
                        Else
                            If SQLTrialApp.KeypadIsSticky = False Then
                                picNewKeypad.Left = (4)
                                ' On large screens Top follows the same steps as Left: block row 2
                                ' with CellSize 20 gives Top = 6 + 60 = 66.
                                picNewKeypad.Top = (6 + (CellSize * 3))
                            End If
                        End If
                        LoadKeyPad()
                    Case 4, 5, 6
                        KeypadLocation = 5
                        If QVGA = True Then
                            If Square = True Then
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (3 + (CellSize * 3))
                                    picNewKeypad.Top = (3 + (CellSize * 3))
                                End If
                            Else
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (2 + (CellSize * 3))
                                    picNewKeypad.Top = (2 + (CellSize * 3))
                                End If
                            End If
                        Else
                            If SQLTrialApp.KeypadIsSticky = False Then
                                picNewKeypad.Left = (6 + (CellSize * 3))
                                picNewKeypad.Top = (6 + (CellSize * 3))
                            End If
                        End If
                        LoadKeyPad()
                    Case 7, 8, 9
                        KeypadLocation = 6
                        If QVGA = True Then
                            If Square = True Then
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (4 + (CellSize * 6))
                                    picNewKeypad.Top = (3 + (CellSize * 3))
                                End If
                            Else
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (3 + (CellSize * 6))
                                    picNewKeypad.Top = (2 + (CellSize * 3))
                                End If
                            End If
                        Else
                            If SQLTrialApp.KeypadIsSticky = False Then
                                picNewKeypad.Left = (8 + (CellSize * 6))
                                picNewKeypad.Top = (6 + (CellSize * 3))
                            End If
                        End If
                        LoadKeyPad()
                End Select
            Case 7, 8, 9
                Select Case ColumnThatWasClickedOn
                    Case 1, 2, 3
                        KeypadLocation = 7
                        If QVGA = True Then
                            If Square = True Then
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (2)
                                    picNewKeypad.Top = (4 + (CellSize * 6))
                                End If
                            Else
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (1)
                                    picNewKeypad.Top = (3 + (CellSize * 6))
                                End If
                            End If
                        Else
                            If SQLTrialApp.KeypadIsSticky = False Then
                                picNewKeypad.Left = (4)
                                picNewKeypad.Top = (8 + (CellSize * 6))
                            End If
                        End If
                        LoadKeyPad()
                    Case 4, 5, 6
                        KeypadLocation = 8
                        If QVGA = True Then
                            If Square = True Then
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (3 + (CellSize * 3))
                                    picNewKeypad.Top = (4 + (CellSize * 6))
                                End If
                            Else
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (2 + (CellSize * 3))
                                    picNewKeypad.Top = (3 + (CellSize * 6))
                                End If
                            End If
                        Else
                            If SQLTrialApp.KeypadIsSticky = False Then
                                picNewKeypad.Left = (6 + (CellSize * 3))
                                picNewKeypad.Top = (8 + (CellSize * 6))
                            End If
                        End If
                        LoadKeyPad()
                    Case 7, 8, 9
                        KeypadLocation = 9
                        If QVGA = True Then
                            If Square = True Then
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (4 + (CellSize * 6))
                                    picNewKeypad.Top = (4 + (CellSize * 6))
                                End If
                            Else
                                If SQLTrialApp.KeypadIsSticky = False Then
                                    picNewKeypad.Left = (3 + (CellSize * 6))
                                    picNewKeypad.Top = (3 + (CellSize * 6))
                                End If
                            End If
                        Else
                            If SQLTrialApp.KeypadIsSticky = False Then
                                picNewKeypad.Left = (8 + (CellSize * 6))
                                ' Example: block 9 on a large screen with CellSize 20 gets Left
                                ' and Top both 8 + 120 = 128.
                                picNewKeypad.Top = (8 + (CellSize * 6))
                            End If
                        End If
                        LoadKeyPad()
                End Select
        End Select
        ' Both coordinates are 1 to 9 by this point, so exactly one of the nine branches above has
        ' run before the flag is released.
        TappedItem = False
    End Sub

    ''' <summary>
    ''' The help file indexUK.htm in strPath is opened by CreateProcess, with "iexplore" as the
    ''' application name and the file path as the command line. The call's result is discarded, so a
    ''' failed launch shows nothing to the user.
    ''' </summary>
    Private Sub mnuHelp_Click(ByVal sender As Object, ByVal eventArgs As System.EventArgs) Handles mnuHelp.Click
        Dim strProcessName As String = strPath & "\indexUK.htm"
        Dim Param As String = "iexplore"
        CreateProcess(Param, strProcessName, IntPtr.Zero, IntPtr.Zero, False, 0, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero)

    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        Dim strMSGBox As String = ""
        ' Each line ends with Lf followed by Cr, the reverse of the usual CrLf order.
        strMSGBox = strMSGBox & "Norlarix SuDoku³" & ControlChars.Lf & ControlChars.Cr
        strMSGBox = strMSGBox & "www.Norlarix.example" & ControlChars.Lf & ControlChars.Cr
        SQLTrialApp.DeactivateCausedByMessageBox = True
        MsgBox(strMSGBox, MsgBoxStyle.Information, "About")
        SQLTrialApp.DeactivateCausedByMessageBox = False
    End Sub

    Private Sub mnuOtherTitles_Click(ByVal sender As Object, ByVal eventArgs As System.EventArgs) Handles mnuOtherTitles.Click
        Dim strMSGBox As String = ""
        strMSGBox = strMSGBox & "Brain School" & ControlChars.Lf & ControlChars.Cr
        strMSGBox = strMSGBox & "Brain College" & ControlChars.Lf & ControlChars.Cr
        strMSGBox = strMSGBox & "Chess" & ControlChars.Lf & ControlChars.Cr
        strMSGBox = strMSGBox & "Kakuro" & ControlChars.Lf & ControlChars.Cr
        strMSGBox = strMSGBox & "and many more ..." & ControlChars.Lf & ControlChars.Cr
        SQLTrialApp.DeactivateCausedByMessageBox = True
        MsgBox(strMSGBox, MsgBoxStyle.Information, "Other Great Titles")
        SQLTrialApp.DeactivateCausedByMessageBox = False
    End Sub

    ''' <summary>
    ''' On any exception, including a string with fewer than three fields, it shows a message and
    ''' returns Nothing. Example: fields "5" and "3" plus a two-digit year become "05" and "03" and
    ''' a four-digit year, which are then joined year first with " 00:00:00" appended.
    ''' </summary>
    Private Function ConvertDateToDBFormat(ByVal StartDate As String) As Object 'DD-MM-YY returns YY-MM-DD
        Try
            ' Despite its name, AddLeadingZeros only turns spaces into "0" and apostrophes, dots
            ' and hyphens into "/". Any other separator is left alone and the split below then
            ' fails.
            StartDate = AddLeadingZeros(StartDate)
            ' ConvertedDateArray is a field, not a local, so each call overwrites it. The limit -1
            ' keeps every part, and field 2 must exist or the index below throws and is caught.
            ConvertedDateArray = Split(StartDate, "/", -1, CompareMethod.Text)
            ' Only a year of exactly two characters after the right trim is expanded. A four-digit
            ' year passes through, and two-digit values that ReturnTheYear does not list come back
            ' unchanged.
            If Len(RTrim$(ConvertedDateArray(2))) = 2 Then
                ConvertedDateArray(2) = ReturnTheYear(RTrim$(ConvertedDateArray(2)))
            End If
            ConvertedDateArray(0) = Trim$(ConvertedDateArray(0))
            ConvertedDateArray(1) = Trim$(ConvertedDateArray(1))
            ' Padding happens after trimming, so " 7" first becomes "7" and then "07".
            If Len(ConvertedDateArray(0)) = 1 Then
                ConvertedDateArray(0) = "0" & ConvertedDateArray(0)
            End If
            If Len(ConvertedDateArray(1)) = 1 Then
                ConvertedDateArray(1) = "0" & ConvertedDateArray(1)
            End If
            ' When cSQL is "US", field 0 lands in the month position and field 1 in the day
            ' position; otherwise field 1 is the month and field 0 the day.
            If cSQL = "US" Then
                Return (ConvertedDateArray(2) & "-" & ConvertedDateArray(0) & "-" & ConvertedDateArray(1) & " 00:00:00")
            Else
                Return (ConvertedDateArray(2) & "-" & ConvertedDateArray(1) & "-" & ConvertedDateArray(0) & " 00:00:00")
            End If
        Catch e As Exception
            MsgBox("Error:ConvertDateToDBFormat: " & e.Message)
        End Try
    End Function

    ''' <summary>
    ''' The text is run as is on cnSQLCe, which must already be open for ExecuteNonQuery to succeed.
    ''' Failures are shown in two boxes, the message and then the SQL text, and are not passed back
    ''' to the caller.
    ''' </summary>
    Private Sub ExecuteSQLCommand(ByVal SQL As String)

        Dim Insertsqlce As New SqlCeCommand
        Try
            Insertsqlce.CommandText = SQL
            Insertsqlce.Connection = cnSQLCe
            Insertsqlce.CommandType = CommandType.Text
            Insertsqlce.ExecuteNonQuery()
        Catch sexp As SqlCeException
            Dim Ex As SqlCeException = sexp
            MsgBox("ExecuteSQLCommand:Database failure occured: " & Ex.Message)
            MsgBox("ExecuteSQLCommand:SQL: " & SQL)
        Catch exp As Exception
            MsgBox("ExecuteSQLCommand:The following Error occured: " & exp.Message)
            MsgBox("ExecuteSQLCommand:SQL: " & SQL)
        End Try
        ' CollectGarbage runs after every command, including one that failed and was reported.
        Insertsqlce.Dispose()
        Insertsqlce = Nothing
        CollectGarbage()

    End Sub

    ''' <summary>
    ''' Two-digit years 80 to 99 get the prefix 19 and 00 to 29 get the prefix 20. Any other string,
    ''' including 30 to 79 or a value with a space, is returned as it came. The match is an exact
    ''' string compare.
    ''' </summary>
    Private Function ReturnTheYear(ByVal TempTheYear As String) As Object
        Dim TheYear As Object
        Select Case TempTheYear
            Case "80"
                TempTheYear = "1980"
            Case "81"
                TempTheYear = "1981"
            Case "82"
                TempTheYear = "1982"
            Case "83"
                TempTheYear = "1983"
            Case "84"
                TempTheYear = "1984"
            Case "85"
                TempTheYear = "1985"
            Case "86"
                TempTheYear = "1986"
            Case "87"
                TempTheYear = "1987"
            Case "88"
                TempTheYear = "1988"
            Case "89"
                TempTheYear = "1989"
            Case "90"
                TempTheYear = "1990"
            Case "91"
                TempTheYear = "1991"
            Case "92"
                TempTheYear = "1992"
            Case "93"
                TempTheYear = "1993"
            Case "94"
                TempTheYear = "1994"
            Case "95"
                TempTheYear = "1995"
            Case "96"
                TempTheYear = "1996"
            Case "97"
                TempTheYear = "1997"
            Case "98"
                TempTheYear = "1998"
            Case "99"
                TempTheYear = "1999"
            Case "00"
                TempTheYear = "2000"
            Case "01"
                TempTheYear = "2001"
            Case "02"
                TempTheYear = "2002"
            Case "03"
                TempTheYear = "2003"
            Case "04"
                TempTheYear = "2004"
            Case "05"
                TempTheYear = "2005"
            Case "06"
                TempTheYear = "2006"
            Case "07"
                TempTheYear = "2007"
            Case "08"
                TempTheYear = "2008"
            Case "09"
                TempTheYear = "2009"
            Case "10"
                TempTheYear = "2010"
            Case "11"
                TempTheYear = "2011"
            Case "12"
                TempTheYear = "2012"
            Case "13"
                TempTheYear = "2013"
            Case "14"
                TempTheYear = "2014"
            Case "15"
                TempTheYear = "2015"
            Case "16"
                TempTheYear = "2016"
            Case "17"
                TempTheYear = "2017"
            Case "18"
                TempTheYear = "2018"
            Case "19"
                TempTheYear = "2019"
            Case "20"
                TempTheYear = "2020"
            Case "21"
                TempTheYear = "2021"
            Case "22"
                TempTheYear = "2022"
            Case "23"
                TempTheYear = "2023"
            Case "24"
                TempTheYear = "2024"
            Case "25"
                TempTheYear = "2025"
            Case "26"
                TempTheYear = "2026"
            Case "27"
                TempTheYear = "2027"
            Case "28"
                TempTheYear = "2028"
            Case "29"
                TempTheYear = "2029"
        End Select
        TheYear = TempTheYear
        Return TheYear
    End Function

    ''' <summary>
    ''' Separators are unified to "/" here so that ConvertDateToDBFormat can split on a single
    ''' character.
    ''' </summary>
    Private Function AddLeadingZeros(ByVal TempDate As String) As Object
        TempDate = Replace(TempDate, " ", "0")
        TempDate = Replace(TempDate, "'", "/")
        TempDate = Replace(TempDate, ".", "/")
        TempDate = Replace(TempDate, "-", "/")
        Return TempDate
    End Function

    ''' <summary>
    ''' Draws three grid faces that meet at (XuGridStartX, XuGridStartY): two hang downward from
    ''' vertical lines at plus and minus GridSquareSize steps, and one rises upward from lines
    ''' slanted by GridSquareRise per step. Each face spans RangeOfGridLines cells, and the vertical
    ''' lines are Gridsize per cell long.
    ''' </summary>
    Private Sub DrawAllegtedGridLines(ByVal RangeOfGridLines As Integer, ByVal GridPen As Pen)
        Dim ANumberLargerAlso As Integer
        Dim AnInteger As Integer
        Dim TempGridPen As Pen
        ' Pass 0 draws only the thin lines, which are the indices that are not 0, 3, 6 or 9, with
        ' GridPen. Pass 1 draws those four indices with BoldGridPen, so bold lines land on top at
        ' every crossing. With a range of 3, only indices 1 and 2 use GridPen.
        For ANumberLargerAlso = 0 To 1
            For AnInteger = 0 To RangeOfGridLines
                TempGridPen = Nothing
                Select Case AnInteger
                    Case 0, 3, 6, 9
                        If ANumberLargerAlso = 1 Then TempGridPen = BoldGridPen
                    Case Else
                        If ANumberLargerAlso = 0 Then TempGridPen = GridPen
                End Select
                If TempGridPen Is Nothing = False Then
                    GraphicToDrawOn.DrawLine(TempGridPen, XuGridStartX + (GridSquareSize * AnInteger), XuGridStartY - (AnInteger * GridSquareRise), _
                        XuGridStartX + (GridSquareSize * AnInteger), XuGridStartY - (AnInteger * GridSquareRise) + (Gridsize * RangeOfGridLines))
                    GraphicToDrawOn.DrawLine(TempGridPen, XuGridStartX - (GridSquareSize * AnInteger), XuGridStartY - (AnInteger * GridSquareRise), _
                        XuGridStartX - (GridSquareSize * AnInteger), XuGridStartY - (AnInteger * GridSquareRise) + (Gridsize * RangeOfGridLines))
                    GraphicToDrawOn.DrawLine(TempGridPen, XuGridStartX, XuGridStartY + (AnInteger * Gridsize), XuGridStartX + (RangeOfGridLines * GridSquareSize), _
                        XuGridStartY + (AnInteger * Gridsize) - (GridSquareRise * RangeOfGridLines))
                    GraphicToDrawOn.DrawLine(TempGridPen, XuGridStartX, XuGridStartY + (AnInteger * Gridsize), XuGridStartX - (RangeOfGridLines * GridSquareSize), _
                        XuGridStartY + (AnInteger * Gridsize) - (GridSquareRise * RangeOfGridLines))
                    GraphicToDrawOn.DrawLine(TempGridPen, XuGridStartX + (GridSquareSize * AnInteger), XuGridStartY - (AnInteger * GridSquareRise), _
                        XuGridStartX + (GridSquareSize * AnInteger) - (RangeOfGridLines * GridSquareSize), XuGridStartY - (AnInteger * GridSquareRise) - (RangeOfGridLines * GridSquareRise))
                    GraphicToDrawOn.DrawLine(TempGridPen, XuGridStartX - (GridSquareSize * AnInteger), XuGridStartY - (AnInteger * GridSquareRise), _
                        XuGridStartX - (GridSquareSize * AnInteger) + (RangeOfGridLines * GridSquareSize), XuGridStartY - (AnInteger * GridSquareRise) - (RangeOfGridLines * GridSquareRise))
                End If
            Next AnInteger
        Next ANumberLargerAlso
    End Sub

    ''' <summary>
    ''' The six points trace a hexagon three cells out from the start point: T is 6 rises above it,
    ''' BL and TR are 3 cells to each side, and U, V and BR sit 3 Gridsize below the start point, TR
    ''' and BL. Note that BR shares BL's X.
    ''' </summary>
    Private Sub PutTriangle(ByVal Filled As Boolean)
        Dim PointBL, PointT, PointTR, PointBR, PointU, PointV As Point
        PointBL = New Point(XuGridStartX - (3 * GridSquareSize), XuGridStartY - (3 * GridSquareRise))
        PointT = New Point(XuGridStartX, XuGridStartY - (6 * GridSquareRise))
        PointTR = New Point(XuGridStartX + (3 * GridSquareSize), PointBL.Y)
        PointBR = New Point(PointBL.X, PointBL.Y + (3 * Gridsize))
        PointU = New Point(XuGridStartX, XuGridStartY + (3 * Gridsize))
        PointV = New Point(PointTR.X, PointTR.Y + (3 * Gridsize))
        Dim ptsArray() As Point = {PointBL, PointT, PointTR, PointV, PointU, PointBR}
        If Filled = True Then
            GraphicToDrawOn.FillPolygon(TriangleBrush, ptsArray)
        Else
            ' The unfilled form draws grid lines instead of filling: a 9-cell range with
            ' GridPenWithoutMarks, then a 3-cell range with SmallGridPenWithoutMarks. Both use
            ' BoldGridPen for indices 0, 3, 6 and 9.
            DrawAllegtedGridLines(9, GridPenWithoutMarks)
            DrawAllegtedGridLines(3, SmallGridPenWithoutMarks)
        End If
    End Sub

    ''' <summary>
    ''' Each call makes a new Graphics over BitmapSuDokuGrid and stores it in GraphicToDrawOn, which
    ''' later drawing here also uses. The background fill is always 480 by 480 pixels, whatever the
    ''' bitmap's size.
    ''' </summary>
    Private Sub CreateGridBitMap()
        GraphicToDrawOn = Graphics.FromImage(BitmapSuDokuGrid)
        GraphicToDrawOn.FillRectangle(GameBackGroundBrush, 0, 0, 480, 480)
        Dim SmallSquareNumber, BigSquareRowNumber, BigSquareColumnNumber As Integer
        Dim ASmallerSquaresBrush As SolidBrush
        If bSameGridOrDifferent = True Then
            For BigSquareColumnNumber = 0 To 2
                For BigSquareRowNumber = 0 To 2
                    ' ColumnBrushes is indexed (row, column). A Nothing entry leaves that block
                    ' unpainted for all three values of SmallSquareNumber.
                    ASmallerSquaresBrush = ColumnBrushes(BigSquareRowNumber, BigSquareColumnNumber)
                    If ASmallerSquaresBrush Is Nothing = False Then
                        For SmallSquareNumber = 0 To 2
                            ' The four corners run from (r*3)+1 to (r*3)+3 in row and (c*3)+1 to
                            ' (c*3)+3 in column, and the last two arguments pick the corner side
                            ' in the order (0,0), (1,0), (1,1), (0,1). Example: BigSquareRowNumber
                            ' 1 and BigSquareColumnNumber 0 give rows 4 and 6 and columns 1 and 3.
                            Dim ptsArray() As Point = { _
                                RelativeGridLocation(SmallSquareNumber, (BigSquareRowNumber * 3) + 1, (BigSquareColumnNumber * 3) + 1, 0, 0), _
                                RelativeGridLocation(SmallSquareNumber, ((BigSquareRowNumber * 3) + 2) + 1, (BigSquareColumnNumber * 3) + 1, 1, 0), _
                                RelativeGridLocation(SmallSquareNumber, ((BigSquareRowNumber * 3) + 2) + 1, ((BigSquareColumnNumber * 3) + 2) + 1, 1, 1), _
                                RelativeGridLocation(SmallSquareNumber, (BigSquareRowNumber * 3) + 1, ((BigSquareColumnNumber * 3) + 2) + 1, 0, 1)}
                            GraphicToDrawOn.FillPolygon(ASmallerSquaresBrush, ptsArray)
                        Next SmallSquareNumber

                    End If
                Next BigSquareRowNumber
            Next BigSquareColumnNumber
            ' The hexagon is filled after the blocks, so TriangleBrush covers whatever block
            ' colour lies inside it.
            PutTriangle(True)

        Else
            ' This branch starts from a copy of bmpBaseGrid and then highlights one 3x3 block on
            ' top of it.
            GraphicToDrawOn.DrawImage(bmpBaseGrid, 0, 0)
            Dim BaseBigSquareRowNumber As Integer
            Dim BaseBigSquareColumnNumber As Integer
            ' gnGridNumber picks the highlighted block by its top-left cell: 1 gives (7,1), 2
            ' gives (1,1) and 0 gives (1,7). Any other value leaves both at 0. Here the Row
            ' value sets X and the Column value sets Y.
            Select Case gnGridNumber
                Case 1
                    BaseBigSquareRowNumber = 7
                    BaseBigSquareColumnNumber = 1
                Case 2
                    BaseBigSquareRowNumber = 1
                    BaseBigSquareColumnNumber = 1
                Case 0
                    BaseBigSquareRowNumber = 1
                    BaseBigSquareColumnNumber = 7
            End Select
            ' These margins (2, 1 and 5) differ from the keypad margins. Example: on a large
            ' screen with gnGridNumber 2, both XStart and Ystart are 0 + 5 + BoxGapOffset(1).
            Dim XStart, Ystart As Integer
            If QVGA = True Then
                If Square = True Then
                    XStart = (BaseBigSquareRowNumber - 1) * CellSize + 2 + BoxGapOffset(BaseBigSquareRowNumber)
                    Ystart = (BaseBigSquareColumnNumber - 1) * CellSize + 2 + BoxGapOffset(BaseBigSquareColumnNumber)
                Else
                    XStart = (BaseBigSquareRowNumber - 1) * CellSize + 1 + BoxGapOffset(BaseBigSquareRowNumber)
                    Ystart = (BaseBigSquareColumnNumber - 1) * CellSize + 1 + BoxGapOffset(BaseBigSquareColumnNumber)
                End If
            Else
                XStart = (BaseBigSquareRowNumber - 1) * CellSize + 5 + BoxGapOffset(BaseBigSquareRowNumber)
                Ystart = (BaseBigSquareColumnNumber - 1) * CellSize + 5 + BoxGapOffset(BaseBigSquareColumnNumber)
            End If
            'Start with the base SuDoku. Find rows and columns (BigSquareRowNumber,BigSquareColumnNumber)
            GraphicToDrawOn.FillRectangle(TriangleBrush, XStart, Ystart, 3 * CellSize, 3 * CellSize)
            ' Each outline steps 1 pixel further out and 2 pixels wider, which builds a thicker
            ' border: three rings on large screens and two on QVGA.
            GraphicToDrawOn.DrawRectangle(SmallGridPenWithoutMarks, XStart - 1, Ystart - 1, 3 * CellSize, 3 * CellSize)
            GraphicToDrawOn.DrawRectangle(SmallGridPenWithoutMarks, XStart - 2, Ystart - 2, (3 * CellSize) + 2, (3 * CellSize) + 2)
            If QVGA = False Then GraphicToDrawOn.DrawRectangle(SmallGridPenWithoutMarks, XStart - 3, Ystart - 3, (3 * CellSize) + 4, (3 * CellSize) + 4)
            ' The inner lines sit on the last pixel of the first and second cell in each
            ' direction, which splits the filled block into 3x3 cells.
            GraphicToDrawOn.DrawLine(SmallGridPenWithoutMarks, XStart, Ystart + (CellSize * 1) - 1, XStart + (3 * CellSize) - 1, Ystart + (CellSize * 1) - 1)
            GraphicToDrawOn.DrawLine(SmallGridPenWithoutMarks, XStart, Ystart + (CellSize * 2) - 1, XStart + (3 * CellSize) - 1, Ystart + (CellSize * 2) - 1)
            GraphicToDrawOn.DrawLine(SmallGridPenWithoutMarks, XStart + (CellSize * 1) - 1, Ystart, XStart + (CellSize * 1) - 1, Ystart + (3 * CellSize) - 1)
            GraphicToDrawOn.DrawLine(SmallGridPenWithoutMarks, XStart + (CellSize * 2) - 1, Ystart, XStart + (CellSize * 2) - 1, Ystart + (3 * CellSize) - 1)

        End If

    End Sub


    Private Sub createABrush()
        ' Despite its name, this method sets the registration state rather than a brush. It reads
        ' the trial start (Tris) and the stored hash (Ber) from options3.
        Dim comsqlceoption4 As New SqlCeCommand("SELECT Tris, Ber FROM options3", cnSQLCe)
        Dim Readsqlceoption4 As SqlCeDataReader
        Dim index As Integer
        Dim regdate As String
        Dim rest As String
        Dim Registered As String
        Readsqlceoption4 = comsqlceoption4.ExecuteReader()
        While Readsqlceoption4.Read()
            ' CStr throws if either column holds a database null. If options3 has no rows, both
            ' variables stay Nothing.
            regdate = CStr(Readsqlceoption4(0))
            rest = CStr(Readsqlceoption4(1))
            Exit While
        End While
        ' Registration depends only on the first row of options3. Tris holds the trial start
        ' and Ber must equal HashIt(). Either a matching hash or bRenvino marks the copy as
        ' registered and skips the day count.
        If rest = HashIt() Then
            Registered = "True"
        Else
            Registered = "False"
        End If
        If Registered = "True" Or bRenvino = True Then
            IsRegistered = True
            mnuRegister.Text = "Registered"
            mnuRegister.Enabled = False
        Else
            ' The current date has its time part dropped by DateValue and is passed through
            ' DatetoTimeFormat. The difference from regdate is divided by 86400, so both values
            ' are counted in seconds. CInt rounds halves to even: 1.5 days gives 2 and 2.5 days
            ' also gives 2.
            Dim CurrentTime As String = CStr(DatetoTimeFormat(CStr(DateValue(CStr(Now)))))
            index = CInt((CDbl(CurrentTime) - CDbl(regdate)) / (60 * 60 * 24))
            ' The count is clamped to 0 to 3. More than 3 days, or a current date earlier than the
            ' stored start, both become 3, which shows "0 Days Left" and sets bTrial, the first
            ' check in the tap handler.
            If index > 3 Then
                index = 3
            End If
            If index < 0 Then
                index = 3
            End If
            mnuRegister.Text = "Register (" & CStr(3 - index) & " Days Left)"
            If index = 3 Then
                bTrial = True
            End If
        End If
    End Sub

End Class
