''' <summary>
''' Edits three per-user settings (a menu file, a macro folder and an executable folder) kept in the
''' Visual Basic GetSetting/SaveSetting registry store under one application name and section.
''' Loading the form copies the stored values into the three text boxes. The browse buttons change
''' only those boxes, and nothing is written back until Button1 calls SaveRegistry.
''' </summary>
Public Class SetupForm
    Inherits System.Windows.Forms.Form

#Region " Const "
    ''' <summary>
    ''' These two names together select the registry key, so changing either one makes the form stop
    ''' reading the values saved earlier.
    ''' </summary>
    Const RegAnwendung As String = "BRAVIBEX"
    Const RegSection As String = "Einstellungen"
#End Region
    Private si As New Global.SWXMenue.SWXMenue.SWXMenue.MyIcons(SystemIcons.Application, SystemIcons.Asterisk, SystemIcons.Error, SystemIcons.Exclamation, SystemIcons.Hand, SystemIcons.Information, SystemIcons.Question, SystemIcons.Warning, SystemIcons.WinLogo)

    Private Sub SetupForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = si.Question
        Me.PictureBox1.Image = si.Information.ToBitmap
        GetRegistry()
    End Sub

    Public Sub GetRegistry()
        ' A key that is missing returns the empty default, so on a first run the boxes are blank.
        TextBox1.Text = GetSetting(RegAnwendung, RegSection, "SWX-USERMENUFILE", "")
        TextBox2.Text = GetSetting(RegAnwendung, RegSection, "SWX-MACRO-PATH", "")
        TextBox3.Text = GetSetting(RegAnwendung, RegSection, "SWX-VB-PATH", "")
    End Sub

    Public Sub SaveRegistry()
        ' A blank or whitespace-only box is skipped, so clearing a box never erases a stored
        ' value. Text is saved trimmed, so " abc " is stored as "abc".
        If Trim(TextBox1.Text) <> "" Then SaveSetting(RegAnwendung, RegSection, "SWX-USERMENUFILE", Trim(TextBox1.Text))
        If Trim(TextBox2.Text) <> "" Then SaveSetting(RegAnwendung, RegSection, "SWX-MACRO-PATH", Trim(TextBox2.Text))
        If Trim(TextBox3.Text) <> "" Then SaveSetting(RegAnwendung, RegSection, "SWX-VB-PATH", Trim(TextBox3.Text))
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        SaveRegistry()
    End Sub

    Private Sub btnMacroPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMacroPath.Click
        ' The dialog opens on the folder already in the box, and the box changes only when the
        ' user clicks OK.
        FolderBrowserDialog1.SelectedPath = TextBox2.Text
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.Description = "Bitte Verzeichnis für Macros angeben"
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            TextBox2.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnMenueFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMenueFile.Click
        OpenFileDialog1.FileName = TextBox1.Text
        ' Only an existing file can be picked through the dialog, but text typed straight into the
        ' box is not checked.
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Filter = "Menüdateien (*.men)|*.men"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            If OpenFileDialog1.FileName <> "" Then
                TextBox1.Text = OpenFileDialog1.FileName
            End If
        End If
    End Sub

    Private Sub btnExePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExePath.Click
        ' The same dialog object is shared with the macro button, so its start path and
        ' description are reset here before each use.
        FolderBrowserDialog1.SelectedPath = TextBox3.Text
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.Description = "Bitte Verzeichnis für ausführbare Dateien (.exe) angeben"
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            TextBox3.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub
End Class
