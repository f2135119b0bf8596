Imports System.IO
Imports Xunit

''' <summary>
''' Checks what pressing Instalar writes. Install starts the program, optionally checks the second
''' listed version, presses alt+i and returns the closing message once the program has ended. Tests
''' then read files in the per-user settings folders, which lie under the test's own
''' XDG_CONFIG_HOME, and in the all-users folders, which Instalador removes before and after each
''' test.
''' </summary>
Public Class InstallTests

    ''' <summary>Starts the installer on these versions, checks the second listed too when asked,
    ''' presses Instalar and gives back the message it showed, once it has ended.</summary>
    Private Shared Function Install(ByVal app As Instalador, Optional ByVal checkSecond As Boolean = False, Optional ByVal boxTitle As String = Instalador.Title) As String
        app.Start()
        Dim window = Instalador.Windows(Instalador.Title).Single
        ' Down moves to the second listed version and space checks it.
        If checkSecond Then Instalador.Keys(window, "Down", "space")
        Instalador.Keys(window, "alt+i")
        ' Errors come in a box with another title, so callers may pass that title, as the
        ' DirectoryNotFoundException test does.
        Return app.FinalMessage(boxTitle, window)
    End Function

    <Fact>
    Public Sub InstallCopiesTheScriptsIntoTheLanguageFoldersOfEachCheckedVersion()
        Using app As New Instalador("StartVersion=2018")
            app.Put("PastaScripts/a.jss", "a")
            app.Put("PastaScripts/sub/b.jss", "b")
            ' esn is laid out but, unlike enu, PTB and ptg, is expected to receive nothing; 2018.0
            ' likewise stays empty although it is laid out.
            app.Jaws("2018.0 2019.0 2020.0", "enu PTB ptg esn")
            Assert.Contains("A instalação foi concluída com êxito!", Install(app, True))
            For Each version In {"2020.0", "2019.0"}
                For Each language In {"enu", "PTB", "ptg"}
                    Assert.Equal("a", File.ReadAllText(app.Settings(version, language) & "a.jss"))
                    ' Subfolders of PastaScripts keep their place under each language folder.
                    Assert.Equal("b", File.ReadAllText(app.Settings(version, language) & "sub/b.jss"))
                Next
                Assert.Empty(Directory.GetFileSystemEntries(app.Settings(version, "esn")))
            Next
            Assert.Empty(Directory.GetFileSystemEntries(app.Settings("2018.0", "enu")))
        End Using
    End Sub

    ''' <summary>
    ''' With modify 1 the test expects meuapp=MeusScripts, from Application and ScriptName, appended
    ''' after the existing entry with CRLF kept; with 0 it expects the file untouched.
    ''' </summary>
    <Theory>
    <InlineData("1", "[ConfigNames]" & vbCrLf & "outro=Outro" & vbCrLf & "meuapp=MeusScripts" & vbCrLf)>
    <InlineData("0", "[ConfigNames]" & vbCrLf & "outro=Outro" & vbCrLf)>
    Public Sub ConfigNamesIsChangedOnlyWhereItExistsAndOnlyWhenAsked(ByVal modify As String, ByVal expected As String)
        Using app As New Instalador("StartVersion=2020" & vbLf & "ModifyScriptName=" & modify & vbLf & "Application=meuapp" & vbLf & "ScriptName=MeusScripts")
            app.Jaws("2020.0", "enu ptb")
            app.Put("PastaScripts/a.jss")
            ' Only enu gets a ConfigNames.ini beforehand, so ptb shows that none is created where
            ' none existed.
            File.WriteAllText(Instalador.AllUsers("2020.0", "enu") & "ConfigNames.ini", "[ConfigNames]" & vbCrLf & "outro=Outro" & vbCrLf)
            Install(app)
            Assert.Equal(expected, File.ReadAllText(Instalador.AllUsers("2020.0", "enu") & "ConfigNames.ini"))
            Assert.False(File.Exists(Instalador.AllUsers("2020.0", "ptb") & "ConfigNames.ini"))
        End Using
    End Sub

    <Fact>
    Public Sub ExtrasGoOnlyWhereTheirConditionsHold()
        Using app As New Instalador("StartVersion=2019" & vbLf & "Extras=1")
            app.Jaws("2019.0 2020.0", "enu ptb ptg")
            app.Put("PastaScripts/a.jss")
            app.Put("Extras/Extra1.ext", "extra")
            ' Each 2020.0 folder gets skypeWatch.jsb; the default files written next then decide
            ' each language's outcome.
            Dim enu = app.Settings("2020.0", "enu"), ptb = app.Settings("2020.0", "ptb"), ptg = app.Settings("2020.0", "ptg")
            For Each folder In {enu, ptb, ptg, app.Settings("2019.0", "ptb")}
                File.WriteAllText(folder & "skypeWatch.jsb", "")
            Next
            File.WriteAllText(Instalador.AllUsers("2020.0", "enu") & "default.jsb", "fs")
            File.WriteAllText(enu & "default.jkm", "[Common Keys]" & vbCrLf & "Control+A=SelectAll" & vbCrLf)
            File.WriteAllText(ptb & "default.jsb", "meu")
            File.WriteAllText(ptg & "default.jkm", "[Common Keys]" & vbCrLf & "Windows+BackSpace=Meu" & vbCrLf)
            File.WriteAllText(app.Settings("2019.0", "ptb") & "Default.jss", "")
            Install(app, True)

            ' enu: Extra1.ext becomes default.jsb, the all-users default.jsb is kept as
            ' default_fs.jsb, and a Windows+backspace line is appended to default.jkm.
            Assert.Equal("extra", File.ReadAllText(enu & "default.jsb"))
            Assert.Equal("fs", File.ReadAllText(enu & "default_fs.jsb"))
            Assert.Equal("[Common Keys]" & vbCrLf & "Control+A=SelectAll" & vbCrLf & "Windows+backspace=swSayAlert(1)" & vbCrLf, File.ReadAllText(enu & "default.jkm"))
            ' ptb already has its own default.jsb, which is left as it is.
            Assert.Equal("meu", File.ReadAllText(ptb & "default.jsb"))
            Assert.Equal("extra", File.ReadAllText(ptg & "default.jsb"))
            ' ptg has no all-users default.jsb, so no default_fs.jsb appears; its existing
            ' Windows+BackSpace entry, spelled in another case, leaves default.jkm unchanged.
            Assert.False(File.Exists(ptg & "default_fs.jsb"))
            Assert.Equal("[Common Keys]" & vbCrLf & "Windows+BackSpace=Meu" & vbCrLf, File.ReadAllText(ptg & "default.jkm"))
            ' 2019.0: enu lacks skypeWatch.jsb, ptb has Default.jss.
            For Each language In {"enu", "ptb"}
                Assert.False(File.Exists(app.Settings("2019.0", language) & "default.jsb"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub AMissingSettingsFolderShowsTheErrorAndEnds()
        Using app As New Instalador("StartVersion=2020")
            ' No language folder is laid out, so the install fails and the exception shows in a
            ' box titled InstaladorScripts rather than Title.
            app.Jaws("2020.0", "")
            app.Put("PastaScripts/a.jss")
            Assert.Contains("DirectoryNotFoundException", Install(app, False, "InstaladorScripts"))
        End Using
    End Sub
End Class
