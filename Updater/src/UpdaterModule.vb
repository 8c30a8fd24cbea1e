''' <summary>
''' Holds one public error handler instance, shared program-wide because module members are
''' accessible without qualification.
''' </summary>
Module UpdaterModule

    Public VAR_ERROR_HANDLER As New BasicClasses.clsErrorHandler

End Module
