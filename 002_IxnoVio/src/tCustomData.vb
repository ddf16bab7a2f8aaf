''' <summary>
''' Pairs a title string with a value string in one value-type record.
''' </summary>
Public Structure tCustomData
    Dim strTitle As String
    Dim strValue As String
End Structure
