' The types SuDokuC's partial class files use, with the members those files call.
Imports System.IO

''' <summary>The program's options, one object under several names (ProgramSettings, ProgFlags, …).</summary>
Public Class ProgramFlags
    Public DeactivateCausedByMessageBox, GameFinishedSuDokuComplete, GridNeedsARefresh, GridClickSoundOn As Boolean
    Public TapAndHoldOn, KeypadIsSticky, UsedAHintInThisGame, DisablePicInfoExceptForTimerButton As Boolean
    Public ShowScore, TimerIsStopped, HintControlsSoundOn, UndoSoundOn, AutocompleteCandidates As Boolean
    Public ShowLandscapeWarning, TimerShowsDays, EditCandidateMode As Boolean
    Public ClearRequiresConfirmation As Boolean = True
    Public ShowTimer As Boolean = True
    Public GamesCompleted0, GamesCompleted1, GamesCompleted2, GamesCompleted3, GamesCompleted4, GamesCompleted5 As Integer
    Public LevelSelected As Integer

    Public Property SoundsOn As Boolean
        Get
            Return PlaySound.SoundsOn
        End Get
        Set(ByVal value As Boolean)
            PlaySound.SoundsOn = value
        End Set
    End Property
End Class

''' <summary>The screen layout: the designer's is the 240-pixel (QVGA) portrait one.</summary>
Public Class Orient
    Public QVGA As Boolean = True
    Public Square As Boolean
End Class

''' <summary>One step of a hint: up to eight cells, each with its plane, background and candidates.</summary>
Public Structure Flash
    Public Coord1_On, Coord1_Cand1_Highlighted, Coord1_Cand2_Highlighted, Coord1_Cand3_Highlighted, Coord1_Cand4_Highlighted, Coord1_Cand5_Highlighted, Coord1_Cand6_Highlighted, Coord1_Cand7_Highlighted, Coord1_Cand8_Highlighted, Coord1_Cand9_Highlighted As Boolean
    Public Coord1_X, Coord1_Y, Coord1_Side As Integer
    Public Coord1_BackgroundColor As String
    Public Coord2_On, Coord2_Cand1_Highlighted, Coord2_Cand2_Highlighted, Coord2_Cand3_Highlighted, Coord2_Cand4_Highlighted, Coord2_Cand5_Highlighted, Coord2_Cand6_Highlighted, Coord2_Cand7_Highlighted, Coord2_Cand8_Highlighted, Coord2_Cand9_Highlighted As Boolean
    Public Coord2_X, Coord2_Y, Coord2_Side As Integer
    Public Coord2_BackgroundColor As String
    Public Coord3_On, Coord3_Cand1_Highlighted, Coord3_Cand2_Highlighted, Coord3_Cand3_Highlighted, Coord3_Cand4_Highlighted, Coord3_Cand5_Highlighted, Coord3_Cand6_Highlighted, Coord3_Cand7_Highlighted, Coord3_Cand8_Highlighted, Coord3_Cand9_Highlighted As Boolean
    Public Coord3_X, Coord3_Y, Coord3_Side As Integer
    Public Coord3_BackgroundColor As String
    Public Coord4_On, Coord4_Cand1_Highlighted, Coord4_Cand2_Highlighted, Coord4_Cand3_Highlighted, Coord4_Cand4_Highlighted, Coord4_Cand5_Highlighted, Coord4_Cand6_Highlighted, Coord4_Cand7_Highlighted, Coord4_Cand8_Highlighted, Coord4_Cand9_Highlighted As Boolean
    Public Coord4_X, Coord4_Y, Coord4_Side As Integer
    Public Coord4_BackgroundColor As String
    Public Coord5_On, Coord5_Cand1_Highlighted, Coord5_Cand2_Highlighted, Coord5_Cand3_Highlighted, Coord5_Cand4_Highlighted, Coord5_Cand5_Highlighted, Coord5_Cand6_Highlighted, Coord5_Cand7_Highlighted, Coord5_Cand8_Highlighted, Coord5_Cand9_Highlighted As Boolean
    Public Coord5_X, Coord5_Y, Coord5_Side As Integer
    Public Coord5_BackgroundColor As String
    Public Coord6_On, Coord6_Cand1_Highlighted, Coord6_Cand2_Highlighted, Coord6_Cand3_Highlighted, Coord6_Cand4_Highlighted, Coord6_Cand5_Highlighted, Coord6_Cand6_Highlighted, Coord6_Cand7_Highlighted, Coord6_Cand8_Highlighted, Coord6_Cand9_Highlighted As Boolean
    Public Coord6_X, Coord6_Y, Coord6_Side As Integer
    Public Coord6_BackgroundColor As String
    Public Coord7_On, Coord7_Cand1_Highlighted, Coord7_Cand2_Highlighted, Coord7_Cand3_Highlighted, Coord7_Cand4_Highlighted, Coord7_Cand5_Highlighted, Coord7_Cand6_Highlighted, Coord7_Cand7_Highlighted, Coord7_Cand8_Highlighted, Coord7_Cand9_Highlighted As Boolean
    Public Coord7_X, Coord7_Y, Coord7_Side As Integer
    Public Coord7_BackgroundColor As String
    Public Coord8_On, Coord8_Cand1_Highlighted, Coord8_Cand2_Highlighted, Coord8_Cand3_Highlighted, Coord8_Cand4_Highlighted, Coord8_Cand5_Highlighted, Coord8_Cand6_Highlighted, Coord8_Cand7_Highlighted, Coord8_Cand8_Highlighted, Coord8_Cand9_Highlighted As Boolean
    Public Coord8_X, Coord8_Y, Coord8_Side As Integer
    Public Coord8_BackgroundColor As String
    Public IsAnXWing As Boolean
End Structure

''' <summary>An undo record: the face's cells as 81-digit strings (Y fastest), or a flag of the ball of string.</summary>
Public Class Und
    Public BallOfStringFlagSet As Boolean
    Public BallOfStringFlagColor As Integer
    Public uType As String
    Public Cells, Colors, Original, Fixed As String
    Public Work1, Work2, Work3, Work4, Work5, Work6, Work7, Work8, Work9 As String
    Public links As UndLinks
    Public bTheSameNormal As Boolean
End Class

''' <summary>The history index of the linked record on each face, negative where there is none.</summary>
Public Class UndLinks
    Public links() As Integer = {-1, -1, -1}
End Class

Public Class High
End Class

Public Class Hig
End Class

Public Class HintF
End Class

''' <summary>The backlight's battery timeout in the device's registry (ControlPanel\Backlight): 0 keeps it on.</summary>
Public Class Backlight
    Public Shared Sub SetAlwaysOn(ByVal alwaysOn As Boolean)
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("ControlPanel\Backlight")
            If alwaysOn Then
                key.SetValue("SavedBatteryTimeout", key.GetValue("BatteryTimeout", 60))
                key.SetValue("BatteryTimeout", 0)
            Else
                key.SetValue("BatteryTimeout", key.GetValue("SavedBatteryTimeout", 60))
            End If
        End Using
    End Sub

    ''' <summary>True while the battery timeout is 0.</summary>
    Public Shared Function IsAlwaysOn() As Boolean
        Return Object.Equals(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\ControlPanel\Backlight", "BatteryTimeout", Nothing), 0)
    End Function
End Class

''' <summary>The program's sounds, through System.Media.SoundPlayer, played only while sounds are on.</summary>
Public Class PlaySound
    Public Shared SoundsOn As Boolean = True

    Private Shared Sub Play(ByVal name As String)
        Dim path As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sounds", name & ".wav")
        ' UNDER MONO A PLAYER THAT FINDS NO SOUND DEVICE NEVER ENDS (ITS THREAD SPINS): ON UNIX A SOUND
        ' PLAYS ONLY WHERE THERE IS ONE
        If Environment.OSVersion.Platform = PlatformID.Unix AndAlso Not Directory.Exists("/dev/snd") Then Exit Sub
        If SoundsOn AndAlso File.Exists(path) Then
            Using player As New System.Media.SoundPlayer(path)
                player.Play()
            End Using
        End If
    End Sub

    Public Shared Sub ClickGrid()
        Play("ClickGrid")
    End Sub

    Public Shared Sub MenuPop()
        Play("MenuPop")
    End Sub

    Public Shared Sub TickTock()
        Play("TickTock")
    End Sub

    Public Shared Sub ClickItem()
        Play("ClickItem")
    End Sub

    Public Shared Sub Undo()
        Play("Undo")
    End Sub

    Public Shared Sub Startup()
        Play("Startup")
    End Sub

    Public Shared Sub Close()
        Play("Close")
    End Sub
End Class
