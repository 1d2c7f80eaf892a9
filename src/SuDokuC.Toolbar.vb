''' <summary>
''' The views and the toolbar: cube and face views, the ball of string and its flags, navigation,
''' and what happens before a menu opens.
''' </summary>
Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

    ''' <summary>Before a menu opens (a menu with items raises Popup), the pop-ups close and hint flashing stops.</summary>
    Private Sub mnuTools_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTools.Click, mnuHelpMain.Click, mnuTools.Popup, mnuHelpMain.Popup
        timFlashHint.Enabled = False
        timRandom.Enabled = True
        picViewMode.Visible = False
        picFlagChoices.Visible = False
        picNewKeypad.Visible = False
        fraRegister.Visible = False
    End Sub

    ''' <summary>The toolbar: undo, the ball of string, its flags, the views, the wizard and the hints.</summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        If e.Button Is mnuEraser Then
            UndoMove(True)
        ElseIf e.Button Is mnuString Then
            fraBallOfString.Visible = Not fraBallOfString.Visible
            fraBallOfString.BringToFront()
            gbTrackBarEventActive = True
            trkBallOfString.Maximum = gnHistoryTotalThisGrid(gnGridNumber) - 1
            trkBallOfString.Value = trkBallOfString.Maximum
            gbTrackBarEventActive = False
            gBallOfStringFlagDisplay.Clear(Color.White)
            DrawBallOfStringFlags()
        ElseIf e.Button Is mnuBOSFlag Then
            picFlagChoices.Visible = True
            picFlagChoices.BringToFront()
        ElseIf e.Button Is mnuViewMode Then
            ' BACK IN ITS PLACE, IN CASE THE CUBE CHOICE MOVED IT AWAY
            picViewMode.Top = 199
            picViewMode.Visible = True
            picViewMode.BringToFront()
        ElseIf e.Button Is mnuWizard Then
            Dim technique As Integer = SuggestTechnique()
            If technique >= 0 Then ShowTechnique(technique)
        ElseIf e.Button Is mnuTHint Then
            cmContextMenu.Show(picSuDokuGrid, New Point(0, 0))
        End If
    End Sub

    ''' <summary>The arrow beside the info bar: the next view, cube, face 0, 1, 2, then the cube again.</summary>
    Private Sub picNavigation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picNavigation.Click
        If bSameGridOrDifferent Then
            SetViewMode(0)
        ElseIf gnGridNumber = 2 Then
            ShowNormalView()
        Else
            SetViewMode(gnGridNumber + 1)
        End If
    End Sub

    ''' <summary>A move of the ball of string's trackbar by the user is shown when it rests.</summary>
    Private Sub trkBallOfString_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles trkBallOfString.ValueChanged
        If gbTrackBarEventActive Then Exit Sub
        TrackingStringChanged = True
        timBOSTrackChange.Enabled = False
        timBOSTrackChange.Enabled = True
    End Sub

    ''' <summary>The grid goes back to the trackbar's undo step, with the flags.</summary>
    Private Sub timBOSTrackChange_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timBOSTrackChange.Tick
        timBOSTrackChange.Enabled = False
        TrackingStringChanged = False
        Dim stepShown As Integer = trkBallOfString.Value
        While gnHistoryTotalThisGrid(gnGridNumber) > stepShown + 1
            UndoMove(False)
        End While
        gBallOfStringFlagDisplay.Clear(Color.White)
        DrawBallOfStringFlags()
    End Sub

    ''' <summary>The window's caption names the view.</summary>
    Private Sub SetCaptions()
        Me.Text = If(bSameGridOrDifferent, "SuDoku³", "SuDoku³ - Face " & gnGridNumber + 1)
    End Sub

    Private Function TapAndHoldDots() As PictureBox()
        Return New PictureBox() {picTapAndHold1, picTapAndHold2, picTapAndHold3, picTapAndHold4, picTapAndHold5, picTapAndHold6, picTapAndHold7, picTapAndHold8}
    End Function

    ''' <summary>The tap-and-hold dots get their colour and wait hidden for the next hold.</summary>
    Private Sub PopulateTapnHold()
        For Each dot As PictureBox In TapAndHoldDots()
            dot.BackColor = Color.Black
        Next
        ResetTapnHold()
    End Sub

    ''' <summary>The hold stops and its dots are hidden.</summary>
    Private Sub ResetTapnHold()
        timTapAndHold.Enabled = False
        For Each dot As PictureBox In TapAndHoldDots()
            dot.Visible = False
        Next
    End Sub

    ''' <summary>
    ''' Plain pictures in place of the missing art: the view and flag pickers, the flags, the arrow, the crosses
    ''' and the toolbar's buttons, named, at the foot of the window as on the device.
    ''' </summary>
    Private Sub DrawPlaceholders()
        Dim flagColours() As Color = {Color.Red, Color.Blue, Color.Green, Color.Gold}
        Dim viewLabels() As String = {"C", "2", "3", "1"}
        Dim viewTops() As Integer = {0, 18, 35, 51}
        BallOfStringButtonImages = New Bitmap(3) {}
        picFlagChoices.Image = New Bitmap(picFlagChoices.Width, picFlagChoices.Height)
        picViewMode.Image = New Bitmap(picViewMode.Width, picViewMode.Height)
        Dim flags As Graphics = Graphics.FromImage(picFlagChoices.Image)
        Dim views As Graphics = Graphics.FromImage(picViewMode.Image)
        flags.Clear(Color.White)
        views.Clear(Color.White)
        For i As Integer = 0 To 3
            BallOfStringButtonImages(i) = New Bitmap(6, 6)
            Graphics.FromImage(BallOfStringButtonImages(i)).Clear(flagColours(i))
            flags.FillRectangle(New SolidBrush(flagColours(i)), 2, i * 17 + 2, 16, 13)
            views.DrawRectangle(Pens.Black, 0, viewTops(i), 19, 16)
            views.DrawString(viewLabels(i), CubeFont, Brushes.Black, 6, viewTops(i) + 3)
        Next
        bmBallOfStringFlagDisplay = New Bitmap(picBallOfStringFlagDisplay.Width, picBallOfStringFlagDisplay.Height)
        gBallOfStringFlagDisplay = Graphics.FromImage(bmBallOfStringFlagDisplay)
        picNavigation.Image = New Bitmap(picNavigation.Width, picNavigation.Height)
        Graphics.FromImage(picNavigation.Image).FillPolygon(Brushes.Black, New Point() {New Point(3, 4), New Point(3, 16), New Point(11, 10)})
        ' THE CROSSES OF DRAWX, CORNER TO CORNER
        iaCandidateformat = New Imaging.ImageAttributes
        bmPenRedCloud = New Bitmap(25, 25)
        bmPenPurpleCloud = New Bitmap(25, 25)
        For Each cloud As Bitmap In {bmPenRedCloud, bmPenPurpleCloud}
            Using cross As Graphics = Graphics.FromImage(cloud), pen As New Pen(If(cloud Is bmPenRedCloud, Color.Red, Color.Purple), 2)
                cross.DrawLine(pen, 0, 0, 24, 24)
                cross.DrawLine(pen, 24, 0, 0, 24)
            End Using
        Next
        ToolBar1.Dock = DockStyle.Bottom
        Dim names() As String = {"", "Undo", "String", "Flag", "View", "Wizard", "Hint"}
        For i As Integer = 1 To 6
            ToolBar1.Buttons(i).Text = names(i)
        Next
    End Sub

End Class
