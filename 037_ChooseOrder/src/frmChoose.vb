' Shows checked, unclosed orders of one voucher type so the user can tick rows and bring their
' detail lines into another document. The constructor fixes the voucher type, the customer and
' vendor codes, the unused-quantity switch and a default filter covering the current month. On
' Load the grid gets its columns from an empty query, columns are hidden according to the order's
' property flags, the saved layout and form position are applied, and RefreshData then fills the
' rows. The toolbar handler ticks or clears rows, reruns the query with a new filter, saves
' settings, or closes with OK only when something is ticked. After OK the caller reads
' SelectedItems, which reloads the ticked lines by AutoId.
Imports Common
Imports Common.Debug
Imports Common.DataBase
Imports DAL.Order.CommonOrder
Imports Model.Order.CommonOrder
Imports Model


''' <summary>
'''从其他单据选择带入
''' </summary>
''' <remarks></remarks>
Friend Class frmChoose
    ''' <summary>
    ''' Settings key built from the form's type name plus the voucher type, so each voucher type
    ''' keeps its own grid layout, form position and filter settings.
    ''' </summary>
    Private cFrmId As String
    Private cVouchType As String
    Private cCusCode As String
    Private cVenCode As String
    Private bOnlyShowUnused As Boolean

    ''' <summary>
    ''' The constructor replaces this with the month range, the filter dialog can replace it later,
    ''' and RefreshData appends it as raw SQL.
    ''' </summary>
    Private cFilter As String = "1=1"

    Friend Sub New(ByVal cVouchType As String, ByVal cCusCode As String, ByVal cVenCode As String, ByVal bOnlyShowUnused As Boolean)
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.cFrmId = Me.GetType().ToString() & "_" & cVouchType
        Me.cVouchType = cVouchType
        Me.cCusCode = cCusCode
        Me.cVenCode = cVenCode
        Me.bOnlyShowUnused = bOnlyShowUnused

        Me.Text = "参照" & Constant.VouchType.getOrderName(cVouchType)

        '设置默认Filter，为当月单据
        Dim pm As Model.Order.CommonOrder.OrdersInfo.PropertyName = Model.Order.CommonOrder.OrdersInfo.PM()
        ' The padding keeps month and day at two digits; for month 2 of a leap year, DaysInMonth
        ' returns 29, so the upper bound is the 29th.
        Dim dFirstDate As String = Now.Year & "-" & Now.Month.ToString.PadLeft(2, "0"c) & "-01"
        Dim dEndDate As String = CStr(Now.Year) & "-" & Now.Month.ToString.PadLeft(2, "0"c) & "-" & Date.DaysInMonth(Now.Year, Now.Month).ToString.PadLeft(2, "0"c)

        ' Both bounds are inclusive, so orders dated on the first or last day of the month are
        ' kept.
        Me.cFilter = pm.A08_dDate & ">=" & getDate(CDate(dFirstDate)) & " and " & pm.A08_dDate & "<=" & getDate(CDate(dEndDate))
    End Sub

    Private Sub IniDataGridView()
        Try
            dg1.AllowUserToAddRows = False
            dg1.AllowUserToDeleteRows = False
            dg1.Columns.Clear()

            ' The "where 1=2" returns the column schema with no rows, so binding creates one
            ' column per query field.
            Dim strSQL As String = "select * from (" & Orders.Create.getQueryString_byVouchType(cVouchType) & ")a where 1=2"
            Dim dt As DataTable = getDt(strSQL)

            dg1.DataSource = dt

            ' Turned off after the first binding so later DataSource changes in RefreshData do not
            ' bring back columns that IniDataGridViewColumn removed.
            dg1.AutoGenerateColumns = False

            '设置选择列
            Dim DataGridViewColumn_select As New DataGridViewCheckBoxColumn
            ' HasSelect, SelectedItems and the toolbar handler all look this column up by this
            ' exact name.
            DataGridViewColumn_select.Name = "选择"
            DataGridViewColumn_select.HeaderText = "选择"
            dg1.Columns.Add(DataGridViewColumn_select)

            '设置是否只读
            setDataGridColumnEnable()
            '设置DataGridView抬头
            Me.IniDataGridViewColumn(cVouchType)

            ' Applied last so the saved layout works on the final, already trimmed column set.
            DataGridSetting.DataGridSetting.Create.SettingDataGridView(cFrmId, "dg1", Me.dg1)
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try

    End Sub

    ''' <summary>
    ''' Leaves only the unbound tick column editable, so users cannot change the displayed order
    ''' data.
    ''' </summary>
    Private Sub setDataGridColumnEnable()
        For Each c As DataGridViewColumn In dg1.Columns
            Dim cName As String = c.Name

            If cName = "选择" Then
                c.ReadOnly = False
            Else
                c.ReadOnly = True
            End If
        Next
    End Sub

    Private Sub IniDataGridViewColumn(ByVal cVouchType As String)
        Dim pm As Model.Order.CommonOrder.OrdersInfo.PropertyName = Model.Order.CommonOrder.OrdersInfo.PM()

        ' The defined column changes run first; the removals below then act on whatever columns
        ' remain.
        Define.Define.ChangeDataGridViewColumnByDefine(dg1)

        '获取单据属性
        Dim Prop As OrderProperty.CommonOrder.OrderProperty = OrderProperty.CommonOrder.Order.getOrderProperty(cVouchType)
        Dim MainProp As OrderProperty.CommonOrder.OrderMainProperty = Prop.OrderMainProperty
        Dim DetProp As OrderProperty.CommonOrder.OrderDetailProperty = Prop.OrderDetailProperty

        '去掉ID,cVouchType,表头 字段
        RemoveColumn(pm.A01_ID)
        RemoveColumn(pm.A03_cVouchType)
        RemoveColumn(pm.A05_bRdFlag)
        RemoveColumn(pm.A49_TemplateId)
        RemoveColumn(pm.B01_AutoId)
        RemoveColumn(pm.B35_DetailId)
        RemoveColumn(pm.B45_iOriPrice)

        '可选处理--begin

        '其他单头可选字段
        If MainProp.bRed = False Then
            RemoveColumn(pm.A04_bRed)
        End If

        If MainProp.cAccounter = False Then
            RemoveColumn(pm.A47_cAccounter)
            RemoveColumn(pm.A48_dAccountDate)
        End If

        If MainProp.cCloser = False Then
            RemoveColumn(pm.A45_cCloser)
            RemoveColumn(pm.A46_dCloseDate)
        End If

        If MainProp.cCusCode = False Then
            '客户字段
            RemoveColumn(pm.A13_cCusCode)
            RemoveColumn(pm.A14_cCusName)
            RemoveColumn(pm.A15_cCusAbbName)
            RemoveColumn(pm.A16_cCusCCode)
            RemoveColumn(pm.A17_cCusCName)
            RemoveColumn(pm.A18_cDef1_Cus)
            RemoveColumn(pm.A19_cDef2_Cus)
            RemoveColumn(pm.A20_cDef3_Cus)
        End If

        If MainProp.cIRdCode = False Then
            RemoveColumn(pm.A39_cIRdCode)
            RemoveColumn(pm.A40_cIRdName)
        End If
        If MainProp.cORdCode = False Then
            RemoveColumn(pm.A37_cORdCode)
            RemoveColumn(pm.A38_cORdName)
        End If

        If MainProp.cPTCode = False Then
            RemoveColumn(pm.A31_cPTCode)
            RemoveColumn(pm.A32_cPTName)
        End If

        If MainProp.cSource = False Then
            RemoveColumn(pm.A06_cSource)
            RemoveColumn(pm.A07_cBusCode)
        End If

        If MainProp.cSTCode = False Then
            RemoveColumn(pm.A29_cSTCode)
            RemoveColumn(pm.A30_cSTName)
        End If

        If MainProp.cVenCode = False Then
            '供应商字段
            RemoveColumn(pm.A21_cVenCode)
            RemoveColumn(pm.A22_cVenName)
            RemoveColumn(pm.A23_cVenAbbName)
            RemoveColumn(pm.A24_cVenCCode)
            RemoveColumn(pm.A25_cVenCName)
            RemoveColumn(pm.A26_cDef1_Ven)
            RemoveColumn(pm.A27_cDef2_Ven)
            RemoveColumn(pm.A28_cDef3_Ven)
        End If

        If MainProp.cWhCode = False Then
            RemoveColumn(pm.A09_cWhCode)
            RemoveColumn(pm.A10_cWhName)
        End If

        If MainProp.cWhCode2 = False Then
            RemoveColumn(pm.A11_cWhCode2)
            RemoveColumn(pm.A12_cWhName2)
        End If

        If MainProp.iReceiveMoney = False Then
            RemoveColumn(pm.A61_iReceiveMoney)
        End If

        '单身字段
        If DetProp.cBatch = False Then
            RemoveColumn(pm.B16_cBatch)
        End If

        If DetProp.cRowType = False Then
            RemoveColumn(pm.B02_cRowType)
        End If

        If DetProp.cWhCode = False Then
            RemoveColumn(pm.B03_cWhCode)
            RemoveColumn(pm.B04_cWhName)
        End If

        If DetProp.dPlanDate = False Then
            RemoveColumn(pm.B30_dPlanDate)
        End If


        If DetProp.iCheckQuantity = False Then
            RemoveColumn(pm.B31_iCheckQuantity)
            RemoveColumn(pm.B32_iCheckNum)
        End If

        If DetProp.iIOQuantity = False Then
            RemoveColumn(pm.B33_iIOQuantity)
            RemoveColumn(pm.B34_iIONum)
        End If

        If DetProp.iPrice = False Then
            RemoveColumn(pm.B24_iPrice)
            RemoveColumn(pm.B25_iMoney)
        End If

        If DetProp.iTaxRate = False Then
            RemoveColumn(pm.B26_iTaxRate)
            RemoveColumn(pm.B27_iTax)
            RemoveColumn(pm.B28_iTaxPrice)
            RemoveColumn(pm.B29_iTaxMoney)
        End If

        '可选处理--end

    End Sub

    Private Sub RemoveColumn(ByVal ColumnName As String)
        ' Checking first means that names absent from the query, or already removed, are ignored
        ' instead of raising an error.
        If dg1.Columns.Contains(ColumnName) Then
            dg1.Columns.Remove(ColumnName)
        End If
    End Sub


    Private Sub RefreshData()
        Try
            Dim pm As Model.Order.CommonOrder.OrdersInfo.PropertyName = Model.Order.CommonOrder.OrdersInfo.PM()
            '获取单据属性
            Dim Prop As OrderProperty.CommonOrder.OrderProperty = OrderProperty.CommonOrder.Order.getOrderProperty(cVouchType)
            ' Taken from the order property only to get the unused-quantity field name used below.
            Dim DetProp As OrderProperty.CommonOrder.PropertyName = Prop.PropertyName

            '(bChecked=1 and bClosed=0 and cCusCode='XXX' and cVenCode='XXX' and cFilter)
            '1.bChecked
            Dim strSQL As String = "select * from (" & Orders.Create.getQueryString_byVouchType(cVouchType) & ")a" & _
                " where " & pm.A55_bChecked & "=" & getBoolean(True) & _
                " and " & pm.A56_bClosed & "=" & getBoolean(False)
            '2.cCusCode
            If cCusCode <> "" Then
                ' Single quotes are doubled for the SQL literal; an empty code adds no customer
                ' condition.
                strSQL &= " and " & pm.A13_cCusCode & "='" & Replace(cCusCode, "'", "''") & "'"
            End If

            '3.cVenCode
            If cVenCode <> "" Then
                strSQL &= " and " & pm.A21_cVenCode & "='" & Replace(cVenCode, "'", "''") & "'"
            End If


            '增加是否只能选择非零件的过滤，根据用户配置的单据类型决定
            If bOnlyShowUnused Then
                ' NumberField wraps the unused-quantity field, and rows where that value is zero
                ' are left out.
                strSQL &= " and " & NumberField(DetProp.B06_iUnusedQuantity) & "<>0"
            End If

            '4.cFilter
            strSQL &= " and " & cFilter

            Dim dt As DataTable = getDt(strSQL)
            ' Rebinding clears all ticks, because the tick column is not part of the DataTable.
            dg1.DataSource = dt
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True at the first ticked row; if no row is ticked, the function ends without a
    ''' Return and gives False.
    ''' </summary>
    Private Function HasSelect() As Boolean
        For Each row As DataGridViewRow In dg1.Rows
            If row.Cells("选择").Value = True Then
                Return True
            End If
        Next
    End Function


    ''' <summary>
    ''' Ticked AutoIds are joined with commas, for example rows with ids 5 and 9 give "5,9". One
    ''' query then loads the full lines. If nothing is ticked, the result is an empty collection.
    ''' </summary>
    Public ReadOnly Property SelectedItems() As Model.Order.CommonOrder.OrdersInfoCollection
        Get
            Dim cAutoids As String = ""
            Dim pm As Model.Order.CommonOrder.OrdersInfo.PropertyName = Model.Order.CommonOrder.OrdersInfo.PM()
            For Each row As DataGridViewRow In dg1.Rows
                If row.Cells("选择").Value = True Then


                    ' The grid column for AutoId was removed, so the value is read from the
                    ' underlying DataRow.
                    Dim dr As DataRow = CType(row.DataBoundItem, System.Data.DataRowView).Row
                    Dim id As Integer = CInt(todbl(dr(pm.B01_AutoId)))

                    cAutoids &= IIf(cAutoids <> "", ",", "") & id
                End If
            Next
            Dim OsInfoOld As New Model.Order.CommonOrder.OrdersInfoCollection
            If cAutoids <> "" Then
                OsInfoOld = Orders.Create.Query_byAutoIds(cAutoids, Nothing)
            End If

            Return OsInfoOld
        End Get
    End Property


    ''' <summary>
    ''' The columns must exist before the saved settings are applied, and the data is loaded last.
    ''' </summary>
    Private Sub frmChoose_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初始化datagridview
        Me.IniDataGridView()

        '设置窗体位置
        FormSetting.FormSetting.Create.SettingForm(cFrmId, Me)
        '设置datagridview
        Me.RefreshData()
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Dim cItemClickedName As String = e.ClickedItem.Name
        If cItemClickedName = TbtnSelectAll.Name Then
            For Each row As DataGridViewRow In dg1.Rows
                row.Cells("选择").Value = True
            Next
            ' Redraws the cell being edited so it shows the value that was just set.
            dg1.RefreshEdit()
        ElseIf cItemClickedName = TbtnSelectNo.Name Then
            For Each row As DataGridViewRow In dg1.Rows
                row.Cells("选择").Value = False
            Next
            dg1.RefreshEdit()
        ElseIf cItemClickedName = TbtnOK.Name Then
            ' Commits a tick the user has not yet committed; without this, the last click could be
            ' missed by HasSelect.
            dg1.EndEdit()

            If Me.HasSelect = True Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            Else
                Common.Debug.myMsg("没有选择数据", "提示")
                ' Keeps the dialog open so the user can tick rows.
                Me.DialogResult = DialogResult.None
            End If

        ElseIf cItemClickedName = TbtnFilter.Name Then
            Dim dt As DataTable = CType(dg1.DataSource, DataTable)
            ' The filter dialog stores its settings under a separate key derived from the form
            ' key, and it reads the columns from the current DataTable.
            Dim cFrmIdQuery As String = cFrmId & "_Q"
            Dim filter As String = QueryForm.Query.FilterString_forDataBase(cFrmIdQuery, dt)

            ' An empty result keeps the previous filter and the current rows.
            If filter <> "" Then
                cFilter = filter
                RefreshData()
            End If
        ElseIf cItemClickedName = TbtnSetGrid.Name Then
            dg1.SettingColumns()
        ElseIf cItemClickedName = TbtnSaveSetting.Name Then
            ' Saves the grid layout and the form position under the same key that Load reads.
            DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(cFrmId, "dg1", dg1)
            FormSetting.FormSetting.Create.SaveFormSetting(cFrmId, Me)
        ElseIf cItemClickedName = TbtnExit.Name Then
            Me.Close()
        End If
    End Sub
End Class
