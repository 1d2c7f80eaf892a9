Imports System.Data.SqlServerCe
Imports System.Drawing.Imaging

''' <summary>
''' Playing the grid: the tap and the hold, the keypad, the solved game, the clears and recolouring.
''' </summary>
Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

    Private SolvedCells() As Integer

    ''' <summary>A change of the grid is kept: the game is saved as SaveGameToDatabase saves it.</summary>
    Private Sub FlagMake()
        SaveGameToDatabase()
    End Sub

    ''' <summary>A linked undo record is brought up to date only where the player writes (not the givens).</summary>
    Private Function CellNeedsUpdate(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer) As Boolean
        Return gbCaFixedNumber(plane, x, y) = 0
    End Function

#Region "The tap and the hold"

    ''' <summary>The pen goes down on the grid: its point is noted and, with tap-n-hold on, the hold starts.</summary>
    Private Sub picSuDokuGrid_PenDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picSuDokuGrid.MouseDown
        ' THE RIGHT BUTTON ONLY OPENS THE GRID'S MENU
        If e.Button = MouseButtons.Right Then Exit Sub
        Xp = e.X
        Yp = e.Y
        TapNhold = False
        If ProgramSettings.TapAndHoldOn And Not bSameGridOrDifferent Then
            ResetTapnHold()
            ' THE DOTS IN A ROW BESIDE THE PEN: ABOVE IT, OR BELOW IT ON THE TOP ROW
            Dim dots() As PictureBox = TapAndHoldDots()
            For i As Integer = 0 To 7
                dots(i).Location = New Point(picSuDokuGrid.Left + Math.Min(Math.Max(e.X - 32, 0), picSuDokuGrid.Width - 64) + i * 8, picSuDokuGrid.Top + If(e.Y >= 16, e.Y - 16, e.Y + 10))
            Next
            timTapAndHold.Enabled = True
        End If
    End Sub

    ''' <summary>Each tick of a hold shows one more dot; with all eight shown, the hold toggles the candidate under the pen.</summary>
    Private Sub timTapAndHold_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timTapAndHold.Tick
        Dim dots() As PictureBox = TapAndHoldDots()
        Dim shown As Integer = Array.FindAll(dots, Function(dot) dot.Visible).Length
        If shown < dots.Length Then
            dots(shown).Visible = True
            dots(shown).BringToFront()
        Else
            ResetTapnHold()
            TapNhold = True
            TapAndHold_ButtonClick(Xp, Yp, True)
        End If
    End Sub

    ''' <summary>The pen comes up: a tap, unless a hold has run. On the cube the face under the pen opens flat.</summary>
    Private Sub picSuDokuGrid_PenUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picSuDokuGrid.MouseUp
        If e.Button = MouseButtons.Right Then Exit Sub
        ResetTapnHold()
        If TapNhold Then
            TapNhold = False
        ElseIf bSameGridOrDifferent Then
            For face As Integer = 0 To 2
                If PointInPolygon(New Point() {GetCubePoint(face, 1, 1, 0.0, 0.0), GetCubePoint(face, 9, 1, 1.0, 0.0), GetCubePoint(face, 9, 9, 1.0, 1.0), GetCubePoint(face, 1, 9, 0.0, 1.0)}, e.X, e.Y) Then
                    SetViewMode(face)
                    Exit For
                End If
            Next
        Else
            TapAndHold_ButtonClick(e.X, e.Y, False)
        End If
    End Sub

#End Region

#Region "The keypad"

    ''' <summary>The keypad for the selected cell, its candidates shaded, shown where the tap put it.</summary>
    Private Sub LoadKeyPad()
        If KeypadBitmap Is Nothing Then
            KeypadBitmap = New Bitmap(picNewKeypad.Width, picNewKeypad.Height)
            gfx = Graphics.FromImage(KeypadBitmap)
            ImageAttrib = New ImageAttributes
            SBrush = New SolidBrush(Color.LightBlue)
            KeypadBrush = New SolidBrush(Color.Black)
            ' THE OK CORNER, A PLAIN PICTURE IN PLACE OF THE MISSING ART
            ImageGrid = New Bitmap(19, 19)
            Dim corner As Graphics = Graphics.FromImage(ImageGrid)
            corner.Clear(Color.LightGray)
            corner.DrawString("OK", CubeFont, Brushes.Black, 1, 4)
            DrawKeypadDigits()
        End If
        gfx.Clear(Color.White)
        Keypad()
        picNewKeypad.Image = KeypadBitmap
        picNewKeypad.Visible = True
        picNewKeypad.BringToFront()
        picNewKeypad.Refresh()
    End Sub

    ''' <summary>The keypad's digit strip: 1 to 9, 8 pixels apart, bold when the keypad is heavy.</summary>
    Private Sub DrawKeypadDigits()
        Sprites = New Bitmap(72, 7)
        Dim strip As Graphics = Graphics.FromImage(Sprites)
        Dim digitFont As New Font("Tahoma", 7, If(HeavyKeypad = "1", FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
        For digit As Integer = 1 To 9
            strip.DrawString(CStr(digit), digitFont, Brushes.Black, (digit - 1) * 8, -1)
        Next
        strip.Dispose()
        digitFont.Dispose()
    End Sub

    ''' <summary>The number under a point of the keypad (three rows of three, 20 pixels each), 0 off them.</summary>
    Private Function KeypadNumber(ByVal x As Integer, ByVal y As Integer) As Integer
        If x >= 60 Or y >= 60 Then Return 0
        Return (y \ 20) * 3 + x \ 20 + 1
    End Function

    ''' <summary>The pen goes down on the keypad: the number under it is marked.</summary>
    Private Sub picNewKeypad_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picNewKeypad.MouseDown
        OldX = e.X
        OldY = e.Y
        KeypadLeft = picNewKeypad.Left
        KeypadTop = picNewKeypad.Top
        SelectedNumber = KeypadNumber(e.X, e.Y)
        If SelectedNumber > 0 Then
            gfx.DrawRectangle(Pens.Red, 2 + ((SelectedNumber - 1) Mod 3) * 20, 2 + ((SelectedNumber - 1) \ 3) * 20, 17, 17)
            picNewKeypad.Refresh()
        End If
    End Sub

    ''' <summary>With the pen down on a draggable keypad, the keypad follows the pen.</summary>
    Private Sub picNewKeypad_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picNewKeypad.MouseMove
        If e.Button = MouseButtons.Left And mnuKeypadIsDragable.Checked Then
            picNewKeypad.Left += e.X - OldX
            picNewKeypad.Top += e.Y - OldY
        End If
    End Sub

    ''' <summary>
    ''' The pen comes up on the number it went down on: the number goes in the selected cell. The
    ''' OK corner hides the keypad when OK Always Hides Keypad is on. A drag enters nothing.
    ''' </summary>
    Private Sub picNewKeypad_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picNewKeypad.MouseUp
        If picNewKeypad.Left <> KeypadLeft Or picNewKeypad.Top <> KeypadTop Then Exit Sub
        Dim number As Integer = KeypadNumber(e.X, e.Y)
        If number > 0 And number = SelectedNumber Then
            EnterNumber(number)
        ElseIf number = 0 And OKHidesKeyPad = "1" Then
            picNewKeypad.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The number (the same number again clears the cell) in the selected cell, after an undo
    ''' snapshot; saved, drawn, its like highlighted for a moment; a finished puzzle starts timSolvedIt.
    ''' </summary>
    Private Sub EnterNumber(ByVal number As Integer)
        UndoSet("STANDARD")
        If gnCell(gnGridNumber, gnGridx, gnGridy) = number Then number = 0
        SetCell(gnGridNumber, gnGridx, gnGridy, number)
        If ProgramSettings.AutocompleteCandidates Then CheckAutocompleteCandidates()
        FlagMake()
        RedrawGrid()
        If Autohide = "1" Then
            picNewKeypad.Visible = False
        Else
            LoadKeyPad()
        End If
        HighlightNumber = number
        For x As Integer = 1 To 9
            For y As Integer = 1 To 9
                If number > 0 AndAlso gnCell(gnGridNumber, x, y) = number Then DrawCubeCellOutline(gnGridNumber, x, y, x, y, penHighlight, False)
            Next
        Next
        picSuDokuGrid.Refresh()
        timHighlight.Enabled = number > 0
        If PuzzleSolved() Then
            ' THE GAME IS OVER: NO KEYPAD IS LEFT OVER IT
            picNewKeypad.Visible = False
            timSolvedIt.Enabled = True
        End If
    End Sub

    ''' <summary>The timed highlight of the number entered ends.</summary>
    Private Sub timHighlight_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timHighlight.Tick
        timHighlight.Enabled = False
        HighlightNumber = 0
        RedrawGrid()
    End Sub

#End Region

#Region "The solved game"

    ''' <summary>Every cell of the three faces holds a number that stands nowhere else in its row, column and box.</summary>
    Private Function PuzzleSolved() As Boolean
        For face As Integer = 0 To 2
            For x As Integer = 1 To 9
                For y As Integer = 1 To 9
                    If gnCell(face, x, y) = 0 Then Return False
                    UpdateCandidates(face, x, y)
                    If Deadnumber(gnCell(face, x, y)) Then Return False
                Next
            Next
        Next
        Return True
    End Function

    ''' <summary>After the last cell: the game is over, announced, and recorded in its level's statistics.</summary>
    Private Sub timSolvedIt_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timSolvedIt.Tick
        timSolvedIt.Enabled = False
        ProgramSettings.GameFinishedSuDokuComplete = True
        Dim level As Integer = ProgramSettings.LevelSelected
        Dim games As Integer = CInt(CallByName(ProgramSettings, "GamesCompleted" & level, CallType.Get)) + 1
        CallByName(ProgramSettings, "GamesCompleted" & level, CallType.Let, games)
        Dim command As New SqlCeCommand("UPDATE options SET opt6" & level & " = @games", SuDokuConnection)
        command.Parameters.AddWithValue("@games", CStr(games))
        command.ExecuteNonQuery()
        RecordGameStatistics(level, GameSeconds(), GameScore)
        SaveGameToDatabase()
        ProgramSettings.DeactivateCausedByMessageBox = True
        MsgBox("Congratulations! You have solved this SuDoku³.", MsgBoxStyle.Information, "SuDoku³")
        ProgramSettings.DeactivateCausedByMessageBox = False
    End Sub

    ''' <summary>The hidden complete button: each face's solution filled in, and the game finished.</summary>
    Private Sub complete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles complete.Click
        For face As Integer = 0 To 2
            Dim solution() As Integer = FaceSolution(face)
            For i As Integer = 0 To 80
                SetCell(face, i Mod 9 + 1, i \ 9 + 1, solution(i))
            Next
        Next
        FlagMake()
        RedrawGrid()
        timSolvedIt.Enabled = True
    End Sub

#End Region

#Region "Clearing and recolouring"

    ''' <summary>
    ''' The cells (face, x, y) of the faces in play that hold a number entered (not a given): those
    ''' of one value, or all of them for 0.
    ''' </summary>
    Private Function EnteredCells(ByVal value As Integer) As List(Of Integer())
        EnteredCells = New List(Of Integer())
        For face As Integer = 0 To 2
            For x As Integer = 1 To 9
                For y As Integer = 1 To 9
                    If (bSameGridOrDifferent Or face = gnGridNumber) AndAlso gbCaFixedNumber(face, x, y) = 0 AndAlso (value = 0 Or gnCell(face, x, y) = value) Then EnteredCells.Add({face, x, y})
                Next
            Next
        Next
    End Function

    ''' <summary>More Tools > Clear: the numbers entered (never the givens), all of them or those of one value.</summary>
    Private Sub mnuClearNumbers_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuClearAllUserEnteredNumbers.Click, mnuClearAllNumber1s.Click, mnuClearAllNumber2s.Click, mnuClearAllNumber3s.Click, mnuClearAllNumber4s.Click, mnuClearAllNumber5s.Click, mnuClearAllNumber6s.Click, mnuClearAllNumber7s.Click, mnuClearAllNumber8s.Click, mnuClearAllNumber9s.Click
        Dim value As Integer = If(sender Is mnuClearAllUserEnteredNumbers, 0, CType(sender, MenuItem).Index + 1)
        If ProgramSettings.ClearRequiresConfirmation Then
            ProgramSettings.DeactivateCausedByMessageBox = True
            Dim answer As Integer = MsgBox("Are you sure you want to clear the SuDoku³ grid of " & If(value = 0, "ALL Numbers", "all " & value & "s") & " ?", _
                MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Clear")
            ProgramSettings.DeactivateCausedByMessageBox = False
            If answer = vbNo Then Exit Sub
        End If
        UndoSet("STANDARD")
        For Each cell As Integer() In EnteredCells(value)
            SetCell(cell(0), cell(1), cell(2), 0)
        Next
        FlagMake()
        RedrawGrid()
    End Sub

    Private Sub mnuClearAllMemo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuClearAllMemo1s.Click, mnuClearAllMemo2s.Click, mnuClearAllMemo3s.Click, mnuClearAllMemo4s.Click, mnuClearAllMemo5s.Click, mnuClearAllMemo6s.Click, mnuClearAllMemo7s.Click, mnuClearAllMemo8s.Click, mnuClearAllMemo9s.Click
        ClearCandidate(CType(sender, MenuItem).Index + 1)
    End Sub

    Private Sub mnuRequireConfimation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRequireConfimation.Click
        mnuRequireConfimation.Checked = Not mnuRequireConfimation.Checked
        ProgramSettings.ClearRequiresConfirmation = mnuRequireConfimation.Checked
    End Sub

    ''' <summary>More Tools > Change Number Color: that number's entries take the colour (1 to 6 in the menu's order).</summary>
    Private Sub mnuChangeColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuChangeColor1toGrey.Click, mnuChangeColor1toRed.Click, mnuChangeColor1toOrange.Click, mnuChangeColor1toYellow.Click, mnuChangeColor1toGreen.Click, mnuChangeColor1toBlue.Click, _
            mnuChangeColor2toGrey.Click, mnuChangeColor2toRed.Click, mnuChangeColor2toOrange.Click, mnuChangeColor2toYellow.Click, mnuChangeColor2toGreen.Click, mnuChangeColor2toBlue.Click, _
            mnuChangeColor3toGrey.Click, mnuChangeColor3toRed.Click, mnuChangeColor3toOrange.Click, mnuChangeColor3toYellow.Click, mnuChangeColor3toGreen.Click, mnuChangeColor3toBlue.Click, _
            mnuChangeColor4toGrey.Click, mnuChangeColor4toRed.Click, mnuChangeColor4toOrange.Click, mnuChangeColor4toYellow.Click, mnuChangeColor4toGreen.Click, mnuChangeColor4toBlue.Click, _
            mnuChangeColor5toGrey.Click, mnuChangeColor5toRed.Click, mnuChangeColor5toOrange.Click, mnuChangeColor5toYellow.Click, mnuChangeColor5toGreen.Click, mnuChangeColor5toBlue.Click, _
            mnuChangeColor6toGrey.Click, mnuChangeColor6toRed.Click, mnuChangeColor6toOrange.Click, mnuChangeColor6toYellow.Click, mnuChangeColor6toGreen.Click, mnuChangeColor6toBlue.Click, _
            mnuChangeColor7toGrey.Click, mnuChangeColor7toRed.Click, mnuChangeColor7toOrange.Click, mnuChangeColor7toYellow.Click, mnuChangeColor7toGreen.Click, mnuChangeColor7toBlue.Click, _
            mnuChangeColor8toGrey.Click, mnuChangeColor8toRed.Click, mnuChangeColor8toOrange.Click, mnuChangeColor8toYellow.Click, mnuChangeColor8toGreen.Click, mnuChangeColor8toBlue.Click, _
            mnuChangeColor9toGrey.Click, mnuChangeColor9toRed.Click, mnuChangeColor9toOrange.Click, mnuChangeColor9toYellow.Click, mnuChangeColor9toGreen.Click, mnuChangeColor9toBlue.Click
        Dim item As MenuItem = CType(sender, MenuItem)
        Dim number As Integer = CType(item.Parent, MenuItem).Index + 1
        UndoSet("STANDARD")
        For Each cell As Integer() In EnteredCells(number)
            SetColor(cell(0), cell(1), cell(2), CByte(item.Index + 1))
        Next
        FlagMake()
        RedrawGrid()
    End Sub

#End Region

End Class
