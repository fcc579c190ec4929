' Lets the user email feedback through SMTP with up to three chosen log files attached as zip
' archives. On load, the form fills the SMTP fields from FeedbackReceiver, with a default wherever
' a value is missing. It then lists the .txt logs from the Protokoll folder under
' CommonAppDataFolder and colours each row by its content. When the user sends, each ticked log is
' zipped with a password, the message and attachments are passed to SendSMTPeMail, and the zips
' are then deleted. The grid's column order (tick box, name, size, date) is fixed by DGVFuellen,
' and the other handlers read cells by those indices.
Imports System.ComponentModel
Imports System.IO

Public Class FrmFeedback
    Public DGVProtokolleDS As New DataSet
    Public DGVProtokolleTable As New DataTable

    Private Sub FrmFeedback_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblProbleme.Text = "Feedback / Anregungen / Wünsche / Probleme" & vbNewLine
        lblProbleme.Text += "Senden Sie hier direkt die Mail mit Ihren Wünschen zum Programm." & vbNewLine
        lblProbleme.Text += "Auf Wunsch fügen Sie automatisch Protokolle hinzu." & vbNewLine
        lblProbleme.Text += "Protokolle werden vor dem Versand gezippt und mit einem Kennwort versehen." & vbNewLine
        lblProbleme.Text += "gelb = aktuelles Protokoll, grün = keine Fehler im Protokoll, rot = Fehler im Protokoll" & vbNewLine

        ' Each SMTP setting is handled the same way: Nothing and an empty value both fall back to
        ' a placeholder or default, and anything else is copied into the field as it stands.
        If IsNothing(FeedbackReceiver.SMTPEmpfaenger) Then
            txtSmtpEmpfaenger.Text = "info@support-mail.example"
        Else
            If FeedbackReceiver.SMTPEmpfaenger = "" Then
                txtSmtpEmpfaenger.Text = "info@support-mail.example"
            Else
                txtSmtpEmpfaenger.Text = FeedbackReceiver.SMTPEmpfaenger
            End If
        End If
        If IsNothing(FeedbackReceiver.SMTPAbsender) Then
            txtsmtpAbsender.Text = "<Ihre Email Adresse>"
        Else
            If FeedbackReceiver.SMTPAbsender = "" Then
                txtsmtpAbsender.Text = "<Ihre Email Adresse>"
            Else
                txtsmtpAbsender.Text = FeedbackReceiver.SMTPAbsender
            End If
        End If
        If IsNothing(FeedbackReceiver.SMTPPort) Then
            txtsmtpport.Text = "25"
        Else
            ' A port equal to Nothing, meaning the default value of its type, is treated like a
            ' missing port and shown as 25.
            If FeedbackReceiver.SMTPPort = Nothing Then
                txtsmtpport.Text = "25"
            Else
                txtsmtpport.Text = FeedbackReceiver.SMTPPort.ToString
            End If
        End If
        If IsNothing(FeedbackReceiver.SMTPAuthUser) Then
            txtsmtpauthuser.Text = "SMTP Benutzer"
        Else
            If FeedbackReceiver.SMTPAuthUser = "" Then
                txtsmtpauthuser.Text = "SMTP Benutzer"
            Else
                txtsmtpauthuser.Text = FeedbackReceiver.SMTPAuthUser
            End If
        End If
        If IsNothing(FeedbackReceiver.SMTPAuthPassword) Then
            txtsmtpauthpassword.Text = ""
        Else
            If FeedbackReceiver.SMTPAuthPassword = "" Then
                txtsmtpauthpassword.Text = ""
            Else
                txtsmtpauthpassword.Text = FeedbackReceiver.SMTPAuthPassword
            End If
        End If
        If IsNothing(FeedbackReceiver.SMTPServer) Then
            txtsmtpserver.Text = "<smtp.1und1.de>"
        Else
            If FeedbackReceiver.SMTPServer = "" Then
                txtsmtpserver.Text = "<smtp.1und1.de>"
            Else
                txtsmtpserver.Text = FeedbackReceiver.SMTPServer
            End If
        End If
        If IsNothing(FeedbackReceiver.SMTPEnableSSL) Then
            chkSMTPEnableSSL.Checked = False
        Else
            chkSMTPEnableSSL.Checked = FeedbackReceiver.SMTPEnableSSL
        End If

        ' The grid has to be filled before the colouring loop below, which reads the file name
        ' from cell 1 of each row.
        DGVFuellen(CommonAppDataFolder & "\Protokoll")

        Cursor.Current = Cursors.WaitCursor
        If DGVProtokolle.Rows.Count > 0 Then
            For Each row As DataGridViewRow In DGVProtokolle.Rows
                ' The new-row placeholder has no file name, so it is skipped rather than producing
                ' a path that ends in "\.txt".
                If Not IsNothing(row.Cells(1).Value) Then
                    Try
                        Dim tmpText As String = ""
                        tmpText = ReadTextFiletoString(CommonAppDataFolder & "\Protokoll\" & row.Cells(1).Value.ToString & ".txt")
                        ' An empty file turns yellow, which the label describes as the current
                        ' log. Text containing "!!!" turns pink, which the label describes as a
                        ' log with errors, and any other file turns green. If reading the file
                        ' throws, the exception is swallowed and the row keeps its default
                        ' colours.
                        If tmpText = "" Then
                            row.Cells(1).Style.BackColor = Color.LightYellow
                            row.Cells(2).Style.BackColor = Color.LightYellow
                            row.Cells(3).Style.BackColor = Color.LightYellow
                        ElseIf InStr(tmpText, "!!!", CompareMethod.Binary) > 0 Then
                            row.Cells(1).Style.BackColor = Color.LightPink
                            row.Cells(2).Style.BackColor = Color.LightPink
                            row.Cells(3).Style.BackColor = Color.LightPink
                        Else
                            row.Cells(1).Style.BackColor = Color.LightGreen
                            row.Cells(2).Style.BackColor = Color.LightGreen
                            row.Cells(3).Style.BackColor = Color.LightGreen
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next row
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds the four columns in the fixed order that the other handlers index into, then adds one
    ''' row per .txt file in dirpath. It is only called once, from Load, because a second call would
    ''' add the columns again.
    ''' </summary>
    Private Sub DGVFuellen(dirpath As String)
        Dim checkBoxColumn As DataGridViewCheckBoxColumn = New DataGridViewCheckBoxColumn()

        checkBoxColumn.Name = "X"
        checkBoxColumn.HeaderText = "X"
        checkBoxColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        checkBoxColumn.DisplayIndex = 0
        checkBoxColumn.ReadOnly = False
        ' The tick box stores 1 and 0 rather than True and False, which is why Cmdsenden_Click
        ' converts the cell with CBool.
        checkBoxColumn.TrueValue = 1
        checkBoxColumn.FalseValue = 0
        DGVProtokolle.Columns.Add(checkBoxColumn)

        Dim Spalte_Name As New DataGridViewTextBoxColumn With {
            .Name = "Dateiname",
            .HeaderText = "Dateiname",
            .DisplayIndex = 1,
            .ReadOnly = True
        }
        DGVProtokolle.Columns.Add(Spalte_Name)

        Spalte_Name = New DataGridViewTextBoxColumn With {
            .Name = "Größe",
            .HeaderText = "Größe",
            .DisplayIndex = 2,
            .ReadOnly = True
        }
        DGVProtokolle.Columns.Add(Spalte_Name)

        Spalte_Name = New DataGridViewTextBoxColumn With {
            .Name = "Datum",
            .HeaderText = "Datum",
            .DisplayIndex = 3,
            .ReadOnly = True
        }
        DGVProtokolle.Columns.Add(Spalte_Name)

        DGVProtokolle.RowHeadersVisible = False
        DGVProtokolle.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        DGVProtokolle.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        DGVProtokolle.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        DGVProtokolle.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells


        Dim zeilennummer As Integer = 0
        ' Directory.GetFiles throws if dirpath does not exist, and Load does not catch that.
        For Each datei As String In Directory.GetFiles(dirpath, "*.txt")
            Dim FileDatum = File.GetCreationTime(datei)
            Dim Dateiname As String = Path.GetFileNameWithoutExtension(datei)
            ' Each new row starts unticked. It holds the name without its extension, because the
            ' other handlers add ".txt" or ".zip" back. The size is the length in bytes stored as
            ' a string, and the creation time is kept as a DateTime.
            DGVProtokolle.Rows.Add(0, Dateiname, CStr(FileLen(datei)), FileDatum)
            zeilennummer += 1
        Next datei
        ' The Datum cells hold DateTime values, so the descending sort is chronological and puts
        ' the newest log at the top.
        DGVProtokolle.Sort(DGVProtokolle.Columns("Datum"), ListSortDirection.Descending)
    End Sub

    Private Sub Cmdsenden_Click(sender As Object, e As EventArgs) Handles cmdsenden.Click
        Dim tmpAnzahlProtokolle As Integer = 0
        Dim HshtblSendeProtokolle As New Hashtable
        Dim HshtblSendeProtokolleEntry As DictionaryEntry
        Dim tmpDateiName As String
        Dim tmpBetreff As String
        Dim tmpDateinamenAlle As String = ""
        Dim tmpGesamtgroesse As Long = 0

        ' A description is required. The other checks below can each cancel sending before any zip
        ' file is created.
        If txtFehlerbeschreibung.Text.Length = 0 Then
            MessageBox.Show("Bitte eine kleine Fehlerbeschreibung hinzufügen.")
            txtFehlerbeschreibung.Focus()
            Exit Sub
        End If

        HshtblSendeProtokolle.Clear()
        If DGVProtokolle.Rows.Count > 0 Then
            For Each row As DataGridViewRow In DGVProtokolle.Rows
                ' The check box column uses 1 and 0 as its values (a ticked box may also hold True,
                ' as under Mono). An empty cell, as in the new-row placeholder, counts as unchecked.
                If CBool(row.Cells(0).Value) Then
                    tmpAnzahlProtokolle += 1
                    ' The Hashtable is keyed by file name. The names come from files in one folder
                    ' that all share the .txt extension, so they are distinct.
                    HshtblSendeProtokolle.Add(row.Cells(1).Value, (1))
                End If
            Next row
        End If

        If tmpAnzahlProtokolle = 0 Then
            Meldung = "Es ist kein Protokoll markiert - sicher, dass ohne Protokoll die Mail verschickt werden soll? Das kann die Bearbeitungszeit Ihrer Anfrage verzögern!"
            If MessageBox.Show(Meldung, "Keine Protokolldatei markiert!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
        End If

        ' The limit of three is enforced only after counting, so ticking four logs lets nothing be
        ' zipped or sent.
        If tmpAnzahlProtokolle > 3 Then
            Meldung = "Mehr als 3 Protokolle dürfen nicht markiert sein."
            MessageBox.Show(Meldung, "max. 3 Protokolle!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        For Each HshtblSendeProtokolleEntry In HshtblSendeProtokolle
            Dim tmpDateinamePfadInput As String = CommonAppDataFolder & "\Protokoll\" & HshtblSendeProtokolleEntry.Key.ToString & ".txt"
            tmpDateiName = CommonAppDataFolder & "\Protokoll\" & HshtblSendeProtokolleEntry.Key.ToString & ".zip"
            ' Each ticked log is zipped into a .zip file with the same base name next to its .txt
            ' file, using the fixed password passed as the third argument.
            Call ChilkatZIP_ZipFile(tmpDateinamePfadInput, tmpDateiName, "Allerex")
            tmpGesamtgroesse += FileLen(tmpDateiName)
            tmpDateinamenAlle += tmpDateiName & "|"
        Next
        ' The names were joined with a trailing "|", so "a.zip|b.zip|" becomes "a.zip|b.zip", the
        ' form passed on as the attachment list.
        If Microsoft.VisualBasic.Right(tmpDateinamenAlle, 1) = "|" Then tmpDateinamenAlle = Microsoft.VisualBasic.Left(tmpDateinamenAlle, (tmpDateinamenAlle.Length - 1))
        ' If the zips total 20 MB or less, the mail is sent without asking. Above that, for
        ' example three zips totalling 25 MB, the user is asked, and only an explicit No skips
        ' sending.
        If Not (BytesToMegabytes(tmpGesamtgroesse) > 20) OrElse MessageBox.Show("Die gesamte Mail wäre größer als 20MB - wirklich verschicken?", "Mail zu groß...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.No Then

            Cursor.Current = Cursors.WaitCursor
            tmpBetreff = Application.ProductName & " - Fehler..."

            lblWirdGesendet.Visible = True
            ' Refresh forces the "sending" label to paint before the blocking SMTP call begins.
            Me.Refresh()
            Dim tmpResult As String
            Try
                tmpResult = SendSMTPeMail(txtSmtpEmpfaenger.Text, txtsmtpAbsender.Text, tmpBetreff, txtFehlerbeschreibung.Text, txtsmtpserver.Text, 1, Nothing,
                                        txtsmtpauthuser.Text, txtsmtpauthpassword.Text, CInt(txtsmtpport.Text), tmpDateinamenAlle, chkSMTPEnableSSL.Checked)
            Catch ex As InvalidCastException
                tmpResult = ex.Message
            End Try

            Cursor.Current = Cursors.Default
            lblWirdGesendet.Visible = False
            Me.Refresh()

            MessageBox.Show(tmpResult, "Mailversand...", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' This cleanup runs both after sending and after the user declines the size prompt, so no
        ' zip files are left in the log folder on either path.
        For Each HshtblSendeProtokolleEntry In HshtblSendeProtokolle
            tmpDateiName = CommonAppDataFolder & "\Protokoll\" & HshtblSendeProtokolleEntry.Key.ToString & ".zip"
            Try
                File.Delete(tmpDateiName)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Opens the log behind the double-clicked row in Notepad. A row index of -1 is the header row.
    ''' A row with no file name, or a failure to start Notepad, is ignored without any message.
    ''' </summary>
    Private Sub DGVProtokolle_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGVProtokolle.CellContentDoubleClick
        Dim tmpDateiName As String = ""
        Try
            If Not e.RowIndex = -1 Then
                tmpDateiName = CStr(DGVProtokolle.Rows(e.RowIndex).Cells(1).Value.ToString)
            End If
        Catch ex As Exception
        End Try
        If Not tmpDateiName = "" Then
            Dim tmpDateinamePfadInput As String = CommonAppDataFolder & "\Protokoll\" & tmpDateiName & ".txt"
            Try
                Process.Start("notepad.exe", tmpDateinamePfadInput)
            Catch ex As Exception
            End Try
        End If
    End Sub

End Class
