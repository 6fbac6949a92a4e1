''' <summary>
''' Livello linguaggio
''' </summary>
Public Enum TreeNodeLevel

    ''' <summary>
    ''' None is -1 and Root is 0, while Rack is set to 2, so 1 is never assigned and Keyboard,
    ''' Component, Main, Slot and SlotCouldMusic take 3 to 7 in order. Casting 1 to TreeNodeLevel
    ''' gives a value with no named member.
    ''' </summary>
    None = -1

    ''' <summary>
    ''' Radice
    ''' </summary>
    Root = 0


    ''' <summary>
    ''' Rack
    ''' </summary>
    Rack = 2

    ''' <summary>
    ''' Tastiere espansione visualizzazione installato
    ''' </summary>
    Keyboard

    ''' <summary>
    ''' Componente installato quindi assegnato il BUS
    ''' </summary>
    Component

    ''' <summary>
    ''' Comando o tastiera principale (INT o DL W. BUS)
    ''' </summary>
    Main

    ''' <summary>
    ''' Slot (TASTIERA) dipende quale tipo di dispositivo inserito all'interno (Vedi tipo object - interno)
    ''' </summary>
    Slot

    ''' <summary>
    ''' Slot CouldMusic che racchiusi all'interno di esse contiene altri oggetti
    ''' </summary>
    SlotCouldMusic
End Enum
