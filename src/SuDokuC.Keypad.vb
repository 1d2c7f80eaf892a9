' Draws the candidate-number keypad for the SuDoku form and can mirror the current board. Keypad
' paints onto gfx a 3×3 grid of keys for the cell at PlayGridX and PlayGridY. It fills the keys
' whose candidate flag is 1 with SBrush, then stamps digit sprites from Sprites over all nine
' keys. NewKeypad uses the same candidate flags to stamp small digits inside any given cell on
' gfxNewKeypad. goOrient picks one of three size layouts (QVGA square, QVGA non-square and VGA),
' and every array access goes through CurBuffer, so it must select the board before any call.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form
#Region "Variables"
    ''' <summary>
    ''' Passed to every sprite DrawImage call here, so each digit is drawn with the same image
    ''' attributes.
    ''' </summary>
    Private ImageAttrib As ImageAttributes
    ''' <summary>
    ''' Fill brush for highlighted keys in Keypad; nothing in this file sets its color.
    ''' </summary>
    Private SBrush As SolidBrush
    ''' <summary>
    ''' Drawn onto gfx at the start of each Keypad call, at an offset that depends on the layout.
    ''' </summary>
    Private ImageGrid As Bitmap
    Private gfx As Graphics
    ''' <summary>
    ''' Strip of nine digit images side by side along y = 0. Digit n starts at source x = (n - 1)
    ''' times 6, 8 or 13 pixels, and each image is 5, 7 or 12 pixels wide, for the QVGA square, QVGA
    ''' non-square and VGA layouts respectively.
    ''' </summary>
    Private Sprites As Bitmap
    ''' <summary>
    ''' Reads and writes gnGridx with no range check; Keypad uses it as the column index of the cell
    ''' whose candidates it shows.
    ''' </summary>
    Private Property PlayGridX As Integer
        Get
            Return gnGridx
        End Get
        Set(ByVal value As Integer)
            gnGridx = value
        End Set
    End Property
    ''' <summary>
    ''' Row counterpart of PlayGridX, backed by gnGridy.
    ''' </summary>
    Private Property PlayGridY As Integer
        Get
            Return gnGridy
        End Get
        Set(ByVal value As Integer)
            gnGridy = value
        End Set
    End Property
    ''' <summary>
    ''' Pixel origin of the cell most recently drawn by NewKeypad; each call overwrites both fields.
    ''' </summary>
    Private NewCol As Integer
    Private NewRow As Integer
    ''' <summary>
    ''' Board selector passed as the first index to every cell array here, backed by gnGridNumber;
    ''' changing it switches which board Keypad, NewKeypad and Switcheroo read and write.
    ''' </summary>
    Private Property CurBuffer As Integer
        Get
            Return gnGridNumber
        End Get
        Set(ByVal value As Integer)
            gnGridNumber = value
        End Set
    End Property
    ''' <summary>
    ''' Drawing target for NewKeypad, separate from the gfx surface that Keypad draws on.
    ''' </summary>
    Private gfxNewKeypad As Graphics
    Private KeypadBrush As SolidBrush
#End Region


#Region "Methods"

    ''' <summary>
    ''' Each candidate n whose flag equals 1 gets its sprite at column (n - 1) Mod 3 and row (n - 1)
    ''' \ 3 of a 3×3 block inside the cell; a flag with any other value draws nothing, and nothing
    ''' here erases marks drawn earlier.
    ''' </summary>
    Private Sub NewKeypad(ByVal Col_P As Object, ByVal Row_P As Object)
        ' Draws the candidate numbers marked in the cell at Col_P and Row_P onto the new keypad picture.
        ' The numbers passed should be between 1 and 9 inclusive.
        NewCol = CInt(((Col_P - 1) * CellSize) + BoxGapOffset(Col_P))
        NewRow = CInt(((Row_P - 1) * CellSize) + BoxGapOffset(Row_P))

        KeypadBrush.Color = Color.Black
        ' Square QVGA uses 5-pixel digits on a 6-pixel step starting 2 pixels in, so candidate 6
        ' (column 2, row 1) lands at NewCol + 14, NewRow + 8 and is cut from source x 30.
        If goOrient.QVGA Then      'Drawing for QVGA
            If goOrient.Square Then
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 1) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 2, NewRow + 2, 5, 5), 0, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 2) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 8, NewRow + 2, 5, 5), 6, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 3) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 14, NewRow + 2, 5, 5), 12, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 4) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 2, NewRow + 8, 5, 5), 18, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 5) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 8, NewRow + 8, 5, 5), 24, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 6) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 14, NewRow + 8, 5, 5), 30, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 7) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 2, NewRow + 14, 5, 5), 36, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 8) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 8, NewRow + 14, 5, 5), 42, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 9) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 14, NewRow + 14, 5, 5), 48, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
            Else
                ' Non-square QVGA uses 7-pixel digits on an 8-pixel step from 2 pixels in;
                ' candidate 9 (column 2, row 2) goes to NewCol + 18, NewRow + 18 from source x 64.
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 1) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 2, NewRow + 2, 7, 7), 0, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 2) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 10, NewRow + 2, 7, 7), 8, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 3) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 18, NewRow + 2, 7, 7), 16, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 4) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 2, NewRow + 10, 7, 7), 24, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 5) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 10, NewRow + 10, 7, 7), 32, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 6) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 18, NewRow + 10, 7, 7), 40, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 7) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 2, NewRow + 18, 7, 7), 48, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 8) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 10, NewRow + 18, 7, 7), 56, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                If gbCandidateColor(CurBuffer, Col_P, Row_P, 9) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 18, NewRow + 18, 7, 7), 64, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
            End If
        Else          'Drawing for VGA
            ' VGA uses 12-pixel digits on a 16-pixel step starting 8 pixels in; candidate 6 sits
            ' at NewCol + 40, NewRow + 24 and comes from source x 65, which is 5 × 13.
            If gbCandidateColor(CurBuffer, Col_P, Row_P, 1) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 8, NewRow + 8, 12, 12), 0, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            If gbCandidateColor(CurBuffer, Col_P, Row_P, 2) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 24, NewRow + 8, 12, 12), 13, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            If gbCandidateColor(CurBuffer, Col_P, Row_P, 3) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 40, NewRow + 8, 12, 12), 26, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            If gbCandidateColor(CurBuffer, Col_P, Row_P, 4) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 8, NewRow + 24, 12, 12), 39, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            If gbCandidateColor(CurBuffer, Col_P, Row_P, 5) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 24, NewRow + 24, 12, 12), 52, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            If gbCandidateColor(CurBuffer, Col_P, Row_P, 6) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 40, NewRow + 24, 12, 12), 65, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            If gbCandidateColor(CurBuffer, Col_P, Row_P, 7) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 8, NewRow + 40, 12, 12), 78, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            If gbCandidateColor(CurBuffer, Col_P, Row_P, 8) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 24, NewRow + 40, 12, 12), 91, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            If gbCandidateColor(CurBuffer, Col_P, Row_P, 9) = 1 Then gfxNewKeypad.DrawImage(Sprites, New Rectangle(NewCol + 40, NewRow + 40, 12, 12), 104, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
        End If
    End Sub

    ''' <summary>
    ''' Works in three passes that must stay in this order: the background image, then fills for
    ''' marked candidates, then all nine digits, so the fills do not hide any digit.
    ''' </summary>
    Private Sub Keypad()
        ' This creates a keypad for the cell under the cursor, highlighting its marked numbers.
        If goOrient.QVGA Then    'Drawing for QVGA
            If goOrient.Square Then
                gfx.DrawImage(ImageGrid, 43, 43) 'Redraw the background initially
            Else
                gfx.DrawImage(ImageGrid, 61, 61)
            End If
        Else
            gfx.DrawImage(ImageGrid, 122, 122)
        End If
        If goOrient.QVGA Then    'Drawing for QVGA
            If goOrient.Square Then
                ' Square QVGA keys are 13 pixels wide on a 14-pixel pitch from x = 1, leaving
                ' 1-pixel gaps; key n is at column (n - 1) Mod 3, row (n - 1) \ 3.
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 1) = 1 Then gfx.FillRectangle(SBrush, 1, 1, 13, 13)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 2) = 1 Then gfx.FillRectangle(SBrush, 15, 1, 13, 13)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 3) = 1 Then gfx.FillRectangle(SBrush, 29, 1, 13, 13)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 4) = 1 Then gfx.FillRectangle(SBrush, 1, 15, 13, 13)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 5) = 1 Then gfx.FillRectangle(SBrush, 15, 15, 13, 13)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 6) = 1 Then gfx.FillRectangle(SBrush, 29, 15, 13, 13)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 7) = 1 Then gfx.FillRectangle(SBrush, 1, 29, 13, 13)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 8) = 1 Then gfx.FillRectangle(SBrush, 15, 29, 13, 13)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 9) = 1 Then gfx.FillRectangle(SBrush, 29, 29, 13, 13)
            Else
                ' Non-square QVGA keys are 17 pixels on a 20-pixel pitch from 2, so key 5 covers
                ' 22 to 38 on both axes.
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 1) = 1 Then gfx.FillRectangle(SBrush, 2, 2, 17, 17)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 2) = 1 Then gfx.FillRectangle(SBrush, 22, 2, 17, 17)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 3) = 1 Then gfx.FillRectangle(SBrush, 42, 2, 17, 17)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 4) = 1 Then gfx.FillRectangle(SBrush, 2, 22, 17, 17)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 5) = 1 Then gfx.FillRectangle(SBrush, 22, 22, 17, 17)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 6) = 1 Then gfx.FillRectangle(SBrush, 42, 22, 17, 17)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 7) = 1 Then gfx.FillRectangle(SBrush, 2, 42, 17, 17)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 8) = 1 Then gfx.FillRectangle(SBrush, 22, 42, 17, 17)
                If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 9) = 1 Then gfx.FillRectangle(SBrush, 42, 42, 17, 17)
            End If
        Else          'Drawing for VGA
            ' VGA keys are 34 pixels on a 40-pixel pitch from 4; key 9 starts at 84, 84 and ends
            ' at 117.
            If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 1) = 1 Then gfx.FillRectangle(SBrush, 4, 4, 34, 34)
            If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 2) = 1 Then gfx.FillRectangle(SBrush, 44, 4, 34, 34)
            If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 3) = 1 Then gfx.FillRectangle(SBrush, 84, 4, 34, 34)
            If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 4) = 1 Then gfx.FillRectangle(SBrush, 4, 44, 34, 34)
            If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 5) = 1 Then gfx.FillRectangle(SBrush, 44, 44, 34, 34)
            If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 6) = 1 Then gfx.FillRectangle(SBrush, 84, 44, 34, 34)
            If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 7) = 1 Then gfx.FillRectangle(SBrush, 4, 84, 34, 34)
            If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 8) = 1 Then gfx.FillRectangle(SBrush, 44, 84, 34, 34)
            If gbCandidateColor(CurBuffer, PlayGridX, PlayGridY, 9) = 1 Then gfx.FillRectangle(SBrush, 84, 84, 34, 34)
        End If
        If goOrient.QVGA Then      'Drawing for QVGA
            If goOrient.Square Then
                ' Digits are drawn for every key whatever its flag. A key starting at 1, plus (13
                ' - 5) / 2, gives 5, so each 5-pixel digit sits centred in its key on the same
                ' 14-pixel pitch.
                gfx.DrawImage(Sprites, New Rectangle(5, 5, 5, 5), 0, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(5 + 14, 5, 5, 5), 6, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(5 + 28, 5, 5, 5), 12, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(5, 5 + 14, 5, 5), 18, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(5 + 14, 5 + 14, 5, 5), 24, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(5 + 28, 5 + 14, 5, 5), 30, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(5, 5 + 28, 5, 5), 36, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(5 + 14, 5 + 28, 5, 5), 42, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(5 + 28, 5 + 28, 5, 5), 48, 0, 5, 5, GraphicsUnit.Pixel, ImageAttrib)
            Else
                ' Likewise 2 + (17 - 7) / 2 = 7 centres each 7-pixel digit in its 17-pixel key on
                ' the 20-pixel pitch.
                gfx.DrawImage(Sprites, New Rectangle(7, 7, 7, 7), 0, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(7 + 20, 7, 7, 7), 8, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(7 + 40, 7, 7, 7), 16, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(7, 7 + 20, 7, 7), 24, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(7 + 20, 7 + 20, 7, 7), 32, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(7 + 40, 7 + 20, 7, 7), 40, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(7, 7 + 40, 7, 7), 48, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(7 + 20, 7 + 40, 7, 7), 56, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
                gfx.DrawImage(Sprites, New Rectangle(7 + 40, 7 + 40, 7, 7), 64, 0, 7, 7, GraphicsUnit.Pixel, ImageAttrib)
            End If
        Else                 'Drawing for VGA
            ' Here 4 + (34 - 12) / 2 would be 15, so the 12-pixel digits placed at 14 sit one
            ' pixel left of and above centre.
            gfx.DrawImage(Sprites, New Rectangle(14, 14, 12, 12), 0, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            gfx.DrawImage(Sprites, New Rectangle(14 + 40, 14, 12, 12), 13, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            gfx.DrawImage(Sprites, New Rectangle(14 + 80, 14, 12, 12), 26, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            gfx.DrawImage(Sprites, New Rectangle(14, 14 + 40, 12, 12), 39, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            gfx.DrawImage(Sprites, New Rectangle(14 + 40, 14 + 40, 12, 12), 52, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            gfx.DrawImage(Sprites, New Rectangle(14 + 80, 14 + 40, 12, 12), 65, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            gfx.DrawImage(Sprites, New Rectangle(14, 14 + 80, 12, 12), 78, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            gfx.DrawImage(Sprites, New Rectangle(14 + 40, 14 + 80, 12, 12), 91, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
            gfx.DrawImage(Sprites, New Rectangle(14 + 80, 14 + 80, 12, 12), 104, 0, 12, 12, GraphicsUnit.Pixel, ImageAttrib)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the board along its second index: the value at y moves to 10 - y, so 1 and 9 swap, 4
    ''' and 6 swap, and 5 stays put. The first index and every other board are left alone. All five
    ''' arrays move together, so a cell keeps its value, flags, colour and candidates.
    ''' </summary>
    Private Sub Switcheroo()
        ' Flips the current board upside down by copying every cell through temporary arrays.
        Dim x, y As Integer
        ' Copies are needed because writing in place would overwrite row 10 - y before the loop
        ' reads it. Each axis is sized 0 to 9, and index 0 is not touched here, matching the
        ' 1-based loops.
        Dim CellCase(9, 9) As Integer
        Dim CellDisplay(9, 9) As Integer
        Dim CellFixed(9, 9) As Integer
        Dim CellValue(9, 9) As Integer
        ' The third index is the candidate number from 1 to 9, with one slot per candidate per
        ' cell.
        Dim CellPosib(9, 9, 9) As Byte

        For x = 1 To 9
            For y = 1 To 9
                CellCase(x, 10 - y) = gnCell(CurBuffer, x, y)
                CellDisplay(x, 10 - y) = gbCaFixedNumber(CurBuffer, x, y)
                CellFixed(x, 10 - y) = gbCaOriginalNumber(CurBuffer, x, y)
                CellValue(x, 10 - y) = gbCellColor(CurBuffer, x, y)
                ' All nine candidate flags move with the cell, so a keypad drawn for the mirrored
                ' cell shows the same marks it had before.
                For i As Integer = 1 To 9
                    CellPosib(x, 10 - y, i) = gbCandidateColor(CurBuffer, x, y, i)
                Next
            Next
        Next

        ' Values are written back as Byte with CByte. They were read from Byte arrays, so they
        ' stay within 0 to 255 and CByte does not overflow. gnCell is Integer throughout,
        ' so it goes back without conversion.
        For x = 1 To 9
            For y = 1 To 9
                ' This second pass copies the temporary arrays back in plain order, which
                ' completes the mirror; calling Switcheroo twice restores the original board.
                gnCell(CurBuffer, x, y) = CellCase(x, y)
                gbCaFixedNumber(CurBuffer, x, y) = CByte(CellDisplay(x, y))
                gbCaOriginalNumber(CurBuffer, x, y) = CByte(CellFixed(x, y))
                gbCellColor(CurBuffer, x, y) = CByte(CellValue(x, y))
                For i As Integer = 1 To 9
                    gbCandidateColor(CurBuffer, x, y, i) = CellPosib(x, y, i)
                Next
            Next
        Next
    End Sub

#End Region

End Class
