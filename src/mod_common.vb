''' <summary>
''' Shared by every form in BrataTec. gchlHandler and gdbcConnector are not created here, so
''' they must be assigned before any form uses them.
''' </summary>
Module Mod_Common
    '- Global Variables
    Friend gchlHandler As CentralHandlerLibrary.Handler             '- Event Handler
    Friend gdbcConnector As DBConnector.iDatabaseInterface          '- Database Object
    Friend gcmlCommonFunction As New CommonLibrary.CommonFunctions  '- Common Code Functions
    Friend gcmlEncryption As New CommonLibrary.Encryption("CommonLibrary.Encryption")   '- Common Code Functions
    Friend glngLanguage As CentralHandlerLibrary.clsLanguage        '- Language Information
    Friend gmlpProcessor As Multilingual.Processor           '- Reference to Multilingual Processor
    Friend gtypConnection As DBStructure.clsConnectionVars          '- Connection Variable Information
End Module
