Imports System.Text
Imports System.Xml
Imports System.Xml.Schema

Module MdlXML


    ''' <summary>
    ''' Exceptions from Load and Schemas.Add propagate. Schema errors are raised together as one
    ''' Exception whose message is the whole report.
    ''' </summary>
    Public Function LoadValidatedXmlDocument(xmlFilePath As String, xsdFilePath As String) As XmlDocument
        Dim xml As XmlDocument = New XmlDocument()
        ' Open and read in the xml file
        xml.Load(xmlFilePath)
        ' Here's where we add the schema
        xml.Schemas.Add(Nothing, xsdFilePath)
        ' Create a new validator object
        Dim validationErrors As XmlValidationErrorBuilder = New XmlValidationErrorBuilder()
        ' Validate - catching those errors!
        xml.Validate(AddressOf validationErrors.ValidationEventHandler)
        Dim errors As String = validationErrors.GetErrors()
        If errors IsNot Nothing Then
            ' Something was invalid - the errors collection should have been loaded with that information.
            Throw New Exception(errors)
        End If
        ' Return the document for continued business processing
        Return xml
    End Function
    ''' <summary>
    ''' Exceptions from Load and Validate are shown in a message box and their text is returned.
    ''' The result is an empty string when no schema error was collected.
    ''' </summary>
    Public Function XMLDokument_mit_XSD_pruefen(xmlfilepath As String, xsdfilepath As String) As String
        'Objekte für das XML Dokument initialisieren, OHNE Def des XSD-Schemas
        Dim xml As XmlDocument = New XmlDocument()

        Try
            xml.Load(xmlfilepath)
        Catch ex As Exception
            MessageBox.Show("Fehler beim Prüfen der XML Datei: " + xmlfilepath + " " + ex.Message)
            Return "Fehler beim Prüfen der XML Datei: " + xmlfilepath + " " + ex.Message
        End Try

        ' XML Dokument mit Schema/XSD-Fileversehen
        xml.Schemas.Add(Nothing, xsdfilepath)
        ' Neues Validierungsobjekt initialisieren
        Dim validationErrors As XmlValidationErrorBuilder = New XmlValidationErrorBuilder()
        ' Validation durchführen mit Fehlercatching
        Try
            xml.Validate(AddressOf validationErrors.ValidationEventHandler)
        Catch ex As Exception
            MessageBox.Show("Beim Vergleich der XML Datei mit der Schemadatei iste in Fehler aufgetreten: " + ex.Message)
            Return "Beim Vergleich der XML Datei mit der Schemadatei iste in Fehler aufgetreten: " + ex.Message
        End Try


        ' Fehlerdaten wurden in der Klasse in der Methode ValidationEventHandler() gespeichert
        Dim errors As String = validationErrors.GetErrors()
        ' Fehlertext zurückgeben, leer wenn kein Fehler aufgetreten ist
        Dim strRueckgabe As String
        If errors IsNot Nothing Then
            strRueckgabe = errors
        Else
            strRueckgabe = ""
        End If
        Return strRueckgabe
    End Function

    Public Class XmlValidationErrorBuilder

        Dim _errors As List(Of ValidationEventArgs) = New List(Of ValidationEventArgs)()

        ' Diese Methode wird beim Validieren aufgerufen, siehe XML Dokument.Validate....
        Public Sub ValidationEventHandler(sender As Object, args As ValidationEventArgs)
            ' Only entries of severity Error are kept, so warnings never reach the report or the
            ' count.
            If args.Severity = XmlSeverityType.[Error] Then _errors.Add(args)
        End Sub

        Public Function GetErrors() As String
            ' Nothing, not an empty string, means no error was collected, and both callers test
            ' for Nothing.
            If _errors.Count = 0 Then Return Nothing
            Dim sb As StringBuilder = New StringBuilder()
            ' With two errors, the text is the header "Folgende 2 Fehler ..." followed by two
            ' lines of the form "* <message>".
            sb.Append("Folgende " + _errors.Count.ToString() + " Fehler wurden erkannt beim Prüfen der XML Datei mit dem XSD Dokument " + vbCrLf)

            For Each item In _errors
                sb.Append("* ")
                sb.AppendLine(item.Message)
            Next

            Return sb.ToString()
        End Function
    End Class

End Module
