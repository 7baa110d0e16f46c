' Edits the alias, show and check-value settings for a fixed list of custom-define ids in a bound
' grid. On load, the grid columns are bound to SettingInfo properties and getSettings builds one
' row per id, overlaying any values stored through defineBll. Save first commits the pending cell
' edit, then validates through CheckData and the two CheckByName overloads, and passes the grid's
' bound collection to defineBll. The content button opens a modal dialog for the current row's id.
Imports Common
Imports Common.ConvertData
Imports Common.Debug
Imports Model.Other.Define

Friend Class frmDefineSetting

    Public Sub New()

        MyBase.New()

        '此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Shared by loading (getSettingInfoCollection) and saving (SaveSetting), so both use the same
    ''' data layer.
    ''' </summary>
    Private defineBll As New BLL.Other.Define

#Region "    Dg"
    Private Sub IniDataGridView()
        ' With auto-generation off, only the designer's columns appear, bound by property name
        ' below. The alias, show and check-value columns stay editable.
        dg.AutoGenerateColumns = False
        Dim PN As SettingInfo.PropertyName = SettingInfo.PN
        colClassName.DataPropertyName = PN.A02_cClass
        colName.DataPropertyName = PN.A03_cDefineName
        colByName.DataPropertyName = PN.A04_cDefineByName
        colType.DataPropertyName = PN.A05_cDataType
        colLength.DataPropertyName = PN.A06_iMaxLength
        colShow.DataPropertyName = PN.A07_bShow
        colCheckValue.DataPropertyName = PN.A08_bCheckValue

        colClassName.ReadOnly = True
        colName.ReadOnly = True
        colType.ReadOnly = True
        colLength.ReadOnly = True
    End Sub

    Private Sub ShowData()
        dg.DataSource = getSettings()
    End Sub

    Private Function getSettings() As SettingInfoCollection
        ' Rows come from the constant id list, not from storage. A stored setting whose id is not
        ' in DefineIds is dropped. An id with no stored setting keeps the defaults from
        ' AddSetting.
        Dim mdls As New SettingInfoCollection
        '初始化表
        For Each DefineId As String In Model.Constant.DefineId.DefineIds
            AddSetting(mdls, DefineId)
        Next
        '取出设置的表
        Dim mdlsold As SettingInfoCollection = defineBll.getSettingInfoCollection

        For Each mdl As SettingInfo In mdls
            ' Only the three user-editable fields are copied. Class, name, type and length always
            ' come from the constants.
            Dim mdlold As SettingInfo = mdlsold.byDefineId(mdl.A01_cDefineId)
            If Not mdlold Is Nothing Then
                mdl.A04_cDefineByName = mdlold.A04_cDefineByName
                mdl.A07_bShow = mdlold.A07_bShow
                mdl.A08_bCheckValue = mdlold.A08_bCheckValue
            End If
        Next
        '显示
        Return mdls
    End Function

    Private Sub AddSetting(ByVal mdls As SettingInfoCollection, ByVal DefineId As String)
        Dim mdl As New SettingInfo
        mdl.A01_cDefineId = DefineId
        mdl.A02_cClass = Model.Constant.DefineId.ClassName(mdl.A01_cDefineId)
        mdl.A03_cDefineName = Model.Constant.DefineId.DefineName(mdl.A01_cDefineId)
        ' The alias defaults to the define name. CheckData skips the reserved-name check while the
        ' two are equal.
        mdl.A04_cDefineByName = mdl.A03_cDefineName
        mdl.A05_cDataType = Model.Constant.DefineId.DataType(mdl.A01_cDefineId)
        mdl.A06_iMaxLength = Model.Constant.DefineId.DataLength(mdl.A01_cDefineId)

        Select Case DefineId
            Case Model.Constant.DefineId.Free01, Model.Constant.DefineId.Free02
                ' Free01 and Free02 start with value checking on, which CheckData requires.
                mdl.A08_bCheckValue = True
        End Select

        mdls.Add(mdl)
    End Sub
#End Region

#Region "    checkedBeforeSave"

    Private Function CheckData() As Boolean
        Dim result As Boolean = True
        Dim mdls As SettingInfoCollection = dg.DataSource
        ' Checks run per row in order and stop at the first failure. For two rows both blank, the
        ' duplicate message fires before the blank message.
        For Each mdl As SettingInfo In mdls
            '检查重复其它
            If mdls.byDefineByName(mdl.A04_cDefineByName).Count > 1 Then
                myMsg("自定义项别名[" & mdl.A04_cDefineByName & "]重复", "提示")
                Return False
            End If
            '检查是否在已经设置过
            If mdl.A03_cDefineName <> mdl.A04_cDefineByName _
            AndAlso CheckByName(mdl.A04_cDefineByName) = False _
           Then
                myMsg("自定义项别名[" & mdl.A04_cDefineByName & "]非法", "提示")
                Return False
            End If
            '检查是否未空
            If Trim(mdl.A04_cDefineByName) = "" Then
                myMsg("自定义项别名不能为空", "提示")
                Return False
            End If
        Next
        ' Runs only after every alias has passed, so alias errors are reported before check-value
        ' errors.
        For Each mdl As SettingInfo In mdls
            Select Case True
                Case mdl.A01_cDefineId = Model.Constant.DefineId.Free01 _
                OrElse mdl.A01_cDefineId = Model.Constant.DefineId.Free02
                    If mdl.A08_bCheckValue = False Then
                        myMsg("[" & mdl.A04_cDefineByName & "]必须检查合法性", "提示")
                        Return False
                    End If
            End Select
        Next
        Return result
    End Function

    Private Function CheckByName(ByVal DefineByName As String) As Boolean
        Dim result As Boolean = True
        Dim pms As New ArrayList
        ' Eleven models are checked. Adding a model here extends the set of names an alias may not
        ' equal.
        pms.Add(Model.Base.CustomerVendor.Info.PM())
        pms.Add(Model.Base.CustomerVendor.PriceInfo.PM())
        pms.Add(Model.Base.Inventory.InventoryInfo.PM())
        pms.Add(Model.Base.Inventory.BalanceInfo.PM())
        pms.Add(Model.Base.InventoryFree.Info.PM())
        pms.Add(Model.Base.ProductStructure.PSInfo.PM())
        pms.Add(Model.Base.ProductStructure.PSsInfo.PM())
        pms.Add(Model.Order.CaiWuOrder.OrderInfo.PM())
        pms.Add(Model.Order.CommonOrder.OrderInfo.PM())
        pms.Add(Model.Order.CommonOrder.OrdersInfo.PM())
        pms.Add(Model.ST.CurrentStockInfo.PM())

        For Each PM As Object In pms
            If CheckByName(DefineByName, PM) = False Then
                Return False
            End If
        Next

        Return result
    End Function

    Private Function CheckByName(ByVal DefineByName As String, ByVal PM As Object) As Boolean
        Dim result As Boolean = True
        ' Only the first row of the converted table is read, so toTable_byModel must return at
        ' least one row. Each column's value in that row is treated as a reserved name.
        Dim dt As DataTable = toTable_byModel(PM)
        Dim dr As DataRow = dt.Rows.Item(0)
        For Each dc As DataColumn In dt.Columns
            ' The comparison is case-insensitive, and only the alias is trimmed. For example, an
            ' alias " Code " matches a stored value "code".
            If Trim(DefineByName).ToLower = tostr(dr.Item(dc.ColumnName), True).ToLower Then
                Return False
            End If
        Next
        Return result
    End Function

#End Region

#Region "Event"
    Private Sub frmDefineSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load
        IniDataGridView()
        ShowData()
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        ' Commits the cell being edited into the bound SettingInfo, so CheckData and SaveSetting
        ' see the latest value.
        dg.EndEdit()
        Select Case e.ClickedItem.Name
            Case TbtnSave.Name
                If CheckData() Then
                    Dim mdls As SettingInfoCollection = dg.DataSource
                    ' The grid reloads only when the save returns ExecResult.Success. Otherwise the
                    ' edits stay on screen.
                    If defineBll.SaveSetting(mdls) = ExecResult.Success Then
                        ShowData()
                    End If
                End If
            Case TbtnContent.Name
                ' Uses the current row's bound item, and the dialog opens only for ids that
                ' CanSetContent accepts.
                Dim mdl As SettingInfo = dg.CurrentRow.DataBoundItem
                If Model.Constant.DefineId.CanSetContent(mdl.A01_cDefineId) Then
                    Using frm As New frmDefineContent(mdl.A01_cDefineId)
                        frm.ShowDialog()
                    End Using
                End If
            Case TbtnRefresh.Name
                ' Rebuilds the collection from constants and storage, which discards any unsaved
                ' grid edits.
                ShowData()
            Case TbtnExit.Name
                Me.Close()
        End Select

    End Sub
#End Region
End Class
