Public NotInheritable Class SplashScreen1
    Private Sub SplashScreen1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

        Me.Close()

    End Sub

    Private Sub SplashScreen1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set up the dialog text at runtime according to the application's assembly information.  

        'Application title
        If My.Application.Info.Title <> "" Then
            ' Both branches set the same title, so the assembly Title has no effect here.
            ApplicationTitle.Text = "GeoCLIM software"
        Else
            ApplicationTitle.Text = "GeoCLIM software"
        End If

        Version.Text = "Version 1.1.1"

        'Copyright info
        Copyright.Text = My.Application.Info.Copyright

        ' The timer keeps the splash open only until one of the flags it polls is set.
        Timer1.Start()
    End Sub


    Private Sub MainLayoutPanel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MainLayoutPanel.Click
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The reinstall check runs first, so its message box appears before the form closes. If
        ' both flags are set, the form closes after the message.
        If ReinstallError Then
            Timer1.Stop()
            MsgBox("Reinstallation Detected. Please follow instructions")
            Me.Close()
        End If

        If FinishedLoading Then
            Timer1.Stop()
            Me.Close()
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub ApplicationTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplicationTitle.Click

    End Sub

    Private Sub MainLayoutPanel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MainLayoutPanel.Paint

    End Sub


End Class
