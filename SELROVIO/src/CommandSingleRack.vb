''' <summary>
''' Comandi di rete
''' </summary>
Public Enum CommandSingleRack

    ''' <summary>
    ''' Scrittura e lettura Sd card
    ''' </summary>
    SdCard = 1

    ''' <summary>
    ''' Scambio informazione IP
    ''' </summary>
    DownloadPlant


    ''' <summary>
    ''' Caricare i dati sul Rack destinazione collegato in rete
    ''' </summary>
    WriteRemoteSdCard

    ''' <summary>
    ''' Log eventi su rack
    ''' </summary>
    EventsLog

    ''' <summary>
    ''' Carica il plant da SD card
    ''' </summary>
    LoadFromSdCard

End Enum
