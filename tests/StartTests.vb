Imports System.IO
Imports Xunit

''' <summary>
''' Checks start-up behaviour: which versions laid out by app.Jaws the main window lists and checks,
''' the looping sound, when Instalar is enabled, how Sair and another command line end the program,
''' and the warning when no version qualifies. Each test writes setup.ini and lays out folders
''' through Instalador, then drives and watches the windows by their titles.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartListsVersionsFromStartVersionAndChecksTheFirst()
        ' FrameTitle is expected to show as a separately visible window of that name.
        Using app As New Instalador("FrameTitle=Escolha o Jaws" & vbLf & "StartVersion=2019")
            app.Put("PastaScripts/a.jss", "a")
            ' Sorted by text, "Jaws 9.0" and "Jaws 2030.1" would come before "Jaws 2020.0".
            app.Jaws("9.0 2019.0 2020.0 2030.1", "enu")
            app.Start()
            Dim window = Instalador.Windows(Instalador.Title).Single
            Assert.Single(Instalador.Windows("Escolha o Jaws"))
            Instalador.Keys(window, "alt+i")
            ' Only the first entry is checked, so the install reaches 2020.0 alone.
            Assert.Contains("A instalação foi concluída com êxito!", app.FinalMessage(Instalador.Title, window))
            Assert.True(File.Exists(app.Settings("2020.0", "enu") & "a.jss"))
            For Each other In {"9.0", "2019.0", "2030.1"}
                Assert.False(File.Exists(app.Settings(other, "enu") & "a.jss"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub StartPlaysTheSoundInLoopAtItsVolume()
        ' Volume=30 is expected as 300 in the mci line, ten times the ini value.
        Using app As New Instalador("StartVersion=2019" & vbLf & "[Sounds]" & vbLf & "Playsound=1" & vbLf & "SoundFile=som.wav" & vbLf & "Volume=30")
            app.Put("Audio/som.wav", "RIFF")
            app.Jaws("2020.0", "enu")
            app.Start()
            ' Sair is pressed so the program ends and its standard error is complete before Errors
            ' is read.
            Instalador.Keys(Instalador.Windows(Instalador.Title).Single, "alt+s")
            Assert.True(app.Ended)
            ' The expected path is Folder followed by Audio\som.wav, joined with backslashes.
            Assert.Contains("mci: OPEN """ & app.Folder & "\Audio\som.wav"" TYPE MPEGVIDEO alias audio", app.Errors)
            Assert.Contains("mci: setaudio audio volume to 300", app.Errors)
            Assert.Contains("mci: PLAY audio Notify Repeat", app.Errors)
        End Using
    End Sub

    <Fact>
    Public Sub InstallIsEnabledOnlyWhileAVersionIsChecked()
        Using app As New Instalador("StartVersion=2019")
            app.Put("PastaScripts/a.jss", "a")
            app.Jaws("2020.0", "enu")
            app.Start()
            Dim window = Instalador.Windows(Instalador.Title).Single
            ' Space unchecks the only version, so alt+i must do nothing; after a second no message
            ' box has joined the main window.
            Instalador.Keys(window, "space", "alt+i")
            Threading.Thread.Sleep(1000)
            Assert.Single(Instalador.Windows(Instalador.Title))
            ' Space checks the version again, and alt+i now installs.
            Instalador.Keys(window, "space", "alt+i")
            Assert.Contains("concluída", Instalador.Message(Instalador.Title, window))
        End Using
    End Sub

    <Fact>
    Public Sub SairEndsTheProgram()
        Using app As New Instalador("StartVersion=2019")
            app.Jaws("2020.0", "enu")
            app.Start()
            Instalador.Keys(Instalador.Windows(Instalador.Title).Single, "alt+s")
            Assert.True(app.Ended)
        End Using
    End Sub

    <Fact>
    Public Sub AnotherCommandLineEndsBeforeAWindowShows()
        Using app As New Instalador("StartVersion=2019")
            app.Jaws("2020.0", "enu")
            ' With the argument setup instead of the default, the program ends; the zero wait
            ' makes the window check a single poll.
            app.Start("setup")
            Assert.True(app.Ended)
            Assert.Empty(Instalador.Windows(Instalador.Title, 0))
        End Using
    End Sub

    <Theory>
    <InlineData("2019.0")>
    <InlineData(Nothing)>
    Public Sub NoVersionFromStartVersionShowsTheWarningAndEnds(ByVal version As String)
        Using app As New Instalador("StartVersion=2020")
            If version IsNot Nothing Then app.Jaws(version, "enu")
            app.Start()
            ' The warning box shows without a main window, so it is the single window with Title.
            Assert.Single(Instalador.Windows(Instalador.Title))
            Assert.Contains("Não foram encontradas versões do Jaws instaladas!", app.FinalMessage(Instalador.Title))
        End Using
    End Sub
End Class
