' Names screens pass to GetConnection to say which database they mean. The program has one
' database; GetConnection's argument is the timeout in seconds, so every value is the usual 60.

Public Enum ConnectionsCategory
    Database = 60
End Enum

Public Enum DataBaseType
    gtsaccdb = 60
End Enum

Public Enum Enm_ConType
    App_Config = 60
End Enum

Public Enum DbName
    [Shared] = 60
End Enum

Public Enum EnumConnectionTypes
    Sales = 60
End Enum

Public Enum mod_connecion_string_1
    ECRDATABASE = 60
End Enum
