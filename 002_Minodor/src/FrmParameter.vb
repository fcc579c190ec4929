''' <summary>
''' Settings form for application parameters, mostly sender and receiver data for XML output. On
''' Shown it fills the Bundesland list, calls Pure_Formularfelder_Laden with the form and the key
''' "APPPARAMETER", and then puts defaults only into fields that are still empty. Some defaults are
''' fixed texts; others come from the BPMandant record. On closing, the same key is passed to
''' Pure_Formularfelder_Schreiben, so both calls work on the same set of fields.
''' </summary>
Public Class FrmParameter

    Private Sub FrmParameter_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    Private Sub FrmParameter_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Bundesland Vorbelegen

        ComboBundesland.Items.Clear()
        ' Each entry starts with a two-digit code, and the matching further down compares only
        ' those first two characters.
        ComboBundesland.Items.Add("01 Schleswig-Holstein")
        ComboBundesland.Items.Add("02 Hamburg")
        ComboBundesland.Items.Add("03 Niedersachsen")
        ComboBundesland.Items.Add("04 Bremen")
        ComboBundesland.Items.Add("05 Nordrhein-Westfalen")
        ComboBundesland.Items.Add("06 Hessen")
        ComboBundesland.Items.Add("07 Rheinland-Pfalz")
        ComboBundesland.Items.Add("08 Baden-Württemberg")
        ComboBundesland.Items.Add("09 Bayern")
        ComboBundesland.Items.Add("10 Saarland")
        ComboBundesland.Items.Add("11 Berlin")
        ComboBundesland.Items.Add("12 Brandenburg")
        ComboBundesland.Items.Add("13 Mecklenburg-Vorpommern")
        ComboBundesland.Items.Add("14 Sachsen")
        ComboBundesland.Items.Add("15 Sachsen-Anhalt")
        ComboBundesland.Items.Add("16 Thüringen")

        ' The list is filled before this call. The empty-field checks come after it, so only
        ' values this call leaves blank get a default.
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        If TxtXMLinterchangeAgreementId.Text = "" Then
            TxtXMLinterchangeAgreementId.Text = "XGTEST"
        End If

        If ComboBundesland.Text = "" Then
            BPMandant.First()
            Dim bundesland As String = StringNOTDBNull(BPMandant.Fields("BuLand").Text, "")
            If bundesland <> "" Then
                ' Only the first two characters of BuLand are kept. For example, "091" becomes
                ' "09" and selects "09 Bayern". If no entry matches, the combo stays empty.
                If Len(bundesland) > 2 Then
                    bundesland = Strings.Left(bundesland, 2)
                End If

                For Each combo As String In ComboBundesland.Items
                    If combo.Length > 2 Then
                        If Strings.Left(combo, 2) = bundesland Then
                            ComboBundesland.Text = combo
                            Exit For
                        End If
                    End If
                Next
            End If
        End If

        ' The receiver fields get fixed default texts, each one only if it is still empty.
        If TxtXMLReceiver_partyId.Text = "" Then
            TxtXMLReceiver_partyId.Text = "00"
        End If

        If TxtXMLReceiver_partyName.Text = "" Then
            TxtXMLReceiver_partyName.Text = "Statistisches Bundesamt"
        End If

        If TxtXMLReceiver_streetName.Text = "" Then
            TxtXMLReceiver_streetName.Text = "Gustav-Stresemann-Ring 11"
        End If

        If TxtXMLReceiver_postalCode.Text = "" Then
            TxtXMLReceiver_postalCode.Text = "65189"
        End If

        If TxtXMLReceiver_cityName.Text = "" Then
            TxtXMLReceiver_cityName.Text = "Wiesbaden"
        End If


        ' The cursor is set to BPMandant's first record again before the sender fields are read.
        ' Each value is cut to at most 30 characters with Left, and shorter values are kept whole.
        BPMandant.First()
        If TxtXMLSender_partyName.Text = "" Then
            TxtXMLSender_partyName.Text = Strings.Left(StringNOTDBNull(BPMandant.Fields("Na2").Text, ""), 30)
        End If

        If TxtXMLSender_streetName.Text = "" Then
            TxtXMLSender_streetName.Text = Strings.Left(StringNOTDBNull(BPMandant.Fields("Str").Text, ""), 30)
        End If

        If TxtXMLSender_postalCode.Text = "" Then
            TxtXMLSender_postalCode.Text = Strings.Left(StringNOTDBNull(BPMandant.Fields("PLZ").Text, ""), 30)
        End If

        If TxtXMLSender_cityName.Text = "" Then
            TxtXMLSender_cityName.Text = Strings.Left(StringNOTDBNull(BPMandant.Fields("Ort").Text, ""), 30)
        End If

        If TxtXMLSender_countryName.Text = "" Then
            TxtXMLSender_countryName.Text = Strings.Left(StringNOTDBNull(BPMandant.Fields("LandBez").Text, ""), 30)
        End If

        If TxtXMLSender_phoneNumber.Text = "" Then
            TxtXMLSender_phoneNumber.Text = Strings.Left(StringNOTDBNull(BPMandant.Fields("Tel1").Text, ""), 30)
        End If

        If TxtXMLSender_faxNumber.Text = "" Then
            TxtXMLSender_faxNumber.Text = Strings.Left(StringNOTDBNull(BPMandant.Fields("Fax").Text, ""), 30)
        End If

        If TxtXMLSender_email.Text = "" Then
            TxtXMLSender_email.Text = Strings.Left(StringNOTDBNull(BPMandant.Fields("EMail1").Text, ""), 30)
        End If

        If TxtXMLSender_url.Text = "" Then
            ' The whole value is lowercased before the scheme prefixes are removed, so upper-case
            ' prefixes are stripped too. Replace removes these texts wherever they occur, and the
            ' 30-character cut is applied afterwards.
            TxtXMLSender_url.Text = Strings.Left(StringNOTDBNull(BPMandant.Fields("WSeite").Text, "").ToLower.Replace("http://", "").Replace("https://", ""), 30)
        End If

    End Sub

    Private Sub FrmParameter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load runs before Shown, so this entry is written before any field is filled or loaded.
        Protokoll.WriteEntry("Modul Einstellungen Parameter wurde aufgerufen", 999)
    End Sub
End Class
