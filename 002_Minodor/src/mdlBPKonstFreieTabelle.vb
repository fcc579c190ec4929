''' <summary>
''' Opens each of the optional tables FreieTabelle001 to FreieTabelle020 that the application
''' defines, stores the datasets in slots 1 to 20 and marks each opened slot as enabled; slots for
''' tables that are not present stay Nothing.
''' </summary>
Module mdlBPKonstFreieTabelle
  Public BPFreieTabelle(22) As WelbeVex.AutoDataSet
  Public BPFreieTabelle_freigeschaltet(22) As Boolean


  ''' <summary>
  ''' Initialisiert die Tabelle Freie Tabelle 001 ... 20 auf
  ''' </summary>
  Public Function BPFreieTabelle_Initialisieren() As Boolean

    Dim exp As Exception

    ' Names are upper-cased so that the existence check ignores case.
    Dim DataSetInfos As New Collections.Generic.HashSet(Of String)

    For i As Integer = 0 To BPapp.DataSetInfos.Count - 1
      DataSetInfos.Add(BPapp.DataSetInfos(i).Name.ToUpper)
    Next

    For i As Integer = 1 To 20
      Dim Nr As String = Format(i, "000")
      If Not BPTabelleInitialisiert.Contains("FREIETABELLE" & Nr) Then

        BPFreieTabelle(i) = Nothing

        Try
          If DataSetInfos.Contains("FREIETABELLE" & Nr) Then

            BPFreieTabelle(i) = BPapp.DataSetInfos("FreieTabelle" & Nr).CreateDataSet()
            BPFreieTabelle_freigeschaltet(i) = True
            BPFreieTabelle(i).First()


            BPTabelleInitialisiert.Add("FREIETABELLE" & Nr)
          End If
        Catch exp
          ' Neither a missing table nor a failed creation adds the key, so the next call tries
          ' that slot again.
          BPFreieTabelle_freigeschaltet(i) = False
        End Try


      End If
    Next


    Return True


  End Function

End Module
