''' <summary>
''' Typed key/value entries for JSON, each value tagged with its JSON kind.
''' </summary>
Public Enum JsonFeldTypEnum
    [STRING]
    NUMBER
    INT
    BOOL
    ARRAY
End Enum
Structure JsonWerteStrukt
    Dim JsonFeldTyp As JsonFeldTypEnum
    Dim JSonKey As String
    Dim JSonValue As Object
End Structure
