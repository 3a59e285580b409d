''' <summary>
''' Wraps one SID_AND_ATTRIBUTES entry that identifies a token's mandatory integrity label.
''' </summary>
Friend Structure TOKEN_MANDATORY_LABEL
    Dim Label As SID_AND_ATTRIBUTES
End Structure
