''' <summary>
''' Names six integer setting modes; Normal is zero, so uninitialized values read as Normal.
''' </summary>
Friend Enum SpecialSetting As Integer
    Normal = 0
    SMS = 1
    ConnTest = 2
    Browse = 3
    ProvisionSuper = 4
    WeekEdit = 5
End Enum
