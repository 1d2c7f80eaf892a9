''' <summary>The views and the toolbar.</summary>
Public Class ViewTests

    <Fact>
    Public Sub OpeningAMenuClosesThePopUpsAndStopsHintFlashing()
        Dim form As SuDokuC = Start()
        For Each menu As MenuItem In {form.mnuTools, form.mnuHelpMain}
            form.picViewMode.Visible = True
            form.picNewKeypad.Visible = True
            form.timFlashHint.Enabled = True
            menu.PerformClick()
            Assert.False(form.picViewMode.Visible Or form.picNewKeypad.Visible)
            Assert.False(form.timFlashHint.Enabled)
        Next
    End Sub
End Class
