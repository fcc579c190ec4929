' Groups table-qualified variable names by table: each "table.field" entry with a known field type
' is appended to a comma-separated "table.field:type" string for its table, and Text fields also
' get a companion "_RTF:DataString" entry. Two structures follow, one holding a computed field
' value with its target, one holding progress data for a background precheck.
Partial Module mdlBP_LL_Felder

    Public Function SpeedGetBenötigteZuweisungsVariablen(ByVal Variablenlist As List(Of String)) As List(Of String)

        ' Die Liste ist mit Variablen je Tabelle gefüllt
        ' Jetzt müssen die genutzten Felder ermittelt werden
        Dim HTVarcache As New Hashtable
        Dim tabelle As String
        Dim feld As String
        Dim Fieldtype As String
        Dim test As String
        Dim Out As New List(Of String)
        Dim Eingabe As String

        For Each Eingabe In Variablenlist

            ' Entries without a dot are skipped. The split is at the first dot, so "A.B.C" gives
            ' table "A" and field "B.C".
            If Eingabe.Contains(".") Then

                tabelle = Left(Eingabe, InStr(Eingabe, ".", CompareMethod.Binary) - 1)
                feld = Mid(Eingabe, InStr(Eingabe, ".", CompareMethod.Binary) + 1)

                Fieldtype = BPGetFieldType_from_BPFelder(tabelle, feld)

                ' An empty type drops the entry. Repeated input entries are not deduplicated and
                ' appear twice.
                If Fieldtype <> "" Then
                    If HTVarcache.ContainsKey(tabelle) = False Then
                        HTVarcache.Add(tabelle, tabelle & "." & feld & ":" & Fieldtype)
                    Else

                        test = HTVarcache(tabelle).ToString
                        ' Removing and re-adding under the same key replaces the stored list with
                        ' the extended one.
                        HTVarcache.Remove(tabelle)
                        HTVarcache.Add(tabelle, test & "," & tabelle & "." & feld & ":" & Fieldtype)

                    End If

                    ' Example: a Text field "Kunde.Notiz" yields
                    ' "Kunde.Notiz:Text,Kunde.Notiz_RTF:DataString".
                    If Fieldtype = "Text" Then
                        If HTVarcache.ContainsKey(tabelle) = False Then
                            HTVarcache.Add(tabelle, tabelle & "." & feld & "_RTF:DataString")
                        Else

                            test = HTVarcache(tabelle).ToString
                            HTVarcache.Remove(tabelle)
                            HTVarcache.Add(tabelle, test & "," & tabelle & "." & feld & "_RTF:DataString")

                        End If
                    End If

                End If


            End If

        Next

        Out.Clear()
        Dim htenum As IDictionaryEnumerator
        htenum = HTVarcache.GetEnumerator

        Dim el As DictionaryEntry
        ' Yields one string per table, in Hashtable order, which need not match input order.
        While htenum.MoveNext
            el = htenum.Current
            Out.Add(el.Value.ToString)
        End While

        Return Out

    End Function

    Structure LL_FXWertStruct

        Public FeldTyp As String
        Public Feldname As String
        Public FXFormel As String
        Public FXWert As Object
        Public Meldung As String
        Public Fehler_erhalten As Boolean
        Public Feldlänge As Integer
        Public AddFeldTyp2Feldname As Boolean

        Public Zieltabelle As String
        Public Zieldataset As WelbeVex.AutoDataSet
        Public Zielobjekt As Object

    End Structure

    Structure BGWPrecheckProgressStruct
        Dim Art As BGWProgressArt
        Dim Rekordanzahl As Long
        Dim Counter As Long
        Dim Meldung As String
        Dim Labeltext As String
        Dim DGVStatusmeldung As String
        Dim Ampel As Ampel
        Dim Tabelle As String
        Dim KeineFreischaltung As Boolean
        Dim FehlerFelder As Boolean
        Dim Grad As Integer
    End Structure

End Module
