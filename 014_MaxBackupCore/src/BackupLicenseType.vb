''' <summary>
''' Defines three named values, Non, Retail and Restaurant, implicitly numbered 0, 1 and 2.
''' </summary>
Public Enum BackupLicenseType
    Non
    Retail
    Restaurant
End Enum
