' Binds one voucher form to its data model. It sets up the toolbar by user rights, the grid
' columns and the pick-list handlers. ShowData fills the form from an AnOrderInfo, and
' CurrentOrder builds one back from the controls. CheckData validates the header and body before
' saving. The body collection carries a row whose memo is "合计"; AddOrComputeTotalRow keeps its
' debit and credit sums current. Every method works on the form held in frm, so IniControl and
' AddHandlers must run before data is shown or read.
Imports Control
Imports Common
Imports Model.Constant
Imports Model.Order.AccVouch
Imports Model.Define
Imports Common.ConvertData
Imports Common.Debug

Namespace Order
Class AccVouchHelper
    ''' <summary>
    ''' The form every method reads and writes; it is set once in the constructor and never
    ''' replaced.
    ''' </summary>
    Dim frm As AccVouch
    Sub New(ByVal frm As AccVouch)
        MyBase.New()
        Me.frm = frm
    End Sub
#Region "工具栏"
    ''' <summary>
    ''' 初始化工具栏(看权限)//可以默认这样用Me可以不写
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub IniToolStrip_byPower()
        Dim ts As MyToolStrip = frm.TS

        '根据权限使某些按钮不可看// 看`录入、编辑、删除、保存、放弃、增行、插行、删行`权限
        Dim strType As String = VouchType.ModuleId(VouchType.A26_凭证)
        Dim strModuleCode As String = ModuleId.toModuleName(strType)
        Dim strOrderName As String = VouchType.getOrderName(VouchType.A26_凭证)
        Dim strOrderCode As String = strModuleCode & "-" & strOrderName
        ' Without the edit right, only the editing and row buttons are hidden; print, export,
        ' navigation, refresh and exit keep the visibility IniToolStrip gave them.
        If User.User.Create.CanEdit(User.LoginInfo.UserName, strOrderCode) = False Then
            ts.T03_Add.Visible = False
            ts.T04_Change.Visible = False
            ts.T05_Delete.Visible = False
            ts.T06_Save.Visible = False
            ts.T07_Cancel.Visible = False

            ts.T14_AddRow.Visible = False
            ts.T15_InsertRow.Visible = False
            ts.T16_DeleteRow.Visible = False

        End If
        '审核/弃审反向，初始化已在BLL里。若无权限，则需隐藏//通过T17_Check对象->QX
        ts.T17_Check.Visible = User.User.Create.CanCheck(User.LoginInfo.UserName, strOrderCode)
    End Sub

    Private Sub IniToolStrip()
        ' Every button is made visible first, and the rights pass runs last so it can hide
        ' buttons; reversing the order would undo the permission hiding.
        Dim ts As MyToolStrip = frm.TS

        '所有按钮全显示,除了【前往】【审核】
        ts.T01_PrintPreview.Visible = True
        ts.T02_Export.Visible = True
        ts.T03_Add.Visible = True
        ts.T04_Change.Visible = True
        ts.T05_Delete.Visible = True
        ts.T06_Save.Visible = True
        ts.T07_Cancel.Visible = True
        ts.T08_First.Visible = True
        ts.T09_Previous.Visible = True
        ts.T10_Next.Visible = True
        ts.T11_Last.Visible = True
        ts.T12_Place.Visible = True
        ts.T14_AddRow.Visible = True
        ts.T15_InsertRow.Visible = True
        ts.T16_DeleteRow.Visible = True
        ts.T17_Check.Visible = True

        ts.T20_Refresh.Visible = True
        ts.T21_Exit.Visible = True

        '根据权限使某些按钮不可看
        IniToolStrip_byPower()
    End Sub
#End Region
#Region "控件"
    Private Sub IniDataGridViewColumn()
        '为了支持国外用户，我们将列头设置成啥，就支持啥。
        '列名是由列头设置的，别的语言要在显示时，不报错。
        For Each column As DataGridViewColumn In frm.dg1.Columns
            ' Each column's Name is taken from its header text, so code that looks up columns by
            ' name follows whatever header the grid shows.
            column.Name = column.HeaderText
        Next

        ' Column generation is off, so only the designed columns appear; each one is bound to an
        ' OrdersInfo property through the names in OrdersInfo.PN.
        frm.dg1.AutoGenerateColumns = False
        With OrdersInfo.PN
            frm.colMemo.DataPropertyName = .B02_cMemo
            frm.colKeMuCode.DataPropertyName = .B03_cKeMuCode
            frm.colKeMuName.DataPropertyName = .B04_cKeMuName
            frm.colJF.DataPropertyName = .B05_iJF
            frm.colDF.DataPropertyName = .B06_iDF
        End With
    End Sub

    ''' <summary>
    ''' 初始化控件
    ''' </summary>
    ''' <remarks></remarks>
    Sub IniControl()
        '窗体
        Dim strType As String = VouchType.A26_凭证
        frm.Text = VouchType.getOrderName(strType)

        ' The toolbar is set before the grid columns; neither step depends on data, so both can
        ' run before any voucher is loaded.
        IniToolStrip()

        IniDataGridViewColumn()
    End Sub
#End Region
#Region "辅助"
    ''' <summary>
    ''' 清除数据
    ''' </summary>
    ''' <remarks></remarks>
    Sub ClearData()
        With frm
            .txtCode.Text = ""
            .txtDate.Text = ""
            .txtPZTypeName.Text = ""
            .txtPZTypeName.Value = ""
            .txtDoc.Text = ""
            .txtMaker.Text = ""
            .txtChecker.Text = ""
            .txtCheckDate.Text = ""

            ' The grid gets five blank rows ready for entry; no total row is added here, unlike in
            ' ShowData.
            Dim mdls As New OrdersInfoCollection
            For i As Integer = 1 To 5
                mdls.Add(New OrdersInfo)
            Next
            .dg1.DataSource = mdls
        End With
    End Sub

    ''' <summary>
    ''' 截面变状态(第一个控件获取焦点)//界面上没有EBL的，要这样写Enabled=false
    ''' </summary>
    ''' <remarks></remarks>
    Sub eblTrue(ByVal bAdd As Boolean)
        With frm
            ' bAdd decides whether the voucher code is editable: true when adding a new voucher,
            ' false when editing one so its code stays fixed. Maker, checker and check date are
            ' not re-enabled, so they stay as eblFalse left them.
            .txtCode.Focus()

            .txtCode.Enabled = bAdd
            .txtDate.Enabled = True
            .txtPZTypeName.Enabled = True
            .txtDoc.Enabled = True
            .dg1.ReadOnly = False
            ' The grid becomes editable as a whole, but the subject-name column is locked again
            ' right after.
            .colKeMuName.ReadOnly = True     '科目名称不允许修改
        End With
    End Sub
    ''' <summary>
    ''' 截面变状态
    ''' </summary>
    ''' <remarks></remarks>
    Sub eblFalse()
        With frm
            .txtCode.Enabled = False
            .txtDate.Enabled = False
            .txtPZTypeName.Enabled = False
            .txtDoc.Enabled = False
            .txtMaker.Enabled = False
            .txtChecker.Enabled = False
            .txtCheckDate.Enabled = False
            .dg1.ReadOnly = True
        End With
    End Sub
#End Region
#Region "数据载入"
    ''' <summary>
    ''' 初始化控件可选择性的事件
    ''' </summary>
    ''' <remarks></remarks>
    Sub AddHandlers()
        ' The voucher-type box shows the chosen name in Text and keeps the code in Value, which
        ' ShowData, CurrentOrder and CheckData all rely on.
        ChooseForm.Base.BaseRecord.addHandlers(frm.txtPZTypeName, ChooseForm.ShowWay.Name, BaseRecordType.A05_凭证类别)
        ChooseForm.Base.Memo.addHandlers(frm.colMemo)
        ChooseForm.Base.GradeBase.addHandlers(frm.colKeMuCode, ChooseForm.ShowWay.Code, GradeBaseType.A05_科目档案, False)
    End Sub
    ''' <summary>
    ''' 载入数据
    ''' </summary>
    ''' <param name="mdl"></param>
    ''' <remarks></remarks>
    Sub ShowData(ByVal mdl As AnOrderInfo)
        With frm
            '存放单据信息
            .txtCode.Text = mdl.OrderInfo.A01_cCode
            ' A date equal to Nothing, the type's default, shows as an empty box instead of the
            ' default date.
            .txtDate.Text = IIf(mdl.OrderInfo.A02_dDate = Nothing, "", mdl.OrderInfo.A02_dDate)
            .txtPZTypeName.Text = mdl.OrderInfo.A04_cPZTypeName
            .txtPZTypeName.Value = mdl.OrderInfo.A03_cPZTypeCode
            ' A document count of zero shows as an empty box.
            .txtDoc.Text = IIf(mdl.OrderInfo.A05_iDoc = Nothing, "", mdl.OrderInfo.A05_iDoc)
            .txtMaker.Text = mdl.OrderInfo.A06_cMaker
            .txtChecker.Text = mdl.OrderInfo.A07_cChecker
            .txtCheckDate.Text = IIf(mdl.OrderInfo.A08_dCheckDate = Nothing, "", mdl.OrderInfo.A08_dCheckDate)
            ' The check button's caption follows the checked flag: "弃审" when checked, "审核"
            ' otherwise.
            .TS.T17_Check.Text = IIf(mdl.OrderInfo.A09_bChecked, "弃审", "审核")

            '存放单据表体信息
            AddOrComputeTotalRow(mdl.OrdersInfos)
            .dg1.DataSource = mdl.OrdersInfos
        End With

    End Sub

    ''' <summary>
    ''' 返回当前单据
    ''' </summary>
    ''' <remarks></remarks>
    Function CurrentOrder() As AnOrderInfo
        Dim mdl As New AnOrderInfo

        '存放单据信息
        Dim headInfo As New OrderInfo
        mdl.OrderInfo = headInfo
        With frm
            '存放单据信息
            headInfo.Nuke.A01_cCode = tostr(.txtCode.Text, True)
            headInfo.Nuke.A02_dDate = IIf(.txtDate.Text = "", Nothing, .txtDate.Text)
            headInfo.Nuke.A03_cPZTypeCode = .txtPZTypeName.Value
            headInfo.Nuke.A05_iDoc = todbl(.txtDoc.Text)
            headInfo.Nuke.A06_cMaker = tostr(.txtMaker.Text, True)
            headInfo.Nuke.A07_cChecker = tostr(.txtChecker.Text, True)
            headInfo.Nuke.A08_dCheckDate = IIf(.txtCheckDate.Text = "", Nothing, .txtCheckDate.Text)

            '存放单据表体信息
            mdl.OrdersInfos = .dg1.DataSource

            '清除多余的空行
            mdl.OrdersInfos = DeleteEmptyRow(mdl.OrdersInfos)

            '赋值单据编号
            For Each mdlB As OrdersInfo In mdl.OrdersInfos
                ' Every kept body row gets the header's voucher code, which links the rows to this
                ' voucher.
                mdlB.A01_cCode = mdl.OrderInfo.A01_cCode
            Next

            '单据金额N011。这是属于表头
            headInfo.Nuke.A10_iMoney = mdl.OrdersInfos.Total_byJF
        End With
        Return mdl
    End Function
#End Region
#Region "数据检查"
    ''' <summary>
    ''' 删除不必要的空行
    ''' </summary>
    ''' <remarks></remarks>
    Function DeleteEmptyRow(ByVal mdls As OrdersInfoCollection) As OrdersInfoCollection
        ' A row is kept only if its subject code is not blank. Input order is kept, and an input
        ' with no such rows gives an empty collection.
        Dim mdls0 As New OrdersInfoCollection
        For Each mdl As OrdersInfo In mdls
            If tostr(mdl.B03_cKeMuCode, True) <> "" Then
                mdls0.Add(mdl)
            End If
        Next
        Return mdls0
    End Function

    ''' <summary>
    ''' 检查数据
    ''' </summary>
    ''' <remarks></remarks>
    Function CheckData() As Boolean
        ' Checks stop at the first failure, and each failure shows its own message: voucher code,
        ' date, voucher type (checked by its code in Value), then the body rows.
        Dim bOK As Boolean = True

        '表头合法性(都不能为空)
        If Not CheckData(frm.txtCode, False) Then Return False
        If Not CheckData(frm.txtDate, False) Then Return False
        If Not CheckData(frm.txtPZTypeName, True) Then Return False

        '表体点击检查SmartGrid中OrderInfo的合法性
        Dim mdls As OrdersInfoCollection = frm.dg1.DataSource
        '删除空行
        mdls = DeleteEmptyRow(mdls)
        ' The count is taken after blank-code rows are dropped, so a grid holding only the five
        ' blank rows fails here.
        If mdls.Count = 0 Then
            myMsg("表体没有数据", "提示")
            Return False
        End If
        ' Each row needs a memo, a subject code, and exactly one non-zero amount. For example,
        ' debit 100 with credit 0 passes, while 100 with 50 fails, and 0 with 0 fails.
        For Each mdl As OrdersInfo In mdls
            If mdl.Nuke.B02_cMemo = "" Then
                myMsg("表体[" & frm.colMemo.HeaderText & "]不能为空", "提示")
                Return False
            End If
            If mdl.Nuke.B03_cKeMuCode = "" Then
                myMsg("表体[" & frm.colKeMuCode.HeaderText & "]不能为空", "提示")
                Return False
            End If

            '借方、贷方罚单其一(且不能同时输入）
            If (mdl.Nuke.B05_iJF = 0 And mdl.Nuke.B06_iDF = 0) _
                Or (mdl.Nuke.B05_iJF <> 0 And mdl.Nuke.B06_iDF <> 0) Then
                myMsg("表体[" & frm.colJF.HeaderText & "]和[" & frm.colDF.HeaderText & "]必填其一", "提示")
                Return False
            End If

        Next
        '保证借贷平衡
        If mdls.Total_byJF <> mdls.Total_byDF Then
            ' Reached when the column totals differ, for example debits 100 + 50 against a single
            ' credit of 120.
            myMsg("借方金额与贷方金额累计数不相等", "提示")
            Return False
        Else

        End If

        Return bOK
    End Function

    ''' <summary>
    ''' A box not placed on frm.pnl is skipped and counts as valid. bCheckType False tests the
    ''' displayed text; True tests Value, the chosen code behind the text.
    ''' </summary>
    Function CheckData(ByVal txt As MyTextBox, ByVal bCheckType As Boolean) As Boolean
        Dim bCheck As Boolean = True
        If Not frm.pnl.Controls.Contains(txt) Then
            Return True
        End If
        Select Case bCheckType
            Case False
                '检查不能为空
                If Trim(txt.Text) = "" Then
                    myMsg("[" & txt.Caption & "]不能为空", "提示")
                    bCheck = False
                End If
            Case True
                If Trim(txt.Value) = "" Then
                    myMsg("[" & txt.Caption & "]不能为空", "提示")
                    bCheck = False
                End If
        End Select

        Return bCheck
    End Function
#End Region
#Region "合计行"
    ''' <summary>
    ''' 提取合计行
    ''' </summary>
    ''' <param name="mdls"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getTotalRow(ByVal mdls As OrdersInfoCollection) As OrdersInfo
        ' Returns the first row whose memo is "合计", or Nothing when there is none.
        For Each mdl As OrdersInfo In mdls
            If mdl.B02_cMemo = "合计" Then
                Return mdl
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 去除合计行
    ''' </summary>
    ''' <param name="mdls"></param>
    ''' <remarks></remarks>
    Sub RemoveTotalRow(ByVal mdls As OrdersInfoCollection)
        ' The loop returns right after Remove, so only the first total row is removed and the loop
        ' does not go on over a collection it has just changed.
        Try
            For Each mdl As OrdersInfo In mdls
                If mdl.B02_cMemo = "合计" Then
                    mdls.Remove(mdl)
                    Return
                End If
            Next
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub


    ''' <summary>
    ''' 如果表体没有合计行,则追加合计行
    ''' </summary>
    ''' <param name="mdls"></param>
    ''' <remarks></remarks>
    Sub AddOrComputeTotalRow(ByVal mdls As OrdersInfoCollection)
        Try
            '添加合计行
            Dim mdlTotal As OrdersInfo = getTotalRow(mdls)
            If mdlTotal Is Nothing Then
                mdlTotal = New OrdersInfo
                mdlTotal.B02_cMemo = "合计"
                mdls.Add(mdlTotal)
            End If

            ' The collection is turned into a DataTable so Compute can sum the columns. The filter
            ' leaves out the total row itself so its old sums are not counted, and isNull lets
            ' rows with no memo pass the filter. For example, debit rows of 100 and 50 give a
            ' total debit of 150.
            Dim dtb As DataTable = toTable(mdls, GetType(OrdersInfo))
            With OrdersInfo.PN
                Dim strFilter As String = "isNull(" & .B02_cMemo & ",'')<>'合计'"
                mdlTotal.B05_iJF = todbl(dtb.Compute("sum(" & .B05_iJF & ")", strFilter))
                mdlTotal.B06_iDF = todbl(dtb.Compute("sum(" & .B06_iDF & ")", strFilter))
            End With

            '刷新行，避免滚动条
            For Each row As DataGridViewRow In frm.dg1.Rows
                If row.DataBoundItem Is mdlTotal Then
                    frm.dg1.RefreshRow(row)
                End If
            Next

        Catch ex As Exception
            ' Any failure in adding or summing is shown as a message and not passed on to the
            ' caller.
            myMsg(ex.Message, "提示")
        End Try
    End Sub

#End Region
End Class
End Namespace
