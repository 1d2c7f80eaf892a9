' Declarations the other issues fill in: each throws, naming the issue that owns it, until then.
Partial Public Class SuDokuC

    Private Sub CheckAutocompleteCandidates()
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub ShowCurrentHint()
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub DrawXwingGrid(ByVal plane As Integer)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub HighlightSameValueAllGrids(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub HighlightCellBorder(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub DrawSudokuPictureBlue(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub DrawSudokuPictureOrange(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub DrawSudokuPictureYellow(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub DrawSudokuPictureGreen(ByVal plane As Integer, ByVal x As Integer, ByVal y As Integer)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wh(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub xa(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub xr(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub xd(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub xb(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub xc(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub xe(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub aci(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub acr(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub xf(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub acp(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub xg(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub acj(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub acl(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub ack(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub acm(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub acn(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub aco(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub acq(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub acs(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub agd(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wi(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wj(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wk(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wl(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wm(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wn(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wo(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wp(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wq(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wr(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub ws(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wt(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wu(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wv(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub ww(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wx(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wy(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub wz(ByVal sender As Object, ByVal e As EventArgs)
        Throw New NotImplementedException("Hint menu, Wizard and hint playback: the 40 items of xl and the flashing steps")
    End Sub

    Private Sub mnuNumberStyles1_Click(ByVal sender As Object, ByVal e As EventArgs)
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
        ChangeSkin(sender, e)
    End Sub

End Class
