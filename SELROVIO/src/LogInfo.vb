Imports Serilog
Imports CrashReporter


''' <summary>
''' Values follow declaration order: ProcedureError 0, ProcedureDone 1, ProcedureStart 2, so
''' ProcedureError is the default.
''' </summary>
Public Enum LogInfo

    ''' <summary>
    ''' Abbiamo raggiunto un errore
    ''' </summary>
    ProcedureError


    ''' <summary>
    ''' Procedura/metodo conclusa correttamente
    ''' </summary>
    ProcedureDone


    ''' <summary>
    ''' Inizio procedura
    ''' </summary>
    ProcedureStart

    Errors = ProcedureError
    ProcedureEnded = ProcedureDone
End Enum
