''' <summary>
''' Keeps the active product edition in CurrentSoftwareType, backed by the SoftwareType user
''' setting. LoadSoftwareType refreshes it from that setting, and SetSoftwareType saves the new
''' edition's name before updating it.
''' </summary>
Public Module AppConfiguration
    Public Enum SoftwareTypeEnum
        Bravotro
        Blueprint
        Notifier
    End Enum
    ''' <summary>
    ''' Other names of the SoftwareTypeEnum ordinals, compared with the text of LoadSoftwareType.
    ''' </summary>
    Public Enum SoftwareType
        Bravotro = SoftwareTypeEnum.Bravotro
        SelroVio = SoftwareTypeEnum.Blueprint
        Notifier = SoftwareTypeEnum.Notifier
        Max = Bravotro
        MaxMini = SelroVio
        MaxMiniLoop = Notifier
        OnlyEsserbus = Bravotro
        OnlyNotifier = Notifier
    End Enum
    Public Enum SoftwareProductType
        VOICE_MGR = SoftwareTypeEnum.Bravotro
        SAFESOUNDS_MGR = SoftwareTypeEnum.Blueprint
        NOTISOUND_MGR = SoftwareTypeEnum.Notifier
    End Enum
    Public Enum SOFTWARE
        ZONE_CONTROLLER = SoftwareTypeEnum.Blueprint
        WA = SoftwareTypeEnum.Notifier
    End Enum
    Public Property CurrentSoftwareType As SoftwareTypeEnum


    Public Function LoadSoftwareType() As String
        ' Matching ignores case, and any unrecognised value selects the Case Else edition.
        Select Case My.Settings.SoftwareType.ToLower()
            Case "Bravotro".ToLower
                CurrentSoftwareType = SoftwareTypeEnum.Bravotro
            Case "notifier".ToLower
                CurrentSoftwareType = SoftwareTypeEnum.Notifier
            Case Else
                CurrentSoftwareType = SoftwareTypeEnum.Blueprint
        End Select

        Return CurrentSoftwareType
    End Function
    Public Sub SetSoftwareType(softwareType As SoftwareTypeEnum)

        My.Settings.SoftwareType = softwareType.ToString()
        My.Settings.Save()
        CurrentSoftwareType = softwareType
    End Sub
End Module
