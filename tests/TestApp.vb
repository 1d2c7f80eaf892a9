' Test helpers: start the program as it starts itself, reach its private state, answer its prompts.
Imports System.IO
Imports System.Reflection

''' <summary>Stands in for Microsoft.VisualBasic's MsgBox in the tests: records each prompt, gives the queued answer.</summary>
Public Module TestMsgBox
    Public Prompts As New List(Of String)
    Public Answers As New Queue(Of MsgBoxResult)

    Public Function MsgBox(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
        Prompts.Add(CStr(Prompt))
        If Answers.Count > 0 Then Return Answers.Dequeue()
        Return MsgBoxResult.Ok
    End Function
End Module

Public Module TestApp
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    Private LastStarted As SuDokuC

    Public ReadOnly Property DatabasePath As String
        Get
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SuDokuC.db")
        End Get
    End Property

    ''' <summary>Starts the program on the database as it is (a new one when fresh is True).</summary>
    Public Function Start(Optional ByVal fresh As Boolean = True) As SuDokuC
        ' ONE CONNECTION AT A TIME, AS IN THE PROGRAM
        If LastStarted IsNot Nothing Then
            GetValue(LastStarted, "SuDokuConnection").Close()
            LastStarted.Dispose()
        End If
        If fresh AndAlso File.Exists(DatabasePath) Then File.Delete(DatabasePath)
        TestMsgBox.Prompts.Clear()
        TestMsgBox.Answers.Clear()
        Dim form As New SuDokuC()
        form.Show()
        LastStarted = form
        Return form
    End Function

    Public Function GetValue(ByVal form As SuDokuC, ByVal name As String) As Object
        Dim field As FieldInfo = GetType(SuDokuC).GetField(name, Flags)
        If field IsNot Nothing Then Return field.GetValue(form)
        Return GetType(SuDokuC).GetProperty(name, Flags).GetValue(form)
    End Function

    Public Function Run(ByVal form As SuDokuC, ByVal name As String, ParamArray args() As Object) As Object
        Dim types() As Type = Array.ConvertAll(args, Function(a) a.GetType())
        Return GetType(SuDokuC).GetMethod(name, Flags, Nothing, types, Nothing).Invoke(form, args)
    End Function

    ''' <summary>Raises a control's event as Windows Forms does, through its protected On… method.</summary>
    Public Sub Raise(ByVal control As Object, ByVal name As String, ByVal e As EventArgs)
        control.GetType().GetMethod(name, Flags).Invoke(control, {e})
    End Sub

    Public Function Tap(ByVal x As Integer, ByVal y As Integer) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
    End Function

    ''' <summary>A fingerprint of a picture's pixels.</summary>
    Public Function Fingerprint(ByVal image As Image) As Long
        Dim picture As New Bitmap(image)
        For x As Integer = 0 To picture.Width - 1
            For y As Integer = 0 To picture.Height - 1
                Fingerprint = (Fingerprint * 31 + picture.GetPixel(x, y).ToArgb()) Mod 1000000007L
            Next
        Next
    End Function

    ''' <summary>The first value of a column of the options table (or another table).</summary>
    Public Function Stored(ByVal form As SuDokuC, ByVal sql As String) As String
        Dim reader = New System.Data.SqlServerCe.SqlCeCommand(sql, GetValue(form, "SuDokuConnection")).ExecuteReader()
        reader.Read()
        Dim value As String = CStr(reader(0))
        reader.Close()
        Return value
    End Function
End Module
