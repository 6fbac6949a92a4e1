Imports Microsoft.ApplicationInsights

Public Interface IUsageTelemetry

    ReadOnly Property IsEnabled As Boolean

    ''' <summary>
    ''' Every Track method takes properties as an optional dictionary that defaults to Nothing, so
    ''' implementers must handle its absence.
    ''' </summary>
    Sub TrackEvent(eventName As String,
            Optional properties As IDictionary(Of String, String) = Nothing)

    Sub TrackException(exception As Exception,
            Optional properties As IDictionary(Of String, String) = Nothing)

    ''' <summary>
    ''' The metric value is passed as a Double next to its name.
    ''' </summary>
    Sub TrackMetric(metricName As String,
            value As Double,
            Optional properties As IDictionary(Of String, String) = Nothing)

    ''' <summary>
    ''' When severity is omitted, the trace is recorded at TelemetrySeverity.Information.
    ''' </summary>
    Sub TrackTrace(message As String,
            Optional severity As TelemetryExtensions.TelemetrySeverity = TelemetryExtensions.TelemetrySeverity.Information,
            Optional properties As IDictionary(Of String, String) = Nothing)

    Sub Flush()

End Interface
