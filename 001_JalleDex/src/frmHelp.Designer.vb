Option Strict On


Partial Class frmHelp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents WebBrowser1 As OpenNETCF.Windows.Forms.WebBrowser
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.WebBrowser1 = New OpenNETCF.Windows.Forms.WebBrowser
        '
        'WebBrowser1
        '
        Me.WebBrowser1.EnableContextMenu = True
        Me.WebBrowser1.Size = New System.Drawing.Size(240, 272)
        Me.WebBrowser1.Text = "WebBrowser1"
        Me.WebBrowser1.Url = Nothing
        '
        'frmHelp
        '
        Me.Controls.Add(Me.WebBrowser1)
        Me.Text = "Hilfe"

    End Sub

End Class
