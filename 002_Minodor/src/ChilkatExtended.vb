''' <summary>
''' Pair a JSON field name with a Chilkat JSON object or array, one structure per kind.
''' </summary>
Friend Structure ChilkatJSonObjectFeldNameInhaltStrukt
    Dim JsonFeldname As String
    Dim JSonobjekt As Chilkat.JsonObject
End Structure

Friend Structure ChilkatJSonArrayFeldNameInhaltStrukt
    Dim JsonFeldname As String
    Dim JSonArray As Chilkat.JsonArray
End Structure
