''' <summary>The properties an account record offers to the account lists, by name.</summary>
Friend Enum AcuSageMappingObject
    Account_Number
    Account_Name
End Enum
