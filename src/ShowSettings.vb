' Shows a form with an information icon whose Button1 opens AboutBox1 as a modal dialog with its
' Timer1 running, while the setup button's handler is empty.
Imports System.Windows.Forms.Form
Imports SWXMenue.AboutBox1

Public Class ShowSettings
    Inherits System.Windows.Forms.Form
    Private si As New Global.SWXMenue.SWXMenue.SWXMenue.MyIcons(SystemIcons.Application, SystemIcons.Asterisk, SystemIcons.Error, SystemIcons.Exclamation, SystemIcons.Hand, SystemIcons.Information, SystemIcons.Question, SystemIcons.Warning, SystemIcons.WinLogo)
    Private Sub btnSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetup.Click
    End Sub

    Private Sub ShowSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = si.Information
        Me.PictureBox1.Image = si.Information.ToBitmap
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A new about box on each click, shown modally with its countdown and disposed after.
        Dim FormAbout As New AboutBox1
        ' The timer is enabled before ShowDialog so it runs while the dialog is open. ShowDialog
        ' blocks, so the Focus and Refresh calls run only after the dialog has closed.
        FormAbout.Timer1.Enabled = True
        FormAbout.ShowDialog()
        FormAbout.Focus()
        FormAbout.Refresh()
        FormAbout.Dispose()
    End Sub
End Class
