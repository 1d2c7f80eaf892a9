''' <summary>
''' The views and the toolbar: what happens before a menu opens.
''' </summary>
Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

    ''' <summary>Before a menu opens, the pop-ups close and hint flashing stops.</summary>
    Private Sub mnuTools_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTools.Click, mnuHelpMain.Click
        timFlashHint.Enabled = False
        timRandom.Enabled = True
        picViewMode.Visible = False
        picFlagChoices.Visible = False
        picNewKeypad.Visible = False
    End Sub

End Class
