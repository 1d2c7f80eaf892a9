''' <summary>The hint menu, the Wizard and the playback of hint steps, on faces with known positions.</summary>
Public Class HintTests

    ''' <summary>Face 0 becomes the position (rows of nine, "." empty, the numbers given), shown flat.</summary>
    Private Shared Function StartOn(ByVal ParamArray rows() As String) As SuDokuC
        Dim form As SuDokuC = Start()
        Dim cells As Integer(,,) = GetValue(form, "gnCell")
        Dim fixedCells As Byte(,,) = GetValue(form, "gbCaFixedNumber")
        Dim givens As Byte(,,) = GetValue(form, "gbCaOriginalNumber")
        For y As Integer = 1 To 9
            For x As Integer = 1 To 9
                ' A "." gives 0, and a digit character minus 48 gives its value, so '7' becomes 7.
                ' The string index is x and the row index is y.
                Dim value As Integer = If(rows(y - 1)(x - 1) = "."c, 0, AscW(rows(y - 1)(x - 1)) - 48)
                cells(0, x, y) = value
                ' The position is written as face 0's original numbers too, and only non-zero
                ' cells are marked fixed, so hint searches see these numbers as givens.
                givens(0, x, y) = CByte(value)
                fixedCells(0, x, y) = CByte(If(value > 0, 1, 0))
            Next
        Next
        ' Switches to the flat view of the face before any hint is chosen.
        Raise(form.picNavigation, "OnClick", EventArgs.Empty)
        Return form
    End Function

    Private Shared Sub Choose(ByVal form As SuDokuC, ByVal item As Integer)
        ' MenuSetMain is indexed by position, so each test picks a hint technique by its number in
        ' that list, for example 46, 35, 32 or 40.
        CType(GetValue(form, "MenuSetMain")(item), MenuItem).PerformClick()
    End Sub

    Private Shared Function Steps(ByVal form As SuDokuC) As Flash()
        Dim all() As Flash = GetValue(form, "HintArray")
        ' Slot 0 of HintArray is skipped. Steps are slots 1 through intHintsArraySize, so a size
        ' of 3 returns slots 1, 2 and 3.
        Return all.Skip(1).Take(GetValue(form, "intHintsArraySize")).ToArray()
    End Function

    ''' <summary>The cells of a step as "x,y:digits" (the highlighted ones), with the face each is on.</summary>
    Private Shared Function Cells(ByVal hint As Flash) As String()
        Dim found As New List(Of String)
        For n As Integer = 1 To 8
            ' Reads the Flash fields by name through reflection. Only the coordinate slots 1 to 8
            ' whose _On flag is set are listed, in slot order.
            If CBool(GetType(Flash).GetField("Coord" & n & "_On").GetValue(hint)) Then
                ' The highlighted candidates are joined in ascending order, so a cell with 1, 2, 3
                ' and 4 lit gives "1234".
                Dim digits As String = String.Concat(Enumerable.Range(1, 9).Where(Function(d) CBool(GetType(Flash).GetField("Coord" & n & "_Cand" & d & "_Highlighted").GetValue(hint))))
                ' Every listed cell must lie on face 0, the face the position was written to.
                Assert.Equal(0, GetType(Flash).GetField("Coord" & n & "_Side").GetValue(hint))
                found.Add(GetType(Flash).GetField("Coord" & n & "_X").GetValue(hint) & "," & GetType(Flash).GetField("Coord" & n & "_Y").GetValue(hint) & ":" & digits)
            End If
        Next
        Return found.ToArray()
    End Function

    ''' <summary>
    ''' Columns 3 and 6 hold 1 to 4 lower down, and block 3 holds them in rows 2 and 3. This leaves
    ''' 1 to 4 in row 1 only at columns 1, 2, 4 and 5.
    ''' </summary>
    Private Shared ReadOnly QuadPosition() As String = {".........", "......123", "......4..", "..1..2...", "..2..3...", "..3..1...", "..4......", ".....4...", "........."}
    ''' <summary>
    ''' Blocks 2 and 3 each hold 1, 2 and 3 in rows 2 and 3, so row 1 can place those digits only in
    ''' columns 1 to 3.
    ''' </summary>
    Private Shared ReadOnly TriplePosition() As String = {".........", "...12.3..", ".....3.12", ".........", ".........", ".........", ".........", ".........", "........."}
    ''' <summary>
    ''' Rows 1 and 5 each lack only 1 and 9, in columns 1 and 5. The 1s of those rows form the
    ''' X-wing corners.
    ''' </summary>
    Private Shared ReadOnly XWingPosition() As String = {".234.5678", ".........", ".........", ".........", ".345.6782", ".........", ".........", ".........", "........."}

    <Fact>
    Public Sub HiddenQuadrupletsRecordOneStepWithItsFourCellsAndDigitsAndPlayIt()
        Dim form As SuDokuC = StartOn(QuadPosition)
        Choose(form, 46)
        Assert.Equal(1, Steps(form).Length)
        ' The cells are sorted before comparing, so the order the quad's cells were recorded in
        ' does not matter here.
        Assert.Equal({"1,1:1234", "2,1:1234", "4,1:1234", "5,1:1234"}, Cells(Steps(form)(0)).OrderBy(Function(c) c))
        ' The recorded step starts playing at once, and using it marks the game as hinted.
        Assert.True(form.timFlashHint.Enabled)
        Assert.True(GetValue(form, "ProgramSettings").UsedAHintInThisGame)
    End Sub

    <Fact>
    Public Sub HiddenTripletsGoThroughTheTripleSearchOf12()
        Dim form As SuDokuC = StartOn(TriplePosition)
        Choose(form, 35)
        Assert.Equal({"1,1:123", "2,1:123", "3,1:123"}, Cells(Steps(form)(0)))
    End Sub

    <Fact>
    Public Sub NakedTwinsRecordThePairAndTheCellsThatLoseItsDigits()
        Dim form As SuDokuC = StartOn("..3456789", ".........", ".........", ".........", ".........", ".........", ".........", ".........", ".........")
        Choose(form, 32)
        Assert.Equal(1, Steps(form).Length)
        Dim found() As String = Cells(Steps(form)(0))
        ' Row 1 lacks only 1 and 2 at columns 1 and 2, so the pair comes first. The cells losing
        ' those digits follow, such as (1,2) in the same block.
        Assert.Equal({"1,1:12", "2,1:12"}, found.Take(2))
        Assert.Contains("1,2:12", found)
    End Sub

    <Fact>
    Public Sub AnXWingAfterNakedTwinsRecordsOnlyItsCornersInPlaybackOrderAndATechniqueThatFindsNothingSaysSoAndShowsTheClock()
        Dim form As SuDokuC = StartOn(XWingPosition)
        ' THE TWINS' FIRST STEP HAS EIGHT CELLS: NONE OF THEM STAYS IN THE X-WING'S
        Choose(form, 32)
        Assert.Equal(8, Cells(Steps(form)(0)).Length)
        Choose(form, 40)
        ' Unlike the quad test, the order here is checked: it is the order the corners are played
        ' back in.
        Assert.Equal({"1,1:1", "5,1:1", "1,5:1", "5,5:1"}, Cells(Steps(form)(0)))
        Assert.True(Steps(form)(0).IsAnXWing)
        ' While a hint plays, the clock text is empty.
        Assert.Equal("", GetValue(form, "Timertxt"))

        Choose(form, 41)
        Assert.Equal("No Swordfish found on this face.", TestMsgBox.Prompts.Last())
        Assert.False(form.timFlashHint.Enabled)
        ' With nothing found, no playback starts and the clock text comes back.
        Assert.NotEqual("", GetValue(form, "Timertxt"))
    End Sub

    <Fact>
    Public Sub PossibleValuesOfTheSelectedCellLeaveTheNumbersAndCloseTheKeypad()
        Dim form As SuDokuC = StartOn(XWingPosition)
        ' CELL (1,2) SELECTED WITH A TAP, WHICH OPENS THE KEYPAD; CELL (6,5) HOLDS A 6
        Raise(form.picSuDokuGrid, "OnMouseDown", Tap(14, 40))
        Raise(form.picSuDokuGrid, "OnMouseUp", Tap(14, 40))
        Assert.True(form.picNewKeypad.Visible)
        Choose(form, 2)
        Assert.False(form.picNewKeypad.Visible)
        Dim grid As Bitmap = form.picSuDokuGrid.Image
        ' Cell (6,5) starts at x = 5*26 + 1 + 1 = 132 and y = 4*26 + 1 + 1 = 106. A pixel with a
        ' low red channel inside its 26 by 26 square means its 6 is still drawn.
        Assert.True(Enumerable.Range(0, 26 * 26).Any(Function(i) grid.GetPixel(132 + i Mod 26, 106 + i \ 26).R < 100))
    End Sub

    <Fact>
    Public Sub PossibleCellsAreOutlinedAndImpossibleCellsCrossed()
        Dim form As SuDokuC = StartOn(XWingPosition)
        Dim grid As Bitmap
        ' CELL (1,1) CAN'T TAKE 2 (ITS ROW HAS ONE), CELL (5,3) CAN
        Choose(form, 11)
        grid = form.picSuDokuGrid.Image
        ' Pixel (106,60) is on the left edge of cell (5,3), whose left is 106 and top 53, so a red
        ' pixel there is its outline.
        Assert.Equal(Color.Red.ToArgb(), grid.GetPixel(106, 60).ToArgb())
        Assert.NotEqual(Color.Red.ToArgb(), grid.GetPixel(1 + 12 + 1, 1 + 12 + 1).ToArgb())
        ' The impossible-cells choice crosses cell (1,1), so a pixel near its centre turns red,
        ' while the centre of (5,3) stays uncrossed.
        Choose(form, 21)
        grid = form.picSuDokuGrid.Image
        Assert.Equal(Color.Red.ToArgb(), grid.GetPixel(1 + 12 + 1, 1 + 12 + 1).ToArgb())
        Assert.NotEqual(Color.Red.ToArgb(), grid.GetPixel(106 + 14, 53 + 14).ToArgb())
    End Sub

    <Fact>
    Public Sub WrongValuesAreCrossedAndCalculateCandidatesWritesTheMarks()
        Dim form As SuDokuC = Start()
        Raise(form.complete, "OnClick", EventArgs.Empty)
        form.timSolvedIt.Enabled = False
        Raise(form.picNavigation, "OnClick", EventArgs.Empty)
        Dim cells As Integer(,,) = GetValue(form, "gnCell")
        Dim fixedCells As Byte(,,) = GetValue(form, "gbCaFixedNumber")
        Dim x As Integer = Enumerable.Range(1, 9).First(Function(i) fixedCells(0, i, 1) = 0)
        ' Mod 9 + 1 always gives a different digit from 1 to 9, for example 4 becomes 5 and 9
        ' becomes 1, so the cell is surely wrong.
        cells(0, x, 1) = cells(0, x, 1) Mod 9 + 1
        Choose(form, 7)
        Dim grid As Bitmap = form.picSuDokuGrid.Image
        Dim left As Integer = (x - 1) * 26 + 1 + (x - 1) \ 3
        ' Row 1 starts at pixel 1, so y = 14 is the cell's centre, as is left + 13.
        Assert.Equal(Color.Red.ToArgb(), grid.GetPixel(left + 13, 14).ToArgb())

        cells(0, x, 1) = 0
        ' With every other cell filled, calculating candidates can leave just the solution digit
        ' in the emptied cell.
        Choose(form, 37)
        Dim marks As Byte(,,,) = GetValue(form, "gbCandidateColor")
        Dim open As New List(Of Integer)
        For digit As Integer = 1 To 9
            If marks(0, x, 1, digit) = 1 Then open.Add(digit)
        Next
        Assert.Equal(New List(Of Integer) From {CType(Run(form, "FaceSolution", 0), Integer())(x - 1)}, open)
        ' A filled cell of the same row gets no mark for digit 1.
        Assert.Equal(CByte(0), marks(0, Enumerable.Range(1, 9).First(Function(i) i <> x), 1, 1))
    End Sub

    <Fact>
    Public Sub TheWizardPlaysTheFirstTechniqueAndNextAndPreviousWrapAround()
        Dim form As SuDokuC = StartOn(TriplePosition)
        Raise(form.ToolBar1, "OnButtonClick", New ToolBarButtonClickEventArgs(form.mnuWizard))
        Assert.StartsWith("Try ", TestMsgBox.Prompts.Last())
        Dim size As Integer = GetValue(form, "intHintsArraySize")
        Assert.True(size > 1)
        ' The first tick of the flash timer sets the playback pointer to step 1.
        Raise(form.timFlashHint, "OnTick", EventArgs.Empty)
        Assert.Equal(1, GetValue(form, "intPointerNum"))
        ' A tap at x = 75 on the info bar steps back, and from step 1 it wraps to the last step.
        Raise(form.picInfo, "OnMouseDown", Tap(75, 10))
        Assert.Equal(size, GetValue(form, "intPointerNum"))
        ' A tap at x = 95 steps forward, and from the last step it wraps to step 1.
        Raise(form.picInfo, "OnMouseDown", Tap(95, 10))
        Assert.Equal(1, GetValue(form, "intPointerNum"))
        ' A tap at x = 50 ends the playback, which stops the flashing, brings the clock back and
        ' stores opt26 as "1".
        Raise(form.picInfo, "OnMouseDown", Tap(50, 10))
        Assert.False(form.timFlashHint.Enabled)
        Assert.NotEqual("", GetValue(form, "Timertxt"))
        Assert.Equal("1", Stored(form, "SELECT opt26 FROM options"))
    End Sub
End Class
