' Builds a filter formula over Vorgangarchiv.Art and Vorgangarchiv.LiLand from two checklists.
' When the form is shown, both lists are filled from the BPVorgangarten and BPGlobalData_Lae
' record sets. Vorgangarten already named in TxtFXFormel start ticked, while countries start
' ticked according to their EUKZ flag. The generate button turns the ticked numbers into nested
' if() expressions in TxtFXFormel. F2 or F3 opens that text in FrmFeldlupe for editing, and OK
' copies the formula into the import or export form held in Einstform.
Imports PureComponents.EntrySet
Imports Minodor.mdlBPKonstGlobalData_Lae
Imports Minodor.mdlBPKonstVorgangarten
Imports Minodor.mdlAllgemein
Public Class FrmFormelAssistent

    Private Sub FrmFormelAssistent_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim index As Integer
        Dim Eintrag As Lists.MultiListItem
        Cursor.Current = Cursors.WaitCursor
        MultiListVorgangarten.ShowCheck = True
        MultiListVorgangarten.ShowDescription = False
        MultiListVorgangarten.ShowFlag = False
        MultiListVorgangarten.ShowImage = False
        MultiListVorgangarten.Sorted = True


        BPVorgangarten.First()
        index = 1
        ' Each record becomes one item with the text "Nr - Kubez - Bez"; the generator later reads
        ' the number back as everything before the first "-".
        Do Until BPVorgangarten.Eof
            Eintrag = New Lists.MultiListItem
            Dim X As String = IntegerNotDBNull(BPVorgangarten.Fields("Nr").Value, 0).ToString
            Eintrag.Text = X & " - " & StringNOTDBNull(BPVorgangarten.Fields("Kubez").Text, "") & " - " &
                StringNOTDBNull(BPVorgangarten.Fields("Bez").Text, "")
            ' The trailing space or comma stops Nr 1 from matching "Vorgangarchiv.Art<>12". In a
            ' generated formula every Art test is followed by " AND" or ",false", so reopening the
            ' assistant on such a formula restores its ticks.
            If Me.TxtFXFormel.Text.Contains("Vorgangarchiv.Art<>" & X & " ") = True Or Me.TxtFXFormel.Text.Contains("Vorgangarchiv.Art<>" & X & ",") = True Then
                Eintrag.CheckState = CheckState.Checked
            Else
                Eintrag.CheckState = CheckState.Unchecked
            End If


            MultiListVorgangarten.Items.Add(Eintrag)
            BPVorgangarten.Next()
            index += 1
        Loop
        MultiListVorgangarten.Sort()

        MultiListLänder.ShowCheck = True
        MultiListLänder.ShowDescription = False
        MultiListLänder.ShowFlag = True
        MultiListLänder.ShowImage = False
        MultiListLänder.Sorted = True
        MultiListLänder.FlagAlign = Lists.MultiListFlagAlign.Left
        BPGlobalData_Lae.First()
        index = 1
        Do Until BPGlobalData_Lae.Eof
            Eintrag = New Lists.MultiListItem
            Eintrag.Text = IntegerNotDBNull(BPGlobalData_Lae.Fields("LandNr").Value, 0).ToString & " - " &
                StringNOTDBNull(BPGlobalData_Lae.Fields("LandBez").Text, "")
            ' Countries are not read back from the existing formula: their tick state comes only
            ' from EUKZ. Flagged countries are shown green, and the rest are shown pink and
            ' unticked.
            If BooleanNotDBnull(BPGlobalData_Lae.Fields("EUKZ").Value, False) = True Then
                Eintrag.UseLocalStyle = True
                Eintrag.Style.BackColor = Color.LightGreen
                If IntegerNotDBNull(BPGlobalData_Lae.Fields("LandNr").Value, 0) = 276 Then 'deutschland wird ausgeklammert, weil das standardmäßig nicht geprüft werden soll
                    Eintrag.CheckState = CheckState.Unchecked
                Else
                    Eintrag.CheckState = CheckState.Checked
                End If
                Eintrag.Flag.Visible = True
                Eintrag.Flag.Shape = Lists.FlagShape.Rectangle
            Else
                Eintrag.UseLocalStyle = True
                Eintrag.Style.BackColor = Color.LightPink
                Eintrag.CheckState = CheckState.Unchecked
                Eintrag.Flag.Visible = False
            End If


            MultiListLänder.Items.Add(Eintrag)
            BPGlobalData_Lae.Next()
            index += 1
        Loop

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub CmdFXFormelGenerieren_Click(sender As Object, e As EventArgs) Handles CmdFXFormelGenerieren.Click
        Dim Eintrag As Lists.MultiListItem
        Dim Vorgangarten As String
        Dim VorgangartenAngehakt, LänderAngehakt As Boolean
        Dim LänderVorgangarten, Länder As String

        VorgangartenAngehakt = False
        LänderAngehakt = False
        ' Produces if(Art tests,false,if(LiLand tests,false,true)). For example, Vorgangarten 1
        ' and 3 with countries 40 and 56 give "if(Vorgangarchiv.Art<>1 AND
        ' Vorgangarchiv.Art<>3,false," followed by CRLF and "if(Vorgangarchiv.LiLand<>40 AND
        ' Vorgangarchiv.LiLand<>56,false,true))".
        LänderVorgangarten = "if("
        For Each Eintrag In MultiListVorgangarten.Items
            If Eintrag.CheckState = CheckState.Checked Then
                Vorgangarten = Eintrag.Text
                ' InStr returns the 1-based position of the first "-". For "12 - X" that gives
                ' Left(...,3) = "12 ", which Trim reduces to "12".
                Vorgangarten = Microsoft.VisualBasic.Left(Vorgangarten, InStr(Vorgangarten, "-") - 1).Trim
                VorgangartenAngehakt = True
                LänderVorgangarten = LänderVorgangarten & "Vorgangarchiv.Art<>" & Vorgangarten & " AND "
            End If
        Next
        If VorgangartenAngehakt = True Then
            ' Removes the five-character " AND " left behind by the last loop pass.
            LänderVorgangarten = Microsoft.VisualBasic.Left(LänderVorgangarten, LänderVorgangarten.Length - 5)
            LänderVorgangarten = LänderVorgangarten & ",false," & vbCrLf
        Else
            ' With no Vorgangart ticked, the string stays "if(" and the next line adds nothing.
            ' That bracket is then reused for the country test, so no outer if and no final ")"
            ' are written.
            MessageBox.Show("Keine Vorgangart angehakt - das kann so nicht sein")
        End If
        If LänderVorgangarten <> "if(" Then LänderVorgangarten = LänderVorgangarten & "if("

        LänderAngehakt = False
        For Each Eintrag In MultiListLänder.Items
            If Eintrag.CheckState = CheckState.Checked Then
                Länder = Eintrag.Text
                Länder = Microsoft.VisualBasic.Left(Länder, InStr(Länder, "-") - 1).Trim
                ' Entry 276 never reaches the formula, even when it is ticked; only the message is
                ' shown.
                If Länder = "276" Then
                    MessageBox.Show("Deutschland als Land wurde ausgeklammert - wenn Sie es brauchen, " &
                                    "dann manuell in der Formel hinzufügen")
                Else
                    LänderAngehakt = True
                    LänderVorgangarten = LänderVorgangarten & "Vorgangarchiv.LiLand<>" & Länder & " AND "
                End If
            End If
        Next
        ' With nothing ticked at all, the result is just "true". With Vorgangarten but no
        ' countries, it ends ",false," followed by CRLF and "true)".
        If LänderAngehakt = True Then
            LänderVorgangarten = Microsoft.VisualBasic.Left(LänderVorgangarten, LänderVorgangarten.Length - 5)
            LänderVorgangarten = LänderVorgangarten & ",false,true)"
        Else
            ' No country test was written: drop the "if(" opened for it.
            LänderVorgangarten = Microsoft.VisualBasic.Left(LänderVorgangarten, LänderVorgangarten.Length - 3) & "true"
        End If
        ' Closes the outer if that was opened for the Vorgangart test.
        If VorgangartenAngehakt = True Then LänderVorgangarten = LänderVorgangarten & ")"
        TxtFXFormel.Text = LänderVorgangarten
    End Sub


    Private Sub TxtFXFormel_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtFXFormel.KeyDown
        If e.KeyCode = Keys.F2 Or e.KeyCode = Keys.F3 Then
            FrmFeldlupe.txtFeld.Text = TxtFXFormel.Text
            FrmFeldlupe.Text = "Formel für Feldzuweisung, ob ein Vorgang überhaupt geprüft wird."
            ' Only an OK result copies the edited text back; any other result leaves TxtFXFormel
            ' unchanged.
            If FrmFeldlupe.ShowDialog = Windows.Forms.DialogResult.OK Then
                TxtFXFormel.Text = FrmFeldlupe.txtFeld.Text
            End If
            FrmFeldlupe.Dispose()
        End If


        If e.Control = True And e.KeyCode = Keys.A Then
            TxtFXFormel.SelectAll()
        End If

    End Sub

    Private Sub CmdAbbruch_Click(sender As Object, e As EventArgs) Handles CmdAbbruch.Click

        Me.Close()
    End Sub

    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles CmdOK.Click
        ' The caption picks the target: if it contains "import" (case-sensitive), the formula goes
        ' to FrmWarenimport, and otherwise to FrmWarenexport. Einstform must therefore be of the
        ' matching type, or the cast throws.
        If Me.Text.Contains("import") = True Then
            CType(Einstform, FrmWarenimport).TxtImport_Vorgangbedingung.Text = Me.TxtFXFormel.Text
        Else
            CType(Einstform, FrmWarenexport).TxtExport_Vorgangbedingung.Text = Me.TxtFXFormel.Text
        End If
        Me.Close()
    End Sub
End Class
