Partial Class frmRegister
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    Private Sub InitializeComponent()
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        '
        'lblCode
        '
        Me.lblCode.Location = New System.Drawing.Point(8, 16)
        Me.lblCode.Size = New System.Drawing.Size(224, 20)
        Me.lblCode.Text = "Registrierungscode:"
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(8, 40)
        Me.txtCode.Size = New System.Drawing.Size(224, 20)
        Me.txtCode.Text = ""
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(8, 72)
        Me.cmdOK.Size = New System.Drawing.Size(104, 24)
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(128, 72)
        Me.cmdCancel.Size = New System.Drawing.Size(104, 24)
        Me.cmdCancel.Text = "Abbrechen"
        '
        'frmRegister
        '
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(240, 110)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Text = "Registrieren"

    End Sub

End Class
