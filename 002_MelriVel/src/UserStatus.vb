''' <summary>
''' Holds account flags as strings plus an account type that defaults to Trial, with name=value text
''' for each type.
''' </summary>
Public Class UserStatus
    Public IsTrial As String = ""

    Public HasTrialEnded As String = ""

    Public IsCcValid As String = ""

    Public IsFreeUser As String = ""

    Public AccountType As UserAccountTypes = UserAccountTypes.Trial

    Public AccountTypeDefinitions As String() = {"Trial=0", "Limited=1", "Full=2", "Free=3"}
End Class
