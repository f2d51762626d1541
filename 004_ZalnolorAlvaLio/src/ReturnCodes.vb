''' <summary>
''' Provides AlvaLio return codes.
''' </summary>
Public Enum ReturnCodes

    ''' <summary>
    ''' 0: OK - no error.
    ''' </summary>
    OK = 0

    ''' <summary>
    ''' 1: Wrong startup arguments.
    ''' </summary>
    WrongArguments = 1

    ''' <summary>
    ''' 2: File error - e.g. input folder does not exists.
    ''' </summary>
    FileError = 2

    ''' <summary>
    ''' 3: Other error.
    ''' </summary>
    OtherError = 3

End Enum
