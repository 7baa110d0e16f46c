' Builds a filter dialog over the columns of a DataTable and exposes the result as FilterString, a
' condition text made of SQL expressions. Assigning dtCols, done in the constructor, creates one
' text box per column, builds default settings in frm.QueryInfos, overlays the settings saved
' under cFrmId and lays out the visible fields on TP1. The user either fills those field boxes on
' TP1 or composes free condition rows in pnlCondition. OK runs ClickOK1 or ClickOK2 depending on
' the selected tab, and each feeds a Queryer to build the filter. frm.QueryInfos is the one shared
' list behind layout, validation, field choices and what Save persists.
Imports Common
Imports Common.Debug
Imports Common.DataBase
Partial Friend Class frmQuery
    Sub New(ByVal cFrmId As String, ByVal dtCols As DataTable, ByVal dbProvider As DataProvider)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.cFrmId = cFrmId
        ' cFrmId must already be set here, because the dtCols setter uses it to stamp each
        ' QueryInfo and to load the saved settings. dbProvider is only read later, in the OK
        ' handlers.
        Me.dtCols = dtCols
        Me.dbProvider = dbProvider
    End Sub
    Dim cFrmId As String

    Private _dtCols As DataTable
    Private Property dtCols() As DataTable
        Get
            Return _dtCols
        End Get
        Set(ByVal value As DataTable)
            _dtCols = value

            ' Each column gets a MyTextBox named after the column. DisplayControls and the OK
            ' handlers find a column's box by that name.
            For Each c As DataColumn In _dtCols.Columns
                Dim t As New MyTextBox
                t.Name = c.ColumnName
                Txts.Add(t)
            Next
            frm.QueryInfos.Clear()

            ' The defaults for each column are a range query, hidden and not mandatory, with the
            ' column ordinal as its display index. Example: the third column starts with
            ' A06_iDisplayIndex = 2.
            For Each c As DataColumn In _dtCols.Columns
                Dim cc As New Model.QueryInfo
                cc.A02_cFrmId = cFrmId
                cc.A03_cFieldName = c.ColumnName
                cc.A04_cCaption = c.Caption
                cc.A05_bType = True
                cc.A06_iDisplayIndex = _dtCols.Columns.IndexOf(c)
                cc.A07_bShow = False
                cc.A08_bMustWrite = False
                ' A zoom id is only set when Query.Create.ZoomIds lists the field name. It is
                ' cleared again for DateTime columns, which use the time box instead.
                If Query.Create.ZoomIds.Contains(cc.A03_cFieldName) Then
                    cc.A09_cZoomId = cc.A03_cFieldName
                End If
                '时间类型的不带放大镜
                If _dtCols.Columns(cc.A03_cFieldName).DataType Is GetType(DateTime) Then
                    cc.A09_cZoomId = ""
                End If
                frm.QueryInfos.Add(cc)
            Next

            ' Saved settings override the defaults field by field. A saved entry whose field is
            ' not among the columns finds no match and is ignored.
            Dim qs As Model.QueryInfoCollection = Bll.QuerySetting.Create.getQueryInfo(cFrmId)
            For Each q As Model.QueryInfo In qs
                Dim c As Model.QueryInfo = frm.QueryInfos.byFieldName(q.A03_cFieldName)
                If c IsNot Nothing Then
                    c.A04_cCaption = q.A04_cCaption
                    c.A05_bType = q.A05_bType
                    c.A06_iDisplayIndex = q.A06_iDisplayIndex
                    c.A07_bShow = q.A07_bShow
                    c.A08_bMustWrite = q.A08_bMustWrite
                    c.A09_cZoomId = q.A09_cZoomId
                    ' The DateTime rule is enforced again here, so a saved zoom id cannot put a
                    ' zoom on a date column.
                    If _dtCols.Columns(c.A03_cFieldName).DataType Is GetType(DateTime) Then
                        c.A09_cZoomId = ""
                    End If
                End If
            Next
            ' Sorting by display index fixes both the order of the boxes on TP1 and the order of
            ' field names in the condition combo boxes.
            frm.QueryInfos = frm.QueryInfos.Sort_byDisplayIndex

            FormSetting.FormSetting.Create.SettingForm(cFrmId, Me)
            DisplayControls(frm.QueryInfos)
        End Set
    End Property


    Private _FilterString As String
    Public ReadOnly Property FilterString() As String
        Get
            ' This is only set after a successful OK, so callers should read it only when
            ' DialogResult is OK.
            Return _FilterString
        End Get
    End Property
    ''' <summary>
    ''' Rebuilds TP1 from scratch. Only entries with A07_bShow are shown, stacked downward from Top
    ''' = 5, each box placed just below the previous one.
    ''' </summary>
    Private Sub DisplayControls(ByVal QueryInfos As Model.QueryInfoCollection)
        Me.TP1.Controls.Clear()

        Dim qs As Model.QueryInfoCollection = QueryInfos.byShow(True)
        Dim iTop As Integer = 5
        For Each cc As Model.QueryInfo In qs
            Dim t As MyTextBox = Txts.byName(cc.A03_cFieldName)
            If t IsNot Nothing Then
                Dim index As Integer = Txts.IndexOf(t)
                ' The stored box is replaced by a clone in Txts, so later lookups by name return
                ' the instance that is actually placed on TP1.
                t = t.Clone
                Txts(index) = t
                ' The box type is chosen in this order: time for DateTime columns, normal for
                ' everything else, then zoom whenever a zoom id is set.
                If _dtCols.Columns(cc.A03_cFieldName).DataType Is GetType(DateTime) Then
                    t.TextBoxType = Control.TextBoxType.TypeTime
                Else
                    t.TextBoxType = Control.TextBoxType.TypeNormal
                End If
                If cc.A09_cZoomId <> "" Then

                    t.TextBoxType = Control.TextBoxType.TypeZoom
                End If
                ' Tab order follows the position among the shown entries. Mandatory fields get a
                ' blue caption.
                t.TabIndex = qs.IndexOf(cc)
                t.Caption = cc.A04_cCaption
                t.lbl1.ForeColor = IIf(cc.A08_bMustWrite, Color.Blue, Color.Black)
                t.bType = cc.A05_bType
                t.Top = iTop
                iTop += t.Height
                Query.Create.OnAddZoomHandler(t.txt1, cc.A09_cZoomId)
                Query.Create.OnAddZoomHandler(t.txt2, cc.A09_cZoomId)
                AddHandler t.txt1.EndEdit, AddressOf txt_EndEdit
                Me.TP1.Controls.Add(t)
            End If
        Next
        ' If no field is set to show, a centred label points the user to the design button.
        If Me.TP1.Controls.Count = 0 Then
            Dim l As New Label
            l.Text = "请点击[" & btnDesign.Text & "]按钮设置过滤条件"
            l.AutoSize = False
            l.TextAlign = ContentAlignment.MiddleCenter
            l.Dock = DockStyle.Fill
            Me.TP1.Controls.Add(l)
        End If
    End Sub

    ''' <summary>
    ''' In a range box, leaving the second value empty copies the first one into it. Example:
    ''' entering 5 gives the range 5 to 5.
    ''' </summary>
    Private Sub txt_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim t As MyTextBox = CType(CType(sender, Windows.Forms.Control).Parent, MyTextBox)
        If t.txt2.Text = "" Then
            t.txt2.Text = t.txt1.Text
        End If
    End Sub
    ''' <summary>
    ''' Checks only the MyTextBox controls on TP1 and stops at the first mandatory field that is
    ''' empty. A range field needs both values, a single field only the first. Text made only of
    ''' spaces counts as empty.
    ''' </summary>
    Private Function CheckData() As Boolean
        Dim IsSuccess As Boolean = True
        For Each c As Windows.Forms.Control In TP1.Controls
            If c.GetType IsNot GetType(MyTextBox) Then
                Continue For
            End If

            Dim t As MyTextBox = c
            Dim cc As Model.QueryInfo = frm.QueryInfos.byFieldName(t.Name)
            If cc Is Nothing Then
                Continue For
            End If

            If cc.A08_bMustWrite Then '必填
                If cc.A05_bType Then
                    If Trim(t.txt1.Text) = "" Or Trim(t.txt2.Text) = "" Then
                        myMsg("[" & t.Caption & "]必填", "提示")
                        IsSuccess = False
                        Exit For
                    End If
                ElseIf Not cc.A05_bType Then
                    If Trim(t.txt1.Text) = "" Then
                        myMsg("[" & t.Caption & "]必填", "提示")
                        IsSuccess = False
                        Exit For
                    End If
                End If
            End If
        Next
        Return IsSuccess
    End Function

    ''' <summary>
    ''' All four buttons share this handler. Any exception is reported as a message, and the cursor
    ''' is reset in Finally even when a call fails.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click, btnCancel.Click, btnDesign.Click, btnSave.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            btnClick(sender)
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' The new row is added to pnlCondition first, and the existing rows are re-added after it,
    ''' sorted by Top. Every row is docked to the top, so the order in the collection decides where
    ''' each row appears on screen.
    ''' </summary>
    Private Sub AddCondition()
        Dim c As Condition = NewCondition()
        Me.pnlCondition.AutoScroll = False
        Dim cs As New ConditionCollection()
        For Each c1 As Windows.Forms.Control In Me.pnlCondition.Controls
            cs.Add(c1)
        Next
        cs = cs.Sort_byTop(False)
        Me.pnlCondition.Controls.Clear()
        Me.pnlCondition.Controls.Add(c)
        For Each c1 As Windows.Forms.Control In cs
            Me.pnlCondition.Controls.Add(c1)
        Next
        Me.pnlCondition.AutoScroll = True
        c.Focus()

    End Sub
    ''' <summary>
    ''' The new row starts on the first compare and relation choices. The handler is attached before
    ''' the first field is selected, so it is already in place when the selection changes.
    ''' </summary>
    Private Function NewCondition() As Condition
        Dim c As New Condition
        c.Dock = DockStyle.Top
        c.cboCompare.SelectedIndex = 0
        c.cboRelation.SelectedIndex = 0
        AddHandler c.CurrentFieldChanged, AddressOf con_CurrentFieldChanged
        FillField(c.cboField)
        ' A non-zero item count is taken as True. With no fields, the row is left with no
        ' selection.
        If c.cboField.Items.Count Then
            c.cboField.SelectedIndex = 0
        End If
        Return c
    End Function

    ''' <summary>
    ''' Lists every field in frm.QueryInfos, not only the shown ones, so a condition row can filter
    ''' on a hidden field.
    ''' </summary>
    Private Sub FillField(ByVal cbo As ComboBox)
        cbo.Items.Clear()
        For Each cc As Model.QueryInfo In frm.QueryInfos

            cbo.Items.Add(cc.A03_cFieldName)
        Next
    End Sub
    ''' <summary>
    ''' Sets the value box type by the same rule as DisplayControls and attaches the zoom handler
    ''' for the chosen field's zoom id.
    ''' </summary>
    Private Sub con_CurrentFieldChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim c As Condition = sender
        Dim cc As Model.QueryInfo = frm.QueryInfos.byFieldName(c.cboField.Text)
        If _dtCols.Columns(cc.A03_cFieldName).DataType Is GetType(DateTime) Then
            c.TextBoxType = Control.TextBoxType.TypeTime
        Else
            c.TextBoxType = Control.TextBoxType.TypeNormal
        End If
        If cc.A09_cZoomId <> "" Then

            c.TextBoxType = Control.TextBoxType.TypeZoom
        End If

        Query.Create.OnAddZoomHandler(c.txtValue, cc.A09_cZoomId)
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case TbtnAdd.Name
                AddCondition()
            Case TbtnClear.Name
                ' Clearing removes every row. An OK with no rows then gives an empty filter, which
                ' becomes "1=1".
                pnlCondition.Controls.Clear()
        End Select
    End Sub
    ''' <summary>
    ''' The fields are laid out again from the current settings, and one blank condition row is
    ''' added so the second tab is never empty.
    ''' </summary>
    Private Sub frmQuery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        DisplayControls(frm.QueryInfos)
        AddCondition()
    End Sub
    Private _Width As Integer
    ''' <summary>
    ''' The width is saved when a resize starts and restored when it ends, so dragging the border
    ''' only changes the height.
    ''' </summary>
    Private Sub frmQuery_ResizeBegin(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        _Width = Me.Width
    End Sub
    Private Sub frmQuery_ResizeEnd(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Me.Width = _Width
    End Sub
    Private Sub ClickOK()
        If Me.TabCon.SelectedTab Is Me.TP1 Then
            ClickOK1()
        Else
            ClickOK2()
        End If
    End Sub
    ''' <summary>
    ''' Builds the filter from the field boxes on TP1. A non-empty filter makes the dialog close
    ''' with OK.
    ''' </summary>
    Private Sub ClickOK1()
        If CheckData() = False Then
            Return
        End If
        Dim q As New Queryer
        Dim cDbName As String
        For Each c As Windows.Forms.Control In TP1.Controls
            If c.GetType IsNot GetType(MyTextBox) Then
                Continue For
            End If
            Dim t As MyTextBox = c
            Dim d As Type = dtCols.Columns(t.Name).DataType
            Dim a As String = t.txt1.Text
            Dim b As String = t.txt2.Text
            ' Each column is wrapped so that a null compares as a default value: 0 for numbers and
            ' booleans, an empty string for text. The syntax differs between Access (iif/isNull)
            ' and SQL Server (isNull). Number values are passed as typed, without quotes.
            If Functions.isNumberColumn(dtCols.Columns(t.Name)) Then
                Select Case dbProvider
                    Case DataProvider.Access
                        cDbName = "iif(isNull(" & t.Name & "),0," & t.Name & ")"
                    Case DataProvider.SqlServer
                        cDbName = "isNull(" & t.Name & ",0)"
                End Select
            ElseIf d Is GetType(String) Then
                Select Case dbProvider
                    Case DataProvider.Access
                        cDbName = "iif(isNull(" & t.Name & "),''," & t.Name & ")"
                    Case DataProvider.SqlServer
                        cDbName = "isNull(" & t.Name & ",'')"
                End Select
                If a <> "" Then
                    ' Text values are quoted and their apostrophes doubled. Example: O'Neil
                    ' becomes 'O''Neil'.
                    a = "'" & a.Replace("'", "''") & "'"
                End If
                If b <> "" Then
                    b = "'" & b.Replace("'", "''") & "'"
                End If
            ElseIf d Is GetType(Boolean) Then
                Select Case dbProvider
                    Case DataProvider.Access
                        cDbName = "iif(isNull(" & t.Name & "),false," & t.Name & ")"
                    Case DataProvider.SqlServer
                        cDbName = "isNull(" & t.Name & ",0)"
                End Select
                If a <> "" Then
                    a = getBoolean(a)
                End If
                If b <> "" Then
                    b = getBoolean(b)
                End If
            ElseIf d Is GetType(Date) Or d Is GetType(DateTime) Then
                Select Case dbProvider
                    Case DataProvider.Access
                        cDbName = "iif(isNull(" & t.Name & "),Null," & t.Name & ")"
                    Case DataProvider.SqlServer
                        cDbName = "isNull(" & t.Name & ",Null)"
                End Select
                If a <> "" Then
                    a = getDate(a)
                End If
                If b <> "" Then
                    b = getDate(b)
                End If
            End If

            ' A single field adds one "=" condition. A range field adds a ">=" condition on the
            ' first value and a "<=" condition on the second.
            If Not t.bType Then
                q.Append(cDbName, "=", a, False)
            ElseIf t.bType Then
                q.Append(cDbName, ">=", a, False)
                q.Append(cDbName, "<=", b, False)
            End If
        Next
        _FilterString = q.Filter
        ' An empty filter is replaced by the always-true "1=1", so the caller always gets a usable
        ' condition.
        If _FilterString = "" Then
            _FilterString = "1=1"
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
    ''' <summary>
    ''' Builds the filter from the condition rows. The rows are sorted by Top so they are processed
    ''' in the order shown. The first row that fails validation shows a message and returns, which
    ''' leaves the dialog open.
    ''' </summary>
    Private Sub ClickOK2()
        Dim q As New Queryer
        Dim cs As New ConditionCollection()
        For Each c As Windows.Forms.Control In Me.pnlCondition.Controls
            cs.Add(c)
        Next
        cs = cs.Sort_byTop(True)
        Dim cDbName As String
        Dim IsOr As Boolean
        Dim cCompare As String
        For Each cCondition As Condition In cs
            Dim d As Type = dtCols.Columns(cCondition.cboField.Text).DataType
            Dim s As String = cCondition.txtValue.Text
            If d IsNot GetType(String) Then
                ' "包含" means "contains". It is only allowed on text fields and is turned into a
                ' like match below.
                If cCondition.cboCompare.Text = "包含" Then
                    myMsg("字段[" & cCondition.cboField.Text & "]不能使用包含查询", "提示")
                    Return
                End If
            End If

            ' Each type is checked before it is used. Numbers must pass IsNumeric, booleans must
            ' be exactly "0" or "1", and dates must pass IsDate.
            If Functions.isNumberColumn(dtCols.Columns(cCondition.cboField.Text)) Then
                If Not IsNumeric(cCondition.txtValue.Text) Then
                    myMsg("字段[" & cCondition.cboField.Text & "]查询的值有误", "提示")
                    Return
                End If

                Select Case dbProvider
                    Case DataProvider.Access
                        cDbName = "iif(isNull(" & cCondition.cboField.Text & "),0," & cCondition.cboField.Text & ")"
                    Case DataProvider.SqlServer
                        cDbName = "isNull(" & cCondition.cboField.Text & ",0)"
                End Select

            ElseIf d Is GetType(String) Then
                Select Case dbProvider
                    Case DataProvider.Access
                        cDbName = "iif(isNull(" & cCondition.cboField.Text & "),''," & cCondition.cboField.Text & ")"
                    Case DataProvider.SqlServer
                        cDbName = "isNull(" & cCondition.cboField.Text & ",'')"
                End Select
                s = "'" & s.Replace("'", "''") & "'"
            ElseIf d Is GetType(Boolean) Then
                If cCondition.txtValue.Text <> "0" And cCondition.txtValue.Text <> "1" Then
                    myMsg("字段[" & cCondition.cboField.Text & "]查询的值有误", "提示")
                    Return
                End If
                Select Case dbProvider
                    Case DataProvider.Access
                        cDbName = "iif(isNull(" & cCondition.cboField.Text & "),false," & cCondition.cboField.Text & ")"
                    Case DataProvider.SqlServer
                        cDbName = "isNull(" & cCondition.cboField.Text & ",0)"
                End Select
                s = getBoolean(s)
            ElseIf d Is GetType(Date) Or d Is GetType(DateTime) Then
                If Not IsDate(cCondition.txtValue.Text) Then
                    myMsg("字段[" & cCondition.cboField.Text & "]查询的值有误", "提示")
                    Return
                End If
                Select Case dbProvider
                    Case DataProvider.Access
                        cDbName = "iif(isNull(" & cCondition.cboField.Text & "),Null," & cCondition.cboField.Text & ")"
                    Case DataProvider.SqlServer
                        cDbName = "isNull(" & cCondition.cboField.Text & ",Null)"
                End Select
                s = getDate(s)
            End If
            ' The relation "并且" ("and") gives IsOr False. Any other relation gives True.
            IsOr = IIf(cCondition.cboRelation.Text = "并且", False, True)
            cCompare = IIf(cCondition.cboCompare.Text = "包含", "like", cCondition.cboCompare.Text)
            If cCompare.ToLower = "like".ToLower Then
                ' A like match wraps the raw text in % signs, with apostrophes doubled. Example:
                ' ab becomes '%ab%'.
                s = "'%" & cCondition.txtValue.Text.Replace("'", "''") & "%'"
            End If
            q.Append(IsOr, cDbName, cCompare, s, False, False)
        Next
        _FilterString = q.Filter
        If _FilterString = "" Then
            _FilterString = "1=1"
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
    Dim Txts As New MyTextBoxCollection
    ''' <summary>
    ''' frm is both the design dialog and the holder of QueryInfos. It lives as long as this form,
    ''' so design changes carry over to later displays and saves.
    ''' </summary>
    Dim frm As New frmChooseField
    Private Sub btnClick(ByVal btn As Windows.Forms.Button)
        Select Case btn.Name
            Case btnOK.Name
                ClickOK()
            Case btnCancel.Name
                Me.Close()
            ' The design dialog is shown modally, and TP1 is then rebuilt from the list it may
            ' have changed.
            Case btnDesign.Name
                frm.ShowDialog()
                DisplayControls(frm.QueryInfos)
            Case btnSave.Name
                Try
                    ' Display indexes are renumbered to match the current list order before
                    ' saving. The old settings for cFrmId are deleted first, and nothing is
                    ' inserted if that delete reports Failure.
                    For Each qq As Model.QueryInfo In frm.QueryInfos
                        qq.A06_iDisplayIndex = frm.QueryInfos.IndexOf(qq)
                    Next
                    If Bll.QuerySetting.Create.DeleteQueryInfo(cFrmId) = Common.ExecResult.Failure Then
                        Return
                    End If

                    Bll.QuerySetting.Create.InsertQueryInfo(frm.QueryInfos)
                    FormSetting.FormSetting.Create.SaveFormSetting(cFrmId, Me)
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
        End Select
    End Sub

    Private dbProvider As DataProvider
End Class
