''' <summary>
''' Subclass of Global.Choose.Choose that links the base dialog's settings events to stored form and
''' grid settings. These settings are keyed by cFrmId and the fixed grid id "dg1". It also re-raises
''' the base BaseClick as the shared DoBaseClick event, carrying BaseId. The two-argument
''' constructor passes True to the base constructor only when BaseId is non-empty. The one-argument
''' constructor calls the parameterless base and leaves BaseId as Nothing. Because DoBaseClick is
''' Shared, its subscribers receive clicks from every instance.
''' </summary>
Public Class Choose
    Inherits Global.Choose.Choose


    Private cFrmId As String
    Private BaseId As String
    Private cDataGridId As String

    Public Shared Event DoBaseClick(ByVal BaseId As String)

    Public Sub New(ByVal cFrmId As String)
        MyBase.New()
        cDataGridId = "dg1"
        Me.cFrmId = cFrmId
    End Sub

    Public Sub New(ByVal cFrmId As String, ByVal BaseId As String)
        MyBase.New(IIf(BaseId = "", False, True))
        cDataGridId = "dg1"
        Me.cFrmId = cFrmId
        Me.BaseId = BaseId
    End Sub

    Private Sub Choose_BaseClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.BaseClick
        RaiseEvent DoBaseClick(BaseId)
    End Sub

    Private Sub Choose_SaveDataGridViewSetting(ByVal dg As System.Windows.Forms.DataGridView) Handles MyBase.SaveDataGridViewSetting
        DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(cFrmId, cDataGridId, dg)
    End Sub

    Private Sub Choose_SaveFormSetting(ByVal frm As System.Windows.Forms.Form) Handles MyBase.SaveFormSetting
        FormSetting.FormSetting.Create.SaveFormSetting(cFrmId, frm)
    End Sub

    Private Sub Choose_SettingDataGridView(ByVal dg As System.Windows.Forms.DataGridView) Handles MyBase.SettingDataGridView
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(cFrmId, cDataGridId, dg)
    End Sub

    Private Sub Choose_SettingForm(ByVal frm As System.Windows.Forms.Form) Handles MyBase.SettingForm
        FormSetting.FormSetting.Create.SettingForm(cFrmId, frm)
    End Sub

End Class
