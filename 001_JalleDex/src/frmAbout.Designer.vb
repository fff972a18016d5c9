Option Strict On


Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents SmartPanel1 As Lorranex.SmartPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
        Me.SmartPanel1 = New Lorranex.SmartPanel
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SmartPanel1.BackColor = System.Drawing.Color.White
        Me.SmartPanel1.BodyBackgroudGradient = Lorranex.ModoDegrade.none
        Me.SmartPanel1.BodyBackgroundColor = System.Drawing.Color.White
        Me.SmartPanel1.BodyBackgroundColor2 = System.Drawing.Color.White
        Me.SmartPanel1.BodyBorderColor = System.Drawing.Color.White
        Me.SmartPanel1.BodyMaxBackgroundGradient = 1
        Me.SmartPanel1.Controls.Add(Me.Button1)
        Me.SmartPanel1.Controls.Add(Me.Label3)
        Me.SmartPanel1.Controls.Add(Me.PictureBox1)
        Me.SmartPanel1.Controls.Add(Me.Label2)
        Me.SmartPanel1.Controls.Add(Me.Label1)
        Me.SmartPanel1.FontTitle = New System.Drawing.Font("Microsoft Sans Serif", 12, System.Drawing.FontStyle.Regular)
        Me.SmartPanel1.Location = New System.Drawing.Point(0, 3)
        Me.SmartPanel1.SetBodyBackgroundColor2 = False
        Me.SmartPanel1.SetShadow = True
        Me.SmartPanel1.SetTitleBackgroundColor2 = False
        Me.SmartPanel1.SetTitleBackgroundGradient = Lorranex.ModoDegrade.VerticalBump
        Me.SmartPanel1.SetTitleHeigthArea = 100
        Me.SmartPanel1.ShadowColor = System.Drawing.Color.Black
        Me.SmartPanel1.Size = New System.Drawing.Size(240, 264)
        Me.SmartPanel1.TitleBackgroundColor = System.Drawing.Color.Red
        Me.SmartPanel1.TitleBackgroundColor2 = System.Drawing.Color.White
        Me.SmartPanel1.TitleBorderColor = System.Drawing.Color.White
        Me.SmartPanel1.TitleIndent = 25
        Me.SmartPanel1.TitleMaxBackgroundGradient = 1
        Me.SmartPanel1.TitleText = "Brightpeak Software Ltd liab."
        Me.SmartPanel1.TituloForeColor = System.Drawing.Color.Yellow
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(72, 240)
        Me.Button1.Size = New System.Drawing.Size(80, 16)
        Me.Button1.Text = "OK"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 214)
        Me.Label3.Size = New System.Drawing.Size(208, 20)
        Me.Label3.Text = "http://www.brightpeak.example"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(48, 104)
        Me.PictureBox1.Size = New System.Drawing.Size(144, 32)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(56, 145)
        Me.Label2.Size = New System.Drawing.Size(128, 20)
        Me.Label2.Text = "Version 1.03"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 188)
        Me.Label1.Size = New System.Drawing.Size(192, 20)
        Me.Label1.Text = "(c) Brightpeak Software Ltd liab."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmAbout
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.ControlBox = False
        Me.Controls.Add(Me.SmartPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False

    End Sub

End Class
