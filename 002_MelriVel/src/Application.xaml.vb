Imports System.Windows
Imports System.Windows.Threading

''' <summary>
''' Starts the kiosk: crash reporting to the CrashReports folder under the settings folder, the
''' settings file made or repaired, then PortraitWindow (StartupUri).
''' </summary>
Class Application

    Private Sub Application_Startup(sender As Object, e As StartupEventArgs) Handles Me.Startup
        CrashReporting.CrashReporter.Init(New CrashReporting.DiskReportDestination(IO.Path.Combine(GlobalVars.appDataFolder, "CrashReports")))
        GlobalVars.CommandLineArgs = e.Args
        GlobalVars.MakeSureSettingsFileExists()
    End Sub

    Private Sub Application_DispatcherUnhandledException(sender As Object, e As DispatcherUnhandledExceptionEventArgs) Handles Me.DispatcherUnhandledException
        CrashReporting.CrashReporter.ReportException(e.Exception)
    End Sub

End Class
