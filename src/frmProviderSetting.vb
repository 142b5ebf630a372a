' Dialog that edits the shared ProviderInfo. Load copies its four values into text boxes. OK
' writes them back and closes, and Cancel closes without writing.
Option Strict Off
Option Explicit On
Public Class frmProviderSetting
    Private provInfo As ProviderInfo

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        provInfo.provName = txtProvName.Text
        provInfo.provID = txtProvID.Text
        provInfo.provMachine = txtProvMachine.Text
        provInfo.provParam = txtProvOption.Text
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmProviderSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' btnOK_Click relies on provInfo, which is set here because Load runs before any click.
        provInfo = ProviderInfo.GetInstance
        txtProvName.Text = provInfo.provName
        txtProvID.Text = provInfo.provID
        txtProvMachine.Text = provInfo.provMachine
        txtProvOption.Text = provInfo.provParam
    End Sub
End Class
