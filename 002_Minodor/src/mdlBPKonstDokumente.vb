''' <summary>
''' Opens the Dokumente table once per session and caches handles to its common fields in module
''' variables. BPDokumente_Initialisieren creates the dataset, moves to the first record, builds the
''' SEL-field catalogue through BPSelFeldDokumenteLaden and fills the handles through
''' BPKonstDokumente_init, with each step guarded by a key in BPTabelleInitialisiert. A second
''' dataset on the same table, BPDokumenteFTP, is created separately.
''' </summary>
Module mdlBPKonstDokumente
  Public BPDokumente As WelbeVex.AutoDataSet
  Public BPDokumenteFTP As WelbeVex.AutoDataSet
  Public BPSpecialObjectDokument As WelbeVex.IAutoDokument
  Public BPSpecialObjectDokument2 As WelbeVex.IAutoDokument2
  Public BPFTPSpecialObjectDokument2 As WelbeVex.IAutoDokument2
  Public BPSelFeldDokumente As New SortedList

  Public BPDokumente_Nr As WelbeVex.AutoField = Nothing
  Public BPDokumente_Na As WelbeVex.AutoField = Nothing
  Public BPDokumente_Ext As WelbeVex.AutoField = Nothing
  Public BPDokumente_DBBkzBez As WelbeVex.AutoField = Nothing
  Public BPDokumente_Memo As WelbeVex.AutoField = Nothing
  Public BPDokumente_SFNa As WelbeVex.AutoField = Nothing
  Public BPDokumente_Info As WelbeVex.AutoField = Nothing

  Public Sub BPKonstDokumente_init()

    On Error Resume Next


    BPDokumente_Nr = BPDokumente.Fields("Nr")
    BPDokumente_Na = BPDokumente.Fields("Na")
    BPDokumente_Ext = BPDokumente.Fields("Ext")
    BPDokumente_DBBkzBez = BPDokumente.Fields("DBBkzBez")
    BPDokumente_Memo = BPDokumente.Fields("Memo")
    BPDokumente_SFNa = BPDokumente.Fields("SFNa")
    BPDokumente_Info = BPDokumente.Fields("Info")


  End Sub

  Public Function BPDokumente_Initialisieren(Optional MitInit As Boolean = True) As Boolean
    If Not BPTabelleInitialisiert.Contains("DOKUMENTE") Then
      Try
        BPDokumente = BPapp.DataSetInfos("Dokumente").CreateDataSet
      Catch exp As Exception
        Meldung = "Fehler beim Versuch die Tabelle Dokumente zu initialisieren." & vbNewLine
        Meldung = Meldung & exp.Message
        Protokoll.WriteEntry("BPDokumente_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPDokumente.First()
      BPSelFeldDokumenteLaden()

      BPTabelleInitialisiert.Add("DOKUMENTE")
    End If

    ' With MitInit False, or once DOKUMENTE_INIT is set, only the Nr handle is refreshed, and any
    ' error while doing so is ignored.
    If MitInit And (Not BPTabelleInitialisiert.Contains("DOKUMENTE_INIT")) Then
      BPKonstDokumente_init()
      BPTabelleInitialisiert.Add("DOKUMENTE_INIT")
    Else
      Try
        BPDokumente_Nr = BPDokumente.Fields("Nr")
      Catch exp As Exception

      End Try

    End If


    ' A failure leaves BPDokumenteFTP as Nothing but still sets the key, so later calls never
    ' retry the creation.
    If Not BPTabelleInitialisiert.Contains("DOKUMENTEFTP") Then
      Try
        BPDokumenteFTP = BPapp.DataSetInfos("Dokumente").CreateDataSet
      Catch exp As Exception
        BPDokumenteFTP = Nothing
      End Try


      BPTabelleInitialisiert.Add("DOKUMENTEFTP")
    End If



    Return True
  End Function

  Public Sub BPSelFeldDokumenteLaden()
    Dim num As Integer

    BPSelFeldDokumente.Clear()

    For Each Feld As WelbeVex.AutoField In BPDokumente.Fields
      Try


        If Feld.Name.ToUpper.StartsWith("SEL") Then
          ' Fields whose type reads "(zugriff verwährt!)" are skipped, as are SEL names ending in
          ' KZ.
          If Feld.FieldType.ToLower <> "(zugriff verwährt!)" Then

            If Not Feld.Name.ToUpper.EndsWith("KZ") Then


              ' The key is the suffix after the three-letter prefix: Sel12 gives "12" and key 12,
              ' while a non-numeric suffix such as SelX gives 0.
              num = CInt(Val(Mid(Feld.Name, 4)))


              BPSelFeld.Fieldinfo = Feld.Info
              BPSelFeld.SelNumber = Mid(Feld.Name, 4)
              BPSelFeld.Fieldtype = Feld.FieldType

              Try

                ' A duplicate key makes SortedList.Add throw; the exception is swallowed, so the
                ' first field with that number is the one kept.
                BPSelFeldDokumente.Add(num, BPSelFeld)

              Catch exp As Exception

              End Try

            End If

          End If
        End If

      Catch exp As Exception

      End Try
    Next


  End Sub
End Module
