' Lists audited finance documents of seven types that have no voucher code yet, works out a debit
' and a credit account for each row, and turns the rows the user ticks into one accounting
' voucher. Load first reads the receivable and payable account codes, because getQueryString puts
' them into the SQL text as literals; if either is missing or not an end-level account, a message
' replaces the form. The grid stays empty until the user sets a filter, because cFilter starts as
' a condition that matches nothing. Generating runs CheckData, then writes the voucher header and
' lines and stamps each source document inside one transaction. ShowData then reloads, and the
' stamped documents drop out of the list.
Imports System.Data.Common
Imports Common
Imports Variable
Imports User

''' <summary>
''' Every button and handler works on the DataView that ShowData binds to dg1, and the account
''' fields below must be filled before any query is built.
''' </summary>
Class frmCreate
    ''' <summary>
    ''' ShowData applies this where-clause to the wrapped query; "1=2" matches no row, so the grid
    ''' is empty until the filter dialog returns a condition.
    ''' </summary>
    Private cFilter As String = "1=2"
    ''' <summary>
    ''' GetKeMuSetting fills these receivable and payable account codes and names, and
    ''' getQueryString copies them into the SQL as quoted literals; a name stays Nothing when its
    ''' lookup fails.
    ''' </summary>
    Private cYSCode, cYSName, cYFCode, cYFName As String

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' Closes the hosting tab identified by the Tag the form was given.
        Common.Logic.CloseTabByMsg(Me.Tag)
    End Sub

#Region "初始化"
    ''' <summary>
    ''' Shows only the buttons that TS_ItemClicked handles; the three custom buttons become select
    ''' all, clear all and generate voucher.
    ''' </summary>
    Private Sub IniToolStrip()
        With TS
            .T13_Filter.Visible = True

            .TDefine1.Visible = True
            .TDefine1.Text = "全选"
            .TDefine2.Visible = True
            .TDefine2.Text = "全清"
            .TDefine3.Visible = True
            .TDefine3.Text = "生成凭证"

            .T20_Refresh.Visible = True
            .T21_Exit.Visible = True
        End With
    End Sub

    Private Sub IniDataGridView()
        ' Only the designed columns show; the bound table's columns are not turned into grid
        ' columns automatically.
        dg1.AutoGenerateColumns = False
        dg1.AllowUserToAddRows = False
        dg1.AllowUserToDeleteRows = False
    End Sub
#End Region

#Region "查询数据"
    ''' <summary>
    ''' Fills the voucher-type box with each voucher category as "(code)name" and preselects the
    ''' first one; CreateAccVouch later passes the chosen text to getCode. Errors are shown rather
    ''' than thrown, so the form still loads with an empty box, which CheckData then rejects.
    ''' </summary>
    Private Sub ShowPZType()
        Try
            Dim bll As New BLL.Base.BaseRecord
            Dim infos As Model.Base.BaseRecord.InfoCollection = bll.getInfoCollection(Model.Constant.BaseRecordType.A05_凭证类别)
            Dim st As String
            For Each info As Model.Base.BaseRecord.Info In infos
                st = "(" + info.A03_cCode + ")" + info.A04_cName
                Me.cboPZType.Items.Add(st)
            Next

            If Me.cboPZType.Items.Count <> 0 Then
                Me.cboPZType.SelectedIndex = 0
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the SELECT behind the grid, with four computed columns that pick the debit and credit
    ''' account for each document type. Example: for an other receivable row, the debit code is the
    ''' configured receivable code and the credit code is the row's cKeMuCode; for a payment row,
    ''' the debit is the payable code and the credit is cKeMuCode. GetKeMuSetting must have run
    ''' first, because the account codes and names are read from the fields here.
    ''' </summary>
    Private Function getQueryString() As String
        ' Base rows are limited to audited documents whose voucher code is still empty.
        Dim bChecked As String = "bChecked=" + DataBase.getBoolean(True) + " and " + DataBase.StringField("cPZCode") + "=''"
        Dim tableName As String = "(" + DAL.Order.CaiWuOrder.Order.Create.getQueryString(bChecked) + ")" + "a"

            ' Each type code is paired with its display name for the 单据名称 column.
            Dim VouchType1 As String = Model.Constant.VouchType.A17_其它应收单
            Dim VouchName1 As String = Model.Constant.VouchType.getOrderName(Model.Constant.VouchType.A17_其它应收单)

            Dim VouchType2 As String = Model.Constant.VouchType.A18_其它应付单
            Dim VouchName2 As String = Model.Constant.VouchType.getOrderName(Model.Constant.VouchType.A18_其它应付单)

            Dim VouchType3 As String = Model.Constant.VouchType.A19_收款单
            Dim VouchName3 As String = Model.Constant.VouchType.getOrderName(Model.Constant.VouchType.A19_收款单)

            Dim VouchType4 As String = Model.Constant.VouchType.A20_付款单
            Dim VouchName4 As String = Model.Constant.VouchType.getOrderName(Model.Constant.VouchType.A20_付款单)

            Dim VouchType5 As String = Model.Constant.VouchType.A21_其它收款单
            Dim VouchName5 As String = Model.Constant.VouchType.getOrderName(Model.Constant.VouchType.A21_其它收款单)

            Dim VouchType6 As String = Model.Constant.VouchType.A22_其它付款单
            Dim VouchName6 As String = Model.Constant.VouchType.getOrderName(Model.Constant.VouchType.A22_其它付款单)

            Dim VouchType7 As String = Model.Constant.VouchType.A23_现金银行转帐单
            Dim VouchName7 As String = Model.Constant.VouchType.getOrderName(Model.Constant.VouchType.A23_现金银行转帐单)

            Dim VouchNameField As String
            Dim JFCodeField As String
            Dim JFNameField As String
            Dim DFCodeField As String
            Dim DFNameField As String

            ' The same mapping is written twice because Access lacks CASE. The Access chain never
            ' tests the seventh type and gives its value to any type not matched earlier, while
            ' the SQL Server CASE yields NULL for a type outside the seven.
            Select Case DataBase.Provider
                Case DataBase.DataProvider.Access
                    VouchNameField = "iif(cVouchType='" + VouchType1 + "','" + VouchName1 + "'," _
                                    + "iif(cVouchType='" + VouchType2 + "','" + VouchName2 + "'," _
                                    + "iif(cVouchType='" + VouchType3 + "','" + VouchName3 + "'," _
                                    + "iif(cVouchType='" + VouchType4 + "','" + VouchName4 + "'," _
                                    + "iif(cVouchType='" + VouchType5 + "','" + VouchName5 + "'," _
                                    + "iif(cVouchType='" + VouchType6 + "','" + VouchName6 + "','" + VouchName7 + "'))))))"

                    ' Debit side: the receivable code for other receivables, the payable code for
                    ' payments, cKeMuCode2 for other payments and transfers, and cKeMuCode for the
                    ' rest.
                    JFCodeField = "iif(cVouchType='" + VouchType1 + "','" + Me.cYSCode + "'," _
                                 + "iif(cVouchType='" + VouchType2 + "',cKeMuCode," _
                                 + "iif(cVouchType='" + VouchType3 + "',cKeMuCode," _
                                 + "iif(cVouchType='" + VouchType4 + "','" + Me.cYFCode + "'," _
                                 + "iif(cVouchType='" + VouchType5 + "',cKeMuCode," _
                                 + "iif(cVouchType='" + VouchType6 + "',cKeMuCode2,cKeMuCode2))))))"

                    JFNameField = "iif(cVouchType='" + VouchType1 + "','" + Me.cYSName + "'," _
                                 + "iif(cVouchType='" + VouchType2 + "',cKeMuName," _
                                 + "iif(cVouchType='" + VouchType3 + "',cKeMuName," _
                                 + "iif(cVouchType='" + VouchType4 + "','" + Me.cYFName + "'," _
                                 + "iif(cVouchType='" + VouchType5 + "',cKeMuName," _
                                 + "iif(cVouchType='" + VouchType6 + "',cKeMuName2,cKeMuName2))))))"

                    ' Credit side: the payable code for other payables, the receivable code for
                    ' receipts, cKeMuCode2 for other receipts, and cKeMuCode for the rest.
                    DFCodeField = "iif(cVouchType='" + VouchType1 + "',cKeMuCode," _
                                  + "iif(cVouchType='" + VouchType2 + "','" + Me.cYFCode + "'," _
                                  + "iif(cVouchType='" + VouchType3 + "','" + Me.cYSCode + "'," _
                                  + "iif(cVouchType='" + VouchType4 + "',cKeMuCode," _
                                  + "iif(cVouchType='" + VouchType5 + "',cKeMuCode2," _
                                  + "iif(cVouchType='" + VouchType6 + "',cKeMuCode,cKeMuCode))))))"

                    DFNameField = "iif(cVouchType='" + VouchType1 + "',cKeMuName," _
                                  + "iif(cVouchType='" + VouchType2 + "','" + Me.cYFName + "'," _
                                  + "iif(cVouchType='" + VouchType3 + "','" + Me.cYSName + "'," _
                                  + "iif(cVouchType='" + VouchType4 + "',cKeMuName," _
                                  + "iif(cVouchType='" + VouchType5 + "',cKeMuName2," _
                                  + "iif(cVouchType='" + VouchType6 + "',cKeMuName,cKeMuName))))))"
                Case DataBase.DataProvider.SqlServer

                    VouchNameField = "case when cVouchType='" + VouchType1 + "' then '" + VouchName1 + "' " _
                                     + "when cVouchType='" + VouchType2 + "' then '" + VouchName2 + "' " _
                                     + "when cVouchType='" + VouchType3 + "' then '" + VouchName3 + "' " _
                                     + "when cVouchType='" + VouchType4 + "' then '" + VouchName4 + "' " _
                                     + "when cVouchType='" + VouchType5 + "' then '" + VouchName5 + "' " _
                                     + "when cVouchType='" + VouchType6 + "' then '" + VouchName6 + "' " _
                                     + "when cVouchType='" + VouchType7 + "' then '" + VouchName7 + "' end"

                    JFCodeField = "case when cVouchType='" + VouchType1 + "' then '" + cYSCode + "' " _
                                  + "when cVouchType='" + VouchType2 + "' then cKeMuCode " _
                                  + "when cVouchType='" + VouchType3 + "' then cKeMuCode " _
                                  + "when cVouchType='" + VouchType4 + "' then '" + cYFCode + "' " _
                                  + "when cVouchType='" + VouchType5 + "' then cKeMuCode " _
                                  + "when cVouchType='" + VouchType6 + "' then cKeMuCode2 " _
                                  + "when cVouchType='" + VouchType7 + "' then cKeMuCode2 end"

                    JFNameField = "case when cVouchType='" + VouchType1 + "' then '" + cYSName + "' " _
                                  + "when cVouchType='" + VouchType2 + "' then cKeMuName " _
                                  + "when cVouchType='" + VouchType3 + "' then cKeMuName " _
                                  + "when cVouchType='" + VouchType4 + "' then '" + cYFName + "' " _
                                  + "when cVouchType='" + VouchType5 + "' then cKeMuName " _
                                  + "when cVouchType='" + VouchType6 + "' then cKeMuName2 " _
                                  + "when cVouchType='" + VouchType7 + "' then cKeMuName2 end"

                    DFCodeField = "case when cVouchType='" + VouchType1 + "' then cKeMuCode " _
                                  + "when cVouchType='" + VouchType2 + "' then '" + cYFCode + "' " _
                                  + "when cVouchType='" + VouchType3 + "' then '" + cYSCode + "' " _
                                  + "when cVouchType='" + VouchType4 + "' then cKeMuCode " _
                                  + "when cVouchType='" + VouchType5 + "' then cKeMuCode2 " _
                                  + "when cVouchType='" + VouchType6 + "' then cKeMuCode " _
                                  + "when cVouchType='" + VouchType7 + "' then cKeMuCode end"

                    DFNameField = "case when cVouchType='" + VouchType1 + "' then cKeMuName " _
                                  + "when cVouchType='" + VouchType2 + "' then '" + cYFName + "' " _
                                  + "when cVouchType='" + VouchType3 + "' then '" + cYSName + "' " _
                                  + "when cVouchType='" + VouchType4 + "' then cKeMuName " _
                                  + "when cVouchType='" + VouchType5 + "' then cKeMuName2 " _
                                  + "when cVouchType='" + VouchType6 + "' then cKeMuName " _
                                  + "when cVouchType='" + VouchType7 + "' then cKeMuName end"

            End Select

            ' The columns get Chinese aliases; CheckData, CreateAccVouch, the grid columns and the
            ' filter dialog all address rows by these alias names, so renaming one here breaks
            ' them.
            Return "select cCode as 单据号," _
                   + "cVouchType as 单据类型," _
                   + VouchNameField + " as 单据名称," _
                   + "bRed as 是否红字," _
                   + "dDate as 单据日期," _
                   + "cCusCode as 客户编码," _
                   + "cCusName as 客户名称," _
                   + "cVenCode as 供应商编码," _
                   + "cVenName as 供应商名称," _
                   + JFCodeField + " as 借方科目编码," _
                   + JFNameField + " as 借方科目名称," _
                   + DFCodeField + " as 贷方科目编码," _
                   + DFNameField + " as 贷方科目名称," _
                   + "iMoney as 金额," _
                   + "cMemo as 备注," _
                   + "cMaker as 制单人," _
                   + "cChecker as 审核人" _
                   + " from " + tableName
    End Function

    ''' <summary>
    ''' Wraps the query as a derived table so cFilter can refer to the alias names, loads it, and
    ''' rebinds the grid. Rebinding also discards any row filter left on the old view.
    ''' </summary>
    Private Sub ShowData()
        Dim tb As DataTable
        Dim sql As String

        Dim tableName As String = "(" + getQueryString() + ")" + "a"
        sql = "select * from " + tableName + " where " + cFilter
        tb = DataBase.GetDt(sql)

        ' The tick column exists only in memory and starts as DBNull in every row, so nothing is
        ' selected after a reload; CheckData and CreateAccVouch test it with 选择=1.
        tb.Columns.Add("选择", GetType(Boolean))
        dg1.DataSource = tb.DefaultView
    End Sub

    ''' <summary>
    ''' Reads the configured receivable and payable codes and looks each one up in the account
    ''' archive. An account must exist and have A06_bEnd set, and only then is its name stored. Both
    ''' checks always run, and the result is False if either fails.
    ''' </summary>
    Private Function GetKeMuSetting() As Boolean
        Dim bl As Boolean = True
        Me.cYSCode = YSKeMu.KeMuCode()
        Me.cYFCode = YFKeMu.KeMuCode()

        Dim bll As New BLL.Base.GradeBase
        Dim info As Model.Base.GradeBase.Info


        info = bll.getInfoCollection(Model.Constant.GradeBaseType.A05_科目档案).byCode(Me.cYSCode)
        If info Is Nothing Then
            bl = False
        Else
            If info.A06_bEnd = False Then
                bl = False
            Else
                Me.cYSName = info.A04_cName
            End If
        End If

        info = bll.getInfoCollection(Model.Constant.GradeBaseType.A05_科目档案).byCode(Me.cYFCode)
        If info Is Nothing Then
            bl = False
        Else
            If info.A06_bEnd = False Then
                bl = False
            Else
                Me.cYFName = info.A04_cName
            End If
        End If

        Return bl
    End Function

    ''' <summary>
    ''' Attaches the shared account-archive handlers to both code columns, then this form's EndEdit
    ''' handlers that resolve the typed code, and the CellEnter handler that sets per-row
    ''' editability.
    ''' </summary>
    Private Sub AddHandlers()
        ChooseForm.Base.GradeBase.addHandlers(colJFCode, ChooseForm.ShowWay.Code, Model.Constant.GradeBaseType.A05_科目档案, False)
        AddHandler colJFCode.EndEdit, AddressOf colJFCode_EndEdit

        ChooseForm.Base.GradeBase.addHandlers(colDFCode, ChooseForm.ShowWay.Code, Model.Constant.GradeBaseType.A05_科目档案, False)
        AddHandler colDFCode.EndEdit, AddressOf colDFCode_EndEdit

        AddHandler dg1.CellEnter, AddressOf dg1_CellEnter
    End Sub

    ''' <summary>
    ''' Replaces every control on the given form with one centred label that fills it, leaving only
    ''' the message visible.
    ''' </summary>
    Public Shared Sub ClearControl(ByVal frm As System.Windows.Forms.Form, Optional ByVal Msg As String = "")
        Dim lb As New Label()
        lb.Text = Msg
        lb.AutoSize = False
        lb.TextAlign = ContentAlignment.MiddleCenter
        lb.Dock = DockStyle.Fill
        frm.Controls.Clear()
        frm.Controls.Add(lb)
    End Sub

    Private Sub frmCreate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This check must come first because the query needs the account codes; on failure the
        ' form keeps just the message, with no toolbar setup, handlers or data.
        If GetKeMuSetting() = False Then
            ClearControl(Me, "科目设置不正确,请到基础档案设置")
            Exit Sub
        End If
        IniToolStrip()
        IniDataGridView()
        AddHandlers()

        ShowPZType()
        ShowData()
    End Sub
#End Region

#Region "数据校验"
    ''' <summary>
    ''' Stops at the first problem and shows a message: an empty voucher type, an empty grid, no
    ''' ticked row, or a ticked row whose debit or credit code is empty or whose two codes are
    ''' equal.
    ''' </summary>
    Private Function CheckData() As Boolean
        Dim bl As Boolean = True
        If Me.cboPZType.Text = "" Then
            myMsg("凭证类别不能为空", "提示")
            Return False
        End If

        If dg1.Rows.Count = 0 Then
            myMsg("没有选择任何行", "提示")
            Return False
        End If

        Dim dv As DataView = CType(dg1.DataSource, DataView)
        ' count(单据号) filtered by 选择=1 counts the ticked rows that have a document number; unticked
        ' rows hold False or DBNull and are not counted.
        Dim count As Integer = CInt(todbl(dv.Table.Compute("count(单据号)", "选择=1")))
        If count = 0 Then
            myMsg("没有选择任何行", "提示")
            Return False
        End If

        Dim dr As DataRow
        Dim rowName As String
        For i As Integer = 0 To dv.Count - 1
            dr = dv(i).Row
            ' Row numbers follow the view's order, counted from 1, to match what the user sees.
            rowName = "第" + CStr(i + 1) + "行"
            ' Compares the lower-cased text form of the tick value with "true".
            If tostr(dr("选择"), True).ToLower = "true".ToLower Then
                Dim JFKeMuBM As String = tostr(dr("借方科目编码"), True)
                Dim DFKeMuBM As String = tostr(dr("贷方科目编码"), True)

                If JFKeMuBM = "" Then
                    myMsg(rowName + "借方科目编码不能为空", "提示")
                    Return False
                End If

                If DFKeMuBM = "" Then
                    myMsg(rowName + "贷方科目编码不能为空", "提示")
                    Return False
                End If

                If JFKeMuBM = DFKeMuBM Then
                    myMsg(rowName + "借方科目编码与贷方科目编码不能相同", "提示")
                    Return False
                End If
            End If
        Next

        Return bl
    End Function
#End Region

#Region "业务函数"
    ''' <summary>
    ''' Runs inside the caller's transaction through cmd. It filters the grid's view to ticked rows
    ''' and takes a copy, then gets one new voucher code. Next it updates each source document's
    ''' account field and stamps it with that code, and finally it builds merged debit and credit
    ''' lines and a header and inserts them.
    ''' </summary>
    Private Sub CreateAccVouch(ByVal cmd As DbCommand)
        Dim dv As DataView
        dv = CType(dg1.DataSource, DataView)
        ' The filter is set on the grid's own view, so the grid shows only ticked rows until
        ' ShowData rebinds.
        dv.RowFilter = "选择=1"

        ' ToTable snapshots only the filtered rows, and the copy's default view is then walked in
        ' that order.
        Dim dt As DataTable = dv.ToTable

        Dim dt2 As DataTable = dt.Copy()
        Dim dv2 As DataView = dt2.DefaultView()
        ' One code serves the whole run; it is drawn through cmd so it belongs to the same
        ' transaction.
        Dim cPZCode As String = NewOrderCode.NewOrderCode.getNewOrderCode(Model.Constant.VouchType.A26_凭证, LoginInfo.LoginDate, cmd)

        ' Every line's memo is the document name of the first ticked row. CheckData has ensured
        ' that at least one ticked row exists, so index 0 is present.
        Dim cMemo As String = tostr(dv2(0).Row("单据名称"), True)

        For i As Integer = 0 To dv2.Count - 1 Step 1
            Dim dr As DataRow = dv2(i).Row

            Dim cCode As String = tostr(dr("单据号"), True)
            Dim cVouchType As String = tostr(dr("单据类型"), True)

            Dim cKeMuCodeJF As String = tostr(dr("借方科目编码"), True)
            Dim cKeMuCodeDF As String = tostr(dr("贷方科目编码"), True)

            ' Each type writes back the side its own account field stands on in the query above:
            ' the credit side for receivable, payment and other receipt, and the debit side for
            ' payable, receipt, other payment and transfer.
            Select Case cVouchType
                Case Model.Constant.VouchType.A17_其它应收单, Model.Constant.VouchType.A20_付款单
                    DAL.Order.CaiWuOrder.Order.Create().Update_KeMuCode(cCode, cVouchType, cKeMuCodeDF, cmd)

                Case Model.Constant.VouchType.A18_其它应付单, Model.Constant.VouchType.A19_收款单
                    DAL.Order.CaiWuOrder.Order.Create().Update_KeMuCode(cCode, cVouchType, cKeMuCodeJF, cmd)

                Case Model.Constant.VouchType.A21_其它收款单
                    DAL.Order.CaiWuOrder.Order.Create().Update_KeMuCode2(cCode, cVouchType, cKeMuCodeDF, cmd)

                Case Model.Constant.VouchType.A22_其它付款单, Model.Constant.VouchType.A23_现金银行转帐单
                    DAL.Order.CaiWuOrder.Order.Create().Update_KeMuCode2(cCode, cVouchType, cKeMuCodeJF, cmd)
            End Select
            ' Stamping the voucher code removes the document from the query, which lists only rows
            ' with an empty code.
            DAL.Order.CaiWuOrder.Order.Create().SignPZCode(cCode, cVouchType, cPZCode, cmd)
        Next

        '生成凭证
        Dim AccVouchs As Model.Order.AccVouch.OrdersInfoCollection
        AccVouchs = New Model.Order.AccVouch.OrdersInfoCollection

        For i2 As Integer = 0 To dv2.Count - 1 Step 1
            Dim dr As DataRow = dv2(i2).Row

            Dim cKeMuCodeJF As String = tostr(dr("借方科目编码"), True)
            Dim iJF As Double = todbl(dr("金额"))

            ' Debit lines are merged by account. get_byDF(0) limits the search to lines with
            ' no credit amount. Example: two rows debiting the same account for 100 and 50 give
            ' one debit line of 150.
            Dim AccVouch As Model.Order.AccVouch.OrdersInfo = AccVouchs.get_byDF(0).getInfo_byKeMuCode(cKeMuCodeJF)

            If AccVouch Is Nothing Then
                AccVouch = New Model.Order.AccVouch.OrdersInfo
                AccVouch.Nuke.A01_cCode = cPZCode
                AccVouch.Nuke.B02_cMemo = cMemo
                AccVouch.Nuke.B03_cKeMuCode = cKeMuCodeJF
                AccVouch.Nuke.B05_iJF = iJF

                AccVouchs.Add(AccVouch)
            Else
                AccVouch.B05_iJF += iJF
            End If
        Next


        ' Credit lines are merged the same way among lines with no debit amount, so an account
        ' that is both a debit and a credit gets two separate lines. Each row adds the same 金额 to
        ' one debit and one credit line, so total debit equals total credit; two rows of 100 and
        ' 50 give 150 on each side.
        For i As Integer = 0 To dv2.Count - 1 Step 1
            Dim dr As DataRow = dv2(i).Row

            Dim cKeMuCodeDF As String = tostr(dr("贷方科目编码"), True)
            Dim iDF As Double = todbl(dr("金额"))

            Dim AccVouch As Model.Order.AccVouch.OrdersInfo = AccVouchs.get_byJF(0).getInfo_byKeMuCode(cKeMuCodeDF)

            If AccVouch Is Nothing Then
                AccVouch = New Model.Order.AccVouch.OrdersInfo
                AccVouch.Nuke.A01_cCode = cPZCode
                AccVouch.Nuke.B02_cMemo = cMemo
                AccVouch.Nuke.B03_cKeMuCode = cKeMuCodeDF
                AccVouch.Nuke.B06_iDF = iDF

                AccVouchs.Add(AccVouch)
            Else
                AccVouch.B06_iDF += iDF
            End If
        Next

        ' The header takes the voucher total from the debit lines, the login date for its date,
        ' year and month, and the type code extracted from the box text.
        Dim AccVouchItem As New Model.Order.AccVouch.OrderInfo
        AccVouchItem.Nuke.A01_cCode = cPZCode
        AccVouchItem.Nuke.A02_dDate = LoginInfo.LoginDate
        AccVouchItem.Nuke.A03_cPZTypeCode = getCode(Me.cboPZType.Text)
        AccVouchItem.Nuke.A06_cMaker = LoginInfo.UserName
        AccVouchItem.Nuke.A10_iMoney = AccVouchs.Total_byJF()
        AccVouchItem.Nuke.A11_iYear = LoginInfo.LoginDate.Year
        AccVouchItem.Nuke.A12_iMonth = LoginInfo.LoginDate.Month

        ' Lines are inserted before the header, all through the same command and transaction.
        For Each AccVouch As Model.Order.AccVouch.OrdersInfo In AccVouchs
            DAL.Order.AccVouch.Orders.Create().Insert(AccVouch, cmd)
        Next

        DAL.Order.AccVouch.Order.Create().Insert(AccVouchItem, cmd)
    End Sub

    ''' <summary>
    ''' Opens the shared connection, begins a transaction, runs the worker above and commits. Any
    ''' exception is shown, rolls the transaction back and returns Failure. The connection is closed
    ''' in every case.
    ''' </summary>
    Public Function CreateAccVouch() As ExecResult
        Dim cmd As DbCommand = DataBase.DBProviderFactory.CreateCommand
        cmd.Connection = DataBase.Conn

        Dim tran As DbTransaction
        Try
            DataBase.Conn.Open()
            tran = DataBase.Conn.BeginTransaction
            cmd.Transaction = tran

            CreateAccVouch(cmd)

            tran.Commit()
            myMsg("生成成功")

        Catch ex As Exception
            myMsg(ex.Message)
            ' tran stays Nothing when opening the connection or starting the transaction throws,
            ' so there is nothing to roll back.
            If tran IsNot Nothing Then
                tran.Rollback()
            End If
            Return ExecResult.Failure
        Finally
            DataBase.Conn.Close()
        End Try
    End Function
#End Region

#Region "响应函数"
    Private Sub TS_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        ' Ending the edit and moving focus off the grid pushes any pending cell edit, such as a
        ' tick or a typed account code, into the table before the button logic reads it.
        dg1.EndEdit()
        Me.cboPZType.Focus()

        Select Case e.ClickedItem.Name
            Case TS.T13_Filter.Name
                ' Loads an empty result with the full column set so the query dialog, keyed by
                ' this form's type name, can offer the alias columns; an empty answer keeps the
                ' current filter.
                Dim tableName As String = "(" + getQueryString() + ")" + "a"
                Dim dt As DataTable = DataBase.GetDt("select * from " + tableName + " where 1=2")
                Dim fName As String = Me.GetType().ToString()
                Dim filter As String = QueryForm.Query.FilterString_forDataBase(fName, dt)
                If filter <> "" Then
                    cFilter = filter
                    ShowData()
                End If

            Case TS.TDefine1.Name '全选
                If Me.dg1.Rows.Count = 0 Then Exit Sub
                Dim dv As DataView = CType(dg1.DataSource, DataView)
                ' Walks the underlying table rather than the view, so rows hidden by a row filter
                ' are ticked too.
                For Each dr As DataRow In dv.Table.Rows
                    dr("选择") = True
                Next
            Case TS.TDefine2.Name '全清
                If Me.dg1.Rows.Count = 0 Then Exit Sub
                Dim dv As DataView = CType(dg1.DataSource, DataView)
                For Each dr As DataRow In dv.Table.Rows
                    dr("选择") = False
                Next
            Case TS.TDefine3.Name '生成凭证
                ' Refuses to continue when the accounting module is month-end closed for the login
                ' year and month; this runs before any validation.
                Dim moduleId As String = Model.Constant.ModuleId.A10_帐务管理
                Dim moduleName As String = Model.Constant.ModuleId.toModuleName(moduleId)
                Dim dt As DateTime = LoginInfo.LoginDate
                If Mend.Mend.isMend(moduleId, dt.Year, dt.Month) Then
                    myMsg("[" + moduleName + "]" + CStr(dt.Year) + "年" + CStr(dt.Month) + "月已经月结", "提示")
                    Exit Sub
                End If

                If CheckData() = False Then
                    Exit Sub
                End If

                ' Reloads only on success; the reload drops the stamped documents and resets every
                ' tick.
                If Me.CreateAccVouch() = ExecResult.Success Then
                    ShowData()
                End If

            Case TS.T20_Refresh.Name
                ShowData()
            Case TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Resolves the typed debit code against the account archive. A known code is written back with
    ''' its stored code and name; an unknown or empty code clears both cells. No end-level test is
    ''' made here.
    ''' </summary>
    Private Sub colJFCode_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim dgvr As DataGridViewRow = dg1.CurrentRow
            Dim dgc As Control.DataGridViewZoomColumn = sender
            Dim cKeMuCode As String = tostr(dgc.Text, True)

            Dim bll As New BLL.Base.GradeBase
            Dim info As Model.Base.GradeBase.Info = bll.getInfoCollection(Model.Constant.GradeBaseType.A05_科目档案).byCode(cKeMuCode)
            If info IsNot Nothing Then
                dgvr.Cells(Me.colJFCode.Name).Value = info.A03_cCode
                dgvr.Cells(Me.colJFName.Name).Value = info.A04_cName
            Else
                dgvr.Cells(Me.colJFCode.Name).Value = ""
                dgvr.Cells(Me.colJFName.Name).Value = ""
            End If
        Catch ex As Exception
            myMsg(ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Same as the debit handler, but for the credit code and name cells.
    ''' </summary>
    Private Sub colDFCode_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim dgvr As DataGridViewRow = dg1.CurrentRow
            Dim dgc As Control.DataGridViewZoomColumn = sender
            Dim cKeMuCode As String = tostr(dgc.Text, True)

            Dim bll As New BLL.Base.GradeBase
            Dim info As Model.Base.GradeBase.Info = bll.getInfoCollection(Model.Constant.GradeBaseType.A05_科目档案).byCode(cKeMuCode)
            If info IsNot Nothing Then
                dgvr.Cells(Me.colDFCode.Name).Value = info.A03_cCode
                dgvr.Cells(Me.colDFName.Name).Value = info.A04_cName
            Else
                dgvr.Cells(Me.colDFCode.Name).Value = ""
                dgvr.Cells(Me.colDFName.Name).Value = ""
            End If
        Catch ex As Exception
            myMsg(ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' ReadOnly is set on the whole column each time a cell is entered, so it follows the current
    ''' row's type. The debit code is editable only for other payables and other payments, and the
    ''' credit code only for other receivables and other receipts. A type outside the seven leaves
    ''' the previous setting in place.
    ''' </summary>
    Private Sub dg1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim dgc As DataGridViewColumn = dg1.Columns(e.ColumnIndex)
        Dim cell As System.Windows.Forms.DataGridViewCell = dg1.CurrentCell
        Dim row As DataGridViewRow = dg1.CurrentRow

        Dim cVouchType As String = tostr(row.Cells(Me.colVouchType.Name).Value, True)

        If dgc Is Me.colJFCode Then
            Select Case cVouchType
                Case Model.Constant.VouchType.A17_其它应收单
                    dgc.ReadOnly = True
                Case Model.Constant.VouchType.A18_其它应付单
                    dgc.ReadOnly = False
                Case Model.Constant.VouchType.A19_收款单
                    dgc.ReadOnly = True
                Case Model.Constant.VouchType.A20_付款单
                    dgc.ReadOnly = True
                Case Model.Constant.VouchType.A21_其它收款单
                    dgc.ReadOnly = True
                Case Model.Constant.VouchType.A22_其它付款单
                    dgc.ReadOnly = False
                Case Model.Constant.VouchType.A23_现金银行转帐单
                    dgc.ReadOnly = True
            End Select
        ElseIf dgc Is Me.colDFCode Then
            Select Case cVouchType
                Case Model.Constant.VouchType.A17_其它应收单
                    dgc.ReadOnly = False
                Case Model.Constant.VouchType.A18_其它应付单
                    dgc.ReadOnly = True
                Case Model.Constant.VouchType.A19_收款单
                    dgc.ReadOnly = True
                Case Model.Constant.VouchType.A20_付款单
                    dgc.ReadOnly = True
                Case Model.Constant.VouchType.A21_其它收款单
                    dgc.ReadOnly = False
                Case Model.Constant.VouchType.A22_其它付款单
                    dgc.ReadOnly = True
                Case Model.Constant.VouchType.A23_现金银行转帐单
                    dgc.ReadOnly = True
            End Select
        End If


        ' Keeps exactly the current cell selected, and gives read-only cells a plain white and
        ' black selection style so they do not look editable.
        For Each cell2 As DataGridViewCell In dg1.SelectedCells
            cell2.Selected = False
        Next
        cell.Selected = True
        dg1.DefaultCellStyle.SelectionBackColor = IIf(dgc.ReadOnly, Color.White, SystemColors.Highlight)

        dg1.DefaultCellStyle.SelectionForeColor = IIf(dgc.ReadOnly, Color.Black, Color.White)
    End Sub
#End Region

End Class
