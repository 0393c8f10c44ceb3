' Starts the application by showing the splash screen modally, then setting the UI culture from
' the saved language before opening the main form.
Imports System.Threading
Imports System.Globalization
Module ModuleMain
    <STAThread()>
    Sub Main()
        Dim Splash As New SplashScreen
        Splash.ShowDialog()

        ' The culture must be set before FormMain is created so its localized resources load;
        ' unknown languages fall back to US English.
        Select Case (Settings.Instance.Language)
            Case Settings.LanguageEnum.Deutsch
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE", True)
            Case Settings.LanguageEnum.English
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US", True)
            Case Settings.LanguageEnum.Italiano
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("it-IT", True)
            Case Else
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US", True)
        End Select
        Application.Run(New FormMain)
    End Sub

End Module
