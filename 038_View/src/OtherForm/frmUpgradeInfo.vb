' On load, shows upgrade notes from Share.getUpgradeInfo in the text box.
Imports Common.Fun

Namespace OtherForm
Class frmUpgradeInfo

  Private Sub frmUpgradeInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    Me.txt1.Text = Share.getUpgradeInfo
  End Sub
End Class
End Namespace
