Imports Xunit
Imports System.Reflection

''' <summary>
''' The base records (033_BaseView) with their pickers (015, 024), layouts (006, 008), custom fields (011) and data
''' rights (030), on a fresh database, the forms opened as the menu opens them and worked as a user works them.
''' </summary>
Public Class BaseTests

    ''' <summary>
    ''' A fresh database with the program's tables, the user logged in as u1. The parts create their own tables once
    ''' a process, on first use; a test process meets many databases, so those steps run here for each.
    ''' </summary>
    Private Shared Function NewDb() As TestDb
        ' The database is created before any table step runs, so those steps build their tables in
        ' it. Each test holds the returned TestDb in a Using block, so it is disposed when the
        ' test ends, even if an assertion fails.
        Dim db As New TestDb
        DAL.IniDataBase.Create.IniTable()
        Var.Upgrade.Create.UpgradeNew()
        User.Dal.Upgrade.Create.UpgradeNew()
        DataGridSetting.Dal.Upgrade.Create.UpgradeNew()
        FormSetting.Dal.Upgrade.Create.UpgradeNew()
        ' u1 is the acting user for every test. The rights tests restrict u2 only and expect u1
        ' still to see every record, for example both warehouses in the warehouse list.
        User.LoginInfo.UserName = "u1"
        Return db
    End Function

    ' A control of a form (Friend WithEvents members are read by reflection).
    Private Shared Function Ctl(ByVal f As Object, ByVal name As String) As Object
        ' WithEvents members are exposed as properties, so GetProperty finds them where GetField
        ' would not. An unknown name makes GetProperty return Nothing, and GetValue then throws
        ' NullReferenceException. The result is typed Object, so callers set .Text and .Value
        ' through late binding.
        Return f.GetType().GetProperty(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f, Nothing)
    End Function

    ' A click on a toolbar button, as the mouse gives it.
    Private Shared Sub Click(ByVal f As Object, ByVal button As String)
        ' The strip must be named TS on every form and dialog this is used with. The button is
        ' looked up by item Name through Items(String), which gives Nothing for an unknown name.
        Dim ts As ToolStrip = Ctl(f, "TS")
        ' The protected OnItemClicked raises the strip's ItemClicked event and not the item's own
        ' Click event. Only handlers attached to the ToolStrip see this click, and they see it
        ' synchronously, before Click returns.
        GetType(ToolStrip).GetMethod("OnItemClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ts, New Object() {New ToolStripItemClickedEventArgs(ts.Items(button))})
    End Sub

    ' Types a value into a grid cell and leaves it, as the keyboard does.
    Private Shared Sub TypeCell(ByVal dg As DataGridView, ByVal row As Integer, ByVal col As String, ByVal text As String)
        ' Making the cell current first is needed because BeginEdit works on the current cell.
        ' Moving to a new row can itself raise the grid's row and validation events.
        dg.CurrentCell = dg.Rows(row).Cells(col)
        ' Passing True selects the whole cell text, so the typed value replaces it. If the cell is
        ' read-only, BeginEdit fails and EditingControl stays Nothing.
        dg.BeginEdit(True)
        dg.EditingControl.Text = text
        ' EndEdit commits the value and raises the grid's validating and end-edit events. The
        ' save-on-edit and duplicate-code tests depend on these events, rather than on the text
        ' having been set.
        dg.EndEdit()
    End Sub

    ''' <summary>
    ''' Runs act, answering Yes to every message box it raises and working each dialog it opens whose type has a
    ''' handler in dialogs; gives the texts of the message boxes.
    ''' </summary>
    Private Shared Function Answered(ByVal act As Action, Optional ByVal dialogs As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        ' Collects the text of each message box in the order the timer first meets it.
        Dim texts As New List(Of String)
        ' Each form is handled once. Without this list, a dialog still open on the next tick would
        ' get its handler again, or a message box would be answered twice.
        Dim done As New List(Of Form)
        ' A Windows Forms Timer ticks only while a message loop runs on this thread. That happens
        ' inside a modal ShowDialog or message box, or inside DoEvents. So the timer services the
        ' boxes and dialogs that act opens, while act itself is blocked in them.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' OpenForms is copied with ToArray because handlers and answered
                               ' boxes close forms, and that changes the collection during the
                               ' loop.
                               For Each fm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                   ' The dialogs map is checked before the MessageBox name test.
                                   ' This way a listed form is never answered as a box, even if
                                   ' its type name contains MessageBox.
                                   If dialogs IsNot Nothing AndAlso dialogs.ContainsKey(fm.GetType().Name) AndAlso Not done.Contains(fm) Then
                                       done.Add(fm)
                                       ' Worked after the tick, so a dialog the handler opens in turn meets the timer too.
                                       fm.BeginInvoke(dialogs(fm.GetType().Name), fm)
                                   ElseIf fm.GetType().Name.Contains("MessageBox") AndAlso Not done.Contains(fm) Then
                                       done.Add(fm)
                                       ' The box text is read from a private msgbox_text field. If
                                       ' no such field exists, "?" is recorded, so the box still
                                       ' counts toward the tests' message counts.
                                       Dim fi = fm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       texts.Add(If(fi Is Nothing, "?", CStr(fi.GetValue(fm))))
                                       ' Setting DialogResult on a modal form closes it, which
                                       ' lets the code that showed the box continue with Yes.
                                       fm.DialogResult = DialogResult.Yes
                                   End If
                               Next
                           End Sub
        ' The timer is started before act, so a box raised at once, for example during a form's
        ' Load, is still met.
        t.Start()
        Try
            act()
        Finally
            ' Disposing the timer stops its ticks even when act throws. Otherwise its closure
            ' could answer forms that belong to a later test.
            t.Dispose()
        End Try
        Return texts
    End Function

    ' 基础档案: every item of the menu opens its maintenance form on a fresh database without an error.
    <Fact>
    Public Sub EveryBaseIdOpensItsForm()
        ' The array is indexed by the numeric value of BaseId. It assumes the 24 values run from 0
        ' upward in this order, so a new BaseId member needs an entry here, or the test throws an
        ' index error.
        Dim forms() As String = {"GradeBase", "Person", "GradeBase", "CustomerVendor", "GradeBase", "CustomerVendor", "GradeBase", "GradeBase", _
            "ComputationGroup", "Inventory", "InventoryFree", "InventoryStep", "ProductStructure", "GradeBase", "KeMuSetting", "GradeBase", _
            "BaseRecord", "BaseRecord", "GradeBase", "GradeBase", "BaseRecord", "BaseRecord", "BaseRecord", "BaseRecord"}
        Using db As TestDb = NewDb()
            ' Enum.GetValues returns the members sorted by value, so each id meets its own entry
            ' in forms.
            For Each id As BaseView.BaseId In [Enum].GetValues(GetType(BaseView.BaseId))
                Using f As Form = BaseView.BaseView.CreateForm(id)
                    Assert.Equal(forms(id), f.GetType().Name)
                    ' Show runs inside Answered so that any message box raised while the form
                    ' loads is caught and recorded, not left blocking the test.
                    Dim msgs = Answered(Sub()
                                            f.Show()
                                            Application.DoEvents()
                                        End Sub)
                    ' The failure text carries the id and every box text, which shows which menu
                    ' item failed and why.
                    Assert.True(msgs.Count = 0, id.ToString() & ": " & String.Join(";", msgs))
                End Using
            Next
        End Using
    End Sub

    ' 部门档案: a department and a child under it; the parent stops being a leaf, and is one again once the child goes.
    <Fact>
    Public Sub GradeBaseAddsChildrenAndDeletes()
        Using db As TestDb = NewDb()
            ' The rule is nine levels of two characters each. For example, 01 has length 2 and is
            ' grade 1, while 0101 has length 4 (2+2), so it is grade 2 with parent 01.
            Variable.GradeBaseCodeRule.setValue(Model.Constant.GradeBaseType.A01_部门档案, New Integer() {2, 2, 2, 2, 2, 2, 2, 2, 2})
            Dim bll As New BLL.Base.GradeBase
            Using f As Form = BaseView.BaseView.CreateForm(BaseView.BaseId.A01部门档案)
                f.Show()
                Application.DoEvents()
                ' Nodes(0) is the tree's single root, and Nodes(0).Nodes(0) is the first record
                ' under it. The test reads the tree this way throughout.
                Dim tv As TreeView = Ctl(f, "TV")
                Dim msgs = Answered(Sub()
                                        Click(f, "T03_Add")
                                        Ctl(f, "txtCode").Text = "01"
                                        Ctl(f, "txtName").Text = "总部"
                                        Click(f, "T06_Save")
                                        ' The saved 01 is made the current node before the second
                                        ' 增加, so the new department is added while its parent is
                                        ' selected.
                                        tv.SelectedNode = tv.Nodes(0).Nodes(0)
                                        Click(f, "T03_Add")
                                        Ctl(f, "txtCode").Text = "0101"
                                        Ctl(f, "txtName").Text = "财务部"
                                        Click(f, "T06_Save")
                                    End Sub)
                Assert.Empty(msgs)
                Dim infos = bll.getInfoCollection(Model.Constant.GradeBaseType.A01_部门档案)
                Assert.Equal(2, infos.Count)
                ' After the child is saved, the parent's end flag is expected to be cleared and
                ' the child's grade to follow from its code length.
                Assert.False(infos.byCode("01").A06_bEnd)
                Assert.Equal(2, infos.byCode("0101").A05_iGrade)
                ' The path is root, then 01, then 0101, so the child department is the one
                ' deleted.
                tv.SelectedNode = tv.Nodes(0).Nodes(0).Nodes(0)
                ' Answered supplies Yes to any delete confirmation. Its texts are not checked
                ' here.
                Answered(Sub() Click(f, "T05_Delete"))
                infos = bll.getInfoCollection(Model.Constant.GradeBaseType.A01_部门档案)
                Assert.Equal(1, infos.Count)
                ' With its only child gone, 01 is expected to be a leaf again, shown by the end
                ' flag turning back to True.
                Assert.True(infos.byCode("01").A06_bEnd)
            End Using
        End Using
    End Sub

    ' 仓库档案: a row typed into the grid is saved when its cell edit ends; 删行 deletes it.
    <Fact>
    Public Sub BaseRecordSavesRowsAndDeletes()
        Using db As TestDb = NewDb()
            Using f As Form = BaseView.BaseView.CreateForm(BaseView.BaseId.A18仓库档案)
                f.Show()
                Application.DoEvents()
                Dim dg As DataGridView = Ctl(f, "dg1")
                Dim msgs = Answered(Sub()
                                        ' Typing into row 0 and leaving each cell makes the save
                                        ' happen on end-edit, with no separate save button.
                                        TypeCell(dg, 0, "colCode", "01")
                                        TypeCell(dg, 0, "colName", "原料库")
                                        ' The next typing goes into row index 1. The test relies
                                        ' on TDefine1 leaving a row there.
                                        Click(f, "TDefine1")
                                        TypeCell(dg, 1, "colCode", "02")
                                        TypeCell(dg, 1, "colName", "成品库")
                                    End Sub)
                Assert.Empty(msgs)
                Dim bll As New BLL.Base.BaseRecord
                Assert.Equal(2, bll.getInfoCollection(Model.Constant.BaseRecordType.A01_仓库档案).Count)
                ' Row 0 is made current because TDefine3 acts on the current row. Deleting 01
                ' leaves 02 as the only record, at index 0.
                dg.CurrentCell = dg.Rows(0).Cells("colCode")
                Answered(Sub() Click(f, "TDefine3"))
                Assert.Equal("02", bll.getInfoCollection(Model.Constant.BaseRecordType.A01_仓库档案)(0).A03_cCode)
            End Using
        End Using
    End Sub

    ' 仓库档案: a new row typed with a stored code is refused and loses the code, so 删行 on it leaves the stored record.
    <Fact>
    Public Sub BaseRecordRefusesANewRowWithAStoredCode()
        Using db As TestDb = NewDb()
            Dim wh As New Model.Base.BaseRecord.Info
            ' The record is stored through BLL before the form opens, so the grid loads it as row
            ' 0 and the typed row is index 1.
            wh.A02_cBaseRecordType = Model.Constant.BaseRecordType.A01_仓库档案 : wh.A03_cCode = "01" : wh.A04_cName = "原料库"
            Call New BLL.Base.BaseRecord().Insert(wh)
            Using f As Form = BaseView.BaseView.CreateForm(BaseView.BaseId.A18仓库档案)
                f.Show()
                Application.DoEvents()
                Dim dg As DataGridView = Ctl(f, "dg1")
                Dim msgs = Answered(Sub()
                                        Click(f, "TDefine1")
                                        TypeCell(dg, 1, "colCode", "01")
                                        TypeCell(dg, 1, "colName", "成品库")
                                    End Sub)
                ' Exactly one box is expected, with exactly this text. A second message, or none,
                ' fails the test.
                Assert.Equal({"编码已存在"}, msgs.ToArray)
                ' The refused code cell is expected to be emptied to Nothing. Because of that, the
                ' following 删行 has no stored code to remove.
                Assert.Null(dg.Rows(1).Cells("colCode").Value)
                dg.CurrentCell = dg.Rows(1).Cells("colCode")
                Answered(Sub() Click(f, "TDefine3"))
                ' Single throws on zero or several records. This checks both that the stored
                ' warehouse survived and that nothing new was stored.
                Assert.Equal("原料库", New BLL.Base.BaseRecord().getInfoCollection(Model.Constant.BaseRecordType.A01_仓库档案).Single().A04_cName)
            End Using
        End Using
    End Sub

    ' 职员档案: 增加 opens the editor with the selected department; the wage category comes from its picker; 保存
    ' stores the employee.
    <Fact>
    Public Sub PersonEditorPicksAndSaves()
        Using db As TestDb = NewDb()
            Variable.GradeBaseCodeRule.setValue(Model.Constant.GradeBaseType.A01_部门档案, New Integer() {2, 2, 2, 2, 2, 2, 2, 2, 2})
            Dim dep As New Model.Base.GradeBase.Info
            ' The department is inserted directly as a grade-1 leaf, so the tree under the root
            ' shows it as the first node.
            dep.A02_cGradeBaseType = Model.Constant.GradeBaseType.A01_部门档案 : dep.A03_cCode = "01" : dep.A04_cName = "总部" : dep.A05_iGrade = 1 : dep.A06_bEnd = True
            Call New BLL.Base.GradeBase().Insert(dep)
            Dim wt As New Model.Base.BaseRecord.Info
            wt.A02_cBaseRecordType = Model.Constant.BaseRecordType.A04_工资类别 : wt.A03_cCode = "1" : wt.A04_cName = "正式工"
            Call New BLL.Base.BaseRecord().Insert(wt)
            Using f As Form = BaseView.BaseView.CreateForm(BaseView.BaseId.A02职员档案)
                f.Show()
                Application.DoEvents()
                Dim tv As TreeView = Ctl(f, "TV")
                tv.SelectedNode = tv.Nodes(0).Nodes(0)
                Dim dialogs As New Dictionary(Of String, Action(Of Form))
                ' TbtnReturn on the picker returns its current row. Here the only wage category is
                ' code 1, so the asserted A05_cWTCode has just one source.
                dialogs("frmChoose") = Sub(c As Form) Click(c, "TbtnReturn")
                dialogs("PersonEditor") = Sub(ed As Form)
                                              Ctl(ed, "txtCode").Text = "001"
                                              Ctl(ed, "txtName").Text = "张三"
                                              Dim wtBox As Control.MyTextBox = Ctl(ed, "txtWTName")
                                              ' OnZoomClick is protected on MyTextBox, so it is
                                              ' called by reflection. It opens the picker, and
                                              ' because frmChoose is listed in dialogs, the timer
                                              ' works that picker too, inside this handler's own
                                              ' call.
                                              GetType(Control.MyTextBox).GetMethod("OnZoomClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(wtBox, Nothing)
                                              Click(ed, "T06_Save")
                                              ' Cancel after Save lets the editor opened by 增加 go
                                              ' away, so the Click that opened it returns and
                                              ' Answered can finish.
                                              Click(ed, "T07_Cancel")
                                          End Sub
                Dim msgs = Answered(Sub() Click(f, "T03_Add"), dialogs)
                Assert.Empty(msgs)
            End Using
            ' The employee is read after the form is disposed. This shows that the editor's save
            ' reached the database and not just the form.
            Dim p As Model.Base.Person.Info = New BLL.Base.Person().getInfoCollection()(0)
            Assert.Equal("张三", p.A02_cPsnName)
            ' 01 can only come from the department node selected before 增加, since the editor
            ' handler never sets a department.
            Assert.Equal("01", p.A03_cDepCode)
            Assert.Equal("1", p.A05_cWTCode)
        End Using
    End Sub

    ' 职员档案: a start date that is not a date is refused on 保存 and nothing is stored.
    <Fact>
    Public Sub PersonEditorRefusesAStartDateThatIsNotADate()
        Using db As TestDb = NewDb()
            Dim dep As New Model.Base.GradeBase.Info
            dep.A02_cGradeBaseType = Model.Constant.GradeBaseType.A01_部门档案 : dep.A03_cCode = "01" : dep.A04_cName = "总部" : dep.A05_iGrade = 1 : dep.A06_bEnd = True
            Call New BLL.Base.GradeBase().Insert(dep)
            Using f As Form = BaseView.BaseView.CreateForm(BaseView.BaseId.A02职员档案)
                f.Show()
                Application.DoEvents()
                Dim tv As TreeView = Ctl(f, "TV")
                tv.SelectedNode = tv.Nodes(0).Nodes(0)
                Dim thrown As Exception = Nothing
                Dim dialogs As New Dictionary(Of String, Action(Of Form))
                dialogs("PersonEditor") = Sub(ed As Form)
                                              Ctl(ed, "txtCode").Text = "001"
                                              Ctl(ed, "txtName").Text = "张三"
                                              Ctl(ed, "txtStartDate").Text = "abc"
                                              ' Record.Exception keeps an exception from the save
                                              ' inside the handler. An error thrown there would
                                              ' otherwise escape the BeginInvoke callback into the
                                              ' message loop instead of failing Assert.Null.
                                              thrown = Record.Exception(Sub() Click(ed, "T06_Save"))
                                              Click(ed, "T07_Cancel")
                                          End Sub
                Dim msgs = Answered(Sub() Click(f, "T03_Add"), dialogs)
                Assert.Null(thrown)
                ' Only the date message is expected. Code and name are valid, so a refusal for any
                ' other reason also fails.
                Assert.Equal({"日期格式不正确"}, msgs.ToArray)
            End Using
            Assert.Equal(0, New BLL.Base.Person().getInfoCollection().Count)
        End Using
    End Sub

    ' 系统管理-数据权限: the type list opens the rights of 仓库档案; u2 gets one warehouse, not all, and from then on
    ' sees only that one in the warehouse list.
    <Fact>
    Public Sub DataRightsLimitWhatUserSees()
        Using db As TestDb = NewDb()
            ' u2 is added by raw SQL. The two boolean columns take the text that getBoolean gives,
            ' joined into the statement.
            Common.DataBase.execCmd("insert into __Users(cName,cPW,bAdm,cMemo,bStop) values('u2',''," & Common.DataBase.getBoolean(False) & ",''," & Common.DataBase.getBoolean(False) & ")")
            For Each code As String In New String() {"01", "02"}
                Dim wh As New Model.Base.BaseRecord.Info
                wh.A02_cBaseRecordType = Model.Constant.BaseRecordType.A01_仓库档案 : wh.A03_cCode = code : wh.A04_cName = "库" & code
                Call New BLL.Base.BaseRecord().Insert(wh)
            Next
            Dim dialogs As New Dictionary(Of String, Action(Of Form))
            ' The menu handler runs from BeginInvoke. The rights form its double-click opens is
            ' therefore met by the timer while this handler is still inside the DoubleClick call.
            dialogs("frmMenu") = Sub(m As Form)
                                     Dim lst As ListBox = Ctl(m, "lstType")
                                     ' The list is matched by item text, so 仓库档案 must be one of
                                     ' lstType's items for the selection to take effect.
                                     lst.SelectedItem = "仓库档案"
                                     ' Control.OnDoubleClick is protected, so reflection is used.
                                     ' It raises DoubleClick as a user's double-click would, with
                                     ' 仓库档案 as the selected item.
                                     GetType(Windows.Forms.Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lst, New Object() {EventArgs.Empty})
                                     ' The menu is closed only after the rights form has been
                                     ' worked, so Setting can return and the test can go on.
                                     m.Close()
                                 End Sub
            dialogs("frmPower") = Sub(p As Form)
                                      Dim tv As TreeView = Ctl(p, "TV")
                                      ' chkAll is cleared first. While it is set, the test expects
                                      ' u2 to see every warehouse whatever the tree's checks say.
                                      CType(Ctl(p, "chkAll"), CheckBox).Checked = False
                                      For Each n As TreeNode In tv.Nodes(0).Nodes
                                          ' Nodes are matched by a text prefix of the form
                                          ' "(code)", so only warehouse 01 stays checked and 02 is
                                          ' unchecked.
                                          n.Checked = n.Text.StartsWith("(01)")
                                      Next
                                      Click(p, "TbtnSave")
                                      p.Close()
                                  End Sub
            Dim msgs = Answered(Sub() DataPower.Power.Create.Setting(), dialogs)
            Assert.Empty(msgs)
            ' u2 gets one warehouse, and u1, who has no rights rows, gets both of the two inserted
            ' ones.
            Dim seen = DataPower.Power.Create.getWareHouse("u2")
            Assert.Equal(1, seen.Count)
            Assert.Equal("01", seen(0).A03_cCode)
            Assert.Equal(2, DataPower.Power.Create.getWareHouse("u1").Count)
        End Using
    End Sub

    ' A picker's 档案 button: the picker closes and the program hears which base record to open (SubMain.DoBaseClick).
    <Fact>
    Public Sub PickerBaseButtonAsksForTheBaseRecord()
        Using db As TestDb = NewDb()
            Dim asked As New List(Of String)
            ' DoBaseClick is a Shared event. The handler is therefore removed in Finally, so it
            ' cannot collect ids raised by later tests in the same process.
            Dim h As ChooseForm.Choose.DoBaseClickEventHandler = Sub(id As String) asked.Add(id)
            AddHandler ChooseForm.Choose.DoBaseClick, h
            Try
                Dim dialogs As New Dictionary(Of String, Action(Of Form))
                dialogs("frmChoose") = Sub(c As Form) Click(c, "TbtnBase")
                Dim picked As Model.Base.BaseRecord.Info = Nothing
                ' ChooseRow is expected to return Nothing when the picker closes through its 档案
                ' button rather than by returning a row.
                Answered(Sub() picked = ChooseForm.Base.BaseRecord.ChooseRow(Model.Constant.BaseRecordType.A02_采购类型, ""), dialogs)
                Assert.Null(picked)
                ' Exactly one request is expected, for the purchase-type picker's own id.
                Assert.Equal(New String() {ChooseForm.ChooseForms.A31_采购类型编码}, asked.ToArray())
            Finally
                RemoveHandler ChooseForm.Choose.DoBaseClick, h
            End Try
        End Using
    End Sub
    ' A picker's 保存设置: its window size and grid layout come back the next time it opens, and the grid keeps
    ' one column per field.
    <Fact>
    Public Sub PickerLayoutIsSavedAndRestored()
        Using db As TestDb = NewDb()
            Dim wt As New Model.Base.BaseRecord.Info
            wt.A02_cBaseRecordType = Model.Constant.BaseRecordType.A04_工资类别 : wt.A03_cCode = "1" : wt.A04_cName = "正式工"
            Call New BLL.Base.BaseRecord().Insert(wt)
            Dim seen As New List(Of String)
            Dim dialogs As New Dictionary(Of String, Action(Of Form))
            dialogs("frmChoose") = Sub(c As Form)
                                       Dim dg As DataGridView = Ctl(c, "dg1")
                                       ' Each opening records width, column count, column 1's
                                       ' width and visibility, in the form
                                       ' width:count:width:visible.
                                       seen.Add(c.Width & ":" & dg.Columns.Count & ":" & dg.Columns(1).Width & ":" & dg.Columns(1).Visible)
                                       c.Width = 640
                                       dg.Columns(1).Width = 150
                                       ' Save-setting is clicked before exit, so the changed sizes
                                       ' are stored when the picker closes.
                                       Click(c, "TbtnSaveSetting")
                                       Click(c, "TbtnExit")
                                   End Sub
            For i As Integer = 1 To 2
                Answered(Sub() ChooseForm.Base.BaseRecord.ChooseRow(Model.Constant.BaseRecordType.A04_工资类别, ""), dialogs)
            Next
            Assert.Equal(2, seen.Count)
            ' The first opening must differ from the changed values. If the defaults already
            ' matched, the second check would prove nothing.
            Assert.NotEqual("640:2:150:True", seen(0))
            ' The second opening must show the stored 640 and 150, with still two columns and
            ' column 1 visible.
            Assert.Equal("640:2:150:True", seen(1))
        End Using
    End Sub
    ' 保存设置 of a layout that can't be written whole (Jet refuses a column name longer than the field's 20
    ' characters) leaves the saved layout as it was, and says why.
    <Fact>
    Public Sub LayoutThatFailsToSaveKeepsTheSavedOne()
        Using db As TestDb = NewDb()
            ' Jet's field size, as a check on this engine
            Common.DataBase.execCmd("drop table __DataGridSetting")
            ' The CHECK constraint makes this engine refuse names longer than 20 characters. For
            ' example, DataGridViewTextBoxColumn1 has 26 characters, so inserting it fails here as
            ' it would under Jet.
            Common.DataBase.execCmd("CREATE TABLE [__DataGridSetting] ([Id] autoincrement,[cFrmId] text(50),[cDataGridId] text(20),[cColumnName] text(20) CHECK (length(cColumnName) <= 20),[cColumnHeader] text(20),[iWidth] int,[iDisplayIndex] int,[bShow] bit)")
            Dim dg As New DataGridView
            dg.Columns.Add("cCode", "编码")
            ' The first save stores the layout with cCode at the DataGridViewColumn default width
            ' of 100.
            DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting("frmTest", "dg1", dg)
            dg.Columns(0).Width = 150
            ' The second column's name is 26 characters long, so the next save has one row the
            ' table refuses.
            dg.Columns.Add("DataGridViewTextBoxColumn1", "名称")
            ' The failing save is expected to raise exactly one message box, which says why the
            ' save failed.
            Assert.Single(Answered(Sub() DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting("frmTest", "dg1", dg)))
            ' Only cCode:100 remains. The new width of 150 and the added column are not stored, so
            ' the earlier layout survives whole.
            Assert.Equal("cCode:100", String.Join(",", Common.DataBase.GetDt("select cColumnName,iWidth from __DataGridSetting").Rows.Cast(Of DataRow).Select(Function(r) r(0) & ":" & r(1))))
        End Using
    End Sub
    ' 自定义项: 客户自定义项1 gets the name 信用等级 and is switched on; its value list takes 甲级; the customer list
    ' then shows the column under that name.
    <Fact>
    Public Sub DefineSettingNamesAFieldAndItsValues()
        Using db As TestDb = NewDb()
            Dim dialogs As New Dictionary(Of String, Action(Of Form))
            dialogs("frmDefineSetting") = Sub(s As Form)
                                              Dim dg As DataGridView = Ctl(s, "dg")
                                              ' The settings grid is taken to list fields in
                                              ' DefineIds order, so the index of Cus01 is its row.
                                              ' A missing id gives -1, and the row access throws.
                                              Dim row As Integer = Model.Constant.DefineId.DefineIds.IndexOf(Model.Constant.DefineId.Cus01)
                                              TypeCell(dg, row, "colByName", "信用等级")
                                              ' The check cell is set through Value rather than
                                              ' TypeCell, since it is a check box column rather
                                              ' than a text cell.
                                              dg.Rows(row).Cells("colShow").Value = True
                                              Click(s, "TbtnSave")
                                              s.Close()
                                          End Sub
            Dim msgs = Answered(Sub() Define.Define.SettingDefine(), dialogs)
            Assert.Empty(msgs)
            Using f As Form = Define.Define.CreateEditForm(Model.Constant.DefineId.Cus01)
                f.Show() : Application.DoEvents()
                ' The value 甲级 is saved when its cell edit ends, and is read back below through
                ' BLL.
                msgs = Answered(Sub() TypeCell(Ctl(f, "dg1"), 0, "colValue", "甲级"))
            End Using
            Assert.Empty(msgs)
            Assert.Equal("甲级", New BLL.Other.Define().getContentInfoCollection(Model.Constant.DefineId.Cus01)(0).A04_cValue)
            Using f As Form = BaseView.BaseView.CreateForm(BaseView.BaseId.A04客户档案)
                f.Show() : Application.DoEvents()
                Dim headers = CType(Ctl(f, "dg1"), DataGridView).Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText).ToList
                Assert.Contains("信用等级", headers)
                ' Cus02 was never switched on, so its default name must not show up as a column of
                ' the customer list.
                Assert.DoesNotContain(Model.Constant.DefineId.DefineName(Model.Constant.DefineId.Cus02), headers)
            End Using
        End Using
    End Sub
    ' 客户档案: 增加 opens the editor with the selected class; the salesperson picked through his picker brings his
    ' department; the saved customer shows in the class's list, which stays selected; 删除 removes it.
    <Fact>
    Public Sub CustomerAddsListsAndDeletes()
        Using db As TestDb = NewDb()
            Dim g As New Model.Base.GradeBase.Info
            g.A02_cGradeBaseType = Model.Constant.GradeBaseType.A02_客户分类 : g.A03_cCode = "01" : g.A04_cName = "批发" : g.A05_iGrade = 1 : g.A06_bEnd = True
            Call New BLL.Base.GradeBase().Insert(g)
            Dim psn As New Model.Base.Person.Info
            ' The salesperson's department 02 differs from the class code 01. A department of 02
            ' in the editor can therefore only come from the picked person.
            psn.A01_cPsnCode = "001" : psn.A02_cPsnName = "张三" : psn.A03_cDepCode = "02" : psn.A07_cSex = "男"
            Call New BLL.Base.Person().Insert(psn)
            ' dep is declared outside the handler so the value the editor shows can be checked
            ' after the dialog closes.
            Dim dep As Object = Nothing
            Using f As Form = BaseView.BaseView.CreateForm(BaseView.BaseId.A04客户档案)
                f.Show() : Application.DoEvents()
                Dim tv As TreeView = Ctl(f, "TV")
                Dim dg As DataGridView = Ctl(f, "dg1")
                tv.SelectedNode = tv.Nodes(0).Nodes(0)
                Dim dialogs As New Dictionary(Of String, Action(Of Form))
                dialogs("CustomerVendorEditor") = Sub(ed As Form)
                                                      Ctl(ed, "txtCode").Text = "C01"
                                                      Ctl(ed, "txtName").Text = "甲公司"
                                                      Ctl(ed, "txtAbbName").Text = "甲"
                                                      ' The person picker's TbtnReturn returns its current
                                                      ' row. 001 is the only person stored, so he is the
                                                      ' one picked.
                                                      GetType(Control.MyTextBox).GetMethod("OnZoomClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl(ed, "txtPsnName"), Nothing)
                                                      dep = Ctl(ed, "txtDepName").Value
                                                      Click(ed, "T06_Save")
                                                      ed.Close()
                                                  End Sub
                dialogs("frmChoose") = Sub(c As Form) Click(c, "TbtnReturn")
                Assert.Empty(Answered(Sub() Click(f, "T03_Add"), dialogs))
                Assert.Equal("02", dep)
                ' Assert.Same checks that the exact node object is still selected after the save
                ' refreshed the list.
                Assert.Same(tv.Nodes(0).Nodes(0), tv.SelectedNode)
                Assert.Equal(1, dg.RowCount)
                ' The class code 01 comes from the node selected before 增加.
                Assert.Equal("01", New BLL.Base.CustomerVendor().getCustomers()(0).A06_cDWCCode)
                ' 删除 acts on the grid's one row, and Answered answers Yes to any confirmation.
                Answered(Sub() Click(f, "T05_Delete"))
                Assert.Equal(0, New BLL.Base.CustomerVendor().getCustomers().Count)
            End Using
        End Using
    End Sub

    ' 计量单位 then 存货档案 and 工序档案: a unit group with two units; an item takes the group and its units through their
    ' pickers and is saved under the selected class; a step takes the item through its picker.
    <Fact>
    Public Sub UnitsThenInventoryThroughPickers()
        Using db As TestDb = NewDb()
            Using f As Form = BaseView.BaseView.CreateForm(BaseView.BaseId.A09计量单位)
                f.Show() : Application.DoEvents()
                Dim dialogs As New Dictionary(Of String, Action(Of Form))
                dialogs("ComputationGroupEditor") = Sub(ed As Form)
                                                        Ctl(ed, "txtCode").Text = "01"
                                                        Ctl(ed, "txtName").Text = "重量"
                                                        ' 固定换算 is set by text, so it must match one of
                                                        ' cboType's entries.
                                                        Ctl(ed, "cboType").Text = "固定换算"
                                                        Click(ed, "T06_Save")
                                                        ed.Close()
                                                    End Sub
                dialogs("ComputationUnitEdit") = Sub(ed As Form)
                                                     ' Each entry is code, name and rate. The entry with
                                                     ' rate 1 is also ticked as the main unit, so kg is
                                                     ' main at 1 and t converts at 1000.
                                                     For Each u In New String() {"kg,千克,1", "t,吨,1000"}
                                                         Dim p() As String = u.Split(","c)
                                                         Ctl(ed, "txtCode").Text = p(0)
                                                         Ctl(ed, "txtName").Text = p(1)
                                                         CType(Ctl(ed, "chkMainUnit"), CheckBox).Checked = (p(2) = "1")
                                                         Ctl(ed, "txtRate").Text = p(2)
                                                         ' The editor stays open between the two saves, and
                                                         ' is closed only after both units are stored.
                                                         Click(ed, "T06_Save")
                                                     Next
                                                     ed.Close()
                                                 End Sub
                Dim tv As TreeView = Ctl(f, "TV")
                Assert.Empty(Answered(Sub()
                                          Click(f, "T03_Add")
                                          ' The new group is selected before TDefine3, so the unit
                                          ' editor it opens works on group 01.
                                          tv.SelectedNode = tv.Nodes(0).Nodes(0)
                                          Click(f, "TDefine3")
                                      End Sub, dialogs))
                ' The node is selected again after the dialogs closed, so the grid shows the
                ' group's units, which are expected to be the two saved.
                tv.SelectedNode = tv.Nodes(0).Nodes(0)
                Assert.Equal(2, CType(Ctl(f, "dg1"), DataGridView).RowCount)
            End Using
            Variable.GradeBaseCodeRule.setValue(Model.Constant.GradeBaseType.A07_存货分类, New Integer() {2, 2, 2, 2, 2, 2, 2, 2, 2})
            Dim g As New Model.Base.GradeBase.Info
            g.A02_cGradeBaseType = Model.Constant.GradeBaseType.A07_存货分类 : g.A03_cCode = "01" : g.A04_cName = "原料" : g.A05_iGrade = 1 : g.A06_bEnd = True
            Call New BLL.Base.GradeBase().Insert(g)
            Using f As Form = BaseView.BaseView.CreateForm(BaseView.BaseId.A10存货档案)
                f.Show() : Application.DoEvents()
                Dim tv As TreeView = Ctl(f, "TV")
                tv.SelectedNode = tv.Nodes(0).Nodes(0)
                Dim zoom As MethodInfo = GetType(Control.MyTextBox).GetMethod("OnZoomClick", BindingFlags.NonPublic Or BindingFlags.Instance)
                Dim dialogs As New Dictionary(Of String, Action(Of Form))
                dialogs("frmChoose") = Sub(c As Form) Click(c, "TbtnReturn")
                dialogs("InventoryEditor") = Sub(ed As Form)
                                                 Ctl(ed, "txtCode").Text = "I01"
                                                 Ctl(ed, "txtName").Text = "钢材"
                                                 ' Each box gets focus before its zoom, as a click on
                                                 ' it would give. Every picker answers with its
                                                 ' current row.
                                                 For Each b In New String() {"txtComGrp", "txtComUnit", "txtPUComUnit", "txtSAComUnit", "txtSTComUnit"}
                                                     CType(Ctl(ed, b), Control.MyTextBox).Focus()
                                                     zoom.Invoke(Ctl(ed, b), Nothing)
                                                 Next
                                                 Click(ed, "T06_Save")
                                                 ed.Close()
                                             End Sub
                Assert.Empty(Answered(Sub() Click(f, "T03_Add"), dialogs))
            End Using
            Dim inv As Model.Base.Inventory.InventoryInfo = New BLL.Base.Inventory().getInventoryInfo("I01")
            Assert.Equal("01", inv.A05_cInvCCode)
            ' kg is expected as the main unit, and t as the purchase unit, after the pickers are
            ' worked in this order.
            Assert.Equal("kg", inv.A10_cComUnitCode)
            Assert.Equal("t", inv.A12_cPUComUnitCode)
            ' 工序档案: the product picked through its picker brings its name.
            Using f As Form = BaseView.BaseView.CreateForm(BaseView.BaseId.A12工序档案)
                f.Show() : Application.DoEvents()
                Dim name As String = Nothing
                Dim dialogs As New Dictionary(Of String, Action(Of Form))
                dialogs("frmChoose") = Sub(c As Form) Click(c, "TbtnReturn")
                dialogs("InventoryStepEdit") = Sub(ed As Form)
                                                   ' I01 is the only item stored, so the item picker's
                                                   ' returned row is I01, and its name should reach
                                                   ' txtInvName.
                                                   GetType(Control.MyTextBox).GetMethod("OnZoomClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl(ed, "txtInvCode"), Nothing)
                                                   name = Ctl(ed, "txtInvName").Text
                                                   ed.Close()
                                               End Sub
                Assert.Empty(Answered(Sub() Click(f, "T03_Add"), dialogs))
                Assert.Equal("钢材", name)
            End Using
        End Using
    End Sub
    ' The code rule of a tree: a code must have the length of a level, and its parent must exist.
    <Fact>
    Public Sub GradeBaseRefusesCodesOutsideTheRule()
        Using db As TestDb = NewDb()
            Variable.GradeBaseCodeRule.setValue(Model.Constant.GradeBaseType.A07_存货分类, New Integer() {2, 2, 2, 2, 2, 2, 2, 2, 2})
            Using f As Form = BaseView.BaseView.CreateForm(BaseView.BaseId.A08存货分类)
                f.Show() : Application.DoEvents()
                ' 123 has length 3, which is no level's length under a rule of 2+2+.... 0101 fits
                ' level 2, but its parent 01 does not exist.
                For Each code As String In New String() {"123", "0101"}
                    Dim msgs = Answered(Sub()
                                            Click(f, "T03_Add")
                                            Ctl(f, "txtCode").Text = code
                                            Ctl(f, "txtName").Text = "x"
                                            Click(f, "T06_Save")
                                            ' Cancel after each refused save leaves the form out
                                            ' of add mode before the next code is tried.
                                            Click(f, "T07_Cancel")
                                        End Sub)
                    Assert.Equal("非法编码", msgs(0))
                Next
            End Using
            ' Neither refused code may have been stored.
            Assert.Equal(0, New BLL.Base.GradeBase().getInfoCollection(Model.Constant.GradeBaseType.A07_存货分类).Count)
        End Using
    End Sub

    ' Data rights on a department admit its employees; without any right a user sees none of them.
    <Fact>
    Public Sub DepartmentRightAdmitsItsEmployees()
        Using db As TestDb = NewDb()
            For Each p As String In New String() {"001,01", "002,02"}
                Dim psn As New Model.Base.Person.Info
                ' Each entry is person code then department code, so 001 is in department 01 and
                ' 002 in department 02.
                psn.A01_cPsnCode = p.Split(","c)(0) : psn.A02_cPsnName = "p" & p : psn.A03_cDepCode = p.Split(","c)(1) : psn.A07_cSex = "男"
                Call New BLL.Base.Person().Insert(psn)
            Next
            ' Both rights types are turned off for u2. With no grant rows, u2 is expected to see
            ' no employee at all.
            Variable.DataPower.AllPower("u2", Model.Constant.DataPowerType.A01_职员档案) = False
            Variable.DataPower.AllPower("u2", Model.Constant.DataPowerType.A08_部门档案) = False
            Assert.Equal(0, DataPower.Power.Create.getPerson("u2").Count)
            Dim grant As New Model.Other.DataPowerInfo
            grant.A02_cDataPowerType = Model.Constant.DataPowerType.A08_部门档案 : grant.A03_cUserName = "u2" : grant.A04_cBaseCode = "02"
            ' A grant on department 02 alone is expected to admit exactly that department's
            ' employee, 002.
            Call New BLL.Other.DataPower().Insert(grant)
            Dim seen = DataPower.Power.Create.getPerson("u2")
            Assert.Equal(1, seen.Count)
            Assert.Equal("002", seen(0).A01_cPsnCode)
        End Using
    End Sub

    ' 职员档案 删除: an employee a customer names is refused and stays.
    <Fact>
    Public Sub EmployeeNamedByACustomerIsNotDeleted()
        Using db As TestDb = NewDb()
            Dim psn As New Model.Base.Person.Info
            psn.A01_cPsnCode = "001" : psn.A02_cPsnName = "张三" : psn.A03_cDepCode = "01" : psn.A07_cSex = "男"
            Call New BLL.Base.Person().Insert(psn)
            ' The customer row names employee 001 through cPsnCode, which is what blocks his
            ' deletion.
            Common.DataBase.execCmd("insert into CustomerVendor(bType,cDWCode,cDWName,cPsnCode) values(0,'C01','华联','001')", Nothing)
            Dim r As Common.ExecResult
            ' r is set inside the lambda. The refusal is expected both as this exact message and
            ' as a Failure result.
            Assert.Equal({"职员[001]已经客户或供应商引用,不能删除"}, Answered(Sub() r = New BLL.Base.Person().Delete("001")).ToArray)
            Assert.Equal(Common.ExecResult.Failure, r)
            Assert.Equal(1, New BLL.Base.Person().getInfoCollection().Count)
        End Using
    End Sub

    ' 存货自由项组 and 产品结构: an item kept by a free item gets its values; its structure is saved with a line, read
    ' back by item and free item, and 审核 stamps the checker.
    <Fact>
    Public Sub ItemWithFreeItemsAndItsProductStructure()
        Using db As TestDb = NewDb()
            ' I01 has bFree1 set and I02 has no free item. Only I01 therefore takes a free value,
            ' 红.
            Common.DataBase.execCmd("insert into Inventory(cInvCode,cInvName,bService,bBatch,bFree1,bFree2) values('I01','衬衫',0,0,1,0),('I02','布',0,0,0,0)", Nothing)
            Dim free As New Model.Base.InventoryFree.Info
            free.A02_cInvCode = "I01" : free.A06_cFree1 = "红" : free.A07_cFree2 = ""
            Call New BLL.Base.InventoryFree().InsertInfo(free)
            Assert.Equal("红", New BLL.Base.InventoryFree().getInfoCollection_byInvCode("I01").Single().A06_cFree1)

            Dim ps As New Model.Base.ProductStructure.AnPSInfo
            ps.PSInfo = New Model.Base.ProductStructure.PSInfo With {.A02_cPSPCode = "I01", .A11_cPSPFree1 = "红", .A12_cPSPFree2 = ""}
            ps.PSsInfos = New Model.Base.ProductStructure.PSsInfoCollection
            ' The line's quantity 1.5 checks that fractional amounts survive the save and
            ' read-back.
            ps.PSsInfos.Add(New Model.Base.ProductStructure.PSsInfo With {.B02_cPSCode = "I02", .B11_cPSFree1 = "", .B12_cPSFree2 = "", .B17_iPSQuantity = 1.5})
            Dim bll As New BLL.Base.ProductStructure
            Assert.Empty(Answered(Sub() bll.Insert(ps)))
            ' The structure is read back by item together with both free values, 红 and "", exactly
            ' as it was saved.
            Dim back As Model.Base.ProductStructure.AnPSInfo = bll.getAnPSInfo("I01", "红", "")
            Assert.Equal(1.5, back.PSsInfos.Single().B17_iPSQuantity)
            ' Check stamps u1 as checker. The structure is read again by its Id to see the stamp.
            bll.Check(back.PSInfo.A01_Id, "u1", Today)
            Assert.Equal("u1", bll.getAnPSInfo(back.PSInfo.A01_Id).PSInfo.A16_cChecker)
        End Using
    End Sub

    ' 系统管理-用户: a new row typed with a stored user's name is refused, and the stored user keeps password and rights.
    <Fact>
    Public Sub NewUserRowCannotOverwriteAStoredUser()
        Using db As TestDb = NewDb()
            ' Admin is stored with password x and the admin flag. These are the values the refused
            ' row must not change.
            Common.DataBase.execCmd("insert into __Users(cName,cPW,bAdm,cMemo,bStop) values('Admin','x'," & Common.DataBase.getBoolean(True) & ",''," & Common.DataBase.getBoolean(False) & ")")
            Dim dialogs As New Dictionary(Of String, Action(Of Form))
            dialogs("frmUser") = Sub(u As Form)
                                     Dim dg As DataGridView = Ctl(u, "dg1")
                                     Click(u, "TDefine1")
                                     ' The name is typed into the last row, the one TDefine1 is
                                     ' relied on to have added.
                                     TypeCell(dg, dg.RowCount - 1, "colName", "Admin")
                                     u.Close()
                                 End Sub
            ' Exactly one refusal message is expected, with this text.
            Assert.Equal({"用户名已存在"}, Answered(Sub() User.User.Create.EditUser(), dialogs).ToArray)
            Dim admin = User.User.Create.getUsers().byName("Admin")
            Assert.True(admin.A03_bAdm)
            Assert.Equal("x", admin.A02_cPW)
        End Using
    End Sub

    ' 系统管理-功能权限: a user ticked for one voucher's 查看 may browse it, and not the voucher beside it, nor enter one.
    <Fact>
    Public Sub GrantedRightLetsTheUserBrowse()
        Using db As TestDb = NewDb()
            Common.DataBase.execCmd("insert into __Users(cName,cPW,bAdm,cMemo,bStop) values('u2',''," & Common.DataBase.getBoolean(False) & ",''," & Common.DataBase.getBoolean(False) & ")")
            ' The tree stands in for the program menu: module, a 业务 level, vouchers, and their 查看
            ' and 录入 rights.
            Dim tv As New Control.MyTreeView
            Dim biz As TreeNode = tv.Nodes.Add("采购管理").Nodes.Add("业务")
            biz.Nodes.Add("采购订单").Nodes.AddRange({New TreeNode("查看"), New TreeNode("录入")})
            biz.Nodes.Add("采购发票").Nodes.Add("查看")
            Dim dialogs As New Dictionary(Of String, Action(Of Form))
            dialogs("frmPower") = Sub(p As Form)
                                      Dim ptv As TreeView = Ctl(p, "TV")
                                      ' Four levels down, this path reaches 采购订单's 查看 in the
                                      ' rights form's tree. It is the only box ticked.
                                      ptv.Nodes(0).Nodes(0).Nodes(0).Nodes(0).Checked = True
                                      Click(p, "TbtnSave")
                                      Click(p, "TbtnExit")
                                  End Sub
            Assert.Empty(Answered(Sub() User.User.Create.EditPower(tv), dialogs))
            ' Rights are looked up by module and voucher joined with a hyphen. Only 查看 of 采购订单 was
            ' granted, so 录入 and 采购发票 are refused.
            Assert.True(User.User.Create.CanBrowse("u2", "采购管理-采购订单"))
            Assert.False(User.User.Create.CanEdit("u2", "采购管理-采购订单"))
            Assert.False(User.User.Create.CanBrowse("u2", "采购管理-采购发票"))
        End Using
    End Sub
End Class
