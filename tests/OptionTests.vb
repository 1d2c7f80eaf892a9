Imports System.IO

''' <summary>The options and help menus.</summary>
Public Class OptionTests

    ''' <summary>
    ''' Reads a public field of ProgramFlags by name, through reflection, from the form's
    ''' ProgramSettings.
    ''' </summary>
    Private Shared Function Flag(ByVal form As SuDokuC, ByVal name As String) As Object
        Return GetType(ProgramFlags).GetField(name).GetValue(GetValue(form, "ProgramSettings"))
    End Function

    <Fact>
    Public Sub EachSoundAndEntryMethodToggleFlipsItsFlagAndItsCheck()
        Dim form As SuDokuC = Start()
        form.mnuSoundsOnOrOff.PerformClick()
        ' The first click turns sounds off, clearing both the check and the shared
        ' PlaySound.SoundsOn.
        Assert.False(form.mnuSoundsOnOrOff.Checked Or PlaySound.SoundsOn)
        form.mnuSoundsOnOrOff.PerformClick()
        Assert.True(PlaySound.SoundsOn)
        ' Each pair is a menu item and the ProgramFlags field it should set. One click must both
        ' check the item and make the flag true.
        For Each toggle As Object() In {New Object() {form.mnuGridClickSound, "GridClickSoundOn"}, New Object() {form.mnuUndoSound, "UndoSoundOn"}, New Object() {form.mnuTapNHold, "TapAndHoldOn"}, New Object() {form.mnuKeypadIsSticky, "KeypadIsSticky"}}
            CType(toggle(0), MenuItem).PerformClick()
            Assert.True(CType(toggle(0), MenuItem).Checked And Flag(form, toggle(1)))
        Next
        ' Each triple is a menu item, a form field and the value that field must hold after one
        ' click: True for the startup sound, "1" for the others.
        For Each toggle As Object() In {New Object() {form.mnuStartupSound, "SoundOnStartup", True}, New Object() {form.mnuKeyPadIsHeavy, "HeavyKeypad", "1"}, New Object() {form.mnuAutohideKeypad, "Autohide", "1"}, New Object() {form.mnuOkAlwaysHidesKeypad, "OKHidesKeyPad", "1"}}
            CType(toggle(0), MenuItem).PerformClick()
            Assert.True(CType(toggle(0), MenuItem).Checked)
            Assert.Equal(toggle(2), GetValue(form, toggle(1)))
        Next
        form.mnuTapnHoldSlow.PerformClick()
        Assert.True(form.mnuTapnHoldSlow.Checked)
        Assert.False(form.mnuTapnHoldFast.Checked)
        ' The slow tap-and-hold choice unchecks the fast one and sets the hold timer to 120 ms.
        Assert.Equal(120, form.timTapAndHold.Interval)
        ' THE STARTUP SOUND IS KEPT OVER A RESTART, AND EACH SOUND SHIPS
        form = Start(False)
        Assert.True(form.mnuStartupSound.Checked And GetValue(form, "SoundOnStartup"))
        For Each sound As String In {"ClickGrid", "MenuPop", "TickTock", "ClickItem", "Undo", "Startup", "Close"}
            ' Each named sound must exist as a .wav file under the Sounds folder beside the test
            ' binaries.
            Assert.True(File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sounds", sound & ".wav")))
        Next
    End Sub

    <Fact>
    Public Sub BacklightAlwaysOnSetsTheTimeoutToNoneAndBack()
        Dim key As String = "HKEY_CURRENT_USER\ControlPanel\Backlight"
        ' A known timeout of 30 is written before start, so the test can see it replaced by 0 and
        ' then put back.
        Microsoft.Win32.Registry.SetValue(key, "BatteryTimeout", 30)
        Dim form As SuDokuC = Start()
        form.mnuBacklightAlwaysOn.PerformClick()
        Assert.True(form.mnuBacklightAlwaysOn.Checked)
        Assert.Equal(0, Microsoft.Win32.Registry.GetValue(key, "BatteryTimeout", Nothing))
        form = Start(False)
        Assert.True(form.mnuBacklightAlwaysOn.Checked)
        form.mnuBacklightAlwaysOn.PerformClick()
        ' Unchecking after a restart restores 30, so the earlier value outlives the restart.
        Assert.Equal(30, Microsoft.Win32.Registry.GetValue(key, "BatteryTimeout", Nothing))
    End Sub

    <Fact>
    Public Sub ABackgroundStyleBecomesTheCellsBackground()
        Dim skin As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Skins", "BackgroundRed.gif")
        ' A 1 by 1 red GIF is saved as Skins\BackgroundRed.gif before Start, and the test expects
        ' a "Red" item in the background styles menu.
        Dim red As New Bitmap(1, 1)
        red.SetPixel(0, 0, Color.Red)
        red.Save(skin, Imaging.ImageFormat.Gif)
        Try
            Dim form As SuDokuC = Start()
            Raise(form.picNavigation, "OnClick", EventArgs.Empty)
            Dim style As MenuItem = form.mnuBackgroundStyles.MenuItems.Cast(Of MenuItem).First(Function(item) item.Text = "Red")
            style.PerformClick()
            Assert.True(style.Checked)
            Assert.Equal("Red", GetValue(form, "NewBackGround"))
            Dim fixedCells As Byte(,,) = GetValue(form, "gbCaFixedNumber")
            Dim x As Integer = Enumerable.Range(1, 9).First(Function(i) fixedCells(0, i, 1) = 0)
            Dim grid As Bitmap = form.picSuDokuGrid.Image
            ' The pixel 3 right of the left edge and 4 down in the first open cell of row 1 must
            ' be strongly red.
            Dim cell As Color = grid.GetPixel((x - 1) * 26 + 1 + (x - 1) \ 3 + 3, 4)
            Assert.True(cell.R > 200 And cell.G = 0 And cell.B = 0)
        Finally
            ' The skin file is removed even if an assertion fails, so later tests do not see a Red
            ' style.
            File.Delete(skin)
        End Try
    End Sub

    <Fact>
    Public Sub HelpHandsThePagesPathToCreateProcessAndCreditsNameTheProgram()
        Dim form As SuDokuC = Start()
        Dim errors As New StringWriter()
        Dim was As TextWriter = Console.Error
        ' Standard error is captured and restored in Finally, because the help call is expected to
        ' write its launch command there.
        Console.SetError(errors)
        Try
            form.mnuHelp.PerformClick()
        Finally
            Console.SetError(was)
        End Try
        ' The page path is the base directory with a trailing "/" trimmed, plus "\indexUK.htm".
        Dim page As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "\indexUK.htm"
        Assert.Equal("CreateProcess iexplore " & page, errors.ToString().Trim())
        ' Backslashes are swapped for forward slashes before checking that the help page exists.
        Assert.True(File.Exists(page.Replace("\", "/")))
        form.mnuCredits.PerformClick()
        Assert.StartsWith("SuDoku³" & ControlChars.Lf, TestMsgBox.Prompts.Last())
    End Sub

    <Fact>
    Public Sub AWrongRegistrationCodeIsRefusedAndTheTrialStays()
        Dim form As SuDokuC = Start()
        form.mnuRegister.PerformClick()
        Assert.True(form.fraRegister.Visible)
        Assert.Equal(New Point(0, 0), form.fraRegister.Location)
        ' The serial shown is eight characters long and not all zeros.
        Assert.NotEqual("00000000", form.lblSerial.Text)
        Assert.Equal(8, form.lblSerial.Text.Length)
        form.txtRegistrationCode.Text = "WRONG"
        form.btnRegisterOK.PerformClick()
        Assert.Equal("This registration code is not valid for this device.", TestMsgBox.Prompts.Last())
        ' A refused code leaves Ber in options3 empty and the menu still counting three trial
        ' days.
        Assert.Equal("", Stored(form, "SELECT Ber FROM options3"))
        Assert.Equal("Register (3 Days Left)", form.mnuRegister.Text)
    End Sub

    <Fact>
    Public Sub StatisticsOfALevelWithAGameAndOfOneWithNoneAndResetPutsThemBack()
        Dim form As SuDokuC = Start()
        ' A GAME OF NO TIME, THEN ONE OF FIVE SECONDS: THE FASTER SCORES BEST
        For Each seconds As Integer In {0, 5}
            form.mnuHard.PerformClick()
            For i As Integer = 1 To seconds
                Raise(form.timRandom, "OnTick", EventArgs.Empty)
            Next
            Raise(form.complete, "OnClick", EventArgs.Empty)
            Raise(form.timSolvedIt, "OnTick", EventArgs.Empty)
        Next
        form.mnuASHard.PerformClick()
        Assert.Contains("Games Played: 2", TestMsgBox.Prompts.Last())
        Assert.Contains("Best Score: 2000000", TestMsgBox.Prompts.Last())
        Assert.Contains("Worst Score: 1999995", TestMsgBox.Prompts.Last())
        Assert.Contains("Fastest Time: 00:00:00", TestMsgBox.Prompts.Last())
        Assert.Contains("Slowest Time: 00:00:05", TestMsgBox.Prompts.Last())
        form.mnuASVeryHard.PerformClick()
        ' Levels with no finished game report none available.
        Assert.Contains("None Available", TestMsgBox.Prompts.Last())
        form.mnuASSimple.PerformClick()
        Assert.Contains("None Available", TestMsgBox.Prompts.Last())

        ' The queued Yes answers the reset's confirmation.
        TestMsgBox.Answers.Enqueue(MsgBoxResult.Yes)
        form.mnuResetStatistics.PerformClick()
        Assert.Equal("0", Stored(form, "SELECT opt63 FROM options"))
        ' A reset puts opt63 back to "0" and the Hard minimum time back to 100000000, the same
        ' value PlayTests expects a solve to replace.
        Assert.Equal("100000000", Stored(form, "SELECT minthl FROM options"))
        form.mnuASHard.PerformClick()
        Assert.Contains("None Available", TestMsgBox.Prompts.Last())
    End Sub
End Class
