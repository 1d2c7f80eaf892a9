Option Explicit On
Imports System.IO
Imports System.Data.SqlServerCe


Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuTools = New System.Windows.Forms.MenuItem
        Me.mnuNEW = New System.Windows.Forms.MenuItem
        Me.mnuSimple = New System.Windows.Forms.MenuItem
        Me.mnuEasy = New System.Windows.Forms.MenuItem
        Me.mnuMedium = New System.Windows.Forms.MenuItem
        Me.mnuHard = New System.Windows.Forms.MenuItem
        Me.mnuVeryHard = New System.Windows.Forms.MenuItem
        Me.mnuSuDokuMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuMoreTools = New System.Windows.Forms.MenuItem
        Me.mnuClear = New System.Windows.Forms.MenuItem
        Me.mnuClearAllUserEnteredNumbers = New System.Windows.Forms.MenuItem
        Me.mnuClearAllPencilMarks = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.mnuClearDarkGreyEntries = New System.Windows.Forms.MenuItem
        Me.mnuClearRedEntries = New System.Windows.Forms.MenuItem
        Me.mnuClearOrangeEntries = New System.Windows.Forms.MenuItem
        Me.mnuClearYellowEntries = New System.Windows.Forms.MenuItem
        Me.mnuClearGreenEntries = New System.Windows.Forms.MenuItem
        Me.mnuClearBlueEntries = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.mnuClearAllNumber1s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllNumber2s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllNumber3s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllNumber4s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllNumber5s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllNumber6s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllNumber7s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllNumber8s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllNumber9s = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.mnuClearAllMemo1s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllMemo2s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllMemo3s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllMemo4s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllMemo5s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllMemo6s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllMemo7s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllMemo8s = New System.Windows.Forms.MenuItem
        Me.mnuClearAllMemo9s = New System.Windows.Forms.MenuItem
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.mnuRequireConfimation = New System.Windows.Forms.MenuItem
        Me.MenuItem23 = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor1 = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor1toGrey = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor1toRed = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor1toOrange = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor1toYellow = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor1toGreen = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor1toBlue = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor2 = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor2toGrey = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor2toRed = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor2toOrange = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor2toYellow = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor2toGreen = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor2toBlue = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor3 = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor3toGrey = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor3toRed = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor3toOrange = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor3toYellow = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor3toGreen = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor3toBlue = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor4 = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor4toGrey = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor4toRed = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor4toOrange = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor4toYellow = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor4toGreen = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor4toBlue = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor5 = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor5toGrey = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor5toRed = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor5toOrange = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor5toYellow = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor5toGreen = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor5toBlue = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor6 = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor6toGrey = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor6toRed = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor6toOrange = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor6toYellow = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor6toGreen = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor6toBlue = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor7 = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor7toGrey = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor7toRed = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor7toOrange = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor7toYellow = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor7toGreen = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor7toBlue = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor8 = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor8toGrey = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor8toRed = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor8toOrange = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor8toYellow = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor8toGreen = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor8toBlue = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor9 = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor9toGrey = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor9toRed = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor9toOrange = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor9toYellow = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor9toGreen = New System.Windows.Forms.MenuItem
        Me.mnuChangeColor9toBlue = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.mnuNumberStyles = New System.Windows.Forms.MenuItem
        Me.mnuBackgroundStyles = New System.Windows.Forms.MenuItem
        Me.MenuItem24 = New System.Windows.Forms.MenuItem
        Me.mnuAlwaysSymmetrical = New System.Windows.Forms.MenuItem
        Me.mnuSymANDAsym = New System.Windows.Forms.MenuItem
        Me.mnuAlwaysAsymmetrical = New System.Windows.Forms.MenuItem
        Me.mnuSoundsGeneral = New System.Windows.Forms.MenuItem
        Me.mnuSoundsOnOrOff = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnuStartupSound = New System.Windows.Forms.MenuItem
        Me.mnuCloseSound = New System.Windows.Forms.MenuItem
        Me.mnuGridClickSound = New System.Windows.Forms.MenuItem
        Me.mnuHintControlsSound = New System.Windows.Forms.MenuItem
        Me.mnuUndoSound = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuColorCodeGameScore = New System.Windows.Forms.MenuItem
        Me.mnuShowTimer = New System.Windows.Forms.MenuItem
        Me.mnuShowScoreAndRating = New System.Windows.Forms.MenuItem
        Me.mnuTimerShowsDays = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuTapNHold = New System.Windows.Forms.MenuItem
        Me.MenuItem25 = New System.Windows.Forms.MenuItem
        Me.mnuTapnHoldSlow = New System.Windows.Forms.MenuItem
        Me.mnuTapnHoldMedium = New System.Windows.Forms.MenuItem
        Me.mnuTapnHoldFast = New System.Windows.Forms.MenuItem
        Me.mnuTapnHoldSuperFast = New System.Windows.Forms.MenuItem
        Me.mnuKeypadIsDragable = New System.Windows.Forms.MenuItem
        Me.mnuKeyPadIsHeavy = New System.Windows.Forms.MenuItem
        Me.mnuKeypadIsSticky = New System.Windows.Forms.MenuItem
        Me.mnuAutohideKeypad = New System.Windows.Forms.MenuItem
        Me.mnuOkAlwaysHidesKeypad = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuBacklightAlwaysOn = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuAdvancedStats = New System.Windows.Forms.MenuItem
        Me.mnuASSimple = New System.Windows.Forms.MenuItem
        Me.mnuASEasy = New System.Windows.Forms.MenuItem
        Me.mnuASMedium = New System.Windows.Forms.MenuItem
        Me.mnuASHard = New System.Windows.Forms.MenuItem
        Me.mnuASVeryHard = New System.Windows.Forms.MenuItem
        Me.mnuASMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.mnuResetStatistics = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.mnuLoadSuDokuFile = New System.Windows.Forms.MenuItem
        Me.mnuSaveSuDokuFile = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuExitSudoku = New System.Windows.Forms.MenuItem
        Me.mnuHelpMain = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuCredits = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.mnuOtherTitles = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.mnuRegister = New System.Windows.Forms.MenuItem
        Me.picSuDokuGrid = New System.Windows.Forms.PictureBox
        Me.cmContextMenu = New System.Windows.Forms.ContextMenu
        Me.picSplash = New System.Windows.Forms.PictureBox
        Me.fraRegister = New System.Windows.Forms.Panel
        Me.lblRegInstructions2 = New System.Windows.Forms.Label
        Me.lblRegInstructions = New System.Windows.Forms.Label
        Me.btnRegisterOK = New System.Windows.Forms.Button
        Me.txtRegistrationCode = New System.Windows.Forms.TextBox
        Me.lblSerial = New System.Windows.Forms.Label
        Me.timRandom = New System.Windows.Forms.Timer
        Me.ImageList1 = New System.Windows.Forms.ImageList
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.nowt = New System.Windows.Forms.ToolBarButton
        Me.mnuEraser = New System.Windows.Forms.ToolBarButton
        Me.mnuString = New System.Windows.Forms.ToolBarButton
        Me.mnuBOSFlag = New System.Windows.Forms.ToolBarButton
        Me.mnuViewMode = New System.Windows.Forms.ToolBarButton
        Me.mnuWizard = New System.Windows.Forms.ToolBarButton
        Me.mnuTHint = New System.Windows.Forms.ToolBarButton
        Me.picInfo = New System.Windows.Forms.PictureBox
        Me.picBigPause = New System.Windows.Forms.PictureBox
        Me.timSnore = New System.Windows.Forms.Timer
        Me.picNavigation = New System.Windows.Forms.PictureBox
        Me.picNewKeypad = New System.Windows.Forms.PictureBox
        Me.picViewMode = New System.Windows.Forms.PictureBox
        Me.btnEnterOwnOk = New System.Windows.Forms.Button
        Me.btnEnterOwnCancel = New System.Windows.Forms.Button
        Me.timHighlight = New System.Windows.Forms.Timer
        Me.fraInfo = New System.Windows.Forms.Panel
        Me.timSolvedIt = New System.Windows.Forms.Timer
        Me.trkBallOfString = New System.Windows.Forms.TrackBar
        Me.fraBallOfString = New System.Windows.Forms.Panel
        Me.fraHideBottomOfTracker = New System.Windows.Forms.Panel
        Me.picBallOfStringFlagDisplay = New System.Windows.Forms.PictureBox
        Me.picFlagChoices = New System.Windows.Forms.PictureBox
        Me.timBOSTrackChange = New System.Windows.Forms.Timer
        Me.complete = New System.Windows.Forms.Button
        Me.ListBox2 = New System.Windows.Forms.ListBox
        Me.timFlashHint = New System.Windows.Forms.Timer
        Me.timTapAndHold = New System.Windows.Forms.Timer
        Me.picTapAndHold1 = New System.Windows.Forms.PictureBox
        Me.picTapAndHold2 = New System.Windows.Forms.PictureBox
        Me.picTapAndHold3 = New System.Windows.Forms.PictureBox
        Me.picTapAndHold4 = New System.Windows.Forms.PictureBox
        Me.picTapAndHold5 = New System.Windows.Forms.PictureBox
        Me.picTapAndHold6 = New System.Windows.Forms.PictureBox
        Me.picTapAndHold7 = New System.Windows.Forms.PictureBox
        Me.picTapAndHold8 = New System.Windows.Forms.PictureBox
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuTools)
        Me.MainMenu1.MenuItems.Add(Me.mnuHelpMain)
        '
        'mnuTools
        '
        Me.mnuTools.MenuItems.Add(Me.mnuNEW)
        Me.mnuTools.MenuItems.Add(Me.MenuItem2)
        Me.mnuTools.MenuItems.Add(Me.mnuMoreTools)
        Me.mnuTools.MenuItems.Add(Me.MenuItem15)
        Me.mnuTools.MenuItems.Add(Me.mnuOptions)
        Me.mnuTools.MenuItems.Add(Me.MenuItem3)
        Me.mnuTools.MenuItems.Add(Me.mnuAdvancedStats)
        Me.mnuTools.MenuItems.Add(Me.MenuItem7)
        Me.mnuTools.MenuItems.Add(Me.MenuItem11)
        Me.mnuTools.MenuItems.Add(Me.MenuItem5)
        Me.mnuTools.MenuItems.Add(Me.mnuExitSudoku)
        Me.mnuTools.Text = "Menu"
        '
        'mnuNEW
        '
        Me.mnuNEW.MenuItems.Add(Me.mnuSimple)
        Me.mnuNEW.MenuItems.Add(Me.mnuEasy)
        Me.mnuNEW.MenuItems.Add(Me.mnuMedium)
        Me.mnuNEW.MenuItems.Add(Me.mnuHard)
        Me.mnuNEW.MenuItems.Add(Me.mnuVeryHard)
        Me.mnuNEW.MenuItems.Add(Me.mnuSuDokuMaster)
        Me.mnuNEW.Text = "Create New SuDoku³"
        '
        'mnuSimple
        '
        Me.mnuSimple.Text = "Simple"
        '
        'mnuEasy
        '
        Me.mnuEasy.Text = "Easy"
        '
        'mnuMedium
        '
        Me.mnuMedium.Text = "Medium"
        '
        'mnuHard
        '
        Me.mnuHard.Text = "Hard"
        '
        'mnuVeryHard
        '
        Me.mnuVeryHard.Text = "Very Hard"
        '
        'mnuSuDokuMaster
        '
        Me.mnuSuDokuMaster.Text = "SuDoku³ Master!"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "-"
        '
        'mnuMoreTools
        '
        Me.mnuMoreTools.MenuItems.Add(Me.mnuClear)
        Me.mnuMoreTools.MenuItems.Add(Me.MenuItem23)
        Me.mnuMoreTools.Text = "More Tools"
        '
        'mnuClear
        '
        Me.mnuClear.MenuItems.Add(Me.mnuClearAllUserEnteredNumbers)
        Me.mnuClear.MenuItems.Add(Me.mnuClearAllPencilMarks)
        Me.mnuClear.MenuItems.Add(Me.MenuItem19)
        Me.mnuClear.MenuItems.Add(Me.MenuItem17)
        Me.mnuClear.MenuItems.Add(Me.MenuItem18)
        Me.mnuClear.MenuItems.Add(Me.MenuItem20)
        Me.mnuClear.MenuItems.Add(Me.MenuItem21)
        Me.mnuClear.MenuItems.Add(Me.MenuItem22)
        Me.mnuClear.MenuItems.Add(Me.mnuRequireConfimation)
        Me.mnuClear.Text = "Clear Numbers or Candidates"
        '
        'mnuClearAllUserEnteredNumbers
        '
        Me.mnuClearAllUserEnteredNumbers.Text = "Clear all Numbers"
        '
        'mnuClearAllPencilMarks
        '
        Me.mnuClearAllPencilMarks.Text = "Clear all Candidates"
        '
        'MenuItem19
        '
        Me.MenuItem19.Text = "-"
        '
        'MenuItem17
        '
        Me.MenuItem17.MenuItems.Add(Me.mnuClearDarkGreyEntries)
        Me.MenuItem17.MenuItems.Add(Me.mnuClearRedEntries)
        Me.MenuItem17.MenuItems.Add(Me.mnuClearOrangeEntries)
        Me.MenuItem17.MenuItems.Add(Me.mnuClearYellowEntries)
        Me.MenuItem17.MenuItems.Add(Me.mnuClearGreenEntries)
        Me.MenuItem17.MenuItems.Add(Me.mnuClearBlueEntries)
        Me.MenuItem17.Text = "Clear Numbers By Color"
        '
        'mnuClearDarkGreyEntries
        '
        Me.mnuClearDarkGreyEntries.Text = "Clear all DARK GRAY Entries"
        '
        'mnuClearRedEntries
        '
        Me.mnuClearRedEntries.Text = "Clear all RED Entries"
        '
        'mnuClearOrangeEntries
        '
        Me.mnuClearOrangeEntries.Text = "Clear all ORANGE Entries"
        '
        'mnuClearYellowEntries
        '
        Me.mnuClearYellowEntries.Text = "Clear all YELLOW Entries"
        '
        'mnuClearGreenEntries
        '
        Me.mnuClearGreenEntries.Text = "Clear all GREEN Entries"
        '
        'mnuClearBlueEntries
        '
        Me.mnuClearBlueEntries.Text = "Clear all BLUE Entries"
        '
        'MenuItem18
        '
        Me.MenuItem18.MenuItems.Add(Me.mnuClearAllNumber1s)
        Me.MenuItem18.MenuItems.Add(Me.mnuClearAllNumber2s)
        Me.MenuItem18.MenuItems.Add(Me.mnuClearAllNumber3s)
        Me.MenuItem18.MenuItems.Add(Me.mnuClearAllNumber4s)
        Me.MenuItem18.MenuItems.Add(Me.mnuClearAllNumber5s)
        Me.MenuItem18.MenuItems.Add(Me.mnuClearAllNumber6s)
        Me.MenuItem18.MenuItems.Add(Me.mnuClearAllNumber7s)
        Me.MenuItem18.MenuItems.Add(Me.mnuClearAllNumber8s)
        Me.MenuItem18.MenuItems.Add(Me.mnuClearAllNumber9s)
        Me.MenuItem18.Text = "Clear Numbers By Value"
        '
        'mnuClearAllNumber1s
        '
        Me.mnuClearAllNumber1s.Text = "Clear all 1s"
        '
        'mnuClearAllNumber2s
        '
        Me.mnuClearAllNumber2s.Text = "Clear all 2s"
        '
        'mnuClearAllNumber3s
        '
        Me.mnuClearAllNumber3s.Text = "Clear all 3s"
        '
        'mnuClearAllNumber4s
        '
        Me.mnuClearAllNumber4s.Text = "Clear all 4s"
        '
        'mnuClearAllNumber5s
        '
        Me.mnuClearAllNumber5s.Text = "Clear all 5s"
        '
        'mnuClearAllNumber6s
        '
        Me.mnuClearAllNumber6s.Text = "Clear all 6s"
        '
        'mnuClearAllNumber7s
        '
        Me.mnuClearAllNumber7s.Text = "Clear all 7s"
        '
        'mnuClearAllNumber8s
        '
        Me.mnuClearAllNumber8s.Text = "Clear all 8s"
        '
        'mnuClearAllNumber9s
        '
        Me.mnuClearAllNumber9s.Text = "Clear all 9s"
        '
        'MenuItem20
        '
        Me.MenuItem20.Text = "-"
        '
        'MenuItem21
        '
        Me.MenuItem21.MenuItems.Add(Me.mnuClearAllMemo1s)
        Me.MenuItem21.MenuItems.Add(Me.mnuClearAllMemo2s)
        Me.MenuItem21.MenuItems.Add(Me.mnuClearAllMemo3s)
        Me.MenuItem21.MenuItems.Add(Me.mnuClearAllMemo4s)
        Me.MenuItem21.MenuItems.Add(Me.mnuClearAllMemo5s)
        Me.MenuItem21.MenuItems.Add(Me.mnuClearAllMemo6s)
        Me.MenuItem21.MenuItems.Add(Me.mnuClearAllMemo7s)
        Me.MenuItem21.MenuItems.Add(Me.mnuClearAllMemo8s)
        Me.MenuItem21.MenuItems.Add(Me.mnuClearAllMemo9s)
        Me.MenuItem21.Text = "Clear Candidates By Value"
        '
        'mnuClearAllMemo1s
        '
        Me.mnuClearAllMemo1s.Text = "Clear all 1s"
        '
        'mnuClearAllMemo2s
        '
        Me.mnuClearAllMemo2s.Text = "Clear all 2s"
        '
        'mnuClearAllMemo3s
        '
        Me.mnuClearAllMemo3s.Text = "Clear all 3s"
        '
        'mnuClearAllMemo4s
        '
        Me.mnuClearAllMemo4s.Text = "Clear all 4s"
        '
        'mnuClearAllMemo5s
        '
        Me.mnuClearAllMemo5s.Text = "Clear all 5s"
        '
        'mnuClearAllMemo6s
        '
        Me.mnuClearAllMemo6s.Text = "Clear all 6s"
        '
        'mnuClearAllMemo7s
        '
        Me.mnuClearAllMemo7s.Text = "Clear all 7s"
        '
        'mnuClearAllMemo8s
        '
        Me.mnuClearAllMemo8s.Text = "Clear all 8s"
        '
        'mnuClearAllMemo9s
        '
        Me.mnuClearAllMemo9s.Text = "Clear all 9s"
        '
        'MenuItem22
        '
        Me.MenuItem22.Text = "-"
        '
        'mnuRequireConfimation
        '
        Me.mnuRequireConfimation.Checked = True
        Me.mnuRequireConfimation.Text = "Require Confirmation ?"
        '
        'MenuItem23
        '
        Me.MenuItem23.MenuItems.Add(Me.mnuChangeColor1)
        Me.MenuItem23.MenuItems.Add(Me.mnuChangeColor2)
        Me.MenuItem23.MenuItems.Add(Me.mnuChangeColor3)
        Me.MenuItem23.MenuItems.Add(Me.mnuChangeColor4)
        Me.MenuItem23.MenuItems.Add(Me.mnuChangeColor5)
        Me.MenuItem23.MenuItems.Add(Me.mnuChangeColor6)
        Me.MenuItem23.MenuItems.Add(Me.mnuChangeColor7)
        Me.MenuItem23.MenuItems.Add(Me.mnuChangeColor8)
        Me.MenuItem23.MenuItems.Add(Me.mnuChangeColor9)
        Me.MenuItem23.Text = "Change Number Color"
        '
        'mnuChangeColor1
        '
        Me.mnuChangeColor1.MenuItems.Add(Me.mnuChangeColor1toGrey)
        Me.mnuChangeColor1.MenuItems.Add(Me.mnuChangeColor1toRed)
        Me.mnuChangeColor1.MenuItems.Add(Me.mnuChangeColor1toOrange)
        Me.mnuChangeColor1.MenuItems.Add(Me.mnuChangeColor1toYellow)
        Me.mnuChangeColor1.MenuItems.Add(Me.mnuChangeColor1toGreen)
        Me.mnuChangeColor1.MenuItems.Add(Me.mnuChangeColor1toBlue)
        Me.mnuChangeColor1.Text = "All Number 1s"
        '
        'mnuChangeColor1toGrey
        '
        Me.mnuChangeColor1toGrey.Text = "Gray"
        '
        'mnuChangeColor1toRed
        '
        Me.mnuChangeColor1toRed.Text = "Red"
        '
        'mnuChangeColor1toOrange
        '
        Me.mnuChangeColor1toOrange.Text = "Orange"
        '
        'mnuChangeColor1toYellow
        '
        Me.mnuChangeColor1toYellow.Text = "Yellow"
        '
        'mnuChangeColor1toGreen
        '
        Me.mnuChangeColor1toGreen.Text = "Green"
        '
        'mnuChangeColor1toBlue
        '
        Me.mnuChangeColor1toBlue.Text = "Blue"
        '
        'mnuChangeColor2
        '
        Me.mnuChangeColor2.MenuItems.Add(Me.mnuChangeColor2toGrey)
        Me.mnuChangeColor2.MenuItems.Add(Me.mnuChangeColor2toRed)
        Me.mnuChangeColor2.MenuItems.Add(Me.mnuChangeColor2toOrange)
        Me.mnuChangeColor2.MenuItems.Add(Me.mnuChangeColor2toYellow)
        Me.mnuChangeColor2.MenuItems.Add(Me.mnuChangeColor2toGreen)
        Me.mnuChangeColor2.MenuItems.Add(Me.mnuChangeColor2toBlue)
        Me.mnuChangeColor2.Text = "All Number 2s"
        '
        'mnuChangeColor2toGrey
        '
        Me.mnuChangeColor2toGrey.Text = "Gray"
        '
        'mnuChangeColor2toRed
        '
        Me.mnuChangeColor2toRed.Text = "Red"
        '
        'mnuChangeColor2toOrange
        '
        Me.mnuChangeColor2toOrange.Text = "Orange"
        '
        'mnuChangeColor2toYellow
        '
        Me.mnuChangeColor2toYellow.Text = "Yellow"
        '
        'mnuChangeColor2toGreen
        '
        Me.mnuChangeColor2toGreen.Text = "Green"
        '
        'mnuChangeColor2toBlue
        '
        Me.mnuChangeColor2toBlue.Text = "Blue"
        '
        'mnuChangeColor3
        '
        Me.mnuChangeColor3.MenuItems.Add(Me.mnuChangeColor3toGrey)
        Me.mnuChangeColor3.MenuItems.Add(Me.mnuChangeColor3toRed)
        Me.mnuChangeColor3.MenuItems.Add(Me.mnuChangeColor3toOrange)
        Me.mnuChangeColor3.MenuItems.Add(Me.mnuChangeColor3toYellow)
        Me.mnuChangeColor3.MenuItems.Add(Me.mnuChangeColor3toGreen)
        Me.mnuChangeColor3.MenuItems.Add(Me.mnuChangeColor3toBlue)
        Me.mnuChangeColor3.Text = "All Number 3s"
        '
        'mnuChangeColor3toGrey
        '
        Me.mnuChangeColor3toGrey.Text = "Gray"
        '
        'mnuChangeColor3toRed
        '
        Me.mnuChangeColor3toRed.Text = "Red"
        '
        'mnuChangeColor3toOrange
        '
        Me.mnuChangeColor3toOrange.Text = "Orange"
        '
        'mnuChangeColor3toYellow
        '
        Me.mnuChangeColor3toYellow.Text = "Yellow"
        '
        'mnuChangeColor3toGreen
        '
        Me.mnuChangeColor3toGreen.Text = "Green"
        '
        'mnuChangeColor3toBlue
        '
        Me.mnuChangeColor3toBlue.Text = "Blue"
        '
        'mnuChangeColor4
        '
        Me.mnuChangeColor4.MenuItems.Add(Me.mnuChangeColor4toGrey)
        Me.mnuChangeColor4.MenuItems.Add(Me.mnuChangeColor4toRed)
        Me.mnuChangeColor4.MenuItems.Add(Me.mnuChangeColor4toOrange)
        Me.mnuChangeColor4.MenuItems.Add(Me.mnuChangeColor4toYellow)
        Me.mnuChangeColor4.MenuItems.Add(Me.mnuChangeColor4toGreen)
        Me.mnuChangeColor4.MenuItems.Add(Me.mnuChangeColor4toBlue)
        Me.mnuChangeColor4.Text = "All Number 4s"
        '
        'mnuChangeColor4toGrey
        '
        Me.mnuChangeColor4toGrey.Text = "Gray"
        '
        'mnuChangeColor4toRed
        '
        Me.mnuChangeColor4toRed.Text = "Red"
        '
        'mnuChangeColor4toOrange
        '
        Me.mnuChangeColor4toOrange.Text = "Orange"
        '
        'mnuChangeColor4toYellow
        '
        Me.mnuChangeColor4toYellow.Text = "Yellow"
        '
        'mnuChangeColor4toGreen
        '
        Me.mnuChangeColor4toGreen.Text = "Green"
        '
        'mnuChangeColor4toBlue
        '
        Me.mnuChangeColor4toBlue.Text = "Blue"
        '
        'mnuChangeColor5
        '
        Me.mnuChangeColor5.MenuItems.Add(Me.mnuChangeColor5toGrey)
        Me.mnuChangeColor5.MenuItems.Add(Me.mnuChangeColor5toRed)
        Me.mnuChangeColor5.MenuItems.Add(Me.mnuChangeColor5toOrange)
        Me.mnuChangeColor5.MenuItems.Add(Me.mnuChangeColor5toYellow)
        Me.mnuChangeColor5.MenuItems.Add(Me.mnuChangeColor5toGreen)
        Me.mnuChangeColor5.MenuItems.Add(Me.mnuChangeColor5toBlue)
        Me.mnuChangeColor5.Text = "All Number 5s"
        '
        'mnuChangeColor5toGrey
        '
        Me.mnuChangeColor5toGrey.Text = "Gray"
        '
        'mnuChangeColor5toRed
        '
        Me.mnuChangeColor5toRed.Text = "Red"
        '
        'mnuChangeColor5toOrange
        '
        Me.mnuChangeColor5toOrange.Text = "Orange"
        '
        'mnuChangeColor5toYellow
        '
        Me.mnuChangeColor5toYellow.Text = "Yellow"
        '
        'mnuChangeColor5toGreen
        '
        Me.mnuChangeColor5toGreen.Text = "Green"
        '
        'mnuChangeColor5toBlue
        '
        Me.mnuChangeColor5toBlue.Text = "Blue"
        '
        'mnuChangeColor6
        '
        Me.mnuChangeColor6.MenuItems.Add(Me.mnuChangeColor6toGrey)
        Me.mnuChangeColor6.MenuItems.Add(Me.mnuChangeColor6toRed)
        Me.mnuChangeColor6.MenuItems.Add(Me.mnuChangeColor6toOrange)
        Me.mnuChangeColor6.MenuItems.Add(Me.mnuChangeColor6toYellow)
        Me.mnuChangeColor6.MenuItems.Add(Me.mnuChangeColor6toGreen)
        Me.mnuChangeColor6.MenuItems.Add(Me.mnuChangeColor6toBlue)
        Me.mnuChangeColor6.Text = "All Number 6s"
        '
        'mnuChangeColor6toGrey
        '
        Me.mnuChangeColor6toGrey.Text = "Gray"
        '
        'mnuChangeColor6toRed
        '
        Me.mnuChangeColor6toRed.Text = "Red"
        '
        'mnuChangeColor6toOrange
        '
        Me.mnuChangeColor6toOrange.Text = "Orange"
        '
        'mnuChangeColor6toYellow
        '
        Me.mnuChangeColor6toYellow.Text = "Yellow"
        '
        'mnuChangeColor6toGreen
        '
        Me.mnuChangeColor6toGreen.Text = "Green"
        '
        'mnuChangeColor6toBlue
        '
        Me.mnuChangeColor6toBlue.Text = "Blue"
        '
        'mnuChangeColor7
        '
        Me.mnuChangeColor7.MenuItems.Add(Me.mnuChangeColor7toGrey)
        Me.mnuChangeColor7.MenuItems.Add(Me.mnuChangeColor7toRed)
        Me.mnuChangeColor7.MenuItems.Add(Me.mnuChangeColor7toOrange)
        Me.mnuChangeColor7.MenuItems.Add(Me.mnuChangeColor7toYellow)
        Me.mnuChangeColor7.MenuItems.Add(Me.mnuChangeColor7toGreen)
        Me.mnuChangeColor7.MenuItems.Add(Me.mnuChangeColor7toBlue)
        Me.mnuChangeColor7.Text = "All Number 7s"
        '
        'mnuChangeColor7toGrey
        '
        Me.mnuChangeColor7toGrey.Text = "Gray"
        '
        'mnuChangeColor7toRed
        '
        Me.mnuChangeColor7toRed.Text = "Red"
        '
        'mnuChangeColor7toOrange
        '
        Me.mnuChangeColor7toOrange.Text = "Orange"
        '
        'mnuChangeColor7toYellow
        '
        Me.mnuChangeColor7toYellow.Text = "Yellow"
        '
        'mnuChangeColor7toGreen
        '
        Me.mnuChangeColor7toGreen.Text = "Green"
        '
        'mnuChangeColor7toBlue
        '
        Me.mnuChangeColor7toBlue.Text = "Blue"
        '
        'mnuChangeColor8
        '
        Me.mnuChangeColor8.MenuItems.Add(Me.mnuChangeColor8toGrey)
        Me.mnuChangeColor8.MenuItems.Add(Me.mnuChangeColor8toRed)
        Me.mnuChangeColor8.MenuItems.Add(Me.mnuChangeColor8toOrange)
        Me.mnuChangeColor8.MenuItems.Add(Me.mnuChangeColor8toYellow)
        Me.mnuChangeColor8.MenuItems.Add(Me.mnuChangeColor8toGreen)
        Me.mnuChangeColor8.MenuItems.Add(Me.mnuChangeColor8toBlue)
        Me.mnuChangeColor8.Text = "All Number 8s"
        '
        'mnuChangeColor8toGrey
        '
        Me.mnuChangeColor8toGrey.Text = "Gray"
        '
        'mnuChangeColor8toRed
        '
        Me.mnuChangeColor8toRed.Text = "Red"
        '
        'mnuChangeColor8toOrange
        '
        Me.mnuChangeColor8toOrange.Text = "Orange"
        '
        'mnuChangeColor8toYellow
        '
        Me.mnuChangeColor8toYellow.Text = "Yellow"
        '
        'mnuChangeColor8toGreen
        '
        Me.mnuChangeColor8toGreen.Text = "Green"
        '
        'mnuChangeColor8toBlue
        '
        Me.mnuChangeColor8toBlue.Text = "Blue"
        '
        'mnuChangeColor9
        '
        Me.mnuChangeColor9.MenuItems.Add(Me.mnuChangeColor9toGrey)
        Me.mnuChangeColor9.MenuItems.Add(Me.mnuChangeColor9toRed)
        Me.mnuChangeColor9.MenuItems.Add(Me.mnuChangeColor9toOrange)
        Me.mnuChangeColor9.MenuItems.Add(Me.mnuChangeColor9toYellow)
        Me.mnuChangeColor9.MenuItems.Add(Me.mnuChangeColor9toGreen)
        Me.mnuChangeColor9.MenuItems.Add(Me.mnuChangeColor9toBlue)
        Me.mnuChangeColor9.Text = "All Number 9s"
        '
        'mnuChangeColor9toGrey
        '
        Me.mnuChangeColor9toGrey.Text = "Gray"
        '
        'mnuChangeColor9toRed
        '
        Me.mnuChangeColor9toRed.Text = "Red"
        '
        'mnuChangeColor9toOrange
        '
        Me.mnuChangeColor9toOrange.Text = "Orange"
        '
        'mnuChangeColor9toYellow
        '
        Me.mnuChangeColor9toYellow.Text = "Yellow"
        '
        'mnuChangeColor9toGreen
        '
        Me.mnuChangeColor9toGreen.Text = "Green"
        '
        'mnuChangeColor9toBlue
        '
        Me.mnuChangeColor9toBlue.Text = "Blue"
        '
        'MenuItem15
        '
        Me.MenuItem15.Text = "-"
        '
        'mnuOptions
        '
        Me.mnuOptions.MenuItems.Add(Me.mnuNumberStyles)
        Me.mnuOptions.MenuItems.Add(Me.mnuBackgroundStyles)
        Me.mnuOptions.MenuItems.Add(Me.MenuItem24)
        Me.mnuOptions.MenuItems.Add(Me.mnuSoundsGeneral)
        Me.mnuOptions.MenuItems.Add(Me.MenuItem10)
        Me.mnuOptions.MenuItems.Add(Me.MenuItem4)
        Me.mnuOptions.MenuItems.Add(Me.MenuItem6)
        Me.mnuOptions.Text = "Options"
        '
        'mnuNumberStyles
        '
        Me.mnuNumberStyles.Text = "Number Styles"
        '
        'mnuBackgroundStyles
        '
        Me.mnuBackgroundStyles.Text = "Background Styles"
        '
        'MenuItem24
        '
        Me.MenuItem24.MenuItems.Add(Me.mnuAlwaysSymmetrical)
        Me.MenuItem24.MenuItems.Add(Me.mnuSymANDAsym)
        Me.MenuItem24.MenuItems.Add(Me.mnuAlwaysAsymmetrical)
        Me.MenuItem24.Text = "Symmetry"
        '
        'mnuAlwaysSymmetrical
        '
        Me.mnuAlwaysSymmetrical.Text = "Always Symmetrical"
        '
        'mnuSymANDAsym
        '
        Me.mnuSymANDAsym.Text = "Symmetrical and Asymmetrical"
        '
        'mnuAlwaysAsymmetrical
        '
        Me.mnuAlwaysAsymmetrical.Text = "Always Asymmetrical"
        '
        'mnuSoundsGeneral
        '
        Me.mnuSoundsGeneral.MenuItems.Add(Me.mnuSoundsOnOrOff)
        Me.mnuSoundsGeneral.MenuItems.Add(Me.MenuItem9)
        Me.mnuSoundsGeneral.MenuItems.Add(Me.mnuStartupSound)
        Me.mnuSoundsGeneral.MenuItems.Add(Me.mnuCloseSound)
        Me.mnuSoundsGeneral.MenuItems.Add(Me.mnuGridClickSound)
        Me.mnuSoundsGeneral.MenuItems.Add(Me.mnuHintControlsSound)
        Me.mnuSoundsGeneral.MenuItems.Add(Me.mnuUndoSound)
        Me.mnuSoundsGeneral.Text = "Sounds"
        '
        'mnuSoundsOnOrOff
        '
        Me.mnuSoundsOnOrOff.Checked = True
        Me.mnuSoundsOnOrOff.Text = "Sounds On"
        '
        'MenuItem9
        '
        Me.MenuItem9.Text = "-"
        '
        'mnuStartupSound
        '
        Me.mnuStartupSound.Text = "Startup"
        '
        'mnuCloseSound
        '
        Me.mnuCloseSound.Text = "Close"
        '
        'mnuGridClickSound
        '
        Me.mnuGridClickSound.Text = "Click"
        '
        'mnuHintControlsSound
        '
        Me.mnuHintControlsSound.Text = "Hint Controls"
        '
        'mnuUndoSound
        '
        Me.mnuUndoSound.Text = "Eraser (Undo)"
        '
        'MenuItem10
        '
        Me.MenuItem10.MenuItems.Add(Me.mnuColorCodeGameScore)
        Me.MenuItem10.MenuItems.Add(Me.mnuShowTimer)
        Me.MenuItem10.MenuItems.Add(Me.mnuShowScoreAndRating)
        Me.MenuItem10.MenuItems.Add(Me.mnuTimerShowsDays)
        Me.MenuItem10.Text = "Info Panel"
        '
        'mnuColorCodeGameScore
        '
        Me.mnuColorCodeGameScore.Text = "Color Code Game Score"
        '
        'mnuShowTimer
        '
        Me.mnuShowTimer.Checked = True
        Me.mnuShowTimer.Text = "Show Timer"
        '
        'mnuShowScoreAndRating
        '
        Me.mnuShowScoreAndRating.Text = "Show Game Score and Rating"
        '
        'mnuTimerShowsDays
        '
        Me.mnuTimerShowsDays.Text = "Timer Shows Days"
        '
        'MenuItem4
        '
        Me.MenuItem4.MenuItems.Add(Me.mnuTapNHold)
        Me.MenuItem4.MenuItems.Add(Me.MenuItem25)
        Me.MenuItem4.MenuItems.Add(Me.mnuKeypadIsDragable)
        Me.MenuItem4.MenuItems.Add(Me.mnuKeyPadIsHeavy)
        Me.MenuItem4.MenuItems.Add(Me.mnuKeypadIsSticky)
        Me.MenuItem4.MenuItems.Add(Me.mnuAutohideKeypad)
        Me.MenuItem4.MenuItems.Add(Me.mnuOkAlwaysHidesKeypad)
        Me.MenuItem4.Text = "Entry Method"
        '
        'mnuTapNHold
        '
        Me.mnuTapNHold.Text = "Use Tap n Hold One Click Candidates"
        '
        'MenuItem25
        '
        Me.MenuItem25.MenuItems.Add(Me.mnuTapnHoldSlow)
        Me.MenuItem25.MenuItems.Add(Me.mnuTapnHoldMedium)
        Me.MenuItem25.MenuItems.Add(Me.mnuTapnHoldFast)
        Me.MenuItem25.MenuItems.Add(Me.mnuTapnHoldSuperFast)
        Me.MenuItem25.Text = "Tap n Hold Speed (if selected)"
        '
        'mnuTapnHoldSlow
        '
        Me.mnuTapnHoldSlow.Text = "Slow"
        '
        'mnuTapnHoldMedium
        '
        Me.mnuTapnHoldMedium.Text = "Medium"
        '
        'mnuTapnHoldFast
        '
        Me.mnuTapnHoldFast.Text = "Fast"
        '
        'mnuTapnHoldSuperFast
        '
        Me.mnuTapnHoldSuperFast.Text = "Super Fast"
        '
        'mnuKeypadIsDragable
        '
        Me.mnuKeypadIsDragable.Text = "Keypad is Draggable"
        '
        'mnuKeyPadIsHeavy
        '
        Me.mnuKeyPadIsHeavy.Text = "Keypad is Heavy"
        '
        'mnuKeypadIsSticky
        '
        Me.mnuKeypadIsSticky.Text = "Keypad is Sticky"
        '
        'mnuAutohideKeypad
        '
        Me.mnuAutohideKeypad.Text = "Autohide Keypad"
        '
        'mnuOkAlwaysHidesKeypad
        '
        Me.mnuOkAlwaysHidesKeypad.Text = "OK Always Hides Keypad"
        '
        'MenuItem6
        '
        Me.MenuItem6.MenuItems.Add(Me.mnuBacklightAlwaysOn)
        Me.MenuItem6.Text = "Advanced"
        '
        'mnuBacklightAlwaysOn
        '
        Me.mnuBacklightAlwaysOn.Text = "Backlight Always On"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "-"
        '
        'mnuAdvancedStats
        '
        Me.mnuAdvancedStats.MenuItems.Add(Me.mnuASSimple)
        Me.mnuAdvancedStats.MenuItems.Add(Me.mnuASEasy)
        Me.mnuAdvancedStats.MenuItems.Add(Me.mnuASMedium)
        Me.mnuAdvancedStats.MenuItems.Add(Me.mnuASHard)
        Me.mnuAdvancedStats.MenuItems.Add(Me.mnuASVeryHard)
        Me.mnuAdvancedStats.MenuItems.Add(Me.mnuASMaster)
        Me.mnuAdvancedStats.MenuItems.Add(Me.MenuItem12)
        Me.mnuAdvancedStats.MenuItems.Add(Me.mnuResetStatistics)
        Me.mnuAdvancedStats.Text = "Advanced Statistics"
        '
        'mnuASSimple
        '
        Me.mnuASSimple.Text = "Simple"
        '
        'mnuASEasy
        '
        Me.mnuASEasy.Text = "Easy"
        '
        'mnuASMedium
        '
        Me.mnuASMedium.Text = "Medium"
        '
        'mnuASHard
        '
        Me.mnuASHard.Text = "Hard"
        '
        'mnuASVeryHard
        '
        Me.mnuASVeryHard.Text = "Very Hard"
        '
        'mnuASMaster
        '
        Me.mnuASMaster.Text = "SuDoku³ Master!"
        '
        'MenuItem12
        '
        Me.MenuItem12.Text = "-"
        '
        'mnuResetStatistics
        '
        Me.mnuResetStatistics.Text = "Reset Statistics"
        '
        'MenuItem7
        '
        Me.MenuItem7.Text = "-"
        '
        'MenuItem11
        '
        Me.MenuItem11.MenuItems.Add(Me.mnuLoadSuDokuFile)
        Me.MenuItem11.MenuItems.Add(Me.mnuSaveSuDokuFile)
        Me.MenuItem11.Text = "SuDoku³ Data"
        '
        'mnuLoadSuDokuFile
        '
        Me.mnuLoadSuDokuFile.Text = "Load Norlarix SuDoku³ File"
        '
        'mnuSaveSuDokuFile
        '
        Me.mnuSaveSuDokuFile.Text = "Save Norlarix SuDoku³ File"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "-"
        '
        'mnuExitSudoku
        '
        Me.mnuExitSudoku.Text = "Exit Norlarix SuDoku³"
        '
        'mnuHelpMain
        '
        Me.mnuHelpMain.MenuItems.Add(Me.mnuAbout)
        Me.mnuHelpMain.MenuItems.Add(Me.mnuCredits)
        Me.mnuHelpMain.MenuItems.Add(Me.mnuHelp)
        Me.mnuHelpMain.MenuItems.Add(Me.MenuItem13)
        Me.mnuHelpMain.MenuItems.Add(Me.mnuOtherTitles)
        Me.mnuHelpMain.MenuItems.Add(Me.MenuItem14)
        Me.mnuHelpMain.MenuItems.Add(Me.mnuRegister)
        Me.mnuHelpMain.Text = "Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "About"
        '
        'mnuCredits
        '
        Me.mnuCredits.Text = "Credits"
        '
        'mnuHelp
        '
        Me.mnuHelp.Text = "Help"
        '
        'MenuItem13
        '
        Me.MenuItem13.Text = "-"
        '
        'mnuOtherTitles
        '
        Me.mnuOtherTitles.Text = "Other Titles"
        '
        'MenuItem14
        '
        Me.MenuItem14.Text = "-"
        '
        'mnuRegister
        '
        Me.mnuRegister.Text = "Register"
        '
        'picSuDokuGrid
        '
        Me.picSuDokuGrid.Location = New System.Drawing.Point(2, 2)
        Me.picSuDokuGrid.Size = New System.Drawing.Size(238, 238)
        '
        'picSplash
        '
        Me.picSplash.Location = New System.Drawing.Point(357, 196)
        Me.picSplash.Size = New System.Drawing.Size(220, 147)
        Me.picSplash.Visible = False
        '
        'fraRegister
        '
        Me.fraRegister.Controls.Add(Me.lblRegInstructions2)
        Me.fraRegister.Controls.Add(Me.lblRegInstructions)
        Me.fraRegister.Controls.Add(Me.btnRegisterOK)
        Me.fraRegister.Controls.Add(Me.txtRegistrationCode)
        Me.fraRegister.Controls.Add(Me.lblSerial)
        Me.fraRegister.Location = New System.Drawing.Point(425, 0)
        Me.fraRegister.Size = New System.Drawing.Size(240, 304)
        Me.fraRegister.Visible = False
        '
        'lblRegInstructions2
        '
        Me.lblRegInstructions2.Location = New System.Drawing.Point(18, 77)
        Me.lblRegInstructions2.Size = New System.Drawing.Size(204, 30)
        Me.lblRegInstructions2.Text = "Please enter the unlock key you received below:"
        Me.lblRegInstructions2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblRegInstructions
        '
        Me.lblRegInstructions.Location = New System.Drawing.Point(18, 12)
        Me.lblRegInstructions.Size = New System.Drawing.Size(204, 30)
        Me.lblRegInstructions.Text = "Your Unique Norlarix SuDoku³ Serial number is shown below:"
        Me.lblRegInstructions.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnRegisterOK
        '
        Me.btnRegisterOK.Location = New System.Drawing.Point(84, 151)
        Me.btnRegisterOK.Size = New System.Drawing.Size(74, 24)
        Me.btnRegisterOK.Text = "OK"
        '
        'txtRegistrationCode
        '
        Me.txtRegistrationCode.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtRegistrationCode.Location = New System.Drawing.Point(10, 111)
        Me.txtRegistrationCode.Size = New System.Drawing.Size(221, 22)
        Me.txtRegistrationCode.Text = "< Enter Registration code here >"
        '
        'lblSerial
        '
        Me.lblSerial.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblSerial.Location = New System.Drawing.Point(6, 46)
        Me.lblSerial.Size = New System.Drawing.Size(228, 21)
        Me.lblSerial.Text = "00000000"
        Me.lblSerial.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'timRandom
        '
        Me.timRandom.Interval = 1000
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.Add(Me.nowt)
        Me.ToolBar1.Buttons.Add(Me.mnuEraser)
        Me.ToolBar1.Buttons.Add(Me.mnuString)
        Me.ToolBar1.Buttons.Add(Me.mnuBOSFlag)
        Me.ToolBar1.Buttons.Add(Me.mnuViewMode)
        Me.ToolBar1.Buttons.Add(Me.mnuWizard)
        Me.ToolBar1.Buttons.Add(Me.mnuTHint)
        '
        'nowt
        '
        Me.nowt.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'mnuWizard
        '
        Me.mnuWizard.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'mnuTHint
        '
        Me.mnuTHint.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'picInfo
        '
        Me.picInfo.Size = New System.Drawing.Size(220, 32)
        '
        'picBigPause
        '
        Me.picBigPause.Location = New System.Drawing.Point(1, 1)
        Me.picBigPause.Size = New System.Drawing.Size(50, 50)
        Me.picBigPause.Visible = False
        '
        'timSnore
        '
        Me.timSnore.Interval = 50
        '
        'picNavigation
        '
        Me.picNavigation.Location = New System.Drawing.Point(225, 248)
        Me.picNavigation.Size = New System.Drawing.Size(14, 20)
        '
        'picNewKeypad
        '
        Me.picNewKeypad.Location = New System.Drawing.Point(3, 3)
        Me.picNewKeypad.Size = New System.Drawing.Size(80, 80)
        Me.picNewKeypad.Visible = False
        '
        'picViewMode
        '
        Me.picViewMode.Location = New System.Drawing.Point(134, 199)
        Me.picViewMode.Size = New System.Drawing.Size(20, 69)
        Me.picViewMode.Visible = False
        '
        'btnEnterOwnOk
        '
        Me.btnEnterOwnOk.Location = New System.Drawing.Point(188, 243)
        Me.btnEnterOwnOk.Size = New System.Drawing.Size(50, 20)
        Me.btnEnterOwnOk.Text = "OK"
        Me.btnEnterOwnOk.Visible = False
        '
        'btnEnterOwnCancel
        '
        Me.btnEnterOwnCancel.Location = New System.Drawing.Point(117, 243)
        Me.btnEnterOwnCancel.Text = "CANCEL"
        Me.btnEnterOwnCancel.Visible = False
        '
        'timHighlight
        '
        Me.timHighlight.Interval = 500
        '
        'fraInfo
        '
        Me.fraInfo.Controls.Add(Me.picInfo)
        Me.fraInfo.Location = New System.Drawing.Point(2, 242)
        Me.fraInfo.Size = New System.Drawing.Size(220, 20)
        '
        'timSolvedIt
        '
        Me.timSolvedIt.Interval = 1000
        '
        'trkBallOfString
        '
        Me.trkBallOfString.LargeChange = 1
        Me.trkBallOfString.Location = New System.Drawing.Point(0, 7)
        Me.trkBallOfString.Size = New System.Drawing.Size(240, 42)
        '
        'fraBallOfString
        '
        Me.fraBallOfString.Controls.Add(Me.fraHideBottomOfTracker)
        Me.fraBallOfString.Controls.Add(Me.picBallOfStringFlagDisplay)
        Me.fraBallOfString.Controls.Add(Me.trkBallOfString)
        Me.fraBallOfString.Location = New System.Drawing.Point(2, 238)
        Me.fraBallOfString.Size = New System.Drawing.Size(238, 36)
        Me.fraBallOfString.Visible = False
        '
        'fraHideBottomOfTracker
        '
        Me.fraHideBottomOfTracker.Location = New System.Drawing.Point(0, 29)
        Me.fraHideBottomOfTracker.Size = New System.Drawing.Size(240, 10)
        '
        'picBallOfStringFlagDisplay
        '
        Me.picBallOfStringFlagDisplay.Size = New System.Drawing.Size(240, 8)
        '
        'picFlagChoices
        '
        Me.picFlagChoices.Location = New System.Drawing.Point(113, 198)
        Me.picFlagChoices.Size = New System.Drawing.Size(20, 70)
        Me.picFlagChoices.Visible = False
        '
        'timBOSTrackChange
        '
        Me.timBOSTrackChange.Interval = 500
        '
        'complete
        '
        Me.complete.Location = New System.Drawing.Point(280, 48)
        Me.complete.Size = New System.Drawing.Size(84, 30)
        Me.complete.Text = "complete"
        Me.complete.Visible = False
        '
        'ListBox2
        '
        Me.ListBox2.Font = New System.Drawing.Font("Tahoma", 6.0!, System.Drawing.FontStyle.Regular)
        Me.ListBox2.Location = New System.Drawing.Point(258, 240)
        Me.ListBox2.Size = New System.Drawing.Size(26, 22)
        Me.ListBox2.Visible = False
        '
        'timFlashHint
        '
        Me.timFlashHint.Interval = 2000
        '
        'timTapAndHold
        '
        Me.timTapAndHold.Interval = 30
        '
        'picTapAndHold1
        '
        Me.picTapAndHold1.Location = New System.Drawing.Point(338, 164)
        Me.picTapAndHold1.Size = New System.Drawing.Size(7, 7)
        Me.picTapAndHold1.Visible = False
        '
        'picTapAndHold2
        '
        Me.picTapAndHold2.Location = New System.Drawing.Point(338, 178)
        Me.picTapAndHold2.Size = New System.Drawing.Size(7, 7)
        Me.picTapAndHold2.Visible = False
        '
        'picTapAndHold3
        '
        Me.picTapAndHold3.Location = New System.Drawing.Point(338, 192)
        Me.picTapAndHold3.Size = New System.Drawing.Size(7, 7)
        Me.picTapAndHold3.Visible = False
        '
        'picTapAndHold4
        '
        Me.picTapAndHold4.Location = New System.Drawing.Point(338, 208)
        Me.picTapAndHold4.Size = New System.Drawing.Size(7, 7)
        Me.picTapAndHold4.Visible = False
        '
        'picTapAndHold5
        '
        Me.picTapAndHold5.Location = New System.Drawing.Point(338, 222)
        Me.picTapAndHold5.Size = New System.Drawing.Size(7, 7)
        Me.picTapAndHold5.Visible = False
        '
        'picTapAndHold6
        '
        Me.picTapAndHold6.Location = New System.Drawing.Point(340, 240)
        Me.picTapAndHold6.Size = New System.Drawing.Size(7, 7)
        Me.picTapAndHold6.Visible = False
        '
        'picTapAndHold7
        '
        Me.picTapAndHold7.Location = New System.Drawing.Point(340, 260)
        Me.picTapAndHold7.Size = New System.Drawing.Size(7, 7)
        Me.picTapAndHold7.Visible = False
        '
        'picTapAndHold8
        '
        Me.picTapAndHold8.Location = New System.Drawing.Point(340, 278)
        Me.picTapAndHold8.Size = New System.Drawing.Size(7, 7)
        Me.picTapAndHold8.Visible = False
        '
        'SuDokuC
        '
        Me.ClientSize = New System.Drawing.Size(672, 344)
        Me.Controls.Add(Me.picTapAndHold8)
        Me.Controls.Add(Me.picTapAndHold7)
        Me.Controls.Add(Me.picTapAndHold6)
        Me.Controls.Add(Me.picTapAndHold5)
        Me.Controls.Add(Me.picTapAndHold4)
        Me.Controls.Add(Me.picTapAndHold3)
        Me.Controls.Add(Me.picTapAndHold2)
        Me.Controls.Add(Me.picTapAndHold1)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.complete)
        Me.Controls.Add(Me.fraBallOfString)
        Me.Controls.Add(Me.picFlagChoices)
        Me.Controls.Add(Me.picViewMode)
        Me.Controls.Add(Me.picNewKeypad)
        Me.Controls.Add(Me.btnEnterOwnCancel)
        Me.Controls.Add(Me.btnEnterOwnOk)
        Me.Controls.Add(Me.picBigPause)
        Me.Controls.Add(Me.fraRegister)
        Me.Controls.Add(Me.picSplash)
        Me.Controls.Add(Me.picSuDokuGrid)
        Me.Controls.Add(Me.picNavigation)
        Me.Controls.Add(Me.fraInfo)
        Me.Controls.Add(Me.ToolBar1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Menu = Me.MainMenu1
        Me.Text = "SuDoku³"

    End Sub

#End Region

End Class
