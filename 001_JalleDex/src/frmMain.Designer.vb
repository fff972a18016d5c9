Imports jalderen.controls.mobile

Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents SmartPanel1 As Lorranex.SmartPanel
    Friend WithEvents txtSMS As System.Windows.Forms.TextBox
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents mnuInfo As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents AdvancedList1 As Resco.Controls.AdvancedList
    Friend WithEvents ALImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents cmnuList As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuListDeleteSMS As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSMS As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSendNow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents pnlNetOneStatus As System.Windows.Forms.Panel
    Friend WithEvents tmrAutosend As System.Windows.Forms.Timer
    Friend WithEvents cmdSMS As ColorButtonControl.ColorButton
    Friend WithEvents mnuShowAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShowOutbox As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShowSent As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptionsSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteSMS As System.Windows.Forms.MenuItem
    Friend WithEvents cmdTo As ColorButtonControl.ColorButton
    Friend WithEvents mnuListViewSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListShowSent As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListShowOutbox As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSendAgain As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListDeleteSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents cmdOutBox As ColorButtonControl.ColorButton
    Friend WithEvents cmdSentBox As ColorButtonControl.ColorButton
    Friend WithEvents lblCounter As jalderen.controls.mobile.AdvLabel
    Friend WithEvents lblSent As jalderen.controls.mobile.AdvLabel
    Friend WithEvents lblOut As jalderen.controls.mobile.AdvLabel
    Friend WithEvents mnuInsertSMS As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSendSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListShowAll As System.Windows.Forms.MenuItem
    Friend WithEvents lblSentCaption As jalderen.controls.mobile.AdvLabel
    Friend WithEvents lblOutCaption As jalderen.controls.mobile.AdvLabel
    Friend WithEvents lblStatus As jalderen.controls.mobile.AdvLabel
    Friend WithEvents ALImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents advContact As Resco.Controls.AdvancedList
    Friend WithEvents cmnuContacts As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuInsertPhone As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCloseContacts As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRegister As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShowCredits As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
#End Region

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Dim RowTemplate7 As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate
        Dim RowTemplate8 As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate
        Dim TextCell15 As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Dim TextCell16 As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Dim TextCell17 As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Dim RowTemplate9 As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate
        Dim TextCell20 As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Dim TextCell21 As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Dim TextCell22 As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Dim TextCell23 As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Dim RowTemplate10 As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate
        Dim LinkCell1 As Resco.Controls.LinkCell = New Resco.Controls.LinkCell
        Dim LinkCell2 As Resco.Controls.LinkCell = New Resco.Controls.LinkCell
        Dim ImageCell3 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell
        Dim ImageCell4 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell
        Dim RowTemplate11 As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate
        Dim ImageCell5 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell
        Dim TextCell24 As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Dim TextCell25 As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Dim RowTemplate12 As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate
        Dim TextCell26 As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Dim ImageCell6 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell
        Dim TextCell27 As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Dim TextCell28 As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Dim RowTemplate13 As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate
        Dim ImageCell7 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell
        Dim TextCell29 As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Dim TextCell30 As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Me.ALImageList1 = New System.Windows.Forms.ImageList
        Me.ALImageList2 = New System.Windows.Forms.ImageList
        Me.ImageList1 = New System.Windows.Forms.ImageList
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuSMS = New System.Windows.Forms.MenuItem
        Me.mnuInsertSMS = New System.Windows.Forms.MenuItem
        Me.mnuSendSeparator = New System.Windows.Forms.MenuItem
        Me.mnuSendNow = New System.Windows.Forms.MenuItem
        Me.mnuShowCredits = New System.Windows.Forms.MenuItem
        Me.mnuViewSeparator = New System.Windows.Forms.MenuItem
        Me.mnuShowAll = New System.Windows.Forms.MenuItem
        Me.mnuShowOutbox = New System.Windows.Forms.MenuItem
        Me.mnuShowSent = New System.Windows.Forms.MenuItem
        Me.mnuDeleteSeparator = New System.Windows.Forms.MenuItem
        Me.mnuDeleteSMS = New System.Windows.Forms.MenuItem
        Me.mnuDeleteAll = New System.Windows.Forms.MenuItem
        Me.mnuOptionsSeparator = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.mnuInfo = New System.Windows.Forms.MenuItem
        Me.mnuRegister = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.SmartPanel1 = New Lorranex.SmartPanel
        Me.advContact = New Resco.Controls.AdvancedList
        Me.cmnuContacts = New System.Windows.Forms.ContextMenu
        Me.mnuInsertPhone = New System.Windows.Forms.MenuItem
        Me.mnuCloseContacts = New System.Windows.Forms.MenuItem
        Me.lblOutCaption = New jalderen.controls.mobile.AdvLabel
        Me.lblSentCaption = New jalderen.controls.mobile.AdvLabel
        Me.lblOut = New jalderen.controls.mobile.AdvLabel
        Me.lblSent = New jalderen.controls.mobile.AdvLabel
        Me.lblCounter = New jalderen.controls.mobile.AdvLabel
        Me.cmdSentBox = New ColorButtonControl.ColorButton
        Me.cmdOutBox = New ColorButtonControl.ColorButton
        Me.cmdTo = New ColorButtonControl.ColorButton
        Me.cmdSMS = New ColorButtonControl.ColorButton
        Me.pnlNetOneStatus = New System.Windows.Forms.Panel
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.txtSMS = New System.Windows.Forms.TextBox
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.AdvancedList1 = New Resco.Controls.AdvancedList
        Me.cmnuList = New System.Windows.Forms.ContextMenu
        Me.mnuSendAgain = New System.Windows.Forms.MenuItem
        Me.mnuListViewSeparator = New System.Windows.Forms.MenuItem
        Me.mnuListShowAll = New System.Windows.Forms.MenuItem
        Me.mnuListShowOutbox = New System.Windows.Forms.MenuItem
        Me.mnuListShowSent = New System.Windows.Forms.MenuItem
        Me.mnuListDeleteSeparator = New System.Windows.Forms.MenuItem
        Me.mnuListDeleteSMS = New System.Windows.Forms.MenuItem
        Me.tmrAutosend = New System.Windows.Forms.Timer
        Me.lblStatus = New jalderen.controls.mobile.AdvLabel
        Me.ALImageList1.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ALImageList1.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ALImageList1.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ALImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ALImageList2.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ALImageList2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Image))
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.MainMenu1.MenuItems.Add(Me.mnuFile)
        Me.MainMenu1.MenuItems.Add(Me.mnuSMS)
        Me.MainMenu1.MenuItems.Add(Me.mnuInfo)
        Me.mnuFile.MenuItems.Add(Me.mnuExit)
        Me.mnuFile.Text = "Datei"
        Me.mnuExit.Text = "Exit"
        Me.mnuSMS.MenuItems.Add(Me.mnuInsertSMS)
        Me.mnuSMS.MenuItems.Add(Me.mnuSendSeparator)
        Me.mnuSMS.MenuItems.Add(Me.mnuSendNow)
        Me.mnuSMS.MenuItems.Add(Me.mnuShowCredits)
        Me.mnuSMS.MenuItems.Add(Me.mnuViewSeparator)
        Me.mnuSMS.MenuItems.Add(Me.mnuShowAll)
        Me.mnuSMS.MenuItems.Add(Me.mnuShowOutbox)
        Me.mnuSMS.MenuItems.Add(Me.mnuShowSent)
        Me.mnuSMS.MenuItems.Add(Me.mnuDeleteSeparator)
        Me.mnuSMS.MenuItems.Add(Me.mnuDeleteSMS)
        Me.mnuSMS.MenuItems.Add(Me.mnuDeleteAll)
        Me.mnuSMS.MenuItems.Add(Me.mnuOptionsSeparator)
        Me.mnuSMS.MenuItems.Add(Me.mnuOptions)
        Me.mnuSMS.Text = "SMS"
        Me.mnuInsertSMS.Text = "SMS einfügen"
        Me.mnuSendSeparator.Text = "-"
        Me.mnuSendNow.Text = "Jetzt senden"
        Me.mnuShowCredits.Text = "SMS Guthaben"
        Me.mnuViewSeparator.Text = "-"
        Me.mnuShowAll.Text = "Alle anzeigen"
        Me.mnuShowOutbox.Text = "Zeige Outbox"
        Me.mnuShowSent.Text = "Zeige gesendete"
        Me.mnuDeleteSeparator.Text = "-"
        Me.mnuDeleteSMS.Text = "Löschen"
        Me.mnuDeleteAll.Text = "Alle aus Liste löschen"
        Me.mnuOptionsSeparator.Text = "-"
        Me.mnuOptions.Text = "Optionen..."
        Me.mnuInfo.MenuItems.Add(Me.mnuRegister)
        Me.mnuInfo.MenuItems.Add(Me.mnuAbout)
        Me.mnuInfo.MenuItems.Add(Me.mnuHelp)
        Me.mnuInfo.Text = "Info"
        Me.mnuRegister.Text = "Registrieren..."
        Me.mnuAbout.Text = "Info..."
        Me.mnuHelp.Text = "Hilfe..."
        Me.SmartPanel1.BackColor = System.Drawing.Color.White
        Me.SmartPanel1.BodyBackgroudGradient = Lorranex.ModoDegrade.VerticalToDown
        Me.SmartPanel1.BodyBackgroundColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.SmartPanel1.BodyBackgroundColor2 = System.Drawing.Color.White
        Me.SmartPanel1.BodyBorderColor = System.Drawing.Color.White
        Me.SmartPanel1.BodyMaxBackgroundGradient = 0.4
        Me.SmartPanel1.Controls.Add(Me.advContact)
        Me.SmartPanel1.Controls.Add(Me.lblOutCaption)
        Me.SmartPanel1.Controls.Add(Me.lblSentCaption)
        Me.SmartPanel1.Controls.Add(Me.lblOut)
        Me.SmartPanel1.Controls.Add(Me.lblSent)
        Me.SmartPanel1.Controls.Add(Me.lblCounter)
        Me.SmartPanel1.Controls.Add(Me.cmdSentBox)
        Me.SmartPanel1.Controls.Add(Me.cmdOutBox)
        Me.SmartPanel1.Controls.Add(Me.cmdTo)
        Me.SmartPanel1.Controls.Add(Me.cmdSMS)
        Me.SmartPanel1.Controls.Add(Me.pnlNetOneStatus)
        Me.SmartPanel1.Controls.Add(Me.txtTo)
        Me.SmartPanel1.Controls.Add(Me.txtSMS)
        Me.SmartPanel1.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
        Me.SmartPanel1.SetBodyBackgroundColor2 = False
        Me.SmartPanel1.SetShadow = True
        Me.SmartPanel1.SetTitleBackgroundColor2 = False
        Me.SmartPanel1.SetTitleBackgroundGradient = Lorranex.ModoDegrade.VerticalToDown
        Me.SmartPanel1.SetTitleHeigthArea = 30
        Me.SmartPanel1.ShadowColor = System.Drawing.Color.SkyBlue
        Me.SmartPanel1.Size = New System.Drawing.Size(248, 136)
        Me.SmartPanel1.TitleBackgroundColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.SmartPanel1.TitleBackgroundColor2 = System.Drawing.Color.White
        Me.SmartPanel1.TitleBorderColor = System.Drawing.Color.White
        Me.SmartPanel1.TitleIndent = 5
        Me.SmartPanel1.TitleMaxBackgroundGradient = 1
        Me.SmartPanel1.TitleText = "SMS senden"
        Me.SmartPanel1.TituloForeColor = System.Drawing.Color.Black
        Me.advContact.BackColor = System.Drawing.Color.White
        Me.advContact.ContextMenu = Me.cmnuContacts
        Me.advContact.DbConnector.SelectedTemplateIndex = 2
        Me.advContact.DbConnector.TemplateIndex = 1
        Me.advContact.Location = New System.Drawing.Point(220, 56)
        Me.advContact.SelectedTemplateIndex = 2
        Me.advContact.SelectionMode = Resco.Controls.SelectionMode.Extended
        Me.advContact.Size = New System.Drawing.Size(18, 74)
        Me.advContact.TemplateIndex = 1
        RowTemplate7.Name = Nothing
        TextCell15.Bounds = New System.Drawing.Rectangle(0, 0, 138, 16)
        TextCell15.CellSource.ColumnIndex = 0
        TextCell15.Name = Nothing
        TextCell16.Bounds = New System.Drawing.Rectangle(142, 0, 93, 16)
        TextCell16.CellSource.ColumnIndex = 2
        TextCell16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        TextCell16.Name = Nothing
        TextCell17.Bounds = New System.Drawing.Rectangle(137, 0, 3, 16)
        TextCell17.CellSource.ColumnIndex = 1
        TextCell17.Name = Nothing
        RowTemplate8.CellTemplates.Add(TextCell15)
        RowTemplate8.CellTemplates.Add(TextCell16)
        RowTemplate8.CellTemplates.Add(TextCell17)
        RowTemplate8.Name = Nothing
        RowTemplate9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        TextCell20.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        TextCell20.Bounds = New System.Drawing.Rectangle(0, 0, 142, 16)
        TextCell20.CellSource.ColumnIndex = 0
        TextCell20.Name = Nothing
        TextCell21.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        TextCell21.Bounds = New System.Drawing.Rectangle(142, 0, 94, 16)
        TextCell21.CellSource.ColumnIndex = 2
        TextCell21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        TextCell21.Name = Nothing
        TextCell22.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        TextCell22.Bounds = New System.Drawing.Rectangle(1, 16, 141, 16)
        TextCell22.CellSource.ColumnIndex = 1
        TextCell22.Name = Nothing
        TextCell23.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        TextCell23.Bounds = New System.Drawing.Rectangle(142, 16, -1, 16)
        TextCell23.CellSource.ColumnIndex = 3
        TextCell23.Name = Nothing
        RowTemplate9.CellTemplates.Add(TextCell20)
        RowTemplate9.CellTemplates.Add(TextCell21)
        RowTemplate9.CellTemplates.Add(TextCell22)
        RowTemplate9.CellTemplates.Add(TextCell23)
        RowTemplate9.Height = 33
        RowTemplate9.Name = Nothing
        Me.advContact.Templates.Add(RowTemplate7)
        Me.advContact.Templates.Add(RowTemplate8)
        Me.advContact.Templates.Add(RowTemplate9)
        Me.cmnuContacts.MenuItems.Add(Me.mnuInsertPhone)
        Me.cmnuContacts.MenuItems.Add(Me.mnuCloseContacts)
        Me.mnuInsertPhone.Text = "Einfügen"
        Me.mnuCloseContacts.Text = "Schliessen"
        Me.lblOutCaption.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblOutCaption.BorderColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblOutCaption.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblOutCaption.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblOutCaption.Location = New System.Drawing.Point(6, 60)
        Me.lblOutCaption.Size = New System.Drawing.Size(28, 16)
        Me.lblOutCaption.Text = "Out"
        Me.lblSentCaption.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblSentCaption.BorderColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblSentCaption.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblSentCaption.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSentCaption.Location = New System.Drawing.Point(6, 79)
        Me.lblSentCaption.Size = New System.Drawing.Size(24, 16)
        Me.lblSentCaption.Text = "Sent"
        Me.lblOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblOut.BorderColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblOut.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblOut.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblOut.Location = New System.Drawing.Point(29, 60)
        Me.lblOut.Size = New System.Drawing.Size(22, 16)
        Me.lblOut.Text = "0"
        Me.lblOut.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblSent.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblSent.BorderColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblSent.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblSent.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSent.ForeColor = System.Drawing.Color.Red
        Me.lblSent.Location = New System.Drawing.Point(32, 80)
        Me.lblSent.Size = New System.Drawing.Size(19, 16)
        Me.lblSent.Text = "0"
        Me.lblSent.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblCounter.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblCounter.BorderColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblCounter.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblCounter.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblCounter.Location = New System.Drawing.Point(210, 36)
        Me.lblCounter.Size = New System.Drawing.Size(24, 16)
        Me.lblCounter.Text = "0"
        Me.lblCounter.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.cmdSentBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.cmdSentBox.BackDownColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.cmdSentBox.ButtonShape = ColorButtonControl.Shape.Rectangle
        Me.cmdSentBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSentBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.cmdSentBox.ForeDownColor = System.Drawing.Color.Gray
        Me.cmdSentBox.Image = CType(resources.GetObject("cmdSentBox.Image"), System.Drawing.Bitmap)
        Me.cmdSentBox.ImageMargin = 0
        Me.cmdSentBox.ImageShift = False
        Me.cmdSentBox.ImageTransparency = True
        Me.cmdSentBox.Location = New System.Drawing.Point(50, 77)
        Me.cmdSentBox.Size = New System.Drawing.Size(14, 16)
        Me.cmdSentBox.TextGraphicSpace = 3
        Me.cmdSentBox.TextShift = False
        Me.cmdOutBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.cmdOutBox.BackDownColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.cmdOutBox.ButtonShape = ColorButtonControl.Shape.Rectangle
        Me.cmdOutBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        Me.cmdOutBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.cmdOutBox.ForeDownColor = System.Drawing.Color.Gray
        Me.cmdOutBox.Image = CType(resources.GetObject("cmdOutBox.Image"), System.Drawing.Bitmap)
        Me.cmdOutBox.ImageMargin = 0
        Me.cmdOutBox.ImageShift = False
        Me.cmdOutBox.ImageTransparency = True
        Me.cmdOutBox.Location = New System.Drawing.Point(50, 57)
        Me.cmdOutBox.Size = New System.Drawing.Size(14, 18)
        Me.cmdOutBox.TextGraphicSpace = 3
        Me.cmdOutBox.TextShift = False
        Me.cmdTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.cmdTo.BackDownColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.cmdTo.ButtonShape = ColorButtonControl.Shape.Rectangle
        Me.cmdTo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.cmdTo.ForeDownColor = System.Drawing.Color.Gray
        Me.cmdTo.Image = CType(resources.GetObject("cmdTo.Image"), System.Drawing.Bitmap)
        Me.cmdTo.ImageMargin = 0
        Me.cmdTo.ImageShift = True
        Me.cmdTo.ImageTransparency = True
        Me.cmdTo.Location = New System.Drawing.Point(49, 37)
        Me.cmdTo.Size = New System.Drawing.Size(17, 16)
        Me.cmdTo.TextGraphicSpace = 3
        Me.cmdTo.TextShift = False
        Me.cmdSMS.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.cmdSMS.BackDownColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.cmdSMS.ButtonShape = ColorButtonControl.Shape.Rectangle
        Me.cmdSMS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.cmdSMS.ForeDownColor = System.Drawing.Color.Gray
        Me.cmdSMS.Image = CType(resources.GetObject("cmdSMS.Image"), System.Drawing.Bitmap)
        Me.cmdSMS.ImageMargin = 0
        Me.cmdSMS.ImageShift = True
        Me.cmdSMS.ImageTransparency = True
        Me.cmdSMS.Location = New System.Drawing.Point(41, 106)
        Me.cmdSMS.Size = New System.Drawing.Size(26, 24)
        Me.cmdSMS.Text = "SMS"
        Me.cmdSMS.TextGraphicSpace = 3
        Me.cmdSMS.TextShift = False
        Me.pnlNetOneStatus.BackColor = System.Drawing.Color.Red
        Me.pnlNetOneStatus.Location = New System.Drawing.Point(224, 8)
        Me.pnlNetOneStatus.Size = New System.Drawing.Size(10, 10)
        Me.txtTo.Location = New System.Drawing.Point(69, 34)
        Me.txtTo.Size = New System.Drawing.Size(133, 20)
        Me.txtTo.Text = ""
        Me.txtSMS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSMS.Location = New System.Drawing.Point(69, 56)
        Me.txtSMS.MaxLength = 160
        Me.txtSMS.Multiline = True
        Me.txtSMS.Size = New System.Drawing.Size(169, 74)
        Me.txtSMS.Text = ""
        Me.AdvancedList1.BackColor = System.Drawing.Color.White
        Me.AdvancedList1.Border = False
        Me.AdvancedList1.ContextMenu = Me.cmnuList
        Me.AdvancedList1.DbConnector.SelectedTemplateIndex = 2
        Me.AdvancedList1.DbConnector.TemplateIndex = 1
        Me.AdvancedList1.GridColor = System.Drawing.Color.DarkCyan
        Me.AdvancedList1.HeaderRow = New Resco.Controls.HeaderRow(0, New String() {""})
        Me.AdvancedList1.Location = New System.Drawing.Point(3, 138)
        Me.AdvancedList1.SelectedTemplateIndex = 2
        Me.AdvancedList1.SelectionMode = Resco.Controls.SelectionMode.Extended
        Me.AdvancedList1.ShowHeader = True
        Me.AdvancedList1.Size = New System.Drawing.Size(234, 114)
        Me.AdvancedList1.TemplateIndex = 1
        RowTemplate10.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        LinkCell1.Bounds = New System.Drawing.Rectangle(25, 0, 58, 17)
        LinkCell1.CellSource.ConstantData = "Datum"
        LinkCell1.Name = "HeaderDate"
        LinkCell2.Bounds = New System.Drawing.Rectangle(148, 0, 82, 17)
        LinkCell2.CellSource.ConstantData = "Handy"
        LinkCell2.Name = "HeaderHandy"
        ImageCell3.Bounds = New System.Drawing.Rectangle(81, 0, 16, 17)
        ImageCell3.CellSource.ConstantData = "4"
        ImageCell3.ImageIndex = 4
        ImageCell3.ImageList = Me.ALImageList1
        ImageCell3.Name = Nothing
        ImageCell4.Bounds = New System.Drawing.Rectangle(223, 1, 16, 16)
        ImageCell4.ImageList = Nothing
        ImageCell4.Name = Nothing
        RowTemplate10.CellTemplates.Add(LinkCell1)
        RowTemplate10.CellTemplates.Add(LinkCell2)
        RowTemplate10.CellTemplates.Add(ImageCell3)
        RowTemplate10.CellTemplates.Add(ImageCell4)
        RowTemplate10.Height = 17
        RowTemplate10.Name = "Header"
        ImageCell5.AutoTransparent = True
        ImageCell5.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        ImageCell5.Bounds = New System.Drawing.Rectangle(0, 0, 18, 18)
        ImageCell5.CellSource.ColumnName = "Flag"
        ImageCell5.ImageList = Me.ALImageList1
        ImageCell5.Name = Nothing
        TextCell24.Bounds = New System.Drawing.Rectangle(25, 0, 125, 18)
        TextCell24.CellSource.ColumnName = "SMSDate"
        TextCell24.ForeColor = System.Drawing.Color.Blue
        TextCell24.Name = Nothing
        TextCell25.Bounds = New System.Drawing.Rectangle(148, 0, 93, 18)
        TextCell25.CellSource.ColumnName = "SMSTo"
        TextCell25.ForeColor = System.Drawing.Color.Blue
        TextCell25.Name = Nothing
        RowTemplate11.CellTemplates.Add(ImageCell5)
        RowTemplate11.CellTemplates.Add(TextCell24)
        RowTemplate11.CellTemplates.Add(TextCell25)
        RowTemplate11.Height = 18
        RowTemplate11.Name = Nothing
        TextCell26.BackColor = System.Drawing.Color.GreenYellow
        TextCell26.Bounds = New System.Drawing.Rectangle(18, 19, 222, 50)
        TextCell26.CellSource.ColumnName = "SMSText"
        TextCell26.Name = "SMSText"
        ImageCell6.AutoTransparent = True
        ImageCell6.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        ImageCell6.Bounds = New System.Drawing.Rectangle(0, 0, 18, 18)
        ImageCell6.CellSource.ColumnName = "Flag"
        ImageCell6.ImageList = Me.ALImageList1
        ImageCell6.Name = Nothing
        TextCell27.Bounds = New System.Drawing.Rectangle(25, 0, 125, 18)
        TextCell27.CellSource.ColumnName = "SMSDate"
        TextCell27.ForeColor = System.Drawing.Color.Blue
        TextCell27.Name = Nothing
        TextCell28.Bounds = New System.Drawing.Rectangle(148, 0, 84, 18)
        TextCell28.CellSource.ColumnName = "SMSTo"
        TextCell28.ForeColor = System.Drawing.Color.Blue
        TextCell28.Name = Nothing
        RowTemplate12.CellTemplates.Add(TextCell26)
        RowTemplate12.CellTemplates.Add(ImageCell6)
        RowTemplate12.CellTemplates.Add(TextCell27)
        RowTemplate12.CellTemplates.Add(TextCell28)
        RowTemplate12.Height = 69
        RowTemplate12.Name = Nothing
        RowTemplate13.BackColor = System.Drawing.SystemColors.InactiveCaption
        ImageCell7.AutoTransparent = True
        ImageCell7.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        ImageCell7.Bounds = New System.Drawing.Rectangle(0, 0, 18, 18)
        ImageCell7.CellSource.ColumnName = "Flag"
        ImageCell7.ImageList = Me.ALImageList1
        ImageCell7.Name = Nothing
        TextCell29.Bounds = New System.Drawing.Rectangle(25, 0, 106, 18)
        TextCell29.CellSource.ColumnName = "SMSDate"
        TextCell29.ForeColor = System.Drawing.Color.Blue
        TextCell29.Name = Nothing
        TextCell30.Bounds = New System.Drawing.Rectangle(128, 0, 106, 18)
        TextCell30.CellSource.ColumnName = "SMSTo"
        TextCell30.ForeColor = System.Drawing.Color.Blue
        TextCell30.Name = Nothing
        RowTemplate13.CellTemplates.Add(ImageCell7)
        RowTemplate13.CellTemplates.Add(TextCell29)
        RowTemplate13.CellTemplates.Add(TextCell30)
        RowTemplate13.Height = 18
        RowTemplate13.Name = Nothing
        Me.AdvancedList1.Templates.Add(RowTemplate10)
        Me.AdvancedList1.Templates.Add(RowTemplate11)
        Me.AdvancedList1.Templates.Add(RowTemplate12)
        Me.AdvancedList1.Templates.Add(RowTemplate13)
        Me.cmnuList.MenuItems.Add(Me.mnuSendAgain)
        Me.cmnuList.MenuItems.Add(Me.mnuListViewSeparator)
        Me.cmnuList.MenuItems.Add(Me.mnuListShowAll)
        Me.cmnuList.MenuItems.Add(Me.mnuListShowOutbox)
        Me.cmnuList.MenuItems.Add(Me.mnuListShowSent)
        Me.cmnuList.MenuItems.Add(Me.mnuListDeleteSeparator)
        Me.cmnuList.MenuItems.Add(Me.mnuListDeleteSMS)
        Me.mnuSendAgain.Text = "Wiedervorlage"
        Me.mnuListViewSeparator.Text = "-"
        Me.mnuListShowAll.Text = "Alle anzeigen"
        Me.mnuListShowOutbox.Text = "Zeige Outbox"
        Me.mnuListShowSent.Text = "Zeige gesendete"
        Me.mnuListDeleteSeparator.Text = "-"
        Me.mnuListDeleteSMS.Text = "Löschen"
        Me.tmrAutosend.Interval = 60000
        Me.lblStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblStatus.BorderColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblStatus.Location = New System.Drawing.Point(2, 255)
        Me.lblStatus.Size = New System.Drawing.Size(235, 12)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(240, 269)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.AdvancedList1)
        Me.Controls.Add(Me.SmartPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "CM Pocket SMS"

    End Sub

End Class
