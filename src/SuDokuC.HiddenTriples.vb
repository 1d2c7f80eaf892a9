' Searches each row, column and 3x3 box of one grid for three open cells that between them hold
' every remaining place of three digits, then either reports the first such set at once or records
' each set as a proof line for display. FindHiddenTriples drives all three passes in turn, rows,
' then columns, then boxes, calling UpdateCandidates before every read of the shared
' Candidates_Tried array. The PossibleElims field keeps one unit's record of cell sets already
' reported and is cleared at the start of each unit. The grid image, the ProofLine entries and the
' PenColor fields are form state shared with other code.
Partial Public Class SuDokuC

    Inherits System.Windows.Forms.Form

#Region "Programming Techniques of every type imaginable."
    '==================================================================================================================
    '==================================================================================================================
    '  Programming Techniques
    '==================================================================================================================
    '==================================================================================================================

    '==================================================================================================================
    '  Looks for Naked Triples in every Row, Column and 3x3 Box
    '==================================================================================================================
    Private Function FindHiddenTriples(ByVal i As Integer, ByVal DoItRpt As Boolean) As Boolean

        ' This searches for a naked triple: three open cells in one row, column or 3x3 box holding
        ' three digits between them. The test is that none of the three digits occurs in any other
        ' open cell of that unit, and at least one of the three cells holds more than those
        ' digits. The parameter i is the first index of gnCell and Nbr_Solns, and it is passed
        ' unchanged to every UpdateCandidates, DrawCubeCellOutline and ActionProofStart call. The function
        ' returns True if any such set was recorded. With DoItRpt False it returns True at the
        ' first find, writes no proof line and searches nothing further. With DoItRpt True it
        ' visits all 27 units, outlines each one on the grid and writes one proof line per
        ' recorded set. The wait cursor set here is put back on both exit paths.
        Cursor.Current = Cursors.WaitCursor

        ' Row1 to Col3 name the three cells only in the box pass. The row and column passes
        ' instead use u, u1 and u2 as the varying gnCell index of the three cells, with j or k
        ' holding the fixed one. K1, J1 and Elim_Ctr are positions in Found_Array, not digits, so
        ' every digit test first reads Found_Array at that position to get the digit itself.
        Dim u As Integer, u1 As Integer, u2 As Integer, Row1 As Integer, Row2 As Integer, Row3 As Integer, Col1 As Integer, Col2 As Integer, Col3 As Integer
        Dim SwordFish_GoodCol() As SuDokuC.Candidate
        ' LogicApplied starts False as a Visual Basic local and is only ever set True, once any
        ' set passes every test in any of the 27 units. It decides the return value when the
        ' search runs to the end. LogicOK is reset to False for each candidate set just before
        ' that set's cells are counted, so one set's result cannot leak into the next.
        Dim LogicOK As Boolean, LogicApplied As Boolean
        ' The pens are created red, but their colour is replaced from PenColor1 before the first
        ' outline is drawn.
        Dim Start1Color As New Pen(Color.FromArgb(225, 0, 0))
        ' Start2Color and Start3Color take PenColor2 and PenColor3 after each SetPenColors call
        ' and are disposed together with Start1Color at RowDone1. The outlines drawn in all three
        ' passes are drawn with Start1Color.
        Dim Start2Color As New Pen(Color.FromArgb(225, 0, 0))
        Dim Start3Color As New Pen(Color.FromArgb(225, 0, 0))
        ' Cnt, a_one, a_two and a_three are scratch counters, each reset before use. Found holds
        ' how many digits of the current unit qualify, from 0 to 9, and it sets the upper bound of
        ' the three nested digit loops, so it must be correct before those loops start.
        Dim i1 As Integer, Cnt As Integer, Found As Integer, K1 As Integer, a_one As Integer, J1 As Integer, a_two As Integer, Elim_Ctr As Integer, a_three As Integer
        ' Count(d) holds, for the current unit only, the number of open cells in which digit d is
        ' still a candidate. It is zeroed and rebuilt for every unit before Found_Array is filled
        ' from it, and it is read again later as the total that the three chosen cells must match.
        Dim Count() As Integer
        ' Found_Array(1 to Found) lists in ascending order the digits whose Count is 1, 2 or 3.
        ' Slots above Found can keep digits left from an earlier unit, but every loop over the
        ' array stops at Found, so those stale slots are not read.
        Dim Found_Array() As Integer
        Dim k As Integer, j As Integer
        Dim Start_Row As Integer, Start_Col As Integer

        ' Each array is sized 0 to 9 so that digits and positions 1 to 9 index it directly without
        ' any offset, and slot 0 is left unused. Nine usable slots are enough for Found_Array
        ' because at most nine different digits can qualify in one unit.
        ReDim Count(9), SwordFish_GoodCol(9), Found_Array(9)

        ' PenColor_Nbr is a field, so the value 10 remains set after this function returns. Each
        ' pass takes its outline colour from PenColor1 as it stands after SetPenColors, which is why
        ' Start1Color.Color is reassigned after every SetPenColors call.
        PenColor_Nbr = 10
        ' SetPenColors takes the number and updates the PenColor1 to PenColor3 fields. The three
        ' pens are separate objects holding their own Color value, so they only change when their
        ' Color is assigned from those fields afterwards, as the next lines do.
        SetPenColors(PenColor_Nbr)
        ' Only Start1Color is passed to the outline drawing calls that follow in every pass, so
        ' this assignment is the one that fixes the colour seen for rows.
        Start1Color.Color = PenColor1
        Start2Color.Color = PenColor2
        Start3Color.Color = PenColor3

        '==============================================
        '==============================================
        'Rows
        '==============================================
        '==============================================
        For j = 1 To 9

            ' PossibleElims is cleared for each row, so its record of cell sets already reported
            ' reaches only within the current row. Because each column and box also starts from an
            ' empty array, nothing here stops the same three cells from being reported again by a
            ' later pass when they also share a column or box.
            ReDim PossibleElims(9, 9, 9)

            '==================================================================================================================
            '  Draw RED Rectangle around the row we are working with
            '==================================================================================================================
            If DoItRpt = True Then

                ' There are three drawing paths. When the QVGA field is set, the outline goes to
                ' DrawCubeCellOutline in cell terms. Otherwise a pixel rectangle is drawn directly, and
                ' ScreenInfo.QVGA chooses the start offset of 1 or 5 pixels.
                If QVGA = True Then
                    ' After i come the start cell and the end cell, each in gnCell's index
                    ' order. Here 1, j to 9, j covers all nine cells of row j.
                    DrawCubeCellOutline(i, 1, j, 9, j, Start1Color, True)
                ElseIf ScreenInfo.QVGA = True Then
                    ' The top edge is BoxGapOffset(j) + (j - 1) * sqr_size + 1. For j = 3 and
                    ' sqr_size = 20 that is BoxGapOffset(3) + 41. The width spans nine cells,
                    ' and the height is one cell less two pixels.
                    MySuDokuGraphics.DrawRectangle(Start1Color, 1, BoxGapOffset(j) + ((j - 1) * sqr_size) + 1, sqr_size * 9, sqr_size - 2)
                Else
                    ' This is the same rectangle for the other layout, with offset 5 on both axes
                    ' and width sqr_size * 9 + 2. For j = 1 and sqr_size = 24 it starts at x 5 and
                    ' y BoxGapOffset(1) + 5, and it is 218 wide and 22 high.
                    MySuDokuGraphics.DrawRectangle(Start1Color, 5, BoxGapOffset(j) + ((j - 1) * sqr_size) + 5, (sqr_size * 9) + 2, sqr_size - 2)
                End If

                ' Assigning the image back to the picture box and calling Refresh makes the
                ' outline appear before this unit's search starts, instead of when the form next
                ' paints. This whole block runs only when DoItRpt is True, so a quick check with
                ' DoItRpt False draws nothing on the grid.
                picSuDokuGrid.Image = MySuDokuImage
                picSuDokuGrid.Refresh()

            End If

            '==================================================================================================================
            '  For this Row, count # of times Candidate=1 to 9 is a Candidate
            '==================================================================================================================

            '  init  Cand=1 to 9 count=0
            For u = 1 To 9
                Count(u) = 0
            Next u

            ' Found must restart at zero for each row, because Found_Array is filled from position
            ' Found + 1 upward and the later search loops read exactly Found entries from it.
            Found = 0
            For k = 1 To 9
                ' A gnCell value of 0 marks an open cell. Placed cells add nothing to Count and
                ' are never chosen as one of the three cells.
                If gnCell(i, k, j) = 0 Then

                    ' In this pass k is the second gnCell index and j the third. The proof
                    ' coordinates use the same order, with X as the second index and Y as the
                    ' third.
                    UpdateCandidates(i, k, j)

                    'count # of Cands=1 to 9 in a Row
                    For u = 1 To 9
                        ' Candidates_Tried(u) being False means digit u is still open for the cell
                        ' passed to the last UpdateCandidates call. Example: in a row whose open
                        ' cells sit at positions 2, 5 and 8, where digit 4 is open in cells 2 and
                        ' 8 only, this loop ends with Count(4) = 2.
                        If Candidates_Tried(u) = False Then
                            Count(u) = Count(u) + 1
                        End If
                    Next u
                End If
            Next k

            '==================================================================================================================
            'Determine how many of Cand=1 to 9, occur 3 times or less
            '  ==========================================
            '       If 1 to 9 is a Candidate 1 to 3 times then 
            '           add to the 1 to 9 count that is used to determine different combinations
            '           save Candidate =1,2,...9 in an array
            '  ==========================================================
            For u = 1 To 9
                ' A digit open in more than three cells cannot lie wholly inside three cells, and
                ' a digit with Count 0 has no place left to cover, so only counts from 1 to 3
                ' qualify. Example: counts of 2 for digit 3, 5 for digit 6 and 3 for digit 8 put 3
                ' and 8 into Found_Array and leave 6 out.
                If Count(u) >= 1 And Count(u) <= 3 Then
                    Found = Found + 1
                    Found_Array(Found) = u
                End If
            Next u

            ' Three distinct digits are needed, so with Found below 3 the row's cell loops are
            ' skipped entirely. With Found exactly 3 only one set of digits exists, though it is
            ' still tried in all six orders of K1, J1 and Elim_Ctr.
            If Found >= 3 Then

                '  ==========================================
                '  For Cell1 = 1 to 9
                '  ==========================================
                For u = 1 To 9
                    ' u, u1 and u2 pick the three cells as ordered positions along the row, so
                    ' every set of three open cells is met six times, once for each ordering. Only
                    ' open cells are taken, because a placed cell has no candidates to count and
                    ' adds nothing to Count.
                    If gnCell(i, u, j) = 0 Then
                        '  ==========================================
                        '  For Cell2 = 1 to 9
                        '  ==========================================
                        For u1 = 1 To 9
                            ' The And here evaluates both sides, which does no harm because both
                            ' are plain comparisons. Requiring u1 <> u keeps the first two cells
                            ' apart, and u2 is kept apart from both of them at the next test.
                            If gnCell(i, u1, j) = 0 And u1 <> u Then
                                '  ==========================================
                                '  For Cell3 = 1 to 9
                                '  ==========================================
                                For u2 = 1 To 9
                                    ' The distinctness test comes before the open-cell test, so a
                                    ' repeated position is rejected without reading gnCell. Both
                                    ' tests must hold before any digit set is tried on these
                                    ' cells.
                                    If u1 <> u2 AndAlso u2 <> u Then
                                        If gnCell(i, u2, j) = 0 Then

                                            '  ==========================================
                                            '  For Cand11 = 1 to Found_Cnt
                                            '  ==========================================
                                            For K1 = 1 To Found
                                                '  ==========================================
                                                '  For Cand22 = 1 to Found_Cnt
                                                '  ==========================================
                                                For J1 = 1 To Found
                                                    '  ==========================================
                                                    '  For Cand33 = 1 to Found_Cnt
                                                    '  ==========================================
                                                    For Elim_Ctr = 1 To Found
                                                        ' K1, J1 and Elim_Ctr must be three different
                                                        ' positions in Found_Array, and since each
                                                        ' qualifying digit appears there once, they name
                                                        ' three different digits. Because the loops are
                                                        ' ordered, each digit set is tried in six orders,
                                                        ' and each order repeats the same counting work on
                                                        ' the same cells.
                                                        If K1 <> J1 AndAlso J1 <> Elim_Ctr AndAlso K1 <> Elim_Ctr Then
                                                            ' The three tallies count, for each chosen digit, in
                                                            ' how many of the three chosen cells it is open, so
                                                            ' each ends between 0 and 3. They are reset here
                                                            ' because every ordered digit choice recounts the
                                                            ' same cells from the start.
                                                            a_one = 0 : a_two = 0 : a_three = 0

                                                            'count occurances of Candidates
                                                            UpdateCandidates(i, u, j)
                                                            ' This read and the two after it depend on the
                                                            ' UpdateCandidates call just before them.
                                                            ' Candidates_Tried reflects the cell of the last
                                                            ' call, so moving any of these reads below the next
                                                            ' call would count the wrong cell.
                                                            If Candidates_Tried(Found_Array(K1)) = False Then a_one = a_one + 1
                                                            If Candidates_Tried(Found_Array(J1)) = False Then a_two = a_two + 1
                                                            If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then a_three = a_three + 1

                                                            ' The second cell is refreshed and read the same
                                                            ' way, adding its share to the same three tallies
                                                            ' rather than starting new ones.
                                                            UpdateCandidates(i, u1, j)
                                                            If Candidates_Tried(Found_Array(K1)) = False Then a_one = a_one + 1
                                                            If Candidates_Tried(Found_Array(J1)) = False Then a_two = a_two + 1
                                                            If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then a_three = a_three + 1

                                                            ' After the third cell's reads, each tally holds the
                                                            ' full count of its digit across the three chosen
                                                            ' cells, ready to be set against Count for the whole
                                                            ' row.
                                                            UpdateCandidates(i, u2, j)
                                                            If Candidates_Tried(Found_Array(K1)) = False Then a_one = a_one + 1
                                                            If Candidates_Tried(Found_Array(J1)) = False Then a_two = a_two + 1
                                                            If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then a_three = a_three + 1

                                                            '    For range of cells, if count of candidate for cell = total count of candidates in group
                                                            If Count(Found_Array(K1)) = a_one AndAlso Count(Found_Array(J1)) = a_two AndAlso Count(Found_Array(Elim_Ctr)) = a_three Then
                                                                'Naked Triple was found

                                                                '  ==========================================
                                                                '  Count # of Candidates
                                                                '  ==========================================
                                                                LogicOK = False : Cnt = 0
                                                                ' Reaching here means Count equals the tally for all
                                                                ' three digits, so none of them is open in any row
                                                                ' cell outside the three chosen. Example: Count(3) =
                                                                ' 2, Count(6) = 3 and Count(8) = 2 with tallies 2, 3
                                                                ' and 2 pass. The counts that follow decide whether
                                                                ' the set lets anything change.
                                                                UpdateCandidates(i, u, j)
                                                                If Candidates_Tried(Found_Array(K1)) = False Then Cnt = Cnt + 1
                                                                If Candidates_Tried(Found_Array(J1)) = False Then Cnt = Cnt + 1
                                                                If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then Cnt = Cnt + 1
                                                                ' Cnt is how many of the three digits this cell
                                                                ' holds, from 0 to 3, and it is set against
                                                                ' Nbr_Solns for the same cell. Example: a cell open
                                                                ' for 3, 6 and 8 with Nbr_Solns 3 leaves LogicOK as
                                                                ' it was, while Cnt 2 against Nbr_Solns 3 sets it
                                                                ' True. One unequal cell among the three is enough.
                                                                If Cnt <> Nbr_Solns(i, u, j) Then LogicOK = True

                                                                '  ==========================================
                                                                '  Count # of Candidates
                                                                '  ==========================================
                                                                Cnt = 0
                                                                ' Cnt is reset to zero before the second cell so
                                                                ' each cell's comparison uses only its own count.
                                                                UpdateCandidates(i, u1, j)
                                                                If Candidates_Tried(Found_Array(K1)) = False Then Cnt = Cnt + 1
                                                                If Candidates_Tried(Found_Array(J1)) = False Then Cnt = Cnt + 1
                                                                If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then Cnt = Cnt + 1
                                                                If Cnt <> Nbr_Solns(i, u1, j) Then LogicOK = True

                                                                '  ==========================================
                                                                '  Count # of Candidates
                                                                '  ==========================================
                                                                Cnt = 0
                                                                UpdateCandidates(i, u2, j)
                                                                If Candidates_Tried(Found_Array(K1)) = False Then Cnt = Cnt + 1
                                                                If Candidates_Tried(Found_Array(J1)) = False Then Cnt = Cnt + 1
                                                                If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then Cnt = Cnt + 1
                                                                ' LogicOK is only set True by these three
                                                                ' comparisons and is not cleared between them, so
                                                                ' the order in which the three cells are checked
                                                                ' does not change the outcome.
                                                                If Cnt <> Nbr_Solns(i, u2, j) Then LogicOK = True


                                                                ' A set that includes any cell whose Nbr_Solns is 1
                                                                ' is dropped, even when LogicOK was set True just
                                                                ' above. Example: Nbr_Solns values 3, 2 and 1 for
                                                                ' cells u, u1 and u2 give LogicOK False whatever the
                                                                ' counts were.
                                                                If Nbr_Solns(i, u, j) = 1 Or Nbr_Solns(i, u1, j) = 1 Or Nbr_Solns(i, u2, j) = 1 Then LogicOK = False


                                                                ' Only a set that passed both tests and whose cells,
                                                                ' in this exact order, have not yet been recorded in
                                                                ' this row goes on to be reported. The And evaluates
                                                                ' both sides, which is harmless here because both
                                                                ' are plain reads.
                                                                If LogicOK = True And PossibleElims(u, u1, u2) = False Then

                                                                    ' All six orderings of the three cell positions are
                                                                    ' marked, so the other five orderings of the same
                                                                    ' cells are skipped when the loops reach them. The
                                                                    ' mark ignores the digits: once cells 1, 4 and 7 are
                                                                    ' recorded, any other digit set on those same cells
                                                                    ' in this row is skipped too.
                                                                    PossibleElims(u, u1, u2) = True
                                                                    PossibleElims(u, u2, u1) = True
                                                                    PossibleElims(u1, u, u2) = True
                                                                    PossibleElims(u1, u2, u) = True
                                                                    PossibleElims(u2, u, u1) = True
                                                                    PossibleElims(u2, u1, u) = True

                                                                    ' LogicApplied is set whether or not the search
                                                                    ' stops here. In the full search it keeps the final
                                                                    ' result True through any later units that find
                                                                    ' nothing.
                                                                    LogicApplied = True


                                                                    '   ==========================================
                                                                    '       If DoItRpt = False Then stop at the first find
                                                                    '   ==========================================
                                                                    If DoItRpt = False Then
                                                                        ' The cursor is reset at this point because the jump
                                                                        ' to RowDone1 passes over the reset placed after the
                                                                        ' three passes.
                                                                        Cursor.Current = Cursors.Default

                                                                        ' Assigning to the function name sets the return
                                                                        ' value, and GoTo then leaves every nested loop at
                                                                        ' once. ActionProofStart is not reached on this
                                                                        ' path, so no ProofLine entry is made and no further
                                                                        ' unit is searched.
                                                                        FindHiddenTriples = True
                                                                        GoTo RowDone1
                                                                    End If

                                                                    ' ActionProofStart(i) must run before any ProofLine
                                                                    ' field is written. Every field set below goes to
                                                                    ' the entry at ProofCount as it stands after this
                                                                    ' call.
                                                                    ActionProofStart(i)

                                                                    ' X takes the second gnCell index (u) and Y the
                                                                    ' third (j). A blue background marks a set found by
                                                                    ' the row pass.
                                                                    ProofLine(ProofCount).Coord1_On = True
                                                                    ProofLine(ProofCount).Coord1_X = u
                                                                    ProofLine(ProofCount).Coord1_Y = j
                                                                    ProofLine(ProofCount).Coord1_BackgroundColor = "Blue"
                                                                    ' Candidates_Tried is refreshed for cell u so the
                                                                    ' highlight flags set below reflect only the digits
                                                                    ' this one cell holds.
                                                                    UpdateCandidates(i, u, j)
                                                                    ' Each of the three digits is highlighted in this
                                                                    ' cell only if it is open there. Example: for digits
                                                                    ' 3, 6 and 8 in a cell open for 3 and 8,
                                                                    ' Coord1_Cand3_Highlighted and
                                                                    ' Coord1_Cand8_Highlighted become True, and
                                                                    ' Coord1_Cand6_Highlighted is left as it was.
                                                                    If Candidates_Tried(Found_Array(K1)) = False Then
                                                                        ' Found_Array holds only digits 1 to 9, so exactly
                                                                        ' one case matches, and the digit alone picks which
                                                                        ' of the nine Coord1 flags is set.
                                                                        Select Case Found_Array(K1)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord1_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord1_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord1_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord1_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord1_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord1_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord1_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord1_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord1_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If
                                                                    ' The second digit is checked against the same
                                                                    ' refreshed state for cell u, so no new
                                                                    ' UpdateCandidates call is needed between the three
                                                                    ' digit checks of one cell.
                                                                    If Candidates_Tried(Found_Array(J1)) = False Then
                                                                        Select Case Found_Array(J1)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord1_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord1_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord1_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord1_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord1_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord1_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord1_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord1_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord1_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If
                                                                    If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then
                                                                        Select Case Found_Array(Elim_Ctr)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord1_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord1_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord1_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord1_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord1_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord1_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord1_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord1_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord1_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If

                                                                    ' The second cell fills the Coord2 fields the same
                                                                    ' way as the first, keeping the row in Y and placing
                                                                    ' its own position u1 in X.
                                                                    ProofLine(ProofCount).Coord2_On = True
                                                                    ProofLine(ProofCount).Coord2_X = u1
                                                                    ProofLine(ProofCount).Coord2_Y = j
                                                                    ProofLine(ProofCount).Coord2_BackgroundColor = "Blue"
                                                                    ' Candidates_Tried is refreshed for u1, replacing
                                                                    ' the state left from cell u, so the Coord2 flags
                                                                    ' that follow describe cell u1 only.
                                                                    UpdateCandidates(i, u1, j)
                                                                    If Candidates_Tried(Found_Array(K1)) = False Then
                                                                        Select Case Found_Array(K1)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord2_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord2_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord2_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord2_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord2_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord2_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord2_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord2_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord2_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If
                                                                    If Candidates_Tried(Found_Array(J1)) = False Then
                                                                        Select Case Found_Array(J1)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord2_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord2_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord2_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord2_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord2_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord2_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord2_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord2_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord2_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If
                                                                    If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then
                                                                        Select Case Found_Array(Elim_Ctr)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord2_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord2_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord2_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord2_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord2_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord2_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord2_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord2_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord2_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If

                                                                    ' The third cell fills the Coord3 fields, so a
                                                                    ' single proof line ends up holding all three cells
                                                                    ' of the set together with their highlighted digits.
                                                                    ProofLine(ProofCount).Coord3_On = True
                                                                    ProofLine(ProofCount).Coord3_X = u2
                                                                    ProofLine(ProofCount).Coord3_Y = j
                                                                    ProofLine(ProofCount).Coord3_BackgroundColor = "Blue"
                                                                    ' This refresh for u2 must precede the Coord3 flag
                                                                    ' checks, since Candidates_Tried still holds cell
                                                                    ' u1's state at this point.
                                                                    UpdateCandidates(i, u2, j)
                                                                    If Candidates_Tried(Found_Array(K1)) = False Then
                                                                        Select Case Found_Array(K1)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord3_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord3_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord3_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord3_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord3_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord3_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord3_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord3_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord3_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If
                                                                    If Candidates_Tried(Found_Array(J1)) = False Then
                                                                        Select Case Found_Array(J1)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord3_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord3_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord3_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord3_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord3_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord3_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord3_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord3_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord3_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If
                                                                    If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then
                                                                        Select Case Found_Array(Elim_Ctr)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord3_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord3_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord3_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord3_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord3_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord3_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord3_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord3_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord3_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If

                                                                End If
                                                            End If
                                                        End If
                                                    Next Elim_Ctr
                                                Next J1
                                            Next K1
                                        End If
                                    End If
                                Next u2
                            End If
                        Next u1
                    End If
                Next u

            End If

            '==========================================
        Next j
        '==========================================

        '==============================================
        '==============================================
        'Columns
        '==============================================
        '==============================================
        SetPenColors(2)
        ' The column pass gets its outline colour from SetPenColors(2), so PenColor1 is copied into
        ' the pen again right after the call.
        Start1Color.Color = PenColor1
        ' Start2Color and Start3Color are refreshed here too, keeping all three pens in step with
        ' the colour set chosen by SetPenColors(2).
        Start2Color.Color = PenColor2
        Start3Color.Color = PenColor3

        ' k fixes the column as the second gnCell index, and the cells move along the third
        ' index.
        For k = 1 To 9

            ' Cleared for each column, so cell orderings marked in the row pass or in an earlier
            ' column do not block finds here. In this pass the three indices of PossibleElims are
            ' positions along the third gnCell index.
            ReDim PossibleElims(9, 9, 9)


            '==================================================================================================================
            '  Draw RED Rectangle around the column we are working with
            '==================================================================================================================
            If DoItRpt = True Then

                If QVGA = True Then
                    ' The start and end cells here are (k, 1) and (k, 9), the column's first and
                    ' last cells in gnCell's index order, so the outline covers all nine cells of
                    ' column k.
                    DrawCubeCellOutline(i, k, 1, k, 9, Start1Color, True)
                ElseIf ScreenInfo.QVGA = True Then
                    ' The left edge is BoxGapOffset(k) + (k - 1) * sqr_size + 1. For k = 4 and
                    ' sqr_size = 20 that is BoxGapOffset(4) + 61. The width is one cell less
                    ' two pixels, and the height spans nine cells.
                    MySuDokuGraphics.DrawRectangle(Start1Color, BoxGapOffset(k) + ((k - 1) * sqr_size) + 1, 1, sqr_size - 2, sqr_size * 9)
                Else
                    ' For the other layout, example k = 1 and sqr_size = 24 give x =
                    ' BoxGapOffset(1) + 5, y = 5, width 22 and height 218, the row pass rectangle
                    ' turned on its side.
                    MySuDokuGraphics.DrawRectangle(Start1Color, BoxGapOffset(k) + ((k - 1) * sqr_size) + 5, 5, sqr_size - 2, (sqr_size * 9) + 2)
                End If

                ' As in the row pass, the image is pushed to the picture box and refreshed so the
                ' column outline is visible while that column is being searched.
                picSuDokuGrid.Image = MySuDokuImage
                picSuDokuGrid.Refresh()

            End If

            '==================================================================================================================
            '  For this Column, count # of times Candidate=1 to 9 is a Candidate
            '==================================================================================================================

            '  init  Cand=1 to 9 count=0
            For u = 1 To 9
                Count(u) = 0
            Next u

            ' Count and Found restart at zero so the digit list reflects only the current column's
            ' open cells and none left from the last column.
            Found = 0
            For j = 1 To 9
                ' Only open cells along column k add to Count, and j walks the third gnCell index
                ' here while k stays fixed.
                If gnCell(i, k, j) = 0 Then

                    UpdateCandidates(i, k, j)

                    'count # of Cands=1 to 9 in a Col
                    For u = 1 To 9
                        ' Example: a column where digit 7 is open in the cells at positions 3, 5
                        ' and 9 gives Count(7) = 3, still low enough to qualify in the next loop.
                        If Candidates_Tried(u) = False Then
                            Count(u) = Count(u) + 1
                        End If
                    Next u
                End If
            Next j

            '==================================================================================================================
            'Determine how many of Cand=1 to 9, occur 3 times or less
            '  ==========================================
            '       If 1 to 9 is a Candidate 1 to 3 times then 
            '           add to the 1 to 9 count that is used to determine different combinations
            '           save Candidate =1,2,...9 in an array
            '  ==========================================================
            For u = 1 To 9
                ' The same 1 to 3 rule as for rows applies. Example: counts of 1 for digit 2 and 3
                ' for digit 9 both qualify, while a digit open in four cells of the column does
                ' not.
                If Count(u) >= 1 And Count(u) <= 3 Then
                    Found = Found + 1
                    Found_Array(Found) = u
                End If
            Next u

            ' Below three qualifying digits no set of three distinct digits exists, so the
            ' column's cell loops are skipped.
            If Found >= 3 Then

                '  ==========================================
                '  For Cell1 = 1 to 9
                '  ==========================================
                For u = 1 To 9
                    ' The chosen cells now vary in the third gnCell index while k stays fixed.
                    ' This is the reverse of the row pass.
                    If gnCell(i, k, u) = 0 Then
                        '  ==========================================
                        '  For Cell2 = 1 to 9
                        '  ==========================================
                        For u1 = 1 To 9
                            ' u1 must be open and differ from u, and u2 is then checked against
                            ' both before any digit set is tried on the three cells.
                            If gnCell(i, k, u1) = 0 And u1 <> u Then
                                '  ==========================================
                                '  For Cell3 = 1 to 9
                                '  ==========================================
                                For u2 = 1 To 9
                                    ' Distinctness is tested before the gnCell read, and both
                                    ' tests must hold before the digit loops run for this ordering
                                    ' of cells.
                                    If u1 <> u2 AndAlso u2 <> u Then
                                        If gnCell(i, k, u2) = 0 Then

                                            '  ==========================================
                                            '  For Cand11 = 1 to Found_Cnt
                                            '  ==========================================
                                            For K1 = 1 To Found
                                                '  ==========================================
                                                '  For Cand22 = 1 to Found_Cnt
                                                '  ==========================================
                                                For J1 = 1 To Found
                                                    '  ==========================================
                                                    '  For Cand33 = 1 to Found_Cnt
                                                    '  ==========================================
                                                    For Elim_Ctr = 1 To Found
                                                        ' Three distinct positions in Found_Array give three
                                                        ' distinct digits, since each qualifying digit is
                                                        ' listed there once.
                                                        If K1 <> J1 AndAlso J1 <> Elim_Ctr AndAlso K1 <> Elim_Ctr Then
                                                            ' The tallies are reset for each ordered digit
                                                            ' choice, because the same three cells are recounted
                                                            ' for every combination of positions.
                                                            a_one = 0 : a_two = 0 : a_three = 0

                                                            'count occurances of Candidates
                                                            UpdateCandidates(i, k, u)
                                                            ' These reads depend on the UpdateCandidates(i, k,
                                                            ' u) call just before them; moving a read past the
                                                            ' next call would tally cell (k, u1) in place of (k,
                                                            ' u).
                                                            If Candidates_Tried(Found_Array(K1)) = False Then a_one = a_one + 1
                                                            If Candidates_Tried(Found_Array(J1)) = False Then a_two = a_two + 1
                                                            If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then a_three = a_three + 1

                                                            UpdateCandidates(i, k, u1)
                                                            If Candidates_Tried(Found_Array(K1)) = False Then a_one = a_one + 1
                                                            If Candidates_Tried(Found_Array(J1)) = False Then a_two = a_two + 1
                                                            If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then a_three = a_three + 1

                                                            UpdateCandidates(i, k, u2)
                                                            If Candidates_Tried(Found_Array(K1)) = False Then a_one = a_one + 1
                                                            If Candidates_Tried(Found_Array(J1)) = False Then a_two = a_two + 1
                                                            If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then a_three = a_three + 1

                                                            '    For range of cells, if count of candidate for cell = total count of candidates in group
                                                            If Count(Found_Array(K1)) = a_one AndAlso Count(Found_Array(J1)) = a_two AndAlso Count(Found_Array(Elim_Ctr)) = a_three Then
                                                                'Naked Triple was found

                                                                '  ==========================================
                                                                '  Count # of Candidates
                                                                '  ==========================================
                                                                LogicOK = False : Cnt = 0
                                                                ' Reaching here, each of the three digits is open in
                                                                ' no column cell outside (k, u), (k, u1) and (k,
                                                                ' u2). Example: Count(2) = 1 with a tally of 1 for
                                                                ' digit 2 when only (k, u1) holds it, so digit 2 has
                                                                ' no place elsewhere in the column.
                                                                UpdateCandidates(i, k, u)
                                                                If Candidates_Tried(Found_Array(K1)) = False Then Cnt = Cnt + 1
                                                                If Candidates_Tried(Found_Array(J1)) = False Then Cnt = Cnt + 1
                                                                If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then Cnt = Cnt + 1
                                                                ' Cnt counts how many of the three digits cell (k,
                                                                ' u) holds and is set against Nbr_Solns(i, k, u);
                                                                ' any difference marks the set as one worth
                                                                ' recording.
                                                                If Cnt <> Nbr_Solns(i, k, u) Then LogicOK = True

                                                                '  ==========================================
                                                                '  Count # of Candidates
                                                                '  ==========================================
                                                                Cnt = 0
                                                                ' Cnt is reset before the second cell so each
                                                                ' comparison uses only that cell's own count.
                                                                UpdateCandidates(i, k, u1)
                                                                If Candidates_Tried(Found_Array(K1)) = False Then Cnt = Cnt + 1
                                                                If Candidates_Tried(Found_Array(J1)) = False Then Cnt = Cnt + 1
                                                                If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then Cnt = Cnt + 1
                                                                If Cnt <> Nbr_Solns(i, k, u1) Then LogicOK = True

                                                                '  ==========================================
                                                                '  Count # of Candidates
                                                                '  ==========================================
                                                                Cnt = 0
                                                                UpdateCandidates(i, k, u2)
                                                                If Candidates_Tried(Found_Array(K1)) = False Then Cnt = Cnt + 1
                                                                If Candidates_Tried(Found_Array(J1)) = False Then Cnt = Cnt + 1
                                                                If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then Cnt = Cnt + 1
                                                                If Cnt <> Nbr_Solns(i, k, u2) Then LogicOK = True


                                                                ' A cell with Nbr_Solns 1 anywhere in the set
                                                                ' cancels it, overriding any True given by the three
                                                                ' comparisons above.
                                                                If Nbr_Solns(i, k, u) = 1 Or Nbr_Solns(i, k, u1) = 1 Or Nbr_Solns(i, k, u2) = 1 Then LogicOK = False


                                                                ' PossibleElims is indexed here by the three cell
                                                                ' positions along the column, and only an ordering
                                                                ' not yet marked in this column continues.
                                                                If LogicOK = True And PossibleElims(u, u1, u2) = False Then

                                                                    ' Marking all six orderings stops the loops from
                                                                    ' recording the same three cells again in this
                                                                    ' column, whether under another cell order or
                                                                    ' another digit set.
                                                                    PossibleElims(u, u1, u2) = True
                                                                    PossibleElims(u, u2, u1) = True
                                                                    PossibleElims(u1, u, u2) = True
                                                                    PossibleElims(u1, u2, u) = True
                                                                    PossibleElims(u2, u, u1) = True
                                                                    PossibleElims(u2, u1, u) = True

                                                                    ' Set before the DoItRpt test, so the full search
                                                                    ' reports True at its end even when the remaining
                                                                    ' units find nothing.
                                                                    LogicApplied = True


                                                                    '   ==========================================
                                                                    '       If DoItRpt = False Then stop at the first find
                                                                    '   ==========================================
                                                                    If DoItRpt = False Then
                                                                        ' Reset before the jump, because RowDone1 lies after
                                                                        ' the normal cursor reset.
                                                                        Cursor.Current = Cursors.Default

                                                                        ' Returns True at the first column find, before
                                                                        ' ActionProofStart is reached, so no proof entry is
                                                                        ' made on this path.
                                                                        FindHiddenTriples = True
                                                                        GoTo RowDone1
                                                                    End If

                                                                    ' As in the row pass, ActionProofStart(i) must run
                                                                    ' before the Coord fields are written into
                                                                    ' ProofLine(ProofCount).
                                                                    ActionProofStart(i)

                                                                    ProofLine(ProofCount).Coord1_On = True
                                                                    ' X = k and Y = u keep the same index order as
                                                                    ' gnCell(i, k, u). An orange background marks a
                                                                    ' set found by the column pass.
                                                                    ProofLine(ProofCount).Coord1_X = k
                                                                    ProofLine(ProofCount).Coord1_Y = u
                                                                    ProofLine(ProofCount).Coord1_BackgroundColor = "Orange"
                                                                    ' Refresh for (k, u) so the Coord1 highlight flags
                                                                    ' below follow this cell alone.
                                                                    UpdateCandidates(i, k, u)
                                                                    ' A digit is highlighted only where this cell holds
                                                                    ' it. Example: digits 2, 5 and 9 in a cell open for
                                                                    ' 5 only set Coord1_Cand5_Highlighted and leave the
                                                                    ' other two flags as they were.
                                                                    If Candidates_Tried(Found_Array(K1)) = False Then
                                                                        Select Case Found_Array(K1)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord1_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord1_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord1_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord1_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord1_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord1_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord1_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord1_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord1_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If
                                                                    If Candidates_Tried(Found_Array(J1)) = False Then
                                                                        Select Case Found_Array(J1)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord1_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord1_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord1_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord1_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord1_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord1_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord1_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord1_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord1_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If
                                                                    If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then
                                                                        Select Case Found_Array(Elim_Ctr)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord1_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord1_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord1_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord1_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord1_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord1_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord1_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord1_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord1_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If

                                                                    ' The second cell keeps X = k and takes its own
                                                                    ' position u1 as Y, the same index order as
                                                                    ' gnCell(i, k, u1).
                                                                    ProofLine(ProofCount).Coord2_On = True
                                                                    ProofLine(ProofCount).Coord2_X = k
                                                                    ProofLine(ProofCount).Coord2_Y = u1
                                                                    ProofLine(ProofCount).Coord2_BackgroundColor = "Orange"
                                                                    ' The refresh replaces cell (k, u)'s state with that
                                                                    ' of (k, u1) before the Coord2 flags are set.
                                                                    UpdateCandidates(i, k, u1)
                                                                    If Candidates_Tried(Found_Array(K1)) = False Then
                                                                        Select Case Found_Array(K1)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord2_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord2_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord2_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord2_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord2_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord2_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord2_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord2_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord2_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If
                                                                    If Candidates_Tried(Found_Array(J1)) = False Then
                                                                        Select Case Found_Array(J1)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord2_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord2_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord2_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord2_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord2_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord2_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord2_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord2_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord2_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If
                                                                    If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then
                                                                        Select Case Found_Array(Elim_Ctr)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord2_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord2_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord2_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord2_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord2_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord2_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord2_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord2_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord2_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If

                                                                    ' Coord3 completes the proof line with the third
                                                                    ' cell; all three cells share the orange background
                                                                    ' of the column pass.
                                                                    ProofLine(ProofCount).Coord3_On = True
                                                                    ProofLine(ProofCount).Coord3_X = k
                                                                    ProofLine(ProofCount).Coord3_Y = u2
                                                                    ProofLine(ProofCount).Coord3_BackgroundColor = "Orange"
                                                                    ' This refresh must come before the Coord3 checks,
                                                                    ' as Candidates_Tried still holds cell (k, u1)'s
                                                                    ' state here.
                                                                    UpdateCandidates(i, k, u2)
                                                                    If Candidates_Tried(Found_Array(K1)) = False Then
                                                                        Select Case Found_Array(K1)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord3_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord3_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord3_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord3_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord3_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord3_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord3_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord3_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord3_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If
                                                                    If Candidates_Tried(Found_Array(J1)) = False Then
                                                                        Select Case Found_Array(J1)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord3_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord3_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord3_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord3_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord3_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord3_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord3_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord3_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord3_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If
                                                                    If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then
                                                                        Select Case Found_Array(Elim_Ctr)
                                                                            Case 1
                                                                                ProofLine(ProofCount).Coord3_Cand1_Highlighted = True
                                                                            Case 2
                                                                                ProofLine(ProofCount).Coord3_Cand2_Highlighted = True
                                                                            Case 3
                                                                                ProofLine(ProofCount).Coord3_Cand3_Highlighted = True
                                                                            Case 4
                                                                                ProofLine(ProofCount).Coord3_Cand4_Highlighted = True
                                                                            Case 5
                                                                                ProofLine(ProofCount).Coord3_Cand5_Highlighted = True
                                                                            Case 6
                                                                                ProofLine(ProofCount).Coord3_Cand6_Highlighted = True
                                                                            Case 7
                                                                                ProofLine(ProofCount).Coord3_Cand7_Highlighted = True
                                                                            Case 8
                                                                                ProofLine(ProofCount).Coord3_Cand8_Highlighted = True
                                                                            Case 9
                                                                                ProofLine(ProofCount).Coord3_Cand9_Highlighted = True
                                                                        End Select
                                                                    End If

                                                                End If
                                                            End If
                                                        End If
                                                    Next Elim_Ctr
                                                Next J1
                                            Next K1
                                        End If
                                    End If
                                Next u2
                            End If
                        Next u1
                    End If
                Next u
            End If
        Next k

        '==================================================================================================================
        '  3x3 Boxes
        '==================================================================================================================
        SetPenColors(3)
        ' SetPenColors(3) gives the box pass its own colour set, and it is copied into the pens
        ' before the first box outline is drawn.
        Start1Color.Color = PenColor1
        Start2Color.Color = PenColor2
        Start3Color.Color = PenColor3

        ' i1 numbers the nine boxes, and its only use is to select Start_Row and Start_Col in the
        ' Select Case below.
        For i1 = 1 To 9

            ' Cleared for each box. The box pass uses PossibleElims in a different way from the
            ' line passes: the first two indices are one cell's coordinates, and the third is a
            ' slot from 0 to 2.
            ReDim PossibleElims(9, 9, 9)

            ' Boxes 1 to 3 keep Start_Col 1 and step Start_Row through 1, 4 and 7; boxes 4 to 6
            ' and 7 to 9 repeat that with Start_Col 4 and 7. Example: i1 = 6 gives Start_Row 7 and
            ' Start_Col 4, covering second-index positions 7 to 9 and third-index positions 4 to
            ' 6.
            Select Case i1
                Case 1
                    Start_Row = 1 : Start_Col = 1
                Case 2
                    Start_Row = 4 : Start_Col = 1
                Case 3
                    Start_Row = 7 : Start_Col = 1
                Case 4
                    Start_Row = 1 : Start_Col = 4
                Case 5
                    Start_Row = 4 : Start_Col = 4
                Case 6
                    Start_Row = 7 : Start_Col = 4
                Case 7
                    Start_Row = 1 : Start_Col = 7
                Case 8
                    Start_Row = 4 : Start_Col = 7
                Case 9
                    Start_Row = 7 : Start_Col = 7
            End Select

            '==================================================================================================================
            '  Draw a RED Square around the box we are working with
            '==================================================================================================================
            If DoItRpt = True Then

                If QVGA = True Then
                    ' The start cell (Start_Row, Start_Col) and end cell (Start_Row + 2, Start_Col
                    ' + 2) span the three by three block of cells.
                    DrawCubeCellOutline(i, Start_Row, Start_Col, Start_Row + 2, Start_Col + 2, Start1Color, True)
                ElseIf ScreenInfo.QVGA = True Then
                    ' The square starts at BoxGapOffset(Start_Row) + (Start_Row - 1) * sqr_size
                    ' + 1 on the first axis, with the same form for Start_Col on the second. It is
                    ' 3 * sqr_size - 2 on a side. For Start_Row = 4 and sqr_size = 20 the first
                    ' axis is BoxGapOffset(4) + 61, and the side is 58.
                    MySuDokuGraphics.DrawRectangle(Start1Color, BoxGapOffset(Start_Row) + ((Start_Row - 1) * sqr_size) + 1, BoxGapOffset(Start_Col) + ((Start_Col - 1) * sqr_size) + 1, (sqr_size * 3) - 2, (sqr_size * 3) - 2)
                Else
                    ' For the other layout, example Start_Row = 1, Start_Col = 4 and sqr_size = 24
                    ' give a first square at BoxGapOffset(1) + 5 and BoxGapOffset(4) + 77, 70
                    ' pixels on a side.
                    MySuDokuGraphics.DrawRectangle(Start1Color, BoxGapOffset(Start_Row) + ((Start_Row - 1) * sqr_size) + 5, BoxGapOffset(Start_Col) + ((Start_Col - 1) * sqr_size) + 5, (sqr_size * 3) - 2, (sqr_size * 3) - 2)
                    ' The second square sits one pixel further in on both axes and is two pixels
                    ' smaller, 68 on a side for sqr_size = 24, so the two squares together draw an
                    ' outline two pixels thick.
                    MySuDokuGraphics.DrawRectangle(Start1Color, BoxGapOffset(Start_Row) + ((Start_Row - 1) * sqr_size) + 6, BoxGapOffset(Start_Col) + ((Start_Col - 1) * sqr_size) + 6, (sqr_size * 3) - 4, (sqr_size * 3) - 4)
                End If

                ' The image is pushed and refreshed so the box outline shows while that box is
                ' searched, as in the line passes.
                picSuDokuGrid.Image = MySuDokuImage
                picSuDokuGrid.Refresh()

            End If

            '==================================================================================================================
            '  For this Box, count # of times Candidate=1 to 9 is a Candidate
            '==================================================================================================================

            '  init  Cand=1 to 9 count=0
            For u = 1 To 9
                Count(u) = 0
            Next u

            ' Count and Found restart for the box, so the digit list is built only from the nine
            ' cells of this block.
            Found = 0
            ' Start_Row runs along the second gnCell index and Start_Col along the third. (k, j)
            ' here follow the same order as in the other passes.
            For k = Start_Row To Start_Row + 2
                ' k stays within Start_Row to Start_Row + 2 and j within Start_Col to Start_Col +
                ' 2, so exactly the nine cells of the box are visited.
                For j = Start_Col To Start_Col + 2

                    '    For range of cells, Count the occurance of each candidate
                    '  ==========================================
                    If gnCell(i, k, j) = 0 Then

                        ' Candidates_Tried now reflects cell (k, j), and the loop below reads it
                        ' before the next cell's UpdateCandidates call replaces it.
                        UpdateCandidates(i, k, j)

                        'count # of Cands=1 to 9 in a Box
                        For u = 1 To 9
                            ' Example: digit 5 open in two of the box's open cells gives Count(5)
                            ' = 2, which qualifies in the next loop.
                            If Candidates_Tried(u) = False Then
                                Count(u) = Count(u) + 1
                            End If
                        Next u

                    End If
                Next j
            Next k

            '==================================================================================================================
            'Determine how many of Cand=1 to 9, occur 3 times or less
            '  ==========================================
            '       If 1 to 9 is a Candidate 1 to 3 times then 
            '           add to the 1 to 9 count that is used to determine different combinations
            '           save Candidate =1,2,...9 in an array
            '  ==========================================================
            For u = 1 To 9
                ' The same 1 to 3 rule as the line passes applies. With Found below 3 the cell
                ' loops below still run, but the digit loops can never choose three distinct
                ' positions, so no set is counted or recorded for that box.
                If Count(u) >= 1 And Count(u) <= 3 Then
                    Found = Found + 1
                    Found_Array(Found) = u
                End If
            Next u

            '  ==========================================
            '  For Cell1 in the Box
            '  ==========================================
            For Row1 = Start_Row To Start_Row + 2
                ' Row1 and Col1 walk the box in the same order as the counting loop, so each open
                ' cell of the box can serve as the first of the three.
                For Col1 = Start_Col To Start_Col + 2
                    If gnCell(i, Row1, Col1) = 0 Then
                        '  ==========================================
                        '  For Cell2 in the Box
                        '  ==========================================
                        For Row2 = Start_Row To Start_Row + 2
                            For Col2 = Start_Col To Start_Col + 2
                                ' The second cell must be open and differ from the first in at
                                ' least one coordinate; the Or accepts any other cell of the box,
                                ' not only one in a different row or column.
                                If gnCell(i, Row2, Col2) = 0 And (Row2 <> Row1 Or Col2 <> Col1) Then
                                    '  ==========================================
                                    '  For Cell3 in the Box
                                    '  ==========================================
                                    For Row3 = Start_Row To Start_Row + 2
                                        For Col3 = Start_Col To Start_Col + 2
                                            ' The third cell must be open and differ from both of
                                            ' the others. As in the line passes, cells are
                                            ' ordered, so each set of three cells is met in all
                                            ' six orders.
                                            If gnCell(i, Row3, Col3) = 0 And (Row3 <> Row2 Or Col3 <> Col2) And (Row3 <> Row1 Or Col3 <> Col1) AndAlso Row3 = Row3 Then

                                                '  ==========================================
                                                '  For Cand11 = 1 to Found_Cnt
                                                '  ==========================================
                                                For K1 = 1 To Found
                                                    '  ==========================================
                                                    '  For Cand22 = 1 to Found_Cnt
                                                    '  ==========================================
                                                    For J1 = 1 To Found
                                                        '  ==========================================
                                                        '  For Cand33 = 1 to Found_Cnt
                                                        '  ==========================================
                                                        For Elim_Ctr = 1 To Found
                                                            ' Distinct positions in Found_Array give distinct
                                                            ' digits, and each digit set is tried in six orders
                                                            ' over the same three cells.
                                                            If K1 <> J1 AndAlso J1 <> Elim_Ctr AndAlso K1 <> Elim_Ctr Then

                                                                'count occurances of Candidates
                                                                a_one = 0 : a_two = 0 : a_three = 0
                                                                ' Each cell's UpdateCandidates call must come right
                                                                ' before its three reads, because Candidates_Tried
                                                                ' is shared and reflects only the last call.
                                                                UpdateCandidates(i, Row1, Col1)
                                                                If Candidates_Tried(Found_Array(K1)) = False Then a_one = a_one + 1
                                                                If Candidates_Tried(Found_Array(J1)) = False Then a_two = a_two + 1
                                                                If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then a_three = a_three + 1

                                                                ' The second cell adds to the same tallies; after
                                                                ' the third cell they hold each digit's full count
                                                                ' across the three chosen cells.
                                                                UpdateCandidates(i, Row2, Col2)
                                                                If Candidates_Tried(Found_Array(K1)) = False Then a_one = a_one + 1
                                                                If Candidates_Tried(Found_Array(J1)) = False Then a_two = a_two + 1
                                                                If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then a_three = a_three + 1

                                                                UpdateCandidates(i, Row3, Col3)
                                                                If Candidates_Tried(Found_Array(K1)) = False Then a_one = a_one + 1
                                                                If Candidates_Tried(Found_Array(J1)) = False Then a_two = a_two + 1
                                                                If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then a_three = a_three + 1

                                                                '    For range of cells, if count of candidate for cell = total count of candidates in group
                                                                If Count(Found_Array(K1)) = a_one AndAlso Count(Found_Array(J1)) = a_two AndAlso Count(Found_Array(Elim_Ctr)) = a_three Then
                                                                    'Naked Triple was found

                                                                    '  ==========================================
                                                                    '  Count # of Candidates
                                                                    '  ==========================================
                                                                    LogicOK = False : Cnt = 0
                                                                    ' Getting here means the three digits are open in no
                                                                    ' other open cell of the box. Example: Count(1) = 2,
                                                                    ' Count(4) = 3 and Count(9) = 1 match tallies of 2,
                                                                    ' 3 and 1 from the three chosen cells.
                                                                    UpdateCandidates(i, Row1, Col1)
                                                                    If Candidates_Tried(Found_Array(K1)) = False Then Cnt = Cnt + 1
                                                                    If Candidates_Tried(Found_Array(J1)) = False Then Cnt = Cnt + 1
                                                                    If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then Cnt = Cnt + 1
                                                                    ' A cell whose Cnt differs from its Nbr_Solns makes
                                                                    ' the set worth recording. Example: Cnt 2 against
                                                                    ' Nbr_Solns 4 sets LogicOK True, and only another
                                                                    ' reset can clear it.
                                                                    If Cnt <> Nbr_Solns(i, Row1, Col1) Then LogicOK = True

                                                                    '  ==========================================
                                                                    '  Count # of Candidates
                                                                    '  ==========================================
                                                                    Cnt = 0
                                                                    ' Cnt is reset before each later cell so every
                                                                    ' comparison uses that cell's own count.
                                                                    UpdateCandidates(i, Row2, Col2)
                                                                    If Candidates_Tried(Found_Array(K1)) = False Then Cnt = Cnt + 1
                                                                    If Candidates_Tried(Found_Array(J1)) = False Then Cnt = Cnt + 1
                                                                    If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then Cnt = Cnt + 1
                                                                    If Cnt <> Nbr_Solns(i, Row2, Col2) Then LogicOK = True

                                                                    '  ==========================================
                                                                    '  Count # of Candidates
                                                                    '  ==========================================
                                                                    Cnt = 0
                                                                    UpdateCandidates(i, Row3, Col3)
                                                                    If Candidates_Tried(Found_Array(K1)) = False Then Cnt = Cnt + 1
                                                                    If Candidates_Tried(Found_Array(J1)) = False Then Cnt = Cnt + 1
                                                                    If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then Cnt = Cnt + 1
                                                                    If Cnt <> Nbr_Solns(i, Row3, Col3) Then LogicOK = True

                                                                    ' Any cell with Nbr_Solns 1 cancels the set,
                                                                    ' overriding the True given by the comparisons
                                                                    ' above.
                                                                    If Nbr_Solns(i, Row1, Col1) = 1 Or Nbr_Solns(i, Row2, Col2) = 1 Or Nbr_Solns(i, Row3, Col3) = 1 Then LogicOK = False


                                                                    ' The cell distinctness terms repeat what the cell
                                                                    ' loops already require, so the deciding parts are
                                                                    ' LogicOK and the marks: the set goes on if any one
                                                                    ' cell lacks the mark for its place, slot 0 for the
                                                                    ' first cell, 1 for the second and 2 for the third.
                                                                    ' Example: after A, B and C are recorded, ordering
                                                                    ' B, A, C is skipped, while A, B, D goes on if D is
                                                                    ' unmarked.
                                                                    If LogicOK = True And (Row1 <> Row2 Or Col1 <> Col2) And (Row2 <> Row3 Or Col2 <> Col3) And (Row3 <> Row1 Or Col3 <> Col1) And (PossibleElims(Row1, Col1, 0) = False Or PossibleElims(Row2, Col2, 1) = False Or PossibleElims(Row3, Col3, 2) = False) Then

                                                                        ' Each recorded cell gets all three slots marked, so
                                                                        ' it counts as already seen whatever place it takes
                                                                        ' in a later ordering. A set is skipped only when
                                                                        ' all three of its cells already belong to sets
                                                                        ' recorded in this box.
                                                                        PossibleElims(Row1, Col1, 0) = True
                                                                        PossibleElims(Row1, Col1, 1) = True
                                                                        PossibleElims(Row1, Col1, 2) = True

                                                                        PossibleElims(Row2, Col2, 0) = True
                                                                        PossibleElims(Row2, Col2, 1) = True
                                                                        PossibleElims(Row2, Col2, 2) = True

                                                                        PossibleElims(Row3, Col3, 0) = True
                                                                        PossibleElims(Row3, Col3, 1) = True
                                                                        PossibleElims(Row3, Col3, 2) = True

                                                                        ' Set before the DoItRpt test, so a full search
                                                                        ' still returns True after the last box even if
                                                                        ' later boxes find nothing.
                                                                        LogicApplied = True

                                                                        '   ==========================================
                                                                        '       If DoItRpt = False Then stop at the first find
                                                                        '   ==========================================
                                                                        If DoItRpt = False Then
                                                                            ' Reset before the jump, because RowDone1 comes
                                                                            ' after the cursor reset that ends the three passes.
                                                                            Cursor.Current = Cursors.Default
                                                                            ' Returns True at the first box find, with no proof
                                                                            ' entry made and no further box searched.
                                                                            FindHiddenTriples = True
                                                                            GoTo RowDone1
                                                                        End If

                                                                        ' ActionProofStart(i) must come first; the Coord
                                                                        ' fields below are written to ProofLine(ProofCount)
                                                                        ' as it stands after this call.
                                                                        ActionProofStart(i)

                                                                        ProofLine(ProofCount).Coord1_On = True
                                                                        ' X = Row1 (the second gnCell index) and Y = Col1.
                                                                        ' A yellow background marks a set found by the box
                                                                        ' pass.
                                                                        ProofLine(ProofCount).Coord1_X = Row1
                                                                        ProofLine(ProofCount).Coord1_Y = Col1
                                                                        ProofLine(ProofCount).Coord1_BackgroundColor = "Yellow"
                                                                        ' Refresh for (Row1, Col1) so the Coord1 flags
                                                                        ' reflect only that cell's open digits.
                                                                        UpdateCandidates(i, Row1, Col1)
                                                                        ' Only digits this cell holds are highlighted.
                                                                        ' Example: digits 1, 4 and 9 in a cell open for 1, 4
                                                                        ' and 6 set the Cand1 and Cand4 flags, and the Cand9
                                                                        ' flag is left as it was.
                                                                        If Candidates_Tried(Found_Array(K1)) = False Then
                                                                            Select Case Found_Array(K1)
                                                                                Case 1
                                                                                    ProofLine(ProofCount).Coord1_Cand1_Highlighted = True
                                                                                Case 2
                                                                                    ProofLine(ProofCount).Coord1_Cand2_Highlighted = True
                                                                                Case 3
                                                                                    ProofLine(ProofCount).Coord1_Cand3_Highlighted = True
                                                                                Case 4
                                                                                    ProofLine(ProofCount).Coord1_Cand4_Highlighted = True
                                                                                Case 5
                                                                                    ProofLine(ProofCount).Coord1_Cand5_Highlighted = True
                                                                                Case 6
                                                                                    ProofLine(ProofCount).Coord1_Cand6_Highlighted = True
                                                                                Case 7
                                                                                    ProofLine(ProofCount).Coord1_Cand7_Highlighted = True
                                                                                Case 8
                                                                                    ProofLine(ProofCount).Coord1_Cand8_Highlighted = True
                                                                                Case 9
                                                                                    ProofLine(ProofCount).Coord1_Cand9_Highlighted = True
                                                                            End Select
                                                                        End If
                                                                        If Candidates_Tried(Found_Array(J1)) = False Then
                                                                            Select Case Found_Array(J1)
                                                                                Case 1
                                                                                    ProofLine(ProofCount).Coord1_Cand1_Highlighted = True
                                                                                Case 2
                                                                                    ProofLine(ProofCount).Coord1_Cand2_Highlighted = True
                                                                                Case 3
                                                                                    ProofLine(ProofCount).Coord1_Cand3_Highlighted = True
                                                                                Case 4
                                                                                    ProofLine(ProofCount).Coord1_Cand4_Highlighted = True
                                                                                Case 5
                                                                                    ProofLine(ProofCount).Coord1_Cand5_Highlighted = True
                                                                                Case 6
                                                                                    ProofLine(ProofCount).Coord1_Cand6_Highlighted = True
                                                                                Case 7
                                                                                    ProofLine(ProofCount).Coord1_Cand7_Highlighted = True
                                                                                Case 8
                                                                                    ProofLine(ProofCount).Coord1_Cand8_Highlighted = True
                                                                                Case 9
                                                                                    ProofLine(ProofCount).Coord1_Cand9_Highlighted = True
                                                                            End Select
                                                                        End If
                                                                        If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then
                                                                            Select Case Found_Array(Elim_Ctr)
                                                                                Case 1
                                                                                    ProofLine(ProofCount).Coord1_Cand1_Highlighted = True
                                                                                Case 2
                                                                                    ProofLine(ProofCount).Coord1_Cand2_Highlighted = True
                                                                                Case 3
                                                                                    ProofLine(ProofCount).Coord1_Cand3_Highlighted = True
                                                                                Case 4
                                                                                    ProofLine(ProofCount).Coord1_Cand4_Highlighted = True
                                                                                Case 5
                                                                                    ProofLine(ProofCount).Coord1_Cand5_Highlighted = True
                                                                                Case 6
                                                                                    ProofLine(ProofCount).Coord1_Cand6_Highlighted = True
                                                                                Case 7
                                                                                    ProofLine(ProofCount).Coord1_Cand7_Highlighted = True
                                                                                Case 8
                                                                                    ProofLine(ProofCount).Coord1_Cand8_Highlighted = True
                                                                                Case 9
                                                                                    ProofLine(ProofCount).Coord1_Cand9_Highlighted = True
                                                                            End Select
                                                                        End If

                                                                        ' The second cell's own coordinates go into X and Y,
                                                                        ' in the same order as gnCell(i, Row2, Col2).
                                                                        ProofLine(ProofCount).Coord2_On = True
                                                                        ProofLine(ProofCount).Coord2_X = Row2
                                                                        ProofLine(ProofCount).Coord2_Y = Col2
                                                                        ProofLine(ProofCount).Coord2_BackgroundColor = "Yellow"
                                                                        ' The refresh for (Row2, Col2) replaces the first
                                                                        ' cell's state before the Coord2 flags are set.
                                                                        UpdateCandidates(i, Row2, Col2)
                                                                        If Candidates_Tried(Found_Array(K1)) = False Then
                                                                            Select Case Found_Array(K1)
                                                                                Case 1
                                                                                    ProofLine(ProofCount).Coord2_Cand1_Highlighted = True
                                                                                Case 2
                                                                                    ProofLine(ProofCount).Coord2_Cand2_Highlighted = True
                                                                                Case 3
                                                                                    ProofLine(ProofCount).Coord2_Cand3_Highlighted = True
                                                                                Case 4
                                                                                    ProofLine(ProofCount).Coord2_Cand4_Highlighted = True
                                                                                Case 5
                                                                                    ProofLine(ProofCount).Coord2_Cand5_Highlighted = True
                                                                                Case 6
                                                                                    ProofLine(ProofCount).Coord2_Cand6_Highlighted = True
                                                                                Case 7
                                                                                    ProofLine(ProofCount).Coord2_Cand7_Highlighted = True
                                                                                Case 8
                                                                                    ProofLine(ProofCount).Coord2_Cand8_Highlighted = True
                                                                                Case 9
                                                                                    ProofLine(ProofCount).Coord2_Cand9_Highlighted = True
                                                                            End Select
                                                                        End If
                                                                        If Candidates_Tried(Found_Array(J1)) = False Then
                                                                            Select Case Found_Array(J1)
                                                                                Case 1
                                                                                    ProofLine(ProofCount).Coord2_Cand1_Highlighted = True
                                                                                Case 2
                                                                                    ProofLine(ProofCount).Coord2_Cand2_Highlighted = True
                                                                                Case 3
                                                                                    ProofLine(ProofCount).Coord2_Cand3_Highlighted = True
                                                                                Case 4
                                                                                    ProofLine(ProofCount).Coord2_Cand4_Highlighted = True
                                                                                Case 5
                                                                                    ProofLine(ProofCount).Coord2_Cand5_Highlighted = True
                                                                                Case 6
                                                                                    ProofLine(ProofCount).Coord2_Cand6_Highlighted = True
                                                                                Case 7
                                                                                    ProofLine(ProofCount).Coord2_Cand7_Highlighted = True
                                                                                Case 8
                                                                                    ProofLine(ProofCount).Coord2_Cand8_Highlighted = True
                                                                                Case 9
                                                                                    ProofLine(ProofCount).Coord2_Cand9_Highlighted = True
                                                                            End Select
                                                                        End If
                                                                        If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then
                                                                            Select Case Found_Array(Elim_Ctr)
                                                                                Case 1
                                                                                    ProofLine(ProofCount).Coord2_Cand1_Highlighted = True
                                                                                Case 2
                                                                                    ProofLine(ProofCount).Coord2_Cand2_Highlighted = True
                                                                                Case 3
                                                                                    ProofLine(ProofCount).Coord2_Cand3_Highlighted = True
                                                                                Case 4
                                                                                    ProofLine(ProofCount).Coord2_Cand4_Highlighted = True
                                                                                Case 5
                                                                                    ProofLine(ProofCount).Coord2_Cand5_Highlighted = True
                                                                                Case 6
                                                                                    ProofLine(ProofCount).Coord2_Cand6_Highlighted = True
                                                                                Case 7
                                                                                    ProofLine(ProofCount).Coord2_Cand7_Highlighted = True
                                                                                Case 8
                                                                                    ProofLine(ProofCount).Coord2_Cand8_Highlighted = True
                                                                                Case 9
                                                                                    ProofLine(ProofCount).Coord2_Cand9_Highlighted = True
                                                                            End Select
                                                                        End If

                                                                        ' Coord3 completes the entry, and all three cells
                                                                        ' carry the yellow background of the box pass.
                                                                        ProofLine(ProofCount).Coord3_On = True
                                                                        ProofLine(ProofCount).Coord3_X = Row3
                                                                        ProofLine(ProofCount).Coord3_Y = Col3
                                                                        ProofLine(ProofCount).Coord3_BackgroundColor = "Yellow"
                                                                        ' This refresh must precede the Coord3 checks, since
                                                                        ' Candidates_Tried still holds the second cell's
                                                                        ' state.
                                                                        UpdateCandidates(i, Row3, Col3)
                                                                        If Candidates_Tried(Found_Array(K1)) = False Then
                                                                            Select Case Found_Array(K1)
                                                                                Case 1
                                                                                    ProofLine(ProofCount).Coord3_Cand1_Highlighted = True
                                                                                Case 2
                                                                                    ProofLine(ProofCount).Coord3_Cand2_Highlighted = True
                                                                                Case 3
                                                                                    ProofLine(ProofCount).Coord3_Cand3_Highlighted = True
                                                                                Case 4
                                                                                    ProofLine(ProofCount).Coord3_Cand4_Highlighted = True
                                                                                Case 5
                                                                                    ProofLine(ProofCount).Coord3_Cand5_Highlighted = True
                                                                                Case 6
                                                                                    ProofLine(ProofCount).Coord3_Cand6_Highlighted = True
                                                                                Case 7
                                                                                    ProofLine(ProofCount).Coord3_Cand7_Highlighted = True
                                                                                Case 8
                                                                                    ProofLine(ProofCount).Coord3_Cand8_Highlighted = True
                                                                                Case 9
                                                                                    ProofLine(ProofCount).Coord3_Cand9_Highlighted = True
                                                                            End Select
                                                                        End If
                                                                        If Candidates_Tried(Found_Array(J1)) = False Then
                                                                            Select Case Found_Array(J1)
                                                                                Case 1
                                                                                    ProofLine(ProofCount).Coord3_Cand1_Highlighted = True
                                                                                Case 2
                                                                                    ProofLine(ProofCount).Coord3_Cand2_Highlighted = True
                                                                                Case 3
                                                                                    ProofLine(ProofCount).Coord3_Cand3_Highlighted = True
                                                                                Case 4
                                                                                    ProofLine(ProofCount).Coord3_Cand4_Highlighted = True
                                                                                Case 5
                                                                                    ProofLine(ProofCount).Coord3_Cand5_Highlighted = True
                                                                                Case 6
                                                                                    ProofLine(ProofCount).Coord3_Cand6_Highlighted = True
                                                                                Case 7
                                                                                    ProofLine(ProofCount).Coord3_Cand7_Highlighted = True
                                                                                Case 8
                                                                                    ProofLine(ProofCount).Coord3_Cand8_Highlighted = True
                                                                                Case 9
                                                                                    ProofLine(ProofCount).Coord3_Cand9_Highlighted = True
                                                                            End Select
                                                                        End If
                                                                        If Candidates_Tried(Found_Array(Elim_Ctr)) = False Then
                                                                            Select Case Found_Array(Elim_Ctr)
                                                                                Case 1
                                                                                    ProofLine(ProofCount).Coord3_Cand1_Highlighted = True
                                                                                Case 2
                                                                                    ProofLine(ProofCount).Coord3_Cand2_Highlighted = True
                                                                                Case 3
                                                                                    ProofLine(ProofCount).Coord3_Cand3_Highlighted = True
                                                                                Case 4
                                                                                    ProofLine(ProofCount).Coord3_Cand4_Highlighted = True
                                                                                Case 5
                                                                                    ProofLine(ProofCount).Coord3_Cand5_Highlighted = True
                                                                                Case 6
                                                                                    ProofLine(ProofCount).Coord3_Cand6_Highlighted = True
                                                                                Case 7
                                                                                    ProofLine(ProofCount).Coord3_Cand7_Highlighted = True
                                                                                Case 8
                                                                                    ProofLine(ProofCount).Coord3_Cand8_Highlighted = True
                                                                                Case 9
                                                                                    ProofLine(ProofCount).Coord3_Cand9_Highlighted = True
                                                                            End Select
                                                                        End If

                                                                    End If
                                                                End If
                                                            End If
                                                        Next Elim_Ctr
                                                    Next J1
                                                Next K1
                                            End If
                                        Next Col3
                                    Next Row3
                                End If
                            Next Col2
                        Next Row2
                    End If
                Next Col1
            Next Row1
            '==================================================================================================================
            '==================================================================================================================
        Next i1
        '==================================================================================================================
        '==================================================================================================================

        Cursor.Current = Cursors.Default

        ' After all 27 units LogicApplied tells whether any set was recorded. With DoItRpt False
        ' this point is reached only when nothing was found, so False is returned in that case.
        If LogicApplied = True Then

            FindHiddenTriples = True
        Else
            FindHiddenTriples = False
        End If

' Both exits meet here, so the three pens are disposed exactly once whether the search stopped at
' the first find or ran through every unit.
RowDone1:
        Start1Color.Dispose() : Start2Color.Dispose() : Start3Color.Dispose()
    End Function
#End Region

End Class
