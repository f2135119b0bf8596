' Installs a set of JAWS script files into the user settings of chosen JAWS versions, driven by
' values in setup.ini beside the executable. On load the form ends the program unless the command
' line matches a fixed argument. It then reads its labels and StartVersion from the ini, lists
' each installed JAWS version folder at or above that version, checks the first entry and may play
' a sound. The install button walks the checked versions and copies the PastaScripts tree into
' each enu, ptb or ptg settings folder through the recursive DirectoryCopy. It can also update
' ConfigNames.ini and add extra files. The iniFile and titulo fields set in Load are reused by the
' other handlers.
Imports System.IO
Public Class Form1
    Public iniFile As String
    Public titulo As String
    Private Const sConfig As String = "Configurations", _
            sOptions As String = "Opções", _
            sSounds As String = "Sounds"
    Public Const sInfo As String = "Info"
    Private Sub btnSair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSair.Click

        End

    End Sub
    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        player.Close()
        player = Nothing

    End Sub
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The program ends unless the whole command line equals this fixed string, so the form
        ' only runs when started with that argument.
        If Command() <> "setup@installer.example2505" Then
            End
        End If

        Me.CancelButton = btnSair

        With lv1
            .Columns.Add("Versão", 145, HorizontalAlignment.Center)
        End With

        iniFile = Application.StartupPath & "\setup.ini"

        titulo = ReadIni(iniFile, sConfig, "title", String.Empty)
        Me.Text = titulo

        lbLista.Text = ReadIni(iniFile, sConfig, "FrameTitle", String.Empty)

        Dim initVersao As Integer
        ' The ini value is read as a string and implicitly converted to Integer for the version
        ' comparison below.
        initVersao = ReadIni(iniFile, sConfig, "StartVersion", String.Empty)

        Dim showInfo As String
        showInfo = ReadIni(iniFile, sInfo, "ShowInfo", String.Empty)
        
        ' With the Info button hidden, the two remaining buttons are moved so the row stays
        ' balanced; otherwise all three are spaced out.
        If showInfo <> "1" Then
            btnInfo.Enabled = False
            btnInfo.Visible = False
            btnInstalar.Left = 83
            btnSair.Left = 241
        Else
            btnInstalar.Left = 37
            btnInfo.Left = 162
            btnSair.Left = 287
        End If

        Try
            ' Removing " (x86)" makes a 32-bit process look in the 64-bit Program Files folder
            ' rather than the redirected one.
            Dim diJaws As New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles).Replace(" (x86)", String.Empty) & "\Freedom Scientific\Jaws")

            If Not diJaws.Exists Then
                MessageBox.Show("Não foram encontradas versões do Jaws instaladas!", titulo, _
                   MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End
            End If

            Dim di As DirectoryInfo
            
            For Each di In diJaws.GetDirectories

                ' Folder "2020.0" becomes 2020 after ".0" is removed and is listed when that
                ' number is at least StartVersion; names without ".0" are never listed.
                If (CInt(di.Name.Replace(".0", String.Empty)) >= initVersao) And (di.Name.Contains(".0")) Then

                    Dim sJaws As New ListViewItem

                    sJaws.Text = "Jaws " & di.Name
                    lv1.Items.Add(sJaws)
                End If
            Next

            If lv1.Items.Count = 0 Then
                MessageBox.Show("Não foram encontradas versões do Jaws instaladas!", titulo, _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End
            End If

            ' Checking the first entry raises ItemChecked, which enables the install button, so
            ' the user can install the newest-found first version at once.
            lv1.Items(0).Focused = True
            lv1.Items(0).Selected = True
            lv1.Items(0).Checked = True

            If ReadIni(iniFile, sSounds, "Playsound", String.Empty) = "1" Then

                Dim p As New AudioPlayer

                p.filename = Application.StartupPath & "\Audio\" & ReadIni(iniFile, sSounds, "SoundFile", String.Empty)
                p.Open()
                p.Volume = CInt(ReadIni(iniFile, sSounds, "Volume", "0"))
                p.Playmode = 1
                p.Play()
            End If

        Catch Excep As Exception
            MsgBox(Excep.ToString)
            End
        End Try

    End Sub
    Private Sub btnInstalar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstalar.Click
        ' Nothing assigned to a Boolean yields False.
        Dim itemChecado As Boolean = Nothing
        For Each item As ListViewItem In lv1.Items
            If item.Checked Then
                itemChecado = True
                Exit For
            End If
        Next

        If Not itemChecado Then
            MessageBox.Show("Você precisa marcar pelo menos uma versão para prosseguir com a instalação!", titulo, _
               MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim Modify As String = ReadIni(iniFile, sConfig, "ModifyScriptName", String.Empty)
        Dim applicationName As String = ReadIni(iniFile, sConfig, "Application", String.Empty)
        Dim scriptname As String = ReadIni(iniFile, sConfig, "ScriptName", String.Empty)
        Dim extras As String = ReadIni(iniFile, sConfig, "Extras", String.Empty)
        Try

            Dim item As ListViewItem
            Dim sVersao As String

            For Each item In lv1.Items
                If item.Checked Then

                    ' The text "Jaws 2020.0" splits at the space, giving "2020.0", the folder name
                    ' used in the settings paths.
                    sVersao = item.Text.Split(" "c)(1)

                    ' The user's roaming settings folder for that version receives the scripts;
                    ' each language subfolder is examined separately.
                    Dim diSettings As New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Freedom Scientific\jaws\" & _
                        sVersao & "\settings")

                    Dim direc As DirectoryInfo
                    For Each direc In diSettings.GetDirectories

                        If direc.Exists Then

                            ' Only English and the two Portuguese language folders receive the
                            ' scripts.
                            If direc.Name.ToLower = "enu" Or direc.Name.ToLower = "ptb" Or direc.Name.ToLower = "ptg" Then

                                DirectoryCopy(Application.StartupPath & "\PastaScripts", direc.FullName, True)

                                ' Points at the machine-wide shared settings for the same version
                                ' and language, the source of ConfigNames.ini and the shared
                                ' default.jsb.
                                Dim configpath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Freedom Scientific\jaws\" & _
                                    sVersao & "\settings\" & direc.Name

                                ' When ModifyScriptName is "1", the Application/ScriptName pair is
                                ' recorded in the shared ConfigNames.ini, but only if that file
                                ' already exists.
                                If Modify = "1" Then
                                    Dim ConfigName As String = configpath & "\ConfigNames.ini"
                                    If IO.File.Exists(ConfigName) Then
                                        WriteINI("ConfigNames", applicationName, scriptname, ConfigName)
                                    End If
                                End If

                                ' Extras are added only when enabled in the ini, the user folder
                                ' has neither Default.jss nor default.jsb, and skypeWatch.jsb is
                                ' already there.
                                Dim copyextras As Boolean = _
                                    (extras = "1" And _
                                     Not IO.File.Exists(direc.FullName & "\Default.jss") And _
                                     Not IO.File.Exists(direc.FullName & "\default.jsb") And _
                                     IO.File.Exists(direc.FullName & "\skypeWatch.jsb"))

                                If copyextras Then

                                    ' Extra1.ext becomes the user's default.jsb; the shared
                                    ' default.jsb is kept alongside as default_fs.jsb.
                                    IO.File.Copy(Application.StartupPath & "\Extras\Extra1.ext", direc.FullName & _
                                        "\default.jsb", True)

                                    If IO.File.Exists(configpath & "\default.jsb") Then
                                        IO.File.Copy(configpath & "\default.jsb", direc.FullName & "\default_fs.jsb", True)
                                    End If

                                    ' The Windows+Backspace binding is written only when the
                                    ' user's default.jkm has no such key yet, so an existing
                                    ' assignment is left alone.
                                    If ReadIni(direc.FullName & "\default.jkm", "Common Keys", "windows+backSpace", String.Empty) = String.Empty Then
                                        WriteINI("Common Keys", "Windows+backspace", "swSayAlert(1)", direc.FullName & "\default.jkm")
                                    End If

                                End If


                            End If
                        End If
                    Next
                End If
            Next

            ' The message appears only after every checked version has been processed; any
            ' exception skips it and shows the error instead.
            MessageBox.Show("A instalação foi concluída com êxito!" & vbCrLf & "Por favor, reinicie o Jaws", Me.Text, MessageBoxButtons.OK)

        Catch Excep As Exception
            ' The Finally block ends the program after either outcome, so the form is never reused
            ' after an install attempt.
            player.Close()
            MsgBox(Excep.ToString)
        Finally
            End
        End Try
    End Sub
    ''' <summary>
    ''' Copies every file from the source into the destination, overwriting same-named files and
    ''' creating the destination if needed. When copySubDirs is True it recurses into each subfolder
    ''' under the same name.
    ''' </summary>
    Private Sub DirectoryCopy(ByVal sourceDirName As String, ByVal destDirName As String, ByVal copySubDirs As Boolean)
        Dim dir As New DirectoryInfo(sourceDirName)
        Dim dirs As DirectoryInfo() = dir.GetDirectories
        If Not dir.Exists Then
            Throw (New DirectoryNotFoundException("O diretório fonte não existe ou não pôde ser encontrado: " & sourceDirName))
        End If
        If Not Directory.Exists(destDirName) Then
            Directory.CreateDirectory(destDirName)
        End If
        Dim files As FileInfo() = dir.GetFiles
        Dim file As FileInfo
        For Each file In files
            Dim temppath As String = Path.Combine(destDirName, file.Name)
            file.CopyTo(temppath, True)
        Next

        If copySubDirs Then
            Dim subdir As DirectoryInfo

            For Each subdir In dirs
                Dim temppath As String = Path.Combine(destDirName, subdir.Name)
                DirectoryCopy(subdir.FullName, temppath, copySubDirs)
            Next
        End If
    End Sub
    Private Sub btnInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfo.Click
        Dim titleInfo = ReadIni(iniFile, sInfo, "InfoTitle", String.Empty)
        Info.Text = titleInfo
        Dim phatInfoFile As String = ReadIni(iniFile, sInfo, "InfoFile", String.Empty)
        phatInfoFile = Application.StartupPath & "\Info\" & phatInfoFile

        ' Only the file's existence is checked here; the Info form resolves the same path again
        ' and reads the file itself.
        If Not File.Exists(phatInfoFile) Then
            MessageBox.Show("Arquivo de informações não encontrado!", titulo, _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        Else
            btnInstalar.Focus()
            Info.ShowDialog()
        End If
        
    End Sub
    Private Sub lv1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lv1.ItemChecked
        Dim lv As ListView = CType(sender, ListView)
        ' The button starts disabled and is re-enabled as soon as any checked item is found, so it
        ' tracks whether at least one version is checked.
        btnInstalar.Enabled = False
        For Each item As ListViewItem In lv.Items
            If item.Checked Then
                btnInstalar.Enabled = True
                Exit For
            End If
        Next

    End Sub
    Private Sub lv1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv1.SelectedIndexChanged

    End Sub
End Class
