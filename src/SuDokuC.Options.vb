''' <summary>
''' The options and help menus: sounds, entry method, backlight, styles, help, register, statistics.
''' </summary>
Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

    ''' <summary>Options > Entry Method: tap-n-hold and the keypad's ways, each a check that the tap and keypad code read.</summary>
    Private Sub mnuEntryMethod_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTapNHold.Click, mnuKeypadIsDragable.Click, mnuKeyPadIsHeavy.Click, mnuKeypadIsSticky.Click, mnuAutohideKeypad.Click, mnuOkAlwaysHidesKeypad.Click
        ' The clicked item is toggled first, then every setting is read back from all the items,
        ' not only the sender, so one handler serves them all. Tap-and-hold and sticky are stored
        ' as Booleans, while heavy, autohide and OK-hides-keypad are kept as the strings "1" and
        ' "0".
        CType(sender, MenuItem).Checked = Not CType(sender, MenuItem).Checked
        ProgramSettings.TapAndHoldOn = mnuTapNHold.Checked
        ProgramSettings.KeypadIsSticky = mnuKeypadIsSticky.Checked
        HeavyKeypad = If(mnuKeyPadIsHeavy.Checked, "1", "0")
        Autohide = If(mnuAutohideKeypad.Checked, "1", "0")
        OKHidesKeyPad = If(mnuOkAlwaysHidesKeypad.Checked, "1", "0")
        ' The keypad is redrawn only after every setting has been stored, so it draws with the new
        ' values.
        DrawKeypadDigits()
    End Sub

    ''' <summary>The hold's four speeds, one checked: the interval between its dots.</summary>
    Private Sub mnuTapnHoldSpeed_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTapnHoldSlow.Click, mnuTapnHoldMedium.Click, mnuTapnHoldFast.Click, mnuTapnHoldSuperFast.Click
        ' The order of this array must match the interval table below, because an item's position
        ' in it selects its interval.
        Dim speeds() As MenuItem = {mnuTapnHoldSlow, mnuTapnHoldMedium, mnuTapnHoldFast, mnuTapnHoldSuperFast}
        For Each item As MenuItem In speeds
            ' Exactly one item stays checked, since only the sender satisfies Is.
            item.Checked = item Is sender
        Next
        ' The Handles clause makes the sender one of these four items, so IndexOf returns 0 to 3.
        ' For example, Fast is at index 2 and gives 30 ms, and each step down the list halves the
        ' interval, from 120 ms for Slow to 15 ms for Super Fast.
        timTapAndHold.Interval = New Integer() {120, 60, 30, 15}(Array.IndexOf(speeds, sender))
    End Sub

    ''' <summary>
    ''' ChangeSkin replaces this with a TextureBrush of the chosen number picture.
    ''' </summary>
    Private NumberSkin As Brush
    ''' <summary>
    ''' ChangeSkin replaces this with a TextureBrush of the chosen background picture.
    ''' </summary>
    Private BackgroundSkin As Brush

    ''' <summary>Options > Sounds: sounds on or off, and the startup, close, click and eraser sounds.</summary>
    Private Sub mnuSounds_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSoundsOnOrOff.Click, mnuStartupSound.Click, mnuCloseSound.Click, mnuGridClickSound.Click, mnuUndoSound.Click
        ' This uses the same toggle-then-read-all pattern as the entry-method handler, so each
        ' flag follows its own item whichever one was clicked.
        CType(sender, MenuItem).Checked = Not CType(sender, MenuItem).Checked
        ProgramSettings.SoundsOn = mnuSoundsOnOrOff.Checked
        SoundOnStartup = mnuStartupSound.Checked
        ProgramSettings.GridClickSoundOn = mnuGridClickSound.Checked
        ProgramSettings.UndoSoundOn = mnuUndoSound.Checked
        ' THE STARTUP SOUND IS KEPT FOR THE NEXT START (OPT78)
        Dim command As New SqlServerCe.SqlCeCommand("UPDATE options SET opt78 = @on", SuDokuConnection)
        ' Only the startup-sound flag is written to the database here, as the text "1" or "0". The
        ' other sound flags are set only in ProgramSettings.
        command.Parameters.AddWithValue("@on", If(SoundOnStartup, "1", "0"))
        ' The UPDATE has no WHERE clause, so every row of options gets the value.
        command.ExecuteNonQuery()
    End Sub

    ''' <summary>Options > Advanced > Backlight Always On.</summary>
    Private Sub mnuBacklightAlwaysOn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuBacklightAlwaysOn.Click
        ' The item is toggled first, and its new state is what gets passed on.
        mnuBacklightAlwaysOn.Checked = Not mnuBacklightAlwaysOn.Checked
        Backlight.SetAlwaysOn(mnuBacklightAlwaysOn.Checked)
    End Sub

    ''' <summary>
    ''' A style of the Skins folder, chosen from Number Styles or Background Styles: the digits or the
    ''' cells are painted with its picture, and the grid is drawn again.
    ''' </summary>
    Private Sub ChangeSkin(ByVal sender As Object, ByVal e As EventArgs)
        ' This must be an item whose parent holds the other styles of the same kind, since that
        ' parent's list is used for the check marks.
        Dim item As MenuItem = CType(sender, MenuItem)
        ' Any parent other than Number Styles is treated as Background Styles.
        Dim numbers As Boolean = item.Parent Is mnuNumberStyles
        ' All items of the same menu are unchecked except the chosen one, so one style per menu is
        ' checked.
        For Each other As MenuItem In item.Parent.MenuItems
            other.Checked = other Is item
        Next
        ' The file name is the prefix plus the item's text. For example, an item "3" under Number
        ' Styles loads gsCurrentDirectory & "/Skins/ForegroundNumbers3.gif".
        Dim skin As New TextureBrush(New Bitmap(gsCurrentDirectory & "/Skins/" & If(numbers, "ForegroundNumbers", "Background") & item.Text & ".gif"))
        If numbers Then
            ' The style's name is kept alongside its brush, in DesiredNumberStyle for numbers or
            ' NewBackGround for backgrounds.
            DesiredNumberStyle = item.Text
            NumberSkin = skin
        Else
            NewBackGround = item.Text
            BackgroundSkin = skin
        End If
        ' The grid is redrawn only after the brush field is replaced, so the redraw paints with
        ' the new picture.
        RedrawGrid()
    End Sub

    Private Sub mnuCredits_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCredits.Click
        ' The flag is True only while the modal box is open, the same bracket every message box in
        ' this class uses.
        ProgramSettings.DeactivateCausedByMessageBox = True
        MsgBox("SuDoku³" & ControlChars.Lf & ControlChars.Cr & "A SuDoku on the three faces of a cube, written for the Pocket PC." & ControlChars.Lf & ControlChars.Cr, MsgBoxStyle.Information, "Credits")
        ProgramSettings.DeactivateCausedByMessageBox = False
    End Sub

    ''' <summary>Help > Register: the panel with this device's serial number.</summary>
    Private Sub mnuRegister_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRegister.Click
        ' The serial is read fresh each time the panel is opened.
        lblSerial.Text = DeviceSerial()
        ' AT THE SCREEN'S LEFT, OVER THE GRID
        fraRegister.Location = New Point(0, 0)
        ' BringToFront is needed as well as Visible, because the panel at (0, 0) would otherwise
        ' be covered by controls drawn over it.
        fraRegister.Visible = True
        fraRegister.BringToFront()
    End Sub

    ''' <summary>The code entered must be this device's code: a right one is kept in options3 and ends the trial, a wrong one is refused.</summary>
    Private Sub btnRegisterOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRegisterOK.Click
        ' The text is trimmed so that spaces around the code do not make the comparison fail.
        RegistrationCode = txtRegistrationCode.Text.Trim()
        ProgramSettings.DeactivateCausedByMessageBox = True
        ' The code must equal HashIt()'s result exactly, character for character.
        If RegistrationCode = HashIt() Then
            ' The code is stored in column Ber of every row of options3, because the UPDATE has no
            ' WHERE clause.
            Dim command As New SqlServerCe.SqlCeCommand("UPDATE options3 SET Ber = @code", SuDokuConnection)
            command.Parameters.AddWithValue("@code", RegistrationCode)
            command.ExecuteNonQuery()
            ' createABrush runs only after bTrial is cleared, so it sees the registered state.
            bTrial = False
            createABrush()
            ' The panel closes only on success. A wrong code leaves it open so another code can be
            ' typed.
            fraRegister.Visible = False
            MsgBox("Thank you for registering SuDoku³.", MsgBoxStyle.Information, "Register")
        Else
            MsgBox("This registration code is not valid for this device.", MsgBoxStyle.Exclamation, "Register")
        End If
        ' The flag is lowered on both paths, after whichever box was shown.
        ProgramSettings.DeactivateCausedByMessageBox = False
    End Sub

    ''' <summary>Menu > Advanced Statistics: the six levels, the last three shown as ShowSimpleStatistics, ShowEasyStatistics and ShowMediumStatistics show the first three.</summary>
    Private Sub mnuAdvancedStatistics_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuASSimple.Click, mnuASEasy.Click, mnuASMedium.Click, mnuASHard.Click, mnuASVeryHard.Click, mnuASMaster.Click
        ' Index is the item's position within its parent menu, so the submenu's order defines the
        ' level. Items 0 to 2 go to their own methods, and 3 to 5 (Hard, Very Hard, Master) go to
        ' ShowLevelStatistics.
        Select Case CType(sender, MenuItem).Index
            Case 0 : ShowSimpleStatistics()
            Case 1 : ShowEasyStatistics()
            Case 2 : ShowMediumStatistics()
            ' Only indexes 3, 4 and 5 reach here, but the tables in ShowLevelStatistics also cover
            ' levels 0 to 2.
            Case Else : ShowLevelStatistics(CType(sender, MenuItem).Index)
        End Select
    End Sub

    ''' <summary>The stored statistics of level 3, 4 or 5, shown as ShowSimpleStatistics shows level 0.</summary>
    Private Sub ShowLevelStatistics(ByVal level As Integer)
        ' The suffix names this level's columns. For example, level 4 gives "vhl", so the columns
        ' read are maxsvhl, minsvhl, asvhl, mintvhl, maxtvhl and atvhl, the same ones the
        ' statistics reset writes.
        Dim suffix As String = New String() {"sl", "el", "ml", "hl", "vhl", "masl"}(level)
        ' Lines here are broken by Chr(10) followed by Chr(13), the order used throughout this
        ' method.
        Dim title As String = "Advanced Stats: " & New String() {"Simple", "Easy", "Medium", "Hard", "Very Hard", "SuDoku³ Master"}(level) & " Level" & Chr(10) & Chr(13)
        ' CallByName reads the property by a name built at run time. For example, level 5 reads
        ' ProgFlags.GamesCompleted5, so a missing property fails only when the item is chosen.
        Dim games As Integer = CInt(CallByName(ProgFlags, "GamesCompleted" & level, CallType.Get))
        Dim msg As String
        ' With no completed games, the database is not read at all.
        If games = 0 Then
            msg = title & "None Available. You have yet to complete a SuDoku³ at this level!" & Chr(10) & Chr(13)
        Else
            ' Only the first row of options is read, as LoadGameFromDatabase also does.
            Dim dr As SqlServerCe.SqlCeDataReader = New SqlServerCe.SqlCeCommand("SELECT * FROM options", cn).ExecuteReader
            dr.Read()
            msg = title & Chr(10) & Chr(13) & "Games Played: " & games & Chr(10) & Chr(13) & Chr(10) & Chr(13)
            ' A higher score counts as better, so Best comes from the maximum column and Worst
            ' from the minimum.
            msg = msg & "Best Score: " & CDbl(dr.Item("maxs" & suffix)) & Chr(10) & Chr(13)
            msg = msg & "Worst Score: " & CDbl(dr.Item("mins" & suffix)) & Chr(10) & Chr(13)
            msg = msg & "Average Score: " & CDbl(dr.Item("as" & suffix)) & Chr(10) & Chr(13) & Chr(10) & Chr(13)
            ' For times it is the other way round: Fastest is the minimum and Slowest the maximum.
            ' The stored seconds are formatted by FormatSeconds.
            msg = msg & "Fastest Time: " & FormatSeconds(CDbl(dr.Item("mint" & suffix))) & Chr(10) & Chr(13)
            msg = msg & "Slowest Time: " & FormatSeconds(CDbl(dr.Item("maxt" & suffix))) & Chr(10) & Chr(13)
            msg = msg & "Average Time: " & FormatSeconds(CDbl(dr.Item("at" & suffix))) & Chr(10) & Chr(13)
            dr.Close()
        End If
        ' Both branches build msg before the box is shown, so the flag bracket is needed only
        ' once.
        ProgFlags.DeactivateCausedByMessageBox = True
        MsgBox(msg, MsgBoxStyle.Information, "Advanced Statistics")
        ProgFlags.DeactivateCausedByMessageBox = False
    End Sub

    ' THE HANDLERS SETUPMENU GIVES THE STYLE ITEMS, ONE FOR EACH PLACE
    Private Sub mnuNumberStyles1_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Each of the sixty style handlers forwards its sender unchanged. ChangeSkin tells numbers
        ' from backgrounds by the item's parent, so the handlers differ only in name.
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles2_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles3_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles4_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles5_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles6_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles7_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles8_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles9_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles10_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles11_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles12_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles13_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles14_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles15_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    ''' <summary>
    ''' It makes no difference which handler an item is given, because ChangeSkin reads only the
    ''' sender's Text and Parent.
    ''' </summary>
    Private Sub mnuNumberStyles16_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles17_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles18_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles19_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles20_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles21_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles22_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles23_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles24_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles25_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles26_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles27_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles28_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles29_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuNumberStyles30_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    ''' <summary>
    ''' The background handlers are identical to the number handlers. The sender's parent, not the
    ''' handler, decides whether the background brush changes.
    ''' </summary>
    Private Sub mnuBackgroundStyles1_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles2_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles3_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles4_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles5_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles6_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles7_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles8_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles9_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles10_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles11_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles12_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles13_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles14_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles15_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles16_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles17_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles18_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles19_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles20_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles21_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles22_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles23_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles24_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles25_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles26_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles27_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles28_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles29_Click(ByVal sender As Object, ByVal e As EventArgs)
        ChangeSkin(sender, e)
    End Sub

    Private Sub mnuBackgroundStyles30_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The sender must be a MenuItem with a parent menu, because ChangeSkin casts it and walks
        ' its parent's items.
        ChangeSkin(sender, e)
    End Sub

End Class
