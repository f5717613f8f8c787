''' <summary>
''' One number handled by the sync; the sync keeps a list of them.
''' </summary>
Public NotInheritable Class NumberRecord
End Class
