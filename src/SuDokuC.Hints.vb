''' <summary>
''' The hint menu (LoadHintMenu) and the Wizard on the current face, the techniques that record their steps,
''' and the playback of the steps on the grid.
''' </summary>
Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

    Private ReadOnly TechniqueNames() As String = {"Naked Singles", "Hidden Singles", "Naked Twins", "Hidden Twins", "Naked Triplets", "Hidden Triplets", "Naked Quadruplets", "Hidden Quadruplets", "X-Wings", "Swordfish", "Jellyfish"}

#Region "Candidates, units and steps"

    ''' <summary>The digits still open in an empty cell of a face (none in a filled one).</summary>
    Private Function OpenDigits(ByVal face As Integer, ByVal x As Integer, ByVal y As Integer) As List(Of Integer)
        OpenDigits = New List(Of Integer)
        If gnCell(face, x, y) > 0 Then Exit Function
        UpdateCandidates(face, x, y)
        For digit As Integer = 1 To 9
            If Not Deadnumber(digit) Then OpenDigits.Add(digit)
        Next
    End Function

    ''' <summary>The cells of unit 0 to 26: the rows, the columns, then the boxes.</summary>
    Private Function UnitCells(ByVal unit As Integer) As Point()
        Dim cells(8) As Point
        For k As Integer = 0 To 8
            Select Case unit \ 9
                Case 0 : cells(k) = New Point(k + 1, unit + 1)
                Case 1 : cells(k) = New Point(unit - 8, k + 1)
                Case Else : cells(k) = New Point(((unit - 18) Mod 3) * 3 + k Mod 3 + 1, ((unit - 18) \ 3) * 3 + k \ 3 + 1)
            End Select
        Next
        Return cells
    End Function

    ''' <summary>Every choice of size items from the list, in order.</summary>
    Private Function Choices(ByVal items As List(Of Integer), ByVal size As Integer) As List(Of List(Of Integer))
        Choices = New List(Of List(Of Integer))
        If size = 0 Then
            Choices.Add(New List(Of Integer))
            Exit Function
        End If
        For i As Integer = 0 To items.Count - size
            For Each rest As List(Of Integer) In Choices(items.GetRange(i + 1, items.Count - i - 1), size - 1)
                rest.Insert(0, items(i))
                Choices.Add(rest)
            Next
        Next
    End Function

    ''' <summary>Cell n (1 to 8) of the newest step: its place, its background and its digits shown in red.</summary>
    Private Sub SetStepCell(ByVal n As Integer, ByVal x As Integer, ByVal y As Integer, ByVal colour As String, ByVal digits As IEnumerable(Of Integer))
        If n > 8 Then Exit Sub
        Dim stepShown As ValueType = HintArray(intHintsArraySize)
        Dim prefix As String = "Coord" & n & "_"
        GetType(Flash).GetField(prefix & "On").SetValue(stepShown, True)
        GetType(Flash).GetField(prefix & "X").SetValue(stepShown, x)
        GetType(Flash).GetField(prefix & "Y").SetValue(stepShown, y)
        GetType(Flash).GetField(prefix & "BackgroundColor").SetValue(stepShown, colour)
        For Each digit As Integer In digits
            GetType(Flash).GetField(prefix & "Cand" & digit & "_Highlighted").SetValue(stepShown, True)
        Next
        HintArray(intHintsArraySize) = CType(stepShown, Flash)
    End Sub

    ''' <summary>The solution of a face from its givens.</summary>
    Private Function FaceSolution(ByVal face As Integer) As Integer()
        Dim cells(80) As Integer
        For i As Integer = 0 To 80
            cells(i) = gbCaOriginalNumber(face, i Mod 9 + 1, i \ 9 + 1)
        Next
        CountSolutions(cells, 1)
        Return SolvedCells
    End Function

#End Region

#Region "The techniques"

    ''' <summary>
    ''' Naked subsets of a size (1 singles, 2 twins, 3 triplets, 4 quadruplets): that many empty cells
    ''' of a unit holding that many digits between them, which the unit's other cells lose. With
    ''' showSteps each is a step: the subset blue, the cells that lose a digit yellow.
    ''' </summary>
    Private Function NakedSubsets(ByVal face As Integer, ByVal size As Integer, ByVal showSteps As Boolean) As Boolean
        Dim seen As New HashSet(Of String)
        For unit As Integer = 0 To 26
            Dim cells() As Point = UnitCells(unit)
            Dim digitsOf() As List(Of Integer) = Array.ConvertAll(cells, Function(c) OpenDigits(face, c.X, c.Y))
            Dim open As List(Of Integer) = Enumerable.Range(0, 9).Where(Function(k) gnCell(face, cells(k).X, cells(k).Y) = 0).ToList()
            For Each subset As List(Of Integer) In Choices(open, size)
                Dim digits As List(Of Integer) = subset.SelectMany(Function(k) digitsOf(k)).Distinct().ToList()
                If digits.Count <> size Then Continue For
                Dim losers As List(Of Integer) = open.Where(Function(k) Not subset.Contains(k) AndAlso digitsOf(k).Intersect(digits).Any()).ToList()
                If size > 1 And losers.Count = 0 Then Continue For
                If Not seen.Add(String.Join(";", subset.Select(Function(k) cells(k).ToString()))) Then Continue For
                If Not showSteps Then Return True
                NakedSubsets = True
                NewHintStep(face)
                Dim n As Integer = 0
                For Each k As Integer In subset.Concat(losers)
                    n += 1
                    SetStepCell(n, cells(k).X, cells(k).Y, If(subset.Contains(k), "Blue", "Yellow"), digitsOf(k).Intersect(digits))
                Next
            Next
        Next
    End Function

    ''' <summary>
    ''' Hidden subsets of a size (1 singles, 2 twins): that many digits of a unit that can go only in
    ''' that many cells, at least one of which holds another digit. Each is a step, its cells green.
    ''' </summary>
    Private Function HiddenSubsets(ByVal face As Integer, ByVal size As Integer, ByVal showSteps As Boolean) As Boolean
        For unit As Integer = 0 To 26
            Dim cells() As Point = UnitCells(unit)
            Dim digitsOf() As List(Of Integer) = Array.ConvertAll(cells, Function(c) OpenDigits(face, c.X, c.Y))
            Dim open As List(Of Integer) = Enumerable.Range(0, 9).Where(Function(k) gnCell(face, cells(k).X, cells(k).Y) = 0).ToList()
            Dim unitDigits As List(Of Integer) = open.SelectMany(Function(k) digitsOf(k)).Distinct().OrderBy(Function(d) d).ToList()
            For Each digits As List(Of Integer) In Choices(unitDigits, size)
                Dim places As List(Of Integer) = open.Where(Function(k) digitsOf(k).Intersect(digits).Any()).ToList()
                If places.Count <> size OrElse Not places.Any(Function(k) digitsOf(k).Except(digits).Any()) Then Continue For
                If Not showSteps Then Return True
                HiddenSubsets = True
                NewHintStep(face)
                For n As Integer = 1 To places.Count
                    SetStepCell(n, cells(places(n - 1)).X, cells(places(n - 1)).Y, "Green", digitsOf(places(n - 1)).Intersect(digits))
                Next
            Next
        Next
    End Function

    ''' <summary>
    ''' Fish of a size (2 X-wing, 3 Swordfish, 4 Jellyfish): a digit whose places in that many rows lie
    ''' in that many columns (or the other way round), which the other rows lose. Each is a step, its
    ''' cells blue (the first eight); an X-wing's four corners in the order the playback crosses them.
    ''' </summary>
    Private Function Fish(ByVal face As Integer, ByVal size As Integer, ByVal showSteps As Boolean) As Boolean
        For digit As Integer = 1 To 9
            For Each byRows As Boolean In {True, False}
                Dim places(9) As List(Of Integer)
                Dim lines As New List(Of Integer)
                For line As Integer = 1 To 9
                    places(line) = New List(Of Integer)
                    For across As Integer = 1 To 9
                        If OpenDigits(face, If(byRows, across, line), If(byRows, line, across)).Contains(digit) Then places(line).Add(across)
                    Next
                    If places(line).Count >= 2 And places(line).Count <= size Then lines.Add(line)
                Next
                For Each chosen As List(Of Integer) In Choices(lines, size)
                    Dim crossing As List(Of Integer) = chosen.SelectMany(Function(line) places(line)).Distinct().OrderBy(Function(c) c).ToList()
                    If crossing.Count <> size OrElse Not Enumerable.Range(1, 9).Any(Function(line) Not chosen.Contains(line) AndAlso places(line).Intersect(crossing).Any()) Then Continue For
                    If Not showSteps Then Return True
                    Fish = True
                    NewHintStep(face)
                    HintArray(intHintsArraySize).IsAnXWing = size = 2
                    Dim n As Integer = 0
                    For Each line As Integer In chosen
                        For Each across As Integer In crossing
                            If places(line).Contains(across) Then
                                n += 1
                                SetStepCell(n, If(byRows, across, line), If(byRows, line, across), "Blue", {digit})
                            End If
                        Next
                    Next
                Next
            Next
        Next
    End Function

    ''' <summary>Technique n of TechniqueNames on a face; the two of 12 and 14 among them.</summary>
    Private Function RunTechnique(ByVal index As Integer, ByVal face As Integer, ByVal showSteps As Boolean) As Boolean
        Select Case index
            Case 5 : Return FindHiddenTriples(face, showSteps)
            Case 7 : Return FindHiddenQuads(face, showSteps)
            Case 8, 9, 10 : Return Fish(face, index - 6, showSteps)
            Case Else
                If index Mod 2 = 0 Then Return NakedSubsets(face, index \ 2 + 1, showSteps)
                Return HiddenSubsets(face, index \ 2 + 1, showSteps)
        End Select
    End Function

    ''' <summary>A hint was used in this game (kept in opt26); a hint that finds nothing says so and the bar shows the clock.</summary>
    Private Sub HintResult(ByVal found As Boolean, ByVal what As String)
        ProgramSettings.UsedAHintInThisGame = True
        ExecuteSQLCommand("UPDATE options SET opt26 = '1'")
        picSuDokuGrid.Image = bmPicSuDokuGrid
        picSuDokuGrid.Refresh()
        If found Then Exit Sub
        timFlashHint.Enabled = False
        strCustomHint = "STOP"
        ShowCurrentHint()
        ProgramSettings.DeactivateCausedByMessageBox = True
        MsgBox("No " & what & " found on this face.", MsgBoxStyle.Information, "Hint")
        ProgramSettings.DeactivateCausedByMessageBox = False
    End Sub

    ''' <summary>A technique's steps on the current face, played on the grid; or a message that there are none.</summary>
    Private Sub ShowTechnique(ByVal index As Integer)
        timFlashHint.Enabled = False
        intHintsArraySize = 0
        Dim found As Boolean = RunTechnique(index, gnGridNumber, True)
        RedrawGrid()
        HintResult(found, TechniqueNames(index))
        If Not found Then Exit Sub
        If myPen Is Nothing Then myPen = New Pen(Color.Red, 2)
        blnXWingsExist = bSameGridOrDifferent
        intXwingColor = gnGridNumber
        SetupTimerAndCustomHintVars()
        UpdateStatusDisplay()
    End Sub

    ''' <summary>Suggest a Technique: the techniques in order, silently; the first that finds one is named.</summary>
    Private Function SuggestTechnique() As Integer
        For index As Integer = 0 To TechniqueNames.Length - 1
            If RunTechnique(index, gnGridNumber, False) Then
                RedrawGrid()
                HintResult(True, "")
                ProgramSettings.DeactivateCausedByMessageBox = True
                MsgBox("Try " & TechniqueNames(index) & ".", MsgBoxStyle.Information, "Suggest a Technique")
                ProgramSettings.DeactivateCausedByMessageBox = False
                Return index
            End If
        Next
        RedrawGrid()
        HintResult(False, "technique")
        Return -1
    End Function

#End Region

#Region "The hint menu's items"

    ''' <summary>Possible Cells (outlined) or Impossible Cells (crossed) of a digit on the current face.</summary>
    Private Sub ShowCellsOfDigit(ByVal digit As Integer, ByVal possible As Boolean)
        Dim face As Integer = gnGridNumber
        Dim found As Boolean
        RedrawGrid()
        For box As Integer = 1 To 9
            If possible AndAlso CountPossibleCellsInBox(face, digit, box) > 0 Then found = True
        Next
        For x As Integer = 1 To 9
            For y As Integer = 1 To 9
                If gnCell(face, x, y) = 0 Then
                    UpdateCandidates(face, x, y)
                    If possible And Not Deadnumber(digit) Then DrawCubeCellOutline(face, x, y, x, y, penHighlight, False)
                    If Not possible And Deadnumber(digit) Then
                        DrawX(face, x, y, "Red")
                        found = True
                    End If
                End If
            Next
        Next
        HintResult(found, If(possible, "possible", "impossible") & " cells for " & digit)
    End Sub

    ''' <summary>Duplicate Box/Row/Col (the units outlined) or Duplicate Values (the cells outlined): a number twice in a unit.</summary>
    Private Sub ShowDuplicates(ByVal units As Boolean)
        Dim face As Integer = gnGridNumber
        Dim found As Boolean
        RedrawGrid()
        For unit As Integer = 0 To 26
            Dim cells() As Point = UnitCells(unit)
            For Each one As Point In cells
                For Each other As Point In cells
                    If one <> other AndAlso gnCell(face, one.X, one.Y) > 0 AndAlso gnCell(face, one.X, one.Y) = gnCell(face, other.X, other.Y) Then
                        found = True
                        If units Then
                            DrawCubeCellOutline(face, cells(0).X, cells(0).Y, cells(8).X, cells(8).Y, penHighlight, False)
                        Else
                            DrawCubeCellOutline(face, one.X, one.Y, one.X, one.Y, penHighlight, False)
                        End If
                    End If
                Next
            Next
        Next
        HintResult(found, "duplicates")
    End Sub

    ''' <summary>The empty cell of the current face with the fewest digits open (X = 0 when the face is full).</summary>
    Private Function SuggestedCell() As Point
        Dim fewest As Integer = 10
        For x As Integer = 1 To 9
            For y As Integer = 1 To 9
                Dim open As Integer = OpenDigits(gnGridNumber, x, y).Count
                If gnCell(gnGridNumber, x, y) = 0 AndAlso open < fewest Then
                    fewest = open
                    SuggestedCell = New Point(x, y)
                End If
            Next
        Next
    End Function

    ''' <summary>The candidate marks of the current face's empty cells become the digits still open there.</summary>
    Private Sub CheckAutocompleteCandidates()
        For x As Integer = 1 To 9
            For y As Integer = 1 To 9
                Dim open As List(Of Integer) = OpenDigits(gnGridNumber, x, y)
                For digit As Integer = 1 To 9
                    SetCandidateColor(gnGridNumber, x, y, digit, CByte(If(open.Contains(digit), 1, 0)))
                Next
            Next
        Next
    End Sub

    ''' <summary>Possible Values: the selected cell's row, column, box and open digits.</summary>
    Private Sub PossibleValues_Click(ByVal sender As Object, ByVal e As EventArgs)
        picNewKeypad.Visible = False
        HighlightCell(gnGridx, gnGridy)
        DrawFlatContents(False)
        HintResult(True, "")
    End Sub

    Private Sub DuplicateBoxRowCol_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowDuplicates(True)
    End Sub

    Private Sub DuplicateValues_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowDuplicates(False)
    End Sub

    ''' <summary>Wrong Values: the numbers entered that differ from the face's solution, crossed.</summary>
    Private Sub WrongValues_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim solution() As Integer = FaceSolution(gnGridNumber)
        Dim found As Boolean
        RedrawGrid()
        For i As Integer = 0 To 80
            If gnCell(gnGridNumber, i Mod 9 + 1, i \ 9 + 1) > 0 AndAlso gnCell(gnGridNumber, i Mod 9 + 1, i \ 9 + 1) <> solution(i) Then
                DrawX(gnGridNumber, i Mod 9 + 1, i \ 9 + 1, "Red")
                found = True
            End If
        Next
        HintResult(found, "wrong values")
    End Sub

    ''' <summary>Suggest a Cell: the empty cell with the fewest digits open, outlined.</summary>
    Private Sub SuggestACell_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim cell As Point = SuggestedCell()
        RedrawGrid()
        If cell.X > 0 Then DrawCubeCellOutline(gnGridNumber, cell.X, cell.Y, cell.X, cell.Y, penHighlight, False)
        HintResult(cell.X > 0, "empty cell")
    End Sub

    ''' <summary>Suggest a Value: the number the suggested cell takes in the face's solution.</summary>
    Private Sub SuggestAValue_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim cell As Point = SuggestedCell()
        HintResult(cell.X > 0, "empty cell")
        If cell.X = 0 Then Exit Sub
        ProgramSettings.DeactivateCausedByMessageBox = True
        MsgBox("Try " & FaceSolution(gnGridNumber)((cell.Y - 1) * 9 + cell.X - 1) & " in column " & cell.X & ", row " & cell.Y & ".", MsgBoxStyle.Information, "Suggest a Value")
        ProgramSettings.DeactivateCausedByMessageBox = False
    End Sub

    ''' <summary>Show Candidates: the digits open in each empty cell, drawn without changing the marks.</summary>
    Private Sub ShowCandidates_Click(ByVal sender As Object, ByVal e As EventArgs)
        RedrawGrid()
        For x As Integer = 1 To 9
            For y As Integer = 1 To 9
                For Each digit As Integer In OpenDigits(gnGridNumber, x, y)
                    DrawCandidate(gnGridNumber, digit, x, y, "Blue")
                Next
            Next
        Next
        HintResult(True, "")
    End Sub

    ''' <summary>Calculate Candidates: the marks written, after an undo snapshot.</summary>
    Private Sub CalculateCandidates_Click(ByVal sender As Object, ByVal e As EventArgs)
        UndoSet("CANDIDATE")
        CheckAutocompleteCandidates()
        FlagMake()
        RedrawGrid()
        HintResult(True, "")
    End Sub

    ''' <summary>Auto Candidates: while checked, the marks are kept current.</summary>
    Private Sub AutoCandidates_Click(ByVal sender As Object, ByVal e As EventArgs)
        MenuSetMain(44).Checked = Not MenuSetMain(44).Checked
        ProgramSettings.AutocompleteCandidates = MenuSetMain(44).Checked
        If MenuSetMain(44).Checked Then
            CheckAutocompleteCandidates()
            FlagMake()
            RedrawGrid()
        End If
        HintResult(True, "")
    End Sub

    Private Sub SuggestATechnique_Click(ByVal sender As Object, ByVal e As EventArgs)
        SuggestTechnique()
    End Sub

    Private Sub HighlightSingles_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowTechnique(0)
    End Sub

    Private Sub HighlightHiddenSingles_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowTechnique(1)
    End Sub

    Private Sub HighlightTwins_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowTechnique(2)
    End Sub

    Private Sub HighlightHiddenTwins_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowTechnique(3)
    End Sub

    Private Sub HighlightTriplets_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowTechnique(4)
    End Sub

    Private Sub HighlightHiddenTriplets_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowTechnique(5)
    End Sub

    Private Sub HighlightQuadruplets_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowTechnique(6)
    End Sub

    Private Sub HighlightHiddenQuadruplets_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowTechnique(7)
    End Sub

    Private Sub HighlightXWings_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowTechnique(8)
    End Sub

    Private Sub HighlightSwordfish_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowTechnique(9)
    End Sub

    Private Sub HighlightJellyfish_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowTechnique(10)
    End Sub

    Private Sub PossibleCells1_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(1, True)
    End Sub

    Private Sub ImpossibleCells1_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(1, False)
    End Sub

    Private Sub PossibleCells2_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(2, True)
    End Sub

    Private Sub ImpossibleCells2_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(2, False)
    End Sub

    Private Sub PossibleCells3_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(3, True)
    End Sub

    Private Sub ImpossibleCells3_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(3, False)
    End Sub

    Private Sub PossibleCells4_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(4, True)
    End Sub

    Private Sub ImpossibleCells4_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(4, False)
    End Sub

    Private Sub PossibleCells5_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(5, True)
    End Sub

    Private Sub ImpossibleCells5_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(5, False)
    End Sub

    Private Sub PossibleCells6_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(6, True)
    End Sub

    Private Sub ImpossibleCells6_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(6, False)
    End Sub

    Private Sub PossibleCells7_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(7, True)
    End Sub

    Private Sub ImpossibleCells7_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(7, False)
    End Sub

    Private Sub PossibleCells8_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(8, True)
    End Sub

    Private Sub ImpossibleCells8_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(8, False)
    End Sub

    Private Sub PossibleCells9_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(9, True)
    End Sub

    Private Sub ImpossibleCells9_Click(ByVal sender As Object, ByVal e As EventArgs)
        ShowCellsOfDigit(9, False)
    End Sub

#End Region

#Region "Playback"

    Private Sub DrawSudokuPicture(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer, ByVal colour As Color)
        Using pen As New Pen(Color.FromArgb(96, colour))
            DrawCubeCellOutline(plane, x, y, x, y, pen, True)
        End Using
    End Sub

    Private Sub DrawSudokuPictureBlue(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer)
        DrawSudokuPicture(plane, x, y, Color.Blue)
    End Sub

    Private Sub DrawSudokuPictureOrange(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer)
        DrawSudokuPicture(plane, x, y, Color.Orange)
    End Sub

    Private Sub DrawSudokuPictureYellow(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer)
        DrawSudokuPicture(plane, x, y, Color.Yellow)
    End Sub

    Private Sub DrawSudokuPictureGreen(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer)
        DrawSudokuPicture(plane, x, y, Color.Green)
    End Sub

    ''' <summary>The cells of the faces shown that hold this cell's number, outlined.</summary>
    Private Sub HighlightSameValueAllGrids(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer)
        If gnCell(plane, x, y) = 0 Then Exit Sub
        For face As Integer = 0 To 2
            For cx As Integer = 1 To 9
                For cy As Integer = 1 To 9
                    If (bSameGridOrDifferent Or face = gnGridNumber) AndAlso gnCell(face, cx, cy) = gnCell(plane, x, y) Then DrawCubeCellOutline(face, cx, cy, cx, cy, Pens.Gray, False)
                Next
            Next
        Next
    End Sub

    Private Sub HighlightCellBorder(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer)
        DrawCubeCellOutline(plane, x, y, x, y, penHighlight, False)
    End Sub

    ''' <summary>The boxes of a face, outlined bold, under the X-wing lines.</summary>
    Private Sub DrawXwingGrid(ByVal plane As Integer)
        For box As Integer = 0 To 8
            DrawCubeCellOutline(plane, (box Mod 3) * 3 + 1, (box \ 3) * 3 + 1, (box Mod 3) * 3 + 3, (box \ 3) * 3 + 3, BoldGridPen, False)
        Next
    End Sub

    ''' <summary>After a tap on the hint controls: STOP ends the hint and the bar shows the clock again.</summary>
    Private Sub ShowCurrentHint()
        If strCustomHint = "STOP" Then intHintsArraySize = 0
        UpdateStatusDisplay()
    End Sub

#End Region

End Class
