' Builds the hint menu, saves and restores a three-face game in the options table of a SQL Server
' Compact database, resets the stored play statistics, and works out the screen geometry of the
' three slanted cube faces. SaveGameToDatabase and LoadGameFromDatabase share one 243-character
' layout per column, so a change to either loop order must be made in both. CubeCellOrigin is the
' base for CubeCellOutline, GetCubePoint and DrawCandidateOnCube, which all read the same grid
' fields and so agree on where a cell lies. DrawCandidateOnCube passes MarkerStrip and
' MarkerAttributes to DrawImage, so both must be set before it is called, and
' CountPossibleCellsInBox relies on UpdateCandidates filling Deadnumber.
Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form


#Region "Declare Public / Private Variables - Global to the Form"



#End Region
    ''' <summary>
    ''' Deadnumber is indexed by value and is read after UpdateCandidates runs for a cell.
    ''' </summary>
    Private Deadnumber() As Boolean
    ''' <summary>
    ''' Persisted as opt14 by SaveGameToDatabase ('1' when True, else '0') and restored from Opt14
    ''' by LoadGameFromDatabase, where only the value 1 gives True.
    ''' </summary>
    Private ns As Boolean

    ''' <summary>
    ''' Passed to every DrawImage call in DrawCandidateOnCube, so it applies to each candidate
    ''' marker drawn on any face.
    ''' </summary>
    Private MarkerAttributes As ImageAttributes
    ''' <summary>
    ''' Source image for candidate markers. DrawCandidateOnCube copies a 2x4 region at x = 0 for
    ''' face 1, a 2x4 region at x = 5 for face 2 and a 3x2 region at x = 10 for face 0, all from y =
    ''' 0, so the three regions together span 13 pixels of width and 4 of height.
    ''' </summary>
    Private MarkerStrip As Bitmap
    ''' <summary>
    ''' Call counter for CollectGarbage. As a Double it counts exactly well past any Integer limit,
    ''' and Mod 10 still works on its whole values.
    ''' </summary>
    Private CollectGarbageCalls As Double

    ''' <summary>
    ''' Counts the empty cells (gnCell = 0) in a 3x3 box of one face for which Deadnumber(value) is False after
    ''' UpdateCandidates has run for that cell. Filled cells are skipped without calling UpdateCandidates.
    ''' </summary>
    Private Function CountPossibleCellsInBox(ByVal face As Integer, ByVal value As Integer, ByVal box As Integer) As Integer
        ' Both stay 0 if box is outside 1 to 9, because no Case matches.
        Dim startRow, startCol As Integer

        ' Boxes are numbered down the columns of boxes: 1 to 3 share startCol 1 with startRow 1, 4
        ' and 7, then 4 to 6 use startCol 4 and 7 to 9 use startCol 7. For example, box 6 gives
        ' startRow 7 and startCol 4, so the loops cover rows 7 to 9 and columns 4 to 6.
        Select Case box
            Case 1
                startRow = 1
                startCol = 1
            Case 2
                startRow = 4
                startCol = 1
            Case 3
                startRow = 7
                startCol = 1
            Case 4
                startRow = 1
                startCol = 4
            Case 5
                startRow = 4
                startCol = 4
            Case 6
                startRow = 7
                startCol = 4
            Case 7
                startRow = 1
                startCol = 7
            Case 8
                startRow = 4
                startCol = 7
            Case 9
                startRow = 7
                startCol = 7
        End Select

        ' Starts at 0, so a box whose cells are all filled, or in which no empty cell allows
        ' value, returns 0.
        Dim count As Integer
        Dim row, col As Integer
        ' The loops visit each of the nine cells of the box once; only empty cells can add to
        ' count, so the result is at most 9.
        For row = startRow To startRow + 2
            For col = startCol To startCol + 2
                ' UpdateCandidates is called before Deadnumber is tested, so Deadnumber(value) reflects this cell and not the
                ' previous one.
                If gnCell(face, row, col) = 0 Then
                    UpdateCandidates(face, row, col)
                    If Not Deadnumber(value) Then
                        count += 1
                    End If
                End If
            Next col
        Next row

        Return count
    End Function

    ''' <summary>
    ''' Creates and wires the hint menu items held in MenuSetMain. Slots 1 to 60 each get a new
    ''' MenuItem, but only some get text, a submenu or a Click handler; slots 1, 19, 29 and 47 to 60
    ''' are created and left blank. Items 3, 4, 38 and 39 act as parents whose children carry the
    ''' handlers. This method does not add any top-level item to a visible menu.
    ''' </summary>
    Private Sub LoadHintMenu()
        ' Load Pencil Menu Items to Array
        Dim i As Integer

        ' MenuSetMain needs an upper bound of at least 60. Calling this method again replaces
        ' every slot with a fresh item, so items from an earlier call keep their old handlers and
        ' submenus but are no longer reached through the array.
        For i = 1 To 60
            MenuSetMain(i) = New MenuItem
        Next i
        ' The percentage in a label is text only; nothing in this method reads it.
        MenuSetMain(2).Text = "Possible Values (10%)"
        MenuSetMain(3).Text = "Possible Cells (10%)"
        MenuSetMain(4).Text = "Impossible Cells (10%)"
        MenuSetMain(5).Text = "Duplicate Box/Row/Col (10%)"
        MenuSetMain(6).Text = "Duplicate Values (10%)"
        MenuSetMain(36).Text = "Show Candidates (10%)"
        MenuSetMain(37).Text = "Calculate Candidates (25%)"
        MenuSetMain(43).Text = "Suggest a Technique (35%)"
        MenuSetMain(44).Text = "Auto Candidates (75%)"
        MenuSetMain(7).Text = "Wrong Values"
        MenuSetMain(8).Text = "Suggest a Cell"
        MenuSetMain(9).Text = "Suggest a Value"
        MenuSetMain(38).Text = "Naked Subset"
        MenuSetMain(39).Text = "Hidden Subset"
        MenuSetMain(40).Text = "Highlight X-Wings"
        MenuSetMain(41).Text = "Highlight Swordfish"
        MenuSetMain(42).Text = "Highlight Jellyfish"
        MenuSetMain(30).Text = "Highlight Singles"
        MenuSetMain(31).Text = "Highlight Hidden Singles"
        MenuSetMain(32).Text = "Highlight Twins"
        MenuSetMain(33).Text = "Highlight Hidden Twins"
        MenuSetMain(34).Text = "Highlight Triplets"
        MenuSetMain(35).Text = "Highlight Hidden Triplets"
        MenuSetMain(45).Text = "Highlight Quadruplets"
        MenuSetMain(46).Text = "Highlight Hidden Quadruplets"

        ' Value n from 1 to 9 sits in slot 9 + n under Possible Cells and in slot 19 + n under
        ' Impossible Cells; both lists use the same value and colour labels.
        MenuSetMain(10).Text = "1 / Red"
        MenuSetMain(11).Text = "2 / Orange"
        MenuSetMain(12).Text = "3 / Yellow"
        MenuSetMain(13).Text = "4 / Green"
        MenuSetMain(14).Text = "5 / Blue"
        MenuSetMain(15).Text = "6 / Indigo"
        MenuSetMain(16).Text = "7 / Violet"
        MenuSetMain(17).Text = "8 / Black"
        MenuSetMain(18).Text = "9 / White"

        MenuSetMain(20).Text = "1 / Red"
        MenuSetMain(21).Text = "2 / Orange"
        MenuSetMain(22).Text = "3 / Yellow"
        MenuSetMain(23).Text = "4 / Green"
        MenuSetMain(24).Text = "5 / Blue"
        MenuSetMain(25).Text = "6 / Indigo"
        MenuSetMain(26).Text = "7 / Violet"
        MenuSetMain(27).Text = "8 / Black"
        MenuSetMain(28).Text = "9 / White"

        ' Adding in slot order sets the submenu order, so value 1 is listed first and value 9
        ' last.
        MenuSetMain(3).MenuItems.Add(MenuSetMain(10))
        MenuSetMain(3).MenuItems.Add(MenuSetMain(11))
        MenuSetMain(3).MenuItems.Add(MenuSetMain(12))
        MenuSetMain(3).MenuItems.Add(MenuSetMain(13))
        MenuSetMain(3).MenuItems.Add(MenuSetMain(14))
        MenuSetMain(3).MenuItems.Add(MenuSetMain(15))
        MenuSetMain(3).MenuItems.Add(MenuSetMain(16))
        MenuSetMain(3).MenuItems.Add(MenuSetMain(17))
        MenuSetMain(3).MenuItems.Add(MenuSetMain(18))

        MenuSetMain(4).MenuItems.Add(MenuSetMain(20))
        MenuSetMain(4).MenuItems.Add(MenuSetMain(21))
        MenuSetMain(4).MenuItems.Add(MenuSetMain(22))
        MenuSetMain(4).MenuItems.Add(MenuSetMain(23))
        MenuSetMain(4).MenuItems.Add(MenuSetMain(24))
        MenuSetMain(4).MenuItems.Add(MenuSetMain(25))
        MenuSetMain(4).MenuItems.Add(MenuSetMain(26))
        MenuSetMain(4).MenuItems.Add(MenuSetMain(27))
        MenuSetMain(4).MenuItems.Add(MenuSetMain(28))

        ' The Naked Subset submenu holds the non-hidden highlights (slots 30, 32, 34, 45) and
        ' Hidden Subset holds their hidden partners (31, 33, 35, 46), each ordered from singles to
        ' quadruplets.
        MenuSetMain(38).MenuItems.Add(MenuSetMain(30))
        MenuSetMain(38).MenuItems.Add(MenuSetMain(32))
        MenuSetMain(38).MenuItems.Add(MenuSetMain(34))
        MenuSetMain(38).MenuItems.Add(MenuSetMain(45))

        MenuSetMain(39).MenuItems.Add(MenuSetMain(31))
        MenuSetMain(39).MenuItems.Add(MenuSetMain(33))
        MenuSetMain(39).MenuItems.Add(MenuSetMain(35))
        MenuSetMain(39).MenuItems.Add(MenuSetMain(46))

        ' Define Menu item events and associated functions
        AddHandler MenuSetMain(2).Click, AddressOf PossibleValues_Click
        ' Slots 3, 4, 38 and 39 get no Click handler of their own here; only their children are
        ' wired.
        AddHandler MenuSetMain(5).Click, AddressOf DuplicateBoxRowCol_Click
        AddHandler MenuSetMain(6).Click, AddressOf DuplicateValues_Click
        AddHandler MenuSetMain(7).Click, AddressOf WrongValues_Click
        AddHandler MenuSetMain(8).Click, AddressOf SuggestACell_Click
        AddHandler MenuSetMain(9).Click, AddressOf SuggestAValue_Click
        AddHandler MenuSetMain(36).Click, AddressOf ShowCandidates_Click
        AddHandler MenuSetMain(37).Click, AddressOf CalculateCandidates_Click

        AddHandler MenuSetMain(30).Click, AddressOf HighlightSingles_Click
        AddHandler MenuSetMain(31).Click, AddressOf HighlightHiddenSingles_Click
        AddHandler MenuSetMain(32).Click, AddressOf HighlightTwins_Click
        AddHandler MenuSetMain(33).Click, AddressOf HighlightHiddenTwins_Click
        AddHandler MenuSetMain(34).Click, AddressOf HighlightTriplets_Click
        AddHandler MenuSetMain(35).Click, AddressOf HighlightHiddenTriplets_Click
        AddHandler MenuSetMain(45).Click, AddressOf HighlightQuadruplets_Click
        AddHandler MenuSetMain(46).Click, AddressOf HighlightHiddenQuadruplets_Click

        AddHandler MenuSetMain(40).Click, AddressOf HighlightXWings_Click
        AddHandler MenuSetMain(41).Click, AddressOf HighlightSwordfish_Click
        AddHandler MenuSetMain(42).Click, AddressOf HighlightJellyfish_Click
        AddHandler MenuSetMain(43).Click, AddressOf SuggestATechnique_Click
        AddHandler MenuSetMain(44).Click, AddressOf AutoCandidates_Click

        ' Handlers are wired per value in pairs: value n links slot 9 + n to PossibleCellsn_Click
        ' and slot 19 + n to ImpossibleCellsn_Click. For example, value 4 links slot 13 and slot
        ' 23.
        AddHandler MenuSetMain(10).Click, AddressOf PossibleCells1_Click
        AddHandler MenuSetMain(20).Click, AddressOf ImpossibleCells1_Click
        AddHandler MenuSetMain(11).Click, AddressOf PossibleCells2_Click
        AddHandler MenuSetMain(21).Click, AddressOf ImpossibleCells2_Click
        AddHandler MenuSetMain(12).Click, AddressOf PossibleCells3_Click
        AddHandler MenuSetMain(22).Click, AddressOf ImpossibleCells3_Click
        AddHandler MenuSetMain(13).Click, AddressOf PossibleCells4_Click
        AddHandler MenuSetMain(23).Click, AddressOf ImpossibleCells4_Click
        AddHandler MenuSetMain(14).Click, AddressOf PossibleCells5_Click
        AddHandler MenuSetMain(24).Click, AddressOf ImpossibleCells5_Click
        AddHandler MenuSetMain(15).Click, AddressOf PossibleCells6_Click
        AddHandler MenuSetMain(25).Click, AddressOf ImpossibleCells6_Click
        AddHandler MenuSetMain(16).Click, AddressOf PossibleCells7_Click
        AddHandler MenuSetMain(26).Click, AddressOf ImpossibleCells7_Click
        AddHandler MenuSetMain(17).Click, AddressOf PossibleCells8_Click
        AddHandler MenuSetMain(27).Click, AddressOf ImpossibleCells8_Click
        AddHandler MenuSetMain(18).Click, AddressOf PossibleCells9_Click
        AddHandler MenuSetMain(28).Click, AddressOf ImpossibleCells9_Click
    End Sub

#Region "Database Processes"

    ''' <summary>
    ''' Asks for confirmation, then resets each statistics column of the options table to its
    ''' starting value and zeroes the six in-memory completed-games counters.
    ''' </summary>
    Private Sub mnuResetStatistics_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuResetStatistics.Click
        ' The flag is raised only while the confirmation dialog is open and is cleared right after
        ' it closes, whatever the answer.
        ProgramSettings.DeactivateCausedByMessageBox = True
        Dim response As MsgBoxResult = MsgBox("Are you sure you want to reset all the gameplay statistics ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Reset Stats")
        ProgramSettings.DeactivateCausedByMessageBox = False
        ' With a Yes/No box the only other answer is Yes, so everything below runs only after Yes.
        If response = MsgBoxResult.No Then
            Return
        End If

        Cursor.Current = Cursors.WaitCursor
        ' These UPDATEs have no WHERE clause, so every row of options is changed. Each statement
        ' goes through ExecuteSQLCommand separately, so a failure partway leaves some columns reset and others
        ' not.
        Dim sql As String = "UPDATE options SET atsl = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET assl = '0'"
        ExecuteSQLCommand(sql)
        ' The statistics columns come in six groups with the suffixes sl, el, ml, hl, vhl and
        ' masl. Each group sets its "at" and "as" columns to '0', its two min columns to
        ' '100000000' and its two max columns to '0'.
        sql = "UPDATE options SET minssl = '100000000'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET maxssl = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET mintsl = '100000000'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET maxtsl = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET atel = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET asel = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET minsel = '100000000'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET maxsel = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET mintel = '100000000'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET maxtel = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET atml = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET asml = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET minsml = '100000000'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET maxsml = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET mintml = '100000000'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET maxtml = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET athl = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET ashl = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET minshl = '100000000'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET maxshl = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET minthl = '100000000'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET maxthl = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET atvhl = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET asvhl = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET minsvhl = '100000000'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET maxsvhl = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET mintvhl = '100000000'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET maxtvhl = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET atmasl = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET asmasl = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET minsmasl = '100000000'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET maxsmasl = '0'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET mintmasl = '100000000'"
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET maxtmasl = '0'"
        ExecuteSQLCommand(sql)
        ' Each of opt60 to opt65 is paired with the matching ProgramSettings.GamesCompleted0 to
        ' GamesCompleted5 counter, which is zeroed just before its UPDATE runs, so the in-memory
        ' count is 0 even if that UPDATE does not take effect.
        sql = "UPDATE options SET opt60 = '0'"
        ProgramSettings.GamesCompleted0 = 0
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET opt61 = '0'"
        ProgramSettings.GamesCompleted1 = 0
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET opt62 = '0'"
        ProgramSettings.GamesCompleted2 = 0
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET opt63 = '0'"
        ProgramSettings.GamesCompleted3 = 0
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET opt64 = '0'"
        ProgramSettings.GamesCompleted4 = 0
        ExecuteSQLCommand(sql)
        sql = "UPDATE options SET opt65 = '0'"
        ProgramSettings.GamesCompleted5 = 0
        ExecuteSQLCommand(sql)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Restores a saved game from the first row of the options table: reads the thirteen layout
    ''' strings and three settings, then rebuilds every cell of the three faces. Any read failure
    ''' shows a message and closes the application.
    ''' </summary>
    Private Sub LoadGameFromDatabase()
        Dim reader As SqlCeDataReader
        Dim opt5Values, opt9Values, gameValues, opt13Values As String
        Dim i As Integer
        Dim command As SqlCeCommand
        Dim SQLstring As String
        ' Indexed 1 to 9 by candidate value; element 0 is never used.
        Dim pencilValues(9) As String

        SQLstring = "SELECT * FROM options"
        Dim row, col As Integer

        Try
            command = New SqlCeCommand(SQLstring, SuDokuConnection)
            ' Application.Exit does not stop the running method, so each handler ends with Exit
            ' Sub to keep the code below from using a reader that was never opened.
            reader = command.ExecuteReader()
        Catch ex11 As SqlCeException
            MsgBox("Database failure occured: " + ex11.Message + " is invalid." + SQLstring)
            Application.Exit()
            Exit Sub
        Catch ex109 As Exception
            MsgBox("The following Error occured: " + ex109.Message + "." + SQLstring)
            Application.Exit()
            Exit Sub
        End Try

        ' Read errors are reported like the errors above, and the board is not built from
        ' strings that were not read.
        Try
            ' Exit While at the end of the first pass means only the first row of options is read,
            ' even if the table holds more.
            While reader.Read()
                opt9Values = CStr(reader("Opt9"))
                gameValues = CStr(reader("Opt10"))
                opt13Values = CStr(reader("Opt13"))
                pencilValues(1) = CStr(reader("opt40"))
                pencilValues(2) = CStr(reader("opt41"))
                pencilValues(3) = CStr(reader("opt42"))
                pencilValues(4) = CStr(reader("opt43"))
                pencilValues(5) = CStr(reader("opt44"))
                pencilValues(6) = CStr(reader("opt45"))
                pencilValues(7) = CStr(reader("opt46"))
                pencilValues(8) = CStr(reader("opt47"))
                pencilValues(9) = CStr(reader("opt48"))
                ' opt12 is text in the table, so CInt converts it; SaveGameToDatabase writes it
                ' from CStr of the same setting.
                ProgramSettings.LevelSelected = CInt(reader("opt12"))
                opt5Values = CStr(reader("opt5"))
                If CInt(reader("Opt14")) = 1 Then
                    ns = True
                Else
                    ns = False
                End If
                ' Like Opt14, Opt26 gives True only for 1; any other number gives False. opt15,
                ' which SaveGameToDatabase writes, is not read here.
                If CInt(reader("Opt26")) = 1 Then
                    ProgramSettings.UsedAHintInThisGame = True
                Else
                    ProgramSettings.UsedAHintInThisGame = False
                End If
                Exit While
            End While
        Catch ex As SqlCeException
            MsgBox("Database failure occured: " + ex.Message + " is invalid." + SQLstring)
            Application.Exit()
            Exit Sub
        Catch ex As Exception
            MsgBox("The following Error occured: " + ex.Message + "." + SQLstring)
            Application.Exit()
            Exit Sub
        End Try
        ' Reached only when both reads succeeded, since every error path above exits first.
        reader.Close()
        command.Dispose()

        ' Each face has 81 cells, so the three faces together use all 243 characters of each
        ' string.
        For face As Integer = 0 To 2
            For row = 1 To 9
                For col = 1 To 9
                    ' Each saved string holds 243 one-digit characters, 81 per face, with row
                    ' varying fastest inside each column: position = row + (col - 1) * 9 + face *
                    ' 81. For example, face 1, row 2, col 3 reads character 2 + 18 + 81 = 101. SaveGameToDatabase
                    ' writes in exactly this order, so both methods must change together.
                    SetCell(face, row, col, CInt(Mid(gameValues, row + (col - 1) * 9 + face * 81, 1)))
                    ' The fixed and original flags, the cell colour and the nine candidate colours
                    ' all use the same character position as the cell value, so one index formula
                    ' serves all thirteen strings.
                    gbCaFixedNumber(face, row, col) = CByte(Mid(opt9Values, row + (col - 1) * 9 + face * 81, 1))
                    gbCaOriginalNumber(face, row, col) = CByte(Mid(opt13Values, row + (col - 1) * 9 + face * 81, 1))
                    SetColor(face, row, col, CByte(Mid(opt5Values, row + (col - 1) * 9 + face * 81, 1)))
                    ' Candidate i has its own string, opt40 for candidate 1 through opt48 for
                    ' candidate 9, and this cell's digit in it is passed to SetCandidateColor.
                    For i = 1 To 9
                        SetCandidateColor(face, row, col, i, CByte(Mid(pencilValues(i), row + (col - 1) * 9 + face * 81, 1)))
                    Next i
                Next col
            Next row
        Next face
    End Sub

    ''' <summary>
    ''' Writes the current game into the options table as text: every board array becomes a
    ''' 243-digit string, then each string and flag is stored with its own UPDATE.
    ''' LoadGameFromDatabase reverses this.
    ''' </summary>
    Private Sub SaveGameToDatabase()
        Dim i As Integer
        Dim SQLstring, opt5Values, opt9Values, gameValues, opt13Values As String
        Dim pencilValues(9) As String
        Dim row, col As Integer

        ' Face is the outer loop, then col, then row, which gives the same character order that LoadGameFromDatabase
        ' reads. Each cell value must be a single digit from 0 to 9. A two-digit value would
        ' lengthen the string and shift every later cell out of place.
        For face As Integer = 0 To 2
            For col = 1 To 9
                For row = 1 To 9
                    ' The strings start as Nothing, which VB concatenation treats as empty, so the
                    ' first cell becomes the first character. For example, gnCell(0, 1, 1) lands
                    ' at position 1 and gnCell(0, 2, 1) at position 2.
                    gameValues &= CStr(gnCell(face, row, col))
                    opt13Values &= CStr(gbCaOriginalNumber(face, row, col))
                    opt5Values &= CStr(gbCellColor(face, row, col))
                    opt9Values &= CStr(gbCaFixedNumber(face, row, col))
                    For i = 1 To 9
                        ' Each of the nine candidate strings gains one character per cell, so all
                        ' end at 243 characters when every value is one digit.
                        pencilValues(i) = pencilValues(i) & CStr(gbCandidateColor(face, row, col, i))
                    Next i
                Next row
            Next col
        Next face

        ' There is no WHERE clause, so every row of options receives the same value;
        ' LoadGameFromDatabase reads back only the first row.
        SQLstring = "UPDATE options SET opt9 = '" & opt9Values & "'"
        ExecuteSQLCommand(SQLstring)
        SQLstring = "UPDATE options SET opt10 = '" & gameValues & "'"
        ExecuteSQLCommand(SQLstring)
        SQLstring = "UPDATE options SET opt13 = '" & opt13Values & "'"
        ExecuteSQLCommand(SQLstring)
        SQLstring = "UPDATE options SET opt40 = '" & pencilValues(1) & "'"
        ExecuteSQLCommand(SQLstring)
        SQLstring = "UPDATE options SET opt41 = '" & pencilValues(2) & "'"
        ExecuteSQLCommand(SQLstring)
        SQLstring = "UPDATE options SET opt42 = '" & pencilValues(3) & "'"
        ExecuteSQLCommand(SQLstring)
        SQLstring = "UPDATE options SET opt43 = '" & pencilValues(4) & "'"
        ExecuteSQLCommand(SQLstring)
        SQLstring = "UPDATE options SET opt44 = '" & pencilValues(5) & "'"
        ExecuteSQLCommand(SQLstring)
        SQLstring = "UPDATE options SET opt45 = '" & pencilValues(6) & "'"
        ExecuteSQLCommand(SQLstring)
        SQLstring = "UPDATE options SET opt46 = '" & pencilValues(7) & "'"
        ExecuteSQLCommand(SQLstring)
        SQLstring = "UPDATE options SET opt47 = '" & pencilValues(8) & "'"
        ExecuteSQLCommand(SQLstring)
        SQLstring = "UPDATE options SET opt48 = '" & pencilValues(9) & "'"
        ExecuteSQLCommand(SQLstring)
        SQLstring = "UPDATE options SET opt5 = '" & opt5Values & "'"
        ExecuteSQLCommand(SQLstring)
        ' The level is stored as text, as are all option columns. LoadGameFromDatabase reads it back through CInt.
        SQLstring = "UPDATE OPTIONS SET opt12 = '" & CStr(ProgramSettings.LevelSelected) & "'"
        ExecuteSQLCommand(SQLstring)

        ' Opt14, opt15 and opt26 store flags as '1' or '0'. LoadGameFromDatabase treats only 1 as True.
        If ns Then
            SQLstring = "UPDATE options SET opt14 = '1'"
            ExecuteSQLCommand(SQLstring)
        Else
            SQLstring = "UPDATE options SET opt14 = '0'"
            ExecuteSQLCommand(SQLstring)
        End If

        ' opt15 is written here but not restored by LoadGameFromDatabase.
        If ProgramSettings.GameFinishedSuDokuComplete Then
            SQLstring = "UPDATE options SET opt15 = '1'"
            ExecuteSQLCommand(SQLstring)
        Else
            SQLstring = "UPDATE options SET opt15 = '0'"
            ExecuteSQLCommand(SQLstring)
        End If

        If ProgramSettings.UsedAHintInThisGame Then
            SQLstring = "UPDATE options SET opt26 = '1'"
            ExecuteSQLCommand(SQLstring)
        Else
            SQLstring = "UPDATE options SET opt26 = '0'"
            ExecuteSQLCommand(SQLstring)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Forces a full garbage collection on every tenth call only, for example calls 10, 20 and 30;
    ''' the other calls just count.
    ''' </summary>
    Private Sub CollectGarbage()
        CollectGarbageCalls += 1
        If CollectGarbageCalls Mod 10 = 0 Then System.GC.Collect()
    End Sub

    ''' <summary>
    ''' Returns the origin point of a cell on one of the three cube faces. XuGridStartX and XuGridStartY are the base
    ''' position, GridSquareSize is the step across, GridSize is the step down, and GridSquareRise is the slant per step. For
    ''' orientation 1 the cell at row 1, col 1 sits at (XuGridStartX - 9*GridSquareSize, XuGridStartY - 9*GridSquareRise), and each later row
    ''' moves by (+GridSquareSize, +GridSquareRise). Any other orientation returns the default point (0, 0).
    ''' </summary>
    Private Function CubeCellOrigin(ByVal boxOrientation As Integer, ByVal row As Integer, ByVal col As Integer) As Point

        Select Case (boxOrientation)
            ' BoxOrientation 1
            Case 1
                ' On face 1 each later col moves the origin straight down by GridSize, so columns
                ' stack vertically while rows step along the slant.
                Return New Point(XuGridStartX - (GridSquareSize * 9) + (row - 1) * GridSquareSize, XuGridStartY - (GridSquareRise * 9) + (col - 1) * GridSize + (row - 1) * GridSquareRise)
                ' BoxOrientation 2
            Case 2
                ' For face 2, row 1, col 1 sits at (XuGridStartX, XuGridStartY - GridSquareRise).
                ' Each later row moves by (+GridSquareSize, -GridSquareRise), so this face slopes
                ' up to the right, and each later col moves straight down by GridSize.
                Return New Point(XuGridStartX + ((row - 1) * GridSquareSize), XuGridStartY - GridSquareRise + (col - 1) * GridSize - (row - 1) * GridSquareRise)
                ' BoxOrientation 0
            Case 0
                ' For face 0, row 1, col 1 sits at (XuGridStartX - 9*GridSquareSize, XuGridStartY
                ' - 10*GridSquareRise), since 2 + (9 - 1) = 10. Each later row moves by
                ' (+GridSquareSize, -GridSquareRise) and each later col by (+GridSquareSize,
                ' +GridSquareRise), which gives a diamond grid.
                Return New Point(XuGridStartX - (GridSquareSize * 9) + (row - 1) * GridSquareSize + (col - 1) * GridSquareSize, XuGridStartY - (GridSquareRise * 2) - (9 - col) * GridSquareRise - (row - 1) * GridSquareRise)
        End Select

    End Function

    ''' <summary>
    ''' Fills vect(0) to vect(3) with the four corners of a cell outline, so vect needs at least
    ''' four elements. Faces 1 and 2 are parallelograms with a vertical side of GridSize, and face 0 is a
    ''' diamond 2*GridSquareSize wide and 2*GridSquareRise tall. Any other orientation leaves vect unchanged.
    ''' </summary>
    Private Sub CubeCellOutline(ByVal boxOrientation As Integer, ByVal row As Integer, ByVal col As Integer, ByVal vect() As Point)
        ' vect is an array, so although it is passed ByVal the corner writes reach the caller's
        ' array.
        Dim origin As Point = CubeCellOrigin(boxOrientation, row, col)

        ' On every face the corners run in the order of the GetCubePoint positions (0, 0), (1, 0),
        ' (1, 1), (0, 1). Neighbouring cells share corners: on face 1 the next row's origin is
        ' this cell's vect(1) and the next col's origin is this cell's vect(3).
        Select Case boxOrientation
            Case 1
                vect(0) = origin
                vect(1) = New Point(origin.X + GridSquareSize, origin.Y + GridSquareRise)
                vect(2) = New Point(origin.X + GridSquareSize, origin.Y + GridSquareRise + GridSize)
                vect(3) = New Point(origin.X, origin.Y + GridSize)
            Case 2
                vect(0) = New Point(origin.X, origin.Y + GridSquareRise)
                vect(1) = New Point(origin.X + GridSquareSize, origin.Y)
                vect(2) = New Point(origin.X + GridSquareSize, origin.Y + GridSize)
                vect(3) = New Point(origin.X, origin.Y + GridSquareRise + GridSize)
            Case 0
                vect(0) = New Point(origin.X, origin.Y + GridSquareRise)
                vect(1) = New Point(origin.X + GridSquareSize, origin.Y)
                vect(2) = New Point(origin.X + GridSquareSize * 2, origin.Y + GridSquareRise)
                ' For face 0 the next row's vect(0) equals this cell's vect(1) and the next col's
                ' vect(0) equals this cell's vect(3), so the diamonds meet edge to edge.
                vect(3) = New Point(origin.X + GridSquareSize, origin.Y + GridSquareRise * 2)
        End Select
    End Sub


    ''' <summary>
    ''' Maps a position inside a cell to the screen using the same skew as the outline. (0, 0) and
    ''' (1, 1) are opposite corners. For example, on face 1, (1, 0) gives origin + (GridSquareSize, GridSquareRise), which
    ''' is vect(1). (0.5, 0.5) is the cell centre. Any other orientation returns the default point.
    ''' </summary>
    Private Function GetCubePoint(ByVal boxOrientation As Integer, ByVal row As Integer, ByVal col As Integer, ByVal xs As Double, ByVal ys As Double) As Point
        Dim origin As Point = CubeCellOrigin(boxOrientation, row, col)

        ' xs follows the row direction and ys the col direction, so xs = 1 reaches the corner
        ' shared with the next row and ys = 1 the corner shared with the next col.
        Select Case boxOrientation
            Case 1
                Return New Point(CInt(origin.X + xs * GridSquareSize), CInt(origin.Y + ys * GridSize + xs * GridSquareRise))
            Case 2
                Return New Point(CInt(origin.X + xs * GridSquareSize), CInt(origin.Y + ys * GridSize + GridSquareRise - xs * GridSquareRise))
            Case 0
                ' For example, (0.5, 0.5) on face 0 gives (origin.X + GridSquareSize, origin.Y +
                ' GridSquareRise), the diamond's middle. CInt rounds any fractional result to the
                ' nearest pixel, with halves going to the even integer.
                Return New Point(CInt(origin.X + xs * GridSquareSize + ys * GridSquareSize), CInt(origin.Y + GridSquareRise - xs * GridSquareRise + ys * GridSquareRise))
        End Select
    End Function

    ''' <summary>
    ''' Draws one small candidate marker for candidate 1 to 9 in a 3x3 layout inside the cell. The
    ''' offsets are fixed pixels that follow each face's slant, and they do not scale with GridSquareSize, GridSize
    ''' and GridSquareRise. A candidate outside 1 to 9 leaves both offsets at 0.
    ''' </summary>
    Private Sub DrawCandidateOnCube(ByVal boxOrientation As Integer, ByVal row As Integer, ByVal col As Integer, ByVal rownumber As Integer, ByVal Change As Boolean)
        ' Shifts candidates 1 to 9 down to 0 to 8, so candidate 1 is Case 0 and the cases run left
        ' to right, then down, in three rows of three.
        rownumber -= 1

        Dim origin1 As Point
        Dim xOffset1, yOffset1 As Integer
        Dim origin2 As Point
        Dim xOffset2, yOffset2 As Integer
        Dim origin0 As Point
        Dim xOffset0, yOffset0 As Integer
        Dim destRect As Rectangle

        If boxOrientation = 1 Then
            origin1 = CubeCellOrigin(boxOrientation, row, col)
            ' On face 1 the x offsets are 1, 5 and 9, and the y offset grows with x (4, 5, 7 in
            ' the top row) to follow the downward slope; each lower row adds 5.
            Select Case rownumber
                Case 0
                    xOffset1 = 1
                    yOffset1 = 4
                Case 1
                    xOffset1 = 5
                    yOffset1 = 5
                Case 2
                    xOffset1 = 9
                    yOffset1 = 7
                Case 3
                    xOffset1 = 1
                    yOffset1 = 9
                Case 4
                    xOffset1 = 5
                    yOffset1 = 10
                Case 5
                    xOffset1 = 9
                    yOffset1 = 12
                Case 6
                    xOffset1 = 1
                    yOffset1 = 14
                Case 7
                    xOffset1 = 5
                    yOffset1 = 15
                Case 8
                    xOffset1 = 9
                    yOffset1 = 17
            End Select
            ' The same 4-pixel downward shift is applied for Change on all three faces.
            If Change Then
                yOffset1 += 4
            End If
            ' Source and destination are both 2x4, so the marker is copied without scaling. For
            ' example, candidate 5 (Case 4) with Change False lands at origin + (6, 9).
            destRect = New Rectangle(origin1.X + xOffset1 + 1, origin1.Y + yOffset1 - 1, 2, 4)
            ' Face 1 markers come from the 2x4 strip at x = 0 of MarkerStrip.
            g.DrawImage(MarkerStrip, destRect, 0, 0, 2, 4, GraphicsUnit.Pixel, MarkerAttributes)
            ' Each face branch returns after one draw, so an orientation other than 0, 1 or 2
            ' draws nothing.
            Return
        End If

        If boxOrientation = 2 Then
            origin2 = CubeCellOrigin(boxOrientation, row, col)
            ' Face 2 slopes up, so the y offset shrinks across each row (1, -1, -2 in the top
            ' row), and each lower row sits 5 pixels further down.
            Select Case rownumber
                Case 0
                    xOffset2 = 2
                    yOffset2 = 1
                Case 1
                    xOffset2 = 6
                    yOffset2 = -1
                Case 2
                    xOffset2 = 10
                    yOffset2 = -2
                Case 3
                    xOffset2 = 2
                    yOffset2 = 6
                Case 4
                    xOffset2 = 6
                    yOffset2 = 4
                Case 5
                    xOffset2 = 10
                    yOffset2 = 3
                Case 6
                    xOffset2 = 2
                    yOffset2 = 11
                Case 7
                    xOffset2 = 6
                    yOffset2 = 9
                Case 8
                    xOffset2 = 10
                    yOffset2 = 8
            End Select
            If Change Then
                yOffset2 += 4
            End If
            ' The +5 in y is added to every face 2 offset. For example, candidate 3 (Case 2) with
            ' Change False lands at origin + (10, 3).
            destRect = New Rectangle(origin2.X + xOffset2, origin2.Y + yOffset2 + 5, 2, 4)
            ' Face 2 markers come from the 2x4 strip at x = 5 of MarkerStrip.
            g.DrawImage(MarkerStrip, destRect, 5, 0, 2, 4, GraphicsUnit.Pixel, MarkerAttributes)
            Return
        End If

        If boxOrientation = 0 Then
            origin0 = CubeCellOrigin(boxOrientation, row, col)
            ' Face 0 markers sit on a diamond grid: each step right in a row adds 3 in x and moves
            ' up 1 or 2 pixels, and each lower row starts 3 further right and 1 or 2 further down.
            Select Case rownumber
                Case 0
                    xOffset0 = 0
                    yOffset0 = 0
                Case 1
                    xOffset0 = 3
                    yOffset0 = -1
                Case 2
                    xOffset0 = 6
                    yOffset0 = -3
                Case 3
                    xOffset0 = 3
                    yOffset0 = 1
                Case 4
                    xOffset0 = 6
                    yOffset0 = 0
                Case 5
                    xOffset0 = 9
                    yOffset0 = -1
                Case 6
                    xOffset0 = 6
                    yOffset0 = 3
                Case 7
                    xOffset0 = 9
                    yOffset0 = 2
                Case 8
                    xOffset0 = 12
                    yOffset0 = 1
            End Select
            If Change Then
                yOffset0 += 4
            End If
            ' Face 0 uses a flat 3x2 marker with a fixed (6, 4) shift. For example, candidate 1
            ' (Case 0) with Change False lands at origin + (6, 4), and candidate 9 at origin +
            ' (18, 5).
            destRect = New Rectangle(origin0.X + xOffset0 + 6, origin0.Y + yOffset0 + 4, 3, 2)
            ' Face 0 markers are 3x2 pixels taken from x = 10 of MarkerStrip.
            g.DrawImage(MarkerStrip, destRect, 10, 0, 3, 2, GraphicsUnit.Pixel, MarkerAttributes)
            Return
        End If
    End Sub

End Class
