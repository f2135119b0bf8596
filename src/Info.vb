' Modal window that shows the text file named by InfoFile in setup.ini's Info section. It lays out
' its controls in code on load and closes with its button or Escape.
Imports System.IO
Public Class Info
    Dim inifile As String
    Private Sub Info_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub
    
    Private Sub Info_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        inifile = Application.StartupPath & "\setup.ini"
        
       

        Me.CancelButton = btnFechar
        ' Fixed button row; the text box fills the width less 20 on each side and stops 40 above
        ' the button.
        btnFechar.Top = 605
        txtInfo.Left = 20
        txtInfo.Width = Me.Width - 40
        txtInfo.Height = btnFechar.Top - 40
        btnFechar.Left = CInt(Me.Width / 2) - 37

        Dim phatInfoFile As String = ReadIni(inifile, "Info", "InfoFile", String.Empty)
        phatInfoFile = Application.StartupPath & "\Info\" & phatInfoFile


        Try
            ' Encoding.Default reads the file in the system's ANSI code page.
            Dim reader As New StreamReader(phatInfoFile, System.Text.Encoding.Default)
            txtInfo.Text = reader.ReadToEnd
            reader.Close()
            txtInfo.SelectionStart = 0
        Catch Excep As Exception
            MsgBox(Excep.ToString)
            Me.Close()
        End Try
        
    End Sub

    Private Sub btnFechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFechar.Click
        ' Returns focus to the main form's install button before this dialog closes.
        Form1.btnInstalar.Focus()
        Me.Close()
        Me.Dispose()
       
    End Sub

End Class
