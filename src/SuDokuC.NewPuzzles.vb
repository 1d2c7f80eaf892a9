Imports System.IO

''' <summary>
''' New puzzles at the six levels with the symmetry option, the game's file, and the exit.
''' </summary>
Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

    Private PuzzleRandom As New Random()
    ''' <summary>The givens each face keeps at least, from Simple (0) to SuDoku Master (5).</summary>
    Private ReadOnly GivensAtLevel() As Integer = {38, 34, 31, 28, 25, 17}
    ''' <summary>The option columns of a saved game, as SaveGameToDatabase writes them: thirteen of 243 digits, then four of one.</summary>
    Private ReadOnly GameColumns() As String = {"opt5", "opt9", "opt10", "opt13", "opt40", "opt41", "opt42", "opt43", "opt44", "opt45", "opt46", "opt47", "opt48", "opt12", "opt14", "opt15", "opt26"}

    Private Sub mnuLevel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSimple.Click, mnuEasy.Click, mnuMedium.Click, mnuHard.Click, mnuVeryHard.Click, mnuSuDokuMaster.Click
        NewPuzzle(Array.IndexOf(New MenuItem() {mnuSimple, mnuEasy, mnuMedium, mnuHard, mnuVeryHard, mnuSuDokuMaster}, sender))
    End Sub

    Private Sub mnuSymmetry_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAlwaysSymmetrical.Click, mnuSymANDAsym.Click, mnuAlwaysAsymmetrical.Click
        mnuAlwaysSymmetrical.Checked = sender Is mnuAlwaysSymmetrical
        mnuSymANDAsym.Checked = sender Is mnuSymANDAsym
        mnuAlwaysAsymmetrical.Checked = sender Is mnuAlwaysAsymmetrical
        Symmetrical = CType(sender, MenuItem).Text
    End Sub

    ''' <summary>A new puzzle at the level on the three faces; the game starts afresh and is saved.</summary>
    Private Sub NewPuzzle(ByVal level As Integer)
        DesiredSuDokuLevel = level
        ProgramSettings.LevelSelected = level
        Dim symmetric As Boolean = mnuAlwaysSymmetrical.Checked OrElse (Not mnuAlwaysAsymmetrical.Checked AndAlso PuzzleRandom.Next(2) = 0)
        ReDimGridArrays()
        For face As Integer = 0 To 2
            Dim cells() As Integer = MakePuzzle(level, symmetric)
            For i As Integer = 0 To 80
                Dim x As Integer = i Mod 9 + 1, y As Integer = i \ 9 + 1
                gnCell(face, x, y) = cells(i)
                gbCaOriginalNumber(face, x, y) = CByte(cells(i))
                gbCaFixedNumber(face, x, y) = CByte(If(cells(i) > 0, 1, 0))
            Next
        Next
        RestartUndoHistory()
        intHintsArraySize = 0
        ProgramSettings.GameFinishedSuDokuComplete = False
        ProgramSettings.UsedAHintInThisGame = False
        Secs = 0 : Mins = 0 : Hours = 0 : Days = 0
        StartTime = Now
        SaveGameToDatabase()
        BoardGridChangeHandler()
    End Sub

    ''' <summary>The undo history of each face starts afresh from the grid as it is: one ALL record.</summary>
    Private Sub RestartUndoHistory()
        Dim shown As Integer = gnGridNumber
        For face As Integer = 0 To 2
            gqUndoCell(face).Clear()
            gnHistoryTotalThisGrid(face) = 0
            gnGridNumber = face
            UndoSet("ALL")
        Next
        gnGridNumber = shown
    End Sub

    ''' <summary>
    ''' A full grid shuffled from the pattern, emptied cell by cell (with the opposite cell when
    ''' symmetric) while one solution remains, down to the level's givens. Where a pass stops above
    ''' them it is tried again and the sparser kept: up to ten passes, and more until the face has
    ''' no more givens than the easier level's, so a harder level never gives more.
    ''' </summary>
    Private Function MakePuzzle(ByVal level As Integer, ByVal symmetric As Boolean) As Integer()
        Dim givens As Integer = GivensAtLevel(level), easier As Integer = GivensAtLevel(Math.Max(level - 1, 0))
        Dim best() As Integer = Nothing, fewest As Integer = 82, passes As Integer = 0
        Do
            Dim digits() As Integer = Shuffled(9)
            Dim rows() As Integer = ShuffledLines(), cols() As Integer = ShuffledLines()
            Dim cells(80) As Integer
            For i As Integer = 0 To 80
                Dim r As Integer = rows(i \ 9), c As Integer = cols(i Mod 9)
                cells(i) = digits((r * 3 + r \ 3 + c) Mod 9) + 1
            Next
            Dim left As Integer = 81
            For Each i As Integer In Shuffled(81)
                If left <= givens Then Exit For
                Dim pair As Integer = If(symmetric, 80 - i, i)
                If cells(i) = 0 OrElse (pair <> i AndAlso left - 2 < givens) Then Continue For
                Dim kept() As Integer = {cells(i), cells(pair)}
                cells(i) = 0 : cells(pair) = 0
                If CountSolutions(CType(cells.Clone(), Integer()), 2) = 1 Then
                    left -= If(pair = i, 1, 2)
                Else
                    cells(i) = kept(0) : cells(pair) = kept(1)
                End If
            Next
            If left < fewest Then best = cells : fewest = left
            passes += 1
        Loop Until fewest <= givens OrElse (passes >= 10 AndAlso fewest <= easier)
        Return best
    End Function

    Private Function Shuffled(ByVal count As Integer) As Integer()
        Dim order(count - 1) As Integer
        For i As Integer = 0 To count - 1
            Dim j As Integer = PuzzleRandom.Next(i + 1)
            order(i) = order(j)
            order(j) = i
        Next
        Return order
    End Function

    ''' <summary>Lines 0 to 8 reordered within their bands and the bands reordered.</summary>
    Private Function ShuffledLines() As Integer()
        Dim bands() As Integer = Shuffled(3), lines(8) As Integer
        For band As Integer = 0 To 2
            Dim inner() As Integer = Shuffled(3)
            For k As Integer = 0 To 2
                lines(band * 3 + k) = bands(band) * 3 + inner(k)
            Next
        Next
        Return lines
    End Function

    ''' <summary>The solutions of a grid (0 = empty, index y * 9 + x), counted up to limit.</summary>
    Private Function CountSolutions(ByVal cells() As Integer, ByVal limit As Integer) As Integer
        Dim best As Integer = -1, bestOptions As Integer = 10, bestMask As Integer
        For i As Integer = 0 To 80
            If cells(i) = 0 Then
                Dim mask As Integer = 0
                For k As Integer = 0 To 8
                    Dim boxCell As Integer = ((i \ 27) * 3 + k \ 3) * 9 + ((i Mod 9) \ 3) * 3 + k Mod 3
                    mask = mask Or (1 << cells((i \ 9) * 9 + k)) Or (1 << cells(k * 9 + i Mod 9)) Or (1 << cells(boxCell))
                Next
                Dim options As Integer = 0
                For d As Integer = 1 To 9
                    If (mask And (1 << d)) = 0 Then options += 1
                Next
                If options < bestOptions Then best = i : bestOptions = options : bestMask = mask
            End If
        Next
        If best < 0 Then
            SolvedCells = CType(cells.Clone(), Integer())
            Return 1
        End If
        Dim found As Integer = 0
        For d As Integer = 1 To 9
            If (bestMask And (1 << d)) = 0 Then
                cells(best) = d
                found += CountSolutions(cells, limit - found)
                If found >= limit Then Exit For
            End If
        Next
        cells(best) = 0
        Return found
    End Function

    Private Sub mnuSaveSuDokuFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSaveSuDokuFile.Click
        Dim dialog As New SaveFileDialog
        dialog.Filter = "SuDokuC files (*.sdc)|*.sdc"
        If dialog.ShowDialog() = DialogResult.OK Then SaveGameFile(dialog.FileName)
    End Sub

    Private Sub mnuLoadSuDokuFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuLoadSuDokuFile.Click
        Dim dialog As New OpenFileDialog
        dialog.Filter = "SuDokuC files (*.sdc)|*.sdc"
        If dialog.ShowDialog() = DialogResult.OK Then LoadGameFile(dialog.FileName)
    End Sub

    ''' <summary>Writes the game to the file, one "column=value" line for each string SaveGameToDatabase stores.</summary>
    Private Sub SaveGameFile(ByVal fileName As String)
        SaveGameToDatabase()
        Dim reader As SqlServerCe.SqlCeDataReader = New SqlServerCe.SqlCeCommand("SELECT " & String.Join(", ", GameColumns) & " FROM options", SuDokuConnection).ExecuteReader()
        reader.Read()
        Dim lines As New List(Of String)
        For Each column As String In GameColumns
            lines.Add(column & "=" & CStr(reader(column)))
        Next
        reader.Close()
        File.WriteAllLines(fileName, lines.ToArray())
    End Sub

    ''' <summary>Reads a game file back into the options and shows it; any other file is refused.</summary>
    Private Sub LoadGameFile(ByVal fileName As String)
        Dim values As New Dictionary(Of String, String)
        For Each line As String In File.ReadAllLines(fileName)
            Dim parts() As String = line.Split("="c)
            If parts.Length = 2 AndAlso Array.IndexOf(GameColumns, parts(0)) >= 0 AndAlso parts(1) <> "" AndAlso parts(1).Trim("0123456789".ToCharArray()) = "" Then values(parts(0)) = parts(1)
        Next
        If values.Count <> GameColumns.Length OrElse Enumerable.Range(0, GameColumns.Length).Any(Function(k) values(GameColumns(k)).Length <> If(k < 13, 243, 1)) Then
            ProgramSettings.DeactivateCausedByMessageBox = True
            MsgBox("This is not a SuDoku³ file.", MsgBoxStyle.Exclamation, "Load")
            ProgramSettings.DeactivateCausedByMessageBox = False
            Exit Sub
        End If
        For Each column As String In GameColumns
            Dim update As New SqlServerCe.SqlCeCommand("UPDATE options SET " & column & " = @value", SuDokuConnection)
            update.Parameters.AddWithValue("@value", values(column))
            update.ExecuteNonQuery()
        Next
        LoadGameFromDatabase()
        ' THE LOADED GAME'S OWN STATE: FINISHED OR NOT, AND AN UNDO HISTORY OF ITS OWN
        ProgramSettings.GameFinishedSuDokuComplete = values("opt15") = "1"
        RestartUndoHistory()
        BoardGridChangeHandler()
    End Sub

    Private Sub mnuExitSudoku_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExitSudoku.Click
        SaveGameToDatabase()
        If mnuCloseSound.Checked Then PlaySound.Close()
        Close()
    End Sub

End Class
