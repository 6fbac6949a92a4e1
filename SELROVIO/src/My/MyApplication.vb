Imports CrashReporterDotNET
Imports DevExpress.XtraSplashScreen
Imports NAudio.Gui
Imports TORVEREX
Imports TORVEREX.EnumUtils
Imports TelemetryExtensions
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices

Namespace My

Partial Friend Class MyApplication

    ''' <summary>
    ''' Crash reporter shared by startup and both unhandled-exception handlers. It is configured
    ''' only in OnStartup, so the handlers depend on OnStartup having run first.
    ''' </summary>
    Private _reportCrash As CrashReporterDotNET.ReportCrash

    ''' <summary>
    ''' Shared cache for the resized splash bitmap. It is filled the first time SplashImage is read.
    ''' </summary>
    Private Shared _splashImage As Image

    Protected Overrides Function OnStartup(eventArgs As ApplicationServices.StartupEventArgs) As Boolean

        ' The reporter is set up before anything else so that errors raised later in startup can
        ' still be reported. Silent sends without a dialog, and IncludeScreenshot False attaches
        ' no screenshot.
        _reportCrash = New ReportCrash("crashreporting@reports.example")
        _reportCrash.Silent = True
        _reportCrash.ShowScreenshotTab = True
        _reportCrash.IncludeScreenshot = False
        _reportCrash.AnalyzeWithDoctorDump = True
        _reportCrash.DoctorDumpSettings = New DoctorDumpSettings With {
            .ApplicationID = New Guid("{00000000-0000-0000-0000-000000000000}"),
            .OpenReportInBrowser = True
        }

        ' The switches are matched as whole arguments and checked in this order. For example,
        ' "-notifier -bravotro" selects bravotro, and "-bravotro -blueprint" selects blueprint.
        ' With no known switch, the variant falls back to blueprint.
        Dim args As String() = Environment.GetCommandLineArgs
        If args.Contains("-blueprint") Then
            AppConfiguration.SetSoftwareType(AppConfiguration.SoftwareTypeEnum.blueprint)
        ElseIf args.Contains("-bravotro") Then
            AppConfiguration.SetSoftwareType(AppConfiguration.SoftwareTypeEnum.bravotro)
        ElseIf args.Contains("-notifier") Then
            AppConfiguration.SetSoftwareType(AppConfiguration.SoftwareTypeEnum.notifier)
        Else
            AppConfiguration.SetSoftwareType(AppConfiguration.SoftwareTypeEnum.blueprint)
        End If

        ' Only the bravotro variant shows a splash. The type is read back through LoadSoftwareType
        ' rather than from the local args.
        If AppConfiguration.LoadSoftwareType() = AppConfiguration.SoftwareTypeEnum.bravotro Then
            SplashScreenManager.ShowImage(SplashImage, True, True)
        End If

        ' This handler is registered on the AppDomain, so it can also see exceptions that the
        ' framework's OnUnhandledException override does not receive.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException2

        ' Reports that failed to send in an earlier run are retried now.
        _reportCrash.RetryFailedReports()

        Dim appName As String = My.Application.Info.Title
        Dim appVersion As String = My.Application.Info.Version.ToString

        ' The bravotro and notifier variants report telemetry under fixed names. Blueprint and any
        ' other value use the assembly title instead.
        If AppConfiguration.LoadSoftwareType() = AppConfiguration.SoftwareTypeEnum.bravotro Then
            UsageTelemetry.InitializeFromAppSettings("VoiceManager" & ChrW(160), appVersion)
        ElseIf AppConfiguration.LoadSoftwareType() = AppConfiguration.SoftwareTypeEnum.notifier Then
            UsageTelemetry.InitializeFromAppSettings("NotiSoundManager", appVersion)
        Else
            UsageTelemetry.InitializeFromAppSettings(appName, appVersion)
        End If

        Return MyBase.OnStartup(eventArgs)
    End Function

    Private Shared ReadOnly Property SplashImage As Image
        Get
            If _splashImage Is Nothing Then
                ' The Bitmap constructor scales the resource to 800x450. The result is kept so
                ' later reads reuse it.
                _splashImage = New Bitmap(My.Resources.GlobalResources.Splash_Voice_Manager_1, New Size(800, 450))
            End If

            Return _splashImage
        End Get
    End Property

    ' The OnUnhandledException event handler
    ' gets executed when an unhandled exception is thrown somewhere in the code.
    Private Sub OnUnhandledException2(sender As Object,
                                      ByVal e As System.UnhandledExceptionEventArgs)
        ' Telemetry failures are swallowed by the empty Catch so that the crash report below is
        ' still sent.
        Try
            ' ExceptionObject need not be an Exception, so TryCast guards the telemetry call.
            Dim ex As Exception = TryCast(e.ExceptionObject, Exception)
            If ex IsNot Nothing Then
                UsageTelemetry.Current.TrackException(ex, Nothing)
            End If

            UsageTelemetry.Current.TrackEvent(GetDescription(TelemetryEvent.ApplicationClosed), Nothing)
            UsageTelemetry.Current.Flush()
        Catch
        End Try

        ' Any developer message is cleared and Silent is set again before each send.
        _reportCrash.DeveloperMessage = ""
        _reportCrash.Silent = True
        _reportCrash.Send(DirectCast(e.ExceptionObject, Exception))

    End Sub

    ' The OnUnhandledException event handler
    ' gets executed when an unhandled exception is thrown somewhere in the code.
    Protected Overrides Function OnUnhandledException(ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) As Boolean
        ' Follows the same order as the AppDomain handler: telemetry first, then the crash report,
        ' for exceptions routed through the application framework.
        Try
            If e.Exception IsNot Nothing Then
                UsageTelemetry.Current.TrackException(e.Exception, Nothing)
            End If

            UsageTelemetry.Current.TrackEvent("ApplicationClosed", Nothing)
            UsageTelemetry.Current.Flush()
        Catch
        End Try

        _reportCrash.DeveloperMessage = ""
        _reportCrash.Silent = True
        _reportCrash.Send(e.Exception)

    End Function

    ' The application is single instance: a new instance passes its command line
    ' to the running one, which switches its software type accordingly.
    Protected Overrides Sub OnStartupNextInstance(ByVal eventArgs As StartupNextInstanceEventArgs)
        ' Unlike OnStartup, a missing switch here leaves the current type unchanged instead of
        ' resetting it to blueprint. The splash and telemetry name are not set up again.
        MyBase.OnStartupNextInstance(eventArgs)

        Dim args As String() = eventArgs.CommandLine.ToArray()
        If args.Contains("-blueprint") Then
            AppConfiguration.SetSoftwareType(AppConfiguration.SoftwareTypeEnum.blueprint)
        ElseIf args.Contains("-bravotro") Then
            AppConfiguration.SetSoftwareType(AppConfiguration.SoftwareTypeEnum.bravotro)
        ElseIf args.Contains("-notifier") Then
            AppConfiguration.SetSoftwareType(AppConfiguration.SoftwareTypeEnum.notifier)
        End If
    End Sub

    Protected Overrides Sub OnShutdown()

        ' The closing event is flushed so buffered events go out before the process ends. Errors
        ' are ignored so that the base shutdown still runs.
        Try
            UsageTelemetry.Current.TrackEvent("ApplicationClosed", Nothing)
            UsageTelemetry.Current.Flush()
        Catch
        End Try

        MyBase.OnShutdown()
    End Sub
End Class

End Namespace
