' Lets the user choose the default receivable and payable accounts from the account archive and
' writes them back into YSKeMu and YFKeMu. On load, each current code is looked up and shown only
' if it is found and A06_bEnd is true. OK requires both boxes to have a value before it writes and
' closes.
Imports Variable
Imports Variable.Logic
Imports Model.Base
Imports BLL.Base
Imports Common

Friend Class KeMuSetting
    Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        ChooseForm.Base.GradeBase.addHandlers(txtYSKeMu, ChooseForm.ShowWay.Name, Model.Constant.GradeBaseType.A05_科目档案, False)
        ChooseForm.Base.GradeBase.addHandlers(txtYFKeMu, ChooseForm.ShowWay.Name, Model.Constant.GradeBaseType.A05_科目档案, False)
    End Sub
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)

        MyBase.OnClosed(e)
        ' Tag is passed to CloseTabByMsg after the base close handling has run.
        CloseTabByMsg(Me.Tag)
    End Sub

    Private Sub ShowData()
        Dim _YSKeMuCode As String = YSKeMu.KeMuCode ' 默认应收科目
        Dim _YFKeMuCode As String = YFKeMu.KeMuCode ' 默认应付科目

        Dim oBLL As New BLL.Base.GradeBase()
        Dim oInfo As Model.Base.GradeBase.Info

        '初始应收科目
        oInfo = oBLL.getInfoCollection(Model.Constant.GradeBaseType.A05_科目档案).byCode(_YSKeMuCode)
        ' If a code is missing from the archive or its A06_bEnd is false, the box stays empty, so
        ' OK will require a new choice.
        If IsNothing(oInfo) = False AndAlso oInfo.A06_bEnd = True Then
            txtYSKeMu.Text = oInfo.A04_cName
            txtYSKeMu.Value = oInfo.A03_cCode
        End If

        '初始应付科目
        oInfo = oBLL.getInfoCollection(Model.Constant.GradeBaseType.A05_科目档案).byCode(_YFKeMuCode)
        If IsNothing(oInfo) = False AndAlso oInfo.A06_bEnd = True Then
            txtYFKeMu.Text = oInfo.A04_cName
            txtYFKeMu.Value = oInfo.A03_cCode
        End If

    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtYSKeMu.Value = "" Then
            myMsg("[" + txtYSKeMu.Caption + "]必填", "提示")
            Exit Sub
        End If

        If txtYFKeMu.Value = "" Then
            myMsg("[" + txtYFKeMu.Caption + "]必填", "提示")
            Exit Sub
        End If


        ' An exception while assigning shows its message and keeps the form open; if the
        ' receivable assignment throws, the payable code is not written.
        Try
            YSKeMu.KeMuCode = txtYSKeMu.Value
            YFKeMu.KeMuCode = txtYFKeMu.Value
            Me.Close()
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try

    End Sub

    Private Sub frmQuery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ShowData()
    End Sub
End Class
