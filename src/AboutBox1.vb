''' <summary>
''' Shows the about dialog, filled from assembly metadata, and closes it after a countdown run by
''' Timer1. Load sets the counter to 4, each Tick lowers it and refreshes the label, and the form
''' closes at 0. The check box mirrors Globals.ShowSplashScreen: Load copies the flag into it and
''' CheckedChanged copies it back.
''' </summary>
Public NotInheritable Class AboutBox1
    Private Pause As Integer

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Reset on every load, so four ticks close the form: 4 becomes 3, 2, 1, then 0 on the
        ' fourth tick.
        Pause = 4

        ' Titel setzen.
        Dim ApplicationTitle As String
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("Info über {0}", ApplicationTitle)

        ' Initialisieren aller Labels im sprachbezogenen Dialogfeld.
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.Labelcopyright.Text = "(c) " & My.Application.Info.Copyright
        Me.TextBoxDescription.Text = My.Application.Info.Description
        ' Setting Checked may raise CheckedChanged, which writes the same value back and so leaves
        ' the flag unchanged.
        If Globals.ShowSplashScreen = True Then : Me.CheckBox1.Checked = True : Else : Me.CheckBox1.Checked = False
        End If

        lblDauer.Text = "(Schließt in " & Str(Pause) & " Sekunden...)"

        If Timer1.Enabled = True Then
            lblDauer.Visible = True
        Else
            lblDauer.Visible = False
        End If


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        lblDauer.Visible = True
        Pause = Pause - 1
        lblDauer.Text = "(Schließt in " & Str(Pause) & " Sekunden...)"
        ' Stopping the timer first keeps later ticks from pushing Pause below 0, where the close
        ' test would never match again.
        If Pause = 0 Then : Timer1.Enabled = False : Me.Close()
        End If

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            Globals.ShowSplashScreen = True
        Else
            Globals.ShowSplashScreen = False
        End If
    End Sub
End Class
