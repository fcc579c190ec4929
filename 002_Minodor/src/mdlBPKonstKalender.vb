''' <summary>
''' Opens the Kalender table and adds calendar entries without creating duplicates.
''' BPKalender_Initialisieren must have run before BPKalender_Eintrag, which relies on the dataset
''' and on the field handles cached by BPKonstKalender_init. Eintrag narrows the table to one KuInfo
''' value, scans it for an identical entry, appends a record only when none exists and then lifts
''' the range again.
''' </summary>
Module mdlBPKonstKalender
  Public BPKalender As WelbeVex.AutoDataSet


  Public BPKalender_KuInfo As WelbeVex.AutoField = Nothing
  Public BPKalender_startdat As WelbeVex.AutoField = Nothing
  Public BPKalender_GanzTagKz As WelbeVex.AutoField = Nothing
  Public BPKalender_EndDat As WelbeVex.AutoField = Nothing

  Public Sub BPKonstKalender_init()

    On Error Resume Next

    BPKalender_KuInfo = BPKalender.Fields("KuInfo")
    BPKalender_startdat = BPKalender.Fields("startdat")
    BPKalender_GanzTagKz = BPKalender.Fields("GanzTagKz")
    BPKalender_EndDat = BPKalender.Fields("EndDat")

  End Sub


  Public Function BPKalender_Initialisieren() As Boolean
    If Not BPTabelleInitialisiert.Contains("KALENDER") Then
      Try
        BPKalender = BPapp.DataSetInfos("Kalender").CreateDataSet
      Catch exp As Exception
        Meldung = "Fehler beim Versuch die Tabelle Kalender zu initialisieren." & vbNewLine
        Meldung = Meldung & exp.Message
        Protokoll.WriteEntry("BPKalender_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPKalender.First()

      BPKonstKalender_init()

      BPTabelleInitialisiert.Add("KALENDER")
    End If


    Return True
  End Function

  Public Function BPKalender_Eintrag(KuInfo As String,
                                     Startdat As Date,
                                     EndDat As Date,
                                     Optional GanzTagKz As Boolean = True) As Boolean
    Dim Found As Boolean = False
    BPKalender_Eintrag = True

    BPKalender.Indices("KuInfo").Select
    ' Start and end of the range get the same KuInfo, so the range holds exactly the records with
    ' that value.
    BPKalender.SetRangeStart()
    BPKalender_KuInfo.AsString = KuInfo
    BPKalender.SetRangeEnd()
    BPKalender_KuInfo.AsString = KuInfo
    BPKalender.ApplyRange()
    If BPKalender.RecordCount > 0 Then
      ' The loop stops at the first record whose start, end and all-day flag all equal the
      ' arguments.
      While (Not BPKalender.Eof) And Not Found


        If (BPKalender_startdat.AsDateTime = Startdat) And
            (BPKalender_EndDat.AsDateTime = EndDat) AndAlso
            (BPKalender_GanzTagKz.AsBoolean = GanzTagKz) Then
          Found = True
        End If
        BPKalender.Next()
      End While
    End If


    If Not Found Then
      Try
        ' A failed append is cancelled, logged and retried once after a five-second pause; if the
        ' retry also fails, the range is lifted and the function returns False without writing.
        BPKalender.Append()
      Catch exp As Exception
        BPKalender.Cancel()
        Meldung = "Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Kalender zu hängen." & exp.Message
        Protokoll.WriteErrorEntry("BPKalender_Eintrag: " & Meldung)
        Threading.Thread.Sleep(5000)
        Try
          BPKalender.Append()
        Catch exp2 As Exception
          BPKalender.Cancel()
          Meldung = "Es gab auch beim zweiten Versuch einen Fehler beim Versuch einen Datensatz an die Tabelle Kalender zu hängen." & exp2.Message
          Protokoll.WriteErrorEntry("BPKalender_Eintrag: " & Meldung)
          BPKalender_Eintrag = False
          BPKalender.CancelRange()
          Exit Function
        End Try
      End Try

      BPKalender.AutoSetSatzDatum = True

      BPKalender_KuInfo.Text = KuInfo
      BPKalender_startdat.AsDateTime = Startdat
      BPKalender_EndDat.AsDateTime = EndDat
      BPKalender_GanzTagKz.AsBoolean = GanzTagKz
      BPKalender.Post()

      BPKalender_Eintrag = True

    Else
      ' False here means an identical entry already existed, so callers cannot tell this case
      ' apart from a failed append by the result alone.
      BPKalender_Eintrag = False
    End If

    ' The range is lifted on every path so that later users of BPKalender are not left limited to
    ' this KuInfo.
    BPKalender.CancelRange()
  End Function

End Module
