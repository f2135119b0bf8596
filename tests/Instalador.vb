Imports System.IO
Imports System.Text
Imports Xunit

''' <summary>
''' Starts the built installer as its setup launcher does, in a temp folder of its own beside its own
''' setup.ini, with its own XDG_CONFIG_HOME, under the X display that the tests run in, and drives
''' its windows with xdotool. It begins without the Jaws folders that another run left; disposing ends
''' it and removes its folder and the Jaws folders.
''' </summary>
Public Class Instalador
    Implements IDisposable

    Public Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))
    Public Const Title As String = "Instalador de Scripts"
    ''' <summary>How long, in milliseconds, to wait for the program to show or do something.</summary>
    Public Const Patience As Integer = 60000
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly Config As String = Path.Combine(Folder, "config")
    Private ReadOnly written As New StringBuilder
    Private program As Process

    Public Sub New(ByVal ini As String)
        RemoveJaws()
        Directory.CreateDirectory(Folder)
        File.Copy(Root & "/src/bin/Debug/net48/InstaladorScripts.exe", Folder & "/InstaladorScripts.exe")
        File.WriteAllText(Folder & "/setup.ini", "[Configurations]" & vbLf & "title=" & Title & vbLf & ini)
    End Sub

    ''' <summary>Writes a file under the installer's folder, creating its folders.</summary>
    Public Sub Put(ByVal name As String, Optional ByVal text As String = "")
        Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Folder, name)))
        File.WriteAllText(Path.Combine(Folder, name), text)
    End Sub

    ''' <summary>Lays out the Jaws stand-in's folders for these versions and languages.</summary>
    Public Sub Jaws(ByVal versions As String, ByVal languages As String)
        Dim info As New ProcessStartInfo("bash", Quote(Root & "/stubs/jaws.sh", versions, languages)) With {.UseShellExecute = False}
        info.EnvironmentVariables("XDG_CONFIG_HOME") = Config
        Process.Start(info).WaitForExit()
    End Sub

    Public Function Settings(ByVal version As String, ByVal language As String) As String
        Return Config & "/Freedom Scientific/jaws/" & version & "/settings/" & language & "/"
    End Function

    Public Shared Function AllUsers(ByVal version As String, ByVal language As String) As String
        Return "/usr/share/Freedom Scientific/jaws/" & version & "/settings/" & language & "/"
    End Function

    Public Sub Start(Optional ByVal argument As String = "setup@installer.example2505")
        Dim info As New ProcessStartInfo("mono", Quote(Folder & "/InstaladorScripts.exe", argument)) With {
            .UseShellExecute = False, .RedirectStandardError = True, .WorkingDirectory = Folder}
        info.EnvironmentVariables("XDG_CONFIG_HOME") = Config
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("LD_LIBRARY_PATH") = Root & "/stubs/lib"
        program = Process.Start(info)
        AddHandler program.ErrorDataReceived, Sub(s, e) written.AppendLine(e.Data)
        program.BeginErrorReadLine()
    End Sub

    ''' <summary>What the program wrote to standard error, the sound stand-in's lines among it, once it
    ''' has ended.</summary>
    Public ReadOnly Property Errors As String
        Get
            Return written.ToString
        End Get
    End Property

    Public Function Ended() As Boolean
        If Not program.WaitForExit(Patience) Then Return False
        program.WaitForExit() ' lets the reader of standard error finish
        Return True
    End Function

    ''' <summary>The visible windows named exactly so, waiting up to the given time for one.</summary>
    Public Shared Function Windows(ByVal name As String, Optional ByVal wait As Integer = Patience) As String()
        Dim found As String()
        Dim clock = Stopwatch.StartNew
        Do
            found = Run("xdotool", "search", "--onlyvisible", "--name", "^" & name & "$").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If found.Length > 0 OrElse clock.ElapsedMilliseconds > wait Then Return found
            Threading.Thread.Sleep(200)
        Loop
    End Function

    ''' <summary>Focuses the window unless it has the focus, and presses the keys, one after the
    ''' other. Mono sends them to the modal dialog that the window shows, if any.</summary>
    Public Shared Sub Keys(ByVal window As String, ByVal ParamArray keys As String())
        If Run("xdotool", "getwindowfocus", "-f").Trim <> window Then
            Run("xdotool", "windowfocus", "--sync", window)
            Threading.Thread.Sleep(500)
        End If
        For Each key In keys
            Run("xdotool", "key", key)
            Threading.Thread.Sleep(500)
        Next
    End Sub

    ''' <summary>The text of the message box that shows beside the window given, copied with ctrl+c.</summary>
    Public Shared Function Message(ByVal title As String, Optional ByVal beside As String = Nothing) As String
        Dim clock = Stopwatch.StartNew
        Do While clock.ElapsedMilliseconds < Patience
            For Each box In Windows(title)
                If box <> beside Then Return Copy(box, "ctrl+c")
            Next
            Threading.Thread.Sleep(200)
        Loop
        Return Nothing
    End Function

    ''' <summary>The text of the message box that shows beside the window given, once Return has closed
    ''' it and the program has ended.</summary>
    Public Function FinalMessage(ByVal title As String, Optional ByVal beside As String = Nothing) As String
        Dim text = Message(title, beside)
        Keys(Windows(title).Last, "Return")
        Assert.True(Ended)
        Return text
    End Function

    ''' <summary>What the window puts on the X clipboard when these keys are pressed in it.</summary>
    Public Shared Function Copy(ByVal window As String, ByVal ParamArray presses As String()) As String
        Keys(window, presses)
        Return Run("xclip", "-o", "-selection", "clipboard")
    End Function

    Private Shared Function Run(ByVal command As String, ByVal ParamArray args As String()) As String
        Dim info As New ProcessStartInfo(command, Quote(args)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .StandardOutputEncoding = Encoding.UTF8}
        Using p = Process.Start(info)
            Dim output = p.StandardOutput.ReadToEnd
            p.WaitForExit()
            Return output
        End Using
    End Function

    Private Shared Function Quote(ByVal ParamArray args As String()) As String
        Return String.Join(" ", args.Select(Function(a) """" & a & """"))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If program IsNot Nothing AndAlso Not program.HasExited Then
            program.Kill()
            program.WaitForExit()
        End If
        RemoveJaws()
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>Removes the Jaws stand-in's folders outside the user's settings, which every run on
    ''' this machine shares.</summary>
    Private Shared Sub RemoveJaws()
        For Each made In {"/Freedom Scientific", "/usr/share/Freedom Scientific"}
            If Directory.Exists(made) Then Directory.Delete(made, True)
        Next
    End Sub
End Class
