Imports System.Data.SqlServerCe
Imports System.Drawing.Imaging
Imports System.IO

''' <summary>
''' The start of the program and the members the other partial files call: the many names of one
''' state are joined here to the fullest one.
''' </summary>
Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

#Region "One state, many names"

    ''' <summary>
    ''' The three cube fields are set once in SuDokuC_Load: the origin X is half the picture box
    ''' width, and each cube cell steps 12 pixels across and slants 6 pixels per step.
    ''' </summary>
    Private XuGridStartX As Integer                     ' cube origin X
    Private XuGridStartY As Integer                     ' cube origin Y
    Private GridSquareSize As Integer                   ' a cube cell's step across
    Private GridSquareRise As Integer                   ' and its slant per step
    Private ConvertedDateArray() As String
    Private cSQL As String
    Private KeypadLocation As Integer
    Private TappedItem As Boolean
    Private bTrial As Boolean
    Private IsRegistered As Boolean
    Private bRenvino As Boolean
    Private WhatGoesInThisCell_BaseSuDoku As Boolean
    Private SmallGridPenWithoutMarks As New Pen(Color.Gray)
    Private GridPenWithoutMarks As New Pen(Color.Gray)
    Private BoldGridPen As New Pen(Color.Black, 2)
    Private TriangleBrush As New SolidBrush(Color.FromArgb(237, 249, 225))
    Private GameBackGroundBrush As New SolidBrush(Color.White)
    ''' <summary>
    ''' Three by three brushes, indexes 0 to 2 in each dimension.
    ''' </summary>
    Private ColumnBrushes(2, 2) As SolidBrush
    Private bmpBaseGrid As Bitmap
    Private CubeFont As New Font("Tahoma", 6, FontStyle.Bold)
    ''' <summary>
    ''' Unlike CubeFont, which is sized in points, this font is sized in pixels, so candidate digits
    ''' keep the same pixel height whatever the screen resolution.
    ''' </summary>
    Private CandidateFont As New Font("Tahoma", 7, FontStyle.Bold, GraphicsUnit.Pixel)

    Private ReadOnly Property SQLTrialApp As ProgramFlags
        Get
            Return ProgramSettings
        End Get
    End Property

    Private ReadOnly Property cnSQLCe As SqlCeConnection
        Get
            Return SuDokuConnection
        End Get
    End Property

    Private ReadOnly Property QVGA As Boolean
        Get
            Return goOrient.QVGA
        End Get
    End Property

    Private ReadOnly Property Square As Boolean
        Get
            Return goOrient.Square
        End Get
    End Property

    Private Property SelectedX As Integer
        Get
            Return gnGridx
        End Get
        Set(ByVal value As Integer)
            gnGridx = value
        End Set
    End Property

    Private Property SelectedY As Integer
        Get
            Return gnGridy
        End Get
        Set(ByVal value As Integer)
            gnGridy = value
        End Set
    End Property

    Private ReadOnly Property BitmapSuDokuGrid As Bitmap
        Get
            Return bmPicSuDokuGrid
        End Get
    End Property

    ''' <summary>
    ''' Setting this points g, imgGraphics and GridGraphics at one Graphics object, so drawing done
    ''' under any of the three names lands on the same bitmap.
    ''' </summary>
    Private Property GraphicToDrawOn As Graphics
        Get
            Return g
        End Get
        Set(ByVal value As Graphics)
            g = value
            imgGraphics = value
            GridGraphics = value
        End Set
    End Property

    Private ReadOnly Property cCurrentSuDoku As SuDokuC
        Get
            Return Me
        End Get
    End Property

    Private ReadOnly Property strPath As String
        Get
            Return gsCurrentDirectory
        End Get
    End Property

    ''' <summary>The pixels the box gaps add before flat cell n (1 to 9): one more for each box.</summary>
    Private Function BoxGapOffset(ByVal n As Integer) As Integer
        ' Each box of three cells adds one pixel of gap, counting the leading edge: n = 1 to 3
        ' gives 1, n = 4 to 6 gives 2, and n = 7 to 9 gives 3.
        Return 1 + (n - 1) \ 3
    End Function

    Private Function RelativeGridLocation(ByVal face As Integer, ByVal row As Integer, ByVal col As Integer, ByVal xs As Double, ByVal ys As Double) As Point
        Return GetCubePoint(face, row, col, xs, ys)
    End Function

    Private Function RowColToPoint(ByVal face As Integer, ByVal row As Integer, ByVal col As Integer, ByVal xs As Double, ByVal ys As Double) As Point
        Return GetCubePoint(face, row, col, xs, ys)
    End Function

    ''' <summary>Outlines the cells x1..x2, y1..y2 of a face, flat or on the cube.</summary>
    Private Sub DrawCubeCellOutline(ByVal plane As Integer, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal pen As Pen, ByVal fill As Boolean)
        ' The fill brush takes the pen's colour, so a filled area and its outline always match; it
        ' is disposed at the end of the sub.
        Dim fillBrush As New SolidBrush(pen.Color)
        If bSameGridOrDifferent Then
            ' The corners go round the area in order: the 0.0 fractions on the first cell and the
            ' 1.0 fractions on the last cell ask GetCubePoint for the outer corners of the range
            ' on that face.
            Dim corners() As Point = {GetCubePoint(plane, x1, y1, 0.0, 0.0), GetCubePoint(plane, x2, y1, 1.0, 0.0), GetCubePoint(plane, x2, y2, 1.0, 1.0), GetCubePoint(plane, x1, y2, 0.0, 1.0)}
            ' The fill is drawn before the outline so that the outline stays visible on top of it.
            If fill Then g.FillPolygon(fillBrush, corners)
            g.DrawPolygon(pen, corners)
        Else
            ' With CellSize 26 and x1 = 4, left is 3 * 26 + 2 = 80; with x1 = 1, left is 0 + 1 =
            ' 1.
            Dim left As Integer = (x1 - 1) * CellSize + BoxGapOffset(x1)
            Dim top As Integer = (y1 - 1) * CellSize + BoxGapOffset(y1)
            ' The right edge is the end of cell x2, including that cell's box gap; for x1 = 1 and
            ' x2 = 3 it is 3 * 26 + 1 = 79, so the width is 78.
            Dim width As Integer = x2 * CellSize + BoxGapOffset(x2) - left
            Dim height As Integer = y2 * CellSize + BoxGapOffset(y2) - top
            If fill Then g.FillRectangle(fillBrush, left, top, width, height)
            g.DrawRectangle(pen, left, top, width, height)
        End If
        fillBrush.Dispose()
    End Sub

    Private Sub exesql(ByVal SQL As String)
        ExecuteSQLCommand(SQL)
    End Sub

    Private Sub RunSql(ByVal SQL As String)
        ExecuteSQLCommand(SQL)
    End Sub

    Private Sub RunNonQuerySQLCESudoku(ByVal SQL As String)
        ExecuteSQLCommand(SQL)
    End Sub

    Private Sub PlaceUserEnteredDataIntoSqlDataBase()
        SaveGameToDatabase()
    End Sub

    Private Sub RefreshGrid()
        RedrawGrid()
    End Sub

    Private Sub ForceSudokuGridRefresh()
        RedrawGrid()
    End Sub

    ''' <summary>Reloads the grid from the database.</summary>
    Private Sub ForceSQLGridRefresh()
        LoadGameFromDatabase()
        RedrawGrid()
    End Sub

    Private Sub SetCell(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer, ByVal value As Integer)
        gnCell(plane, x, y) = value
    End Sub

    Private Sub SetColor(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer, ByVal value As Byte)
        gbCellColor(plane, x, y) = value
    End Sub

    Private Sub SetCandidateColor(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer, ByVal digit As Integer, ByVal value As Byte)
        gbCandidateColor(plane, x, y, digit) = value
    End Sub

    ''' <summary>
    ''' Sets Deadnumber(1..9) for one cell: True where the digit stands elsewhere in its row, column or box.
    ''' </summary>
    Private Sub UpdateCandidates(ByVal face As Integer, ByVal x As Integer, ByVal y As Integer)
        ' A new array is made on every call instead of clearing the old one, so a reference held
        ' from an earlier call keeps its old values; CountCandidates depends on this.
        Deadnumber = New Boolean(9) {}
        ' This is the first column or row of the cell's box: for x = 5 it is (4 \ 3) * 3 + 1 = 4.
        Dim boxX As Integer = ((x - 1) \ 3) * 3 + 1
        Dim boxY As Integer = ((y - 1) \ 3) * 3 + 1
        For i As Integer = 1 To 9
            ' An empty cell holds 0, so it marks Deadnumber(0); the loops that read the result
            ' only look at digits 1 to 9.
            If i <> y Then Deadnumber(gnCell(face, x, i)) = True
            If i <> x Then Deadnumber(gnCell(face, i, y)) = True
            ' As i runs from 1 to 9, bx cycles through the box's three columns and by steps down
            ' its three rows, visiting each of the nine box cells once.
            Dim bx As Integer = boxX + (i - 1) Mod 3
            Dim by As Integer = boxY + (i - 1) \ 3
            If bx <> x Or by <> y Then Deadnumber(gnCell(face, bx, by)) = True
        Next
    End Sub

    Private Sub GetCandidatesPresent(ByVal face As Integer, ByVal x As Integer, ByVal y As Integer, ByVal candidates() As Boolean)
        UpdateCandidates(face, x, y)
        ' Ten elements are copied, indexes 0 to 9, so candidates must have at least ten elements;
        ' a True entry means that digit is already used in the cell's row, column or box.
        Array.Copy(Deadnumber, candidates, 10)
    End Sub

    ''' <summary>Stacks an undo record of this type for the current grid, above the undo cursor.</summary>
    Private Sub UndoSet(ByVal uType As String)
        ' Only the face in gnGridNumber is recorded; the other faces get no undo record from this
        ' call.
        Dim record As New Und
        record.uType = uType
        Dim works(9) As System.Text.StringBuilder
        Dim cells, colors, original, fixed As New System.Text.StringBuilder
        For digit As Integer = 1 To 9
            works(digit) = New System.Text.StringBuilder
        Next
        ' Cells are walked with x outermost, so position (x - 1) * 9 + (y - 1) of each string
        ' belongs to cell x, y; a restore has to read the strings in the same order.
        For x As Integer = 1 To 9
            For y As Integer = 1 To 9
                ' Values are appended as decimal text with no separator, so each cell takes
                ' exactly one character only while its value stays between 0 and 9.
                cells.Append(gnCell(gnGridNumber, x, y))
                colors.Append(gbCellColor(gnGridNumber, x, y))
                original.Append(gbCaOriginalNumber(gnGridNumber, x, y))
                fixed.Append(gbCaFixedNumber(gnGridNumber, x, y))
                ' Each digit gets its own 81-value string of candidate colours, and these go into
                ' Work1 to Work9.
                For digit As Integer = 1 To 9
                    works(digit).Append(gbCandidateColor(gnGridNumber, x, y, digit))
                Next
            Next
        Next
        record.Cells = cells.ToString()
        record.Colors = colors.ToString()
        record.Original = original.ToString()
        record.Fixed = fixed.ToString()
        record.Work1 = works(1).ToString()
        record.Work2 = works(2).ToString()
        record.Work3 = works(3).ToString()
        record.Work4 = works(4).ToString()
        record.Work5 = works(5).ToString()
        record.Work6 = works(6).ToString()
        record.Work7 = works(7).ToString()
        record.Work8 = works(8).ToString()
        record.Work9 = works(9).ToString()
        Dim list As ArrayList = gqUndoCell(gnGridNumber)
        ' The count is the undo cursor: records below it are the history, and records at or above
        ' it are the ones an undo stepped back over.
        Dim count As Integer = gnHistoryTotalThisGrid(gnGridNumber)
        If list.Count > count Then
            ' A FLAG SET AT THE CURSOR STAYS ON THE RECORD THAT TAKES ITS PLACE
            record.BallOfStringFlagSet = CType(list(count), Und).BallOfStringFlagSet
            record.BallOfStringFlagColor = CType(list(count), Und).BallOfStringFlagColor
            ' Everything from the cursor up is dropped before the add; for example, with five
            ' records and the cursor at 3, two records are removed, the new record becomes the
            ' fourth, and the cursor becomes 4.
            list.RemoveRange(count, list.Count - count)
        End If
        list.Add(record)
        ' gnHistoryTotalThisGrid is the same array as iaUndoPosition, so the cursor moves under
        ' both names.
        gnHistoryTotalThisGrid(gnGridNumber) = count + 1
    End Sub

    Private Sub EraseAllDarkGreyEntriesOnAPlane(ByVal plane As Integer)
        ' The colour numbers match CellBrush: 1 is dark grey, 2 red, 3 orange, 4 yellow, 5 green
        ' and 6 blue.
        ClearCellsOfColor1(plane)
    End Sub

    Private Sub EraseAllRedEntriesOnAPlane(ByVal plane As Integer)
        ClearCellsOfColor2(plane)
    End Sub

    Private Sub EraseAllOrangeEntriesOnAPlane(ByVal plane As Integer)
        ClearCellsOfColor3(plane)
    End Sub

    Private Sub EraseAllYellowEntriesOnAPlane(ByVal plane As Integer)
        ClearCellsOfColor4(plane)
    End Sub

    Private Sub EraseAllGreenEntriesOnAPlane(ByVal plane As Integer)
        ClearCellsOfColor5(plane)
    End Sub

    Private Sub EraseAllBlueEntriesOnAPlane(ByVal plane As Integer)
        ClearCellsOfColor6(plane)
    End Sub

    Private Sub EraseAllPencilMarksOnAPlane(ByVal plane As Integer)
        For digit As Integer = 1 To 9
            ClearCandidateInGrid(plane, digit)
        Next
    End Sub

    Private Sub DrawCandidateSmall(ByVal plane As Integer, ByVal candidate As Integer, ByVal x As Integer, ByVal y As Integer, ByVal sColor As String)
        DrawCandidate(plane, candidate, x, y, sColor)
    End Sub

    Private Sub TapAndHold_ButtonClick(ByVal pnButton As Integer, ByVal pnClicks As Integer, ByVal pnX As Integer, ByVal pnY As Integer)
        ToggleCandidateAtPoint(pnButton, pnClicks, pnX, pnY)
    End Sub

    ''' <summary>Allocates the grid arrays.</summary>
    Private Sub ReDimGridArrays()
        ' Each dimension is 0 to its bound, so grids can be indexed 1 to 9 directly; the first
        ' dimension holds planes 0 to 3. Calling this replaces the arrays and loses their
        ' contents, so SuDokuC_Load calls it before the game is loaded.
        gbCellColor = New Byte(3, 9, 9) {}
        gbCandidateColor = New Byte(3, 9, 9, 9) {}
        gbCaOriginalNumber = New Byte(3, 9, 9) {}
        gnCell = New Integer(3, 9, 9) {}
        gbCaFixedNumber = New Byte(3, 9, 9) {}
    End Sub

    ''' <summary>The flat-grid sizes under their other names.</summary>
    Private Sub SetGridEntryValues()
        ' CellSize must already be set, since its value is copied here and not tracked afterwards;
        ' SuDokuC_Load sets it to 26 just before calling this.
        iCellSize = CellSize
    End Sub

    Private Sub picGridClick(ByVal x As Integer, ByVal y As Integer)
        ' These are the fields behind SelectedX and SelectedY, so the click becomes the selection
        ' that the redraw shows.
        gnGridx = x
        gnGridy = y
        RedrawGrid()
    End Sub

    Private Sub LoadGivens(ByRef sGivens As String)
        ForceSQLGridRefresh()
    End Sub

    Private Sub ShowNormalView()
        BoardGridChange()
    End Sub

    Private Sub SetViewMode(ByVal n As Integer)
        BoardGridChange(n)
    End Sub

#End Region

#Region "The names of the hint techniques"

    ''' <summary>A candidate of a technique (the techniques keep no members in it).</summary>
    Public Structure Candidate
    End Structure

    Private PossibleElims(,,) As Boolean
    Private CheckedQuads(,,,) As Boolean
    Private CheckedBlockCells(,,) As Boolean
    Private PenColor_Nbr As Integer
    Private PenColor1, PenColor2, PenColor3 As Color

    Private ReadOnly Property Candidates_Tried As Boolean()
        Get
            Return Deadnumber
        End Get
    End Property

    Private Sub GetCandidates(ByVal face As Integer, ByVal x As Integer, ByVal y As Integer)
        UpdateCandidates(face, x, y)
    End Sub

    ''' <summary>How many digits the cell can still hold, leaving Deadnumber as it was.</summary>
    Private Function CountCandidates(ByVal face As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
        ' Only the reference is saved. This works because UpdateCandidates puts in a new array
        ' rather than writing into the saved one.
        Dim saved() As Boolean = Deadnumber
        UpdateCandidates(face, x, y)
        For digit As Integer = 1 To 9
            ' The function name acts as the counter, which starts at 0; for example, if the row,
            ' column and box use 1, 2, 3, 4 and 5 between them, the result is 4.
            If Not Deadnumber(digit) Then CountCandidates += 1
        Next
        Deadnumber = saved
    End Function

    Private Function Nbr_Solns(ByVal face As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
        Return CountCandidates(face, x, y)
    End Function

    Private ReadOnly Property sqr_size As Integer
        Get
            Return CellSize
        End Get
    End Property

    Private Function GridOffset(ByVal n As Integer) As Integer
        Return BoxGapOffset(n)
    End Function

    Private ReadOnly Property MySuDokuGraphics As Graphics
        Get
            Return g
        End Get
    End Property

    Private ReadOnly Property SuDokuGraphics As Graphics
        Get
            Return g
        End Get
    End Property

    Private ReadOnly Property MySuDokuImage As Bitmap
        Get
            Return bmPicSuDokuGrid
        End Get
    End Property

    Private ReadOnly Property SuDokuImage As Bitmap
        Get
            Return bmPicSuDokuGrid
        End Get
    End Property

    Private ReadOnly Property ScreenInfo As Orient
        Get
            Return goOrient
        End Get
    End Property

    Private Sub HighlightCells(ByVal plane As Integer, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal pen As Pen, ByVal fill As Boolean)
        DrawCubeCellOutline(plane, x1, y1, x2, y2, pen, fill)
    End Sub

    Private ReadOnly Property ProofLine As Flash()
        Get
            Return HintArray
        End Get
    End Property

    Private ReadOnly Property Moves As Flash()
        Get
            Return HintArray
        End Get
    End Property

    ''' <summary>
    ''' ProofCount and MoveNumber both read and write intHintsArraySize, so setting either one to 0
    ''' makes the next NewHintStep write at index 1.
    ''' </summary>
    Private Property ProofCount As Integer
        Get
            Return intHintsArraySize
        End Get
        Set(ByVal value As Integer)
            intHintsArraySize = value
        End Set
    End Property

    Private Property MoveNumber As Integer
        Get
            Return intHintsArraySize
        End Get
        Set(ByVal value As Integer)
            intHintsArraySize = value
        End Set
    End Property

    ''' <summary>One more hint step, all its cells on the given plane.</summary>
    Private Sub NewHintStep(ByVal plane As Integer)
        ' The counter is raised before the ReDim, so steps are numbered from 1 and index 0 of
        ' HintArray never holds a step made here.
        intHintsArraySize += 1
        ' Preserve keeps the earlier steps while the array grows by one.
        ReDim Preserve HintArray(intHintsArraySize)
        ' A STEP STARTS EMPTY, WHATEVER AN EARLIER HINT LEFT IN ITS PLACE
        HintArray(intHintsArraySize) = New Flash
        With HintArray(intHintsArraySize)
            ' All eight coordinates get the same side, so a step can only place its cells on the
            ' one plane passed in.
            .Coord1_Side = plane : .Coord2_Side = plane : .Coord3_Side = plane : .Coord4_Side = plane
            .Coord5_Side = plane : .Coord6_Side = plane : .Coord7_Side = plane : .Coord8_Side = plane
        End With
    End Sub

    Private Sub ActionProofStart(ByVal plane As Integer)
        NewHintStep(plane)
    End Sub

    Private Sub NewMove(ByVal plane As Integer)
        NewHintStep(plane)
    End Sub

    ''' <summary>The three outline colours of a technique's pass n.</summary>
    Private Sub SetPenColors(ByVal n As Integer)
        Dim colours() As Color = {Color.Red, Color.Blue, Color.Green, Color.Orange, Color.Purple}
        ' Each pass shifts the colours by one place, wrapping after five: n = 4 gives purple, red
        ' and blue. n must not be negative, because a negative Mod result would fall outside the
        ' array.
        PenColor1 = colours(n Mod 5)
        PenColor2 = colours((n + 1) Mod 5)
        PenColor3 = colours((n + 2) Mod 5)
    End Sub

#End Region

#Region "Drawing"

    ''' <summary>Draws the grid: the cube of three faces, or the current face flat.</summary>
    Private Sub RedrawGrid()
        ' WHILE PAUSED THE GRID IS DRAWN WITHOUT ITS CONTENTS
        Dim paused As Boolean = ProgramSettings.TimerIsStopped
        ' bSameGridOrDifferent chooses the view: True draws the cube, False draws only the face in
        ' gnGridNumber, flat.
        If bSameGridOrDifferent Then
            CreateGridBitMap()
            PutTriangle(False)
            ' When paused the upper bound is -1, so the loop runs no times and only the empty cube
            ' is shown.
            For face As Integer = 0 To If(paused, -1, 2)
                For x As Integer = 1 To 9
                    For y As Integer = 1 To 9
                        If gnCell(face, x, y) > 0 Then
                            Dim centre As Point = GetCubePoint(face, x, y, 0.5, 0.5)
                            ' The 4 and 5 pixel shifts move the small digit's top-left corner so
                            ' that the digit sits around the centre point of the cell.
                            g.DrawString(CStr(gnCell(face, x, y)), CubeFont, CellBrush(face, x, y), centre.X - 4, centre.Y - 5)
                        Else
                            For digit As Integer = 1 To 9
                                ' An empty cell shows only the candidates whose colour byte is
                                ' exactly 1.
                                If gbCandidateColor(face, x, y, digit) = 1 Then DrawCandidateOnCube(face, x, y, digit, False)
                            Next
                        End If
                    Next
                Next
            Next
        Else
            ' The background is painted first so it wipes out the previous drawing; then the lines
            ' and the contents are drawn on top of it.
            RedrawGridBackground()
            RedrawGridLines()
            If Not paused Then DrawFlatContents(True)
        End If
        ' The bitmap is assigned again and refreshed so the picture box repaints with what was
        ' just drawn.
        picSuDokuGrid.Image = bmPicSuDokuGrid
        picSuDokuGrid.Refresh()
    End Sub

    ''' <summary>The numbers of the face shown flat and, with marks, the candidate marks of its empty cells.</summary>
    Private Sub DrawFlatContents(ByVal marks As Boolean)
        For x As Integer = 1 To 9
            For y As Integer = 1 To 9
                If gnCell(gnGridNumber, x, y) > 0 Then
                    ' The digit is drawn 6 pixels right and 4 pixels down from the cell's top-left
                    ' corner, which includes the box gap.
                    g.DrawString(CStr(gnCell(gnGridNumber, x, y)), FlatNumberFont, CellBrush(gnGridNumber, x, y), (x - 1) * CellSize + BoxGapOffset(x) + 6, (y - 1) * CellSize + BoxGapOffset(y) + 4)
                ElseIf marks Then
                    For digit As Integer = 1 To 9
                        If gbCandidateColor(gnGridNumber, x, y, digit) = 1 Then DrawCandidate(gnGridNumber, digit, x, y, "Black")
                    Next
                End If
            Next
        Next
    End Sub

    ''' <summary>The brush of a number: colours 1 to 6 are dark grey, red, orange, yellow, green, blue.</summary>
    Private Function CellBrush(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer) As Brush
        ' A colour byte from 1 to 6 takes priority over the number skin and over the fixed/entered
        ' distinction.
        Select Case gbCellColor(plane, x, y)
            Case 1 : Return Brushes.DimGray
            Case 2 : Return Brushes.Red
            Case 3 : Return Brushes.Orange
            ' Yellow entries are painted with the Gold brush.
            Case 4 : Return Brushes.Gold
            Case 5 : Return Brushes.Green
            Case 6 : Return Brushes.Blue
        End Select
        If NumberSkin IsNot Nothing Then Return NumberSkin
        ' Without a skin, fixed numbers are black and all other numbers are navy.
        If gbCaFixedNumber(plane, x, y) = 1 Then Return Brushes.Black
        Return Brushes.Navy
    End Function

    ''' <summary>Paints the flat face's cells, the given ones shaded.</summary>
    Private Sub RedrawGridBackground()
        g.FillRectangle(GameBackGroundBrush, 0, 0, bmPicSuDokuGrid.Width, bmPicSuDokuGrid.Height)
        For x As Integer = 1 To 9
            For y As Integer = 1 To 9
                g.FillRectangle(GetCellBrush(gnGridNumber, x, y), (x - 1) * CellSize + BoxGapOffset(x), (y - 1) * CellSize + BoxGapOffset(y), CellSize, CellSize)
            Next
        Next
    End Sub

    Private Function GetCellBrush(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer) As Brush
        ' Fixed cells are always light grey, even when a background skin is chosen.
        If gbCaFixedNumber(plane, x, y) = 1 Then Return LightGray_Brush
        If BackgroundSkin IsNot Nothing Then Return BackgroundSkin
        Return Backdrop
    End Function

    ''' <summary>The flat face's lines, the box edges bold.</summary>
    Private Sub RedrawGridLines(Optional ByVal pbShow As Boolean = True)
        For i As Integer = 0 To 9
            Dim pen As Pen = If(i Mod 3 = 0, BoldGridPen, GridPenWithoutMarks)
            ' With CellSize 26 the lines fall at 1, 27, 53, 79, 106 and so on up to 237; each box
            ' adds one more pixel.
            Dim at As Integer = i * CellSize + BoxGapOffset(Math.Max(i, 1))
            ' Each line spans from the first cell's edge at 1 to the last cell's edge at 9 * 26 +
            ' 3 = 237.
            g.DrawLine(pen, at, BoxGapOffset(1), at, 9 * CellSize + BoxGapOffset(9))
            g.DrawLine(pen, BoxGapOffset(1), at, 9 * CellSize + BoxGapOffset(9), at)
        Next
        If pbShow Then picSuDokuGrid.Image = bmPicSuDokuGrid
    End Sub

    Private Function GetBoxNumber(ByVal x As Integer, ByVal y As Integer) As Integer
        ' Boxes are numbered 1 to 9 across and then down; for x = 5 and y = 8 the result is 2 * 3
        ' + 1 + 1 = 8.
        Return ((y - 1) \ 3) * 3 + (x - 1) \ 3 + 1
    End Function

    Private Sub DrawCandidateDigit(ByVal digit As Integer, ByVal graphic As Graphics, ByVal x As Integer, ByVal y As Integer, ByVal sColor As String)
        ' A new brush is made from the colour name on every call and disposed as soon as the digit
        ' has been drawn.
        Using brush As New SolidBrush(Color.FromName(sColor))
            graphic.DrawString(CStr(digit), CandidateFont, brush, x - 1, y - 1)
        End Using
    End Sub

#End Region

#Region "Start"

    Private Sub SuDokuC_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Trailing slashes are trimmed because every path built later adds its own "/" before the
        ' file name.
        gsCurrentDirectory = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)

        ' ONE PROGRAMFLAGS, ONE ORIENT, ONE CONNECTION, ONE SET OF GRIDS UNDER ALL THEIR NAMES
        ProgramSettings = New ProgramFlags
        ' The same ProgramFlags object is given several names, so a flag set under any one name
        ' can be read under all the others.
        ProgFlags = ProgramSettings
        ProgramState = ProgramSettings : grefProgramFlags = ProgramSettings
        goOrient = New Orient
        oOrientation = goOrient : ScreenOrient = goOrient
        HigherLevel = New High
        ReDimGridArrays()
        ' There is one undo cursor and one undo list for each face, indexes 0 to 2.
        gnHistoryTotalThisGrid = New Integer(2) {}
        iaUndoPosition = gnHistoryTotalThisGrid
        ' This is an array of three ArrayLists, each created empty in the loop below.
        gqUndoCell = New ArrayList(2) {}
        For face As Integer = 0 To 2
            gqUndoCell(face) = New ArrayList
        Next
        alUndoList = gqUndoCell : UndoLists = gqUndoCell
        mnuSkinMenus = MenuSet1 : mnuNumberSubMenus = MenuSet2 : mnuBackgroundSubMenus = MenuSet3 : mnuSoundSubMenus = MenuSet4

        ' GEOMETRY: FLAT CELLS AND THE CUBE
        CellSize = 26
        ' This runs after CellSize is set, because SetGridEntryValues copies CellSize's current
        ' value.
        SetGridEntryValues()
        GridSquareSize = 12 : GridSquareRise = 6
        XuGridStartX = picSuDokuGrid.Width \ 2 : XuGridStartY = 131
        ' The bitmap is made before GraphicToDrawOn, because the Graphics object draws onto this
        ' bitmap; the other bitmap names refer to the same object.
        bmPicSuDokuGrid = New Bitmap(picSuDokuGrid.Width, picSuDokuGrid.Height)
        GridBitmap = bmPicSuDokuGrid : imgSuDokuGridCopy = bmPicSuDokuGrid
        GraphicToDrawOn = Graphics.FromImage(bmPicSuDokuGrid)
        MarkerStrip = New Bitmap(13, 4)
        Graphics.FromImage(MarkerStrip).Clear(Color.Black)
        MarkerAttributes = New ImageAttributes
        penHighlight = New Pen(Color.Red)
        HighlightPen = penHighlight

        ' The order matters: the database must be open before options and the game are read from
        ' it, and the game must be loaded before the undo history restarts.
        OpenDatabase()
        ReadOptions()
        LoadGameFromDatabase()
        RestartUndoHistory()
        createABrush()

        LoadHintMenu()
        For Each index As Integer In New Integer() {2, 3, 4, 5, 6, 7, 8, 9, 36, 37, 38, 39, 40, 41, 42, 43, 44}
            cmContextMenu.MenuItems.Add(MenuSetMain(index))
        Next
        picSuDokuGrid.ContextMenu = cmContextMenu
        SetUpMenu()
        DrawPlaceholders()
        PopulateTapnHold()

        ' FIRST DRAW: ALL THREE FACES ON THE CUBE
        bSameGridOrDifferent = True
        RedrawGrid()
        ' The pause picture and timSnore follow the stopped-timer flag that ReadOptions loaded.
        picBigPause.Visible = ProgramSettings.TimerIsStopped
        timSnore.Enabled = ProgramSettings.TimerIsStopped
        timRandom.Enabled = True
        UpdateStatusDisplay()
        If SoundOnStartup Then PlaySound.Startup()
    End Sub

    ''' <summary>Opens the database beside the program, creating it on the first run.</summary>
    Private Sub OpenDatabase()
        DBName = gsCurrentDirectory & "/SuDokuC.db"
        ' The file's existence is checked before the connection opens, so firstRun reflects what
        ' was on disk before this run.
        Dim firstRun As Boolean = Not File.Exists(DBName)
        ConnStr = "Data Source=" & DBName
        SuDokuConnection = New SqlCeConnection(ConnStr)
        SuDokuConnection.Open()
        cn = SuDokuConnection
        If firstRun Then
            ' The script is split at every semicolon, so a statement in it cannot contain a
            ' semicolon of its own; blank pieces, such as the one after the last semicolon, are
            ' skipped.
            For Each statement As String In File.ReadAllText(gsCurrentDirectory & "/SuDokuC.sql").Split(";"c)
                If statement.Trim() <> "" Then ExecuteSQLCommand(statement)
            Next
            ' THE TRIAL STARTS TODAY, WRITTEN ONCE
            Dim insert As New SqlCeCommand("INSERT INTO options3 (Tris, Ber) VALUES (@tris, '')", SuDokuConnection)
            ' DateValue drops the time of day, so the stored value is the number of seconds from
            ' 1970 to today's midnight, converted to text.
            insert.Parameters.AddWithValue("@tris", CStr(DatetoTimeFormat(CStr(DateValue(CStr(Now))))))
            insert.ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>Reads the options the program keeps in the database into the flags and the menus' checks.</summary>
    Private Sub ReadOptions()
        ' Only the first row is read. If the table has no rows, the flags keep whatever values
        ' they already had.
        Dim reader As SqlCeDataReader = New SqlCeCommand("SELECT * FROM options", SuDokuConnection).ExecuteReader()
        If reader.Read() Then
            ' Only the text "1" counts as True; any other stored value counts as False.
            ProgramSettings.TimerIsStopped = CStr(reader("opt2")) = "1"
            ProgramSettings.GameFinishedSuDokuComplete = CStr(reader("opt15")) = "1"
            ProgramSettings.ShowLandscapeWarning = CStr(reader("opt55")) = "1"
            ProgramSettings.TimerShowsDays = CStr(reader("opt73")) = "1"
            ProgramSettings.HintControlsSoundOn = CStr(reader("opt77")) = "1"
            SoundOnStartup = CStr(reader("opt78")) = "1"
            ProgramSettings.GamesCompleted0 = CInt(reader("opt60"))
            ProgramSettings.GamesCompleted1 = CInt(reader("opt61"))
            ProgramSettings.GamesCompleted2 = CInt(reader("opt62"))
            ProgramSettings.GamesCompleted3 = CInt(reader("opt63"))
            ProgramSettings.GamesCompleted4 = CInt(reader("opt64"))
            ProgramSettings.GamesCompleted5 = CInt(reader("opt65"))
        End If
        ' The reader is closed here, before anything else uses the connection.
        reader.Close()
        ' These three flags go the other way: they are taken from the menus' checked states, not
        ' from the database.
        ProgramSettings.SoundsOn = mnuSoundsOnOrOff.Checked
        ProgramSettings.ShowTimer = mnuShowTimer.Checked
        ProgramSettings.ClearRequiresConfirmation = mnuRequireConfimation.Checked
        mnuTimerShowsDays.Checked = ProgramSettings.TimerShowsDays
        mnuHintControlsSound.Checked = ProgramSettings.HintControlsSoundOn
        ' The menu item is checked only when the tap-and-hold timer interval is exactly 30.
        mnuTapnHoldFast.Checked = timTapAndHold.Interval = 30
        mnuStartupSound.Checked = SoundOnStartup
        mnuBacklightAlwaysOn.Checked = Backlight.IsAlwaysOn()
        mnuSymANDAsym.Checked = True
    End Sub

    ''' <summary>A time in seconds as hours, minutes and seconds.</summary>
    Private Function FormatSeconds(ByVal seconds As Double) As String
        ' Seconds are rounded to a whole number before formatting, so 3725.4 gives "01:02:05";
        ' values of a day or more include a day count, such as "1.02:03:04".
        Return TimeSpan.FromSeconds(Math.Round(seconds)).ToString()
    End Function

    ''' <summary>Seconds from 1 January 1970 to the given date.</summary>
    Private Function DatetoTimeFormat(ByVal sDate As String) As Double
        ' Example: "2 January 1970" gives 86400.
        Return (CDate(sDate) - New DateTime(1970, 1, 1)).TotalSeconds
    End Function

    ''' <summary>The registration code this device needs, derived from its serial.</summary>
    Private Function HashIt() As String
        Dim serial As String = DeviceSerial()
        ' The hash starts at 17, and for each character it is multiplied by 31 and the character
        ' code is added. The mask keeps 28 bits, so the result is at most seven hex digits, with
        ' no leading zeros.
        Dim hash As Long = 17
        For Each c As Char In serial
            hash = (hash * 31 + AscW(c)) And &HFFFFFFFL
        Next
        Return Hex(hash)
    End Function

    ''' <summary>The device serial, from the device-id request of KernelIoControl.</summary>
    Private Function DeviceSerial() As String
        ' FOUR BYTES: THE EIGHT DIGITS LBLSERIAL IS MADE FOR
        Dim buffer(3) As Byte
        Dim returned As Integer
        ' The result is written into buffer, and returned gives the number of bytes actually
        ' filled.
        KernelIoControl(&H1010054, IntPtr.Zero, 0, buffer, 4, returned)
        ' Each returned byte becomes two hex digits with the dashes removed, so four bytes give
        ' eight characters.
        Return BitConverter.ToString(buffer, 0, returned).Replace("-", "")
    End Function

#End Region

End Class
