' Declares the application's main window as a Windows Forms form, with its startup routine and the
' drawing state each instance keeps. Main builds one form and hands it to Application.Run, which
' runs the message loop until that form closes. Construction runs the base form constructor first,
' then every field initializer below, then InitializeComponent. As a result, all brushes, pens,
' fonts and empty arrays exist before designer setup begins.
Imports System.Reflection

Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared so the runtime can call it without an instance, and it returns only after the form
    ''' has been closed.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(New SuDokuC())
    End Sub

#Region "Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "Global Variables & Constants"
    ''' <summary>
    ''' VB array sizes are upper bounds, so (9) gives ten elements, indices 0 through 9, and the
    ''' same rule sizes every array below.
    ''' </summary>
    Dim AR() As Integer = New Integer(9) {}
    Dim Backdrop As New SolidBrush(Color.White)
    Dim BR_Pen As New Pen(Color.White)
    ''' <summary>
    ''' Upper bound 60 gives 61 slots, and each of the four sets below gets 31; every slot is
    ''' Nothing until assigned.
    ''' </summary>
    Dim MenuSetMain() As MenuItem = New MenuItem(60) {}
    Dim MenuSet1() As MenuItem = New MenuItem(30) {}
    Dim MenuSet2() As MenuItem = New MenuItem(30) {}
    Dim MenuSet3() As MenuItem = New MenuItem(30) {}
    Dim MenuSet4() As MenuItem = New MenuItem(30) {}
    Dim Background As New SolidBrush(Color.White)
    Dim Background2 As New SolidBrush(Color.White)
    Dim strA As String = "a"
    Dim BacklightControl As New Backlight
    Dim strU As String = "u"
    Dim strEquals As String = "="
    Dim strSpace As String = " "
    Dim strS As String = "s"
    Dim strT As String = "t"
    ''' <summary>
    ''' Mid gray, 170 on each channel.
    ''' </summary>
    Dim dimensions As New SolidBrush(Color.FromArgb(170, 170, 170))
    Dim diarychar As New Font("Tahoma", 9, FontStyle.Bold)
    Dim diarybackground As New SolidBrush(Color.Black)
    ''' <summary>
    ''' Captured once per form instance; GetExecutingAssembly returns the assembly that contains
    ''' this class.
    ''' </summary>
    Dim ExecutingAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
    Dim strE As String = "e"
    Dim strH As String = "h"
    Dim Background3 As New SolidBrush(Color.White)
    Dim R_Pen As New Pen(Color.White)
    Dim dh_Real As New SolidBrush(Color.Gray)
    ''' <summary>
    ''' Four slots, indices 0 to 3, all Nothing until filled.
    ''' </summary>
    Dim J_Bitmap(3) As Bitmap
    Dim strF As String = "f"
    Dim strG As String = "g"
    ''' <summary>
    ''' Each channel passes through Byte before Integer, so a constant outside 0 to 255 fails to
    ''' compile; this one yields red 215, 0, 0.
    ''' </summary>
    Dim draw_red As New SolidBrush(Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)))
    Dim draw_green As New SolidBrush(Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(0, Byte), Integer)))
    Dim draw_gold As New SolidBrush(Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(0, Byte), Integer)))
    Dim draw_black As New SolidBrush(Color.Black)
    Dim draw_second As New SolidBrush(Color.Black)
    ''' <summary>
    ''' Despite their names, this brush and the two pens below share one gray, 100 on each channel.
    ''' </summary>
    Dim draw_wagnon As New SolidBrush(Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer)))
    Dim draw_blueish As New Pen(Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer)))
    Dim draw_bluer As New Pen(Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer), CType(CType(100, Byte), Integer)))
    Dim strN As String = "n"
    Dim strO As String = "o"
    Dim strP As String = "p"
    Dim strQ As String = "q"
    Dim draw_MidPen As New Pen(Color.Black)
    Dim GridArray As Integer = 1
    Dim SubGridCount As Integer = 1
    ''' <summary>
    ''' Bounds (9, 6) give a 10 by 7 grid of 70 slots, and the halo grid below has the same shape.
    ''' </summary>
    Dim m_SubGridBitmap As Bitmap(,) = New Bitmap(9, 6) {}
    Dim m_SubGridHalo As Bitmap(,) = New Bitmap(9, 6) {}
    Dim m_SubGridValue As Integer = 1
    Dim strV As String = "v"
    Dim strJ As String = "j"
    Dim strK As String = "k"
    Dim strL As String = "l"
    Dim Lefty_Font As New Font("Times New Roman", 14, FontStyle.Bold)
    Dim ScoreValues(2) As Integer
    Dim jq_Timer As Boolean = True
    Dim ea_aboutMouseDownCode As Integer = 0
    Dim eZ_Pencil As Pen = New Pen(Color.Black)
    Dim fa_Pencil As Pen = New Pen(Color.LightGray)
    ''' <summary>
    ''' Green 141, 217, 67 for lines, paired with the pale green 237, 249, 225 brush below.
    ''' </summary>
    Dim ev_Pencil As Pen = New Pen(Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(67, Byte), Integer)))
    Dim eu_Pencil As SolidBrush = New SolidBrush(Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(225, Byte), Integer)))
    ''' <summary>
    ''' Bounds (6, 8) give 7 by 9 = 63 slots and (8, 1) give 9 by 2 = 18; the Next, View and Type
    ''' pairs all repeat these two shapes.
    ''' </summary>
    Dim fa_EightsNineNextMode As Bitmap(,) = New Bitmap(6, 8) {}
    Dim fb_SevensNineNextMode As Bitmap(,) = New Bitmap(8, 1) {}
    Dim fa_EightsNineViewMode As Bitmap(,) = New Bitmap(6, 8) {}
    Dim fb_SevensNineViewMode As Bitmap(,) = New Bitmap(8, 1) {}
    Dim fa_EightsNineType As Bitmap(,) = New Bitmap(6, 8) {}
    Dim fb_SevensNineType As Bitmap(,) = New Bitmap(8, 1) {}
    Dim fc_ImageAttributes As New Imaging.ImageAttributes
    Dim FF_ImageAttributes As New Imaging.ImageAttributes
    Dim fo_force As Boolean = False
    ''' <summary>
    ''' A 3 by 3 grid of brush slots, nine in all, empty until assigned.
    ''' </summary>
    Dim fs_ColorIndex As SolidBrush(,) = New SolidBrush(2, 2) {}
    Dim fx_HintCount As Integer = 8
    Dim gx_Check As Integer = 1
    Dim gY_Check As Integer = 1
    Dim gz_Check As Integer = 1
    Dim ha_Check As Integer = 1
    Dim hc_Check As Integer = 1
    Dim strB As String = "b"
    Dim strC As String = "c"
    Dim strD As String = "d"
    Dim FlatNumberFont As Font = New Font("Times New Roman", 12, FontStyle.Regular)
    ''' <summary>
    ''' Five of these pens share red 225, 0, 0, while wv_Pen is magenta 255, 0, 255 and wl_Pen is
    ''' black.
    ''' </summary>
    Dim wt_Pen As Pen = New Pen(Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)))
    Dim wv_Pen As Pen = New Pen(Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer)))
    Dim wl_Pen As Pen = New Pen(Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)))
    Dim wz_Pen As Pen = New Pen(Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)))
    Dim wl_Pen1 As Pen = New Pen(Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)))
    Dim wr_Pen As Pen = New Pen(Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)))
    Dim wo_Pen As Pen = New Pen(Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)))
    Dim jj_ImageGame As Integer = 1
    Dim Blue_Pen As New Pen(Color.Blue)
    Dim LightSteelBlue_Pen As New Pen(Color.LightSteelBlue)
    Dim strI As String = "i"
    Dim strM As String = "m"
    Dim strR As String = "r"
    Dim strUpperC As String = "C"
    Dim LevelSetting As Integer = 7
    Dim Yellow_Brush As New SolidBrush(Color.Yellow)
    Dim Yellow_Brush2 As New SolidBrush(Color.Yellow)
    Dim Black_Brush As New SolidBrush(Color.Black)
    Dim LightGray_Brush As New SolidBrush(Color.LightGray)
    Dim Gray_Brush As New SolidBrush(Color.Gray)
    Dim j_Keypad As Integer = 4
    Dim m_Pen As New Pen(Color.Gray)
    Dim strUpperJ As String = "J"
    Dim StepSize As Integer = 2
    Dim StartIndex As Integer = 0
    ''' <summary>
    ''' 81 equals GridSize squared, 9 times 9, but the two fields are set separately, so changing
    ''' one does not update the other.
    ''' </summary>
    Dim CellCount As Integer = 81
    Dim strUpperW As String = "W"
    Dim GridSize As Integer = 9
    Dim strUpperP As String = "P"
    Dim strW As String = "w"
    Dim strX As String = "x"
    Dim strY As String = "y"
    Dim strZ As String = "z"
    Dim strUpperZ As String = "Z"
#End Region
End Class
