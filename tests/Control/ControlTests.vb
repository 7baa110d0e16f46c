Imports Xunit
Imports Control

''' <summary>The custom controls as the designers and forms use them (run under Xvfb).</summary>
Public Class ControlTests

    ' A mouse click on a button reaches the strip as OnItemClicked.
    Private Class ClickedStrip
        Inherits MyToolStrip
        ''' <summary>
        ''' OnItemClicked is protected, so this subclass exposes it and the tests can raise a click
        ''' without a real mouse event.
        ''' </summary>
        Sub Click(ByVal item As ToolStripItem)
            OnItemClicked(New ToolStripItemClickedEventArgs(item))
        End Sub
    End Class

    ' The statements a part's designer writes for these controls (001 AccVouch, 001 CommonOrder, 018 frmReport).
    Private Class DesignedForm
        Inherits Form
        ''' <summary>
        ''' The fields are initialized where declared and set up in Sub New, the same order a
        ''' generated designer file uses, so the controls exist before any property is assigned.
        ''' </summary>
        Friend WithEvents TS As New ClickedStrip
        Friend WithEvents txtCode As New MyTextBox
        Friend WithEvents dg1 As New MyDataGridView
        Friend WithEvents colCode As New DataGridViewZoomColumn
        Friend WithEvents colPlanDate As New DataGridViewDateColumn
        Friend WithEvents TV As New MyTreeView
        Sub New()
            TS.Checked = False
            TS.Closed = False
            TS.LayoutStyle = ToolStripLayoutStyle.Flow
            ' This Browse state is set before any test attaches StateChanged, so it never counts
            ' towards the change totals below.
            TS.State = MyToolStrip.ToolStripState.Browse
            txtCode.BorderStyle = BorderStyle.FixedSingle
            txtCode.Caption = "凭 证 号"
            txtCode.CaptionColor = Color.Black
            txtCode.Location = New Point(18, 51)
            txtCode.Size = New Size(167, 21)
            txtCode.TextBoxType = TextBoxType.TypeZoom
            txtCode.Value = Nothing
            colCode.HeaderText = "科目编码"
            colCode.Name = "colCode"
            colCode.Text = Nothing
            colCode.Value = Nothing
            colPlanDate.HeaderText = "计划日期"
            colPlanDate.Name = "colPlanDate"
            dg1.Columns.AddRange(New DataGridViewColumn() {colCode, colPlanDate})
            dg1.Location = New Point(0, 80)
            dg1.Size = New Size(400, 150)
            TV.Location = New Point(410, 80)
            ' The name is qualified because the imported Control namespace would otherwise hide
            ' System.Windows.Forms.Control.
            Controls.AddRange(New Windows.Forms.Control() {TS, txtCode, dg1, TV})
        End Sub
    End Class

    <Fact>
    Public Sub DesignedFormOpensAndZoomCellRaisesColumnEvents()
        Using f As New DesignedForm
            f.Show()
            ' Lets the shown form process its pending messages before the assertions read the
            ' controls.
            Application.DoEvents()
            Assert.True(f.txtCode.Visible)
            Assert.Equal("凭 证 号", f.txtCode.Caption)
            Dim zooms As New List(Of Object), ends As New List(Of Object)
            ' The handler records the sender and overwrites the editor's text. Pushing 1001 into
            ' the cell on EndEdit shows that text written during ZoomClick is what gets committed.
            AddHandler f.colCode.ZoomClick, Sub(s, e)
                                                zooms.Add(s)
                                                ' The chooser writes the picked text into the editor, as 015 does.
                                                Dim ec As MyDataGridViewEditingControl = f.colCode.DataGridView.EditingControl
                                                ' The DirectCast only succeeds if the editing
                                                ' control is a MyTextBox.
                                                DirectCast(ec, MyTextBox).Text = "1001"
                                            End Sub
            AddHandler f.colCode.EndEdit, Sub(s, e) ends.Add(s)
            f.dg1.Rows.Add()
            f.dg1.CurrentCell = f.dg1.Rows(0).Cells(0)
            ' The editing control exists only while the cell is in edit mode, so the test has to
            ' start editing first.
            Assert.True(f.dg1.BeginEdit(True))
            Dim editor As MyDataGridViewEditingControl = f.dg1.EditingControl
            ' The typed 10 is replaced by the handler's 1001. The final cell value therefore comes
            ' from the chooser, not from typing.
            editor.Text = "10"
            editor.Controls.OfType(Of Button).First.PerformClick()
            ' Single also fails if ZoomClick was raised more than once for the one button click.
            Assert.Same(f.colCode, zooms.Single)
            f.dg1.EndEdit()
            Assert.Same(f.colCode, ends.Single)
            Assert.Equal("1001", f.dg1.Rows(0).Cells(0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub ToolStripMovesBetweenStatesAsVoucherFormsDriveIt()
        Using f As New DesignedForm
            Dim ts As ClickedStrip = f.TS
            ' The buttons are made visible before Show, as a voucher form does.
            For Each b As ToolStripItem In New ToolStripItem() {ts.T03_Add, ts.T04_Change, ts.T06_Save, ts.T07_Cancel, ts.T08_First}
                b.Visible = True
            Next
            f.Show()
            Dim logged As New List(Of String), seen As New List(Of MyToolStrip.ToolStripState), changes As Integer
            Dim log As MyToolStrip.myItemClickEventHandler = Sub(s, e) logged.Add(e.ClickedItem.Name)
            ' myItemClick is a shared event, so the handler is removed in Finally. Otherwise it
            ' would keep collecting clicks from strips in other tests.
            AddHandler MyToolStrip.myItemClick, log
            AddHandler ts.ItemClicked, Sub(s, e) seen.Add(ts.State)
            AddHandler ts.StateChanged, Sub(s, e) changes += 1
            Try
                ' The designer's Flow layout still shows the buttons a form makes visible.
                Assert.True(ts.T03_Add.Visible)
                Assert.False(ts.T06_Save.Enabled)
                ts.Click(ts.T03_Add)
                ' The form's handler already sees the Add state, so its Save inserts.
                Assert.Equal(MyToolStrip.ToolStripState.Add, seen.Last)
                Assert.True(ts.T06_Save.Enabled)
                Assert.False(ts.T08_First.Enabled)
                ts.Click(ts.T06_Save)
                ' The test sets Browse itself after Save. StateChanged then counts Browse→Add,
                ' Add→Browse and Browse→Change, giving the 3 checked below.
                ts.State = MyToolStrip.ToolStripState.Browse
                Assert.True(ts.T04_Change.Enabled)
                Assert.False(ts.T07_Cancel.Enabled)
                ts.Click(ts.T04_Change)
                Assert.Equal(MyToolStrip.ToolStripState.Change, seen.Last)
                ' The shared event fires for each clicked item with its Name, in click order.
                Assert.Equal(New String() {"T03_Add", "T06_Save", "T04_Change"}, logged.ToArray)
                Assert.Equal(3, changes)
            Finally
                RemoveHandler MyToolStrip.myItemClick, log
            End Try
        End Using
    End Sub

    Public Class Line
        Public Property cCode As String
    End Class

    <Fact>
    Public Sub GridShowsItsListAfterChangesInPlace()
        Using f As New DesignedForm
            f.Show()
            ' Collection(Of T) raises no list-change notifications and Line none for property
            ' changes. The grid sees the added row and the edited code only after
            ' RebindDataSource.
            Dim lines As New System.Collections.ObjectModel.Collection(Of Line)
            lines.Add(New Line With {.cCode = "01"})
            ' With the designer's columns cleared, the grid builds its column from Line's
            ' property, so Cells(0) holds cCode.
            f.dg1.Columns.Clear()
            f.dg1.DataSource = lines
            lines.Add(New Line With {.cCode = "02"})
            lines(0).cCode = "03"
            f.dg1.RebindDataSource()
            Assert.Equal(New Object() {"03", "02"}, f.dg1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub TextBoxTakesAndReturnsNumbersAndDates()
        Dim txtDate As New MyTextBox, txtQuantity As New MyTextBox
        txtDate.TextBoxType = TextBoxType.TypeTime
        ' The TypeTime box shows the date as yyyy-MM-dd, and CDate reads that text back to the
        ' same day.
        txtDate.Text = New Date(2026, 3, 5)
        Assert.Equal("2026-03-05", txtDate.Text)
        Assert.Equal(New Date(2026, 3, 5), CDate(txtDate.Text))
        txtQuantity.TextBoxType = TextBoxType.ForbidChinese
        Dim changed As Integer
        AddHandler txtQuantity.ValueChanged, Sub(s, e) changed += 1
        ' Three assignments of the same 12.5 raise ValueChanged only once in total.
        txtQuantity.Text = 12.5
        txtQuantity.Value = 12.5
        txtQuantity.Value = 12.5
        Assert.Equal(12.5, CDbl(txtQuantity.Text))
        Assert.Equal(12.5, txtQuantity.Value)
        Assert.Equal(1, changed)
    End Sub

    <Fact>
    Public Sub TreeViewBuildsGradedTreeFromCodes()
        Dim infos As New MyTreeView.GradeInfoCollection
        ' The rows are given out of code order: 0201 comes before its parent 02, and 0101 comes
        ' before 010101.
        For Each g As String() In {New String() {"01", "资产", "1"}, New String() {"0201", "短期借款", "2"}, New String() {"0101", "现金", "2"},
                                   New String() {"010101", "人民币", "3"}, New String() {"02", "负债", "1"}}
            infos.Add(New MyTreeView.GradeInfo With {.cCode = g(0), .cName = g(1), .iGrade = CInt(g(2))})
        Next
        Dim tv As New MyTreeView
        ' The tree gets one top node above the grade-1 nodes. Each node's text is "(code)name" and
        ' its Tag holds the code.
        tv.FillGradeInfo(infos, True)
        Dim root As TreeNode = tv.getNode_byLevelOne(tv.Nodes(0).Text)
        Assert.Same(tv.Nodes(0), root)
        Assert.Equal(New String() {"(01)资产", "(02)负债"}, root.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray)
        Assert.Equal("(010101)人民币", root.Nodes(0).Nodes(0).Nodes(0).Text)
        ' 0201 lands under 02 even though it was added before 02, so parents are matched by code
        ' prefix rather than by input order.
        Assert.Equal("0201", root.Nodes(1).Nodes(0).Tag)
        ' byEnd(True) returns only the leaves, 010101 and 0201. Nodes 01, 0101 and 02 all have
        ' children.
        Assert.Equal(New String() {"010101", "0201"}, tv.getNodes.byEnd(True).Select(Function(n) CStr(n.Tag)).ToArray)
        ' The grade-1 text gives Nothing, so the lookup matches only nodes at the top level.
        Assert.Null(tv.getNode_byLevelOne("(01)资产"))
    End Sub
End Class
