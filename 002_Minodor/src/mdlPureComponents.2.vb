' Formularfelder <-> APPPARAMETER für Formulare mit PureComponents-Steuerelementen (Gegenstück zu FB_Formularfelder_* in mdlFBDatenbank.8.vb).
Imports FirebirdSql.Data.FirebirdClient

Partial Module mdlPureComponents

    ''' <summary>
    ''' Appends to the given list in place, depth-first. Each control is added before its children.
    ''' </summary>
    Public Sub PureAddContainerControls(ByVal Container As Control, ByVal Liste As ArrayList)
        For Each ctl As Control In Container.Controls
            Liste.Add(ctl)
            If ctl.HasChildren Then PureAddContainerControls(ctl, Liste)
        Next
    End Sub

    ' Parametername = Steuerelementname ohne Präfix (txt, chk, nud, dtp: 3 Zeichen, Combo: 5); Tag "indirekt" wird übergangen.
    Public Function Pure_Formularfelder_Laden(ByVal Frm As Form,
                                              Optional ByVal Tabellenname As String = "APPPARAMETER",
                                              Optional ByVal FBCon As FbConnection = Nothing,
                                              Optional ByVal Steuerelemente As ArrayList = Nothing) As Boolean
        ' Defaults are the FB_Tabellen connection and every control of Frm from PureAllControls.
        ' Passing a list restricts loading to those controls.
        If IsNothing(FBCon) Then FBCon = FB_Tabellen
        If IsNothing(Steuerelemente) Then Steuerelemente = PureAllControls(Frm)
        Dim Wert As String

        For Each ctl As Control In Steuerelemente
            ' The Tag test ignores case and matches anywhere in the text, so Tag "Indirekt
            ' gesetzt" also skips the control.
            If InStr(StringNotNothing(ctl.Tag, "").ToLower, "indirekt") > 0 Then Continue For
            ' Both the name prefix and the control type must match, so a Label named txtX is
            ' skipped. Mid(Name, 4) drops the three prefix characters: txtSMTPServer reads
            ' parameter SMTPServer.
            If ctl.Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is TextBoxBase Then
                Wert = Mid(ctl.Name, 4)
                ' A PasswordChar other than character 0 marks a password field. It is read as type
                ' PASSWORD, matching the encrypted write in Pure_Formularfelder_Schreiben.
                If TypeOf ctl Is TextBox AndAlso Not Asc(CType(ctl, TextBox).PasswordChar) = 0 Then
                    ctl.Text = FBGetProgrammParameter(Wert, FBProgramParameterType.PASSWORD, Tabellenname, FBCon)
                Else
                    ctl.Text = FBGetProgrammParameter(Wert, FBProgramParameterType.STRING, Tabellenname, FBCon)
                End If
            ElseIf ctl.Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is CheckBox Then
                Wert = Mid(ctl.Name, 4)
                CType(ctl, CheckBox).Checked = FBGetProgrammParameter(Wert, FBProgramParameterType.BOOLEAN, Tabellenname, FBCon)
            ElseIf ctl.Name.StartsWith("Combo", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is ComboBox Then
                ' The prefix "Combo" has five characters, so Mid(Name, 6) is used: ComboLand reads
                ' parameter Land.
                Wert = Mid(ctl.Name, 6)
                ctl.Text = FBGetProgrammParameter(Wert, FBProgramParameterType.STRING, Tabellenname, FBCon)
            ElseIf ctl.Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is NumericUpDown Then
                Wert = Mid(ctl.Name, 4)
                Dim nud As NumericUpDown = CType(ctl, NumericUpDown)
                Dim Zahl As Decimal = CDec(FBGetProgrammParameter(Wert, FBProgramParameterType.DOUBLE, Tabellenname, FBCon))
                ' The stored number is clamped into the control's range, so 150 in a 0..100
                ' control shows 100 instead of raising an exception.
                nud.Value = Math.Min(Math.Max(Zahl, nud.Minimum), nud.Maximum)
            ElseIf ctl.Name.StartsWith("dtp", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is DateTimePicker Then
                Wert = Mid(ctl.Name, 4)
                ' A stored value that cannot be read as a date shows 1 January 1900.
                CType(ctl, DateTimePicker).Value = DateNOTDBNull(FBGetProgrammParameter(Wert, FBProgramParameterType.DATE, Tabellenname, FBCon), #1/1/1900#)
            End If
        Next
        ' The result carries no read status: True is returned whenever the loop completes.
        Return True
    End Function

    ' Schreibt über FBSetProgrammParameter (parametrisiertes UPDATE OR INSERT); Kennwortfelder verschlüsselt.
    Public Function Pure_Formularfelder_Schreiben(ByVal Frm As Form,
                                                  Optional ByVal Tabellenname As String = "APPPARAMETER",
                                                  Optional ByVal FBCon As FbConnection = Nothing,
                                                  Optional ByVal Steuerelemente As ArrayList = Nothing) As Boolean
        If IsNothing(FBCon) Then FBCon = FB_Tabellen
        If IsNothing(Steuerelemente) Then Steuerelemente = PureAllControls(Frm)
        ' Erfolg is combined with each write result, so one failed parameter makes the overall
        ' result False. Because And evaluates both sides, the remaining controls are still
        ' written.
        Dim Erfolg As Boolean = True

        For Each ctl As Control In Steuerelemente
            If InStr(StringNotNothing(ctl.Tag, "").ToLower, "indirekt") > 0 Then Continue For
            If ctl.Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is TextBoxBase Then
                If TypeOf ctl Is TextBox AndAlso Not Asc(CType(ctl, TextBox).PasswordChar) = 0 Then
                    ' Password text is encrypted with FBPROTECTIONKEY before it is stored.
                    Erfolg = FBSetProgrammParameter(Mid(ctl.Name, 4), FBProgramParameterType.PASSWORD, Text_Verschluesseln(FBPROTECTIONKEY, ctl.Text), Tabellenname, FBCon) And Erfolg
                Else
                    Erfolg = FBSetProgrammParameter(Mid(ctl.Name, 4), FBProgramParameterType.STRING, ctl.Text, Tabellenname, FBCon) And Erfolg
                End If
            ElseIf ctl.Name.StartsWith("combo", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is ComboBox Then
                Erfolg = FBSetProgrammParameter(Mid(ctl.Name, 6), FBProgramParameterType.STRING, ctl.Text, Tabellenname, FBCon) And Erfolg
            ElseIf ctl.Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is NumericUpDown Then
                ' The Decimal value is stored as Double, and loading turns it back into a Decimal
                ' with CDec.
                Erfolg = FBSetProgrammParameter(Mid(ctl.Name, 4), FBProgramParameterType.DOUBLE, CDbl(CType(ctl, NumericUpDown).Value), Tabellenname, FBCon) And Erfolg
            ElseIf ctl.Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is CheckBox Then
                ' BOOLVALUE ist ein SMALLINT: 1 oder 0.
                Erfolg = FBSetProgrammParameter(Mid(ctl.Name, 4), FBProgramParameterType.BOOLEAN, If(CType(ctl, CheckBox).Checked, 1, 0), Tabellenname, FBCon) And Erfolg
            ElseIf ctl.Name.StartsWith("dtp", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is DateTimePicker Then
                Erfolg = FBSetProgrammParameter(Mid(ctl.Name, 4), FBProgramParameterType.DATE, CType(ctl, DateTimePicker).Value, Tabellenname, FBCon) And Erfolg
            End If
        Next
        Return Erfolg
    End Function

End Module
