''' <summary>
''' Colonne campi linguaggio
''' </summary>
Public Enum TreeColumn

    ''' <summary>
    ''' Numbering is implicit from 0, so Image is 0 and Name is 3.
    ''' </summary>
    Image


    PlantId


    Level


    Name


    ''' <summary>
    ''' Chiave BUS
    ''' </summary>
    Bus

    ''' <summary>
    ''' Chiave BUS padre
    ''' </summary>
    ParentBus

    ''' <summary>
    ''' Tipo componente
    ''' </summary>
    TypeComponent

    ''' <summary>
    ''' Tipo padre
    ''' </summary>
    ParentType

    ''' <summary>
    ''' AddChild is 8 and DeleteNode is 9, after Bus through ParentType at 4 to 7.
    ''' </summary>
    AddChild

    DeleteNode

    ''' <summary>
    ''' NodeTree's child list
    ''' </summary>
    Childs

End Enum
