' Reshapes order DataTables for display and binds the voucher template picker. Each table goes
' through the same steps: rename raw columns with the PN/PM name maps, drop internal columns, drop
' column groups switched off in the voucher's property settings, copy names into captions, then
' pass the table to Define.Define.ChangeDataColumnByDefine. Renaming must come first, because
' every later removal looks columns up by their PM names. The detail variants reuse the list-level
' removal so the header columns of a detail table are filtered by the same main-property flags.
Imports OrderTemplate.Model
Imports DAL
Imports DAL.Other.Define
Imports DAL.Interface.Template
Imports DAL.Other.Order
Imports Common
Imports DAL.Other.Define.Setting
Imports Define
Imports Model.Constant
Friend Class Functions

#Region "控件自定显示"
    ''' <summary>
    ''' Replaces everything on the form with one docked, centred label showing Msg; with the default
    ''' empty Msg the form is left visually blank.
    ''' </summary>
    Public Shared Sub ClearControl(ByVal frm As Form, Optional ByVal Msg As String = "")
        Dim l As New Label
        l.Text = Msg : l.AutoSize = False : l.TextAlign = ContentAlignment.MiddleCenter : l.Dock = DockStyle.Fill
        ' The form is cleared before the label is added, so the label ends up as the only control
        ' on it.
        frm.Controls.Clear()
        frm.Controls.Add(l)
    End Sub
#End Region

#Region "加载模板"
    ''' <summary>
    ''' When the voucher type has no templates, the form is replaced by a notice and Failure is
    ''' returned before the combo box is touched.
    ''' </summary>
    Public Shared Function ShowTemplates(ByVal VouchType As String, ByVal frm As Form, ByVal cboTemplate As ComboBox) As Common.ExecResult
        Dim items As TemplateInfoCollection = OrderTemplate.OrderTemplate.Create().getTemplateInfoCollection(VouchType)
        If items.Count = 0 Then '没有模板
            ClearControl(frm, "尚未设计单据模板") : Return ExecResult.Failure
        End If
        ' The combo box binds to the template collection, with the template id as the selected
        ' value and the template name as the displayed text.
        cboTemplate.DataSource = items
        cboTemplate.ValueMember = TemplateInfo.PN.A01_TemplateId
        cboTemplate.DisplayMember = TemplateInfo.PN.A03_cTemplateName
    End Function
#End Region

#Region "单据列表"
#Region "普通单据"
    ''' <summary>
    ''' The four internal columns below are removed with Columns.Remove, which throws when a name is
    ''' absent, so the renamed table must contain all of them.
    ''' </summary>
    Public Shared Sub ChangeOrderList_CommonOrder(ByVal dt As DataTable, ByVal VouchId As String)
        Dim pn = Model.Order.CommonOrder.OrderInfo.PN
        Dim pm = Model.Order.CommonOrder.OrderInfo.PM
        PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, pn, pm)

        dt.Columns.Remove(pm.A01_ID)
        dt.Columns.Remove(pm.A03_cVouchType)
        dt.Columns.Remove(pm.A05_bRdFlag)
        dt.Columns.Remove(pm.A49_TemplateId)

        
        
        ' The property settings for VouchId decide which column groups survive, and they supply
        ' the dynamic warehouse captions.
        Dim OP = OrderProperty.CommonOrder.Order.getOrderProperty(VouchId)
        Dim OrderMainProperty = OP.OrderMainProperty
        Dim PP = OP.PropertyName
        
        ' Disabled groups are dropped before the warehouse columns are renamed, so the Contains
        ' checks below skip warehouse columns that were already removed.
        ChangeOrderList_CommonOrder(dt, OrderMainProperty)

        '改仓库的动态属性为右键
        If dt.Columns.Contains(pm.A09_cWhCode) Then dt.Columns(pm.A09_cWhCode).ColumnName = PP.A01_cWhCode
        If dt.Columns.Contains(pm.A10_cWhName) Then dt.Columns(pm.A10_cWhName).ColumnName = PP.A02_cWhName
        If dt.Columns.Contains(pm.A11_cWhCode2) Then dt.Columns(pm.A11_cWhCode2).ColumnName = PP.A03_cWhCode2
        If dt.Columns.Contains(pm.A12_cWhName2) Then dt.Columns(pm.A12_cWhName2).ColumnName = PP.A04_cWhName2


        '把ColumnName赋值到标题上，以免出现无标题
        For Each d As DataColumn In dt.Columns
            ' Captions are copied only after all removals and renames, so each caption matches the
            ' column's final name.
            d.Caption = d.ColumnName
        Next

        ' The define mapping runs last and receives the table with its final columns and captions.
        Define.Define.ChangeDataColumnByDefine(dt)
    End Sub
    ''' <summary>
    ''' Each main-property flag that is False removes its whole column group. The detail path calls
    ''' this too, through ChangeOrderDetail_CommonOrder.
    ''' </summary>
    Private Shared Sub ChangeOrderList_CommonOrder(ByVal dt As DataTable, ByVal M As OrderProperty.CommonOrder.OrderMainProperty)
        '删除不需要的列
        Dim D As New DAL.Other.Define.Setting
        ' Despite its name, pn holds the PM names, which are the names the rename step produced.
        Dim pn = Model.Order.CommonOrder.OrderInfo.PM

        If M.bRed = False Then RemoveColumn(dt, pn.A04_bRed)

        ' The accounting group is three columns: accounter, account date and the accounted flag.
        If M.cAccounter = False Then RemoveColumn(dt, pn.A47_cAccounter) : RemoveColumn(dt, pn.A48_dAccountDate) : RemoveColumn(dt, pn.A57_bAccounted)
        ' Unlike the other groups, the closer group uses Columns.Remove directly, so all three
        ' columns must exist whenever cCloser is False.
        If M.cCloser = False Then dt.Columns.Remove(pn.A45_cCloser) : dt.Columns.Remove(pn.A46_dCloseDate) : dt.Columns.Remove(pn.A56_bClosed)
        ' The customer group is five columns plus three custom-define columns, whose names are
        ' looked up through Setting.getDefineByName for DefineId.Cus01 to Cus03.
        If M.cCusCode = False Then RemoveColumn(dt, pn.A13_cCusCode) : RemoveColumn(dt, pn.A14_cCusName) : RemoveColumn(dt, pn.A15_cCusAbbName) : RemoveColumn(dt, pn.A16_cCusCCode) : RemoveColumn(dt, pn.A17_cCusCName) : RemoveColumn(dt, D.getDefineByName(DefineId.Cus01, Nothing)) : RemoveColumn(dt, D.getDefineByName(DefineId.Cus02, Nothing)) : RemoveColumn(dt, D.getDefineByName(DefineId.Cus03, Nothing))
        If M.cIRdCode = False Then RemoveColumn(dt, pn.A39_cIRdCode) : RemoveColumn(dt, pn.A40_cIRdName)
        If M.cORdCode = False Then RemoveColumn(dt, pn.A37_cORdCode) : RemoveColumn(dt, pn.A38_cORdName)
        If M.cPTCode = False Then RemoveColumn(dt, pn.A31_cPTCode) : RemoveColumn(dt, pn.A32_cPTName)
        If M.cSource = False Then RemoveColumn(dt, pn.A06_cSource) : RemoveColumn(dt, pn.A07_cBusCode)
        If M.cSTCode = False Then RemoveColumn(dt, pn.A29_cSTCode) : RemoveColumn(dt, pn.A30_cSTName)
        ' The vendor group mirrors the customer group, with custom-define names taken from
        ' DefineId.Ven01 to Ven03.
        If M.cVenCode = False Then RemoveColumn(dt, pn.A21_cVenCode) : RemoveColumn(dt, pn.A22_cVenName) : RemoveColumn(dt, pn.A23_cVenAbbName) : RemoveColumn(dt, pn.A24_cVenCCode) : RemoveColumn(dt, pn.A25_cVenCName) : RemoveColumn(dt, D.getDefineByName(DefineId.Ven01, Nothing)) : RemoveColumn(dt, D.getDefineByName(DefineId.Ven02, Nothing)) : RemoveColumn(dt, D.getDefineByName(DefineId.Ven03, Nothing))
        If M.cWhCode = False Then RemoveColumn(dt, pn.A09_cWhCode) : RemoveColumn(dt, pn.A10_cWhName)
        If M.cWhCode2 = False Then RemoveColumn(dt, pn.A11_cWhCode2) : RemoveColumn(dt, pn.A12_cWhName2)
        If M.iMoney = False Then RemoveColumn(dt, pn.A58_iMoney)
        If M.iReceiveMoney = False Then RemoveColumn(dt, pn.A61_iReceiveMoney)
    End Sub
#End Region

#Region "只有主体"
    ''' <summary>
    ''' Only the template id is dropped here, and it must exist or Remove throws; no property-driven
    ''' filtering applies to this voucher kind.
    ''' </summary>
    Public Shared Sub ChangeOrderList_JustVouch(ByVal dt As DataTable)
        Dim pn = Model.Order.JustVouch.OrderInfo.PN
        Dim pm = Model.Order.JustVouch.OrderInfo.PM
        PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, pn, pm)
        dt.Columns.Remove(pm.A13_TemplateId)

        '把ColumnName赋值到标题上，以免出现无标题
        For Each d As DataColumn In dt.Columns
            d.Caption = d.ColumnName
        Next
        Define.Define.ChangeDataColumnByDefine(dt)
    End Sub
#End Region

#Region "账务查询"
    ''' <summary>
    ''' No columns are removed for account queries; the table is only renamed, captioned and passed
    ''' to the define mapping.
    ''' </summary>
    Public Shared Sub ChangeOrderList_AccVouch(ByVal dt As DataTable)
        Dim pn = Model.Order.AccVouch.OrderInfo.PN
        Dim pm = Model.Order.AccVouch.OrderInfo.PM
        PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, pn, pm)
        '把ColumnName赋值到标题上，以免出现无标题
        For Each d As DataColumn In dt.Columns
            d.Caption = d.ColumnName
        Next
        Define.Define.ChangeDataColumnByDefine(dt)
    End Sub
#End Region

#Region "财务单据"
    ''' <summary>
    ''' Voucher type and template id are removed with Columns.Remove, so both must exist after
    ''' renaming.
    ''' </summary>
    Public Shared Sub ChangeOrder_CaiWuOrder(ByVal dt As DataTable, ByVal VouchId As String)
        Dim pn = Model.Order.CaiWuOrder.OrderInfo.PN
        Dim pm = Model.Order.CaiWuOrder.OrderInfo.PM
        PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, pn, pm)
        dt.Columns.Remove(pm.A02_cVouchType)
        dt.Columns.Remove(pm.A36_TemplateId)

        ' The property settings for VouchId drive the group removal in the private overload below.
        Dim OP = OrderProperty.CaiWuOrder.Order.getOrderProperty(VouchId)

        ChangeOrder_CaiWuOrder(dt, OP)

        '改科目动态属性为右键
        Dim PP = OrderProperty.CaiWuOrder.Order.getOrderPropertyName(VouchId)
        If dt.Columns.Contains(pm.A25_cKeMuCode) Then dt.Columns(pm.A25_cKeMuCode).ColumnName = PP.A01_cKeMuCode
        If dt.Columns.Contains(pm.A26_cKeMuName) Then dt.Columns(pm.A26_cKeMuName).ColumnName = PP.A02_cKeMuName
        If dt.Columns.Contains(pm.A27_cKeMuCode2) Then dt.Columns(pm.A27_cKeMuCode2).ColumnName = PP.A03_cKeMuCode2
        If dt.Columns.Contains(pm.A28_cKeMuName2) Then dt.Columns(pm.A28_cKeMuName2).ColumnName = PP.A04_cKeMuName2



        '把ColumnName赋值到标题上，以免出现无标题
        For Each d As DataColumn In dt.Columns
            d.Caption = d.ColumnName
        Next
        Define.Define.ChangeDataColumnByDefine(dt)
    End Sub
    ''' <summary>
    ''' Fixed columns go through Columns.Remove and must be present. The cDef columns and the
    ''' custom-define names go through RemoveColumn, so those may be missing.
    ''' </summary>
    Private Shared Sub ChangeOrder_CaiWuOrder(ByVal dt As DataTable, ByVal OP As OrderProperty.CaiWuOrder.OrderProperty)
        Dim D As New DAL.Other.Define.Setting
        Dim pm = Model.Order.CaiWuOrder.OrderInfo.PM
        If OP.bRed = False Then dt.Columns.Remove(pm.A03_bRed)
        ' When cCusCode is False, five customer columns and three customer cDef columns are
        ' removed, along with the three columns named by the Cus01 to Cus03 custom definitions.
        If OP.cCusCode = False Then dt.Columns.Remove(pm.A09_cCusCode) : dt.Columns.Remove(pm.A10_cCusName) : dt.Columns.Remove(pm.A11_cCusAbbName) : dt.Columns.Remove(pm.A12_cCusCCode) : dt.Columns.Remove(pm.A13_cCusCName) : RemoveColumn(dt, pm.A14_cDef1_Cus) : RemoveColumn(dt, pm.A15_cDef2_Cus) : RemoveColumn(dt, pm.A16_cDef3_Cus) : RemoveColumn(dt, D.getDefineByName(DefineId.Cus01, Nothing)) : RemoveColumn(dt, D.getDefineByName(DefineId.Cus02, Nothing)) : RemoveColumn(dt, D.getDefineByName(DefineId.Cus03, Nothing))
        If OP.cKeMuCode = False Then dt.Columns.Remove(pm.A25_cKeMuCode) : dt.Columns.Remove(pm.A26_cKeMuName)
        If OP.cKeMuCode2 = False Then dt.Columns.Remove(pm.A27_cKeMuCode2) : dt.Columns.Remove(pm.A28_cKeMuName2)
        If OP.cSSCode = False Then dt.Columns.Remove(pm.A29_cSSCode) : dt.Columns.Remove(pm.A30_cSSName)
        If OP.cVenCode = False Then dt.Columns.Remove(pm.A17_cVenCode) : dt.Columns.Remove(pm.A18_cVenName) : dt.Columns.Remove(pm.A19_cVenAbbName) : dt.Columns.Remove(pm.A20_cVenCCode) : dt.Columns.Remove(pm.A21_cVenCName) : RemoveColumn(dt, pm.A22_cDef1_Ven) : RemoveColumn(dt, pm.A23_cDef2_Ven) : RemoveColumn(dt, pm.A24_cDef3_Ven) : RemoveColumn(dt, D.getDefineByName(DefineId.Ven01, Nothing)) : RemoveColumn(dt, D.getDefineByName(DefineId.Ven02, Nothing)) : RemoveColumn(dt, D.getDefineByName(DefineId.Ven03, Nothing))
    End Sub
#End Region

#End Region

#Region "单据数据"
#Region "普通单据"
    ''' <summary>
    ''' Every removal here goes through the tolerant RemoveColumn, so header and detail id columns
    ''' missing from the query result are simply skipped. Captions are not copied in this path.
    ''' </summary>
    Public Shared Function ChangeOrderDetail_CommonOrder(ByVal dt As DataTable, ByVal VouchId As String)
        Dim pn = Model.Order.CommonOrder.OrdersInfo.PN
        Dim pm = Model.Order.CommonOrder.OrdersInfo.PM
        PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, pn, pm)

        RemoveColumn(dt, pm.A01_ID)
        RemoveColumn(dt, pm.A03_cVouchType)
        RemoveColumn(dt, pm.A05_bRdFlag)
        RemoveColumn(dt, pm.A49_TemplateId)
        ' The header money column is removed unconditionally for details, whereas the list view
        ' keeps it unless iMoney is off.
        RemoveColumn(dt, pm.A58_iMoney)

        RemoveColumn(dt, pm.B01_AutoId)
        RemoveColumn(dt, pm.B35_DetailId)
        RemoveColumn(dt, pm.B45_iOriPrice)

        ' Both the main and the detail property sets are fetched for VouchId.
        Dim OP = OrderProperty.CommonOrder.Order.getOrderProperty(VouchId)
        Dim M = OP.OrderMainProperty
        Dim D = OP.OrderDetailProperty
        ChangeOrderDetail_CommonOrder(dt, M, D)
        Define.Define.ChangeDataColumnByDefine(dt)
    End Function
    ''' <summary>
    ''' Header-level groups are filtered first through the list overload, then each detail flag
    ''' removes its own group.
    ''' </summary>
    Private Shared Function ChangeOrderDetail_CommonOrder(ByVal dt As DataTable, ByVal M As OrderProperty.CommonOrder.OrderMainProperty, ByVal D As OrderProperty.CommonOrder.OrderDetailProperty)
        Dim s As New DAL.Other.Define.Setting
        Dim pm = Model.Order.CommonOrder.OrdersInfo.PM
        ChangeOrderList_CommonOrder(dt, M)

        If D.cBatch = False Then RemoveColumn(dt, pm.B16_cBatch)

        If D.cRowType = False Then RemoveColumn(dt, pm.B02_cRowType)

        If D.cWhCode = False Then RemoveColumn(dt, pm.B03_cWhCode) : RemoveColumn(dt, pm.B04_cWhName)

        If D.dPlanDate = False Then RemoveColumn(dt, pm.B30_dPlanDate)

        ' Quantity groups come in pairs of columns, for example the checked quantity together with
        ' the checked count.
        If D.iCheckQuantity = False Then RemoveColumn(dt, pm.B31_iCheckQuantity) : RemoveColumn(dt, pm.B32_iCheckNum)

        If D.iIOQuantity = False Then RemoveColumn(dt, pm.B33_iIOQuantity) : RemoveColumn(dt, pm.B34_iIONum)

        If D.iPrice = False Then RemoveColumn(dt, pm.B24_iPrice) : RemoveColumn(dt, pm.B25_iMoney)

        ' Turning off tax rate removes four columns: the rate, the tax, the tax-inclusive price
        ' and the tax-inclusive money.
        If D.iTaxRate = False Then RemoveColumn(dt, pm.B26_iTaxRate) : RemoveColumn(dt, pm.B27_iTax) : RemoveColumn(dt, pm.B28_iTaxPrice) : RemoveColumn(dt, pm.B29_iTaxMoney)
        ' The used-quantity flag also governs the unused quantity and count, so four columns go
        ' together.
        If D.iUsedQuantity = False Then RemoveColumn(dt, pm.B41_iUsedQuantity) : RemoveColumn(dt, pm.B42_iUsedNum) : RemoveColumn(dt, pm.B43_iUnusedQuantity) : RemoveColumn(dt, pm.B44_iUnusedNum)
    End Function
#End Region
#Region "只有主体单据"
    ''' <summary>
    ''' Template id, money and the detail id are removed with Columns.Remove, so all three must be
    ''' present after renaming.
    ''' </summary>
    Public Shared Function ChangeOrderDetail_JustVouch(ByVal dt As DataTable)
        Dim pn = Model.Order.JustVouch.OrdersInfo.PN
        Dim pm = Model.Order.JustVouch.OrdersInfo.PM
        PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, pn, pm)
        dt.Columns.Remove(pm.A13_TemplateId)
        dt.Columns.Remove(pm.A21_iMoney)
        dt.Columns.Remove(pm.B01_Id)
        '把ColumnName赋值到标题上，以免出现无标题
        For Each d As DataColumn In dt.Columns
            d.Caption = d.ColumnName
        Next
        Define.Define.ChangeDataColumnByDefine(dt)
    End Function
#End Region
#Region "财务查询"
    ''' <summary>
    ''' Only the detail id is dropped for account-query details, and it must exist.
    ''' </summary>
    Public Shared Function ChangeOrderDetail_AccVouch(ByVal dt As DataTable)
        Dim pn = Model.Order.AccVouch.OrdersInfo.PN
        Dim pm = Model.Order.AccVouch.OrdersInfo.PM
        PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, pn, pm)
        dt.Columns.Remove(pm.B01_Id)
        '把ColumnName赋值到标题上，以免出现无标题
        For Each d As DataColumn In dt.Columns
            d.Caption = d.ColumnName
        Next
        Define.Define.ChangeDataColumnByDefine(dt)
    End Function
#End Region
#End Region

    ''' <summary>
    ''' Removes a column only when it exists. The direct Columns.Remove calls elsewhere would throw
    ''' on an absent name.
    ''' </summary>
    Private Shared Sub RemoveColumn(ByVal dt As DataTable, ByVal ColumnName As String)
        If dt.Columns.Contains(ColumnName) Then dt.Columns.Remove(ColumnName)
    End Sub
End Class
