''' <summary>
''' Playing the grid: the tap and the hold, the keypad, the solved game, the clears and recolouring.
''' </summary>
Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

    ''' <summary>A change of the grid is kept: the game is saved as xn saves it.</summary>
    Private Sub FlagMake()
        xn()
    End Sub

End Class
