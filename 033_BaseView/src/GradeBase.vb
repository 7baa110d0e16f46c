' Maintains one kind of hierarchical archive, selected by a type string, as a tree on the left and
' an edit panel on the right. Each level's code length comes from a per-type code rule, and a
' record's level and parent are found by matching code length against running sums of that rule.
' Toolbar clicks move the shared toolbar state between Browse, Add and Change, and Save reads that
' state to choose between insert and update. Every change goes through the business layer and then
' reloads the whole tree. For the subject archive, an extra button can bulk-import first-level
' records from a text file inside one transaction.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.IO
Imports System.Text
Imports Model
Imports Common

Friend Class GradeBase
    Private bll As New BLL.Base.GradeBase
    ''' <summary>
    ''' InitializeComponent must run before the type is assigned, because the GradeBaseType setter
    ''' writes to the form caption and to controls.
    ''' </summary>
    Sub New(Byval cGradeBaseType As String)
        InitializeComponent()
        Me.GradeBaseType = cGradeBaseType
    End Sub
    ''' <summary>
    ''' Setting the type also sets the caption. For any type other than the subject archive, it
    ''' hides the balance-way radios and the cash-bank checkbox.
    ''' </summary>
    Protected Property GradeBaseType() As String
        Get
            Return _GradeBaseType
        End Get
        Set(ByVal value As String)
            _GradeBaseType = value
            Me.Text = Constant.GradeBaseType.GradeBaseName(value)
            If value <> Constant.GradeBaseType.A05_科目档案 Then
                lblWay.Visible = False
                rdo1.Visible = False
                rdo2.Visible = False
                chkCashBank.Visible = False
            End If
        End Set
    End Property
    Private _GradeBaseType As String
    ''' <summary>
    ''' The setter needs at least nine entries and shows one group of asterisks per level. For
    ''' example, a rule {4,2,2,0,0,0,0,0,0} displays "**** ** ** " followed by a space for each
    ''' zero-length level.
    ''' </summary>
    Private Property CodeRules() As Integer()
        Get
            Return _CodeRules
        End Get
        Set(ByVal value As Integer())
            _CodeRules = value
            Dim s As String = ""
            For i As Integer = 0 To 8
                s = s & StrDup(_CodeRules(i), "*") & " "
            Next
            lblShow.Text = "编码规则:" & s
        End Set
    End Property
    ''' <summary>
    ''' Nine elements, indices 0 to 8, matching the fixed 0-to-8 loops in the setter and in the
    ''' code-length helpers.
    ''' </summary>
    Private _CodeRules(8) As Integer
    Private Sub IniToolStrip()
        TS.T01_PrintPreview.Visible = True
        TS.T02_Export.Visible = True

        TS.T03_Add.Visible = True
        TS.T04_Change.Visible = True
        TS.T05_Delete.Visible = True
        TS.T06_Save.Visible = True
        TS.T07_Cancel.Visible = True

        TS.T20_Refresh.Visible = True
        TS.T21_Exit.Visible = True
        ' The import button is offered only for the subject archive, so the import handler's use
        ' of GradeBaseType always means that type.
        If GradeBaseType = Constant.GradeBaseType.A05_科目档案 Then
            TS.TDefine1.Text = "引入科目"
            TS.TDefine1.Visible = True
        End If
    End Sub
    Private Sub txtClear()
        txtCode.Text = ""
        txtName.Text = ""
        rdo1.Checked = True
        chkCashBank.Checked = False
    End Sub
    Private Sub eblFalse()
        txtCode.Enabled = False
        txtName.Enabled = False
        rdo1.Enabled = False
        rdo2.Enabled = False
        chkCashBank.Enabled = False
    End Sub
    ''' <summary>
    ''' In change mode the code box stays locked, because Save finds the existing record by
    ''' txtCode.Text.
    ''' </summary>
    Private Sub eblTrue(Byval bAdd As Boolean)
        txtCode.Focus()
        txtCode.Enabled = bAdd
        txtName.Enabled = True
        rdo1.Enabled = True
        rdo2.Enabled = True
        chkCashBank.Enabled = True
    End Sub
    ''' <summary>
    ''' Editing controls are reset first. The full collection is then fetched again and converted to
    ''' tree nodes, so the tree always reflects stored data rather than local edits.
    ''' </summary>
    Private Sub RefreshData()
        txtClear()
        eblFalse()
        Dim cols As Model.Base.GradeBase.InfoCollection = bll.getInfoCollection(GradeBaseType)
        Dim nodes As Control.MyTreeView.GradeInfoCollection = ConvertData.Control.GradeInfo.toGradeInfos(cols)
        TV.FillGradeInfo(nodes, True)
        If TV.SelectedNode IsNot Nothing Then
            TV.SelectedNode.Expand()
        End If
    End Sub
    ''' <summary>
    ''' A code is accepted only if its length equals a cumulative rule length and, below level one,
    ''' its parent already exists. With rule {4,2,2,...}, "100201" matches at i=1 (4+2=6), so parent
    ''' "1002" must be present. When no length matches, the Boolean function falls through and
    ''' returns False.
    ''' </summary>
    Private Function isPass(Byval cCode As String) As Boolean
        Dim cLen As Integer = cCode.Length
        Dim nLen As Integer
        For i As Integer = 0 To 8
            nLen += CodeRules(i)
            If cLen = nLen Then
                If i = 0 Then
                    Return True
                Else
                    Dim cParentCode As String = cCode.Substring(0, cLen - CodeRules(i))
                    Dim cols As Model.Base.GradeBase.InfoCollection = bll.getInfoCollection(GradeBaseType)
                    If cols.byCode(cParentCode) IsNot Nothing Then
                        Return True
                    End If
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Returns the first level whose cumulative length equals the code length, e.g. length 6 under
    ''' {4,2,...} gives 2. When later rule entries are zero, the sums repeat, and the earliest level
    ''' wins. No match returns 0.
    ''' </summary>
    Private Function getGrade(Byval cCode As String) As Integer
        Dim cLen As Integer = cCode.Length
        Dim nLen As Integer
        For i As Integer = 0 To 8
            nLen += CodeRules(i)
            If cLen = nLen Then
                Return i + 1
            End If
        Next
    End Function
    ''' <summary>
    ''' The parent is the code minus the last level's segment: "100201" under {4,2,...} gives
    ''' "1002". A first-level code gives an empty string. No match returns Nothing.
    ''' </summary>
    Private Function getParentCode(Byval cCode As String) As String
        Dim cLen As Integer = cCode.Length
        Dim nLen As Integer
        For i As Integer = 0 To 8
            nLen += CodeRules(i)
            If cLen = nLen Then
                Dim cParentCode As String = cCode.Substring(0, cLen - CodeRules(i))
                Return cParentCode
            End If
        Next
    End Function
    ''' <summary>
    ''' Only the end-of-branch flag changes. The rest of the record is taken from the freshly loaded
    ''' collection, and a code that is not found is ignored.
    ''' </summary>
    Private Sub UpdateGradeBase(Byval cCode As String, Byval bEnd As Boolean)
        Dim cols As Model.Base.GradeBase.InfoCollection = bll.getInfoCollection(GradeBaseType)
        Dim col As Model.Base.GradeBase.Info = cols.byCode(cCode)
        If col IsNot Nothing Then
            col.Nuke.A06_bEnd = bEnd
            bll.Update(col)
        End If
    End Sub
#Region " Events "
    Private Sub frmGradeBase_Load(Byval sender As Object, Byval e As System.EventArgs) Handles Me.Load
        IniToolStrip()
        ' Code rules must be loaded before any Save, because isPass, getGrade and getParentCode
        ' all read them.
        Me.CodeRules = Variable.GradeBaseCodeRule.getValue(GradeBaseType)
        Me.RefreshData()
    End Sub
    Protected Overrides Sub OnClosed(Byval e As System.EventArgs)
        MyBase.OnClosed(e)
        ' The form's Tag identifies the hosting tab to close.
        Variable.Logic.CloseTabByMsg(Me.Tag)
    End Sub
    Protected Overrides Sub OnClosing(Byval e As System.ComponentModel.CancelEventArgs)
        ' Closing is vetoed while the toolbar is in any state other than Browse, so unsaved Add or
        ' Change edits cannot be lost by closing.
        MyBase.OnClosing(e)
        If TS.State <> Control.MyToolStrip.ToolStripState.Browse Then
            e.Cancel = True
            Global.Common.Debug.myMsg("[" & Me.Text & "]处于编辑状态", "提示")
        End If
    End Sub

    Private Function getTable() As DataTable
        Dim col As Model.Base.GradeBase.InfoCollection = bll.getInfoCollection(GradeBaseType)
        Dim dt As DataTable = Global.Common.ConvertData.toTable(col, GetType(Model.Base.GradeBase.Info))
        Dim pn As Model.Base.GradeBase.Info.PropertyName = Model.Base.GradeBase.Info.PN
        Dim pm As Model.Base.GradeBase.Info.PropertyName = Model.Base.GradeBase.Info.PM
        ' Columns are renamed from property names to display names. The removals below use the
        ' display names in pm, so they must come after this rename.
        PropertyName.PropertyName.ChangeDataColumnName(dt.Columns, pn, pm)
        dt.Columns.Remove(pm.A07_iKeMuBalance)
        dt.Columns.Remove(pm.A08_iKeMuBalance2)
        Return dt
    End Function
    Private Sub TS_ItemClicked(Byval sender As Object, Byval e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case TS.T01_PrintPreview.Name
                ' A tree with a single node counts as having no data.
                If TV.getNodes.Count = 1 Then
                    Global.Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    Dim TableName As String = Me.GetType.ToString & "_" & GradeBaseType
                    Print.Preview.Begin(TableName, Nothing, getTable)
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.T02_Export.Name
                If TV.getNodes.Count = 1 Then
                    Global.Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If
                Try
                    ExportExcel.DataToExcel.toExcel(getTable)
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.T03_Add.Name
                Me.txtClear()
                Me.eblTrue(True)
                ' The selected node's code is prefilled and the caret placed at its end, so the
                ' user types only the child segment. A node must be selected.
                Dim cSelectCode As String = Functions.getCode(TV.SelectedNode.Text)
                txtCode.Text = cSelectCode
                txtCode.SelectionStart = txtCode.Text.Length
            Case TS.T04_Change.Name
                If txtCode.Text = "" Then
                    TS.State = Control.MyToolStrip.ToolStripState.Browse
                    Exit Sub
                End If
                Me.eblTrue(False)
                ' Only first-level records keep balance way and cash bank editable in change mode.
                If TV.SelectedNode.Level <> 1 Then
                    rdo1.Enabled = False
                    rdo2.Enabled = False
                    chkCashBank.Enabled = False
                End If
            Case TS.T05_Delete.Name
                If txtCode.Text = "" Then
                    Exit Sub
                End If
                ' Nodes with children cannot be deleted, so any deletion removes a leaf.
                If TV.SelectedNode.Nodes.Count <> 0 Then
                    Global.Common.Debug.myMsg("该节点存在下级节点,不能删除", "提示")
                    Exit Sub
                End If
                If Global.Common.Functions.Speer("确认要删除该档案吗?", "提示") = MsgBoxResult.No Then
                    Exit Sub
                End If
                Try
                    Dim cCode As String = Trim(txtCode.Text)
                    ' On failure the handler returns without refreshing, leaving the tree as it
                    ' was.
                    If bll.Delete(GradeBaseType, cCode) = Global.Common.ExecResult.Failure Then
                        Exit Sub
                    End If
                    Dim cols As Model.Base.GradeBase.InfoCollection = bll.getInfoCollection(GradeBaseType)
                    Dim cParentCode As String = getParentCode(cCode)
                    Dim cls As String = Model.Base.GradeBase.Info.PN.A03_cCode & " like '" & cParentCode & "%'"
                    ' When the prefix lookup for the parent finds exactly one record, the parent
                    ' is flagged as an end node again.
                    If cols.byCodeLike(0, cParentCode).Count = 1 Then
                        UpdateGradeBase(cParentCode, True)
                    End If
                    RefreshData()
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.T06_Save.Name
                Try
                    Dim col As New Model.Base.GradeBase.Info
                    col.nuke.A02_cGradeBaseType = GradeBaseType
                    col.Nuke.A03_cCode = Trim(txtCode.Text)
                    col.Nuke.A04_cName = Trim(txtName.Text)
                    If TS.State = Control.MyToolStrip.ToolStripState.Add Then
                        If isPass(col.Nuke.A03_cCode) = False Then
                            Global.Common.Debug.myMsg("非法编码", "提示")
                            Exit Sub
                        End If
                        Dim cParentCode As String = getParentCode(col.Nuke.A03_cCode)
                        ' Only child codes are checked for a used parent and inherit from it.
                        If cParentCode <> "" Then
                            If bll.isUsed(GradeBaseType, cParentCode) Then
                                Global.Common.Debug.myMsg("档案[" & cParentCode & "]已经被使用,不能添加子级", "提示")
                                Exit Sub
                            End If
                            Dim pCol As Model.Base.GradeBase.Info = bll.getInfoCollection(GradeBaseType).byCode(cParentCode)
                            ' The child inherits the parent's balance way and cash-bank flag by
                            ' overwriting the form controls. Those controls are then read below,
                            ' so any user choice for a child is replaced.
                            If pCol.Nuke.A09_bKeMuBalanceWay Then
                                rdo1.Checked = True
                            Else
                                rdo2.Checked = True
                            End If
                            chkCashBank.Checked = pCol.Nuke.A10_bCashBank
                        End If
                        ' A new record is always a leaf at the level implied by its code length,
                        ' and its parent is then flagged as no longer an end node.
                        col.Nuke.A05_iGrade = getGrade(col.Nuke.A03_cCode)
                        col.Nuke.A06_bEnd = True
                        col.Nuke.A09_bKeMuBalanceWay = IIf(rdo1.Checked, True, False)
                        col.Nuke.A10_bCashBank = chkCashBank.Checked
                        If bll.Insert(col) = Global.Common.ExecResult.Failure Then
                            Exit Sub
                        End If
                        UpdateGradeBase(cParentCode, False)
                    ElseIf TS.State = Control.MyToolStrip.ToolStripState.Change Then
                        Dim Cols As Model.Base.GradeBase.InfoCollection = bll.getInfoCollection(GradeBaseType)
                        ' Id, grade, end flag and both balances are copied from the stored record,
                        ' so a change alters only the name, balance way and cash-bank flag.
                        Dim OldCol As Model.Base.GradeBase.Info = Cols.byCode(txtCode.Text)
                        If OldCol IsNot Nothing Then
                            col.Nuke.A01_Id = OldCol.Nuke.A01_Id
                            col.Nuke.A05_iGrade = OldCol.Nuke.A05_iGrade
                            col.Nuke.A06_bEnd = OldCol.Nuke.A06_bEnd
                            col.Nuke.a07_iKeMuBalance = OldCol.A07_iKeMuBalance
                            col.Nuke.a08_iKeMuBalance2 = OldCol.A08_iKeMuBalance2
                            col.Nuke.A09_bKeMuBalanceWay = IIf(rdo1.Checked, True, False)
                            col.Nuke.A10_bCashBank = chkCashBank.Checked
                        End If
                        If bll.Update(col) = Global.Common.ExecResult.Failure Then
                            Exit Sub
                        End If
                    End If
                    RefreshData()
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.T07_Cancel.Name
                If Global.Common.Functions.Speer("是否放弃保存?", "提示") = MsgBoxResult.No Then
                    Exit Sub
                End If
                ' The user's confirmation returns the form to Browse. Re-running the selection
                ' handler reloads the selected record's saved values into the panel.
                TS.State = Control.MyToolStrip.ToolStripState.Browse
                Me.txtClear()
                Me.eblFalse()
                Me.TV_AfterSelect(TV, New TreeViewEventArgs(TV.SelectedNode))
            Case TS.TDefine1.Name
                Dim bll2 As New BLL.Base.GradeBase
                Dim Cols As Model.Base.GradeBase.InfoCollection = bll2.getInfoCollection(Model.Constant.GradeBaseType.A05_科目档案)
                ' Import runs only into an empty subject archive whose first-level code length is
                ' 4.
                If Cols.Count <> 0 Then
                    Global.Common.Debug.myMsg("存在科目档案,不能引入", "提示")
                    Exit Sub
                End If
                Dim 科目级次规则 As Integer() = Variable.GradeBaseCodeRule.getValue(Constant.GradeBaseType.A05_科目档案)
                If 科目级次规则(0) <> 4 Then
                    Global.Common.Debug.myMsg("科目档案的编码首级长度应为4,请在编码方案设置", "提示")
                    Exit Sub
                End If
                ' One command, bound to the shared connection and transaction, is passed to every
                ' DAL insert, so all rows commit together or none do.
                Dim cmd As DbCommand = Global.Common.DataBase.DBProviderFactory.CreateCommand
                cmd.Connection = Global.Common.DataBase.Conn
                Dim encode As Encoding = encoding.getEncoding("gb2312")
                Dim tran As DbTransaction = Nothing
                Try
                    Global.Common.DataBase.Conn.Open()
                    tran = Global.Common.DataBase.Conn.BeginTransaction()
                    cmd.Transaction = tran
                    Dim file As String = Application.StartupPath & "\KeMu.txt"
                    ' Each line of KeMu.txt in the startup folder is read as GB2312 text in the
                    ' form code,name,flag. The flag counts as True when it equals "true" in any
                    ' letter case.
                    For Each sLine As String In IO.File.ReadAllLines(file, encode)
                        Dim arr() As String = sLine.Split(",")
                        Dim col As New Model.Base.GradeBase.Info
                        col.Nuke.A02_cGradeBaseType = GradeBaseType
                        col.Nuke.A03_cCode = arr(0)
                        col.Nuke.A04_cName = arr(1)
                        ' Imported records are all written as first-level leaves, whatever their
                        ' code length.
                        col.Nuke.A05_iGrade = 1
                        col.Nuke.A06_bEnd = True
                        col.Nuke.A09_bKeMuBalanceWay = IIf(arr(2).ToLower = "True".ToLower, True, False)
                        DAL.Base.GradeBase.GradeBase.Create.Insert(col, cmd)
                    Next
                    tran.Commit()
                Catch ex As Exception
                    Global.Common.Debug.myMsg(ex.Message, "提示")
                    If tran IsNot Nothing Then
                        ' Any exception, including a short line or a missing file, rolls back
                        ' every row inserted so far.
                        tran.Rollback()
                    End If
                Finally
                    ' The connection is closed and the tree reloaded whether the import succeeded
                    ' or not.
                    Global.Common.DataBase.Conn.Close()
                    RefreshData()
                End Try
            Case TS.T20_Refresh.Name
                Me.RefreshData()
            Case TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' Any selection change drops back to Browse and discards unsaved edits. The record is then
    ''' found by the code that Functions.getCode extracts from the node text.
    ''' </summary>
    Private Sub TV_AfterSelect(Byval sender As Object, Byval e As System.Windows.Forms.TreeViewEventArgs) Handles TV.AfterSelect
        Try
            TS.State = Control.MyToolStrip.ToolStripState.Browse
            txtClear()
            eblFalse()
            If TV.SelectedNode IsNot Nothing Then
                Dim cSelectCode As String = TV.SelectedNode.Text
                Dim cCode As String = Global.Common.Functions.getCode(cSelectCode)
                Dim cols As Model.Base.GradeBase.InfoCollection = bll.getInfoCollection(GradeBaseType)
                Dim col As Model.Base.GradeBase.Info = cols.byCode(cCode)
                If col IsNot Nothing Then
                    txtCode.Text = col.A03_cCode
                    txtName.Text = col.A04_cName
                    If col.Nuke.A09_bKeMuBalanceWay Then
                        rdo1.Checked = True
                    Else
                        rdo2.Checked = True
                    End If
                    chkCashBank.Checked = col.Nuke.A10_bCashBank
                End If
            End If
        Catch ex As Exception
            Global.Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
#End Region
End Class
