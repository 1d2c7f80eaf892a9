''' <summary>
''' The options and help menus: sounds, entry method, backlight, styles, help, register, statistics.
''' </summary>
Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

    ''' <summary>Options > Entry Method: tap-n-hold and the keypad's ways, each a check that the tap and keypad code read.</summary>
    Private Sub mnuEntryMethod_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTapNHold.Click, mnuKeypadIsDragable.Click, mnuKeyPadIsHeavy.Click, mnuKeypadIsSticky.Click, mnuAutohideKeypad.Click, mnuOkAlwaysHidesKeypad.Click
        CType(sender, MenuItem).Checked = Not CType(sender, MenuItem).Checked
        ProgramSettings.TapAndHoldOn = mnuTapNHold.Checked
        ProgramSettings.KeypadIsSticky = mnuKeypadIsSticky.Checked
        HeavyKeypad = If(mnuKeyPadIsHeavy.Checked, "1", "0")
        Autohide = If(mnuAutohideKeypad.Checked, "1", "0")
        OKHidesKeyPad = If(mnuOkAlwaysHidesKeypad.Checked, "1", "0")
    End Sub

    ''' <summary>The hold's four speeds, one checked: the interval between its dots.</summary>
    Private Sub mnuTapnHoldSpeed_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTapnHoldSlow.Click, mnuTapnHoldMedium.Click, mnuTapnHoldFast.Click, mnuTapnHoldSuperFast.Click
        Dim speeds() As MenuItem = {mnuTapnHoldSlow, mnuTapnHoldMedium, mnuTapnHoldFast, mnuTapnHoldSuperFast}
        For Each item As MenuItem In speeds
            item.Checked = item Is sender
        Next
        timTapAndHold.Interval = New Integer() {120, 60, 30, 15}(Array.IndexOf(speeds, sender))
    End Sub

End Class
