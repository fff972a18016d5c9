Imports Resco.Controls

Public Class frmOptions

    Private oSettings As CSettings
    Private iOperator As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        oSettings = New CSettings(False, DetailView1)
        ' Sort and view are saved with the options, so they are read first.
        oSettings.LoadGlobalSettings()
        oSettings.LoadSettings()
        iOperator = CType(DetailView1.Items("Operator"), ItemComboBox).SelectedIndex
        oSettings.LoadOperatorSettingsFromId(iOperator)
    End Sub

    ''' <summary>
    ''' Each operator keeps its own user, password, code and origin: the values typed for the
    ''' previous operator are kept, and those of the chosen one show.
    ''' </summary>
    Private Sub DetailView1_ItemChanged(ByVal sender As Object, ByVal e As ItemEventArgs) Handles DetailView1.ItemChanged
        If e.Item.Name = "Operator" Then
            oSettings.SaveOperatorSettingsFromId(iOperator)
            iOperator = CType(e.Item, ItemComboBox).SelectedIndex
            oSettings.LoadOperatorSettingsFromId(iOperator)
        End If
    End Sub

    Private Sub frmOptions_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        oSettings.SaveSettings()
        gSettings.LoadGlobalSettings()
    End Sub

End Class
