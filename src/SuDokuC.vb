Imports System.Data.SqlServerCe
Imports System.Runtime.InteropServices

Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields. Assigning a different object to one of
    ''' them detaches its handlers from the old object and attaches them to the new one, so
    ''' replacing a control at run time keeps its events wired.
    ''' </summary>
    Friend WithEvents mnuChangeColor6toOrange As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTimerShowsDays As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' MenuItem does not group items, so checking one of these four leaves the others' Checked
    ''' values as they were until code clears them; a click never changes Checked by itself.
    ''' </summary>
    Friend WithEvents mnuTapnHoldSuperFast As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTapnHoldFast As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTapnHoldMedium As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTapnHoldSlow As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A MainMenu appears on the form only once it is assigned to the form's Menu property, and its
    ''' top-level entries are the MenuItem objects in its MenuItems collection.
    ''' </summary>
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHintControlsSound As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAlwaysAsymmetrical As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSymANDAsym As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAlwaysSymmetrical As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents lblSerial As System.Windows.Forms.Label
    Friend WithEvents mnuChangeColor9toGrey As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor8toGrey As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor7toGrey As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor6toGrey As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor5toGrey As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor4toGrey As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor3toGrey As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor2toGrey As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor1toGrey As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor8toOrange As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor9toBlue As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor9toGreen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor9toYellow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor9toOrange As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor9toRed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor9 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor8toBlue As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor8toGreen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor8toYellow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor8toRed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor7toBlue As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor7toGreen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor7toYellow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor7toOrange As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor7toRed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor6toBlue As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor6toGreen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor6toYellow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor6toRed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor5toBlue As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor5toGreen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor5toYellow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor5toOrange As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor5toRed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor4toBlue As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor4toGreen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor4toYellow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor4toOrange As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor4toRed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor3toBlue As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor3toGreen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor3toYellow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor3toOrange As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor3toRed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor2toBlue As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor2toGreen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor2toYellow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor2toOrange As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor2toRed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor1toBlue As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor1toGreen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor1toYellow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor1toOrange As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeColor1toRed As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Each colour entry is its own field, so one handler can serve many of them only by naming
    ''' each after Handles, and it then tells them apart by its sender argument.
    ''' </summary>
    Friend WithEvents mnuChangeColor1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRequireConfimation As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Comparing a handler's sender with one of these eighteen clear items must use Is, since = on
    ''' Object values is a late-bound value comparison and not a test of identity.
    ''' </summary>
    Friend WithEvents mnuClearAllMemo9s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllMemo8s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllMemo7s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllMemo6s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllMemo5s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllMemo4s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllMemo3s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllMemo2s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllMemo1s As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllNumber9s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllNumber8s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllNumber7s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllNumber6s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllNumber5s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllNumber4s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllNumber3s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllNumber2s As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllNumber1s As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllUserEnteredNumbers As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' picTapAndHold1 to picTapAndHold8 are eight separate fields rather than an array, so code
    ''' that treats them as a set must name each one, either after Handles or by gathering them into
    ''' an array itself.
    ''' </summary>
    Friend WithEvents picTapAndHold8 As System.Windows.Forms.PictureBox
    Friend WithEvents picTapAndHold7 As System.Windows.Forms.PictureBox
    Friend WithEvents picTapAndHold6 As System.Windows.Forms.PictureBox
    Friend WithEvents picTapAndHold5 As System.Windows.Forms.PictureBox
    Friend WithEvents picTapAndHold4 As System.Windows.Forms.PictureBox
    Friend WithEvents picTapAndHold3 As System.Windows.Forms.PictureBox
    Friend WithEvents picTapAndHold2 As System.Windows.Forms.PictureBox
    Friend WithEvents picTapAndHold1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' System.Windows.Forms.Timer raises Tick on the UI thread, so Tick handlers can touch controls
    ''' directly. No tick is delivered while that thread is busy, and a long handler delays the next
    ''' one. This applies to every Timer field here.
    ''' </summary>
    Friend WithEvents timTapAndHold As System.Windows.Forms.Timer
    ''' <summary>
    ''' A Timer raises no Tick until Enabled is True or Start is called, and it then keeps firing
    ''' every Interval milliseconds, so a timer meant to fire once must turn itself off in its Tick
    ''' handler.
    ''' </summary>
    Friend WithEvents timFlashHint As System.Windows.Forms.Timer
    ''' <summary>
    ''' ListBox.SelectedIndex is -1 when nothing is selected, so reading Items at SelectedIndex
    ''' without checking it first raises ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents lblRegInstructions As System.Windows.Forms.Label
    Friend WithEvents lblRegInstructions2 As System.Windows.Forms.Label
    Friend WithEvents mnuBackgroundStyles As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNumberStyles As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMoreTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClear As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearAllPencilMarks As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearBlueEntries As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearGreenEntries As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearYellowEntries As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearOrangeEntries As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearRedEntries As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearDarkGreyEntries As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' ToolBarButton raises no Click event of its own. Presses on this button and the other
    ''' ToolBarButton fields arrive through the ButtonClick event of the ToolBar that holds them.
    ''' </summary>
    Friend WithEvents mnuWizard As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuResetStatistics As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyPadIsHeavy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOkAlwaysHidesKeypad As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAutohideKeypad As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeypadIsSticky As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeypadIsDragable As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveSuDokuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLoadSuDokuFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBacklightAlwaysOn As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuASMaster As System.Windows.Forms.MenuItem
    Friend WithEvents mnuASVeryHard As System.Windows.Forms.MenuItem
    Friend WithEvents mnuASHard As System.Windows.Forms.MenuItem
    Friend WithEvents mnuASMedium As System.Windows.Forms.MenuItem
    Friend WithEvents mnuASEasy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuASSimple As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAdvancedStats As System.Windows.Forms.MenuItem
    Friend WithEvents complete As System.Windows.Forms.Button
    ''' <summary>
    ''' Interval is an Integer count of milliseconds. Setting Enabled to False and back to True
    ''' restarts the countdown from the full Interval rather than resuming it.
    ''' </summary>
    Friend WithEvents timBOSTrackChange As System.Windows.Forms.Timer
    ''' <summary>
    ''' A Panel hides the area it covers only while it lies above the other control in the z-order;
    ''' BringToFront or the order in which the controls were added decides which one is drawn on
    ''' top.
    ''' </summary>
    Friend WithEvents fraHideBottomOfTracker As System.Windows.Forms.Panel
    Friend WithEvents picFlagChoices As System.Windows.Forms.PictureBox
    Friend WithEvents mnuBOSFlag As System.Windows.Forms.ToolBarButton
    Friend WithEvents picBallOfStringFlagDisplay As System.Windows.Forms.PictureBox
    Friend WithEvents fraBallOfString As System.Windows.Forms.Panel
    Friend WithEvents mnuString As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' TrackBar.Value must stay between Minimum and Maximum, and setting it outside that range
    ''' raises an exception. ValueChanged fires when code sets Value as well as when the user drags,
    ''' so its handler can also run during setup.
    ''' </summary>
    Friend WithEvents trkBallOfString As System.Windows.Forms.TrackBar
    Friend WithEvents mnuTapNHold As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A ContextMenu opens only when it is attached to a control's ContextMenu property or shown
    ''' with Show, and its entries live in its MenuItems collection, as a main menu's do.
    ''' </summary>
    Friend WithEvents cmContextMenu As System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' Setting Enabled to False on a Timer does not cancel a Tick handler that is already running;
    ''' it only stops later ticks.
    ''' </summary>
    Friend WithEvents timSolvedIt As System.Windows.Forms.Timer
    Friend WithEvents fraInfo As System.Windows.Forms.Panel
    Friend WithEvents picNewKeypad As System.Windows.Forms.PictureBox
    Friend WithEvents timHighlight As System.Windows.Forms.Timer
    Friend WithEvents btnEnterOwnCancel As System.Windows.Forms.Button
    Friend WithEvents btnEnterOwnOk As System.Windows.Forms.Button
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents picViewMode As System.Windows.Forms.PictureBox
    Friend WithEvents mnuColorCodeGameScore As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHard As System.Windows.Forms.MenuItem
    Friend WithEvents mnuVeryHard As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSimple As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpMain As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExitSudoku As System.Windows.Forms.MenuItem
    Friend WithEvents picNavigation As System.Windows.Forms.PictureBox
    Friend WithEvents mnuUndoSound As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGridClickSound As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCloseSound As System.Windows.Forms.MenuItem
    Friend WithEvents mnuStartupSound As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSoundsGeneral As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSuDokuMaster As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMedium As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEasy As System.Windows.Forms.MenuItem
    Friend WithEvents timSnore As System.Windows.Forms.Timer
    Friend WithEvents picBigPause As System.Windows.Forms.PictureBox
    Friend WithEvents mnuShowScoreAndRating As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNEW As System.Windows.Forms.MenuItem
    Friend WithEvents picInfo As System.Windows.Forms.PictureBox
    Friend WithEvents mnuShowTimer As System.Windows.Forms.MenuItem
    Friend WithEvents nowt As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuTHint As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuSoundsOnOrOff As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewMode As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuEraser As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' ButtonClick passes the pressed button in e.Button, so finding which one was pressed means
    ''' comparing that object with Is against the ToolBarButton fields. Each button's ImageIndex
    ''' points into the ToolBar's ImageList.
    ''' </summary>
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    ''' <summary>
    ''' Every image in an ImageList is kept at the list's single ImageSize, so a picture of another
    ''' size is scaled when it is added.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents timRandom As System.Windows.Forms.Timer
    Friend WithEvents btnRegisterOK As System.Windows.Forms.Button
    Friend WithEvents txtRegistrationCode As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Setting Visible to False on a Panel hides every control placed inside it, and those controls
    ''' appear again with the panel without their own settings being touched.
    ''' </summary>
    Friend WithEvents fraRegister As System.Windows.Forms.Panel
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents picSplash As System.Windows.Forms.PictureBox
    Friend WithEvents mnuOtherTitles As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRegister As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCredits As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Drawing into a Bitmap that a PictureBox already shows does not repaint the control.
    ''' Invalidate or Refresh is needed before the change appears on screen.
    ''' </summary>
    Friend WithEvents picSuDokuGrid As System.Windows.Forms.PictureBox
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem

    ''form global variables
    Dim keycodeisdown As String
    ''' <summary>
    ''' Dim at class level declares a Private field, so these variables can be reached only from
    ''' inside SuDokuC, including its other partial files.
    ''' </summary>
    Dim ReOpenOptions As Boolean

    ''form global constants
    Public Const RADConv As Double = 0.01745

    ''' <summary>
    ''' Boolean fields start as False and Integer fields as 0 until they are assigned, so every flag
    ''' and counter below begins off or at zero when the form is created.
    ''' </summary>
    Dim AutoWidth As Boolean
    ''' <summary>
    ''' Arrays declared with empty bounds are Nothing until ReDim gives them a size, and indexing
    ''' one before that raises NullReferenceException. This holds for every unsized array field in
    ''' this class.
    ''' </summary>
    Dim SuDokuFlashes() As Flash
    Dim SudoKuFlashCounter As Integer
    Dim SudoKuFlashMax As Integer
    Dim SudoKuFlashDeclareCounter As Integer
    Dim SudoKuFlashItemCounter As Integer
    Dim SudoKuRedBkDisplayed As Boolean
    Dim SudoKuStringFlashing As Boolean
    ''' <summary>
    ''' GridLineColor is an Integer, while GridColor is a Color. A colour kept as an Integer becomes
    ''' a Color only through a conversion such as Color.FromArgb.
    ''' </summary>
    Dim GridLineColor As Integer
    Dim NoBalloons As Boolean
    Dim AskForPause As Boolean
    ''' <summary>
    ''' A VB Collection is 1-based: the first entry is Item(1), and Item(0) raises an error.
    ''' </summary>
    Dim TrackingHistory As Collection
    ''NEW : BoS - Ball-of-String notation  ' - Flags on the SuDoku Grid
    Dim TrackingString As String
    ''' <summary>
    ''' Upper bounds in VB arrays are inclusive: ReDim GridFlags(8, 8) makes 9 by 9 = 81 elements,
    ''' and a ReDim without Preserve resets every element to False.
    ''' </summary>
    Dim GridFlags(,) As Boolean
    Dim GridUserFlags(,,) As Boolean
    ''' <summary>
    ''' ReDim Preserve may change only the last dimension of a multidimensional array, and changing
    ''' any other bound raises an error. With four dimensions, ReDim GridUserFlags99(8, 8, 8, 8)
    ''' holds 9^4 = 6561 Booleans.
    ''' </summary>
    Dim GridUserFlags99(,,,) As Boolean
    Dim EditBoS As Boolean
    'NEW: Editing the flags allocated on the flag chooser
    Dim EditBoSFlagChoice As Boolean
    ''High Resolution Flag variables
    Dim HiEndFlag As Bitmap
    Dim MainSetting As Bitmap
    Dim HiEndFlag2 As Bitmap
    Dim HiEndFlag3 As Bitmap
    Dim HiViewed3 As Bitmap
    Dim HiViewed2 As Bitmap
    Dim HiViewed1 As Bitmap
    ''' <summary>
    ''' tPerUnit is an Integer, so tPerUnit * n is Integer arithmetic. It raises OverflowException
    ''' once n exceeds 7158278, because 300 * 7158279 = 2147483700 is above Integer.MaxValue.
    ''' </summary>
    Const tPerUnit As Integer = 300
    Dim diamond() As Integer
    ''' <summary>
    ''' SolidBrush.Color can be changed on an existing brush, so one brush can paint several colours
    ''' without a new object being created for each.
    ''' </summary>
    Dim bRush As SolidBrush
    Dim lPart As Integer
    Dim gPen As Drawing.Pen
    Dim Scrape As Boolean
    ''' <summary>
    ''' Color is a structure, so assigning RetotPenColor copies the value. A Pen built from it keeps
    ''' its own colour and is unaffected by later changes to this field.
    ''' </summary>
    Dim RetotPenColor As Color
    Dim RetotPenWidth As Integer
    ''' <summary>
    ''' ImageAttributes affects drawing only when it is passed to a DrawImage overload that accepts
    ''' it; SetColorKey then makes pixels inside the key range transparent.
    ''' </summary>
    Dim FlagAttributes As Imaging.ImageAttributes
    Dim deltaALL As Integer
    Dim FlagCount As Integer
    Dim bFlagstorage() As Boolean
    ''' <summary>
    ''' Handles clauses cannot bind to array elements, so MenuItem objects held in these arrays get
    ''' Click handlers only through AddHandler. They appear in a menu only after being added to a
    ''' parent's MenuItems collection.
    ''' </summary>
    Dim mnuOtherTitlesItems() As MenuItem
    Dim mnuBackGroundStylesItems() As MenuItem
    Dim mnuNumberStylesItems() As MenuItem
    Dim ModeItems() As MenuItem
    Dim MenuItems() As MenuItem
    ''' <summary>
    ''' BoSPen is a Bitmap, unlike BoSPen1 to BoSPen3, which are Pen objects, so it is drawn with
    ''' DrawImage rather than passed to line-drawing calls.
    ''' </summary>
    Dim BoSPen As Bitmap
    Dim BoSColorInternalNumber As Integer
    Dim Backbrush As SolidBrush
    Dim bgBrushColor As SolidBrush
    Dim ManualBackground As String
    Dim TapNhold As Boolean
    Dim TrackingStringChanged As Boolean
    Dim DesiredSuDokuLevel As Integer
    Dim Sound2Play As String
    Dim UserSelectedGameLevel As Boolean
    Dim StartSound As String
    Dim CloseSound As String
    Dim SoundOnStartup As Boolean
    ''' <summary>
    ''' Difficulty, Symmetrical, OKHidesKeyPad, Autohide, HeavyKeypad and ConfirmOnException hold
    ''' settings as String rather than Boolean. Under Option Compare Binary, the project default, =
    ''' compares text case-sensitively, so "True" and "true" differ.
    ''' </summary>
    Dim Difficulty As String
    Dim Symmetrical As String
    Dim bgWhite As SolidBrush   ''To the help and about screens
    ''' <summary>
    ''' A Font cannot be changed after it is created. A different size or style means building a new
    ''' Font, and the replaced one then needs disposing to free its handle at once.
    ''' </summary>
    Dim AltFont As System.Drawing.Font
    Dim bgBlack As SolidBrush   ''To the help and about screens
    ''' <summary>
    ''' A SqlCeConnection must be opened before any command runs on it and, like other ADO.NET
    ''' connections, is not safe to share across threads. Close or Dispose releases its hold on the
    ''' database file.
    ''' </summary>
    Dim SuDokuConnection As SqlCeConnection
    Dim ShadowThickness As Integer
    ''' <summary>
    ''' Assembly.GetManifestResourceStream returns Nothing rather than raising an error when no
    ''' embedded resource has the given name, and the name match is case-sensitive.
    ''' </summary>
    Dim Asm As System.Reflection.Assembly
    Dim ImageStream As System.IO.Stream
    Dim ImageString As String 'holds the image stream information.
    Dim ImageString32 As String 'holds the image stream information.
    Dim FontColor As SolidBrush
    Dim BoSPen1 As Pen
    Dim FontHightlightColor As SolidBrush
    Dim PicturePause As Bitmap
    Dim PictureLeft As Bitmap
    Dim PictureRight As Bitmap
    Dim leftright() As Bitmap
    Dim NumberWord1 As String
    Dim NumberWord2 As String
    Dim FontHighlightColor2 As SolidBrush
    Dim FontHighlightColor1 As SolidBrush
    Dim FontDarkGreyColor As SolidBrush
    Dim FontGreyColor As SolidBrush
    Dim FontHintColor As SolidBrush
    Dim FontYellowColor As SolidBrush
    Dim BoSPen2 As Pen
    Dim BoSPen3 As Pen
    Dim Timertxt As String
    Dim HTMLColorCode As String
    Dim AltFontSaveString As String
    Dim Backtitle As String
    Dim GridPen As Pen
    ''' <summary>
    ''' The five TimeLevel constants rise strictly, from 5000 through 40000, 160000 and 640000 to
    ''' 2000000. Comparing a value against them from the lowest up therefore finds the first level
    ''' it stays below.
    ''' </summary>
    Const TimeLevel1 As Double = 5000
    Const TimeLevel2 As Double = 40000
    Const TimeLevel3 As Double = 160000
    Const TimeLevel4 As Double = 640000
    Const TimeLevel5 As Double = 2000000
    ''' <summary>
    ''' Converting a Double such as Secs, Mins or Hours to Integer, with CInt or by assignment,
    ''' rounds to the nearest even number at .5: 2.5 gives 2 and 3.5 gives 4, while Fix and Int
    ''' truncate instead.
    ''' </summary>
    Dim Secs As Double
    Dim LastDayValue As Integer
    ''' <summary>
    ''' When a count of days comes from a TimeSpan, Days gives only whole days and Hours only the 0
    ''' to 23 remainder, whereas TotalHours includes the days: a 26-hour span has Days 1, Hours 2
    ''' and TotalHours 26.
    ''' </summary>
    Dim Days As Integer
    Dim TimeInLastMinutePart As Double
    Dim NewBackGround As String  ' Changes the BackGround Image
    Dim DayNo As Integer
    Dim CurrentDayEntries As Integer
    Dim TimeInLastHourPart As Double
    Dim CurrentDayErasures As Integer
    ''' <summary>
    ''' Graphics, Bitmap, Pen and SolidBrush objects wrap native GDI resources. When one of these
    ''' fields is replaced, disposing the old object first frees its handle at once. Otherwise the
    ''' handle is held until garbage collection finalizes the object.
    ''' </summary>
    Dim GridGraphics As Graphics
    ''' <summary>
    ''' A Graphics made by Graphics.FromImage draws straight into that one Bitmap. After a bitmap
    ''' here is replaced, a Graphics tied to the old one keeps drawing into the old image.
    ''' </summary>
    Dim GridBitmap As Bitmap
    Dim GridBackBitmap As Bitmap
    Dim KeypadGraphics As Graphics
    Dim KeypadBitmap As Bitmap
    Dim KeypadBackBitmap As Bitmap
    Dim XX As Integer
    Dim YY As Integer
    Dim Xp As Integer
    Dim Yp As Integer
    Dim Sk As Integer
    Dim SO1 As Bitmap
    Dim SO2 As Bitmap
    Dim SO3 As Bitmap
    Dim SO4 As Bitmap
    Dim OldX As Integer
    Dim OldY As Integer
    Dim Phase As Integer
    Dim NextHiEndFlag As Bitmap
    Dim NextHiViewed As Bitmap
    ''' <summary>
    ''' Disposing a two-dimensional Bitmap array such as NumberImages or MemoImages means disposing
    ''' each element; setting the array to Nothing releases only the array itself.
    ''' </summary>
    Dim NumberImages(,) As Bitmap
    Dim MemoImages(,) As Bitmap
    Dim HiEndFlag120 As Bitmap
    Dim HiViewed120 As Bitmap
    Dim Mins As Double
    Dim Hours As Double
    ''' <summary>
    ''' An unassigned DateTime field holds DateTime.MinValue. A span measured from StartTime,
    ''' PauseTime or LastEntryTime before it is set therefore comes out enormous rather than zero.
    ''' </summary>
    Dim StartTime As DateTime
    Dim PauseTime As DateTime
    Dim LastEntryTime As DateTime
    ''' <summary>
    ''' Integer arithmetic is checked in VB, so incrementing a counter past 2147483647 raises
    ''' OverflowException instead of wrapping round to a negative number.
    ''' </summary>
    Dim TotalNumbersEntered As Integer
    Dim IcorrecEntriesInLast1000 As Integer
    Dim RatingOfSuDokuNow As Integer
    Dim PopulationList As String
    Dim DifficultyInternal As String
    Dim DesiredPenaltyTime As String
    Dim DesiredNumberStyle As String
    Dim FontSFS As String
    Dim UserMode As Integer
    Dim DataYesNo As Integer
    Dim Linkline As Integer
    Dim LastCell As String
    Dim UndoLastCell As String
    Dim ReturnedUndoString As String
    Dim XXX As Integer
    Dim YYY As Integer
    Dim XXXNew As Integer
    Dim YYYNew As Integer
    Dim OKHidesKeyPad As String
    Dim BoldDrawFont As System.Drawing.Font
    Dim Pausing As Boolean
    ''' <summary>
    ''' Multiplying an Integer by this Double gives a Double, and storing the product back in an
    ''' Integer such as IncorrectEntryPenalty rounds to even at .5: 7 * 1.5 = 10.5 becomes 10.
    ''' </summary>
    Dim PenaltyTimeMultiplierInternal As Double
    Dim IncorrectEntryPenalty As Integer
    Dim DefaultIncorrectEntryPenalty As Integer
    Dim TotalShowAdvancedStats As Integer
    Dim TotalCellsCompostedOfThis9 As Integer
    Dim ShowAdvancedStats() As Integer
    Dim TimerContrast As Integer
    Dim PauseGraphics As Graphics
    Dim PauseImage As Bitmap
    Dim HighlightInfo As Hig
    Dim HintForm As HintF
    ''' <summary>
    ''' Hi, Hf and Vn are the indexes 0 to OrientCount - 1. Adding another index constant means
    ''' raising OrientCount to match.
    ''' </summary>
    Const OrientCount As Integer = 3
    Const Hi As Integer = 0
    Const Hf As Integer = 1
    Const Vn As Integer = 2
    Dim Through As Boolean
    Dim X1 As Integer
    Dim Y1 As Integer
    Dim X2 As Integer
    Dim Y2 As Integer
    Dim X3 As Integer
    Dim Y3 As Integer
    Dim LinkPen1 As Pen
    Dim LinkPen2 As Pen
    Dim LinkPen3 As Pen
    Dim WhiteSpaceCoverColor As SolidBrush
    ''' <summary>
    ''' Each element of these six arrays is Nothing until a Bitmap is stored in it, and DrawImage
    ''' raises ArgumentNullException when it is given Nothing.
    ''' </summary>
    Dim BlueNumbers(,) As Bitmap
    Dim GreenNumbers(,) As Bitmap
    Dim YellowNumbers(,) As Bitmap
    Dim OrangeNumbers(,) As Bitmap
    Dim RedNumbers(,) As Bitmap
    Dim GreyNumbers(,) As Bitmap
    ''' <summary>
    ''' One ImageAttributes object can be passed to many DrawImage calls, and changing its colour
    ''' key later affects every draw that uses it afterwards.
    ''' </summary>
    Dim BackGroundImageAttr As Imaging.ImageAttributes
    Dim TransparentImageAttr As Imaging.ImageAttributes
    Dim TrackerPicture As Bitmap
    Dim PopulatedByBoS As Boolean
    ''' <summary>
    ''' A two-dimensional SolidBrush array lets each cell keep its own brush. ReDim CellBrushes(8,
    ''' 8) gives 81 slots, all Nothing until brushes are created for them.
    ''' </summary>
    Dim CellBrushes(,) As SolidBrush
    ''' <summary>
    ''' ArrayList is 0-based, unlike TrackingHistory: the first entry of each list is index 0 and
    ''' the last is Count - 1.
    ''' </summary>
    Dim UndoLists() As ArrayList
    Dim UndoItems() As Und
    ''' <summary>
    ''' When a time between entries comes from subtracting one DateTime from another, the result is
    ''' a TimeSpan whose TotalSeconds is a Double, so a gap of 1.5 seconds adds 1.5 here rather than
    ''' 1.
    ''' </summary>
    Dim TotalTimeBetweenEntries As Double
    Dim complain As Boolean
    Dim CellX As Integer
    Dim CellY As Integer
    Dim CellSize As Integer
    Dim GridLeft As Integer
    Dim GridTop As Integer
    Dim StepTime As Double
    Dim StepInterval As Integer
    Dim WizardTimes As Integer
    Dim gridpage As Integer
    Dim ginpage As Integer
    Dim sw As Integer
    Dim WithoutNavigationButtons As Boolean
    ''' <summary>
    ''' LastSender holds a reference, so the object it names cannot be garbage-collected while it is
    ''' stored here; testing it against a control needs Is.
    ''' </summary>
    Dim LastSender As Object
    Dim UsersName As String
    Dim FontStyles() As String
    Dim RegistrationCode As String
    Dim Question As String
    Dim InfoString As String
    Dim NotBoldDrawFont As System.Drawing.Font
    Dim KeypadIsHidden As Boolean
    Dim ThinGridPen As Pen
    Dim ThickGridPen As Pen
    Dim HighlightPen As Pen
    Dim CursorPen As Pen
    Dim FlagPen As Pen
    Dim StringPen As Pen
    Dim EraserPen As Pen
    Dim Penwidth As Integer
    Dim RedPen As Pen
    Dim GreenPen As Pen
    ''' <summary>
    ''' A Color field such as FlagColor or GridColor that is never assigned equals Color.Empty,
    ''' whose IsEmpty property is True.
    ''' </summary>
    Dim FlagColor As Color
    Dim GridColor As Color
    Dim Autohide As String
    Dim HeavyKeypad As String
    Dim ConfirmOnException As String
    ''' <summary>
    ''' NumberColor1 to NumberColor8 are eight separate Color fields rather than an array, so
    ''' choosing one by number means selecting among the names in code, for instance with Select
    ''' Case.
    ''' </summary>
    Dim NumberColor1 As Color
    Dim NumberColor2 As Color
    Dim NumberColor3 As Color
    Dim NumberColor4 As Color
    Dim NumberColor5 As Color
    Dim NumberColor6 As Color
    Dim NumberColor7 As Color
    Dim NumberColor8 As Color
    Dim StatTitleInfo As String
    Dim pw1 As Integer
    Dim ph1 As Integer
    ''' <summary>
    ''' / always yields a Double in VB, while \ is integer division. So 25 / 2 = 12.5 rounds to 12
    ''' when stored here and 27 / 2 = 13.5 rounds to 14, whereas 25 \ 2 and 27 \ 2 truncate to 12
    ''' and 13.
    ''' </summary>
    Dim iFlagHalf As Integer
    Dim Flag As Bitmap
    Dim Flag2 As Bitmap
    Dim Flag3 As Bitmap
    Dim FlagGraphics As Graphics
    Dim InfoGraphics As Graphics
    Dim info As Bitmap
    Dim AltFontCode As Integer
    Dim FontOrangeColor As SolidBrush
    Dim FontRedColor As SolidBrush
    Dim FontYellowColor2 As SolidBrush
    Dim BackGroundColor As SolidBrush
    Dim DisplayColorx As SolidBrush
    Dim TotalBackGroundColoursFromDatabase As Integer
    Dim BorderPen As Pen
    Dim Resuming As Boolean
    Dim SplashScreenLanguageCode As Integer
    Dim result As Integer
    Dim Tips() As String
    Dim BOSTitles() As String
    Dim PenaltyTimeOptions() As String
    Dim VersusTitle As String
    Dim MiscVariable As Integer
    Dim Activity As String  ''For the Tracker
    Dim MinsinThisActivity As String
    Dim LastOpenWindow As String
    Dim PathFileName As String
    Dim iDebug As Integer
    Dim SupressReport As Boolean
    Dim BackIn As Boolean
    ''' <summary>
    ''' A Const value is copied into each place it is used at compile time, so changing MaxUndo
    ''' needs a rebuild. As a class-level Const it is Private, so every use is inside this class.
    ''' </summary>
    Const MaxUndo As Integer = 50
    ''' <summary>
    ''' Integer fields start at 0, which is also the first index of a VB array, so before their
    ''' first assignment these row, column and number fields name index 0.
    ''' </summary>
    Dim SelectedRow As Integer
    Dim SelectedCol As Integer
    Dim SelectedNumber As Integer
    Dim SelectedBox As Integer
    Dim HighlightRow As Integer
    Dim HighlightCol As Integer
    Dim HighlightNumber As Integer
    Dim HintRow As Integer
    Dim HintCol As Integer
    Dim HintNumber As Integer
    ''' <summary>
    ''' When these four values are passed to New Rectangle(left, top, width, height), Right is left
    ''' + width and Contains excludes the right and bottom edges: with KeypadLeft 10 and KeypadWidth
    ''' 100, X = 110 lies outside.
    ''' </summary>
    Dim KeypadLeft As Integer
    Dim KeypadTop As Integer
    Dim KeypadWidth As Integer
    Dim KeypadHeight As Integer
    ''' <summary>
    ''' Assigning one array variable to another makes both names refer to the same array.
    ''' StringLinksSave and BakLinkLine keep an independent snapshot only when filled by Clone or by
    ''' copying element by element.
    ''' </summary>
    Dim StringLinks(,,) As String
    Dim StringLinksSave(,,) As String
    ''' <summary>
    ''' ReDim BOSScratchList(n) creates n + 1 elements with UBound n, so a last index of n names the
    ''' final slot, while n + 1 lies past the end.
    ''' </summary>
    Dim BOSScratchListLastIndex As Integer
    Dim TotalNumberOFFlashes As Integer
    ''' <summary>
    ''' ReDim SuDokuGrid(8, 8) makes a 9 by 9 grid of 81 Integers, all 0, and GetUpperBound(0) and
    ''' GetUpperBound(1) then both return 8.
    ''' </summary>
    Dim SuDokuGrid(,) As Integer
    Dim flagTotalShowAdvancedStats As Integer
    Dim SudokuLevelCount As Integer
    Dim CellsCompostedOfThis9() As String
    Dim BOSScratchList() As String
    Dim OtherTitleFiles() As String
    Dim Flashes() As Integer
    Dim FlashIndex As Integer
    Dim MasterLinks(,,) As String
    Dim MakingsALinkLine(,) As String
    Dim BakLinkLine(,) As String
    Dim ScratchLinkLine(,) As String
    ''' <summary>
    ''' Each digit sits at the position equal to its value: InStr(AllDigits, "5") returns 5, and
    ''' Mid(AllDigits, 7, 1) is "7".
    ''' </summary>
    Const AllDigits As String = "123456789"
    Dim sStringXX As String
    Dim sStringYY As String
    Dim sStringXXNew As String
    Dim sStringYYNew As String
    ''' <summary>
    ''' sStringTotLength is a String, so arithmetic on it needs a conversion. Val("12") and
    ''' CInt("12") both give 12, but CInt of text that is not a number raises InvalidCastException,
    ''' while Val stops reading at the first non-numeric character.
    ''' </summary>
    Dim sStringTotLength As String
    Dim sStringColor As String
    Dim iRequiredStringLength As Integer
    ''' <summary>
    ''' Dividing Doubles by zero raises no error: 5.0 / 0 gives Infinity and 0.0 / 0 gives NaN. NaN
    ''' is unequal even to itself, so a score holding it fails every &gt; and &lt; test.
    ''' </summary>
    Dim GameScore As Double
    Dim BestScore As Double
    Dim AverageScore As Double
    Dim SuDokuStatText As String
    Dim IsCurrentlyHidden As Boolean
    Dim ConnStr As String
    Dim SoundDirectory As String
    Dim ResourcePath As String
    Dim DataRoot As String
    Dim tmpstr As String
    ''' <summary>
    ''' ConfirmBeforeDelete is a Boolean, unlike ConfirmOnException, which is a String, so the two
    ''' are tested in different ways: one directly as a condition, the other by comparing text.
    ''' </summary>
    Dim ConfirmBeforeDelete As Boolean
    Dim ProgramSettings As ProgramFlags
    Dim HigherLevel As High

End Class
