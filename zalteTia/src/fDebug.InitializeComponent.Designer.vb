Partial Public Class fDebug

    Inherits System.Windows.Forms.Form

#Region " Vom Windows Form Designer generierter Code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fDebug))
        Me.cbOeffnen = New System.Windows.Forms.CheckBox()
        Me.tbID1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbOutputDatei1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.bnDownload1 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbSeiten1 = New System.Windows.Forms.TextBox()
        Me.tbOutputDatei2 = New System.Windows.Forms.TextBox()
        Me.tbSeiten2 = New System.Windows.Forms.TextBox()
        Me.bnDownload2 = New System.Windows.Forms.Button()
        Me.tbID2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lbStatus1 = New System.Windows.Forms.Label()
        Me.lbStatus2 = New System.Windows.Forms.Label()
        Me.tbOutputDatei0 = New System.Windows.Forms.TextBox()
        Me.bnDownload0 = New System.Windows.Forms.Button()
        Me.tbSeiten0 = New System.Windows.Forms.TextBox()
        Me.lbStatus0 = New System.Windows.Forms.Label()
        Me.tbID0 = New System.Windows.Forms.TextBox()
        Me.bnDownloadAlle = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lbFehler0 = New System.Windows.Forms.Label()
        Me.lbFehler1 = New System.Windows.Forms.Label()
        Me.lbFehler2 = New System.Windows.Forms.Label()
        Me.bnStop0 = New System.Windows.Forms.Button()
        Me.bnStop1 = New System.Windows.Forms.Button()
        Me.bnStop2 = New System.Windows.Forms.Button()
        Me.bnStopAlle = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.pfp = New System.Windows.Forms.TabPage()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.pRedProzentRahmen10 = New System.Windows.Forms.Panel()
        Me.pRedProzent10 = New System.Windows.Forms.Panel()
        Me.pYellowProzentRahmen10 = New System.Windows.Forms.Panel()
        Me.pYellowProzent10 = New System.Windows.Forms.Panel()
        Me.lbServiceStateImagesRed = New System.Windows.Forms.Label()
        Me.lbServiceStateImagesRequestLimit = New System.Windows.Forms.Label()
        Me.lbServiceStateImagesUnknown = New System.Windows.Forms.Label()
        Me.lbServiceStateImagesBlack = New System.Windows.Forms.Label()
        Me.lbSystemStateUnknown = New System.Windows.Forms.Label()
        Me.lbSystemStateOverloaded = New System.Windows.Forms.Label()
        Me.lbServiceStateImagesYellow = New System.Windows.Forms.Label()
        Me.lbSystemStateBusy = New System.Windows.Forms.Label()
        Me.lbServiceStateImagesBealstungGerechnet = New System.Windows.Forms.Label()
        Me.lbSuspensionCounter = New System.Windows.Forms.Label()
        Me.lbServiceStateImagesGreen = New System.Windows.Forms.Label()
        Me.lbRetryAfter = New System.Windows.Forms.Label()
        Me.lbAnonymousQuotaPerMinuteUsed = New System.Windows.Forms.Label()
        Me.lbRegisteredQuotaPerWeekUsed = New System.Windows.Forms.Label()
        Me.lbAnonymousQuotaPerDayUsed = New System.Windows.Forms.Label()
        Me.lbIndividualQuotaPerHourUsed = New System.Windows.Forms.Label()
        Me.lbSystemStateIdle = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.lbStatusCode = New System.Windows.Forms.Label()
        Me.lbRejectionReason = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.tbDownloadSource = New System.Windows.Forms.TextBox()
        Me.tbDownloadDestination = New System.Windows.Forms.TextBox()
        Me.bnFTPDownload = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.llOPSHomepage = New System.Windows.Forms.LinkLabel()
        Me.llEspacenet = New System.Windows.Forms.LinkLabel()
        Me.bnLogDateiLoeschen = New System.Windows.Forms.Button()
        Me.bnLogDatei = New System.Windows.Forms.Button()
        Me.bnDatenVerzeichnis = New System.Windows.Forms.Button()
        Me.btnTempLeeren = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lbLaufendeThreads = New System.Windows.Forms.Label()
        Me.lbHaengigeThreads = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lbThreadsZumEntfernen = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.tbDebugOutput = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.tbMaxVerbindungen = New System.Windows.Forms.TextBox()
        Me.tbTimeoutAllgemein = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bnMaxVerbindungenSetzen = New System.Windows.Forms.Button()
        Me.bnTimeoutAllgemein = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.tpDivReq = New System.Windows.Forms.TabPage()
        Me.tbDivReq_Timeout = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.lbDivReq_AbfrageImGang = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.tpDivReq_Response = New System.Windows.Forms.TabControl()
        Me.tpDivReq_Response_Text = New System.Windows.Forms.TabPage()
        Me.tbDivReq_ResponseXML = New System.Windows.Forms.TextBox()
        Me.tpDivReq_Response_Browser = New System.Windows.Forms.TabPage()
        Me.brDivReq_ResponseWeb = New System.Windows.Forms.WebBrowser()
        Me.tbDivReq_ResponseTest = New System.Windows.Forms.TabPage()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.lbDivReq_Results = New System.Windows.Forms.ListBox()
        Me.lvDivReq_Requests = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tbDivReq_RequestXML = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.bnDivReq_FunktionierendeWerte = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.tbDivReq_docnumberTypeValue = New System.Windows.Forms.TextBox()
        Me.tbDivReq_kindTypeValue = New System.Windows.Forms.TextBox()
        Me.cbDivReq_countryType = New System.Windows.Forms.ComboBox()
        Me.cbDivReq_countrySpecified = New System.Windows.Forms.CheckBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cbDivReq_dataformat = New System.Windows.Forms.ComboBox()
        Me.cbDivReq_RequestTyp = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.bnDivReq_Start = New System.Windows.Forms.Button()
        Me.tpPDFDownload = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbPDFseiteSOAP = New System.Windows.Forms.TextBox()
        Me.tbResultPDF = New System.Windows.Forms.TextBox()
        Me.tbPDFidSOAP = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lbPDF_AbfrageImGang = New System.Windows.Forms.Label()
        Me.bnPDFSoapStart = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tpTesting = New System.Windows.Forms.TabPage()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.tbTestingTreeSerialisieren = New System.Windows.Forms.TextBox()
        Me.bnTestingBaumSerialisierungClipboard = New System.Windows.Forms.Button()
        Me.bnTestingBaumSerialisieren = New System.Windows.Forms.Button()
        Me.tpAuth = New System.Windows.Forms.TabPage()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.bnAccessTokenHolen = New System.Windows.Forms.Button()
        Me.tbToken = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.tbAuthConsumerSecretKey = New System.Windows.Forms.TextBox()
        Me.tbAuthConsumerKey = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pGreenProzentRahmen10 = New System.Windows.Forms.Panel()
        Me.pGreenProzent10 = New System.Windows.Forms.Panel()
        Me.pBlackProzentRahmen10 = New System.Windows.Forms.Panel()
        Me.pBlackProzent10 = New System.Windows.Forms.Panel()
        Me.pProz10Rahmen = New System.Windows.Forms.Panel()
        Me.pProz10Black = New System.Windows.Forms.Panel()
        Me.pProz10Green = New System.Windows.Forms.Panel()
        Me.pProz10Yellow = New System.Windows.Forms.Panel()
        Me.pProz10Red = New System.Windows.Forms.Panel()
        Me.pProz10RahmenOhneBlack = New System.Windows.Forms.Panel()
        Me.pProz10GreenOhneBlack = New System.Windows.Forms.Panel()
        Me.pProz10RedOhneBlack = New System.Windows.Forms.Panel()
        Me.pProz10YellowOhneBlack = New System.Windows.Forms.Panel()
        Me.pProz10BlackOhneBlack = New System.Windows.Forms.Panel()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.pProz20RahmenOhneBlack = New System.Windows.Forms.Panel()
        Me.pProz20GreenOhneBlack = New System.Windows.Forms.Panel()
        Me.pProz20RedOhneBlack = New System.Windows.Forms.Panel()
        Me.pProz20YellowOhneBlack = New System.Windows.Forms.Panel()
        Me.pProz20BlackOhneBlack = New System.Windows.Forms.Panel()
        Me.pProz20Black = New System.Windows.Forms.Panel()
        Me.pProz20Yellow = New System.Windows.Forms.Panel()
        Me.pProz20Red = New System.Windows.Forms.Panel()
        Me.pProz20Green = New System.Windows.Forms.Panel()
        Me.pProz20Rahmen = New System.Windows.Forms.Panel()
        Me.pMaxTh = New System.Windows.Forms.Panel()
        Me.pMaxThBand = New System.Windows.Forms.Panel()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.lbTh = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.pfp.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.pRedProzentRahmen10.SuspendLayout()
        Me.pYellowProzentRahmen10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tpDivReq.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.tpDivReq_Response.SuspendLayout()
        Me.tpDivReq_Response_Text.SuspendLayout()
        Me.tpDivReq_Response_Browser.SuspendLayout()
        Me.tbDivReq_ResponseTest.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tpPDFDownload.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.tpTesting.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.tpAuth.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.pGreenProzentRahmen10.SuspendLayout()
        Me.pBlackProzentRahmen10.SuspendLayout()
        Me.pProz10Rahmen.SuspendLayout()
        Me.pProz10RahmenOhneBlack.SuspendLayout()
        Me.pProz20RahmenOhneBlack.SuspendLayout()
        Me.pProz20Rahmen.SuspendLayout()
        Me.pMaxTh.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbOeffnen
        '
        Me.cbOeffnen.Checked = True
        Me.cbOeffnen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbOeffnen.Location = New System.Drawing.Point(15, 25)
        Me.cbOeffnen.Name = "cbOeffnen"
        Me.cbOeffnen.Size = New System.Drawing.Size(144, 20)
        Me.cbOeffnen.TabIndex = 8
        Me.cbOeffnen.Text = "Nach Download öffnen"
        '
        'tbID1
        '
        Me.tbID1.Location = New System.Drawing.Point(15, 105)
        Me.tbID1.Name = "tbID1"
        Me.tbID1.Size = New System.Drawing.Size(112, 20)
        Me.tbID1.TabIndex = 0
        Me.tbID1.Text = "EP   1000000B1 I "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Nummer (ID)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbOutputDatei1
        '
        Me.tbOutputDatei1.Location = New System.Drawing.Point(200, 105)
        Me.tbOutputDatei1.Name = "tbOutputDatei1"
        Me.tbOutputDatei1.Size = New System.Drawing.Size(256, 20)
        Me.tbOutputDatei1.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(200, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "in Datei:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bnDownload1
        '
        Me.bnDownload1.Location = New System.Drawing.Point(470, 105)
        Me.bnDownload1.Name = "bnDownload1"
        Me.bnDownload1.Size = New System.Drawing.Size(112, 23)
        Me.bnDownload1.TabIndex = 7
        Me.bnDownload1.Text = "PDF herunterladen"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(135, 55)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Anz. Seiten"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbSeiten1
        '
        Me.tbSeiten1.Location = New System.Drawing.Point(135, 105)
        Me.tbSeiten1.Name = "tbSeiten1"
        Me.tbSeiten1.Size = New System.Drawing.Size(40, 20)
        Me.tbSeiten1.TabIndex = 0
        Me.tbSeiten1.Text = "11"
        '
        'tbOutputDatei2
        '
        Me.tbOutputDatei2.Location = New System.Drawing.Point(200, 130)
        Me.tbOutputDatei2.Name = "tbOutputDatei2"
        Me.tbOutputDatei2.Size = New System.Drawing.Size(256, 20)
        Me.tbOutputDatei2.TabIndex = 0
        '
        'tbSeiten2
        '
        Me.tbSeiten2.Location = New System.Drawing.Point(135, 130)
        Me.tbSeiten2.Name = "tbSeiten2"
        Me.tbSeiten2.Size = New System.Drawing.Size(40, 20)
        Me.tbSeiten2.TabIndex = 0
        Me.tbSeiten2.Text = "12"
        '
        'bnDownload2
        '
        Me.bnDownload2.Location = New System.Drawing.Point(470, 130)
        Me.bnDownload2.Name = "bnDownload2"
        Me.bnDownload2.Size = New System.Drawing.Size(112, 23)
        Me.bnDownload2.TabIndex = 7
        Me.bnDownload2.Text = "PDF herunterladen"
        '
        'tbID2
        '
        Me.tbID2.Location = New System.Drawing.Point(15, 130)
        Me.tbID2.Name = "tbID2"
        Me.tbID2.Size = New System.Drawing.Size(112, 20)
        Me.tbID2.TabIndex = 0
        Me.tbID2.Text = "EP   1000000A1 I "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(645, 55)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Status"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbStatus1
        '
        Me.lbStatus1.Location = New System.Drawing.Point(645, 105)
        Me.lbStatus1.Name = "lbStatus1"
        Me.lbStatus1.Size = New System.Drawing.Size(304, 20)
        Me.lbStatus1.TabIndex = 2
        Me.lbStatus1.Text = "-"
        Me.lbStatus1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbStatus2
        '
        Me.lbStatus2.Location = New System.Drawing.Point(645, 130)
        Me.lbStatus2.Name = "lbStatus2"
        Me.lbStatus2.Size = New System.Drawing.Size(304, 20)
        Me.lbStatus2.TabIndex = 2
        Me.lbStatus2.Text = "-"
        Me.lbStatus2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbOutputDatei0
        '
        Me.tbOutputDatei0.Location = New System.Drawing.Point(200, 80)
        Me.tbOutputDatei0.Name = "tbOutputDatei0"
        Me.tbOutputDatei0.Size = New System.Drawing.Size(256, 20)
        Me.tbOutputDatei0.TabIndex = 0
        '
        'bnDownload0
        '
        Me.bnDownload0.Location = New System.Drawing.Point(470, 80)
        Me.bnDownload0.Name = "bnDownload0"
        Me.bnDownload0.Size = New System.Drawing.Size(112, 23)
        Me.bnDownload0.TabIndex = 7
        Me.bnDownload0.Text = "PDF herunterladen"
        '
        'tbSeiten0
        '
        Me.tbSeiten0.Location = New System.Drawing.Point(135, 80)
        Me.tbSeiten0.Name = "tbSeiten0"
        Me.tbSeiten0.Size = New System.Drawing.Size(40, 20)
        Me.tbSeiten0.TabIndex = 0
        Me.tbSeiten0.Text = "9"
        '
        'lbStatus0
        '
        Me.lbStatus0.Location = New System.Drawing.Point(645, 80)
        Me.lbStatus0.Name = "lbStatus0"
        Me.lbStatus0.Size = New System.Drawing.Size(304, 20)
        Me.lbStatus0.TabIndex = 2
        Me.lbStatus0.Text = "-"
        Me.lbStatus0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbID0
        '
        Me.tbID0.Location = New System.Drawing.Point(15, 80)
        Me.tbID0.Name = "tbID0"
        Me.tbID0.Size = New System.Drawing.Size(112, 20)
        Me.tbID0.TabIndex = 0
        Me.tbID0.Text = "EP   0012345B1 I "
        '
        'bnDownloadAlle
        '
        Me.bnDownloadAlle.Location = New System.Drawing.Point(470, 160)
        Me.bnDownloadAlle.Name = "bnDownloadAlle"
        Me.bnDownloadAlle.Size = New System.Drawing.Size(112, 23)
        Me.bnDownloadAlle.TabIndex = 7
        Me.bnDownloadAlle.Text = "alle herunterladen"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(590, 55)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(36, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Fehler"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbFehler0
        '
        Me.lbFehler0.Location = New System.Drawing.Point(590, 80)
        Me.lbFehler0.Name = "lbFehler0"
        Me.lbFehler0.Size = New System.Drawing.Size(56, 20)
        Me.lbFehler0.TabIndex = 2
        Me.lbFehler0.Text = "-"
        Me.lbFehler0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbFehler1
        '
        Me.lbFehler1.Location = New System.Drawing.Point(590, 105)
        Me.lbFehler1.Name = "lbFehler1"
        Me.lbFehler1.Size = New System.Drawing.Size(56, 20)
        Me.lbFehler1.TabIndex = 2
        Me.lbFehler1.Text = "-"
        Me.lbFehler1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbFehler2
        '
        Me.lbFehler2.Location = New System.Drawing.Point(590, 130)
        Me.lbFehler2.Name = "lbFehler2"
        Me.lbFehler2.Size = New System.Drawing.Size(56, 20)
        Me.lbFehler2.TabIndex = 2
        Me.lbFehler2.Text = "-"
        Me.lbFehler2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bnStop0
        '
        Me.bnStop0.Location = New System.Drawing.Point(950, 80)
        Me.bnStop0.Name = "bnStop0"
        Me.bnStop0.Size = New System.Drawing.Size(64, 23)
        Me.bnStop0.TabIndex = 7
        Me.bnStop0.Text = "Stop"
        '
        'bnStop1
        '
        Me.bnStop1.Location = New System.Drawing.Point(950, 105)
        Me.bnStop1.Name = "bnStop1"
        Me.bnStop1.Size = New System.Drawing.Size(64, 23)
        Me.bnStop1.TabIndex = 7
        Me.bnStop1.Text = "Stop"
        '
        'bnStop2
        '
        Me.bnStop2.Location = New System.Drawing.Point(950, 130)
        Me.bnStop2.Name = "bnStop2"
        Me.bnStop2.Size = New System.Drawing.Size(64, 23)
        Me.bnStop2.TabIndex = 7
        Me.bnStop2.Text = "Stop"
        '
        'bnStopAlle
        '
        Me.bnStopAlle.Location = New System.Drawing.Point(935, 160)
        Me.bnStopAlle.Name = "bnStopAlle"
        Me.bnStopAlle.Size = New System.Drawing.Size(80, 23)
        Me.bnStopAlle.TabIndex = 7
        Me.bnStopAlle.Text = "alle stoppen"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.pfp)
        Me.TabControl1.Controls.Add(Me.tpDivReq)
        Me.TabControl1.Controls.Add(Me.tpPDFDownload)
        Me.TabControl1.Controls.Add(Me.tpTesting)
        Me.TabControl1.Controls.Add(Me.tpAuth)
        Me.TabControl1.Location = New System.Drawing.Point(16, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1056, 639)
        Me.TabControl1.TabIndex = 11
        '
        'pfp
        '
        Me.pfp.Controls.Add(Me.GroupBox14)
        Me.pfp.Controls.Add(Me.GroupBox9)
        Me.pfp.Controls.Add(Me.GroupBox8)
        Me.pfp.Controls.Add(Me.GroupBox7)
        Me.pfp.Controls.Add(Me.tbDebugOutput)
        Me.pfp.Controls.Add(Me.GroupBox1)
        Me.pfp.Controls.Add(Me.Label14)
        Me.pfp.Location = New System.Drawing.Point(4, 22)
        Me.pfp.Name = "pfp"
        Me.pfp.Size = New System.Drawing.Size(1048, 613)
        Me.pfp.TabIndex = 3
        Me.pfp.Text = "Div"
        Me.pfp.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.pBlackProzentRahmen10)
        Me.GroupBox14.Controls.Add(Me.pRedProzentRahmen10)
        Me.GroupBox14.Controls.Add(Me.pMaxTh)
        Me.GroupBox14.Controls.Add(Me.pProz20RahmenOhneBlack)
        Me.GroupBox14.Controls.Add(Me.pProz10RahmenOhneBlack)
        Me.GroupBox14.Controls.Add(Me.pProz20Rahmen)
        Me.GroupBox14.Controls.Add(Me.pProz10Rahmen)
        Me.GroupBox14.Controls.Add(Me.pGreenProzentRahmen10)
        Me.GroupBox14.Controls.Add(Me.pYellowProzentRahmen10)
        Me.GroupBox14.Controls.Add(Me.lbServiceStateImagesRed)
        Me.GroupBox14.Controls.Add(Me.lbServiceStateImagesRequestLimit)
        Me.GroupBox14.Controls.Add(Me.lbServiceStateImagesUnknown)
        Me.GroupBox14.Controls.Add(Me.lbServiceStateImagesBlack)
        Me.GroupBox14.Controls.Add(Me.lbSystemStateUnknown)
        Me.GroupBox14.Controls.Add(Me.lbSystemStateOverloaded)
        Me.GroupBox14.Controls.Add(Me.lbServiceStateImagesYellow)
        Me.GroupBox14.Controls.Add(Me.lbSystemStateBusy)
        Me.GroupBox14.Controls.Add(Me.lbServiceStateImagesBealstungGerechnet)
        Me.GroupBox14.Controls.Add(Me.lbSuspensionCounter)
        Me.GroupBox14.Controls.Add(Me.lbServiceStateImagesGreen)
        Me.GroupBox14.Controls.Add(Me.lbRetryAfter)
        Me.GroupBox14.Controls.Add(Me.lbAnonymousQuotaPerMinuteUsed)
        Me.GroupBox14.Controls.Add(Me.lbRegisteredQuotaPerWeekUsed)
        Me.GroupBox14.Controls.Add(Me.lbAnonymousQuotaPerDayUsed)
        Me.GroupBox14.Controls.Add(Me.lbIndividualQuotaPerHourUsed)
        Me.GroupBox14.Controls.Add(Me.lbSystemStateIdle)
        Me.GroupBox14.Controls.Add(Me.Label36)
        Me.GroupBox14.Controls.Add(Me.Label47)
        Me.GroupBox14.Controls.Add(Me.Label42)
        Me.GroupBox14.Controls.Add(Me.Label46)
        Me.GroupBox14.Controls.Add(Me.Label35)
        Me.GroupBox14.Controls.Add(Me.Label45)
        Me.GroupBox14.Controls.Add(Me.Label34)
        Me.GroupBox14.Controls.Add(Me.Label44)
        Me.GroupBox14.Controls.Add(Me.Label33)
        Me.GroupBox14.Controls.Add(Me.Label32)
        Me.GroupBox14.Controls.Add(Me.Label38)
        Me.GroupBox14.Controls.Add(Me.Label37)
        Me.GroupBox14.Controls.Add(Me.lbStatusCode)
        Me.GroupBox14.Controls.Add(Me.lbRejectionReason)
        Me.GroupBox14.Controls.Add(Me.lbTh)
        Me.GroupBox14.Controls.Add(Me.Label52)
        Me.GroupBox14.Controls.Add(Me.Label51)
        Me.GroupBox14.Controls.Add(Me.Label50)
        Me.GroupBox14.Controls.Add(Me.Label49)
        Me.GroupBox14.Controls.Add(Me.Label48)
        Me.GroupBox14.Controls.Add(Me.Label43)
        Me.GroupBox14.Controls.Add(Me.Label41)
        Me.GroupBox14.Controls.Add(Me.Label40)
        Me.GroupBox14.Controls.Add(Me.Label39)
        Me.GroupBox14.Controls.Add(Me.Label15)
        Me.GroupBox14.Controls.Add(Me.Label31)
        Me.GroupBox14.Location = New System.Drawing.Point(330, 15)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(701, 407)
        Me.GroupBox14.TabIndex = 22
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Monitoring Auslastung"
        '
        'pRedProzentRahmen10
        '
        Me.pRedProzentRahmen10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pRedProzentRahmen10.Controls.Add(Me.pRedProzent10)
        Me.pRedProzentRahmen10.Location = New System.Drawing.Point(401, 186)
        Me.pRedProzentRahmen10.Name = "pRedProzentRahmen10"
        Me.pRedProzentRahmen10.Size = New System.Drawing.Size(280, 23)
        Me.pRedProzentRahmen10.TabIndex = 4
        '
        'pRedProzent10
        '
        Me.pRedProzent10.BackColor = System.Drawing.Color.Red
        Me.pRedProzent10.Dock = System.Windows.Forms.DockStyle.Left
        Me.pRedProzent10.Location = New System.Drawing.Point(0, 0)
        Me.pRedProzent10.Name = "pRedProzent10"
        Me.pRedProzent10.Size = New System.Drawing.Size(46, 21)
        Me.pRedProzent10.TabIndex = 0
        '
        'pYellowProzentRahmen10
        '
        Me.pYellowProzentRahmen10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pYellowProzentRahmen10.Controls.Add(Me.pYellowProzent10)
        Me.pYellowProzentRahmen10.Location = New System.Drawing.Point(401, 157)
        Me.pYellowProzentRahmen10.Name = "pYellowProzentRahmen10"
        Me.pYellowProzentRahmen10.Size = New System.Drawing.Size(280, 23)
        Me.pYellowProzentRahmen10.TabIndex = 4
        '
        'pYellowProzent10
        '
        Me.pYellowProzent10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pYellowProzent10.Dock = System.Windows.Forms.DockStyle.Left
        Me.pYellowProzent10.Location = New System.Drawing.Point(0, 0)
        Me.pYellowProzent10.Name = "pYellowProzent10"
        Me.pYellowProzent10.Size = New System.Drawing.Size(46, 21)
        Me.pYellowProzent10.TabIndex = 0
        '
        'lbServiceStateImagesRed
        '
        Me.lbServiceStateImagesRed.Location = New System.Drawing.Point(183, 92)
        Me.lbServiceStateImagesRed.Name = "lbServiceStateImagesRed"
        Me.lbServiceStateImagesRed.Size = New System.Drawing.Size(40, 13)
        Me.lbServiceStateImagesRed.TabIndex = 1
        Me.lbServiceStateImagesRed.Text = "0"
        Me.lbServiceStateImagesRed.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbServiceStateImagesRequestLimit
        '
        Me.lbServiceStateImagesRequestLimit.Location = New System.Drawing.Point(353, 93)
        Me.lbServiceStateImagesRequestLimit.Name = "lbServiceStateImagesRequestLimit"
        Me.lbServiceStateImagesRequestLimit.Size = New System.Drawing.Size(40, 13)
        Me.lbServiceStateImagesRequestLimit.TabIndex = 1
        Me.lbServiceStateImagesRequestLimit.Text = "0"
        Me.lbServiceStateImagesRequestLimit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbServiceStateImagesUnknown
        '
        Me.lbServiceStateImagesUnknown.Location = New System.Drawing.Point(275, 92)
        Me.lbServiceStateImagesUnknown.Name = "lbServiceStateImagesUnknown"
        Me.lbServiceStateImagesUnknown.Size = New System.Drawing.Size(40, 13)
        Me.lbServiceStateImagesUnknown.TabIndex = 1
        Me.lbServiceStateImagesUnknown.Text = "0"
        Me.lbServiceStateImagesUnknown.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbServiceStateImagesBlack
        '
        Me.lbServiceStateImagesBlack.Location = New System.Drawing.Point(229, 92)
        Me.lbServiceStateImagesBlack.Name = "lbServiceStateImagesBlack"
        Me.lbServiceStateImagesBlack.Size = New System.Drawing.Size(40, 13)
        Me.lbServiceStateImagesBlack.TabIndex = 1
        Me.lbServiceStateImagesBlack.Text = "0"
        Me.lbServiceStateImagesBlack.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbSystemStateUnknown
        '
        Me.lbSystemStateUnknown.Location = New System.Drawing.Point(275, 44)
        Me.lbSystemStateUnknown.Name = "lbSystemStateUnknown"
        Me.lbSystemStateUnknown.Size = New System.Drawing.Size(40, 13)
        Me.lbSystemStateUnknown.TabIndex = 1
        Me.lbSystemStateUnknown.Text = "0"
        Me.lbSystemStateUnknown.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbSystemStateOverloaded
        '
        Me.lbSystemStateOverloaded.Location = New System.Drawing.Point(183, 44)
        Me.lbSystemStateOverloaded.Name = "lbSystemStateOverloaded"
        Me.lbSystemStateOverloaded.Size = New System.Drawing.Size(40, 13)
        Me.lbSystemStateOverloaded.TabIndex = 1
        Me.lbSystemStateOverloaded.Text = "0"
        Me.lbSystemStateOverloaded.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbServiceStateImagesYellow
        '
        Me.lbServiceStateImagesYellow.Location = New System.Drawing.Point(137, 92)
        Me.lbServiceStateImagesYellow.Name = "lbServiceStateImagesYellow"
        Me.lbServiceStateImagesYellow.Size = New System.Drawing.Size(40, 13)
        Me.lbServiceStateImagesYellow.TabIndex = 1
        Me.lbServiceStateImagesYellow.Text = "0"
        Me.lbServiceStateImagesYellow.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbSystemStateBusy
        '
        Me.lbSystemStateBusy.Location = New System.Drawing.Point(137, 44)
        Me.lbSystemStateBusy.Name = "lbSystemStateBusy"
        Me.lbSystemStateBusy.Size = New System.Drawing.Size(40, 13)
        Me.lbSystemStateBusy.TabIndex = 1
        Me.lbSystemStateBusy.Text = "0"
        Me.lbSystemStateBusy.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbServiceStateImagesBealstungGerechnet
        '
        Me.lbServiceStateImagesBealstungGerechnet.Location = New System.Drawing.Point(457, 93)
        Me.lbServiceStateImagesBealstungGerechnet.Name = "lbServiceStateImagesBealstungGerechnet"
        Me.lbServiceStateImagesBealstungGerechnet.Size = New System.Drawing.Size(40, 13)
        Me.lbServiceStateImagesBealstungGerechnet.TabIndex = 1
        Me.lbServiceStateImagesBealstungGerechnet.Text = "0"
        Me.lbServiceStateImagesBealstungGerechnet.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbSuspensionCounter
        '
        Me.lbSuspensionCounter.AutoSize = True
        Me.lbSuspensionCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSuspensionCounter.Location = New System.Drawing.Point(578, 270)
        Me.lbSuspensionCounter.Name = "lbSuspensionCounter"
        Me.lbSuspensionCounter.Size = New System.Drawing.Size(36, 37)
        Me.lbSuspensionCounter.TabIndex = 1
        Me.lbSuspensionCounter.Text = "0"
        Me.lbSuspensionCounter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbServiceStateImagesGreen
        '
        Me.lbServiceStateImagesGreen.Location = New System.Drawing.Point(91, 92)
        Me.lbServiceStateImagesGreen.Name = "lbServiceStateImagesGreen"
        Me.lbServiceStateImagesGreen.Size = New System.Drawing.Size(40, 13)
        Me.lbServiceStateImagesGreen.TabIndex = 1
        Me.lbServiceStateImagesGreen.Text = "0"
        Me.lbServiceStateImagesGreen.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbRetryAfter
        '
        Me.lbRetryAfter.Location = New System.Drawing.Point(174, 254)
        Me.lbRetryAfter.Name = "lbRetryAfter"
        Me.lbRetryAfter.Size = New System.Drawing.Size(80, 13)
        Me.lbRetryAfter.TabIndex = 1
        Me.lbRetryAfter.Text = "0"
        Me.lbRetryAfter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbAnonymousQuotaPerMinuteUsed
        '
        Me.lbAnonymousQuotaPerMinuteUsed.Location = New System.Drawing.Point(174, 225)
        Me.lbAnonymousQuotaPerMinuteUsed.Name = "lbAnonymousQuotaPerMinuteUsed"
        Me.lbAnonymousQuotaPerMinuteUsed.Size = New System.Drawing.Size(80, 13)
        Me.lbAnonymousQuotaPerMinuteUsed.TabIndex = 1
        Me.lbAnonymousQuotaPerMinuteUsed.Text = "0"
        Me.lbAnonymousQuotaPerMinuteUsed.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbRegisteredQuotaPerWeekUsed
        '
        Me.lbRegisteredQuotaPerWeekUsed.Location = New System.Drawing.Point(174, 185)
        Me.lbRegisteredQuotaPerWeekUsed.Name = "lbRegisteredQuotaPerWeekUsed"
        Me.lbRegisteredQuotaPerWeekUsed.Size = New System.Drawing.Size(80, 13)
        Me.lbRegisteredQuotaPerWeekUsed.TabIndex = 1
        Me.lbRegisteredQuotaPerWeekUsed.Text = "0"
        Me.lbRegisteredQuotaPerWeekUsed.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbAnonymousQuotaPerDayUsed
        '
        Me.lbAnonymousQuotaPerDayUsed.Location = New System.Drawing.Point(174, 205)
        Me.lbAnonymousQuotaPerDayUsed.Name = "lbAnonymousQuotaPerDayUsed"
        Me.lbAnonymousQuotaPerDayUsed.Size = New System.Drawing.Size(80, 13)
        Me.lbAnonymousQuotaPerDayUsed.TabIndex = 1
        Me.lbAnonymousQuotaPerDayUsed.Text = "0"
        Me.lbAnonymousQuotaPerDayUsed.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbIndividualQuotaPerHourUsed
        '
        Me.lbIndividualQuotaPerHourUsed.Location = New System.Drawing.Point(174, 165)
        Me.lbIndividualQuotaPerHourUsed.Name = "lbIndividualQuotaPerHourUsed"
        Me.lbIndividualQuotaPerHourUsed.Size = New System.Drawing.Size(80, 13)
        Me.lbIndividualQuotaPerHourUsed.TabIndex = 1
        Me.lbIndividualQuotaPerHourUsed.Text = "0"
        Me.lbIndividualQuotaPerHourUsed.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbSystemStateIdle
        '
        Me.lbSystemStateIdle.Location = New System.Drawing.Point(91, 44)
        Me.lbSystemStateIdle.Name = "lbSystemStateIdle"
        Me.lbSystemStateIdle.Size = New System.Drawing.Size(40, 13)
        Me.lbSystemStateIdle.TabIndex = 1
        Me.lbSystemStateIdle.Text = "0"
        Me.lbSystemStateIdle.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(321, 74)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(72, 13)
        Me.Label36.TabIndex = 0
        Me.Label36.Text = "Request LImit"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(237, 74)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(33, 13)
        Me.Label47.TabIndex = 0
        Me.Label47.Text = "black"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(301, 28)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(13, 13)
        Me.Label42.TabIndex = 0
        Me.Label42.Text = "?"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(202, 74)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(22, 13)
        Me.Label46.TabIndex = 0
        Me.Label46.Text = "red"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(191, 28)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(33, 13)
        Me.Label35.TabIndex = 0
        Me.Label35.Text = "overl."
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(142, 74)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(36, 13)
        Me.Label45.TabIndex = 0
        Me.Label45.Text = "yellow"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(148, 28)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(29, 13)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "busy"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(98, 74)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(34, 13)
        Me.Label44.TabIndex = 0
        Me.Label44.Text = "green"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(108, 28)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(23, 13)
        Me.Label33.TabIndex = 0
        Me.Label33.Text = "idle"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(398, 74)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(99, 13)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Belastung gerechet"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(15, 92)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(41, 13)
        Me.Label38.TabIndex = 0
        Me.Label38.Text = "Images"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(567, 249)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(65, 13)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "Pause (Sek)"
        '
        'lbStatusCode
        '
        Me.lbStatusCode.AutoSize = True
        Me.lbStatusCode.Location = New System.Drawing.Point(113, 298)
        Me.lbStatusCode.Name = "lbStatusCode"
        Me.lbStatusCode.Size = New System.Drawing.Size(10, 13)
        Me.lbStatusCode.TabIndex = 0
        Me.lbStatusCode.Text = "-"
        '
        'lbRejectionReason
        '
        Me.lbRejectionReason.AutoSize = True
        Me.lbRejectionReason.Location = New System.Drawing.Point(113, 279)
        Me.lbRejectionReason.Name = "lbRejectionReason"
        Me.lbRejectionReason.Size = New System.Drawing.Size(10, 13)
        Me.lbRejectionReason.TabIndex = 0
        Me.lbRejectionReason.Text = "-"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(15, 298)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(65, 13)
        Me.Label49.TabIndex = 0
        Me.Label49.Text = "Status-Code"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(15, 279)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(92, 13)
        Me.Label48.TabIndex = 0
        Me.Label48.Text = "Rejection-Reason"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(15, 254)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(88, 13)
        Me.Label43.TabIndex = 0
        Me.Label43.Text = "RetryAfter (letzte)"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(15, 225)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(164, 13)
        Me.Label41.TabIndex = 0
        Me.Label41.Text = "AnonymousQuotaPerMinuteUsed"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(15, 205)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(151, 13)
        Me.Label40.TabIndex = 0
        Me.Label40.Text = "AnonymousQuotaPerDayUsed"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(15, 185)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(157, 13)
        Me.Label39.TabIndex = 0
        Me.Label39.Text = "RegisteredQuotaPerWeekUsed"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(15, 165)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(145, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "IndividualQuotaPerHourUsed"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(15, 44)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(69, 13)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "System State"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.tbDownloadSource)
        Me.GroupBox9.Controls.Add(Me.tbDownloadDestination)
        Me.GroupBox9.Controls.Add(Me.bnFTPDownload)
        Me.GroupBox9.Controls.Add(Me.Label11)
        Me.GroupBox9.Controls.Add(Me.Label16)
        Me.GroupBox9.Location = New System.Drawing.Point(10, 400)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(300, 115)
        Me.GroupBox9.TabIndex = 21
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Update (ftp-Download)"
        '
        'tbDownloadSource
        '
        Me.tbDownloadSource.Location = New System.Drawing.Point(45, 25)
        Me.tbDownloadSource.Name = "tbDownloadSource"
        Me.tbDownloadSource.Size = New System.Drawing.Size(245, 20)
        Me.tbDownloadSource.TabIndex = 18
        Me.tbDownloadSource.Text = "ftp://localhost/setup.msi"
        '
        'tbDownloadDestination
        '
        Me.tbDownloadDestination.Location = New System.Drawing.Point(45, 50)
        Me.tbDownloadDestination.Name = "tbDownloadDestination"
        Me.tbDownloadDestination.Size = New System.Drawing.Size(245, 20)
        Me.tbDownloadDestination.TabIndex = 18
        Me.tbDownloadDestination.Text = "C:\Dokumente und Einstellungen\jdoe\Desktop\test.ttt"
        '
        'bnFTPDownload
        '
        Me.bnFTPDownload.Location = New System.Drawing.Point(185, 80)
        Me.bnFTPDownload.Name = "bnFTPDownload"
        Me.bnFTPDownload.Size = New System.Drawing.Size(105, 23)
        Me.bnFTPDownload.TabIndex = 1
        Me.bnFTPDownload.Text = "Download File"
        Me.bnFTPDownload.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(10, 50)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(35, 20)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "nach"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(10, 25)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(35, 20)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "von"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.llOPSHomepage)
        Me.GroupBox8.Controls.Add(Me.llEspacenet)
        Me.GroupBox8.Controls.Add(Me.bnLogDateiLoeschen)
        Me.GroupBox8.Controls.Add(Me.bnLogDatei)
        Me.GroupBox8.Controls.Add(Me.bnDatenVerzeichnis)
        Me.GroupBox8.Controls.Add(Me.btnTempLeeren)
        Me.GroupBox8.Location = New System.Drawing.Point(10, 209)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(300, 185)
        Me.GroupBox8.TabIndex = 20
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Diverses"
        '
        'llOPSHomepage
        '
        Me.llOPSHomepage.AutoSize = True
        Me.llOPSHomepage.Location = New System.Drawing.Point(85, 25)
        Me.llOPSHomepage.Name = "llOPSHomepage"
        Me.llOPSHomepage.Size = New System.Drawing.Size(84, 13)
        Me.llOPSHomepage.TabIndex = 15
        Me.llOPSHomepage.TabStop = True
        Me.llOPSHomepage.Text = "OPS-Homepage"
        '
        'llEspacenet
        '
        Me.llEspacenet.AutoSize = True
        Me.llEspacenet.Location = New System.Drawing.Point(10, 25)
        Me.llEspacenet.Name = "llEspacenet"
        Me.llEspacenet.Size = New System.Drawing.Size(58, 13)
        Me.llEspacenet.TabIndex = 15
        Me.llEspacenet.TabStop = True
        Me.llEspacenet.Text = "Espacenet"
        '
        'bnLogDateiLoeschen
        '
        Me.bnLogDateiLoeschen.Location = New System.Drawing.Point(10, 150)
        Me.bnLogDateiLoeschen.Name = "bnLogDateiLoeschen"
        Me.bnLogDateiLoeschen.Size = New System.Drawing.Size(280, 23)
        Me.bnLogDateiLoeschen.TabIndex = 16
        Me.bnLogDateiLoeschen.Text = "Log-Datei löschen"
        Me.bnLogDateiLoeschen.UseVisualStyleBackColor = True
        '
        'bnLogDatei
        '
        Me.bnLogDatei.Location = New System.Drawing.Point(10, 120)
        Me.bnLogDatei.Name = "bnLogDatei"
        Me.bnLogDatei.Size = New System.Drawing.Size(280, 23)
        Me.bnLogDatei.TabIndex = 16
        Me.bnLogDatei.Text = "Log-Datei öffnen"
        Me.bnLogDatei.UseVisualStyleBackColor = True
        '
        'bnDatenVerzeichnis
        '
        Me.bnDatenVerzeichnis.Location = New System.Drawing.Point(10, 50)
        Me.bnDatenVerzeichnis.Name = "bnDatenVerzeichnis"
        Me.bnDatenVerzeichnis.Size = New System.Drawing.Size(280, 23)
        Me.bnDatenVerzeichnis.TabIndex = 16
        Me.bnDatenVerzeichnis.Text = "Programmdatenverzeichnis öffnen"
        Me.bnDatenVerzeichnis.UseVisualStyleBackColor = True
        '
        'btnTempLeeren
        '
        Me.btnTempLeeren.Location = New System.Drawing.Point(10, 85)
        Me.btnTempLeeren.Name = "btnTempLeeren"
        Me.btnTempLeeren.Size = New System.Drawing.Size(280, 23)
        Me.btnTempLeeren.TabIndex = 16
        Me.btnTempLeeren.Text = "temporäre Dateien löschen"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label18)
        Me.GroupBox7.Controls.Add(Me.lbLaufendeThreads)
        Me.GroupBox7.Controls.Add(Me.lbHaengigeThreads)
        Me.GroupBox7.Controls.Add(Me.Label20)
        Me.GroupBox7.Controls.Add(Me.lbThreadsZumEntfernen)
        Me.GroupBox7.Controls.Add(Me.Label19)
        Me.GroupBox7.Location = New System.Drawing.Point(10, 108)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(300, 95)
        Me.GroupBox7.TabIndex = 19
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Threading"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(10, 25)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(104, 20)
        Me.Label18.TabIndex = 11
        Me.Label18.Text = "Laufende Threads"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbLaufendeThreads
        '
        Me.lbLaufendeThreads.Location = New System.Drawing.Point(114, 25)
        Me.lbLaufendeThreads.Name = "lbLaufendeThreads"
        Me.lbLaufendeThreads.Size = New System.Drawing.Size(104, 20)
        Me.lbLaufendeThreads.TabIndex = 11
        Me.lbLaufendeThreads.Text = "-"
        Me.lbLaufendeThreads.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbHaengigeThreads
        '
        Me.lbHaengigeThreads.Location = New System.Drawing.Point(114, 45)
        Me.lbHaengigeThreads.Name = "lbHaengigeThreads"
        Me.lbHaengigeThreads.Size = New System.Drawing.Size(104, 20)
        Me.lbHaengigeThreads.TabIndex = 11
        Me.lbHaengigeThreads.Text = "-"
        Me.lbHaengigeThreads.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(10, 65)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(104, 20)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "Zum Entfernen"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbThreadsZumEntfernen
        '
        Me.lbThreadsZumEntfernen.Location = New System.Drawing.Point(114, 65)
        Me.lbThreadsZumEntfernen.Name = "lbThreadsZumEntfernen"
        Me.lbThreadsZumEntfernen.Size = New System.Drawing.Size(104, 20)
        Me.lbThreadsZumEntfernen.TabIndex = 11
        Me.lbThreadsZumEntfernen.Text = "-"
        Me.lbThreadsZumEntfernen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(10, 45)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(104, 20)
        Me.Label19.TabIndex = 11
        Me.Label19.Text = "Hängige Threads"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbDebugOutput
        '
        Me.tbDebugOutput.Location = New System.Drawing.Point(700, 450)
        Me.tbDebugOutput.Multiline = True
        Me.tbDebugOutput.Name = "tbDebugOutput"
        Me.tbDebugOutput.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbDebugOutput.Size = New System.Drawing.Size(331, 145)
        Me.tbDebugOutput.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tbMaxVerbindungen)
        Me.GroupBox1.Controls.Add(Me.tbTimeoutAllgemein)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.bnMaxVerbindungenSetzen)
        Me.GroupBox1.Controls.Add(Me.bnTimeoutAllgemein)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(300, 87)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Settings"
        '
        'tbMaxVerbindungen
        '
        Me.tbMaxVerbindungen.Location = New System.Drawing.Point(150, 25)
        Me.tbMaxVerbindungen.Name = "tbMaxVerbindungen"
        Me.tbMaxVerbindungen.Size = New System.Drawing.Size(65, 20)
        Me.tbMaxVerbindungen.TabIndex = 8
        '
        'tbTimeoutAllgemein
        '
        Me.tbTimeoutAllgemein.Location = New System.Drawing.Point(150, 50)
        Me.tbTimeoutAllgemein.Name = "tbTimeoutAllgemein"
        Me.tbTimeoutAllgemein.Size = New System.Drawing.Size(65, 20)
        Me.tbTimeoutAllgemein.TabIndex = 9
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(10, 25)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(145, 20)
        Me.Label17.TabIndex = 10
        Me.Label17.Text = "Max. parallele Verbindungen"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(131, 20)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Timeout PDF (ms)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bnMaxVerbindungenSetzen
        '
        Me.bnMaxVerbindungenSetzen.Location = New System.Drawing.Point(225, 24)
        Me.bnMaxVerbindungenSetzen.Name = "bnMaxVerbindungenSetzen"
        Me.bnMaxVerbindungenSetzen.Size = New System.Drawing.Size(64, 23)
        Me.bnMaxVerbindungenSetzen.TabIndex = 13
        Me.bnMaxVerbindungenSetzen.Text = "Setzen"
        '
        'bnTimeoutAllgemein
        '
        Me.bnTimeoutAllgemein.Location = New System.Drawing.Point(225, 49)
        Me.bnTimeoutAllgemein.Name = "bnTimeoutAllgemein"
        Me.bnTimeoutAllgemein.Size = New System.Drawing.Size(64, 23)
        Me.bnTimeoutAllgemein.TabIndex = 12
        Me.bnTimeoutAllgemein.Text = "Setzen"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(698, 425)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(129, 13)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "PENDENT Debug-Output"
        '
        'tpDivReq
        '
        Me.tpDivReq.Controls.Add(Me.tbDivReq_Timeout)
        Me.tpDivReq.Controls.Add(Me.Label28)
        Me.tpDivReq.Controls.Add(Me.lbDivReq_AbfrageImGang)
        Me.tpDivReq.Controls.Add(Me.GroupBox4)
        Me.tpDivReq.Controls.Add(Me.GroupBox2)
        Me.tpDivReq.Controls.Add(Me.cbDivReq_RequestTyp)
        Me.tpDivReq.Controls.Add(Me.Label29)
        Me.tpDivReq.Controls.Add(Me.bnDivReq_Start)
        Me.tpDivReq.Location = New System.Drawing.Point(4, 22)
        Me.tpDivReq.Name = "tpDivReq"
        Me.tpDivReq.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDivReq.Size = New System.Drawing.Size(1048, 613)
        Me.tpDivReq.TabIndex = 4
        Me.tpDivReq.Text = "Requests"
        Me.tpDivReq.UseVisualStyleBackColor = True
        '
        'tbDivReq_Timeout
        '
        Me.tbDivReq_Timeout.Location = New System.Drawing.Point(95, 50)
        Me.tbDivReq_Timeout.Name = "tbDivReq_Timeout"
        Me.tbDivReq_Timeout.Size = New System.Drawing.Size(64, 20)
        Me.tbDivReq_Timeout.TabIndex = 37
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(15, 50)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(80, 20)
        Me.Label28.TabIndex = 38
        Me.Label28.Text = "Timeout (ms)"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbDivReq_AbfrageImGang
        '
        Me.lbDivReq_AbfrageImGang.AutoSize = True
        Me.lbDivReq_AbfrageImGang.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDivReq_AbfrageImGang.ForeColor = System.Drawing.Color.Red
        Me.lbDivReq_AbfrageImGang.Location = New System.Drawing.Point(15, 360)
        Me.lbDivReq_AbfrageImGang.Name = "lbDivReq_AbfrageImGang"
        Me.lbDivReq_AbfrageImGang.Size = New System.Drawing.Size(229, 20)
        Me.lbDivReq_AbfrageImGang.TabIndex = 14
        Me.lbDivReq_AbfrageImGang.Text = "Abfrage im Gang... bitte warten"
        Me.lbDivReq_AbfrageImGang.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.tpDivReq_Response)
        Me.GroupBox4.Controls.Add(Me.lvDivReq_Requests)
        Me.GroupBox4.Controls.Add(Me.tbDivReq_RequestXML)
        Me.GroupBox4.Controls.Add(Me.Label27)
        Me.GroupBox4.Controls.Add(Me.Label26)
        Me.GroupBox4.Location = New System.Drawing.Point(300, 20)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(735, 576)
        Me.GroupBox4.TabIndex = 36
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Ausgeführte Requests"
        '
        'tpDivReq_Response
        '
        Me.tpDivReq_Response.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tpDivReq_Response.Controls.Add(Me.tpDivReq_Response_Text)
        Me.tpDivReq_Response.Controls.Add(Me.tpDivReq_Response_Browser)
        Me.tpDivReq_Response.Controls.Add(Me.tbDivReq_ResponseTest)
        Me.tpDivReq_Response.Location = New System.Drawing.Point(15, 240)
        Me.tpDivReq_Response.Name = "tpDivReq_Response"
        Me.tpDivReq_Response.SelectedIndex = 0
        Me.tpDivReq_Response.Size = New System.Drawing.Size(710, 321)
        Me.tpDivReq_Response.TabIndex = 37
        '
        'tpDivReq_Response_Text
        '
        Me.tpDivReq_Response_Text.Controls.Add(Me.tbDivReq_ResponseXML)
        Me.tpDivReq_Response_Text.Location = New System.Drawing.Point(4, 22)
        Me.tpDivReq_Response_Text.Name = "tpDivReq_Response_Text"
        Me.tpDivReq_Response_Text.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDivReq_Response_Text.Size = New System.Drawing.Size(702, 295)
        Me.tpDivReq_Response_Text.TabIndex = 0
        Me.tpDivReq_Response_Text.Text = "Text"
        Me.tpDivReq_Response_Text.UseVisualStyleBackColor = True
        '
        'tbDivReq_ResponseXML
        '
        Me.tbDivReq_ResponseXML.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbDivReq_ResponseXML.Location = New System.Drawing.Point(3, 3)
        Me.tbDivReq_ResponseXML.Multiline = True
        Me.tbDivReq_ResponseXML.Name = "tbDivReq_ResponseXML"
        Me.tbDivReq_ResponseXML.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbDivReq_ResponseXML.Size = New System.Drawing.Size(696, 289)
        Me.tbDivReq_ResponseXML.TabIndex = 34
        '
        'tpDivReq_Response_Browser
        '
        Me.tpDivReq_Response_Browser.Controls.Add(Me.brDivReq_ResponseWeb)
        Me.tpDivReq_Response_Browser.Location = New System.Drawing.Point(4, 22)
        Me.tpDivReq_Response_Browser.Name = "tpDivReq_Response_Browser"
        Me.tpDivReq_Response_Browser.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDivReq_Response_Browser.Size = New System.Drawing.Size(702, 295)
        Me.tpDivReq_Response_Browser.TabIndex = 1
        Me.tpDivReq_Response_Browser.Text = "Browser"
        Me.tpDivReq_Response_Browser.UseVisualStyleBackColor = True
        '
        'brDivReq_ResponseWeb
        '
        Me.brDivReq_ResponseWeb.AllowWebBrowserDrop = False
        Me.brDivReq_ResponseWeb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.brDivReq_ResponseWeb.Location = New System.Drawing.Point(3, 3)
        Me.brDivReq_ResponseWeb.MinimumSize = New System.Drawing.Size(20, 20)
        Me.brDivReq_ResponseWeb.Name = "brDivReq_ResponseWeb"
        Me.brDivReq_ResponseWeb.Size = New System.Drawing.Size(696, 289)
        Me.brDivReq_ResponseWeb.TabIndex = 39
        Me.brDivReq_ResponseWeb.Url = New System.Uri("", System.UriKind.Relative)
        '
        'tbDivReq_ResponseTest
        '
        Me.tbDivReq_ResponseTest.Controls.Add(Me.Label22)
        Me.tbDivReq_ResponseTest.Controls.Add(Me.lbDivReq_Results)
        Me.tbDivReq_ResponseTest.Location = New System.Drawing.Point(4, 22)
        Me.tbDivReq_ResponseTest.Name = "tbDivReq_ResponseTest"
        Me.tbDivReq_ResponseTest.Padding = New System.Windows.Forms.Padding(3)
        Me.tbDivReq_ResponseTest.Size = New System.Drawing.Size(702, 295)
        Me.tbDivReq_ResponseTest.TabIndex = 2
        Me.tbDivReq_ResponseTest.Text = "Test"
        Me.tbDivReq_ResponseTest.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label22.Enabled = False
        Me.Label22.Location = New System.Drawing.Point(5, 10)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(690, 18)
        Me.Label22.TabIndex = 11
        Me.Label22.Text = "Results (country - docnumber - kind - date)"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbDivReq_Results
        '
        Me.lbDivReq_Results.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbDivReq_Results.Enabled = False
        Me.lbDivReq_Results.FormattingEnabled = True
        Me.lbDivReq_Results.Location = New System.Drawing.Point(5, 30)
        Me.lbDivReq_Results.Name = "lbDivReq_Results"
        Me.lbDivReq_Results.Size = New System.Drawing.Size(690, 251)
        Me.lbDivReq_Results.TabIndex = 10
        '
        'lvDivReq_Requests
        '
        Me.lvDivReq_Requests.AutoArrange = False
        Me.lvDivReq_Requests.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvDivReq_Requests.FullRowSelect = True
        Me.lvDivReq_Requests.HideSelection = False
        Me.lvDivReq_Requests.LabelWrap = False
        Me.lvDivReq_Requests.Location = New System.Drawing.Point(15, 30)
        Me.lvDivReq_Requests.MultiSelect = False
        Me.lvDivReq_Requests.Name = "lvDivReq_Requests"
        Me.lvDivReq_Requests.Size = New System.Drawing.Size(240, 180)
        Me.lvDivReq_Requests.TabIndex = 33
        Me.lvDivReq_Requests.UseCompatibleStateImageBehavior = False
        Me.lvDivReq_Requests.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Zeit"
        Me.ColumnHeader1.Width = 54
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Request Typ"
        Me.ColumnHeader2.Width = 98
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Response"
        Me.ColumnHeader3.Width = 63
        '
        'tbDivReq_RequestXML
        '
        Me.tbDivReq_RequestXML.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDivReq_RequestXML.Location = New System.Drawing.Point(275, 50)
        Me.tbDivReq_RequestXML.Multiline = True
        Me.tbDivReq_RequestXML.Name = "tbDivReq_RequestXML"
        Me.tbDivReq_RequestXML.ReadOnly = True
        Me.tbDivReq_RequestXML.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbDivReq_RequestXML.Size = New System.Drawing.Size(445, 160)
        Me.tbDivReq_RequestXML.TabIndex = 34
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(15, 220)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(80, 18)
        Me.Label27.TabIndex = 11
        Me.Label27.Text = "Response"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(270, 30)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(80, 18)
        Me.Label26.TabIndex = 11
        Me.Label26.Text = "Request"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.bnDivReq_FunktionierendeWerte)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.cbDivReq_dataformat)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 85)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(260, 235)
        Me.GroupBox2.TabIndex = 35
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "PublicationReferenceType"
        '
        'bnDivReq_FunktionierendeWerte
        '
        Me.bnDivReq_FunktionierendeWerte.Location = New System.Drawing.Point(15, 200)
        Me.bnDivReq_FunktionierendeWerte.Name = "bnDivReq_FunktionierendeWerte"
        Me.bnDivReq_FunktionierendeWerte.Size = New System.Drawing.Size(230, 23)
        Me.bnDivReq_FunktionierendeWerte.TabIndex = 36
        Me.bnDivReq_FunktionierendeWerte.Text = "mit funktionierenden Beispiel-Werten füllen"
        Me.bnDivReq_FunktionierendeWerte.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.tbDivReq_docnumberTypeValue)
        Me.GroupBox3.Controls.Add(Me.tbDivReq_kindTypeValue)
        Me.GroupBox3.Controls.Add(Me.cbDivReq_countryType)
        Me.GroupBox3.Controls.Add(Me.cbDivReq_countrySpecified)
        Me.GroupBox3.Location = New System.Drawing.Point(15, 25)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(230, 130)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "DocumenID"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(20, 20)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(90, 18)
        Me.Label23.TabIndex = 11
        Me.Label23.Text = "docnumberType"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(20, 45)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(90, 18)
        Me.Label21.TabIndex = 11
        Me.Label21.Text = "kindType"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(20, 95)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(85, 18)
        Me.Label24.TabIndex = 11
        Me.Label24.Text = "countryType"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbDivReq_docnumberTypeValue
        '
        Me.tbDivReq_docnumberTypeValue.Location = New System.Drawing.Point(115, 20)
        Me.tbDivReq_docnumberTypeValue.Name = "tbDivReq_docnumberTypeValue"
        Me.tbDivReq_docnumberTypeValue.Size = New System.Drawing.Size(100, 20)
        Me.tbDivReq_docnumberTypeValue.TabIndex = 12
        '
        'tbDivReq_kindTypeValue
        '
        Me.tbDivReq_kindTypeValue.Location = New System.Drawing.Point(115, 45)
        Me.tbDivReq_kindTypeValue.Name = "tbDivReq_kindTypeValue"
        Me.tbDivReq_kindTypeValue.Size = New System.Drawing.Size(100, 20)
        Me.tbDivReq_kindTypeValue.TabIndex = 12
        '
        'cbDivReq_countryType
        '
        Me.cbDivReq_countryType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDivReq_countryType.FormattingEnabled = True
        Me.cbDivReq_countryType.Location = New System.Drawing.Point(115, 95)
        Me.cbDivReq_countryType.Name = "cbDivReq_countryType"
        Me.cbDivReq_countryType.Size = New System.Drawing.Size(100, 21)
        Me.cbDivReq_countryType.TabIndex = 15
        '
        'cbDivReq_countrySpecified
        '
        Me.cbDivReq_countrySpecified.Checked = True
        Me.cbDivReq_countrySpecified.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbDivReq_countrySpecified.Location = New System.Drawing.Point(20, 70)
        Me.cbDivReq_countrySpecified.Name = "cbDivReq_countrySpecified"
        Me.cbDivReq_countrySpecified.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbDivReq_countrySpecified.Size = New System.Drawing.Size(110, 24)
        Me.cbDivReq_countrySpecified.TabIndex = 13
        Me.cbDivReq_countrySpecified.Text = "countrySpecified"
        Me.cbDivReq_countrySpecified.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbDivReq_countrySpecified.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(15, 165)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(85, 18)
        Me.Label30.TabIndex = 11
        Me.Label30.Text = "dataFormat"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbDivReq_dataformat
        '
        Me.cbDivReq_dataformat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDivReq_dataformat.FormattingEnabled = True
        Me.cbDivReq_dataformat.Location = New System.Drawing.Point(110, 165)
        Me.cbDivReq_dataformat.Name = "cbDivReq_dataformat"
        Me.cbDivReq_dataformat.Size = New System.Drawing.Size(100, 21)
        Me.cbDivReq_dataformat.TabIndex = 15
        '
        'cbDivReq_RequestTyp
        '
        Me.cbDivReq_RequestTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDivReq_RequestTyp.FormattingEnabled = True
        Me.cbDivReq_RequestTyp.Location = New System.Drawing.Point(95, 20)
        Me.cbDivReq_RequestTyp.Name = "cbDivReq_RequestTyp"
        Me.cbDivReq_RequestTyp.Size = New System.Drawing.Size(180, 21)
        Me.cbDivReq_RequestTyp.TabIndex = 15
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(15, 20)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(80, 18)
        Me.Label29.TabIndex = 11
        Me.Label29.Text = "Request-Typ"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bnDivReq_Start
        '
        Me.bnDivReq_Start.Location = New System.Drawing.Point(15, 330)
        Me.bnDivReq_Start.Name = "bnDivReq_Start"
        Me.bnDivReq_Start.Size = New System.Drawing.Size(260, 23)
        Me.bnDivReq_Start.TabIndex = 3
        Me.bnDivReq_Start.Text = "Start"
        '
        'tpPDFDownload
        '
        Me.tpPDFDownload.Controls.Add(Me.GroupBox6)
        Me.tpPDFDownload.Controls.Add(Me.GroupBox5)
        Me.tpPDFDownload.Location = New System.Drawing.Point(4, 22)
        Me.tpPDFDownload.Name = "tpPDFDownload"
        Me.tpPDFDownload.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPDFDownload.Size = New System.Drawing.Size(1048, 613)
        Me.tpPDFDownload.TabIndex = 0
        Me.tpPDFDownload.Text = "PDF"
        Me.tpPDFDownload.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cbOeffnen)
        Me.GroupBox6.Controls.Add(Me.lbStatus0)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Controls.Add(Me.tbSeiten0)
        Me.GroupBox6.Controls.Add(Me.tbID0)
        Me.GroupBox6.Controls.Add(Me.tbID1)
        Me.GroupBox6.Controls.Add(Me.bnDownload0)
        Me.GroupBox6.Controls.Add(Me.bnStopAlle)
        Me.GroupBox6.Controls.Add(Me.tbOutputDatei0)
        Me.GroupBox6.Controls.Add(Me.tbOutputDatei1)
        Me.GroupBox6.Controls.Add(Me.lbStatus2)
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.bnDownloadAlle)
        Me.GroupBox6.Controls.Add(Me.bnDownload1)
        Me.GroupBox6.Controls.Add(Me.lbStatus1)
        Me.GroupBox6.Controls.Add(Me.bnStop2)
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Controls.Add(Me.bnStop1)
        Me.GroupBox6.Controls.Add(Me.tbID2)
        Me.GroupBox6.Controls.Add(Me.tbSeiten1)
        Me.GroupBox6.Controls.Add(Me.lbFehler0)
        Me.GroupBox6.Controls.Add(Me.bnStop0)
        Me.GroupBox6.Controls.Add(Me.bnDownload2)
        Me.GroupBox6.Controls.Add(Me.tbOutputDatei2)
        Me.GroupBox6.Controls.Add(Me.lbFehler1)
        Me.GroupBox6.Controls.Add(Me.lbFehler2)
        Me.GroupBox6.Controls.Add(Me.tbSeiten2)
        Me.GroupBox6.Location = New System.Drawing.Point(10, 20)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(1025, 195)
        Me.GroupBox6.TabIndex = 10
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Mit HTTP-Request"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.tbPDFseiteSOAP)
        Me.GroupBox5.Controls.Add(Me.tbResultPDF)
        Me.GroupBox5.Controls.Add(Me.tbPDFidSOAP)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.lbPDF_AbfrageImGang)
        Me.GroupBox5.Controls.Add(Me.bnPDFSoapStart)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Location = New System.Drawing.Point(10, 235)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(1025, 320)
        Me.GroupBox5.TabIndex = 9
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Mit Soap-Methoden"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(10, 100)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 20)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "Rückgabewert"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 69)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 20)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Nummer (ID)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbPDFseiteSOAP
        '
        Me.tbPDFseiteSOAP.Location = New System.Drawing.Point(245, 70)
        Me.tbPDFseiteSOAP.Name = "tbPDFseiteSOAP"
        Me.tbPDFseiteSOAP.Size = New System.Drawing.Size(40, 20)
        Me.tbPDFseiteSOAP.TabIndex = 19
        Me.tbPDFseiteSOAP.Text = "2"
        '
        'tbResultPDF
        '
        Me.tbResultPDF.Location = New System.Drawing.Point(15, 125)
        Me.tbResultPDF.Multiline = True
        Me.tbResultPDF.Name = "tbResultPDF"
        Me.tbResultPDF.ReadOnly = True
        Me.tbResultPDF.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbResultPDF.Size = New System.Drawing.Size(1000, 185)
        Me.tbResultPDF.TabIndex = 18
        '
        'tbPDFidSOAP
        '
        Me.tbPDFidSOAP.Location = New System.Drawing.Point(85, 70)
        Me.tbPDFidSOAP.Name = "tbPDFidSOAP"
        Me.tbPDFidSOAP.Size = New System.Drawing.Size(112, 20)
        Me.tbPDFidSOAP.TabIndex = 18
        Me.tbPDFidSOAP.Text = "EP   0012345B1 I "
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(210, 69)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 20)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "Seite"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbPDF_AbfrageImGang
        '
        Me.lbPDF_AbfrageImGang.AutoSize = True
        Me.lbPDF_AbfrageImGang.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPDF_AbfrageImGang.ForeColor = System.Drawing.Color.Red
        Me.lbPDF_AbfrageImGang.Location = New System.Drawing.Point(400, 70)
        Me.lbPDF_AbfrageImGang.Name = "lbPDF_AbfrageImGang"
        Me.lbPDF_AbfrageImGang.Size = New System.Drawing.Size(229, 20)
        Me.lbPDF_AbfrageImGang.TabIndex = 17
        Me.lbPDF_AbfrageImGang.Text = "Abfrage im Gang... bitte warten"
        Me.lbPDF_AbfrageImGang.Visible = False
        '
        'bnPDFSoapStart
        '
        Me.bnPDFSoapStart.Location = New System.Drawing.Point(305, 69)
        Me.bnPDFSoapStart.Name = "bnPDFSoapStart"
        Me.bnPDFSoapStart.Size = New System.Drawing.Size(75, 23)
        Me.bnPDFSoapStart.TabIndex = 16
        Me.bnPDFSoapStart.Text = "Start"
        Me.bnPDFSoapStart.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(1005, 40)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'tpTesting
        '
        Me.tpTesting.Controls.Add(Me.GroupBox10)
        Me.tpTesting.Location = New System.Drawing.Point(4, 22)
        Me.tpTesting.Name = "tpTesting"
        Me.tpTesting.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTesting.Size = New System.Drawing.Size(1048, 613)
        Me.tpTesting.TabIndex = 5
        Me.tpTesting.Text = "Testing"
        Me.tpTesting.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox10.Controls.Add(Me.tbTestingTreeSerialisieren)
        Me.GroupBox10.Controls.Add(Me.bnTestingBaumSerialisierungClipboard)
        Me.GroupBox10.Controls.Add(Me.bnTestingBaumSerialisieren)
        Me.GroupBox10.Location = New System.Drawing.Point(15, 22)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(564, 585)
        Me.GroupBox10.TabIndex = 1
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Folder Tree ""serialisieren"""
        '
        'tbTestingTreeSerialisieren
        '
        Me.tbTestingTreeSerialisieren.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbTestingTreeSerialisieren.Location = New System.Drawing.Point(15, 62)
        Me.tbTestingTreeSerialisieren.Multiline = True
        Me.tbTestingTreeSerialisieren.Name = "tbTestingTreeSerialisieren"
        Me.tbTestingTreeSerialisieren.ReadOnly = True
        Me.tbTestingTreeSerialisieren.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbTestingTreeSerialisieren.Size = New System.Drawing.Size(532, 504)
        Me.tbTestingTreeSerialisieren.TabIndex = 1
        Me.tbTestingTreeSerialisieren.WordWrap = False
        '
        'bnTestingBaumSerialisierungClipboard
        '
        Me.bnTestingBaumSerialisierungClipboard.Location = New System.Drawing.Point(141, 33)
        Me.bnTestingBaumSerialisierungClipboard.Name = "bnTestingBaumSerialisierungClipboard"
        Me.bnTestingBaumSerialisierungClipboard.Size = New System.Drawing.Size(170, 23)
        Me.bnTestingBaumSerialisierungClipboard.TabIndex = 0
        Me.bnTestingBaumSerialisierungClipboard.Text = "In Zwischenablage kopieren"
        Me.bnTestingBaumSerialisierungClipboard.UseVisualStyleBackColor = True
        '
        'bnTestingBaumSerialisieren
        '
        Me.bnTestingBaumSerialisieren.Location = New System.Drawing.Point(15, 33)
        Me.bnTestingBaumSerialisieren.Name = "bnTestingBaumSerialisieren"
        Me.bnTestingBaumSerialisieren.Size = New System.Drawing.Size(120, 23)
        Me.bnTestingBaumSerialisieren.TabIndex = 0
        Me.bnTestingBaumSerialisieren.Text = "Starten"
        Me.bnTestingBaumSerialisieren.UseVisualStyleBackColor = True
        '
        'tpAuth
        '
        Me.tpAuth.Controls.Add(Me.GroupBox12)
        Me.tpAuth.Controls.Add(Me.GroupBox11)
        Me.tpAuth.Location = New System.Drawing.Point(4, 22)
        Me.tpAuth.Name = "tpAuth"
        Me.tpAuth.Size = New System.Drawing.Size(1048, 613)
        Me.tpAuth.TabIndex = 6
        Me.tpAuth.Text = "Authorisierung"
        Me.tpAuth.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.bnAccessTokenHolen)
        Me.GroupBox12.Controls.Add(Me.tbToken)
        Me.GroupBox12.Controls.Add(Me.Label25)
        Me.GroupBox12.Location = New System.Drawing.Point(12, 132)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(699, 119)
        Me.GroupBox12.TabIndex = 1
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Access Token holen mit Keys"
        '
        'bnAccessTokenHolen
        '
        Me.bnAccessTokenHolen.Location = New System.Drawing.Point(20, 32)
        Me.bnAccessTokenHolen.Name = "bnAccessTokenHolen"
        Me.bnAccessTokenHolen.Size = New System.Drawing.Size(219, 23)
        Me.bnAccessTokenHolen.TabIndex = 41
        Me.bnAccessTokenHolen.Text = "Access Token holen / Authorisierung"
        Me.bnAccessTokenHolen.UseVisualStyleBackColor = True
        '
        'tbToken
        '
        Me.tbToken.Location = New System.Drawing.Point(142, 77)
        Me.tbToken.Name = "tbToken"
        Me.tbToken.ReadOnly = True
        Me.tbToken.Size = New System.Drawing.Size(537, 20)
        Me.tbToken.TabIndex = 40
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(17, 77)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(119, 20)
        Me.Label25.TabIndex = 39
        Me.Label25.Text = "Access Token"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.tbAuthConsumerSecretKey)
        Me.GroupBox11.Controls.Add(Me.tbAuthConsumerKey)
        Me.GroupBox11.Controls.Add(Me.Label13)
        Me.GroupBox11.Controls.Add(Me.Label12)
        Me.GroupBox11.Location = New System.Drawing.Point(12, 17)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(699, 95)
        Me.GroupBox11.TabIndex = 0
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Keys"
        '
        'tbAuthConsumerSecretKey
        '
        Me.tbAuthConsumerSecretKey.Location = New System.Drawing.Point(143, 55)
        Me.tbAuthConsumerSecretKey.Name = "tbAuthConsumerSecretKey"
        Me.tbAuthConsumerSecretKey.Size = New System.Drawing.Size(537, 20)
        Me.tbAuthConsumerSecretKey.TabIndex = 40
        Me.tbAuthConsumerSecretKey.Text = "<consumer-secret-key>"
        '
        'tbAuthConsumerKey
        '
        Me.tbAuthConsumerKey.Location = New System.Drawing.Point(143, 26)
        Me.tbAuthConsumerKey.Name = "tbAuthConsumerKey"
        Me.tbAuthConsumerKey.Size = New System.Drawing.Size(537, 20)
        Me.tbAuthConsumerKey.TabIndex = 40
        Me.tbAuthConsumerKey.Text = "<consumer-key>"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(17, 54)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(119, 20)
        Me.Label13.TabIndex = 39
        Me.Label13.Text = "Consumer Secret Key"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(17, 25)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(119, 20)
        Me.Label12.TabIndex = 39
        Me.Label12.Text = "Consumer Key"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 250
        '
        'pGreenProzentRahmen10
        '
        Me.pGreenProzentRahmen10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pGreenProzentRahmen10.Controls.Add(Me.pGreenProzent10)
        Me.pGreenProzentRahmen10.Location = New System.Drawing.Point(401, 128)
        Me.pGreenProzentRahmen10.Name = "pGreenProzentRahmen10"
        Me.pGreenProzentRahmen10.Size = New System.Drawing.Size(280, 23)
        Me.pGreenProzentRahmen10.TabIndex = 4
        '
        'pGreenProzent10
        '
        Me.pGreenProzent10.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pGreenProzent10.Dock = System.Windows.Forms.DockStyle.Left
        Me.pGreenProzent10.Location = New System.Drawing.Point(0, 0)
        Me.pGreenProzent10.Name = "pGreenProzent10"
        Me.pGreenProzent10.Size = New System.Drawing.Size(46, 21)
        Me.pGreenProzent10.TabIndex = 0
        '
        'pBlackProzentRahmen10
        '
        Me.pBlackProzentRahmen10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pBlackProzentRahmen10.Controls.Add(Me.pBlackProzent10)
        Me.pBlackProzentRahmen10.Location = New System.Drawing.Point(402, 215)
        Me.pBlackProzentRahmen10.Name = "pBlackProzentRahmen10"
        Me.pBlackProzentRahmen10.Size = New System.Drawing.Size(280, 23)
        Me.pBlackProzentRahmen10.TabIndex = 4
        '
        'pBlackProzent10
        '
        Me.pBlackProzent10.BackColor = System.Drawing.Color.Black
        Me.pBlackProzent10.Dock = System.Windows.Forms.DockStyle.Left
        Me.pBlackProzent10.Location = New System.Drawing.Point(0, 0)
        Me.pBlackProzent10.Name = "pBlackProzent10"
        Me.pBlackProzent10.Size = New System.Drawing.Size(46, 21)
        Me.pBlackProzent10.TabIndex = 0
        '
        'pProz10Rahmen
        '
        Me.pProz10Rahmen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pProz10Rahmen.Controls.Add(Me.pProz10Green)
        Me.pProz10Rahmen.Controls.Add(Me.pProz10Red)
        Me.pProz10Rahmen.Controls.Add(Me.pProz10Yellow)
        Me.pProz10Rahmen.Controls.Add(Me.pProz10Black)
        Me.pProz10Rahmen.Location = New System.Drawing.Point(304, 270)
        Me.pProz10Rahmen.Name = "pProz10Rahmen"
        Me.pProz10Rahmen.Size = New System.Drawing.Size(28, 131)
        Me.pProz10Rahmen.TabIndex = 4
        '
        'pProz10Black
        '
        Me.pProz10Black.BackColor = System.Drawing.Color.Black
        Me.pProz10Black.Location = New System.Drawing.Point(0, 5)
        Me.pProz10Black.Name = "pProz10Black"
        Me.pProz10Black.Size = New System.Drawing.Size(20, 20)
        Me.pProz10Black.TabIndex = 0
        '
        'pProz10Green
        '
        Me.pProz10Green.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pProz10Green.Location = New System.Drawing.Point(0, 32)
        Me.pProz10Green.Name = "pProz10Green"
        Me.pProz10Green.Size = New System.Drawing.Size(20, 20)
        Me.pProz10Green.TabIndex = 0
        '
        'pProz10Yellow
        '
        Me.pProz10Yellow.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pProz10Yellow.Location = New System.Drawing.Point(0, 59)
        Me.pProz10Yellow.Name = "pProz10Yellow"
        Me.pProz10Yellow.Size = New System.Drawing.Size(20, 20)
        Me.pProz10Yellow.TabIndex = 0
        '
        'pProz10Red
        '
        Me.pProz10Red.BackColor = System.Drawing.Color.Red
        Me.pProz10Red.Location = New System.Drawing.Point(0, 92)
        Me.pProz10Red.Name = "pProz10Red"
        Me.pProz10Red.Size = New System.Drawing.Size(20, 20)
        Me.pProz10Red.TabIndex = 0
        '
        'pProz10RahmenOhneBlack
        '
        Me.pProz10RahmenOhneBlack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pProz10RahmenOhneBlack.Controls.Add(Me.pProz10GreenOhneBlack)
        Me.pProz10RahmenOhneBlack.Controls.Add(Me.pProz10RedOhneBlack)
        Me.pProz10RahmenOhneBlack.Controls.Add(Me.pProz10YellowOhneBlack)
        Me.pProz10RahmenOhneBlack.Controls.Add(Me.pProz10BlackOhneBlack)
        Me.pProz10RahmenOhneBlack.Location = New System.Drawing.Point(340, 270)
        Me.pProz10RahmenOhneBlack.Name = "pProz10RahmenOhneBlack"
        Me.pProz10RahmenOhneBlack.Size = New System.Drawing.Size(28, 131)
        Me.pProz10RahmenOhneBlack.TabIndex = 4
        '
        'pProz10GreenOhneBlack
        '
        Me.pProz10GreenOhneBlack.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pProz10GreenOhneBlack.Location = New System.Drawing.Point(0, 32)
        Me.pProz10GreenOhneBlack.Name = "pProz10GreenOhneBlack"
        Me.pProz10GreenOhneBlack.Size = New System.Drawing.Size(20, 20)
        Me.pProz10GreenOhneBlack.TabIndex = 0
        '
        'pProz10RedOhneBlack
        '
        Me.pProz10RedOhneBlack.BackColor = System.Drawing.Color.Red
        Me.pProz10RedOhneBlack.Location = New System.Drawing.Point(0, 92)
        Me.pProz10RedOhneBlack.Name = "pProz10RedOhneBlack"
        Me.pProz10RedOhneBlack.Size = New System.Drawing.Size(20, 20)
        Me.pProz10RedOhneBlack.TabIndex = 0
        '
        'pProz10YellowOhneBlack
        '
        Me.pProz10YellowOhneBlack.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pProz10YellowOhneBlack.Location = New System.Drawing.Point(0, 59)
        Me.pProz10YellowOhneBlack.Name = "pProz10YellowOhneBlack"
        Me.pProz10YellowOhneBlack.Size = New System.Drawing.Size(20, 20)
        Me.pProz10YellowOhneBlack.TabIndex = 0
        '
        'pProz10BlackOhneBlack
        '
        Me.pProz10BlackOhneBlack.BackColor = System.Drawing.Color.Black
        Me.pProz10BlackOhneBlack.Location = New System.Drawing.Point(0, 5)
        Me.pProz10BlackOhneBlack.Name = "pProz10BlackOhneBlack"
        Me.pProz10BlackOhneBlack.Size = New System.Drawing.Size(20, 20)
        Me.pProz10BlackOhneBlack.TabIndex = 0
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(286, 249)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(94, 13)
        Me.Label50.TabIndex = 0
        Me.Label50.Text = "10 mit/ohne Black"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(398, 249)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(94, 13)
        Me.Label51.TabIndex = 0
        Me.Label51.Text = "20 mit/ohne Black"
        '
        'pProz20RahmenOhneBlack
        '
        Me.pProz20RahmenOhneBlack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pProz20RahmenOhneBlack.Controls.Add(Me.pProz20GreenOhneBlack)
        Me.pProz20RahmenOhneBlack.Controls.Add(Me.pProz20RedOhneBlack)
        Me.pProz20RahmenOhneBlack.Controls.Add(Me.pProz20YellowOhneBlack)
        Me.pProz20RahmenOhneBlack.Controls.Add(Me.pProz20BlackOhneBlack)
        Me.pProz20RahmenOhneBlack.Location = New System.Drawing.Point(452, 270)
        Me.pProz20RahmenOhneBlack.Name = "pProz20RahmenOhneBlack"
        Me.pProz20RahmenOhneBlack.Size = New System.Drawing.Size(28, 131)
        Me.pProz20RahmenOhneBlack.TabIndex = 4
        '
        'pProz20GreenOhneBlack
        '
        Me.pProz20GreenOhneBlack.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pProz20GreenOhneBlack.Location = New System.Drawing.Point(0, 32)
        Me.pProz20GreenOhneBlack.Name = "pProz20GreenOhneBlack"
        Me.pProz20GreenOhneBlack.Size = New System.Drawing.Size(20, 20)
        Me.pProz20GreenOhneBlack.TabIndex = 0
        '
        'pProz20RedOhneBlack
        '
        Me.pProz20RedOhneBlack.BackColor = System.Drawing.Color.Red
        Me.pProz20RedOhneBlack.Location = New System.Drawing.Point(0, 92)
        Me.pProz20RedOhneBlack.Name = "pProz20RedOhneBlack"
        Me.pProz20RedOhneBlack.Size = New System.Drawing.Size(20, 20)
        Me.pProz20RedOhneBlack.TabIndex = 0
        '
        'pProz20YellowOhneBlack
        '
        Me.pProz20YellowOhneBlack.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pProz20YellowOhneBlack.Location = New System.Drawing.Point(0, 59)
        Me.pProz20YellowOhneBlack.Name = "pProz20YellowOhneBlack"
        Me.pProz20YellowOhneBlack.Size = New System.Drawing.Size(20, 20)
        Me.pProz20YellowOhneBlack.TabIndex = 0
        '
        'pProz20BlackOhneBlack
        '
        Me.pProz20BlackOhneBlack.BackColor = System.Drawing.Color.Black
        Me.pProz20BlackOhneBlack.Location = New System.Drawing.Point(0, 5)
        Me.pProz20BlackOhneBlack.Name = "pProz20BlackOhneBlack"
        Me.pProz20BlackOhneBlack.Size = New System.Drawing.Size(20, 20)
        Me.pProz20BlackOhneBlack.TabIndex = 0
        '
        'pProz20Black
        '
        Me.pProz20Black.BackColor = System.Drawing.Color.Black
        Me.pProz20Black.Location = New System.Drawing.Point(0, 5)
        Me.pProz20Black.Name = "pProz20Black"
        Me.pProz20Black.Size = New System.Drawing.Size(20, 20)
        Me.pProz20Black.TabIndex = 0
        '
        'pProz20Yellow
        '
        Me.pProz20Yellow.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pProz20Yellow.Location = New System.Drawing.Point(0, 59)
        Me.pProz20Yellow.Name = "pProz20Yellow"
        Me.pProz20Yellow.Size = New System.Drawing.Size(20, 20)
        Me.pProz20Yellow.TabIndex = 0
        '
        'pProz20Red
        '
        Me.pProz20Red.BackColor = System.Drawing.Color.Red
        Me.pProz20Red.Location = New System.Drawing.Point(0, 92)
        Me.pProz20Red.Name = "pProz20Red"
        Me.pProz20Red.Size = New System.Drawing.Size(20, 20)
        Me.pProz20Red.TabIndex = 0
        '
        'pProz20Green
        '
        Me.pProz20Green.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pProz20Green.Location = New System.Drawing.Point(0, 32)
        Me.pProz20Green.Name = "pProz20Green"
        Me.pProz20Green.Size = New System.Drawing.Size(20, 20)
        Me.pProz20Green.TabIndex = 0
        '
        'pProz20Rahmen
        '
        Me.pProz20Rahmen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pProz20Rahmen.Controls.Add(Me.pProz20Green)
        Me.pProz20Rahmen.Controls.Add(Me.pProz20Red)
        Me.pProz20Rahmen.Controls.Add(Me.pProz20Yellow)
        Me.pProz20Rahmen.Controls.Add(Me.pProz20Black)
        Me.pProz20Rahmen.Location = New System.Drawing.Point(416, 270)
        Me.pProz20Rahmen.Name = "pProz20Rahmen"
        Me.pProz20Rahmen.Size = New System.Drawing.Size(28, 131)
        Me.pProz20Rahmen.TabIndex = 4
        '
        'pMaxTh
        '
        Me.pMaxTh.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pMaxTh.Controls.Add(Me.pMaxThBand)
        Me.pMaxTh.Location = New System.Drawing.Point(522, 270)
        Me.pMaxTh.Name = "pMaxTh"
        Me.pMaxTh.Size = New System.Drawing.Size(28, 131)
        Me.pMaxTh.TabIndex = 4
        '
        'pMaxThBand
        '
        Me.pMaxThBand.BackColor = System.Drawing.Color.Blue
        Me.pMaxThBand.Location = New System.Drawing.Point(0, 5)
        Me.pMaxThBand.Name = "pMaxThBand"
        Me.pMaxThBand.Size = New System.Drawing.Size(20, 20)
        Me.pMaxThBand.TabIndex = 0
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(519, 249)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(23, 13)
        Me.Label52.TabIndex = 0
        Me.Label52.Text = "Th:"
        '
        'lbTh
        '
        Me.lbTh.AutoSize = True
        Me.lbTh.Location = New System.Drawing.Point(537, 249)
        Me.lbTh.Name = "lbTh"
        Me.lbTh.Size = New System.Drawing.Size(10, 13)
        Me.lbTh.TabIndex = 0
        Me.lbTh.Text = "-"
        '
        'fDebug
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1080, 652)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "fDebug"
        Me.Text = "pfp Debug"
        Me.TabControl1.ResumeLayout(False)
        Me.pfp.ResumeLayout(False)
        Me.pfp.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.pRedProzentRahmen10.ResumeLayout(False)
        Me.pYellowProzentRahmen10.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tpDivReq.ResumeLayout(False)
        Me.tpDivReq.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.tpDivReq_Response.ResumeLayout(False)
        Me.tpDivReq_Response_Text.ResumeLayout(False)
        Me.tpDivReq_Response_Text.PerformLayout()
        Me.tpDivReq_Response_Browser.ResumeLayout(False)
        Me.tbDivReq_ResponseTest.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tpPDFDownload.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.tpTesting.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.tpAuth.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.pGreenProzentRahmen10.ResumeLayout(False)
        Me.pBlackProzentRahmen10.ResumeLayout(False)
        Me.pProz10Rahmen.ResumeLayout(False)
        Me.pProz10RahmenOhneBlack.ResumeLayout(False)
        Me.pProz20RahmenOhneBlack.ResumeLayout(False)
        Me.pProz20Rahmen.ResumeLayout(False)
        Me.pMaxTh.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
