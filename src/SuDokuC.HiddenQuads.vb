' Searches one board for hidden quads: four digits whose remaining candidate positions in a row,
' column or 3x3 block all fall within the same four empty cells. At least one of those cells must
' also hold other candidates, and none of them may have just one candidate. The search checks the
' nine rows, then the nine columns, then the nine blocks. For each unit it counts, per digit, how
' many empty cells can still take it, using GetCandidates and the shared Deadnumber array. It
' keeps only digits seen in one to four cells, then tries every ordered choice of four empty cells
' against every ordered choice of four kept digits. With ShowSteps off, the first finding returns
' True at once. With it on, each unit is outlined on the picture and each distinct finding is
' written into Moves as four highlighted cells.
Option Strict Off
Option Explicit On 
Imports System.Data.SqlServerCe
Partial Public Class SuDokuC
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Grid is passed unchanged as the first argument to gnCell, GetCandidates, CountCandidates,
	''' HighlightCells and NewMove, so every lookup and every recorded move refers to that one
	''' board. The shown code only reads gnCell and candidate data; the sole outputs are the Boolean
	''' result, the Moves entries and the drawing on SuDokuGraphics. The result is True when at
	''' least one qualifying quad was found in any unit.
	''' </summary>
	Private Function FindHiddenQuads(ByVal Grid As Integer, ByVal ShowSteps As Boolean) As Boolean

		' Starts as False, the Boolean default, and is set True at every accepted finding. It only
		' decides the result on the final path, because silent mode returns as soon as the first
		' quad is accepted.
		Dim FoundAny As Boolean

		' These hold the top-left cell of the block being searched in the third pass. They are set
		' by the Select at the head of each block iteration, and they mean nothing during the row
		' and column passes.
		Dim StartX As Integer
		Dim StartY As Integer

		' The wait cursor stays until one of the exits below sets Cursors.Default. All four Return
		' statements are preceded by that reset, so any new exit must do the same.
		Cursor.Current = Cursors.WaitCursor

		' In the row and column passes these are positions 1 to 9 along the current unit, not
		' board coordinates. They also index CheckedQuads, which is why that array is rebuilt for
		' each unit.
		Dim Cell1 As Integer
		Dim Cell2 As Integer
		Dim Cell3 As Integer
		Dim Cell4 As Integer

		' In the block pass these are absolute board coordinates. Each X lies in StartX to
		' StartX+2 and each Y lies in StartY to StartY+2, so each (Xn, Yn) pair names one cell of
		' the current block.
		Dim X1 As Integer
		Dim Y1 As Integer
		Dim X2 As Integer
		Dim Y2 As Integer
		Dim X3 As Integer
		Dim Y3 As Integer
		Dim X4 As Integer
		Dim Y4 As Integer

		' All three pens start with the same fixed red, but each is recoloured from PenColor1,
		' PenColor2 and PenColor3 after every SetPenColors call. All three are disposed on every
		' exit path, so a new return added anywhere in the nested loops must dispose them as well.
		Dim HighlightPen As New Pen(Color.FromArgb(225, 0, 0))
		Dim SecondPen As New Pen(Color.FromArgb(225, 0, 0))
		Dim ThirdPen As New Pen(Color.FromArgb(225, 0, 0))
		' SquareBlock is the 1 to 9 block number in the third pass; it only feeds the Select that
		' sets StartX and StartY.
		Dim SquareBlock As Integer
		' This holds, for one chosen cell at a time, how many of the four quad digits that cell
		' lists. It is zeroed before each cell so that one cell's tally never carries into the
		' next.
		Dim MatchCount As Integer
		' These are positions in DeadCandidate, not digits. The digit under test is always
		' DeadCandidate(CandN), and each loop runs from 1 to DeadCandidateCount for the current
		' unit.
		Dim Cand1 As Integer
		Dim Cand2 As Integer
		Dim Cand3 As Integer
		Dim Cand4 As Integer
		' After the four GetCandidates reads, CountN holds how many of the four chosen cells can
		' take digit DeadCandidate(CandN), a value from 0 to 4. It is compared with that digit's
		' total for the whole unit.
		Dim Count1 As Integer
		Dim Count2 As Integer
		Dim Count3 As Integer
		Dim Count4 As Integer
		Dim Digit As Integer
		Dim Row As Integer
		Dim Column As Integer
		Dim Other As Integer
		Dim CellX As Integer
		Dim CellY As Integer

		' Indexed by digit 1 to 9, with index 0 unused. It holds how many empty cells of the
		' current unit still list that digit. The array is shared by all 27 units, so it is zeroed
		' at the start of each one.
		Dim NumberOfCandidates(9) As Integer

		Cursor.Current = Cursors.WaitCursor

		Dim RelevantCandidate(9) As Candidate
		' A packed list in positions 1 to DeadCandidateCount of the digits that can still form a
		' quad in the current unit. Entries past the count keep values from an earlier unit, but
		' no loop reads beyond the count. Nine slots suffice because at most nine digits can
		' qualify.
		Dim DeadCandidate(9) As Integer

		' PenColor1 to PenColor3 are read back immediately afterwards, so this call must come
		' before the pen assignments for the row pass to draw in its own colours. The column and
		' block passes repeat the pattern with 2 and 3.
		SetPenColors(10)

		HighlightPen.Color = PenColor1
		SecondPen.Color = PenColor2
		ThirdPen.Color = PenColor3

		' Row pass: Row is the Y coordinate, and every cell read here is gnCell(Grid, position,
		' Row), with the position as X.
		For Row = 1 To 9 Step +1

			' Rebuilt for every row because its indices are positions within the row. Position 3
			' in row 1 and position 3 in row 6 are different cells, and a flag left from an
			' earlier row would hide a real quad. Each dimension runs 0 to 9, giving 10,000 flags.
			CheckedQuads = New Boolean(9, 9, 9, 9) {}

			If ShowSteps Then

				' In bSameGridOrDifferent the row is marked through HighlightCells as cells 1 to 9 of
				' this row. Otherwise a rectangle is drawn directly onto SuDokuGraphics.
				If bSameGridOrDifferent = True Then
					HighlightCells(Grid, 1, Row, 9, Row, HighlightPen, True)
				ElseIf goOrient.QVGA = True Then
					' QVGA outline of the row band: x is 1, and y is GridOffset(Row) +
					' (Row-1)*CellSize + 1. The width is nine cells and the height is CellSize-2,
					' so the outline sits inside the row. With CellSize 24 and Row 3, y is
					' GridOffset(3)+49 and the height is 22.
					SuDokuGraphics.DrawRectangle(HighlightPen, 1, GridOffset(Row) + ((Row - 1) * CellSize) + 1, CellSize * 9, CellSize - 2)
				Else
					' Same band with a 5-pixel margin and a width two pixels wider than nine
					' cells. With CellSize 24 and Row 3, y is GridOffset(3)+53, the width is 218
					' and the height is 22.
					SuDokuGraphics.DrawRectangle(HighlightPen, 5, GridOffset(Row) + ((Row - 1) * CellSize) + 5, (CellSize * 9) + 2, CellSize - 2)
				End If

			End If

			' The image is reassigned and repainted for every row, whether ShowSteps is on or not.
			' So the picture box refreshes up to nine times in this pass even in silent mode.
			picSuDokuGrid.Image = SuDokuImage
			picSuDokuGrid.Refresh()

			' Clears the per-digit totals left by the previous unit, since NumberOfCandidates is
			' declared once for the whole method.
			For Digit = 1 To 9 Step +1
				NumberOfCandidates(Digit) = 0
			Next

			' This is declared inside the For body, and VB keeps a block-local variable's value
			' from one iteration to the next. The explicit zero below is therefore what restarts
			' the list for each row.
			Dim DeadCandidateCount As Integer

			DeadCandidateCount = 0

			' Tallies digits over the row's empty cells. A digit counts for a cell when
			' Deadnumber(digit) is False right after GetCandidates for that cell. Filled cells are
			' skipped, so a digit already placed in the row adds nothing. For example, if 6 is
			' open in positions 2, 5 and 8, NumberOfCandidates(6) ends at 3.
			For Other = 1 To 9 Step +1

				If gnCell(Grid, Other, Row) = 0 Then

					' The result is read through the shared Deadnumber array straight afterwards.
					' Any other GetCandidates call in between would overwrite it, which is why
					' every read in this method directly follows its own call.
					Call GetCandidates(Grid, Other, Row)

					For Digit = 1 To 9 Step +1
						If Deadnumber(Digit) = False Then
							NumberOfCandidates(Digit) = NumberOfCandidates(Digit) + 1
						End If
					Next

				End If

			Next

			' A digit open in five or more cells cannot be confined to four cells, and a total of
			' zero means it is nowhere open in this row. For example, with totals 7:2, 2:4, 9:5
			' and 4:0, only 2 and 7 are kept, in ascending order, as DeadCandidate(1)=2 and
			' DeadCandidate(2)=7.
			For Digit = 1 To 9 Step +1
				If NumberOfCandidates(Digit) >= 1 And NumberOfCandidates(Digit) <= 4 Then
					DeadCandidateCount = DeadCandidateCount + 1
					DeadCandidate(DeadCandidateCount) = Digit
				End If
			Next

			' With fewer than four eligible digits, no set of four distinct digits exists, so the
			' whole search is skipped for this row. The search is large when it runs: nine empty
			' cells give 9*8*7*6 = 3024 ordered cell choices, each tried against up to 3024
			' ordered digit choices.
			If DeadCandidateCount >= 4 Then

				' The four nested loops list ordered tuples, so every unordered set of four empty
				' cells is visited 24 times. Each guard requires the cell to be empty and
				' different from the cells already chosen; the VB And still evaluates the gnCell
				' read even when the positions clash.
				For Cell1 = 1 To 9 Step +1
					If gnCell(Grid, Cell1, Row) = 0 Then
						For Cell2 = 1 To 9 Step +1
							If gnCell(Grid, Cell2, Row) = 0 And Cell2 <> Cell1 Then
								For Cell3 = 1 To 9 Step +1
									If gnCell(Grid, Cell3, Row) = 0 And Cell3 <> Cell1 And Cell3 <> Cell2 Then
										For Cell4 = 1 To 9 Step +1
											If gnCell(Grid, Cell4, Row) = 0 And Cell4 <> Cell3 And Cell4 <> Cell2 And Cell4 <> Cell1 Then

												' Ordered choices of four positions in
												' DeadCandidate. Each digit was added at most once
												' per unit, so distinct positions always give
												' distinct digits. Like the cells, each set of four
												' digits is visited in all 24 orders.
												For Cand1 = 1 To DeadCandidateCount Step +1
													For Cand2 = 1 To DeadCandidateCount Step +1
														For Cand3 = 1 To DeadCandidateCount Step +1
															For Cand4 = 1 To DeadCandidateCount Step +1
																If Cand1 <> Cand2 And Cand1 <> Cand3 And Cand1 <> Cand4 And Cand2 <> Cand3 And Cand2 <> Cand4 And Cand3 <> Cand4 Then

																	' All four counters restart for each digit tuple,
																	' because they are totals over the same four cells
																	' for a new choice of digits.
																	Count1 = 0
																	Count2 = 0
																	Count3 = 0
																	Count4 = 0

																	' This is the first of four reads. Each reloads
																	' Deadnumber for one chosen cell, and the four
																	' checks below add one to CountN when digit
																	' DeadCandidate(CandN) is open in that cell. The
																	' order of the four cells does not affect the
																	' totals.
																	Call GetCandidates(Grid, Cell1, Row)

																	If Deadnumber(DeadCandidate(Cand1)) = False Then
																		Count1 = Count1 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand2)) = False Then
																		Count2 = Count2 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand3)) = False Then
																		Count3 = Count3 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand4)) = False Then
																		Count4 = Count4 + 1
																	End If

																	Call GetCandidates(Grid, Cell2, Row)

																	If Deadnumber(DeadCandidate(Cand1)) = False Then
																		Count1 = Count1 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand2)) = False Then
																		Count2 = Count2 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand3)) = False Then
																		Count3 = Count3 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand4)) = False Then
																		Count4 = Count4 + 1
																	End If

																	Call GetCandidates(Grid, Cell3, Row)

																	If Deadnumber(DeadCandidate(Cand1)) = False Then
																		Count1 = Count1 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand2)) = False Then
																		Count2 = Count2 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand3)) = False Then
																		Count3 = Count3 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand4)) = False Then
																		Count4 = Count4 + 1
																	End If

																	Call GetCandidates(Grid, Cell4, Row)

																	If Deadnumber(DeadCandidate(Cand1)) = False Then
																		Count1 = Count1 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand2)) = False Then
																		Count2 = Count2 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand3)) = False Then
																		Count3 = Count3 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand4)) = False Then
																		Count4 = Count4 + 1
																	End If

																	' This is the confinement test. For each of the four
																	' digits, the number of chosen cells holding it must
																	' equal its total across the row, so no unchosen
																	' cell can take it. For example, with row totals
																	' 1:2, 4:3, 6:2 and 8:2, a 4 open in an unchosen
																	' cell leaves Count2 at 2 against 3, and the tuple
																	' fails.
																	If NumberOfCandidates(DeadCandidate(Cand1)) = Count1 And _
																	NumberOfCandidates(DeadCandidate(Cand2)) = Count2 And _
																	NumberOfCandidates(DeadCandidate(Cand3)) = Count3 And _
																	NumberOfCandidates(DeadCandidate(Cand4)) = Count4 Then

																		' This is declared inside the nested block and so
																		' keeps its value between passes like the counter
																		' above. It is set False explicitly before the four
																		' cells are checked.
																		Dim FoundCandidate As Boolean

																		FoundCandidate = False

																		' For each chosen cell, this compares how many quad
																		' digits it lists with its full candidate count. A
																		' difference means the cell has candidates outside
																		' the quad, and the quad rules those out, so the
																		' finding has something to show. For example, a cell
																		' with {1,4,7} against quad {1,4,6,8} gives
																		' MatchCount 2 against 3.
																		MatchCount = 0

																		Call GetCandidates(Grid, Cell1, Row)

																		If Deadnumber(DeadCandidate(Cand1)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand2)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand3)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand4)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		' The comparison assumes CountCandidates counts the
																		' same candidate set that GetCandidates just exposed
																		' through Deadnumber for this cell. If the two
																		' disagree, a tuple could be accepted or dropped
																		' wrongly.
																		If MatchCount <> CountCandidates(Grid, Cell1, Row) Then
																			FoundCandidate = True
																		End If

																		' Second cell. FoundCandidate is only ever switched
																		' to True in these four blocks, so one cell with
																		' extra candidates is enough to keep the tuple.
																		MatchCount = 0

																		Call GetCandidates(Grid, Cell2, Row)

																		If Deadnumber(DeadCandidate(Cand1)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand2)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand3)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand4)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		' The position order of the arguments, (Grid,
																		' position, Row), must match the earlier
																		' GetCandidates call, or the count would come from a
																		' different cell.
																		If MatchCount <> CountCandidates(Grid, Cell2, Row) Then
																			FoundCandidate = True
																		End If

																		MatchCount = 0

																		Call GetCandidates(Grid, Cell3, Row)

																		If Deadnumber(DeadCandidate(Cand1)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand2)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand3)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand4)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If MatchCount <> CountCandidates(Grid, Cell3, Row) Then
																			FoundCandidate = True
																		End If

																		MatchCount = 0

																		Call GetCandidates(Grid, Cell4, Row)

																		If Deadnumber(DeadCandidate(Cand1)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand2)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand3)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand4)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If MatchCount <> CountCandidates(Grid, Cell4, Row) Then
																			FoundCandidate = True
																		End If

																		' This overrides the checks above. If any of the
																		' four cells has exactly one candidate, the whole
																		' tuple is discarded, even when another cell has
																		' extras. VB Or evaluates all four CountCandidates
																		' calls. For example, a chosen cell whose only
																		' candidate is 4 rejects the tuple.
																		If CountCandidates(Grid, Cell1, Row) = 1 Or CountCandidates(Grid, Cell2, Row) = 1 Or CountCandidates(Grid, Cell3, Row) = 1 Or CountCandidates(Grid, Cell4, Row) = 1 Then
																			FoundCandidate = False
																		End If

																		If FoundCandidate = True Then

																			' Keyed by cell positions only. Once a set of cells
																			' has been recorded in this row, every other
																			' ordering of those cells is skipped, together with
																			' any digit tuple paired with them.
																			If CheckedQuads(Cell1, Cell2, Cell3, Cell4) = False Then

																				' Set before the silent-mode check so that both
																				' modes record that a quad exists.
																				FoundAny = True

																				' All 24 orderings are marked because the cell loops
																				' reach the same set in every order. Marking only
																				' this ordering would let the same quad be reported
																				' up to 24 times.
																				CheckedQuads(Cell1, Cell2, Cell3, Cell4) = True
																				CheckedQuads(Cell1, Cell2, Cell4, Cell3) = True
																				CheckedQuads(Cell1, Cell3, Cell2, Cell4) = True
																				CheckedQuads(Cell1, Cell3, Cell4, Cell2) = True
																				CheckedQuads(Cell1, Cell4, Cell2, Cell3) = True
																				CheckedQuads(Cell1, Cell4, Cell3, Cell2) = True
																				CheckedQuads(Cell2, Cell1, Cell3, Cell4) = True
																				CheckedQuads(Cell2, Cell1, Cell4, Cell3) = True
																				CheckedQuads(Cell2, Cell3, Cell1, Cell4) = True
																				CheckedQuads(Cell2, Cell3, Cell4, Cell1) = True
																				CheckedQuads(Cell2, Cell4, Cell1, Cell3) = True
																				CheckedQuads(Cell2, Cell4, Cell3, Cell1) = True
																				CheckedQuads(Cell3, Cell1, Cell2, Cell4) = True
																				CheckedQuads(Cell3, Cell1, Cell4, Cell2) = True
																				CheckedQuads(Cell3, Cell2, Cell1, Cell4) = True
																				CheckedQuads(Cell3, Cell2, Cell4, Cell1) = True
																				CheckedQuads(Cell3, Cell4, Cell1, Cell2) = True
																				CheckedQuads(Cell3, Cell4, Cell2, Cell1) = True
																				CheckedQuads(Cell4, Cell1, Cell2, Cell3) = True
																				CheckedQuads(Cell4, Cell1, Cell3, Cell2) = True
																				CheckedQuads(Cell4, Cell2, Cell1, Cell3) = True
																				CheckedQuads(Cell4, Cell2, Cell3, Cell1) = True
																				CheckedQuads(Cell4, Cell3, Cell1, Cell2) = True
																				CheckedQuads(Cell4, Cell3, Cell2, Cell1) = True

																				' In silent mode the first accepted quad ends the
																				' search over all remaining rows, columns and
																				' blocks. The cursor reset and pen disposal must
																				' happen here because this return skips the cleanup
																				' at the end of the method.
																				If ShowSteps = False Then
																					Cursor.Current = Cursors.Default
																					HighlightPen.Dispose() : SecondPen.Dispose() : ThirdPen.Dispose()
																					Return True
																				End If

																				' Every field below is written into
																				' Moves(MoveNumber). The code relies on
																				' NewMove(Grid) leaving MoveNumber on the entry for
																				' this finding, so each accepted quad fills its own
																				' entry.
																				NewMove(Grid)

																				' Coordinates are stored as X = position in the row
																				' and Y = Row, matching the (Grid, X, Y) order used
																				' with gnCell.
																				Moves(MoveNumber).Coord1_On = True
																				Moves(MoveNumber).Coord1_X = Cell1
																				Moves(MoveNumber).Coord1_Y = Row
																				' Row findings use the colour name Blue, column
																				' findings Orange and block findings Yellow. The
																				' colour is stored as a string on the move entry.
																				Moves(MoveNumber).Coord1_BackgroundColor = "Blue"

																				' The candidates are reloaded because Deadnumber
																				' still holds the last cell read in the MatchCount
																				' checks, Cell4, not Cell1.
																				Call GetCandidates(Grid, Cell1, Row)

																				' Only quad digits that are open in this cell get
																				' highlighted; a quad digit absent here sets no
																				' flag. The Select maps digit d to the CoordK_Cand d
																				' _Highlighted field. DeadCandidate holds only 1 to
																				' 9, so exactly one Case matches.
																				If Deadnumber(DeadCandidate(Cand1)) = False Then
																					Select Case DeadCandidate(Cand1)
																						Case 1
																							Moves(MoveNumber).Coord1_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord1_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord1_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord1_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord1_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord1_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord1_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord1_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord1_Cand9_Highlighted = True
																					End Select
																				End If

																				' Same mapping for the second quad digit. Together
																				' the four blocks can set up to four highlight flags
																				' for one cell.
																				If Deadnumber(DeadCandidate(Cand2)) = False Then
																					Select Case DeadCandidate(Cand2)
																						Case 1
																							Moves(MoveNumber).Coord1_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord1_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord1_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord1_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord1_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord1_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord1_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord1_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord1_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand3)) = False Then
																					Select Case DeadCandidate(Cand3)
																						Case 1
																							Moves(MoveNumber).Coord1_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord1_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord1_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord1_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord1_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord1_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord1_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord1_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord1_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand4)) = False Then
																					Select Case DeadCandidate(Cand4)
																						Case 1
																							Moves(MoveNumber).Coord1_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord1_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord1_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord1_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord1_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord1_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord1_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord1_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord1_Cand9_Highlighted = True
																					End Select
																				End If

																				' Second cell of the quad: same Row, with X taken
																				' from Cell2.
																				Moves(MoveNumber).Coord2_On = True
																				Moves(MoveNumber).Coord2_X = Cell2
																				Moves(MoveNumber).Coord2_Y = Row
																				Moves(MoveNumber).Coord2_BackgroundColor = "Blue"

																				' The reload is required because the highlight
																				' checks for Cell1 left Deadnumber holding Cell1's
																				' candidates.
																				Call GetCandidates(Grid, Cell2, Row)

																				If Deadnumber(DeadCandidate(Cand1)) = False Then
																					Select Case DeadCandidate(Cand1)
																						Case 1
																							Moves(MoveNumber).Coord2_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord2_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord2_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord2_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord2_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord2_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord2_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord2_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord2_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand2)) = False Then
																					Select Case DeadCandidate(Cand2)
																						Case 1
																							Moves(MoveNumber).Coord2_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord2_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord2_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord2_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord2_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord2_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord2_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord2_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord2_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand3)) = False Then
																					Select Case DeadCandidate(Cand3)
																						Case 1
																							Moves(MoveNumber).Coord2_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord2_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord2_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord2_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord2_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord2_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord2_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord2_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord2_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand4)) = False Then
																					Select Case DeadCandidate(Cand4)
																						Case 1
																							Moves(MoveNumber).Coord2_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord2_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord2_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord2_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord2_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord2_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord2_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord2_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord2_Cand9_Highlighted = True
																					End Select
																				End If

																				' Third cell of the quad, same layout as the first
																				' two.
																				Moves(MoveNumber).Coord3_On = True
																				Moves(MoveNumber).Coord3_X = Cell3
																				Moves(MoveNumber).Coord3_Y = Row
																				Moves(MoveNumber).Coord3_BackgroundColor = "Blue"

																				Call GetCandidates(Grid, Cell3, Row)

																				If Deadnumber(DeadCandidate(Cand1)) = False Then
																					Select Case DeadCandidate(Cand1)
																						Case 1
																							Moves(MoveNumber).Coord3_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord3_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord3_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord3_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord3_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord3_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord3_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord3_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord3_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand2)) = False Then
																					Select Case DeadCandidate(Cand2)
																						Case 1
																							Moves(MoveNumber).Coord3_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord3_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord3_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord3_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord3_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord3_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord3_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord3_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord3_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand3)) = False Then
																					Select Case DeadCandidate(Cand3)
																						Case 1
																							Moves(MoveNumber).Coord3_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord3_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord3_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord3_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord3_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord3_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord3_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord3_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord3_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand4)) = False Then
																					Select Case DeadCandidate(Cand4)
																						Case 1
																							Moves(MoveNumber).Coord3_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord3_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord3_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord3_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord3_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord3_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord3_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord3_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord3_Cand9_Highlighted = True
																					End Select
																				End If

																				' Fourth and last cell. After its flags are set, the
																				' digit loops continue; further orderings of these
																				' cells are stopped by CheckedQuads, not by leaving
																				' the loops.
																				Moves(MoveNumber).Coord4_On = True
																				Moves(MoveNumber).Coord4_X = Cell4
																				Moves(MoveNumber).Coord4_Y = Row
																				Moves(MoveNumber).Coord4_BackgroundColor = "Blue"

																				' The reload must follow the Coord4 fields and come
																				' before the checks, as for the other three cells.
																				Call GetCandidates(Grid, Cell4, Row)

																				If Deadnumber(DeadCandidate(Cand1)) = False Then
																					Select Case DeadCandidate(Cand1)
																						Case 1
																							Moves(MoveNumber).Coord4_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord4_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord4_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord4_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord4_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord4_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord4_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord4_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord4_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand2)) = False Then
																					Select Case DeadCandidate(Cand2)
																						Case 1
																							Moves(MoveNumber).Coord4_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord4_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord4_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord4_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord4_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord4_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord4_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord4_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord4_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand3)) = False Then
																					Select Case DeadCandidate(Cand3)
																						Case 1
																							Moves(MoveNumber).Coord4_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord4_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord4_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord4_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord4_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord4_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord4_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord4_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord4_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand4)) = False Then
																					Select Case DeadCandidate(Cand4)
																						Case 1
																							Moves(MoveNumber).Coord4_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord4_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord4_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord4_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord4_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord4_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord4_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord4_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord4_Cand9_Highlighted = True
																					End Select
																				End If

																			End If
																		End If
																	End If
																End If
															Next
														Next
													Next
												Next
											End If
										Next
									End If
								Next
							End If
						Next
					End If
				Next

			End If

		Next

		' Column pass: the same search with the axes swapped. Cells are read as gnCell(Grid,
		' Column, position), so each position is a Y coordinate.
		SetPenColors(2)

		HighlightPen.Color = PenColor1
		SecondPen.Color = PenColor2
		ThirdPen.Color = PenColor3

		For Column = 1 To 9 Step +1

			' Rebuilt per column for the same reason as in the row pass. Here the indices are row
			' numbers within the column.
			CheckedQuads = New Boolean(9, 9, 9, 9) {}

			If ShowSteps Then

				If bSameGridOrDifferent = True Then
					' HighlightCells gets the column's top cell (Column, 1) and bottom cell
					' (Column, 9) as its corners.
					HighlightCells(Grid, Column, 1, Column, 9, HighlightPen, True)
				ElseIf goOrient.QVGA = True Then
					' QVGA outline of the column band: x is GridOffset(Column) +
					' (Column-1)*CellSize + 1 and y is 1, with a width of CellSize-2 and a height
					' of nine cells. With CellSize 24 and Column 4, x is GridOffset(4)+73 and the
					' width is 22.
					SuDokuGraphics.DrawRectangle(HighlightPen, GridOffset(Column) + ((Column - 1) * CellSize) + 1, 1, CellSize - 2, CellSize * 9)
				Else
					' Same band with a 5-pixel margin and a height two pixels more than nine
					' cells. With CellSize 24 and Column 4, x is GridOffset(4)+77 and the height
					' is 218.
					SuDokuGraphics.DrawRectangle(HighlightPen, GridOffset(Column) + ((Column - 1) * CellSize) + 5, 5, CellSize - 2, (CellSize * 9) + 2)
				End If

			End If

			' As in the row pass, the picture repaints once per column even when ShowSteps is off.
			picSuDokuGrid.Image = SuDokuImage
			picSuDokuGrid.Refresh()

			For Digit = 1 To 9 Step +1
				NumberOfCandidates(Digit) = 0
			Next

			' This variable is separate from the row pass's one, because each For body is its own
			' block. It is reset explicitly for the same reason.
			Dim DeadCandidateCount As Integer

			DeadCandidateCount = 0

			' Other walks down the nine rows of the fixed column, reading gnCell(Grid, Column,
			' Other).
			For Other = 1 To 9 Step +1

				If gnCell(Grid, Column, Other) = 0 Then

					Call GetCandidates(Grid, Column, Other)

					For Digit = 1 To 9 Step +1
						If Deadnumber(Digit) = False Then
							NumberOfCandidates(Digit) = NumberOfCandidates(Digit) + 1
						End If
					Next

				End If

			Next

			' The list is refilled from position 1. Row-pass entries beyond the new count stay in
			' the array but are never read.
			For Digit = 1 To 9 Step +1
				If NumberOfCandidates(Digit) >= 1 And NumberOfCandidates(Digit) <= 4 Then
					DeadCandidateCount = DeadCandidateCount + 1
					DeadCandidate(DeadCandidateCount) = Digit
				End If
			Next

			' Same shortcut as for rows: fewer than four eligible digits means no quad can exist
			' in this column.
			If DeadCandidateCount >= 4 Then

				' Cell1 to Cell4 are row numbers here, and the empty-cell guards read gnCell(Grid,
				' Column, CellN).
				For Cell1 = 1 To 9 Step +1
					If gnCell(Grid, Column, Cell1) = 0 Then
						For Cell2 = 1 To 9 Step +1
							If gnCell(Grid, Column, Cell2) = 0 And Cell2 <> Cell1 Then
								For Cell3 = 1 To 9 Step +1
									If gnCell(Grid, Column, Cell3) = 0 And Cell3 <> Cell1 And Cell3 <> Cell2 Then
										For Cell4 = 1 To 9 Step +1
											If gnCell(Grid, Column, Cell4) = 0 And Cell4 <> Cell3 And Cell4 <> Cell2 And Cell4 <> Cell1 Then

												' The digit tuples are built exactly as in the row
												' pass, from this column's own DeadCandidate list.
												For Cand1 = 1 To DeadCandidateCount Step +1
													For Cand2 = 1 To DeadCandidateCount Step +1
														For Cand3 = 1 To DeadCandidateCount Step +1
															For Cand4 = 1 To DeadCandidateCount Step +1
																If Cand1 <> Cand2 And Cand1 <> Cand3 And Cand1 <> Cand4 And Cand2 <> Cand3 And Cand2 <> Cand4 And Cand3 <> Cand4 Then

																	Count1 = 0
																	Count2 = 0
																	Count3 = 0
																	Count4 = 0

																	' Tallies each quad digit over the four chosen cells
																	' of the column, one GetCandidates reload per cell.
																	Call GetCandidates(Grid, Column, Cell1)

																	If Deadnumber(DeadCandidate(Cand1)) = False Then
																		Count1 = Count1 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand2)) = False Then
																		Count2 = Count2 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand3)) = False Then
																		Count3 = Count3 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand4)) = False Then
																		Count4 = Count4 + 1
																	End If

																	Call GetCandidates(Grid, Column, Cell2)

																	If Deadnumber(DeadCandidate(Cand1)) = False Then
																		Count1 = Count1 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand2)) = False Then
																		Count2 = Count2 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand3)) = False Then
																		Count3 = Count3 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand4)) = False Then
																		Count4 = Count4 + 1
																	End If

																	Call GetCandidates(Grid, Column, Cell3)

																	If Deadnumber(DeadCandidate(Cand1)) = False Then
																		Count1 = Count1 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand2)) = False Then
																		Count2 = Count2 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand3)) = False Then
																		Count3 = Count3 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand4)) = False Then
																		Count4 = Count4 + 1
																	End If

																	Call GetCandidates(Grid, Column, Cell4)

																	If Deadnumber(DeadCandidate(Cand1)) = False Then
																		Count1 = Count1 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand2)) = False Then
																		Count2 = Count2 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand3)) = False Then
																		Count3 = Count3 + 1
																	End If
																	If Deadnumber(DeadCandidate(Cand4)) = False Then
																		Count4 = Count4 + 1
																	End If

																	' Confinement test for the column: each digit's
																	' count over the four chosen rows must equal its
																	' count over all nine rows of the column.
																	If NumberOfCandidates(DeadCandidate(Cand1)) = Count1 And _
																	NumberOfCandidates(DeadCandidate(Cand2)) = Count2 And _
																	NumberOfCandidates(DeadCandidate(Cand3)) = Count3 And _
																	NumberOfCandidates(DeadCandidate(Cand4)) = Count4 Then

																		Dim FoundCandidate As Boolean

																		FoundCandidate = False

																		MatchCount = 0

																		Call GetCandidates(Grid, Column, Cell1)

																		If Deadnumber(DeadCandidate(Cand1)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand2)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand3)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand4)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		' This is the same extra-candidate test as in the
																		' row pass, with CountCandidates taking (Grid,
																		' Column, CellN).
																		If MatchCount <> CountCandidates(Grid, Column, Cell1) Then
																			FoundCandidate = True
																		End If

																		MatchCount = 0

																		Call GetCandidates(Grid, Column, Cell2)

																		If Deadnumber(DeadCandidate(Cand1)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand2)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand3)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand4)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If MatchCount <> CountCandidates(Grid, Column, Cell2) Then
																			FoundCandidate = True
																		End If

																		MatchCount = 0

																		Call GetCandidates(Grid, Column, Cell3)

																		If Deadnumber(DeadCandidate(Cand1)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand2)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand3)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand4)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If MatchCount <> CountCandidates(Grid, Column, Cell3) Then
																			FoundCandidate = True
																		End If

																		MatchCount = 0

																		Call GetCandidates(Grid, Column, Cell4)

																		If Deadnumber(DeadCandidate(Cand1)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand2)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand3)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If Deadnumber(DeadCandidate(Cand4)) = False Then
																			MatchCount = MatchCount + 1
																		End If
																		If MatchCount <> CountCandidates(Grid, Column, Cell4) Then
																			FoundCandidate = True
																		End If

																		' Any chosen cell with a single candidate
																		' disqualifies the tuple here too.
																		If CountCandidates(Grid, Column, Cell1) = 1 Or CountCandidates(Grid, Column, Cell2) = 1 Or CountCandidates(Grid, Column, Cell3) = 1 Or CountCandidates(Grid, Column, Cell4) = 1 Then
																			FoundCandidate = False
																		End If

																		If FoundCandidate = True Then

																			' The deduplication is per column on row positions,
																			' marking all 24 orderings as the row pass does.
																			If CheckedQuads(Cell1, Cell2, Cell3, Cell4) = False Then

																				FoundAny = True

																				CheckedQuads(Cell1, Cell2, Cell3, Cell4) = True
																				CheckedQuads(Cell1, Cell2, Cell4, Cell3) = True
																				CheckedQuads(Cell1, Cell3, Cell2, Cell4) = True
																				CheckedQuads(Cell1, Cell3, Cell4, Cell2) = True
																				CheckedQuads(Cell1, Cell4, Cell2, Cell3) = True
																				CheckedQuads(Cell1, Cell4, Cell3, Cell2) = True
																				CheckedQuads(Cell2, Cell1, Cell3, Cell4) = True
																				CheckedQuads(Cell2, Cell1, Cell4, Cell3) = True
																				CheckedQuads(Cell2, Cell3, Cell1, Cell4) = True
																				CheckedQuads(Cell2, Cell3, Cell4, Cell1) = True
																				CheckedQuads(Cell2, Cell4, Cell1, Cell3) = True
																				CheckedQuads(Cell2, Cell4, Cell3, Cell1) = True
																				CheckedQuads(Cell3, Cell1, Cell2, Cell4) = True
																				CheckedQuads(Cell3, Cell1, Cell4, Cell2) = True
																				CheckedQuads(Cell3, Cell2, Cell1, Cell4) = True
																				CheckedQuads(Cell3, Cell2, Cell4, Cell1) = True
																				CheckedQuads(Cell3, Cell4, Cell1, Cell2) = True
																				CheckedQuads(Cell3, Cell4, Cell2, Cell1) = True
																				CheckedQuads(Cell4, Cell1, Cell2, Cell3) = True
																				CheckedQuads(Cell4, Cell1, Cell3, Cell2) = True
																				CheckedQuads(Cell4, Cell2, Cell1, Cell3) = True
																				CheckedQuads(Cell4, Cell2, Cell3, Cell1) = True
																				CheckedQuads(Cell4, Cell3, Cell1, Cell2) = True
																				CheckedQuads(Cell4, Cell3, Cell2, Cell1) = True

																				' Reaching this return means the row pass found
																				' nothing, since silent mode would otherwise have
																				' returned there. Cleanup is repeated because this
																				' exit skips the end of the method.
																				If ShowSteps = False Then
																					Cursor.Current = Cursors.Default
																					HighlightPen.Dispose() : SecondPen.Dispose() : ThirdPen.Dispose()
																					Return True
																				End If

																				' Each column finding gets its own move entry,
																				' recorded in the same form as a row finding.
																				NewMove(Grid)

																				' The order is reversed from the row pass: the fixed
																				' Column is X and the position CellN is Y, matching
																				' gnCell(Grid, X, Y).
																				Moves(MoveNumber).Coord1_On = True
																				Moves(MoveNumber).Coord1_X = Column
																				Moves(MoveNumber).Coord1_Y = Cell1
																				' Orange distinguishes column quads from the Blue
																				' row quads in the recorded moves.
																				Moves(MoveNumber).Coord1_BackgroundColor = "Orange"

																				' Reload Cell1's candidates so that the highlight
																				' checks see this cell and not the last one read by
																				' the MatchCount test.
																				Call GetCandidates(Grid, Column, Cell1)

																				If Deadnumber(DeadCandidate(Cand1)) = False Then
																					Select Case DeadCandidate(Cand1)
																						Case 1
																							Moves(MoveNumber).Coord1_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord1_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord1_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord1_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord1_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord1_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord1_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord1_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord1_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand2)) = False Then
																					Select Case DeadCandidate(Cand2)
																						Case 1
																							Moves(MoveNumber).Coord1_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord1_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord1_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord1_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord1_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord1_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord1_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord1_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord1_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand3)) = False Then
																					Select Case DeadCandidate(Cand3)
																						Case 1
																							Moves(MoveNumber).Coord1_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord1_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord1_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord1_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord1_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord1_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord1_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord1_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord1_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand4)) = False Then
																					Select Case DeadCandidate(Cand4)
																						Case 1
																							Moves(MoveNumber).Coord1_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord1_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord1_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord1_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord1_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord1_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord1_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord1_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord1_Cand9_Highlighted = True
																					End Select
																				End If

																				' Second cell: same Column, Y from Cell2.
																				Moves(MoveNumber).Coord2_On = True
																				Moves(MoveNumber).Coord2_X = Column
																				Moves(MoveNumber).Coord2_Y = Cell2
																				Moves(MoveNumber).Coord2_BackgroundColor = "Orange"

																				Call GetCandidates(Grid, Column, Cell2)

																				If Deadnumber(DeadCandidate(Cand1)) = False Then
																					Select Case DeadCandidate(Cand1)
																						Case 1
																							Moves(MoveNumber).Coord2_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord2_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord2_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord2_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord2_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord2_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord2_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord2_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord2_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand2)) = False Then
																					Select Case DeadCandidate(Cand2)
																						Case 1
																							Moves(MoveNumber).Coord2_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord2_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord2_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord2_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord2_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord2_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord2_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord2_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord2_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand3)) = False Then
																					Select Case DeadCandidate(Cand3)
																						Case 1
																							Moves(MoveNumber).Coord2_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord2_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord2_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord2_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord2_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord2_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord2_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord2_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord2_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand4)) = False Then
																					Select Case DeadCandidate(Cand4)
																						Case 1
																							Moves(MoveNumber).Coord2_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord2_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord2_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord2_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord2_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord2_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord2_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord2_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord2_Cand9_Highlighted = True
																					End Select
																				End If

																				' Third cell, same pattern.
																				Moves(MoveNumber).Coord3_On = True
																				Moves(MoveNumber).Coord3_X = Column
																				Moves(MoveNumber).Coord3_Y = Cell3
																				Moves(MoveNumber).Coord3_BackgroundColor = "Orange"

																				Call GetCandidates(Grid, Column, Cell3)

																				If Deadnumber(DeadCandidate(Cand1)) = False Then
																					Select Case DeadCandidate(Cand1)
																						Case 1
																							Moves(MoveNumber).Coord3_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord3_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord3_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord3_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord3_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord3_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord3_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord3_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord3_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand2)) = False Then
																					Select Case DeadCandidate(Cand2)
																						Case 1
																							Moves(MoveNumber).Coord3_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord3_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord3_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord3_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord3_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord3_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord3_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord3_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord3_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand3)) = False Then
																					Select Case DeadCandidate(Cand3)
																						Case 1
																							Moves(MoveNumber).Coord3_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord3_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord3_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord3_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord3_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord3_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord3_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord3_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord3_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand4)) = False Then
																					Select Case DeadCandidate(Cand4)
																						Case 1
																							Moves(MoveNumber).Coord3_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord3_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord3_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord3_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord3_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord3_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord3_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord3_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord3_Cand9_Highlighted = True
																					End Select
																				End If

																				' Fourth cell. After its flags are set, the loops
																				' continue and CheckedQuads filters the remaining
																				' orderings.
																				Moves(MoveNumber).Coord4_On = True
																				Moves(MoveNumber).Coord4_X = Column
																				Moves(MoveNumber).Coord4_Y = Cell4
																				Moves(MoveNumber).Coord4_BackgroundColor = "Orange"

																				Call GetCandidates(Grid, Column, Cell4)

																				If Deadnumber(DeadCandidate(Cand1)) = False Then
																					Select Case DeadCandidate(Cand1)
																						Case 1
																							Moves(MoveNumber).Coord4_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord4_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord4_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord4_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord4_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord4_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord4_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord4_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord4_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand2)) = False Then
																					Select Case DeadCandidate(Cand2)
																						Case 1
																							Moves(MoveNumber).Coord4_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord4_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord4_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord4_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord4_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord4_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord4_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord4_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord4_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand3)) = False Then
																					Select Case DeadCandidate(Cand3)
																						Case 1
																							Moves(MoveNumber).Coord4_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord4_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord4_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord4_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord4_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord4_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord4_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord4_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord4_Cand9_Highlighted = True
																					End Select
																				End If

																				If Deadnumber(DeadCandidate(Cand4)) = False Then
																					Select Case DeadCandidate(Cand4)
																						Case 1
																							Moves(MoveNumber).Coord4_Cand1_Highlighted = True
																						Case 2
																							Moves(MoveNumber).Coord4_Cand2_Highlighted = True
																						Case 3
																							Moves(MoveNumber).Coord4_Cand3_Highlighted = True
																						Case 4
																							Moves(MoveNumber).Coord4_Cand4_Highlighted = True
																						Case 5
																							Moves(MoveNumber).Coord4_Cand5_Highlighted = True
																						Case 6
																							Moves(MoveNumber).Coord4_Cand6_Highlighted = True
																						Case 7
																							Moves(MoveNumber).Coord4_Cand7_Highlighted = True
																						Case 8
																							Moves(MoveNumber).Coord4_Cand8_Highlighted = True
																						Case 9
																							Moves(MoveNumber).Coord4_Cand9_Highlighted = True
																					End Select
																				End If

																			End If
																		End If
																	End If
																End If
															Next
														Next
													Next
												Next
											End If
										Next
									End If
								Next
							End If
						Next
					End If
				Next

			End If

		Next

		' Block pass: the pens are recoloured again before any block outline is drawn.
		SetPenColors(3)

		HighlightPen.Color = PenColor1
		SecondPen.Color = PenColor2
		ThirdPen.Color = PenColor3

		' Blocks are numbered left to right, then top to bottom. The Select gives StartX = ((b-1)
		' Mod 3)*3 + 1 and StartY = ((b-1) \ 3)*3 + 1; for block 6 that is StartX 7 and StartY 4.
		For SquareBlock = 1 To 9

			Select Case SquareBlock

				Case 1
					StartX = 1 : StartY = 1
				Case 2
					StartX = 4 : StartY = 1
				Case 3
					StartX = 7 : StartY = 1
				Case 4
					StartX = 1 : StartY = 4
				Case 5
					StartX = 4 : StartY = 4
				Case 6
					StartX = 7 : StartY = 4
				Case 7
					StartX = 1 : StartY = 7
				Case 8
					StartX = 4 : StartY = 7
				Case 9
					StartX = 7 : StartY = 7

			End Select

			' Rebuilt per block. The first two indices are absolute X and Y (1 to 9), and the
			' third is the cell's place 0 to 3 in the tuple. Only 0 to 3 of the third dimension
			' are used.
			CheckedBlockCells = New Boolean(9, 9, 9) {}

			If ShowSteps Then

				If bSameGridOrDifferent = True Then
					' HighlightCells gets the block's corners (StartX, StartY) and (StartX+2,
					' StartY+2).
					HighlightCells(Grid, StartX, StartY, StartX + 2, StartY + 2, HighlightPen, True)
				ElseIf goOrient.QVGA = True Then
					' QVGA outline of the block: both origins use GridOffset of the start cell
					' plus whole cells plus 1, and the size is three cells less 2 pixels. With
					' CellSize 24 and StartX 4, x is GridOffset(4)+73 and the width is 70.
					SuDokuGraphics.DrawRectangle(HighlightPen, GridOffset(StartX) + ((StartX - 1) * CellSize) + 1, GridOffset(StartY) + ((StartY - 1) * CellSize) + 1, (CellSize * 3) - 2, (CellSize * 3) - 2)
				Else
					' On other layouts the block gets a 5-pixel margin, and a second rectangle is
					' drawn below.
					SuDokuGraphics.DrawRectangle(HighlightPen, GridOffset(StartX) + ((StartX - 1) * CellSize) + 5, GridOffset(StartY) + ((StartY - 1) * CellSize) + 5, (CellSize * 3) - 2, (CellSize * 3) - 2)
					' This second rectangle is one pixel further in and two pixels smaller.
					' Together with the first it gives a two-pixel outline; with CellSize 24 the
					' sizes are 70 and 68.
					SuDokuGraphics.DrawRectangle(HighlightPen, GridOffset(StartX) + ((StartX - 1) * CellSize) + 6, GridOffset(StartY) + ((StartY - 1) * CellSize) + 6, (CellSize * 3) - 4, (CellSize * 3) - 4)
				End If

			End If

			' The block is repainted once per block, regardless of ShowSteps, just as rows and
			' columns are.
			picSuDokuGrid.Image = SuDokuImage
			picSuDokuGrid.Refresh()

			For Digit = 1 To 9 Step +1
				NumberOfCandidates(Digit) = 0
			Next

			Dim DeadCandidateCount As Integer

			DeadCandidateCount = 0

			' Tallies all nine cells of the block. Scanning X outer and Y inner does not affect
			' the per-digit totals.
			For CellX = StartX To StartX + 2 Step +1
				For CellY = StartY To StartY + 2 Step +1

					If gnCell(Grid, CellX, CellY) = 0 Then

						Call GetCandidates(Grid, CellX, CellY)

						For Digit = 1 To 9 Step +1
							If Deadnumber(Digit) = False Then
								NumberOfCandidates(Digit) = NumberOfCandidates(Digit) + 1
							End If
						Next

					End If

				Next
			Next

			' Unlike the first two passes, there is no check that at least four digits qualify.
			' With 0 to 3 entries the distinctness test below can never pass, because four picks
			' from three positions must repeat one, so no tuple is evaluated. The cell loops still
			' run.
			For Digit = 1 To 9 Step +1
				If NumberOfCandidates(Digit) >= 1 And NumberOfCandidates(Digit) <= 4 Then
					DeadCandidateCount = DeadCandidateCount + 1
					DeadCandidate(DeadCandidateCount) = Digit
				End If
			Next

			' Cells are now (X, Y) pairs. A guard such as (X2 <> X1 Or Y2 <> Y1) means "not the
			' same cell". Ordered tuples again reach up to 9*8*7*6 = 3024 cell choices per block.
			For X1 = StartX To StartX + 2 Step +1
				For Y1 = StartY To StartY + 2 Step +1
					If gnCell(Grid, X1, Y1) = 0 Then
						For X2 = StartX To StartX + 2 Step +1
							For Y2 = StartY To StartY + 2 Step +1
								If gnCell(Grid, X2, Y2) = 0 And (X2 <> X1 Or Y2 <> Y1) Then
									For X3 = StartX To StartX + 2 Step +1
										For Y3 = StartY To StartY + 2 Step +1
											If gnCell(Grid, X3, Y3) = 0 And (X3 <> X2 Or Y3 <> Y2) And (X3 <> X1 Or Y3 <> Y1) Then
												For X4 = StartX To StartX + 2 Step +1
													For Y4 = StartY To StartY + 2 Step +1
														If gnCell(Grid, X4, Y4) = 0 And (X4 <> X3 Or Y4 <> Y3) And (X4 <> X2 Or Y4 <> Y2) And (X4 <> X1 Or Y4 <> Y1) Then

															' The digit tuples come from this block's
															' DeadCandidate list, each set of four digits again
															' seen in 24 orders.
															For Cand1 = 1 To DeadCandidateCount Step +1
																For Cand2 = 1 To DeadCandidateCount Step +1
																	For Cand3 = 1 To DeadCandidateCount Step +1
																		For Cand4 = 1 To DeadCandidateCount Step +1
																			' The same six pairwise tests as in the earlier
																			' passes, listed in a different order.
																			If Cand1 <> Cand2 And Cand2 <> Cand3 And Cand3 <> Cand4 And Cand1 <> Cand3 And Cand1 <> Cand4 And Cand2 <> Cand4 Then

																				Count1 = 0
																				Count2 = 0
																				Count3 = 0
																				Count4 = 0

																				' Counts each quad digit over the four block cells,
																				' reloading Deadnumber per cell as before.
																				Call GetCandidates(Grid, X1, Y1)

																				If Deadnumber(DeadCandidate(Cand1)) = False Then
																					Count1 = Count1 + 1
																				End If
																				If Deadnumber(DeadCandidate(Cand2)) = False Then
																					Count2 = Count2 + 1
																				End If
																				If Deadnumber(DeadCandidate(Cand3)) = False Then
																					Count3 = Count3 + 1
																				End If
																				If Deadnumber(DeadCandidate(Cand4)) = False Then
																					Count4 = Count4 + 1
																				End If

																				Call GetCandidates(Grid, X2, Y2)

																				If Deadnumber(DeadCandidate(Cand1)) = False Then
																					Count1 = Count1 + 1
																				End If
																				If Deadnumber(DeadCandidate(Cand2)) = False Then
																					Count2 = Count2 + 1
																				End If
																				If Deadnumber(DeadCandidate(Cand3)) = False Then
																					Count3 = Count3 + 1
																				End If
																				If Deadnumber(DeadCandidate(Cand4)) = False Then
																					Count4 = Count4 + 1
																				End If

																				Call GetCandidates(Grid, X3, Y3)

																				If Deadnumber(DeadCandidate(Cand1)) = False Then
																					Count1 = Count1 + 1
																				End If
																				If Deadnumber(DeadCandidate(Cand2)) = False Then
																					Count2 = Count2 + 1
																				End If
																				If Deadnumber(DeadCandidate(Cand3)) = False Then
																					Count3 = Count3 + 1
																				End If
																				If Deadnumber(DeadCandidate(Cand4)) = False Then
																					Count4 = Count4 + 1
																				End If

																				Call GetCandidates(Grid, X4, Y4)

																				If Deadnumber(DeadCandidate(Cand1)) = False Then
																					Count1 = Count1 + 1
																				End If
																				If Deadnumber(DeadCandidate(Cand2)) = False Then
																					Count2 = Count2 + 1
																				End If
																				If Deadnumber(DeadCandidate(Cand3)) = False Then
																					Count3 = Count3 + 1
																				End If
																				If Deadnumber(DeadCandidate(Cand4)) = False Then
																					Count4 = Count4 + 1
																				End If

																				' Confinement test for the block: each digit's total
																				' over the nine block cells must be matched inside
																				' the four chosen cells.
																				If NumberOfCandidates(DeadCandidate(Cand1)) = Count1 And _
																				NumberOfCandidates(DeadCandidate(Cand2)) = Count2 And _
																				NumberOfCandidates(DeadCandidate(Cand3)) = Count3 And _
																				NumberOfCandidates(DeadCandidate(Cand4)) = Count4 Then

																					Dim FoundCandidate As Boolean

																					FoundCandidate = False

																					' Extra-candidate test per cell, identical in logic
																					' to the earlier passes but addressed by (X, Y).
																					MatchCount = 0

																					Call GetCandidates(Grid, X1, Y1)

																					If Deadnumber(DeadCandidate(Cand1)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If Deadnumber(DeadCandidate(Cand2)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If Deadnumber(DeadCandidate(Cand3)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If Deadnumber(DeadCandidate(Cand4)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If MatchCount <> CountCandidates(Grid, X1, Y1) Then
																						FoundCandidate = True
																					End If

																					MatchCount = 0

																					Call GetCandidates(Grid, X2, Y2)

																					If Deadnumber(DeadCandidate(Cand1)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If Deadnumber(DeadCandidate(Cand2)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If Deadnumber(DeadCandidate(Cand3)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If Deadnumber(DeadCandidate(Cand4)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If MatchCount <> CountCandidates(Grid, X2, Y2) Then
																						FoundCandidate = True
																					End If

																					MatchCount = 0

																					Call GetCandidates(Grid, X3, Y3)

																					If Deadnumber(DeadCandidate(Cand1)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If Deadnumber(DeadCandidate(Cand2)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If Deadnumber(DeadCandidate(Cand3)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If Deadnumber(DeadCandidate(Cand4)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If MatchCount <> CountCandidates(Grid, X3, Y3) Then
																						FoundCandidate = True
																					End If

																					MatchCount = 0

																					Call GetCandidates(Grid, X4, Y4)

																					If Deadnumber(DeadCandidate(Cand1)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If Deadnumber(DeadCandidate(Cand2)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If Deadnumber(DeadCandidate(Cand3)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If Deadnumber(DeadCandidate(Cand4)) = False Then
																						MatchCount = MatchCount + 1
																					End If
																					If MatchCount <> CountCandidates(Grid, X4, Y4) Then
																						FoundCandidate = True
																					End If

																					' A single-candidate cell among the four rejects the
																					' tuple, as in rows and columns.
																					If CountCandidates(Grid, X1, Y1) = 1 Or CountCandidates(Grid, X2, Y2) = 1 Or CountCandidates(Grid, X3, Y3) = 1 Or CountCandidates(Grid, X4, Y4) = 1 Then
																						FoundCandidate = False
																					End If

																					' The four cell-inequality terms repeat what the
																					' loop guards already ensure. The last term admits
																					' the tuple when at least one cell has not yet been
																					' marked at its place. For example, after quad
																					' a,b,c,d is recorded, the tuple a,b,c,e still
																					' passes if e is unmarked, while d,c,b,a is skipped.
																					If FoundCandidate = True And _
																					(X1 <> X2 Or Y1 <> Y2) And _
																					(X2 <> X3 Or Y2 <> Y3) And _
																					(X3 <> X4 Or Y3 <> Y4) And _
																					(X4 <> X1 Or Y4 <> Y1) And _
																					(CheckedBlockCells(X1, Y1, 0) = False Or CheckedBlockCells(X2, Y2, 1) = False Or CheckedBlockCells(X3, Y3, 2) = False Or CheckedBlockCells(X4, Y4, 3) = False) Then

																						' Set before the silent-mode check so that both
																						' modes see the finding.
																						FoundAny = True

																						' Marks all four places for every cell of the quad,
																						' unlike CheckedQuads, which marks the exact set of
																						' cells. After this, a tuple is blocked only when
																						' all four of its cells belong to quads already
																						' recorded in this block.
																						CheckedBlockCells(X1, Y1, 0) = True
																						CheckedBlockCells(X1, Y1, 1) = True
																						CheckedBlockCells(X1, Y1, 2) = True
																						CheckedBlockCells(X1, Y1, 3) = True
																						CheckedBlockCells(X2, Y2, 0) = True
																						CheckedBlockCells(X2, Y2, 1) = True
																						CheckedBlockCells(X2, Y2, 2) = True
																						CheckedBlockCells(X2, Y2, 3) = True
																						CheckedBlockCells(X3, Y3, 0) = True
																						CheckedBlockCells(X3, Y3, 1) = True
																						CheckedBlockCells(X3, Y3, 2) = True
																						CheckedBlockCells(X3, Y3, 3) = True
																						CheckedBlockCells(X4, Y4, 0) = True
																						CheckedBlockCells(X4, Y4, 1) = True
																						CheckedBlockCells(X4, Y4, 2) = True
																						CheckedBlockCells(X4, Y4, 3) = True

																						' This is the last early exit, reached only if no
																						' row or column quad was accepted. It performs the
																						' same cleanup as the other returns.
																						If ShowSteps = False Then
																							Cursor.Current = Cursors.Default
																							HighlightPen.Dispose() : SecondPen.Dispose() : ThirdPen.Dispose()
																							Return True
																						End If

																						' One move entry per accepted block quad, filled
																						' below in the same layout as the earlier passes.
																						NewMove(Grid)

																						' Block cells carry absolute coordinates, so X1 and
																						' Y1 go straight into the move. Yellow marks the
																						' finding as coming from a block.
																						Moves(MoveNumber).Coord1_On = True
																						Moves(MoveNumber).Coord1_X = X1
																						Moves(MoveNumber).Coord1_Y = Y1
																						Moves(MoveNumber).Coord1_BackgroundColor = "Yellow"

																						' Reload this cell's candidates; Deadnumber
																						' currently reflects (X4, Y4) from the last
																						' MatchCount read.
																						Call GetCandidates(Grid, X1, Y1)

																						' Highlights quad digits open in this cell, using
																						' the same digit-to-field mapping as the row and
																						' column passes.
																						If Deadnumber(DeadCandidate(Cand1)) = False Then
																							Select Case DeadCandidate(Cand1)
																								Case 1
																									Moves(MoveNumber).Coord1_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord1_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord1_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord1_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord1_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord1_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord1_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord1_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord1_Cand9_Highlighted = True
																							End Select
																						End If
																						If Deadnumber(DeadCandidate(Cand2)) = False Then
																							Select Case DeadCandidate(Cand2)
																								Case 1
																									Moves(MoveNumber).Coord1_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord1_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord1_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord1_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord1_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord1_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord1_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord1_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord1_Cand9_Highlighted = True
																							End Select
																						End If
																						If Deadnumber(DeadCandidate(Cand3)) = False Then
																							Select Case DeadCandidate(Cand3)
																								Case 1
																									Moves(MoveNumber).Coord1_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord1_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord1_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord1_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord1_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord1_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord1_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord1_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord1_Cand9_Highlighted = True
																							End Select
																						End If
																						If Deadnumber(DeadCandidate(Cand4)) = False Then
																							Select Case DeadCandidate(Cand4)
																								Case 1
																									Moves(MoveNumber).Coord1_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord1_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord1_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord1_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord1_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord1_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord1_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord1_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord1_Cand9_Highlighted = True
																							End Select
																						End If

																						' Second block cell, at (X2, Y2).
																						Moves(MoveNumber).Coord2_On = True
																						Moves(MoveNumber).Coord2_X = X2
																						Moves(MoveNumber).Coord2_Y = Y2
																						Moves(MoveNumber).Coord2_BackgroundColor = "Yellow"

																						' The reload must come after the Coord1 highlights,
																						' since those read Deadnumber for (X1, Y1).
																						Call GetCandidates(Grid, X2, Y2)

																						If Deadnumber(DeadCandidate(Cand1)) = False Then
																							Select Case DeadCandidate(Cand1)
																								Case 1
																									Moves(MoveNumber).Coord2_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord2_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord2_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord2_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord2_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord2_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord2_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord2_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord2_Cand9_Highlighted = True
																							End Select
																						End If
																						If Deadnumber(DeadCandidate(Cand2)) = False Then
																							Select Case DeadCandidate(Cand2)
																								Case 1
																									Moves(MoveNumber).Coord2_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord2_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord2_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord2_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord2_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord2_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord2_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord2_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord2_Cand9_Highlighted = True
																							End Select
																						End If
																						If Deadnumber(DeadCandidate(Cand3)) = False Then
																							Select Case DeadCandidate(Cand3)
																								Case 1
																									Moves(MoveNumber).Coord2_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord2_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord2_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord2_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord2_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord2_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord2_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord2_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord2_Cand9_Highlighted = True
																							End Select
																						End If
																						If Deadnumber(DeadCandidate(Cand4)) = False Then
																							Select Case DeadCandidate(Cand4)
																								Case 1
																									Moves(MoveNumber).Coord2_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord2_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord2_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord2_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord2_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord2_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord2_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord2_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord2_Cand9_Highlighted = True
																							End Select
																						End If

																						' Third block cell, at (X3, Y3).
																						Moves(MoveNumber).Coord3_On = True
																						Moves(MoveNumber).Coord3_X = X3
																						Moves(MoveNumber).Coord3_Y = Y3
																						Moves(MoveNumber).Coord3_BackgroundColor = "Yellow"

																						Call GetCandidates(Grid, X3, Y3)

																						If Deadnumber(DeadCandidate(Cand1)) = False Then
																							Select Case DeadCandidate(Cand1)
																								Case 1
																									Moves(MoveNumber).Coord3_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord3_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord3_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord3_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord3_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord3_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord3_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord3_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord3_Cand9_Highlighted = True
																							End Select
																						End If
																						If Deadnumber(DeadCandidate(Cand2)) = False Then
																							Select Case DeadCandidate(Cand2)
																								Case 1
																									Moves(MoveNumber).Coord3_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord3_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord3_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord3_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord3_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord3_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord3_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord3_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord3_Cand9_Highlighted = True
																							End Select
																						End If
																						If Deadnumber(DeadCandidate(Cand3)) = False Then
																							Select Case DeadCandidate(Cand3)
																								Case 1
																									Moves(MoveNumber).Coord3_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord3_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord3_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord3_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord3_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord3_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord3_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord3_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord3_Cand9_Highlighted = True
																							End Select
																						End If
																						If Deadnumber(DeadCandidate(Cand4)) = False Then
																							Select Case DeadCandidate(Cand4)
																								Case 1
																									Moves(MoveNumber).Coord3_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord3_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord3_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord3_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord3_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord3_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord3_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord3_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord3_Cand9_Highlighted = True
																							End Select
																						End If

																						' Fourth block cell, at (X4, Y4).
																						Moves(MoveNumber).Coord4_On = True
																						Moves(MoveNumber).Coord4_X = X4
																						Moves(MoveNumber).Coord4_Y = Y4
																						Moves(MoveNumber).Coord4_BackgroundColor = "Yellow"

																						' Last reload for this finding. After these flags
																						' are set, the loops resume and CheckedBlockCells
																						' screens the remaining tuples.
																						Call GetCandidates(Grid, X4, Y4)

																						If Deadnumber(DeadCandidate(Cand1)) = False Then
																							Select Case DeadCandidate(Cand1)
																								Case 1
																									Moves(MoveNumber).Coord4_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord4_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord4_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord4_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord4_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord4_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord4_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord4_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord4_Cand9_Highlighted = True
																							End Select
																						End If
																						If Deadnumber(DeadCandidate(Cand2)) = False Then
																							Select Case DeadCandidate(Cand2)
																								Case 1
																									Moves(MoveNumber).Coord4_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord4_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord4_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord4_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord4_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord4_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord4_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord4_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord4_Cand9_Highlighted = True
																							End Select
																						End If
																						If Deadnumber(DeadCandidate(Cand3)) = False Then
																							Select Case DeadCandidate(Cand3)
																								Case 1
																									Moves(MoveNumber).Coord4_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord4_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord4_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord4_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord4_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord4_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord4_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord4_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord4_Cand9_Highlighted = True
																							End Select
																						End If
																						If Deadnumber(DeadCandidate(Cand4)) = False Then
																							Select Case DeadCandidate(Cand4)
																								Case 1
																									Moves(MoveNumber).Coord4_Cand1_Highlighted = True
																								Case 2
																									Moves(MoveNumber).Coord4_Cand2_Highlighted = True
																								Case 3
																									Moves(MoveNumber).Coord4_Cand3_Highlighted = True
																								Case 4
																									Moves(MoveNumber).Coord4_Cand4_Highlighted = True
																								Case 5
																									Moves(MoveNumber).Coord4_Cand5_Highlighted = True
																								Case 6
																									Moves(MoveNumber).Coord4_Cand6_Highlighted = True
																								Case 7
																									Moves(MoveNumber).Coord4_Cand7_Highlighted = True
																								Case 8
																									Moves(MoveNumber).Coord4_Cand8_Highlighted = True
																								Case 9
																									Moves(MoveNumber).Coord4_Cand9_Highlighted = True
																							End Select
																						End If

																					End If
																				End If
																			End If
																		Next
																	Next
																Next
															Next
														End If
													Next
												Next
											End If
										Next
									Next
								End If
							Next
						Next
					End If
				Next
			Next

		Next

		' This is the normal exit after all 27 units have been searched. It restores the cursor
		' and disposes the pens, as each early return does.
		Cursor.Current = Cursors.Default
		HighlightPen.Dispose() : SecondPen.Dispose() : ThirdPen.Dispose()

		' Reaching here in silent mode means nothing was found, so the result is False. With
		' ShowSteps on, it reports whether at least one move entry was recorded across all three
		' passes.
		If FoundAny = True Then
			Return True
		End If

		Return False

	End Function

End Class
