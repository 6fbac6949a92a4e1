''' <summary>
''' Tipo componente
''' </summary>
Public Enum TypeComponent

    ''' <summary>
    ''' Da definire, temp
    ''' </summary>
    Root = -1
    ''' <summary>
    ''' Rack
    ''' </summary>
    Rack = 0


    ''' <summary>
    ''' EV6Z
    ''' </summary>
    EV6Z = 1

    ''' <summary>
    ''' EV8Z
    ''' </summary>
    EV8Z = 2


    ''' <summary>
    ''' Keyboard
    ''' </summary>
    KBD1 = 3

    ''' <summary>
    ''' Keyboard
    ''' </summary>
    KBD6 = 4

    ''' <summary>
    ''' KBVVFP
    ''' </summary>
    KBVVFP = 5


    ''' <summary>
    ''' KBDD
    ''' </summary>
    KBDD = 6


    ''' <summary>
    ''' Modulo video
    ''' </summary>
    BM7V2 = 7


    ''' <summary>
    ''' Modulo video
    ''' </summary>
    BM1V2 = 8


    ''' <summary>
    ''' Modulo video
    ''' </summary>
    BMD2 = 9


    ''' <summary>
    ''' Componente non definito
    ''' </summary>
    NONE = 10


    ''' <summary>
    ''' KBVVF
    ''' </summary>
    KBVVF = 11


    ''' <summary>
    ''' KBISP1000
    ''' </summary>
    KBISP1000 = 12

    ''' <summary>
    ''' KBATI1000
    ''' </summary>
    KBATI1000 = 13

    ''' <summary>
    ''' MZA
    ''' </summary>
    MZA = 14


    ''' <summary>
    ''' MZAB
    ''' </summary>
    MZAB = 15

    ''' <summary>
    ''' MZV2
    ''' </summary>
    MZV2 = 16

    ''' <summary>
    ''' MCM
    ''' </summary>
    MCM = 17


    ''' <summary>
    ''' MIU
    ''' </summary>
    MIU = 18
End Enum
