' Stand-in for coredll, Windows CE's system library, which can't be had here: the entries SuDokuC
' calls, compiled into the program in place of their Declare/DllImport lines.
Imports System.Diagnostics
Imports System.IO

Public Module Coredll

    ''' <summary>
    ''' Starts the named program with its command line when it is on PATH (CE backslashes turned to
    ''' "/"), and names the call on standard error. Nonzero only when a program started.
    ''' </summary>
    Public Function CreateProcess(ByVal pszImageName As String, ByVal pszCmdLine As String, ByVal psaProcess As IntPtr, ByVal psaThread As IntPtr, ByVal fInheritHandles As Boolean, ByVal fdwCreate As Integer, ByVal pvEnvironment As IntPtr, ByVal pszCurDir As IntPtr, ByVal psiStartInfo As IntPtr, ByVal pProcInfo As IntPtr) As Integer
        Console.Error.WriteLine("CreateProcess " & pszImageName & " " & pszCmdLine)
        For Each folder As String In Environment.GetEnvironmentVariable("PATH").Split(Path.PathSeparator)
            Dim program As String = Path.Combine(folder, pszImageName)
            If File.Exists(program) Then
                Process.Start(program, pszCmdLine.Replace("\", "/"))
                Return 1
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Answers the device-id request with this machine's id (/etc/machine-id), as bytes.
    ''' </summary>
    Public Function KernelIoControl(ByVal dwIoControlCode As Integer, ByVal lpInBuf As IntPtr, ByVal nInBufSize As Integer, ByVal buf() As Byte, ByVal nOutBufSize As Integer, ByRef lpBytesReturned As Integer) As Integer
        Dim id As String = File.ReadAllText("/etc/machine-id").Trim()
        lpBytesReturned = Math.Min(nOutBufSize, id.Length \ 2)
        For i As Integer = 0 To lpBytesReturned - 1
            buf(i) = Convert.ToByte(id.Substring(i * 2, 2), 16)
        Next
        Return 1
    End Function

End Module
