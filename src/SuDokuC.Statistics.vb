' Keeps a best, worst and average score and time for each difficulty level in the options table of
' a SQL Server Compact database, and shows them to the player. RecordGameStatistics runs after a
' finished game. It reads the six figures for the given level from the first options row and
' compares the new score and time against them. It writes back any changed extreme plus both
' running averages as rounded integers. The Show methods each read one level's columns and display
' them in a message box, taking the games count from ProgFlags rather than from the table; all of
' them share the connection cn, which must already be open.
Imports Microsoft.WindowsCE.Forms
Imports System.Data.SqlServerCe
Imports System.Data.SqlTypes

Partial Public Class SuDokuC
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Variables, Properties and Structures "

    ''' <summary>
    ''' Every query here runs on this connection. SqlCeCommand.ExecuteReader needs it open, so it
    ''' has to be opened before any of these methods is called.
    ''' </summary>
    Private cn As SqlCeConnection
    Private DBName As String
    ''' <summary>
    ''' Supplies the per-level completed-game counters GamesCompleted0 to GamesCompleted5 and the
    ''' DeactivateCausedByMessageBox flag raised around each message box.
    ''' </summary>
    Private ProgFlags As ProgramFlags

#End Region

    ''' <summary>
    ''' Adds one finished game to the stored figures for level diff, from 0 to 5. The first Select
    ''' loads the old figures and the second compares and writes. Any other diff loads nothing and
    ''' matches no case in the second Select, so nothing is written. Values are stored after CInt,
    ''' which rounds to the nearest integer and sends exact halves to the even neighbour.
    ''' </summary>
    Private Sub RecordGameStatistics(ByVal diff As Integer, ByVal lapstime As Double, ByVal score As Double)
        Dim sql As String
        Dim cmd As SqlCeCommand
        Dim dr As SqlCeDataReader
        ' Each of these starts at 0. An empty options table or a failed read leaves the
        ' comparisons below working against zeros.
        Dim maxt, maxs, count, mins, mint, avgs, avgt As Double
        sql = "SELECT * FROM options"
        cmd = New SqlCeCommand(sql, cn)
        dr = cmd.ExecuteReader
        Try
            ' Every case ends with Exit While, so only the first row is read even if the table
            ' holds more than one.
            While dr.Read
                Select Case diff
                    Case 0
                        'We have just played an easy level game
                        ' and we want to update the stats about it
                        ' and work out new averages etc
                        count = ProgFlags.GamesCompleted0
                        ' dr.Item returns an Object that is converted on assignment to a Double. A
                        ' NULL column fails that conversion, and the Catch below reports the
                        ' failure.
                        maxt = dr.Item("maxtsl")
                        mint = dr.Item("mintsl")
                        maxs = dr.Item("maxssl")
                        mins = dr.Item("minssl")
                        avgt = dr.Item("atsl")
                        avgs = dr.Item("assl")
                        Exit While
                    Case 1
                        'We have just played an medium level game
                        ' and we want to update the stats about it
                        ' and work out new averages etc
                        count = ProgFlags.GamesCompleted1
                        maxt = dr.Item("maxtel")
                        mint = dr.Item("mintel")
                        maxs = dr.Item("maxsel")
                        mins = dr.Item("minsel")
                        avgt = dr.Item("atel")
                        avgs = dr.Item("asel")
                        Exit While
                    Case 2
                        'We have just played an hard level game
                        ' and we want to update the stats about it
                        ' and work out new averages etc
                        count = ProgFlags.GamesCompleted2
                        maxt = dr.Item("maxtml")
                        mint = dr.Item("mintml")
                        maxs = dr.Item("maxsml")
                        mins = dr.Item("minsml")
                        avgt = dr.Item("atml")
                        avgs = dr.Item("asml")
                        Exit While
                    Case 3
                        'We have just played an very hard level game
                        ' and we want to update the stats about it
                        ' and work out new averages etc
                        count = ProgFlags.GamesCompleted3
                        maxt = dr.Item("maxthl")
                        mint = dr.Item("minthl")
                        maxs = dr.Item("maxshl")
                        mins = dr.Item("minshl")
                        avgt = dr.Item("athl")
                        avgs = dr.Item("ashl")
                        Exit While
                    Case 4
                        'We have just played an most difficult level game
                        ' and we want to update the stats about it
                        ' and work out new averages etc
                        count = ProgFlags.GamesCompleted4
                        maxt = dr.Item("maxtvhl")
                        mint = dr.Item("mintvhl")
                        maxs = dr.Item("maxsvhl")
                        mins = dr.Item("minsvhl")
                        avgt = dr.Item("atvhl")
                        avgs = dr.Item("asvhl")
                        Exit While
                    Case 5
                        'We have just played an most difficult level game
                        ' and we want to update the stats about it
                        ' and work out new averages etc
                        count = ProgFlags.GamesCompleted5
                        maxt = dr.Item("maxtmasl")
                        mint = dr.Item("mintmasl")
                        maxs = dr.Item("maxsmasl")
                        mins = dr.Item("minsmasl")
                        avgt = dr.Item("atmasl")
                        avgs = dr.Item("asmasl")
                        Exit While
                    ' An unknown diff leaves the loop at once, so every figure stays 0.
                    Case Else
                        Exit While
                End Select
            End While
        Catch sqlex As SqlCeException
            ' Read errors are reported but not rethrown. The method goes on to the updates with
            ' whatever figures were loaded before the failure.
            MsgBox("Process Statistics Error:" & sqlex.Message)
        Catch ex As Exception
            MsgBox("Process Statistics Error:" & ex.Message)
        End Try
        ' The reader is closed and the command released before the updates are sent through
        ' exesql.
        dr.Close()
        cmd.Dispose()
        Select Case diff
            Case 0
                ' The comparison is strictly greater, so a score equal to the stored best writes
                ' nothing. Each UPDATE has no WHERE clause, so it sets the column in every row of
                ' options, not only in the first row read above.
                If score > maxs Then
                    maxs = score
                    sql = "UPDATE OPTIONS SET maxssl = '" & CInt(maxs) & "'"
                    exesql(sql)
                End If
                ' The minimum only ever moves down. For example, a stored minssl of 40 and a score
                ' of 35 writes 35, while a score of 40 or more leaves it as it is.
                If score < mins Then
                    mins = score
                    sql = "UPDATE OPTIONS SET minssl = '" & CInt(mins) & "'"
                    exesql(sql)
                End If
                ' lapstime is compared unrounded against the stored integer. A time of 120.4 beats
                ' a stored 120, but it is written back as CInt(120.4) = 120, so the column keeps
                ' the same value.
                If lapstime > maxt Then
                    maxt = lapstime
                    sql = "UPDATE OPTIONS SET maxtsl = '" & CInt(maxt) & "'"
                    exesql(sql)
                End If
                If lapstime < mint Then
                    mint = lapstime
                    sql = "UPDATE OPTIONS SET mintsl = '" & CInt(mint) & "'"
                    exesql(sql)
                End If
                ' Incremental mean: the old average times the previous count, plus this game,
                ' divided by the new count. With GamesCompleted0 = 4, a stored atsl of 100 and a
                ' lapstime of 140, this gives (100*3 + 140)/4 = 110. The formula relies on the
                ' counter already including the current game. Because the stored average is
                ' rounded, rounding error carries into every later game.
                avgt = ((avgt * (ProgFlags.GamesCompleted0 - 1)) + lapstime) / ProgFlags.GamesCompleted0
                avgs = ((avgs * (ProgFlags.GamesCompleted0 - 1)) + score) / ProgFlags.GamesCompleted0
                ' Both averages are written every time, even when no extreme changed.
                sql = "UPDATE OPTIONS SET atsl = '" & CInt(avgt) & "'"
                exesql(sql)
                sql = "UPDATE OPTIONS SET assl = '" & CInt(avgs) & "'"
                exesql(sql)
            ' Cases 1 to 5 repeat the steps of case 0. They differ only in the column suffix and
            ' in which GamesCompleted counter weights the averages.
            Case 1

                If score > maxs Then
                    maxs = score
                    sql = "UPDATE OPTIONS SET maxsel = '" & CInt(maxs) & "'"
                    exesql(sql)
                End If
                If score < mins Then
                    mins = score
                    sql = "UPDATE OPTIONS SET minsel = '" & CInt(mins) & "'"
                    exesql(sql)
                End If
                If lapstime > maxt Then
                    maxt = lapstime
                    sql = "UPDATE OPTIONS SET maxtel = '" & CInt(maxt) & "'"
                    exesql(sql)
                End If
                If lapstime < mint Then
                    mint = lapstime
                    sql = "UPDATE OPTIONS SET mintel = '" & CInt(mint) & "'"
                    exesql(sql)
                End If
                ' This uses the same counter, GamesCompleted1, that filled count in the read phase
                ' for the el columns.
                avgt = ((avgt * (ProgFlags.GamesCompleted1 - 1)) + lapstime) / ProgFlags.GamesCompleted1
                avgs = ((avgs * (ProgFlags.GamesCompleted1 - 1)) + score) / ProgFlags.GamesCompleted1
                sql = "UPDATE OPTIONS SET atel = '" & CInt(avgt) & "'"
                exesql(sql)
                sql = "UPDATE OPTIONS SET asel = '" & CInt(avgs) & "'"
                exesql(sql)
            Case 2

                If score > maxs Then
                    maxs = score
                    sql = "UPDATE OPTIONS SET maxsml = '" & CInt(maxs) & "'"
                    exesql(sql)
                End If
                If score < mins Then
                    mins = score
                    sql = "UPDATE OPTIONS SET minsml = '" & CInt(mins) & "'"
                    exesql(sql)
                End If
                If lapstime > maxt Then
                    maxt = lapstime
                    sql = "UPDATE OPTIONS SET maxtml = '" & CInt(maxt) & "'"
                    exesql(sql)
                End If
                If lapstime < mint Then
                    mint = lapstime
                    sql = "UPDATE OPTIONS SET mintml = '" & CInt(mint) & "'"
                    exesql(sql)
                End If
                ' Case 2 works on the ml columns and divides by GamesCompleted2. These are the
                ' columns ShowMediumStatistics displays.
                avgt = ((avgt * (ProgFlags.GamesCompleted2 - 1)) + lapstime) / ProgFlags.GamesCompleted2
                avgs = ((avgs * (ProgFlags.GamesCompleted2 - 1)) + score) / ProgFlags.GamesCompleted2
                sql = "UPDATE OPTIONS SET atml = '" & CInt(avgt) & "'"
                exesql(sql)
                sql = "UPDATE OPTIONS SET asml = '" & CInt(avgs) & "'"
                exesql(sql)
            Case 3

                If score > maxs Then
                    maxs = score
                    sql = "UPDATE OPTIONS SET maxshl = '" & CInt(maxs) & "'"
                    exesql(sql)
                End If
                If score < mins Then
                    mins = score
                    sql = "UPDATE OPTIONS SET minshl = '" & CInt(mins) & "'"
                    exesql(sql)
                End If
                If lapstime > maxt Then
                    maxt = lapstime
                    sql = "UPDATE OPTIONS SET maxthl = '" & CInt(maxt) & "'"
                    exesql(sql)
                End If
                If lapstime < mint Then
                    mint = lapstime
                    sql = "UPDATE OPTIONS SET minthl = '" & CInt(mint) & "'"
                    exesql(sql)
                End If
                ' Case 3 works on the hl columns and divides by GamesCompleted3.
                avgt = ((avgt * (ProgFlags.GamesCompleted3 - 1)) + lapstime) / ProgFlags.GamesCompleted3
                avgs = ((avgs * (ProgFlags.GamesCompleted3 - 1)) + score) / ProgFlags.GamesCompleted3
                sql = "UPDATE OPTIONS SET athl = '" & CInt(avgt) & "'"
                exesql(sql)
                sql = "UPDATE OPTIONS SET ashl = '" & CInt(avgs) & "'"
                exesql(sql)
            Case 4

                If score > maxs Then
                    maxs = score
                    sql = "UPDATE OPTIONS SET maxsvhl = '" & CInt(maxs) & "'"
                    exesql(sql)
                End If
                If score < mins Then
                    mins = score
                    sql = "UPDATE OPTIONS SET minsvhl = '" & CInt(mins) & "'"
                    exesql(sql)
                End If
                If lapstime > maxt Then
                    maxt = lapstime
                    sql = "UPDATE OPTIONS SET maxtvhl = '" & CInt(maxt) & "'"
                    exesql(sql)
                End If
                If lapstime < mint Then
                    mint = lapstime
                    sql = "UPDATE OPTIONS SET mintvhl = '" & CInt(mint) & "'"
                    exesql(sql)
                End If
                ' Case 4 works on the vhl columns and divides by GamesCompleted4.
                avgt = ((avgt * (ProgFlags.GamesCompleted4 - 1)) + lapstime) / ProgFlags.GamesCompleted4
                avgs = ((avgs * (ProgFlags.GamesCompleted4 - 1)) + score) / ProgFlags.GamesCompleted4
                sql = "UPDATE OPTIONS SET atvhl = '" & CInt(avgt) & "'"
                exesql(sql)
                sql = "UPDATE OPTIONS SET asvhl = '" & CInt(avgs) & "'"
                exesql(sql)
            Case 5
                'This is the stats for the Mega A** level
                If score > maxs Then
                    maxs = score
                    sql = "UPDATE OPTIONS SET maxsmasl = '" & CInt(maxs) & "'"
                    exesql(sql)
                End If
                If score < mins Then
                    mins = score
                    sql = "UPDATE OPTIONS SET minsmasl = '" & CInt(mins) & "'"
                    exesql(sql)
                End If
                If lapstime > maxt Then
                    maxt = lapstime
                    sql = "UPDATE OPTIONS SET maxtmasl = '" & CInt(maxt) & "'"
                    exesql(sql)
                End If
                If lapstime < mint Then
                    mint = lapstime
                    sql = "UPDATE OPTIONS SET mintmasl = '" & CInt(mint) & "'"
                    exesql(sql)
                End If
                ' Case 5 works on the masl columns and divides by GamesCompleted5.
                avgt = ((avgt * (ProgFlags.GamesCompleted5 - 1)) + lapstime) / ProgFlags.GamesCompleted5
                avgs = ((avgs * (ProgFlags.GamesCompleted5 - 1)) + score) / ProgFlags.GamesCompleted5
                sql = "UPDATE OPTIONS SET atmasl = '" & CInt(avgt) & "'"
                exesql(sql)
                sql = "UPDATE OPTIONS SET asmasl = '" & CInt(avgs) & "'"
                exesql(sql)
        End Select
        Try
            ' Errors from the collection request are ignored, so they cannot reach the caller
            ' after the updates have already been written.
            GC.Collect()
        Catch ex As Exception
            'do nothing 
        End Try
    End Sub

    ''' <summary>
    ''' Shows the stored statistics for level 0, the "sl" columns that RecordGameStatistics writes for diff 0.
    ''' </summary>
    Private Sub ShowSimpleStatistics()
        Dim sql As String
        Dim cmd As SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim maxt, maxs, acount, mins, mint, avgs, avgt As Double
        ' Like RecordGameStatistics, this reads only the first row of options.
        sql = "SELECT * FROM options"
        cmd = New SqlCeCommand(sql, cn)
        ' ExecuteReader is outside the Try. If it throws, the exception leaves the method before
        ' any box is shown.
        dr = cmd.ExecuteReader
        Try
            While dr.Read
                'We want to display the stats about the simple games played so far
                acount = ProgFlags.GamesCompleted0
                maxt = dr.Item("maxtsl")
                mint = dr.Item("mintsl")
                maxs = dr.Item("maxssl")
                mins = dr.Item("minssl")
                avgt = dr.Item("atsl")
                avgs = dr.Item("assl")
                Exit While
            End While
        Catch ex As Exception
            'do nothing
        End Try
        ' The empty Catch above swallows read failures, so any figure that was not loaded is shown
        ' as 0.
        dr.Close()

        Dim msg As String
        msg = ""
        ' A count of 0 means no completed game at this level, and in that case none of the stored
        ' figures are shown.
        If acount = 0 Then
            ' Each line of the message ends with Chr(10) followed by Chr(13): a line feed, then a
            ' carriage return.
            msg = msg & "Advanced Stats: Simple Level" & Chr(10) & Chr(13)
            msg = msg & "None Available. You have yet to complete a SuDoku³ at this level!" & Chr(10) & Chr(13)
            ' MsgBox is modal and blocks until it is dismissed. The flag is therefore set only
            ' while the box is on screen, and it is cleared as soon as the box returns.
            ProgFlags.DeactivateCausedByMessageBox = True
            MsgBox(msg, MsgBoxStyle.Information, "Advanced Statistics")
            ProgFlags.DeactivateCausedByMessageBox = False


        Else
            msg = msg & "Advanced Stats: Simple Level" & Chr(10) & Chr(13)
            msg = msg & "" & Chr(10) & Chr(13)
            msg = msg & "Games Played: " & acount & Chr(10) & Chr(13)
            msg = msg & "" & Chr(10) & Chr(13)
            ' Score and count figures are Doubles and are shown as they convert to text. Times go
            ' through FormatSeconds.
            msg = msg & "Best Score: " & maxs & Chr(10) & Chr(13)
            msg = msg & "Worst Score: " & mins & Chr(10) & Chr(13)
            msg = msg & "Average Score: " & avgs & Chr(10) & Chr(13)
            msg = msg & "" & Chr(10) & Chr(13)
            ' Fastest comes from the minimum column and slowest from the maximum. For scores it is
            ' the other way round, where best is the maximum.
            msg = msg & "Fastest Time: " & FormatSeconds(mint) & Chr(10) & Chr(13)
            msg = msg & "Slowest Time: " & FormatSeconds(maxt) & Chr(10) & Chr(13)
            msg = msg & "Average Time: " & FormatSeconds(avgt) & Chr(10) & Chr(13)
            ProgFlags.DeactivateCausedByMessageBox = True
            MsgBox(msg, MsgBoxStyle.Information, "Advanced Statistics")
            ProgFlags.DeactivateCausedByMessageBox = False

        End If
        Try
            GC.Collect()
        Catch ex As Exception
            'do nothing 
        End Try

    End Sub

    ''' <summary>
    ''' Shows the stored statistics for level 1, the "el" columns that RecordGameStatistics writes for diff 1.
    ''' The count comes from GamesCompleted1.
    ''' </summary>
    Private Sub ShowEasyStatistics()

        Dim sql As String
        Dim cmd As SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim maxt, maxs, acount, mins, mint, avgs, avgt As Double
        sql = "SELECT * FROM options"
        cmd = New SqlCeCommand(sql, cn)
        ' As in ShowSimpleStatistics, a failure here is not caught and no box is shown.
        dr = cmd.ExecuteReader
        Try
            While dr.Read
                'We want to display the stats about the easy games played so far
                acount = ProgFlags.GamesCompleted1
                maxt = dr.Item("maxtel")
                mint = dr.Item("mintel")
                maxs = dr.Item("maxsel")
                mins = dr.Item("minsel")
                avgt = dr.Item("atel")
                avgs = dr.Item("asel")
                Exit While
            End While
        Catch ex As Exception
            'do nothing
        End Try
        ' Figures that could not be read stay at 0, because the Catch above does nothing.
        dr.Close()

        Dim msg As String
        msg = ""
        ' A count of 0 shows only the heading and notice, as in ShowSimpleStatistics.
        If acount = 0 Then
            msg = msg & "Advanced Stats: Easy Level" & Chr(10) & Chr(13)
            msg = msg & "None Available. You have yet to complete a SuDoku³ at this level!" & Chr(10) & Chr(13)
            ProgFlags.DeactivateCausedByMessageBox = True
            MsgBox(msg, MsgBoxStyle.Information, "Advanced Statistics")
            ProgFlags.DeactivateCausedByMessageBox = False


        Else
            msg = msg & "Advanced Stats: Easy Level" & Chr(10) & Chr(13)
            msg = msg & "" & Chr(10) & Chr(13)
            msg = msg & "Games Played: " & acount & Chr(10) & Chr(13)
            msg = msg & "" & Chr(10) & Chr(13)
            ' These are the el columns that RecordGameStatistics fills with CInt results for diff
            ' 1.
            msg = msg & "Best Score: " & maxs & Chr(10) & Chr(13)
            msg = msg & "Worst Score: " & mins & Chr(10) & Chr(13)
            msg = msg & "Average Score: " & avgs & Chr(10) & Chr(13)
            msg = msg & "" & Chr(10) & Chr(13)
            ' Times are passed through FormatSeconds here as well, while scores are shown as plain
            ' numbers.
            msg = msg & "Fastest Time: " & FormatSeconds(mint) & Chr(10) & Chr(13)
            msg = msg & "Slowest Time: " & FormatSeconds(maxt) & Chr(10) & Chr(13)
            msg = msg & "Average Time: " & FormatSeconds(avgt) & Chr(10) & Chr(13)
            ' The flag is raised and cleared around each box in the same way as in the other Show
            ' methods.
            ProgFlags.DeactivateCausedByMessageBox = True
            MsgBox(msg, MsgBoxStyle.Information, "Advanced Statistics")
            ProgFlags.DeactivateCausedByMessageBox = False

        End If
        Try
            GC.Collect()
        Catch ex As Exception
            'do nothing 
        End Try
    End Sub

    ''' <summary>
    ''' Shows the stored statistics for level 2, the "ml" columns that RecordGameStatistics writes for diff 2.
    ''' The count comes from GamesCompleted2.
    ''' </summary>
    Private Sub ShowMediumStatistics()

        Dim sql As String
        Dim cmd As SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim maxt, maxs, acount, mins, mint, avgs, avgt As Double
        sql = "SELECT * FROM options"
        cmd = New SqlCeCommand(sql, cn)
        ' This reads from the same first options row that RecordGameStatistics reads and updates
        ' for diff 2.
        dr = cmd.ExecuteReader
        Try
            While dr.Read
                'We want to display the stats about the medium games played so far
                acount = ProgFlags.GamesCompleted2
                maxt = dr.Item("maxtml")
                mint = dr.Item("mintml")
                maxs = dr.Item("maxsml")
                mins = dr.Item("minsml")
                avgt = dr.Item("atml")
                avgs = dr.Item("asml")
                Exit While
            End While
        Catch ex As Exception
            'do nothing
        End Try
        dr.Close()

        Dim msg As String
        msg = ""
        ' A count of 0 shows only the heading and notice, as in ShowSimpleStatistics.
        If acount = 0 Then
            ' The heading in the empty case is the short form "Adv. Stats". The full heading
            ' appears only in the branch below.
            msg = msg & "Adv. Stats: Medium Level" & Chr(10) & Chr(13)
            msg = msg & "None Available. You have yet to complete a SuDoku³ at this level!" & Chr(10) & Chr(13)
            ProgFlags.DeactivateCausedByMessageBox = True
            MsgBox(msg, MsgBoxStyle.Information, "Advanced Statistics")
            ProgFlags.DeactivateCausedByMessageBox = False

        Else
            msg = msg & "Advanced Stats: Medium Level" & Chr(10) & Chr(13)
            msg = msg & "" & Chr(10) & Chr(13)
            msg = msg & "Games Played: " & acount & Chr(10) & Chr(13)
            msg = msg & "" & Chr(10) & Chr(13)
            ' The ml columns hold the integers written by RecordGameStatistics for diff 2,
            ' converted back to Double when they are read.
            msg = msg & "Best Score: " & maxs & Chr(10) & Chr(13)
            msg = msg & "Worst Score: " & mins & Chr(10) & Chr(13)
            msg = msg & "Average Score: " & avgs & Chr(10) & Chr(13)
            msg = msg & "" & Chr(10) & Chr(13)
            ' Fastest uses mintml and slowest uses maxtml, in the same order as the other Show
            ' methods.
            msg = msg & "Fastest Time: " & FormatSeconds(mint) & Chr(10) & Chr(13)
            msg = msg & "Slowest Time: " & FormatSeconds(maxt) & Chr(10) & Chr(13)
            msg = msg & "Average Time: " & FormatSeconds(avgt) & Chr(10) & Chr(13)
            ProgFlags.DeactivateCausedByMessageBox = True
            MsgBox(msg, MsgBoxStyle.Information, "Advanced Statistics")
            ProgFlags.DeactivateCausedByMessageBox = False

        End If
        ' This is the same collection request as at the end of the other methods, and its errors
        ' are ignored in the same way.
        Try
            GC.Collect()
        Catch ex As Exception
            'do nothing 
        End Try
    End Sub

End Class
