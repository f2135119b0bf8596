Imports Xunit

''' <summary>
''' Checks the info button and dialog that the [Info] section sets up. Each test writes setup.ini
''' through Instalador, starts the program and drives it with keys. ShowInfo=1 with the file present
''' opens a dialog titled by InfoTitle, ShowInfo=0 leaves no button, and a missing file gives a
''' warning box instead of the dialog.
''' </summary>
Public Class InfoTests

    ''' <summary>
    ''' Every test appends ShowInfo after this text, so that key falls in the [Info] section as
    ''' well.
    ''' </summary>
    Private Const Info As String = "[Info]" & vbLf & "InfoTitle=Sobre" & vbLf & "InfoFile=info.txt" & vbLf

    <Fact>
    Public Sub InfoShowsTheFileAndFecharGivesTheFocusBackToInstall()
        Using app As New Instalador("StartVersion=2020" & vbLf & Info & "ShowInfo=1")
            app.Jaws("2020.0", "enu")
            app.Put("PastaScripts/a.jss")
            app.Put("Info/info.txt", "Leia-me" & vbCrLf & "Segunda linha")
            app.Start()
            Dim window = Instalador.Windows(Instalador.Title).Single
            ' Alt+f presses the In&formações button.
            Instalador.Keys(window, "alt+f")
            Assert.Single(Instalador.Windows("Sobre"))
            ' The main window keeps the X focus, as a window manager gives it back when the dialog closes.
            Assert.Equal("Leia-me" & vbCrLf & "Segunda linha", Instalador.Copy(window, "ctrl+a", "ctrl+c"))
            Instalador.Keys(window, "alt+f")
            ' Passes only if no dialog is seen in any poll over about a second.
            Assert.Empty(Instalador.Windows("Sobre", 1000))
            ' Space presses the focused button, Instalar.
            Instalador.Keys(window, "space")
            Assert.Contains("concluída", Instalador.Message(Instalador.Title, window))
        End Using
    End Sub

    <Fact>
    Public Sub InfoButtonShowsOnlyWithShowInfo1()
        Using app As New Instalador("StartVersion=2020" & vbLf & Info & "ShowInfo=0")
            app.Jaws("2020.0", "enu")
            app.Start()
            Instalador.Windows(Instalador.Title).Single()
            ' A zero wait is a single poll; the main window already exists, so its buttons do too.
            Assert.Empty(Instalador.Windows("In&formações", 0))
            Assert.Single(Instalador.Windows("&Sair", 0))
        End Using
    End Sub

    <Fact>
    Public Sub AMissingInfoFileShowsTheWarningAndNoDialog()
        Using app As New Instalador("StartVersion=2020" & vbLf & Info & "ShowInfo=1")
            app.Jaws("2020.0", "enu")
            app.Start()
            Dim window = Instalador.Windows(Instalador.Title).Single
            Instalador.Keys(window, "alt+f")
            Assert.Contains("Arquivo de informações não encontrado!", Instalador.Message(Instalador.Title, window))
            Assert.Empty(Instalador.Windows("Sobre", 0))
        End Using
    End Sub
End Class
