Public Class frmRegister

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' A code that CheckSerial accepts is stored encrypted as SMSP\RegCo; frmMain_Load reads it at
    ''' the next start. Another code is refused and nothing is stored.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If CheckSerial(txtCode.Text) Then
            gRegistry.SetValue("SMSP", "RegCo", fcnEncrypt(txtCode.Text))
            MsgBox(gSettings.resMan.GetString("msg_RegOK", gSettings.selectedCulture))
            Me.Close()
        Else
            MsgBox(gSettings.resMan.GetString("msg_RegWrong", gSettings.selectedCulture))
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
