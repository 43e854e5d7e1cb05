''' <summary>
''' Holds the error handler and configuration shared across the program's classes.
''' </summary>
Module modCommons
    Friend g_Errorhandler As clsErrorHandler
    Friend g_Config As clsConfig

End Module
