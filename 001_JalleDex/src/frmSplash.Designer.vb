Partial Class frmSplash
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents tmrClose As System.Windows.Forms.Timer

    'NOTE: The following procedure is required by the Windows Form Designer
    Private Sub InitializeComponent()
        Me.lblTitle = New System.Windows.Forms.Label
        Me.tmrClose = New System.Windows.Forms.Timer
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Location = New System.Drawing.Point(0, 100)
        Me.lblTitle.Size = New System.Drawing.Size(240, 30)
        Me.lblTitle.Text = "CM Pocket SMS"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tmrClose
        '
        Me.tmrClose.Interval = 1000
        '
        'frmSplash
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(240, 269)
        Me.Controls.Add(Me.lblTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen

    End Sub

End Class
