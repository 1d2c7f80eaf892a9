' Paints the Sudoku grid bitmap for one selected cell, handles the menu commands that clear pencil
' marks or coloured entries, draws single candidate digits and X marks, and handles taps on the
' flag-choice and view-mode popups. Drawing goes through the shared Graphics g, and the results
' become visible when bmPicSuDokuGrid is assigned to picSuDokuGrid.Image. Every clear handler runs
' in the same order: optional confirmation, UndoSet, erase one plane or all three, save to the
' database, then RedrawGrid. Undo state is kept per page in alUndoList and iaUndoPosition, which
' both the flag popup and the flag strip read. bProcessing is a shared flag that stops re-entry
' while a refresh or flag update is running.
Imports System.Drawing.Imaging

Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

#Region "Windows CE Form Designer required field"
#End Region

    ''' <summary>
    ''' Source image for DrawX when the colour is "Red". On the flat grid a square from its top-left
    ''' corner is copied. On the cube only pixel (0,0) is read, as the pen colour.
    ''' </summary>
    Private bmPenRedCloud As Bitmap
    Private bmPenPurpleCloud As Bitmap
    ''' <summary>
    ''' Attributes passed to every flat-grid DrawImage call in DrawX.
    ''' </summary>
    Private iaCandidateformat As ImageAttributes
    ''' <summary>
    ''' Flag images indexed by Und.BallOfStringFlagColor, 0 to 3, in DrawBallOfStringFlags.
    ''' </summary>
    Private BallOfStringButtonImages() As Bitmap
    ''' <summary>
    ''' Backing bitmap of the flag strip. Flags are drawn into it through gBallOfStringFlagDisplay,
    ''' and it is then assigned to picBallOfStringFlagDisplay.Image.
    ''' </summary>
    Private bmBallOfStringFlagDisplay As Bitmap
    Private gBallOfStringFlagDisplay As Graphics
    ''' <summary>
    ''' Current undo position for each page, indexed by iPage in the same way as alUndoList.
    ''' </summary>
    Private iaUndoPosition() As Integer
    Private Const iNone As Integer = 0
    ''' <summary>
    ''' Reads and writes bSameGridOrDifferent directly. When True, the clear handlers work on planes
    ''' 0 to 2 and the drawing routines take their cube paths.
    ''' </summary>
    Private Property bBigPuzzle As Boolean
        Get
            Return bSameGridOrDifferent
        End Get
        Set(ByVal value As Boolean)
            bSameGridOrDifferent = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes gnGridNumber directly. It is the current page, used as the index into the
    ''' undo arrays and as the plane for single-page operations.
    ''' </summary>
    Private Property iPage As Integer
        Get
            Return gnGridNumber
        End Get
        Set(ByVal value As Integer)
            gnGridNumber = value
        End Set
    End Property
    ''' <summary>
    ''' One ArrayList of Und entries per page.
    ''' </summary>
    Private alUndoList() As ArrayList
    ''' <summary>
    ''' Set while a refresh or flag update runs, so that a second event arriving meanwhile returns
    ''' at once.
    ''' </summary>
    Private bProcessing As Boolean
    Private penHighlight As Pen
    Private g As Graphics
    Private bmPicSuDokuGrid As Bitmap
    ''' <summary>
    ''' Pixel pitch of one cell. Every cell position here is (index - 1) * iCellSize plus
    ''' BoxGapOffset for that index.
    ''' </summary>
    Private iCellSize As Integer
    Private sWork As String
    Private bPuzzleSolved As Boolean
    ''' <summary>
    ''' QVGA and Square pick between the layout constants used throughout this file.
    ''' </summary>
    Private oOrientation As Orient

    ''' <summary>
    ''' Repaints the grid around the selected cell in layers. First the background, then tinted
    ''' bands for its row, column and box, then the grid lines, then the cell itself with a thick
    ''' outline, then its candidate digits, and finally the bitmap is published. Each later layer
    ''' paints over the earlier ones, so changing the order changes what stays visible.
    ''' </summary>
    Private Sub HighlightCell(ByVal iX As Integer, ByVal iY As Integer)
        RedrawGridBackground()
        Dim brCell As Brush
        Dim brHighlight As New SolidBrush(Color.FromArgb(255, 125, 125))
        Dim iBox As Integer
        Dim bCandidates() As Boolean
        Dim iLeft, iTop As Integer

        If oOrientation.QVGA Then
            ' Row band across the full grid width at the cell's row. The column band follows in
            ' the same way. Offsets and sizes differ by layout: QVGA uses a 10 px margin with 7 px
            ' bands, VGA a 23 px margin with 14 px bands.
            iTop = 10 + (iY - 1) * iCellSize + BoxGapOffset(iY)
            g.FillRectangle(brHighlight, 0, iTop, 236, 7)
            iLeft = 10 + (iX - 1) * iCellSize + BoxGapOffset(iX)
            g.FillRectangle(brHighlight, iLeft, 0, 7, 237)
        Else
            iTop = 23 + (iY - 1) * iCellSize + BoxGapOffset(iY)
            g.FillRectangle(brHighlight, 5, iTop, 471, 14)
            iLeft = 23 + (iX - 1) * iCellSize + BoxGapOffset(iX)
            g.FillRectangle(brHighlight, iLeft, 5, 14, 471)
        End If

        ' Finds the top-left of the cell's 3x3 box. Boxes step by 3 * iCellSize, plus one extra
        ' pixel per box boundary on QVGA and two on VGA. For example, box 5 on QVGA starts at 12 +
        ' 3 * iCellSize on both axes.
        iBox = GetBoxNumber(iX, iY)
        Select Case iBox
            Case 1
                If oOrientation.QVGA Then
                    iLeft = 11
                    iTop = 11
                Else
                    iLeft = 23
                    iTop = 23
                End If
            Case 2
                If oOrientation.QVGA Then
                    iLeft = 12 + iCellSize * 3
                    iTop = 11
                Else
                    iLeft = 25 + iCellSize * 3
                    iTop = 23
                End If
            Case 3
                If oOrientation.QVGA Then
                    iLeft = 13 + iCellSize * 6
                    iTop = 11
                Else
                    iLeft = 27 + iCellSize * 6
                    iTop = 23
                End If
            Case 4
                If oOrientation.QVGA Then
                    iLeft = 11
                    iTop = 12 + iCellSize * 3
                Else
                    iLeft = 23
                    iTop = 25 + iCellSize * 3
                End If
            Case 5
                If oOrientation.QVGA Then
                    iLeft = 12 + iCellSize * 3
                    iTop = 12 + iCellSize * 3
                Else
                    iLeft = 25 + iCellSize * 3
                    iTop = 25 + iCellSize * 3
                End If
            Case 6
                If oOrientation.QVGA Then
                    iLeft = 13 + iCellSize * 6
                    iTop = 12 + iCellSize * 3
                Else
                    iLeft = 27 + iCellSize * 6
                    iTop = 25 + iCellSize * 3
                End If
            Case 7
                If oOrientation.QVGA Then
                    iLeft = 11
                    iTop = 13 + iCellSize * 6
                Else
                    iLeft = 23
                    iTop = 27 + iCellSize * 6
                End If
            Case 8
                If oOrientation.QVGA Then
                    iLeft = 12 + iCellSize * 3
                    iTop = 13 + iCellSize * 6
                Else
                    iLeft = 25 + iCellSize * 3
                    iTop = 27 + iCellSize * 6
                End If
            Case 9
                If oOrientation.QVGA Then
                    iLeft = 13 + iCellSize * 6
                    iTop = 13 + iCellSize * 6
                Else
                    iLeft = 27 + iCellSize * 6
                    iTop = 27 + iCellSize * 6
                End If
        End Select

        ' Draws three horizontal and three vertical stripes through the box, at 0, 1 and 2 cell
        ' widths from its corner. On QVGA each stripe is 77 px long and starts 10 px before the
        ' corner. On VGA each is 155 px long and starts 18 px before.
        If oOrientation.QVGA Then
            g.FillRectangle(brHighlight, iLeft - 10, iTop - 1, 77, 7)
            g.FillRectangle(brHighlight, iLeft - 10, iTop + iCellSize - 1, 77, 7)
            g.FillRectangle(brHighlight, iLeft - 10, iTop + iCellSize * 2 - 1, 77, 7)
            g.FillRectangle(brHighlight, iLeft - 1, iTop - 10, 7, 77)
            g.FillRectangle(brHighlight, iLeft + iCellSize - 1, iTop - 10, 7, 77)
            g.FillRectangle(brHighlight, iLeft + iCellSize * 2 - 1, iTop - 10, 7, 77)
        Else
            g.FillRectangle(brHighlight, iLeft - 18, iTop, 155, 14)
            g.FillRectangle(brHighlight, iLeft - 18, iTop + iCellSize, 155, 14)
            g.FillRectangle(brHighlight, iLeft - 18, iTop + iCellSize * 2, 155, 14)
            g.FillRectangle(brHighlight, iLeft, iTop - 18, 14, 155)
            g.FillRectangle(brHighlight, iLeft + iCellSize, iTop - 18, 14, 155)
            g.FillRectangle(brHighlight, iLeft + iCellSize * 2, iTop - 18, 14, 155)
        End If
        brHighlight.Dispose()

        ' Runs after the bands and before the cell fill, so whatever it draws lies over the tint
        ' but under the selected cell.
        RedrawGridLines()

        ' Fills the cell with its own brush and outlines it with nested rectangles, each one
        ' growing by a pixel on every side. QVGA uses two rectangles. VGA uses four and shifts
        ' everything by 4 px.
        brCell = GetCellBrush(iPage, iX, iY)
        If oOrientation.QVGA Then
            g.FillRectangle(brCell, (iX - 1) * iCellSize + BoxGapOffset(iX), (iY - 1) * iCellSize + BoxGapOffset(iY), iCellSize, iCellSize)
            g.DrawRectangle(penHighlight, (iX - 1) * iCellSize + BoxGapOffset(iX), (iY - 1) * iCellSize + BoxGapOffset(iY), iCellSize, iCellSize)
            g.DrawRectangle(penHighlight, (iX - 1) * iCellSize - 1 + BoxGapOffset(iX), (iY - 1) * iCellSize - 1 + BoxGapOffset(iY), iCellSize + 2, iCellSize + 2)
        Else
            g.FillRectangle(brCell, 4 + (iX - 1) * iCellSize + BoxGapOffset(iX), 4 + (iY - 1) * iCellSize + BoxGapOffset(iY), iCellSize, iCellSize)
            g.DrawRectangle(penHighlight, 4 + (iX - 1) * iCellSize + BoxGapOffset(iX), 4 + (iY - 1) * iCellSize + BoxGapOffset(iY), iCellSize, iCellSize)
            g.DrawRectangle(penHighlight, 4 + (iX - 1) * iCellSize - 1 + BoxGapOffset(iX), 4 + (iY - 1) * iCellSize - 1 + BoxGapOffset(iY), iCellSize + 2, iCellSize + 2)
            g.DrawRectangle(penHighlight, 4 + (iX - 1) * iCellSize - 2 + BoxGapOffset(iX), 4 + (iY - 1) * iCellSize - 2 + BoxGapOffset(iY), iCellSize + 4, iCellSize + 4)
            g.DrawRectangle(penHighlight, 4 + (iX - 1) * iCellSize - 3 + BoxGapOffset(iX), 4 + (iY - 1) * iCellSize - 3 + BoxGapOffset(iY), iCellSize + 6, iCellSize + 6)
        End If

        ' Indices 1 to 9 are used and index 0 is left alone. GetCandidatesPresent fills the array,
        ' and a digit is drawn in black only where its entry is False.
        bCandidates = New Boolean(9) {}
        GetCandidatesPresent(iPage, iX, iY, bCandidates)
        ' Digit n goes in a 3x3 layout at column (n-1) Mod 3 and row (n-1) \ 3. The offsets are 2,
        ' 10, 18 on QVGA and 8, 24, 40 on VGA. For example, digit 6 on QVGA lands at column 2, row
        ' 1, which is offset (18, 10) inside the cell.
        If oOrientation.QVGA Then
            If Not bCandidates(1) Then
                DrawCandidateDigit(1, g, (iX - 1) * iCellSize + 2 + BoxGapOffset(iX), (iY - 1) * iCellSize + 2 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(2) Then
                DrawCandidateDigit(2, g, (iX - 1) * iCellSize + 10 + BoxGapOffset(iX), (iY - 1) * iCellSize + 2 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(3) Then
                DrawCandidateDigit(3, g, (iX - 1) * iCellSize + 18 + BoxGapOffset(iX), (iY - 1) * iCellSize + 2 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(4) Then
                DrawCandidateDigit(4, g, (iX - 1) * iCellSize + 2 + BoxGapOffset(iX), (iY - 1) * iCellSize + 10 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(5) Then
                DrawCandidateDigit(5, g, (iX - 1) * iCellSize + 10 + BoxGapOffset(iX), (iY - 1) * iCellSize + 10 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(6) Then
                DrawCandidateDigit(6, g, (iX - 1) * iCellSize + 18 + BoxGapOffset(iX), (iY - 1) * iCellSize + 10 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(7) Then
                DrawCandidateDigit(7, g, (iX - 1) * iCellSize + 2 + BoxGapOffset(iX), (iY - 1) * iCellSize + 18 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(8) Then
                DrawCandidateDigit(8, g, (iX - 1) * iCellSize + 10 + BoxGapOffset(iX), (iY - 1) * iCellSize + 18 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(9) Then
                DrawCandidateDigit(9, g, (iX - 1) * iCellSize + 18 + BoxGapOffset(iX), (iY - 1) * iCellSize + 18 + BoxGapOffset(iY), "Black")
            End If
        Else
            If Not bCandidates(1) Then
                DrawCandidateDigit(1, g, (iX - 1) * iCellSize + 8 + BoxGapOffset(iX), (iY - 1) * iCellSize + 8 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(2) Then
                DrawCandidateDigit(2, g, (iX - 1) * iCellSize + 24 + BoxGapOffset(iX), (iY - 1) * iCellSize + 8 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(3) Then
                DrawCandidateDigit(3, g, (iX - 1) * iCellSize + 40 + BoxGapOffset(iX), (iY - 1) * iCellSize + 8 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(4) Then
                DrawCandidateDigit(4, g, (iX - 1) * iCellSize + 8 + BoxGapOffset(iX), (iY - 1) * iCellSize + 24 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(5) Then
                DrawCandidateDigit(5, g, (iX - 1) * iCellSize + 24 + BoxGapOffset(iX), (iY - 1) * iCellSize + 24 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(6) Then
                DrawCandidateDigit(6, g, (iX - 1) * iCellSize + 40 + BoxGapOffset(iX), (iY - 1) * iCellSize + 24 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(7) Then
                DrawCandidateDigit(7, g, (iX - 1) * iCellSize + 8 + BoxGapOffset(iX), (iY - 1) * iCellSize + 40 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(8) Then
                DrawCandidateDigit(8, g, (iX - 1) * iCellSize + 24 + BoxGapOffset(iX), (iY - 1) * iCellSize + 40 + BoxGapOffset(iY), "Black")
            End If
            If Not bCandidates(9) Then
                DrawCandidateDigit(9, g, (iX - 1) * iCellSize + 40 + BoxGapOffset(iX), (iY - 1) * iCellSize + 40 + BoxGapOffset(iY), "Black")
            End If
        End If

        ' Nothing drawn above is shown until the bitmap is assigned to the picture box here.
        picSuDokuGrid.Image = bmPicSuDokuGrid
    End Sub

#Region "Menu Items"
    'MENUITEMS

    Private Sub mnuClearAllPencilMarks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClearAllPencilMarks.Click
        ' The deactivate flag is raised only while the dialog is open. It is cleared before the
        ' answer is tested, so a No answer also leaves it False.
        If ProgramSettings.ClearRequiresConfirmation Then
            ProgramSettings.DeactivateCausedByMessageBox = True
            Dim iResult As Integer
            iResult = MsgBox("Are you sure you want to clear the SuDoku³ grid of ALL Candidate Entries ?", _
                MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Clear ALL MEMOS")
            ProgramSettings.DeactivateCausedByMessageBox = False
            If iResult = vbNo Then Exit Sub
        End If

        ' The undo snapshot is taken before anything is erased, so the undo step can return to the
        ' marks as they were. This handler tags it "CANDIDATE", while the colour clears use
        ' "STANDARD".
        UndoSet("CANDIDATE")

        ' A big puzzle clears planes 0, 1 and 2. Otherwise only the current page is cleared.
        If bBigPuzzle Then
            For iPlane As Integer = 0 To 2
                EraseAllPencilMarksOnAPlane(iPlane)
            Next
        Else
            EraseAllPencilMarksOnAPlane(iPage)
        End If

        ' Saves the erased state before RedrawGrid, so the grid is redrawn after the database has
        ' been updated.
        PlaceUserEnteredDataIntoSqlDataBase()
        RedrawGrid()
    End Sub

    ''' <summary>
    ''' Same pattern as the other colour clears: confirm if required, then
    ''' UndoSet("STANDARD"), erase every plane of a big puzzle or only the current page, save,
    ''' and redraw.
    ''' </summary>
    Private Sub mnuClearDarkGreyEntries_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClearDarkGreyEntries.Click
        If ProgramSettings.ClearRequiresConfirmation Then
            ProgramSettings.DeactivateCausedByMessageBox = True
            Dim iResult As Integer
            iResult = MsgBox("Are you sure you want to clear the SuDoku³ grid of all entries (if any) colored in DARK GRAY ?", _
                MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Clear DARK GRAY")
            ProgramSettings.DeactivateCausedByMessageBox = False
            If iResult = vbNo Then Exit Sub
        End If

        UndoSet("STANDARD")

        If bBigPuzzle Then
            For iPlane As Integer = 0 To 2
                EraseAllDarkGreyEntriesOnAPlane(iPlane)
            Next
        Else
            EraseAllDarkGreyEntriesOnAPlane(iPage)
        End If

        PlaceUserEnteredDataIntoSqlDataBase()

        RedrawGrid()
    End Sub

    ''' <summary>
    ''' Same sequence as the dark grey handler. Only the prompt text and the erase routine differ.
    ''' </summary>
    Private Sub mnuClearRedEntries_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClearRedEntries.Click
        If ProgramSettings.ClearRequiresConfirmation Then
            ProgramSettings.DeactivateCausedByMessageBox = True
            Dim iResult As Integer
            iResult = MsgBox("Are you sure you want to clear the SuDoku³ grid of all RED entries (if any) ?", _
                MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Clear RED")
            ProgramSettings.DeactivateCausedByMessageBox = False
            If iResult = vbNo Then Exit Sub
        End If

        UndoSet("STANDARD")

        If bBigPuzzle Then
            For iPlane As Integer = 0 To 2
                EraseAllRedEntriesOnAPlane(iPlane)
            Next
        Else
            EraseAllRedEntriesOnAPlane(iPage)
        End If

        PlaceUserEnteredDataIntoSqlDataBase()

        RedrawGrid()
    End Sub

    ''' <summary>
    ''' Same sequence as the other colour clears, using EraseAllOrangeEntriesOnAPlane.
    ''' </summary>
    Private Sub mnuClearOrangeEntries_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClearOrangeEntries.Click
        If ProgramSettings.ClearRequiresConfirmation Then
            ProgramSettings.DeactivateCausedByMessageBox = True
            Dim iResult As Integer
            iResult = MsgBox("Are you sure you want to clear the SuDoku³ grid of all ORANGE entries (if any) ?", _
            MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Clear ORANGE")
            ProgramSettings.DeactivateCausedByMessageBox = False
            If iResult = vbNo Then Exit Sub
        End If

        UndoSet("STANDARD")

        If bBigPuzzle Then
            For iPlane As Integer = 0 To 2
                EraseAllOrangeEntriesOnAPlane(iPlane)
            Next
        Else
            EraseAllOrangeEntriesOnAPlane(iPage)
        End If

        PlaceUserEnteredDataIntoSqlDataBase()

        RedrawGrid()

    End Sub

    ''' <summary>
    ''' Same sequence as the other colour clears, using EraseAllYellowEntriesOnAPlane.
    ''' </summary>
    Private Sub mnuClearYellowEntries_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClearYellowEntries.Click
        If ProgramSettings.ClearRequiresConfirmation Then
            ProgramSettings.DeactivateCausedByMessageBox = True
            Dim iResult As Integer
            iResult = MsgBox("Are you sure you want to clear the SuDoku³ grid of all YELLOW entries ?", _
                MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Clear YELLOW")
            ProgramSettings.DeactivateCausedByMessageBox = False
            If iResult = vbNo Then Exit Sub
        End If

        UndoSet("STANDARD")

        If bBigPuzzle Then
            For iPlane As Integer = 0 To 2
                EraseAllYellowEntriesOnAPlane(iPlane)
            Next
        Else
            EraseAllYellowEntriesOnAPlane(iPage)
        End If

        PlaceUserEnteredDataIntoSqlDataBase()

        RedrawGrid()
    End Sub

    ''' <summary>
    ''' Same sequence as the other colour clears, using EraseAllGreenEntriesOnAPlane.
    ''' </summary>
    Private Sub mnuClearGreenEntries_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClearGreenEntries.Click
        If ProgramSettings.ClearRequiresConfirmation Then
            ProgramSettings.DeactivateCausedByMessageBox = True
            Dim iResult As Integer
            iResult = MsgBox("Are you sure you want to clear the SuDoku³ grid of all GREEN entries (if any) ?", _
                MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Clear GREEN")
            ProgramSettings.DeactivateCausedByMessageBox = False
            If iResult = vbNo Then Exit Sub
        End If

        UndoSet("STANDARD")

        If bBigPuzzle Then
            For iPlane As Integer = 0 To 2
                EraseAllGreenEntriesOnAPlane(iPlane)
            Next
        Else
            EraseAllGreenEntriesOnAPlane(iPage)
        End If

        PlaceUserEnteredDataIntoSqlDataBase()

        RedrawGrid()
    End Sub

    ''' <summary>
    ''' Same sequence as the other colour clears, using EraseAllBlueEntriesOnAPlane.
    ''' </summary>
    Private Sub mnuClearBlueEntries_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClearBlueEntries.Click
        If ProgramSettings.ClearRequiresConfirmation Then
            ProgramSettings.DeactivateCausedByMessageBox = True
            Dim iResult As Integer
            iResult = MsgBox("Are you sure you want to clear the SuDoku³ grid of all BLUE entries (if any) ?", _
            MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Clear BLUE")
            ProgramSettings.DeactivateCausedByMessageBox = False
            If iResult = vbNo Then Exit Sub
        End If

        UndoSet("STANDARD")

        If bBigPuzzle Then
            For iPlane As Integer = 0 To 2
                EraseAllBlueEntriesOnAPlane(iPlane)
            Next
        Else
            EraseAllBlueEntriesOnAPlane(iPage)
        End If

        PlaceUserEnteredDataIntoSqlDataBase()

        RedrawGrid()
    End Sub
#End Region

    ''' <summary>
    ''' Draws one candidate digit in a cell. Big puzzles pass the digit to DrawCandidateOnCube with
    ''' a flag that is True only when sColor equals "RED" exactly. String.Equals compares
    ''' case-sensitively, so "Red" gives False.
    ''' </summary>
    Private Sub DrawCandidate(ByVal iPlane As Integer, ByVal iCandidate As Integer, ByVal iX As Integer, ByVal iY As Integer, ByVal sColor As String)
        If bBigPuzzle Then
            DrawCandidateOnCube(iPlane, iX, iY, iCandidate, sColor.Equals("RED"))
        Else
            ' Places digit n in a 3x3 layout inside the cell, with offsets chosen by layout: QVGA
            ' square 2/8/14, QVGA other 2/10/18, VGA 8/24/40. For example, digit 8 on QVGA square
            ' sits at column 1, row 2, which is offset (8, 14). Digit 1 uses offset 2 in both QVGA
            ' branches.
            Select Case iCandidate
                Case 1
                    If oOrientation.QVGA Then
                        If oOrientation.Square Then
                            DrawCandidateDigit(1, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 2, BoxGapOffset(iY) + (iY - 1) * iCellSize + 2, sColor)
                        Else
                            DrawCandidateDigit(1, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 2, BoxGapOffset(iY) + (iY - 1) * iCellSize + 2, sColor)
                        End If
                    Else
                        DrawCandidateDigit(1, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 8, BoxGapOffset(iY) + (iY - 1) * iCellSize + 8, sColor)
                    End If
                Case 2
                    If oOrientation.QVGA Then
                        If oOrientation.Square Then
                            DrawCandidateDigit(2, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 8, BoxGapOffset(iY) + (iY - 1) * iCellSize + 2, sColor)
                        Else
                            DrawCandidateDigit(2, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 10, BoxGapOffset(iY) + (iY - 1) * iCellSize + 2, sColor)
                        End If
                    Else
                        DrawCandidateDigit(2, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 24, BoxGapOffset(iY) + (iY - 1) * iCellSize + 8, sColor)
                    End If
                Case 3
                    If oOrientation.QVGA Then
                        If oOrientation.Square Then
                            DrawCandidateDigit(3, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 14, BoxGapOffset(iY) + (iY - 1) * iCellSize + 2, sColor)
                        Else
                            DrawCandidateDigit(3, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 18, BoxGapOffset(iY) + (iY - 1) * iCellSize + 2, sColor)
                        End If
                    Else
                        DrawCandidateDigit(3, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 40, BoxGapOffset(iY) + (iY - 1) * iCellSize + 8, sColor)
                    End If
                Case 4
                    If oOrientation.QVGA Then
                        If oOrientation.Square Then
                            DrawCandidateDigit(4, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 2, BoxGapOffset(iY) + (iY - 1) * iCellSize + 8, sColor)
                        Else
                            DrawCandidateDigit(4, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 2, BoxGapOffset(iY) + (iY - 1) * iCellSize + 10, sColor)
                        End If
                    Else
                        DrawCandidateDigit(4, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 8, BoxGapOffset(iY) + (iY - 1) * iCellSize + 24, sColor)
                    End If
                Case 5
                    If oOrientation.QVGA Then
                        If oOrientation.Square Then
                            DrawCandidateDigit(5, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 8, BoxGapOffset(iY) + (iY - 1) * iCellSize + 8, sColor)
                        Else
                            DrawCandidateDigit(5, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 10, BoxGapOffset(iY) + (iY - 1) * iCellSize + 10, sColor)
                        End If
                    Else
                        DrawCandidateDigit(5, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 24, BoxGapOffset(iY) + (iY - 1) * iCellSize + 24, sColor)
                    End If
                Case 6
                    If oOrientation.QVGA Then
                        If oOrientation.Square Then
                            DrawCandidateDigit(6, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 14, BoxGapOffset(iY) + (iY - 1) * iCellSize + 8, sColor)
                        Else
                            DrawCandidateDigit(6, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 18, BoxGapOffset(iY) + (iY - 1) * iCellSize + 10, sColor)
                        End If
                    Else
                        DrawCandidateDigit(6, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 40, BoxGapOffset(iY) + (iY - 1) * iCellSize + 24, sColor)
                    End If
                Case 7
                    If oOrientation.QVGA Then
                        If oOrientation.Square Then
                            DrawCandidateDigit(7, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 2, BoxGapOffset(iY) + (iY - 1) * iCellSize + 14, sColor)
                        Else
                            DrawCandidateDigit(7, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 2, BoxGapOffset(iY) + (iY - 1) * iCellSize + 18, sColor)
                        End If
                    Else
                        DrawCandidateDigit(7, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 8, BoxGapOffset(iY) + (iY - 1) * iCellSize + 40, sColor)
                    End If
                Case 8
                    If oOrientation.QVGA Then
                        If oOrientation.Square Then
                            DrawCandidateDigit(8, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 8, BoxGapOffset(iY) + (iY - 1) * iCellSize + 14, sColor)
                        Else
                            DrawCandidateDigit(8, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 10, BoxGapOffset(iY) + (iY - 1) * iCellSize + 18, sColor)
                        End If
                    Else
                        DrawCandidateDigit(8, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 24, BoxGapOffset(iY) + (iY - 1) * iCellSize + 40, sColor)
                    End If
                Case 9
                    If oOrientation.QVGA Then
                        If oOrientation.Square Then
                            DrawCandidateDigit(9, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 14, BoxGapOffset(iY) + (iY - 1) * iCellSize + 14, sColor)
                        Else
                            DrawCandidateDigit(9, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 18, BoxGapOffset(iY) + (iY - 1) * iCellSize + 18, sColor)
                        End If
                    Else
                        DrawCandidateDigit(9, g, BoxGapOffset(iX) + (iX - 1) * iCellSize + 40, BoxGapOffset(iY) + (iY - 1) * iCellSize + 40, sColor)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Marks a cell with an X image or an X outline, taking the colour from one of the two cloud
    ''' bitmaps.
    ''' </summary>
    Private Sub DrawX(ByVal iPlane As Integer, ByVal iX As Integer, ByVal iY As Integer, ByVal sColor As String)
        Dim bmSource As Bitmap = Nothing
        Dim penX As Pen
        Dim ptCorners() As Point
        Dim rectDest As Rectangle

        ' Only "Red" and "Purple" are mapped. For any other value bmSource keeps its initial
        ' Nothing.
        Select Case sColor
            Case "Red"
                bmSource = bmPenRedCloud
            Case "Purple"
                bmSource = bmPenPurpleCloud
        End Select

        ' On the cube, the cell's four corners come from GetCubePoint at fractions (0,0), (1,0),
        ' (1,1) and (0,1). The cell is outlined, then the diagonals 0 to 2 and 1 to 3 are drawn to
        ' form the X.
        If bBigPuzzle Then
            ptCorners = New Point(3) {}
            ptCorners(0) = GetCubePoint(iPlane, iX, iY, 0.0, 0.0)
            ptCorners(1) = GetCubePoint(iPlane, iX, iY, 1.0, 0.0)
            ptCorners(2) = GetCubePoint(iPlane, iX, iY, 1.0, 1.0)
            ptCorners(3) = GetCubePoint(iPlane, iX, iY, 0.0, 1.0)
            ' The pen colour comes from pixel (0,0) of the chosen bitmap.
            penX = New Pen(bmSource.GetPixel(0, 0))
            DrawCubeCellOutline(iPlane, iX, iY, iX, iY, penX, False)
            g.DrawLine(penX, ptCorners(0).X, ptCorners(0).Y, ptCorners(2).X, ptCorners(2).Y)
            g.DrawLine(penX, ptCorners(1).X, ptCorners(1).Y, ptCorners(3).X, ptCorners(3).Y)
            penX.Dispose()
        ElseIf oOrientation.QVGA Then
            ' On the flat grid, a square from the top-left of the source is copied at the same
            ' size. QVGA square uses 17 px at +2, QVGA other uses 25 px at +1, and VGA uses 51 px
            ' at +5.
            If oOrientation.Square Then
                rectDest = New Rectangle((iX - 1) * iCellSize + BoxGapOffset(iX) + 2, (iY - 1) * iCellSize + BoxGapOffset(iY) + 2, 17, 17)
                g.DrawImage(bmSource, rectDest, 0, 0, 17, 17, GraphicsUnit.Pixel, iaCandidateformat)
            Else
                rectDest = New Rectangle((iX - 1) * iCellSize + BoxGapOffset(iX) + 1, (iY - 1) * iCellSize + BoxGapOffset(iY) + 1, 25, 25)
                g.DrawImage(bmSource, rectDest, 0, 0, 25, 25, GraphicsUnit.Pixel, iaCandidateformat)
            End If
        Else
            rectDest = New Rectangle((iX - 1) * iCellSize + BoxGapOffset(iX) + 5, (iY - 1) * iCellSize + BoxGapOffset(iY) + 5, 51, 51)
            g.DrawImage(bmSource, rectDest, 0, 0, 51, 51, GraphicsUnit.Pixel, iaCandidateformat)
        End If
    End Sub

    ''' <summary>
    ''' Reloads the givens and redraws. It does nothing once the puzzle is solved or while another
    ''' operation holds bProcessing.
    ''' </summary>
    Private Sub RefreshCurrentPuzzle(ByVal sender As Object, ByVal e As System.EventArgs)
        If bPuzzleSolved Then Exit Sub
        If bProcessing Then Exit Sub

        bProcessing = True
        Dim sGivens As String
        ' sGivens is passed to LoadGivens without being assigned first. This method does not use
        ' it afterwards.
        LoadGivens(sGivens)
        ShowInfo("Blah")
        RedrawGrid()
        UpdateToolbar()
        ' The flag is cleared before ResetTapnHold, so that call runs after the guarded section
        ' has ended.
        bProcessing = False
        ResetTapnHold()
    End Sub

    ''' <summary>
    ''' Maps the tap's Y position to one of four bands and stores the band index (0 to 3) as the
    ''' flag colour on the undo entry at the current position. Each band is 17 px on QVGA and 34 px
    ''' on VGA. For example, a QVGA tap at Y = 20 falls in 17 to 33, which gives colour 1. Negative
    ''' Y matches no band.
    ''' </summary>
    Private Sub picFlagChoices_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picFlagChoices.MouseDown
        Dim iBounds(3) As Integer
        If oOrientation.QVGA Then
            iBounds(0) = 0
            iBounds(1) = 17
            iBounds(2) = 34
            iBounds(3) = 51
        Else
            iBounds(0) = 0
            iBounds(1) = 34
            iBounds(2) = 68
            iBounds(3) = 102
        End If

        ' The popup is hidden and repainted before the bProcessing check, so it closes even when
        ' the update itself is skipped.
        If e.Y >= iBounds(0) And e.Y < iBounds(1) Then
            picFlagChoices.Visible = False
            picFlagChoices.Update()
            picInfo.Update()
            If bProcessing Then Exit Sub
            bProcessing = True
            If ProgramSettings.SoundsOn Then
                PlaySound.MenuPop()
            End If
            ' Appends one new Und when the position is not below Count, then flags the entry at
            ' that position. This lets the first flag at the end of the history attach to a fresh
            ' entry.
            If iaUndoPosition(iPage) >= alUndoList(iPage).Count Then
                alUndoList(iPage).Add(New Und)
            End If
            Dim undoEntry As Und = CType(alUndoList(iPage)(iaUndoPosition(iPage)), Und)
            undoEntry.BallOfStringFlagSet = True
            undoEntry.BallOfStringFlagColor = 0
            bProcessing = False
        End If

        If e.Y >= iBounds(1) And e.Y < iBounds(2) Then
            picFlagChoices.Visible = False
            picFlagChoices.Update()
            picInfo.Update()
            If bProcessing Then Exit Sub
            bProcessing = True
            If ProgramSettings.SoundsOn Then
                PlaySound.MenuPop()
            End If
            If iaUndoPosition(iPage) >= alUndoList(iPage).Count Then
                alUndoList(iPage).Add(New Und)
            End If
            Dim undoEntry As Und = CType(alUndoList(iPage)(iaUndoPosition(iPage)), Und)
            undoEntry.BallOfStringFlagSet = True
            undoEntry.BallOfStringFlagColor = 1
            bProcessing = False
        End If

        If e.Y >= iBounds(2) And e.Y < iBounds(3) Then
            picFlagChoices.Visible = False
            picFlagChoices.Update()
            picInfo.Update()
            If bProcessing Then Exit Sub
            bProcessing = True
            If ProgramSettings.SoundsOn Then
                PlaySound.MenuPop()
            End If
            If iaUndoPosition(iPage) >= alUndoList(iPage).Count Then
                alUndoList(iPage).Add(New Und)
            End If
            Dim undoEntry As Und = CType(alUndoList(iPage)(iaUndoPosition(iPage)), Und)
            undoEntry.BallOfStringFlagSet = True
            undoEntry.BallOfStringFlagColor = 2
            bProcessing = False
        End If

        ' The last band has no upper bound, so any tap at or below iBounds(3) selects colour 3.
        If e.Y >= iBounds(3) Then
            picFlagChoices.Visible = False
            picFlagChoices.Update()
            picInfo.Update()
            If bProcessing Then Exit Sub
            bProcessing = True
            If ProgramSettings.SoundsOn Then
                PlaySound.MenuPop()
            End If
            If iaUndoPosition(iPage) >= alUndoList(iPage).Count Then
                alUndoList(iPage).Add(New Und)
            End If
            Dim undoEntry As Und = CType(alUndoList(iPage)(iaUndoPosition(iPage)), Und)
            undoEntry.BallOfStringFlagSet = True
            undoEntry.BallOfStringFlagColor = 3
            bProcessing = False
        End If
    End Sub

    ''' <summary>
    ''' Maps the tap's Y position to four bands and picks a view from it. The top band shows the
    ''' normal view, and the next three call SetViewMode with 1, 2 and 0. For example, a VGA tap at
    ''' Y = 80 falls in 70 to 101, which gives SetViewMode(2). On QVGA the bands are 18, 17 and 16
    ''' px high.
    ''' </summary>
    Private Sub picViewMode_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picViewMode.MouseDown
        Dim iBounds(3) As Integer
        If oOrientation.QVGA Then
            iBounds(0) = 0
            iBounds(1) = 18
            iBounds(2) = 35
            iBounds(3) = 51
        Else
            iBounds(0) = 0
            iBounds(1) = 36
            iBounds(2) = 70
            iBounds(3) = 102
        End If

        If e.Y >= iBounds(0) And e.Y < iBounds(1) Then
            ' Only the normal-view band also moves the popup off-screen and refreshes the grid
            ' before ShowNormalView.
            picViewMode.Visible = False
            picViewMode.Top = 1000
            picViewMode.Update()
            picViewMode.Refresh()
            picSuDokuGrid.Refresh()
            picInfo.Update()
            ShowNormalView()
        End If

        If e.Y >= iBounds(1) And e.Y < iBounds(2) Then
            picViewMode.Visible = False
            picViewMode.Update()
            picInfo.Update()
            SetViewMode(1)
        End If

        If e.Y >= iBounds(2) And e.Y < iBounds(3) Then
            picViewMode.Visible = False
            picViewMode.Update()
            picInfo.Update()
            SetViewMode(2)
        End If

        ' This band has no upper bound, so any tap at or below iBounds(3) calls SetViewMode(0).
        If e.Y >= iBounds(3) Then
            picViewMode.Visible = False
            picViewMode.Update()
            picInfo.Update()
            SetViewMode(0)
        End If
    End Sub

    ''' <summary>
    ''' Draws a flag for each flagged undo entry up to the current position, spread evenly along the
    ''' strip.
    ''' </summary>
    Private Sub DrawBallOfStringFlags()
        Dim i As Integer
        Dim dStep, dStart, dWidth As Double

        If oOrientation.QVGA Then
            dStart = 11.0
            dWidth = 217.0
        Else
            dStart = 19.0
            dWidth = 440.0
        End If

        ' Spreads flags so that the last position reaches dStart + dWidth. For example, on QVGA
        ' with position 5, dStep = 217 / 4 = 54.25. Then i = 3 draws at 11 + CInt(162.75) = 174,
        ' and i = 4 draws at 11 + 217 = 228. At position 1 or below, dStep is the full width, but
        ' at most i = 0 is drawn, at dStart.
        If iaUndoPosition(iPage) > 1 Then
            dStep = dWidth / (iaUndoPosition(iPage) - 1)
        Else
            dStep = dWidth
        End If

        Dim bmFlag As Bitmap = Nothing
        Dim undoEntry As Und
        ' Slot i shows undo entry i + 1, so entry 0 is never drawn as a flag. The Count test skips
        ' slots whose entry does not exist.
        For i = 0 To iaUndoPosition(iPage) - 1
            If i + 1 < alUndoList(iPage).Count Then
                undoEntry = CType(alUndoList(iPage)(i + 1), Und)
                If undoEntry.BallOfStringFlagSet Then
                    Select Case undoEntry.BallOfStringFlagColor
                        Case 0
                            bmFlag = BallOfStringButtonImages(0)
                        Case 1
                            bmFlag = BallOfStringButtonImages(1)
                        Case 2
                            bmFlag = BallOfStringButtonImages(2)
                        Case 3
                            bmFlag = BallOfStringButtonImages(3)
                    End Select
                    ' Each flag is drawn at its natural size with its top at y = 1. CInt rounds
                    ' the offset to the nearest integer, sending .5 values to the even neighbour.
                    gBallOfStringFlagDisplay.DrawImage(bmFlag, CInt(dStart + CInt(i * dStep)), 1)
                End If
            End If
        Next

        picBallOfStringFlagDisplay.Image = bmBallOfStringFlagDisplay
    End Sub
End Class
