Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents DetailView1 As Resco.Controls.DetailView

    'NOTE: The following procedure is required by the Windows Form Designer
    Private Sub InitializeComponent()
        Me.DetailView1 = New Resco.Controls.DetailView
        Dim itemOperator As Resco.Controls.ItemComboBox = New Resco.Controls.ItemComboBox
        Dim itemOPUserId As Resco.Controls.ItemTextBox = New Resco.Controls.ItemTextBox
        Dim itemOPPassword As Resco.Controls.ItemTextBox = New Resco.Controls.ItemTextBox
        Dim itemOPCode As Resco.Controls.ItemTextBox = New Resco.Controls.ItemTextBox
        Dim itemOrigin As Resco.Controls.ItemTextBox = New Resco.Controls.ItemTextBox
        Dim itemSendsofort As Resco.Controls.ItemCheckBox = New Resco.Controls.ItemCheckBox
        Dim itemAutosend As Resco.Controls.ItemNumeric = New Resco.Controls.ItemNumeric
        Dim itemSendPrio As Resco.Controls.ItemComboBox = New Resco.Controls.ItemComboBox
        Dim itemComport As Resco.Controls.ItemComboBox = New Resco.Controls.ItemComboBox
        Dim itemBaud As Resco.Controls.ItemComboBox = New Resco.Controls.ItemComboBox
        Dim itemInfrarot As Resco.Controls.ItemCheckBox = New Resco.Controls.ItemCheckBox
        Dim itemDTR As Resco.Controls.ItemCheckBox = New Resco.Controls.ItemCheckBox
        Dim itemRTS As Resco.Controls.ItemCheckBox = New Resco.Controls.ItemCheckBox
        Dim itemCOMTimeout As Resco.Controls.ItemNumeric = New Resco.Controls.ItemNumeric
        Dim itemWait As Resco.Controls.ItemNumeric = New Resco.Controls.ItemNumeric
        '
        'DetailView1: the items that CSettings reads and writes
        '
        Me.DetailView1.Dock = System.Windows.Forms.DockStyle.Fill
        itemOperator.Name = "Operator"
        itemOperator.Label = "Operator"
        itemOperator.Items.Add("CMSendSMS")
        itemOperator.Items.Add("ASPSMS")
        itemOperator.Items.Add("Clickatell")
        itemOperator.Items.Add("ZenneTix")
        Me.DetailView1.Items.Add(itemOperator)
        itemOPUserId.Name = "OPUserId"
        itemOPUserId.Label = "Benutzer"
        Me.DetailView1.Items.Add(itemOPUserId)
        itemOPPassword.Name = "OPPassword"
        itemOPPassword.Label = "Passwort"
        Me.DetailView1.Items.Add(itemOPPassword)
        itemOPCode.Name = "OPCode"
        itemOPCode.Label = "Code (api_id)"
        Me.DetailView1.Items.Add(itemOPCode)
        itemOrigin.Name = "Origin"
        itemOrigin.Label = "Absender"
        Me.DetailView1.Items.Add(itemOrigin)
        itemSendsofort.Name = "Sendsofort"
        itemSendsofort.Label = "Sofort senden"
        Me.DetailView1.Items.Add(itemSendsofort)
        itemAutosend.Name = "Autosend"
        itemAutosend.Label = "Autosend (Min.)"
        Me.DetailView1.Items.Add(itemAutosend)
        itemSendPrio.Name = "SendPrio"
        itemSendPrio.Label = "Priorität"
        itemSendPrio.Items.Add("Niedrig")
        itemSendPrio.Items.Add("Normal")
        itemSendPrio.Items.Add("Hoch")
        Me.DetailView1.Items.Add(itemSendPrio)
        itemComport.Name = "Comport"
        itemComport.Label = "Port"
        itemComport.Items.Add("COM3")
        itemComport.Items.Add("COM2")
        itemComport.Items.Add("COM1")
        itemComport.Items.Add("COM4")
        itemComport.Items.Add("COM5")
        Me.DetailView1.Items.Add(itemComport)
        itemBaud.Name = "Baud"
        itemBaud.Label = "Baud"
        itemBaud.Items.Add("4800")
        itemBaud.Items.Add("9600")
        itemBaud.Items.Add("19200")
        itemBaud.Items.Add("38400")
        itemBaud.Items.Add("57600")
        itemBaud.Items.Add("115200")
        Me.DetailView1.Items.Add(itemBaud)
        itemInfrarot.Name = "Infrarot"
        itemInfrarot.Label = "Infrarot"
        Me.DetailView1.Items.Add(itemInfrarot)
        itemDTR.Name = "DTR"
        itemDTR.Label = "DTR"
        Me.DetailView1.Items.Add(itemDTR)
        itemRTS.Name = "RTS"
        itemRTS.Label = "RTS"
        Me.DetailView1.Items.Add(itemRTS)
        itemCOMTimeout.Name = "COMTimeout"
        itemCOMTimeout.Label = "COM Timeout (ms)"
        Me.DetailView1.Items.Add(itemCOMTimeout)
        itemWait.Name = "Wait"
        itemWait.Label = "Warten (ms)"
        Me.DetailView1.Items.Add(itemWait)
        '
        'frmOptions
        '
        Me.ClientSize = New System.Drawing.Size(240, 269)
        Me.Controls.Add(Me.DetailView1)
        Me.Text = "Optionen"

    End Sub

End Class
