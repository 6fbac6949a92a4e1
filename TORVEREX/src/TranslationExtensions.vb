Public Module TranslationExtensions
    ''' <summary>
    ''' Keys are looked up after trimming and with the default case-sensitive comparison. Each value
    ''' holds the name shown under three software types, and several stored names keep a trailing
    ''' space that is returned unchanged.
    ''' </summary>
    Private ReadOnly DeviceNameMap As New Dictionary(Of String, (Private_24 As String, Private_49 As String, Public_12 As String)) From {
        {"CEV1000S-2.2", ("CEV1000S-2.2", "49SM1000.2.2", "CEV1000S-2.2")},
        {"CEV1000S-2.4", ("CEV1000S-2.4", "49SM1000.2.4", "CEV1000S-2.4")},
        {"CEV1000S-2.8", ("CEV1000S-2.8", "49SM1000.2.8", "CEV1000S-2.8")},
        {"CEV1000S-2.2MIO", ("CEV1000S-2.2MIO", "49SMIO1000.2.2", "CEV1000S-2.2MIO")},
        {"BM1T-VA", ("BM1T-VA", "49BMC101 ", "BM1T-VA")},
        {"BM7T-VA", ("BM7T-VA", "49BMC107 ", "BM7T-VA")},
        {"BMD-VA", ("BMD-VA", "49BMD110 ", "BMD-VA")},
        {"BM1V2", ("BMD1-VA ", "49BMD101 ", "BMT.1-AN ")},
        {"BMD2", ("BMD2-VA ", "49BMD200 ", "BMT-AN ")},
        {"BM7V2", ("BMD7-VA ", "49BMD107 ", "BMT.7-AN ")},
        {"VVF-VA", ("VVF-VA", "PTT", "VVF-VA")},
        {"VVFP-VA", ("VVFP-VA ", "49MVF101 ", "VVFP-VA")},
        {"ISP1000", ("ISP1000 ", "49ISP100.1 ", "ISP1000")},
        {"ATI1000R", ("ATI1000R ", "49ATI000.1 ", "ATI1000R")},
        {"BM1T", ("BM1T ", "49BMC101 ", "BM1T")},
        {"BM7T", ("BM7T ", "49BMC107 ", "BM7T")},
        {"BMD", ("BMD ", "49BMD110 ", "BMD")},
        {"VVF", ("VVF ", "VVF-VA ", "VVF")},
        {"VVFP", ("VVFP ", "49MVF101 ", "VVFP")},
        {"MZA-VA", ("MZA-VA", "MZA-VA ", "MZA-VA")},
        {"MZV2", ("MZV2", "MZ", "MZV2")},
        {"MIU", ("MIU", "I/O", "MIU")},
        {"EV-MST-PTT", ("EV-MST-PTT", "PTT", "EV-MST-PTT")},
        {"EVM3_2", ("EVM3_2", "49MM1000.3.2 ", "EVM3_2")}
    }
    ''' <summary>
    ''' Device model names resolve through the map. Any other text goes to Translator.GetString,
    ''' which returns the input itself when no resource entry exists.
    ''' </summary>
    <Runtime.CompilerServices.Extension()>
    Public Function Localize(originalValue As String) As String
        Dim trimmedValue As String = originalValue.Trim()
        If DeviceNameMap.ContainsKey(trimmedValue) Then
            ' The software type is read on every call, so a changed setting applies at once. Its
            ' text is matched against 0, 1 and 2, and any other value returns the trimmed key,
            ' e.g. "BM1V2 " yields "BM1V2".
            Dim choice As String = AppConfiguration.LoadSoftwareType().ToString().Trim().ToLower()
            Dim mapping = DeviceNameMap(trimmedValue)
            Select Case choice
                Case 0
                    Return mapping.Private_49
                Case 1
                    Return mapping.Private_24
                Case 2
                    Return mapping.Public_12
                Case Else
                    Return trimmedValue
            End Select
        Else
            Try
                ' The untrimmed original is passed on, so surrounding spaces become part of the
                ' resource key.
                Return Translator.GetString(originalValue)
            Catch ex As Resources.MissingManifestResourceException
                Return originalValue
            End Try
        End If
    End Function
End Module
