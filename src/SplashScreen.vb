Public NotInheritable Class SplashScreen

#Region "Private"
    Private Sub SplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set the dialog text based on the application info from the project file.
        Me.MainLayoutPanel.BackgroundImageLayout = ImageLayout.Center
        Me.MainLayoutPanel.BackgroundImage = My.Resources.banner_omega
        ' Settings are read from disk while the splash loads. The timer waits for them, so a box
        ' that a damaged file brings up stays open however long it takes to answer.
        TimerSplash.Stop()
        Settings.LoadSettings()
        TimerSplash.Start()

        ' An empty title falls back to the assembly name without extension.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Version.Text = System.String.Format("Version {0}", My.Application.Info.Version.ToString) & "      32/64BIT Windows"
        Copyright.Text = My.Application.Info.Copyright
    End Sub

    ''' <summary>
    ''' The designer sets this timer to 2000 ms, and Load starts it again once the settings are
    ''' read, so the splash closes about two seconds after that and returns OK.
    ''' </summary>
    Private Sub TimerSplash_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSplash.Tick
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Dispose()
    End Sub
#End Region

End Class
