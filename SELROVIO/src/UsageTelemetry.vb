Imports Microsoft.ApplicationInsights
Imports Microsoft.ApplicationInsights.DataContracts
Imports Microsoft.ApplicationInsights.Extensibility
Imports TORVEREX

''' <summary>
''' Concrete telemetry façade based on Application Insights.
''' </summary>
Public NotInheritable Class UsageTelemetry
    Implements IUsageTelemetry

    ''' <summary>
    ''' This is the minimum gap between the automatic flushes that the Track methods trigger through
    ''' FlushRateLimited.
    ''' </summary>
    Private Shared ReadOnly FlushInterval As TimeSpan = TimeSpan.FromSeconds(30)
    ''' <summary>
    ''' Flush sleeps this long after flushing, which blocks the calling thread for five seconds.
    ''' </summary>
    Private Const FlushDelayMilliseconds As Integer = 5000

    ''' <summary>
    ''' Guards the read and update of _lastFlushUtc in FlushRateLimited, so concurrent Track calls
    ''' agree on one flush per interval.
    ''' </summary>
    Private ReadOnly _flushLock As New Object()
    ''' <summary>
    ''' Nothing when the instance is disabled; IsEnabled and every public method depend on this
    ''' field.
    ''' </summary>
    Private ReadOnly _telemetryClient As TelemetryClient
    Private ReadOnly _telemetryConfiguration As TelemetryConfiguration
    Private ReadOnly _environment As String
    ''' <summary>
    ''' Only the SHA-256 hex of the machine|domain|user id is stored and sent, never the raw id.
    ''' </summary>
    Private ReadOnly _installationIdHash As String
    Private ReadOnly _applicationVersion As String
    Private ReadOnly _gitVersion As String
    ''' <summary>
    ''' Starting at MinValue makes the first tracked item always flush, because now minus MinValue
    ''' is far more than 30 seconds.
    ''' </summary>
    Private _lastFlushUtc As DateTimeOffset = DateTimeOffset.MinValue

    ''' <summary>
    ''' Builds the disabled placeholder: a Nothing configuration leaves the client Nothing.
    ''' </summary>
    Private Sub New(telemetryConfiguration As TelemetryConfiguration)
        Me.New(telemetryConfiguration, "unknown")
    End Sub

    Private Sub New(telemetryConfiguration As TelemetryConfiguration, environment As String)
        _telemetryConfiguration = telemetryConfiguration
        ' No client is created without a configuration, and that is what makes IsEnabled return
        ' False.
        _telemetryClient = If(telemetryConfiguration Is Nothing, Nothing, New TelemetryClient(_telemetryConfiguration))
        _environment = If(String.IsNullOrWhiteSpace(environment), "unknown", environment)
        ' The hash and version values are computed once here and reused for every item.
        _installationIdHash = TelemetryExtensions.HashStable(TelemetryExtensions.GetInstallationId())
        _applicationVersion = TelemetryExtensions.GetApplicationVersion()
        _gitVersion = TelemetryExtensions.GetGitVersion()
    End Sub

    ''' <summary>
    ''' Singleton exposed to UI layers. Starts disabled until initialization succeeds.
    ''' </summary>
    Public Shared Property Current As IUsageTelemetry = New UsageTelemetry(Nothing)

    ''' <summary>
    ''' Gets whether the <see cref="TelemetryClient"/> is available.
    ''' </summary>
    Public ReadOnly Property IsEnabled As Boolean Implements IUsageTelemetry.IsEnabled
        Get
            Return _telemetryClient IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Configures Application Insights using the resource connection string and enriches context.
    ''' </summary>
    Public Shared Function InitializeFromAppSettings(applicationName As String, applicationMode As String) As IUsageTelemetry
        ' A blank connection string returns Current unchanged, so an instance that was already
        ' initialized stays active. Any exception instead replaces Current with a disabled
        ' instance.
        Try
            ' The connection string comes from embedded resources, not from App.config.
            Dim connectionString As String = My.Resources.GlobalResources.ApplicationInsights_ConnectionString
            If String.IsNullOrWhiteSpace(connectionString) Then
                Return Current
            End If

            Dim telemetryConfiguration As TelemetryConfiguration = TelemetryConfiguration.CreateDefault()
            telemetryConfiguration.ConnectionString = connectionString
            ' The context is configured before Current is assigned, so no caller can see the new
            ' instance without its global properties.
            Dim usageTelemetry As New UsageTelemetry(telemetryConfiguration, TelemetryExtensions.GetEnvironmentName())
            usageTelemetry.ConfigureContext(applicationName, applicationMode)
            Current = usageTelemetry
        Catch
            Current = New UsageTelemetry(Nothing)
        End Try

        Return Current
    End Function

    ''' <summary>
    ''' Enqueues a telemetry event with baseline context.
    ''' </summary>
    Public Sub TrackEvent(eventName As String, Optional properties As IDictionary(Of String, String) = Nothing) Implements IUsageTelemetry.TrackEvent
        ' Disabled instances and blank names return before any properties are built, and nothing
        ' is recorded.
        If Not IsEnabled Then Return
        If String.IsNullOrWhiteSpace(eventName) Then Return

        Try
            ' Any failure inside the client or the flush is swallowed, so telemetry never raises
            ' an error to the caller.
            _telemetryClient.TrackEvent(eventName, BuildProperties(properties))
            FlushRateLimited()
        Catch
            ' Suppress telemetry failures.
        End Try
    End Sub

    ''' <summary>
    ''' Enqueues an exception telemetry entry with baseline context.
    ''' </summary>
    Public Sub TrackException(exception As Exception, Optional properties As IDictionary(Of String, String) = Nothing) Implements IUsageTelemetry.TrackException
        If Not IsEnabled Then Return
        If exception Is Nothing Then Return

        Try
            _telemetryClient.TrackException(exception, BuildProperties(properties))
            FlushRateLimited()
        Catch
            ' Suppress telemetry failures.
        End Try
    End Sub

    ''' <summary>
    ''' Enqueues a metric telemetry entry with baseline context.
    ''' </summary>
    Public Sub TrackMetric(metricName As String, value As Double, Optional properties As IDictionary(Of String, String) = Nothing) Implements IUsageTelemetry.TrackMetric
        If Not IsEnabled Then Return
        If String.IsNullOrWhiteSpace(metricName) Then Return

        Try
            ' This TrackMetric overload takes no property dictionary, so the copied properties are
            ' set onto the MetricTelemetry one at a time.
            Dim metricTelemetry As New MetricTelemetry(metricName, value)
            Dim normalizedProperties As IDictionary(Of String, String) = BuildProperties(properties)
            For Each kvp In normalizedProperties
                metricTelemetry.Properties(kvp.Key) = kvp.Value
            Next
            _telemetryClient.TrackMetric(metricTelemetry)
            FlushRateLimited()
        Catch
            ' Suppress telemetry failures.
        End Try
    End Sub

    ''' <summary>
    ''' Enqueues a trace telemetry entry with baseline context.
    ''' </summary>
    Public Sub TrackTrace(message As String, Optional severity As TelemetryExtensions.TelemetrySeverity = TelemetryExtensions.TelemetrySeverity.Information, Optional properties As IDictionary(Of String, String) = Nothing) Implements IUsageTelemetry.TrackTrace
        If Not IsEnabled Then Return
        If String.IsNullOrWhiteSpace(message) Then Return

        Try
            ' The module's severity is converted with MapSeverity; an undefined value is sent as
            ' Information.
            _telemetryClient.TrackTrace(message, TelemetryExtensions.MapSeverity(severity), BuildProperties(properties))
            FlushRateLimited()
        Catch
            ' Suppress telemetry failures.
        End Try
    End Sub

    ''' <summary>
    ''' Flushes buffered telemetry and waits briefly for it to be transmitted.
    ''' </summary>
    Public Sub Flush() Implements IUsageTelemetry.Flush
        If Not IsEnabled Then Return
        Try
            ' This explicit flush ignores the rate limit and does not update _lastFlushUtc.
            _telemetryClient.Flush()
            ' Give the in-process channel a brief chance to transmit before process teardown.
            Threading.Thread.Sleep(FlushDelayMilliseconds)
        Catch
            ' Suppress telemetry failures.
        End Try
    End Sub

    ''' <summary>
    ''' The client attaches the global properties set here to every item it sends. So each item
    ''' carries environment, hashed id, versions, PC info and process bitness. A blank application
    ''' name or mode is left out rather than sent empty.
    ''' </summary>
    Private Sub ConfigureContext(applicationName As String, applicationMode As String)
        _telemetryClient.Context.Component.Version = _applicationVersion

        If Not String.IsNullOrWhiteSpace(applicationName) Then
            _telemetryClient.Context.GlobalProperties(EnumUtils.GetDescription(TelemetryExtensions.TelemetryProperty.ApplicationName)) = applicationName
        End If

        If Not String.IsNullOrWhiteSpace(applicationMode) Then
            _telemetryClient.Context.GlobalProperties(EnumUtils.GetDescription(TelemetryExtensions.TelemetryProperty.ApplicationMode)) = applicationMode
        End If

        _telemetryClient.Context.GlobalProperties(EnumUtils.GetDescription(TelemetryExtensions.TelemetryProperty.Environment)) = _environment
        _telemetryClient.Context.GlobalProperties(EnumUtils.GetDescription(TelemetryExtensions.TelemetryProperty.InstallationId)) = _installationIdHash
        _telemetryClient.Context.GlobalProperties(EnumUtils.GetDescription(TelemetryExtensions.TelemetryProperty.ApplicationVersion)) = _applicationVersion
        _telemetryClient.Context.GlobalProperties(EnumUtils.GetDescription(TelemetryExtensions.TelemetryProperty.GitVersion)) = _gitVersion
        ' GetPcInfo reads the registry only here, once per initialization.
        _telemetryClient.Context.GlobalProperties(EnumUtils.GetDescription(TelemetryExtensions.TelemetryProperty.PcInfo)) = TelemetryExtensions.GetPcInfo()
        ' Is64BitProcess reports the process, not the OS: a 32-bit process on 64-bit Windows sends
        ' x86.
        _telemetryClient.Context.GlobalProperties(EnumUtils.GetDescription(TelemetryExtensions.TelemetryProperty.ProcessArchitecture)) = If(Environment.Is64BitProcess, "x64", "x86")
    End Sub

    ''' <summary>
    ''' Always returns a new dictionary and never Nothing. A missing argument becomes an empty set,
    ''' and later changes to the caller's dictionary cannot reach the copy passed to the client.
    ''' </summary>
    Private Function BuildProperties(properties As IDictionary(Of String, String)) As IDictionary(Of String, String)
        If properties IsNot Nothing Then
            Return New Dictionary(Of String, String)(properties)
        End If

        Return New Dictionary(Of String, String)()
    End Function

    ''' <summary>
    ''' The time is read before the lock is taken, while the check and update happen inside it. The
    ''' client flush also runs while the lock is held, so other tracking threads wait for it.
    ''' Example: after a flush at t=0, a call at t=20 s returns early, and a call at t=31 s flushes
    ''' and moves the mark to 31 s.
    ''' </summary>
    Private Sub FlushRateLimited()
        Dim nowUtc As DateTimeOffset = DateTimeOffset.UtcNow
        SyncLock _flushLock
            If nowUtc - _lastFlushUtc < FlushInterval Then
                Return
            End If

            _telemetryClient.Flush()
            _lastFlushUtc = nowUtc
        End SyncLock
    End Sub
End Class
