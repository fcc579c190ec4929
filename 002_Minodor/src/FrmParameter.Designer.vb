<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmParameter
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblKennNummer = New System.Windows.Forms.Label()
        Me.LblBundesland2 = New System.Windows.Forms.Label()
        Me.TxtKennNummer = New System.Windows.Forms.TextBox()
        Me.ComboBundesland = New System.Windows.Forms.ComboBox()
        Me.ChkAutologon = New System.Windows.Forms.CheckBox()
        Me.LblXMLinterchangeAgreementId = New System.Windows.Forms.Label()
        Me.TxtXMLinterchangeAgreementId = New System.Windows.Forms.TextBox()
        Me.LblXMLHinweis = New System.Windows.Forms.Label()
        Me.LblXMLinterchangeAgreementIdHinweis = New System.Windows.Forms.Label()
        Me.LblXMLReceiver_partyId = New System.Windows.Forms.Label()
        Me.TxtXMLReceiver_partyId = New System.Windows.Forms.TextBox()
        Me.LblXMLReceiver_partyIdHinweis = New System.Windows.Forms.Label()
        Me.LblXMLReceiver_partyNameHinweis = New System.Windows.Forms.Label()
        Me.LblXMLReceiver_partyName = New System.Windows.Forms.Label()
        Me.TxtXMLReceiver_partyName = New System.Windows.Forms.TextBox()
        Me.LblXMLReceiver_streetNameHinweis = New System.Windows.Forms.Label()
        Me.LblXMLReceiver_streetName = New System.Windows.Forms.Label()
        Me.TxtXMLReceiver_streetName = New System.Windows.Forms.TextBox()
        Me.LblXMLReceiver_postalCodeHinweis = New System.Windows.Forms.Label()
        Me.LblXMLReceiver_postalCode = New System.Windows.Forms.Label()
        Me.TxtXMLReceiver_postalCode = New System.Windows.Forms.TextBox()
        Me.TxtXMLReceiver_cityName = New System.Windows.Forms.TextBox()
        Me.Divider1 = New System.Windows.Forms.Label()
        Me.TabControlSenderReceiver = New System.Windows.Forms.TabControl()
        Me.TP_Sender = New System.Windows.Forms.TabPage()
        Me.LblXMLSender_postalCodeHinweis = New System.Windows.Forms.Label()
        Me.LblXMLSender_postalCode = New System.Windows.Forms.Label()
        Me.TxtXMLSender_postalCode = New System.Windows.Forms.TextBox()
        Me.LblXMLSender_urlHinweis = New System.Windows.Forms.Label()
        Me.LblXMLSender_emailHinweis = New System.Windows.Forms.Label()
        Me.LblXMLSender_faxNumberHinweis = New System.Windows.Forms.Label()
        Me.LblXMLSender_phoneNumberHinweis = New System.Windows.Forms.Label()
        Me.LblXMLSender_countryNameHinweis = New System.Windows.Forms.Label()
        Me.LblXMLSender_streetNameHinweis = New System.Windows.Forms.Label()
        Me.LblXMLSender_url = New System.Windows.Forms.Label()
        Me.LblXMLSender_email = New System.Windows.Forms.Label()
        Me.LblXMLSender_faxNumber = New System.Windows.Forms.Label()
        Me.LblXMLSender_phoneNumber = New System.Windows.Forms.Label()
        Me.LblXMLSender_countryName = New System.Windows.Forms.Label()
        Me.LblXMLSender_streetName = New System.Windows.Forms.Label()
        Me.TxtXMLSender_url = New System.Windows.Forms.TextBox()
        Me.TxtXMLSender_email = New System.Windows.Forms.TextBox()
        Me.TxtXMLSender_faxNumber = New System.Windows.Forms.TextBox()
        Me.TxtXMLSender_phoneNumber = New System.Windows.Forms.TextBox()
        Me.TxtXMLSender_countryName = New System.Windows.Forms.TextBox()
        Me.TxtXMLSender_streetName = New System.Windows.Forms.TextBox()
        Me.TxtXMLSender_cityName = New System.Windows.Forms.TextBox()
        Me.LblXMLSender_partyName = New System.Windows.Forms.Label()
        Me.TxtXMLSender_partyName = New System.Windows.Forms.TextBox()
        Me.LblXMLSender_partyNameHinweis = New System.Windows.Forms.Label()
        Me.TP_Receiver = New System.Windows.Forms.TabPage()
        Me.TabControlSenderReceiver.SuspendLayout()
        Me.TP_Sender.SuspendLayout()
        Me.TP_Receiver.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblKennNummer
        '
        Me.LblKennNummer.AutoSize = True
        Me.LblKennNummer.Location = New System.Drawing.Point(24, 38)
        Me.LblKennNummer.Name = "LblKennNummer"
        Me.LblKennNummer.Size = New System.Drawing.Size(109, 13)
        Me.LblKennNummer.TabIndex = 4
        Me.LblKennNummer.Text = "eigene Kenn-Nummer"
        '
        'LblBundesland2
        '
        Me.LblBundesland2.AutoSize = True
        Me.LblBundesland2.Location = New System.Drawing.Point(30, 64)
        Me.LblBundesland2.Name = "LblBundesland2"
        Me.LblBundesland2.Size = New System.Drawing.Size(103, 13)
        Me.LblBundesland2.TabIndex = 5
        Me.LblBundesland2.Text = "eigenes Bundesland"
        '
        'TxtKennNummer
        '
        Me.TxtKennNummer.Location = New System.Drawing.Point(139, 35)
        Me.TxtKennNummer.Name = "TxtKennNummer"
        Me.TxtKennNummer.Size = New System.Drawing.Size(100, 20)
        Me.TxtKennNummer.TabIndex = 1
        '
        'ComboBundesland
        '
        Me.ComboBundesland.FormattingEnabled = True
        Me.ComboBundesland.Items.AddRange(New Object() {"01 Schleswig-Holstein", "02 Hamburg", "03 Niedersachsen", "04 Bremen", "05 Nordrhein-Westfalen", "06 Hessen", "07 Rheinland-Pfalz", "08 Baden-Württemberg", "09 Bayern", "10 Saarland", "11 Berlin", "12 Brandenburg", "13 Mecklenburg-Vorpommern", "14 Sachsen", "15 Sachsen-Anhalt", "16 Thüringen"})
        Me.ComboBundesland.Location = New System.Drawing.Point(139, 61)
        Me.ComboBundesland.Name = "ComboBundesland"
        Me.ComboBundesland.Size = New System.Drawing.Size(202, 21)
        Me.ComboBundesland.TabIndex = 2
        '
        'ChkAutologon
        '
        Me.ChkAutologon.AutoSize = True
        Me.ChkAutologon.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkAutologon.Location = New System.Drawing.Point(20, 12)
        Me.ChkAutologon.Name = "ChkAutologon"
        Me.ChkAutologon.Size = New System.Drawing.Size(219, 17)
        Me.ChkAutologon.TabIndex = 0
        Me.ChkAutologon.Text = "automatisch bei Programmstart anmelden"
        Me.ChkAutologon.UseVisualStyleBackColor = True
        '
        'LblXMLinterchangeAgreementId
        '
        Me.LblXMLinterchangeAgreementId.AutoSize = True
        Me.LblXMLinterchangeAgreementId.Location = New System.Drawing.Point(24, 152)
        Me.LblXMLinterchangeAgreementId.Name = "LblXMLinterchangeAgreementId"
        Me.LblXMLinterchangeAgreementId.Size = New System.Drawing.Size(81, 13)
        Me.LblXMLinterchangeAgreementId.TabIndex = 7
        Me.LblXMLinterchangeAgreementId.Text = "Materialnummer"
        '
        'TxtXMLinterchangeAgreementId
        '
        Me.TxtXMLinterchangeAgreementId.Location = New System.Drawing.Point(111, 148)
        Me.TxtXMLinterchangeAgreementId.Name = "TxtXMLinterchangeAgreementId"
        Me.TxtXMLinterchangeAgreementId.Size = New System.Drawing.Size(70, 20)
        Me.TxtXMLinterchangeAgreementId.TabIndex = 3
        Me.TxtXMLinterchangeAgreementId.Text = "XGTEST"
        '
        'LblXMLHinweis
        '
        Me.LblXMLHinweis.AutoSize = True
        Me.LblXMLHinweis.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblXMLHinweis.Location = New System.Drawing.Point(12, 111)
        Me.LblXMLHinweis.Name = "LblXMLHinweis"
        Me.LblXMLHinweis.Size = New System.Drawing.Size(393, 20)
        Me.LblXMLHinweis.TabIndex = 9
        Me.LblXMLHinweis.Text = "notwendige Daten, wenn per XML Datei gemeldet wird"
        '
        'LblXMLinterchangeAgreementIdHinweis
        '
        Me.LblXMLinterchangeAgreementIdHinweis.AutoSize = True
        Me.LblXMLinterchangeAgreementIdHinweis.Location = New System.Drawing.Point(187, 152)
        Me.LblXMLinterchangeAgreementIdHinweis.Name = "LblXMLinterchangeAgreementIdHinweis"
        Me.LblXMLinterchangeAgreementIdHinweis.Size = New System.Drawing.Size(550, 13)
        Me.LblXMLinterchangeAgreementIdHinweis.TabIndex = 10
        Me.LblXMLinterchangeAgreementIdHinweis.Text = "Die Materialnummer erhalten Sie vom stat. Bundesamt. Wenn Sie noch keine haben, d" &
    "ann tragen Sie XGTEST ein."
        '
        'LblXMLReceiver_partyId
        '
        Me.LblXMLReceiver_partyId.AutoSize = True
        Me.LblXMLReceiver_partyId.Location = New System.Drawing.Point(34, 16)
        Me.LblXMLReceiver_partyId.Name = "LblXMLReceiver_partyId"
        Me.LblXMLReceiver_partyId.Size = New System.Drawing.Size(18, 13)
        Me.LblXMLReceiver_partyId.TabIndex = 11
        Me.LblXMLReceiver_partyId.Text = "ID"
        '
        'TxtXMLReceiver_partyId
        '
        Me.TxtXMLReceiver_partyId.Location = New System.Drawing.Point(58, 13)
        Me.TxtXMLReceiver_partyId.Name = "TxtXMLReceiver_partyId"
        Me.TxtXMLReceiver_partyId.Size = New System.Drawing.Size(31, 20)
        Me.TxtXMLReceiver_partyId.TabIndex = 0
        Me.TxtXMLReceiver_partyId.Text = "00"
        Me.TxtXMLReceiver_partyId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblXMLReceiver_partyIdHinweis
        '
        Me.LblXMLReceiver_partyIdHinweis.AutoSize = True
        Me.LblXMLReceiver_partyIdHinweis.Location = New System.Drawing.Point(95, 16)
        Me.LblXMLReceiver_partyIdHinweis.Name = "LblXMLReceiver_partyIdHinweis"
        Me.LblXMLReceiver_partyIdHinweis.Size = New System.Drawing.Size(268, 13)
        Me.LblXMLReceiver_partyIdHinweis.TabIndex = 11
        Me.LblXMLReceiver_partyIdHinweis.Text = "Das ist die ID des stat- Bundesamtes - üblicherweise 00"
        '
        'LblXMLReceiver_partyNameHinweis
        '
        Me.LblXMLReceiver_partyNameHinweis.AutoSize = True
        Me.LblXMLReceiver_partyNameHinweis.Location = New System.Drawing.Point(219, 42)
        Me.LblXMLReceiver_partyNameHinweis.Name = "LblXMLReceiver_partyNameHinweis"
        Me.LblXMLReceiver_partyNameHinweis.Size = New System.Drawing.Size(380, 13)
        Me.LblXMLReceiver_partyNameHinweis.TabIndex = 14
        Me.LblXMLReceiver_partyNameHinweis.Text = "Name des Empfängers der XML Datei - üblicherweise 'Statistisches Bundesamt'"
        '
        'LblXMLReceiver_partyName
        '
        Me.LblXMLReceiver_partyName.AutoSize = True
        Me.LblXMLReceiver_partyName.Location = New System.Drawing.Point(17, 42)
        Me.LblXMLReceiver_partyName.Name = "LblXMLReceiver_partyName"
        Me.LblXMLReceiver_partyName.Size = New System.Drawing.Size(35, 13)
        Me.LblXMLReceiver_partyName.TabIndex = 13
        Me.LblXMLReceiver_partyName.Text = "Name"
        '
        'TxtXMLReceiver_partyName
        '
        Me.TxtXMLReceiver_partyName.Location = New System.Drawing.Point(58, 39)
        Me.TxtXMLReceiver_partyName.Name = "TxtXMLReceiver_partyName"
        Me.TxtXMLReceiver_partyName.Size = New System.Drawing.Size(155, 20)
        Me.TxtXMLReceiver_partyName.TabIndex = 1
        Me.TxtXMLReceiver_partyName.Text = "Statistisches Bundesamt"
        '
        'LblXMLReceiver_streetNameHinweis
        '
        Me.LblXMLReceiver_streetNameHinweis.AutoSize = True
        Me.LblXMLReceiver_streetNameHinweis.Location = New System.Drawing.Point(219, 68)
        Me.LblXMLReceiver_streetNameHinweis.Name = "LblXMLReceiver_streetNameHinweis"
        Me.LblXMLReceiver_streetNameHinweis.Size = New System.Drawing.Size(405, 13)
        Me.LblXMLReceiver_streetNameHinweis.TabIndex = 17
        Me.LblXMLReceiver_streetNameHinweis.Text = "Strasse des Empfängers der XML Datei - üblicherweise 'Gustav-Stresemann-Ring 11'"
        '
        'LblXMLReceiver_streetName
        '
        Me.LblXMLReceiver_streetName.AutoSize = True
        Me.LblXMLReceiver_streetName.Location = New System.Drawing.Point(10, 68)
        Me.LblXMLReceiver_streetName.Name = "LblXMLReceiver_streetName"
        Me.LblXMLReceiver_streetName.Size = New System.Drawing.Size(42, 13)
        Me.LblXMLReceiver_streetName.TabIndex = 16
        Me.LblXMLReceiver_streetName.Text = "Strasse"
        '
        'TxtXMLReceiver_streetName
        '
        Me.TxtXMLReceiver_streetName.Location = New System.Drawing.Point(58, 65)
        Me.TxtXMLReceiver_streetName.Name = "TxtXMLReceiver_streetName"
        Me.TxtXMLReceiver_streetName.Size = New System.Drawing.Size(155, 20)
        Me.TxtXMLReceiver_streetName.TabIndex = 2
        Me.TxtXMLReceiver_streetName.Text = "Gustav-Stresemann-Ring 11"
        '
        'LblXMLReceiver_postalCodeHinweis
        '
        Me.LblXMLReceiver_postalCodeHinweis.AutoSize = True
        Me.LblXMLReceiver_postalCodeHinweis.Location = New System.Drawing.Point(219, 94)
        Me.LblXMLReceiver_postalCodeHinweis.Name = "LblXMLReceiver_postalCodeHinweis"
        Me.LblXMLReceiver_postalCodeHinweis.Size = New System.Drawing.Size(364, 13)
        Me.LblXMLReceiver_postalCodeHinweis.TabIndex = 20
        Me.LblXMLReceiver_postalCodeHinweis.Text = "Plz + Ort des Empfängers der XML Datei - üblicherweise '65189 Wiesbaden'"
        '
        'LblXMLReceiver_postalCode
        '
        Me.LblXMLReceiver_postalCode.AutoSize = True
        Me.LblXMLReceiver_postalCode.Location = New System.Drawing.Point(8, 94)
        Me.LblXMLReceiver_postalCode.Name = "LblXMLReceiver_postalCode"
        Me.LblXMLReceiver_postalCode.Size = New System.Drawing.Size(44, 13)
        Me.LblXMLReceiver_postalCode.TabIndex = 19
        Me.LblXMLReceiver_postalCode.Text = "PLZ Ort"
        '
        'TxtXMLReceiver_postalCode
        '
        Me.TxtXMLReceiver_postalCode.Location = New System.Drawing.Point(58, 91)
        Me.TxtXMLReceiver_postalCode.Name = "TxtXMLReceiver_postalCode"
        Me.TxtXMLReceiver_postalCode.Size = New System.Drawing.Size(42, 20)
        Me.TxtXMLReceiver_postalCode.TabIndex = 3
        Me.TxtXMLReceiver_postalCode.Text = "65189"
        '
        'TxtXMLReceiver_cityName
        '
        Me.TxtXMLReceiver_cityName.Location = New System.Drawing.Point(106, 91)
        Me.TxtXMLReceiver_cityName.Name = "TxtXMLReceiver_cityName"
        Me.TxtXMLReceiver_cityName.Size = New System.Drawing.Size(107, 20)
        Me.TxtXMLReceiver_cityName.TabIndex = 4
        Me.TxtXMLReceiver_cityName.Text = "Wiesbaden"
        '
        'Divider1
        '
        Me.Divider1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Divider1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Divider1.Location = New System.Drawing.Point(9, 99)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(779, 2)
        Me.Divider1.TabIndex = 21
        '
        'TabControlSenderReceiver
        '
        Me.TabControlSenderReceiver.Controls.Add(Me.TP_Sender)
        Me.TabControlSenderReceiver.Controls.Add(Me.TP_Receiver)
        Me.TabControlSenderReceiver.Location = New System.Drawing.Point(12, 189)
        Me.TabControlSenderReceiver.Name = "TabControlSenderReceiver"
        Me.TabControlSenderReceiver.SelectedIndex = 0
        Me.TabControlSenderReceiver.Size = New System.Drawing.Size(763, 271)
        Me.TabControlSenderReceiver.TabIndex = 22
        '
        'TP_Sender
        '
        Me.TP_Sender.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_postalCodeHinweis)
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_postalCode)
        Me.TP_Sender.Controls.Add(Me.TxtXMLSender_postalCode)
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_urlHinweis)
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_emailHinweis)
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_faxNumberHinweis)
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_phoneNumberHinweis)
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_countryNameHinweis)
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_streetNameHinweis)
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_url)
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_email)
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_faxNumber)
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_phoneNumber)
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_countryName)
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_streetName)
        Me.TP_Sender.Controls.Add(Me.TxtXMLSender_url)
        Me.TP_Sender.Controls.Add(Me.TxtXMLSender_email)
        Me.TP_Sender.Controls.Add(Me.TxtXMLSender_faxNumber)
        Me.TP_Sender.Controls.Add(Me.TxtXMLSender_phoneNumber)
        Me.TP_Sender.Controls.Add(Me.TxtXMLSender_countryName)
        Me.TP_Sender.Controls.Add(Me.TxtXMLSender_streetName)
        Me.TP_Sender.Controls.Add(Me.TxtXMLSender_cityName)
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_partyName)
        Me.TP_Sender.Controls.Add(Me.TxtXMLSender_partyName)
        Me.TP_Sender.Controls.Add(Me.LblXMLSender_partyNameHinweis)
        Me.TP_Sender.Location = New System.Drawing.Point(4, 22)
        Me.TP_Sender.Name = "TP_Sender"
        Me.TP_Sender.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_Sender.Size = New System.Drawing.Size(755, 245)
        Me.TP_Sender.TabIndex = 0
        Me.TP_Sender.Text = "Sender"
        '
        'LblXMLSender_postalCodeHinweis
        '
        Me.LblXMLSender_postalCodeHinweis.AutoSize = True
        Me.LblXMLSender_postalCodeHinweis.Location = New System.Drawing.Point(226, 74)
        Me.LblXMLSender_postalCodeHinweis.Name = "LblXMLSender_postalCodeHinweis"
        Me.LblXMLSender_postalCodeHinweis.Size = New System.Drawing.Size(333, 13)
        Me.LblXMLSender_postalCodeHinweis.TabIndex = 27
        Me.LblXMLSender_postalCodeHinweis.Text = "Plz + Ort des Senders - üblicherweise ihre Daten (je max. 30 Zeichen)"
        '
        'LblXMLSender_postalCode
        '
        Me.LblXMLSender_postalCode.AutoSize = True
        Me.LblXMLSender_postalCode.Location = New System.Drawing.Point(15, 74)
        Me.LblXMLSender_postalCode.Name = "LblXMLSender_postalCode"
        Me.LblXMLSender_postalCode.Size = New System.Drawing.Size(44, 13)
        Me.LblXMLSender_postalCode.TabIndex = 26
        Me.LblXMLSender_postalCode.Text = "PLZ Ort"
        '
        'TxtXMLSender_postalCode
        '
        Me.TxtXMLSender_postalCode.Location = New System.Drawing.Point(65, 71)
        Me.TxtXMLSender_postalCode.MaxLength = 30
        Me.TxtXMLSender_postalCode.Name = "TxtXMLSender_postalCode"
        Me.TxtXMLSender_postalCode.Size = New System.Drawing.Size(42, 20)
        Me.TxtXMLSender_postalCode.TabIndex = 2
        '
        'LblXMLSender_urlHinweis
        '
        Me.LblXMLSender_urlHinweis.AutoSize = True
        Me.LblXMLSender_urlHinweis.Location = New System.Drawing.Point(226, 204)
        Me.LblXMLSender_urlHinweis.Name = "LblXMLSender_urlHinweis"
        Me.LblXMLSender_urlHinweis.Size = New System.Drawing.Size(459, 13)
        Me.LblXMLSender_urlHinweis.TabIndex = 24
        Me.LblXMLSender_urlHinweis.Text = "Webseite des Senders (ohne https://) - üblicherweise ihre Homepageadresse (max. 3" &
    "0 Zeichen)"
        '
        'LblXMLSender_emailHinweis
        '
        Me.LblXMLSender_emailHinweis.AutoSize = True
        Me.LblXMLSender_emailHinweis.Location = New System.Drawing.Point(226, 178)
        Me.LblXMLSender_emailHinweis.Name = "LblXMLSender_emailHinweis"
        Me.LblXMLSender_emailHinweis.Size = New System.Drawing.Size(350, 13)
        Me.LblXMLSender_emailHinweis.TabIndex = 24
        Me.LblXMLSender_emailHinweis.Text = "e-Mail des Senders - üblicherweise ihre e-Mail Adresse (max. 30 Zeichen)"
        '
        'LblXMLSender_faxNumberHinweis
        '
        Me.LblXMLSender_faxNumberHinweis.AutoSize = True
        Me.LblXMLSender_faxNumberHinweis.Location = New System.Drawing.Point(226, 152)
        Me.LblXMLSender_faxNumberHinweis.Name = "LblXMLSender_faxNumberHinweis"
        Me.LblXMLSender_faxNumberHinweis.Size = New System.Drawing.Size(361, 13)
        Me.LblXMLSender_faxNumberHinweis.TabIndex = 24
        Me.LblXMLSender_faxNumberHinweis.Text = "Faxnummer des Senders - üblicherweise ihre Faxnummer (max. 30 Zeichen)"
        '
        'LblXMLSender_phoneNumberHinweis
        '
        Me.LblXMLSender_phoneNumberHinweis.AutoSize = True
        Me.LblXMLSender_phoneNumberHinweis.Location = New System.Drawing.Point(226, 126)
        Me.LblXMLSender_phoneNumberHinweis.Name = "LblXMLSender_phoneNumberHinweis"
        Me.LblXMLSender_phoneNumberHinweis.Size = New System.Drawing.Size(380, 13)
        Me.LblXMLSender_phoneNumberHinweis.TabIndex = 24
        Me.LblXMLSender_phoneNumberHinweis.Text = "Telefonnummer des Senders - üblicherweise ihre Rufnummer (max. 30 Zeichen)"
        '
        'LblXMLSender_countryNameHinweis
        '
        Me.LblXMLSender_countryNameHinweis.AutoSize = True
        Me.LblXMLSender_countryNameHinweis.Location = New System.Drawing.Point(226, 100)
        Me.LblXMLSender_countryNameHinweis.Name = "LblXMLSender_countryNameHinweis"
        Me.LblXMLSender_countryNameHinweis.Size = New System.Drawing.Size(295, 13)
        Me.LblXMLSender_countryNameHinweis.TabIndex = 24
        Me.LblXMLSender_countryNameHinweis.Text = "Land des Senders - üblicherweise ihr Land (max. 30 Zeichen)"
        '
        'LblXMLSender_streetNameHinweis
        '
        Me.LblXMLSender_streetNameHinweis.AutoSize = True
        Me.LblXMLSender_streetNameHinweis.Location = New System.Drawing.Point(226, 48)
        Me.LblXMLSender_streetNameHinweis.Name = "LblXMLSender_streetNameHinweis"
        Me.LblXMLSender_streetNameHinweis.Size = New System.Drawing.Size(323, 13)
        Me.LblXMLSender_streetNameHinweis.TabIndex = 24
        Me.LblXMLSender_streetNameHinweis.Text = "Strasse des Senders - üblicherweise ihre Strasse (max. 30 Zeichen)"
        '
        'LblXMLSender_url
        '
        Me.LblXMLSender_url.AutoSize = True
        Me.LblXMLSender_url.Location = New System.Drawing.Point(30, 204)
        Me.LblXMLSender_url.Name = "LblXMLSender_url"
        Me.LblXMLSender_url.Size = New System.Drawing.Size(29, 13)
        Me.LblXMLSender_url.TabIndex = 23
        Me.LblXMLSender_url.Text = "URL"
        '
        'LblXMLSender_email
        '
        Me.LblXMLSender_email.AutoSize = True
        Me.LblXMLSender_email.Location = New System.Drawing.Point(24, 178)
        Me.LblXMLSender_email.Name = "LblXMLSender_email"
        Me.LblXMLSender_email.Size = New System.Drawing.Size(35, 13)
        Me.LblXMLSender_email.TabIndex = 23
        Me.LblXMLSender_email.Text = "e-Mail"
        '
        'LblXMLSender_faxNumber
        '
        Me.LblXMLSender_faxNumber.AutoSize = True
        Me.LblXMLSender_faxNumber.Location = New System.Drawing.Point(24, 152)
        Me.LblXMLSender_faxNumber.Name = "LblXMLSender_faxNumber"
        Me.LblXMLSender_faxNumber.Size = New System.Drawing.Size(36, 13)
        Me.LblXMLSender_faxNumber.TabIndex = 23
        Me.LblXMLSender_faxNumber.Text = "Faxnr."
        '
        'LblXMLSender_phoneNumber
        '
        Me.LblXMLSender_phoneNumber.AutoSize = True
        Me.LblXMLSender_phoneNumber.Location = New System.Drawing.Point(20, 126)
        Me.LblXMLSender_phoneNumber.Name = "LblXMLSender_phoneNumber"
        Me.LblXMLSender_phoneNumber.Size = New System.Drawing.Size(39, 13)
        Me.LblXMLSender_phoneNumber.TabIndex = 23
        Me.LblXMLSender_phoneNumber.Text = "Tel.Nr."
        '
        'LblXMLSender_countryName
        '
        Me.LblXMLSender_countryName.AutoSize = True
        Me.LblXMLSender_countryName.Location = New System.Drawing.Point(28, 100)
        Me.LblXMLSender_countryName.Name = "LblXMLSender_countryName"
        Me.LblXMLSender_countryName.Size = New System.Drawing.Size(31, 13)
        Me.LblXMLSender_countryName.TabIndex = 23
        Me.LblXMLSender_countryName.Text = "Land"
        '
        'LblXMLSender_streetName
        '
        Me.LblXMLSender_streetName.AutoSize = True
        Me.LblXMLSender_streetName.Location = New System.Drawing.Point(17, 48)
        Me.LblXMLSender_streetName.Name = "LblXMLSender_streetName"
        Me.LblXMLSender_streetName.Size = New System.Drawing.Size(42, 13)
        Me.LblXMLSender_streetName.TabIndex = 23
        Me.LblXMLSender_streetName.Text = "Strasse"
        '
        'TxtXMLSender_url
        '
        Me.TxtXMLSender_url.Location = New System.Drawing.Point(65, 201)
        Me.TxtXMLSender_url.MaxLength = 30
        Me.TxtXMLSender_url.Name = "TxtXMLSender_url"
        Me.TxtXMLSender_url.Size = New System.Drawing.Size(155, 20)
        Me.TxtXMLSender_url.TabIndex = 8
        '
        'TxtXMLSender_email
        '
        Me.TxtXMLSender_email.Location = New System.Drawing.Point(65, 175)
        Me.TxtXMLSender_email.MaxLength = 30
        Me.TxtXMLSender_email.Name = "TxtXMLSender_email"
        Me.TxtXMLSender_email.Size = New System.Drawing.Size(155, 20)
        Me.TxtXMLSender_email.TabIndex = 7
        '
        'TxtXMLSender_faxNumber
        '
        Me.TxtXMLSender_faxNumber.Location = New System.Drawing.Point(65, 149)
        Me.TxtXMLSender_faxNumber.MaxLength = 30
        Me.TxtXMLSender_faxNumber.Name = "TxtXMLSender_faxNumber"
        Me.TxtXMLSender_faxNumber.Size = New System.Drawing.Size(155, 20)
        Me.TxtXMLSender_faxNumber.TabIndex = 6
        '
        'TxtXMLSender_phoneNumber
        '
        Me.TxtXMLSender_phoneNumber.Location = New System.Drawing.Point(65, 123)
        Me.TxtXMLSender_phoneNumber.MaxLength = 30
        Me.TxtXMLSender_phoneNumber.Name = "TxtXMLSender_phoneNumber"
        Me.TxtXMLSender_phoneNumber.Size = New System.Drawing.Size(155, 20)
        Me.TxtXMLSender_phoneNumber.TabIndex = 5
        '
        'TxtXMLSender_countryName
        '
        Me.TxtXMLSender_countryName.Location = New System.Drawing.Point(65, 97)
        Me.TxtXMLSender_countryName.MaxLength = 30
        Me.TxtXMLSender_countryName.Name = "TxtXMLSender_countryName"
        Me.TxtXMLSender_countryName.Size = New System.Drawing.Size(155, 20)
        Me.TxtXMLSender_countryName.TabIndex = 4
        Me.TxtXMLSender_countryName.Text = "Deutschland"
        '
        'TxtXMLSender_streetName
        '
        Me.TxtXMLSender_streetName.Location = New System.Drawing.Point(65, 45)
        Me.TxtXMLSender_streetName.MaxLength = 30
        Me.TxtXMLSender_streetName.Name = "TxtXMLSender_streetName"
        Me.TxtXMLSender_streetName.Size = New System.Drawing.Size(155, 20)
        Me.TxtXMLSender_streetName.TabIndex = 1
        '
        'TxtXMLSender_cityName
        '
        Me.TxtXMLSender_cityName.Location = New System.Drawing.Point(113, 71)
        Me.TxtXMLSender_cityName.MaxLength = 30
        Me.TxtXMLSender_cityName.Name = "TxtXMLSender_cityName"
        Me.TxtXMLSender_cityName.Size = New System.Drawing.Size(107, 20)
        Me.TxtXMLSender_cityName.TabIndex = 3
        '
        'LblXMLSender_partyName
        '
        Me.LblXMLSender_partyName.AutoSize = True
        Me.LblXMLSender_partyName.Location = New System.Drawing.Point(24, 22)
        Me.LblXMLSender_partyName.Name = "LblXMLSender_partyName"
        Me.LblXMLSender_partyName.Size = New System.Drawing.Size(35, 13)
        Me.LblXMLSender_partyName.TabIndex = 16
        Me.LblXMLSender_partyName.Text = "Name"
        '
        'TxtXMLSender_partyName
        '
        Me.TxtXMLSender_partyName.Location = New System.Drawing.Point(65, 19)
        Me.TxtXMLSender_partyName.MaxLength = 30
        Me.TxtXMLSender_partyName.Name = "TxtXMLSender_partyName"
        Me.TxtXMLSender_partyName.Size = New System.Drawing.Size(155, 20)
        Me.TxtXMLSender_partyName.TabIndex = 0
        '
        'LblXMLSender_partyNameHinweis
        '
        Me.LblXMLSender_partyNameHinweis.AutoSize = True
        Me.LblXMLSender_partyNameHinweis.Location = New System.Drawing.Point(226, 22)
        Me.LblXMLSender_partyNameHinweis.Name = "LblXMLSender_partyNameHinweis"
        Me.LblXMLSender_partyNameHinweis.Size = New System.Drawing.Size(412, 13)
        Me.LblXMLSender_partyNameHinweis.TabIndex = 17
        Me.LblXMLSender_partyNameHinweis.Text = "Name des Senders / Kontaktperson - üblicherweise ihr Firmenname (max. 30 Zeichen)" &
    ""
        '
        'TP_Receiver
        '
        Me.TP_Receiver.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TP_Receiver.Controls.Add(Me.LblXMLReceiver_partyName)
        Me.TP_Receiver.Controls.Add(Me.TxtXMLReceiver_partyId)
        Me.TP_Receiver.Controls.Add(Me.LblXMLReceiver_postalCodeHinweis)
        Me.TP_Receiver.Controls.Add(Me.LblXMLReceiver_partyId)
        Me.TP_Receiver.Controls.Add(Me.LblXMLReceiver_postalCode)
        Me.TP_Receiver.Controls.Add(Me.LblXMLReceiver_partyIdHinweis)
        Me.TP_Receiver.Controls.Add(Me.TxtXMLReceiver_postalCode)
        Me.TP_Receiver.Controls.Add(Me.TxtXMLReceiver_partyName)
        Me.TP_Receiver.Controls.Add(Me.LblXMLReceiver_streetNameHinweis)
        Me.TP_Receiver.Controls.Add(Me.LblXMLReceiver_partyNameHinweis)
        Me.TP_Receiver.Controls.Add(Me.LblXMLReceiver_streetName)
        Me.TP_Receiver.Controls.Add(Me.TxtXMLReceiver_streetName)
        Me.TP_Receiver.Controls.Add(Me.TxtXMLReceiver_cityName)
        Me.TP_Receiver.Location = New System.Drawing.Point(4, 22)
        Me.TP_Receiver.Name = "TP_Receiver"
        Me.TP_Receiver.Padding = New System.Windows.Forms.Padding(3)
        Me.TP_Receiver.Size = New System.Drawing.Size(755, 245)
        Me.TP_Receiver.TabIndex = 1
        Me.TP_Receiver.Text = "Empfänger"
        '
        'FrmParameter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(800, 539)
        Me.Controls.Add(Me.TabControlSenderReceiver)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.LblXMLinterchangeAgreementIdHinweis)
        Me.Controls.Add(Me.LblXMLHinweis)
        Me.Controls.Add(Me.TxtXMLinterchangeAgreementId)
        Me.Controls.Add(Me.LblXMLinterchangeAgreementId)
        Me.Controls.Add(Me.ChkAutologon)
        Me.Controls.Add(Me.ComboBundesland)
        Me.Controls.Add(Me.TxtKennNummer)
        Me.Controls.Add(Me.LblBundesland2)
        Me.Controls.Add(Me.LblKennNummer)
        Me.Name = "FrmParameter"
        Me.Text = "Parameter"
        Me.TabControlSenderReceiver.ResumeLayout(False)
        Me.TP_Sender.ResumeLayout(False)
        Me.TP_Sender.PerformLayout()
        Me.TP_Receiver.ResumeLayout(False)
        Me.TP_Receiver.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblKennNummer As System.Windows.Forms.Label
    Friend WithEvents LblBundesland2 As System.Windows.Forms.Label
    Friend WithEvents TxtKennNummer As System.Windows.Forms.TextBox
    Friend WithEvents ComboBundesland As System.Windows.Forms.ComboBox
    Friend WithEvents ChkAutologon As CheckBox
    Friend WithEvents LblXMLinterchangeAgreementId As Label
    Friend WithEvents TxtXMLinterchangeAgreementId As TextBox
    Friend WithEvents LblXMLHinweis As Label
    Friend WithEvents LblXMLinterchangeAgreementIdHinweis As Label
    Friend WithEvents LblXMLReceiver_partyId As Label
    Friend WithEvents TxtXMLReceiver_partyId As TextBox
    Friend WithEvents LblXMLReceiver_partyIdHinweis As Label
    Friend WithEvents LblXMLReceiver_partyNameHinweis As Label
    Friend WithEvents LblXMLReceiver_partyName As Label
    Friend WithEvents TxtXMLReceiver_partyName As TextBox
    Friend WithEvents LblXMLReceiver_streetNameHinweis As Label
    Friend WithEvents LblXMLReceiver_streetName As Label
    Friend WithEvents TxtXMLReceiver_streetName As TextBox
    Friend WithEvents LblXMLReceiver_postalCodeHinweis As Label
    Friend WithEvents LblXMLReceiver_postalCode As Label
    Friend WithEvents TxtXMLReceiver_postalCode As TextBox
    Friend WithEvents TxtXMLReceiver_cityName As TextBox
    Friend WithEvents Divider1 As Label
    Friend WithEvents TabControlSenderReceiver As TabControl
    Friend WithEvents TP_Sender As TabPage
    Friend WithEvents TP_Receiver As TabPage
    Friend WithEvents LblXMLSender_postalCodeHinweis As Label
    Friend WithEvents LblXMLSender_postalCode As Label
    Friend WithEvents TxtXMLSender_postalCode As TextBox
    Friend WithEvents LblXMLSender_streetNameHinweis As Label
    Friend WithEvents LblXMLSender_streetName As Label
    Friend WithEvents TxtXMLSender_streetName As TextBox
    Friend WithEvents TxtXMLSender_cityName As TextBox
    Friend WithEvents LblXMLSender_partyName As Label
    Friend WithEvents TxtXMLSender_partyName As TextBox
    Friend WithEvents LblXMLSender_partyNameHinweis As Label
    Friend WithEvents LblXMLSender_countryNameHinweis As Label
    Friend WithEvents LblXMLSender_countryName As Label
    Friend WithEvents TxtXMLSender_countryName As TextBox
    Friend WithEvents LblXMLSender_phoneNumberHinweis As Label
    Friend WithEvents LblXMLSender_phoneNumber As Label
    Friend WithEvents TxtXMLSender_phoneNumber As TextBox
    Friend WithEvents LblXMLSender_emailHinweis As Label
    Friend WithEvents LblXMLSender_faxNumberHinweis As Label
    Friend WithEvents LblXMLSender_email As Label
    Friend WithEvents LblXMLSender_faxNumber As Label
    Friend WithEvents TxtXMLSender_email As TextBox
    Friend WithEvents TxtXMLSender_faxNumber As TextBox
    Friend WithEvents LblXMLSender_urlHinweis As Label
    Friend WithEvents LblXMLSender_url As Label
    Friend WithEvents TxtXMLSender_url As TextBox
End Class
