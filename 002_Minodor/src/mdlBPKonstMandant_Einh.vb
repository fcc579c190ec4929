''' <summary>
''' Holds the client's nested unit dataset, its field handles and a table from unit short name to
''' quantity factor. BPMandant_Einh_Initialisieren opens the dataset once under the key
''' "MANDANT_EINH" and, unless MitInit is False, binds the field handles once under
''' "MANDANT_EINH_INIT". BPMandant_Einh_MengenfaktorHash_Einlesen reads through the Kubez and MgeFak
''' handles, so the binding has to have run before it.
''' </summary>
Module mdlBPKonstMandant_Einh

  Public BPMandant_Einh As WelbeVex.AutoDataSet
  ''' <summary>
  ''' Filled by BPMandant_Einh_MengenfaktorHash_Einlesen: the unit short name as text maps to the
  ''' quantity factor as Double.
  ''' </summary>
  Public BPMandant_Einh_Mengenfaktor_Hash As New Hashtable
  Public BPMandant_Einh_Kubez As WelbeVex.AutoField = Nothing
  Public BPMandant_Einh_bez As WelbeVex.AutoField = Nothing
  Public BPMandant_Einh_LtzDat As WelbeVex.AutoField = Nothing
  Public BPMandant_Einh_MgeFak As WelbeVex.AutoField = Nothing
  Public BPMandant_Einh_EPreisFak As WelbeVex.AutoField = Nothing

  Public Sub BPKonstMandant_Einh_init()

    ' A failing field lookup skips only its own assignment, and that handle keeps its earlier
    ' value.
    On Error Resume Next
    ' Initialisiert alles (siehe BPKonstante_init) 22.10.2016

    BPMandant_Einh_Kubez = BPMandant_Einh.Fields("KUBEZ")
    BPMandant_Einh_bez = BPMandant_Einh.Fields("BEZ")
    BPMandant_Einh_LtzDat = BPMandant_Einh.Fields("LTZDat")
    BPMandant_Einh_MgeFak = BPMandant_Einh.Fields("MgeFak")
    BPMandant_Einh_EPreisFak = BPMandant_Einh.Fields("EPreisFak")

  End Sub

  Public Function BPMandant_Einh_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

    ' Konstanten Name Groß schreiben!
    ' 29.04.2010 prüfen, ob das Dataset schon initialisiert wurde 
    ' dafür wird eine Eintrag in die Hash_Tabelle eingefügt

    If Not BPTabelleInitialisiert.Contains("MANDANT_EINH") Then
      Try
        BPMandant_Einh = BPMandant.NestedDataSets("EINH")
      Catch oEX As Exception
        Meldung = "Fehler beim Versuch die Tabelle Einheit zu initialisieren." & vbCrLf
        Meldung = Meldung & oEX.Message
        Protokoll.WriteEntry("BPMandant_Einh_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPTabelleInitialisiert.Add("MANDANT_EINH")
      BPMandant_Einh.First()
    End If

    ' A separate key for the binding lets a call with MitInit False open the dataset, while a
    ' later default call still binds the fields.
    If MitInit = True And Not BPTabelleInitialisiert.Contains("MANDANT_EINH_INIT") Then
      BPKonstMandant_Einh_init()
      BPTabelleInitialisiert.Add("MANDANT_EINH_INIT")
    End If
    Return True

  End Function

  Public Sub BPMandant_Einh_MengenfaktorHash_Einlesen()
    Protokoll.WriteEntry("Der Mengenfaktor zur Einheit wird einmalig eingelesen.")
    ' Rebuilt from scratch. A missing short name becomes the key "" and a missing factor becomes
    ' 1. For a duplicate short name Add throws and the error is swallowed, so the first row wins:
    ' "Stk" with factor 1, then "Stk" with 10, keeps 1.
    BPMandant_Einh_Mengenfaktor_Hash.Clear()
    Try
      ' If First fails, the dataset is initialised and the loop runs anyway.
      BPMandant_Einh.First()
    Catch oex As Exception
      BPMandant_Einh_Initialisieren()
    End Try
    While BPMandant_Einh.Eof = False
      Try
        BPMandant_Einh_Mengenfaktor_Hash.Add(StringNOTDBNull(BPMandant_Einh_Kubez.Text, ""), DoubleNOTDBNull(BPMandant_Einh_MgeFak.Value, 1))
      Catch oEx As Exception
      End Try
      BPMandant_Einh.Next()
    End While

  End Sub

End Module
