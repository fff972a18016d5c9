Public Class frmSplash

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ' The splash's moment starts when it is shown.
    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tmrClose.Enabled = True
    End Sub

    ' The splash closes itself after a short moment, so that loading goes on.
    Private Sub tmrClose_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrClose.Tick
        tmrClose.Enabled = False
        Me.Close()
    End Sub

End Class
