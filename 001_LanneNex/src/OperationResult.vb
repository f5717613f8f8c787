''' <summary>
''' Outcome of a SqlCeDataAccess write: done, refused because the record is already there, or failed.
''' </summary>
Public Enum OperationResult
    Succor
    RepeatIt
    Fail
End Enum
