Imports System.Runtime.InteropServices
Imports System.IO
Public Class AudioPlayer

    'API
    Private Declare Function mciSendString Lib "winmm.dll" Alias _
    "mciSendStringA" (ByVal lpstrCommand As String, ByVal lpstrReturnString As _
    String, ByVal uReturnLength As Integer, ByVal hwndCallback As Integer) As Integer

    ' Fields
    Private AudioFile As String
    Private vol As Byte
    Private AudioMode As Byte
    Private fName As String

    Public Property filename() As String
        Get
            Return fName
        End Get
        Set(ByVal Value As String)
            If File.Exists(Value) Then
                ' Quotes keep a path with spaces as one MCI argument. fName keeps the unquoted
                ' path. A path that does not exist leaves both fields unchanged.
                AudioFile = Chr(34) & Value & Chr(34)
                fName = Value
            End If
        End Set
    End Property

    'Volume can change the volume of the audio file
    Public Property Volume() As Byte

        Get
            Return vol
        End Get
        Set(ByVal Value As Byte)
            If Value >= 0 And Value <= 100 Then
                ' MCI takes volume in tenths, so 50 is sent as 500.
                mciSendString("setaudio audio volume to " & Value * 10, 0, 0, 0)
                vol = Value
            End If
        End Set
    End Property

    'Playmode can get or set the audios play behaviour
    Public Property Playmode() As Byte

        Get
            Return AudioMode
        End Get
        Set(ByVal Value As Byte)
            If Value > 0 And Value <= 2 Then
                AudioMode = Value
            End If
        End Set
    End Property


    'Close will stop awhile you was playing audio, close the MPEGVIDEO type and free up the device
    Public Sub Close()
        xStop()
        mciSendString("Close audio", String.Empty, 0, 0)
    End Sub

    'Open will open the MPEGVIDEO Type
    Public Sub Open()
        ' Every other command addresses the device by the alias "audio", so Open must run first.
        mciSendString("OPEN " & AudioFile & " TYPE MPEGVIDEO alias audio", String.Empty, 0, Nothing)
        ' Applies the volume held by the shared player to the newly opened device.
        Volume = Modulo_instalador.player.Volume
    End Sub

    'Pause will pause the audio mode
    Public Sub Pause()
        ' Acts as a toggle: when the audio is not playing, it resumes instead.
        If IsPlaying() = True Then
            mciSendString("Pause audio", String.Empty, 0, 0)
        Else

            Restart()

        End If
    End Sub

    'Play will start playing the audio
    Public Sub Play()
        Dim Tipo As String
        
        ' Mode 0 plays once, 1 loops, and 2 plays once and blocks the caller until the end. The
        ' setter accepts only 1 or 2, so 0 is just the initial value.
        If AudioMode = 0 Then
            Tipo = " From 0"
        ElseIf AudioMode = 1 Then
            Tipo = " Notify Repeat"
        Else
            Tipo = " From 0 Wait"
        End If

        mciSendString("PLAY " & "audio" & Tipo, String.Empty, 0, Nothing)
    End Sub

    'Restart will continue play the audio file from the paused position
    Private Sub Restart()
        mciSendString("Resume audio", String.Empty, 0, 0)
    End Sub

    'xStop will stop the audio file from playing
    Private Sub xStop()
        mciSendString("Stop audio", String.Empty, 0, 0)
    End Sub

    'Returns the state if the music is playing or not
    Public Function IsPlaying() As Boolean
        Dim Status As String
        Status = Space(128)

        mciSendString("status Audio mode", Status, 128, 0)

        ' Only the first seven characters are compared, so "paused" or "stopped" return False.
        Return (Status.Substring(0, 7) = "playing")
    End Function

End Class
