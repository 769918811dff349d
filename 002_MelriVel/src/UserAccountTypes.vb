''' <summary>
''' The project owner's account, numbered as UserStatus.AccountTypeDefinitions gives them.
''' </summary>
Public Enum UserAccountTypes
    Trial = 0
    Limited = 1
    Full = 2
    Free = 3
End Enum
