''' <summary>
''' Five log severity levels numbered 0 to 4, from no logging up to errors.
''' </summary>
Public Enum LogLevel
    NoLog = 0
    NonDeterminato = 1
    Debug = 2
    Info = 3
    Errore = 4
End Enum
