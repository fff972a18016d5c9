Option Strict On
Imports JalleDex.modGeneral


Public Class frmHelp

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub frmHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = gSettings.resMan.GetString("lit_Help", gSettings.selectedCulture)

        Dim sFilename As String = "file://" & gSettings.sgAppPath & "\help_" & gSettings.selectedCulture.TwoLetterISOLanguageName & ".html"
        Me.WebBrowser1.Navigate(sFilename)

    End Sub

End Class
