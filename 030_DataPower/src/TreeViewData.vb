' Builds a Windows Forms tree of master data for the data-permission type passed to
' getTreeViewData. Each tree is a new Control.MyTreeView filled through FillGradeInfo from a
' GradeBase info collection. For the four record types, the same grade nodes then get the matching
' records appended as children by AppendNode. Flat record lists such as warehouses, wage
' categories and users are first wrapped as single-grade entries. Nothing is cached: every call
' queries the BLL layer again and returns a fresh tree.
Imports Common
Imports System.Windows.Forms

''' <summary>
''' Holds no fields, so instances carry no state between calls.
''' </summary>
Friend Class TreeViewData

    ''' <summary>
    ''' Factory that returns a new instance each call, for callers that chain
    ''' Create().getTreeViewData(...).
    ''' </summary>
    Public Shared Function Create() As TreeViewData
        Return New TreeViewData
    End Function

    ''' <summary>
    ''' Maps a DataPowerType constant to the property that builds its tree. The Case values are
    ''' tested in order and the first match wins. Any other string, including Nothing, falls through
    ''' to Return Nothing, so callers must handle a missing tree.
    ''' </summary>
    Public Function getTreeViewData(ByVal cDataPowerType As String) As TreeView
        Select Case cDataPowerType
            Case Model.Constant.DataPowerType.A01_职员档案
                Return by职员档案
            Case Model.Constant.DataPowerType.A02_客户档案
                Return by客户档案
            Case Model.Constant.DataPowerType.A03_供应商档案
                Return by供应商档案
            Case Model.Constant.DataPowerType.A04_存货档案
                Return by存货档案
            Case Model.Constant.DataPowerType.A05_仓库档案
                Return by仓库档案
            Case Model.Constant.DataPowerType.A06_工资类别
                Return by工资类别
            Case Model.Constant.DataPowerType.A07_用户
                Return by用户
            Case Model.Constant.DataPowerType.A08_部门档案
                Return by部门档案
            Case Model.Constant.DataPowerType.A09_客户分类
                Return by客户分类
            Case Model.Constant.DataPowerType.A10_供应商分类
                Return by供应商分类
            Case Model.Constant.DataPowerType.A11_存货分类
                Return by存货分类
        End Select
        ' Reached only when no constant matched the argument.
        Return Nothing
    End Function

    ''' <summary>
    ''' Department grades form the frame of this tree, and each department node found by byEnd(True)
    ''' gets its employees as children.
    ''' </summary>
    Private ReadOnly Property by职员档案() As TreeView
        Get
            Dim tv As New Control.MyTreeView
            Dim oGradeBase As New BLL.Base.GradeBase
            Dim oPerson As New BLL.Base.Person
            Dim mdls As Model.Base.Person.InfoCollection
            Dim gradeinfos As Control.MyTreeView.GradeInfoCollection
            Dim _gradeinfos As Model.Base.GradeBase.InfoCollection
            ' Uses the department grade type, not a person type, because people are grouped under
            ' the department code read from each node.
            _gradeinfos = oGradeBase.getInfoCollection(Model.Constant.GradeBaseType.A01_部门档案)
            ' All persons are loaded once and then filtered per node in memory by byDepCode,
            ' rather than queried once per department.
            mdls = oPerson.getInfoCollection
            gradeinfos = ConvertData.Control.GradeInfo.toGradeInfos(_gradeinfos)
            ' The grade structure must be in the tree before the loop, because the loop reads back
            ' the nodes that FillGradeInfo created.
            tv.FillGradeInfo(gradeinfos, True)

            ' Only nodes returned by getNodes.byEnd(True) receive children. A department that
            ' matches no person still stays in the tree, with no children.
            For Each nd As TreeNode In tv.getNodes.byEnd(True)
                Dim cDepCode As String
                ' The department code is parsed back out of the displayed node text, so this
                ' depends on FillGradeInfo writing the code into Text in a form that getCode
                ' understands.
                cDepCode = Common.Functions.getCode(nd.Text)

                Dim cname As New ShareModel.CodeNameCollection
                ' Each matching person becomes a CodeName pair, keeping the order in which
                ' byDepCode returns them.
                For Each mdl As Model.Base.Person.Info In mdls.byDepCode(cDepCode)
                    Dim cname1 As New ShareModel.CodeName
                    cname1.cCode = mdl.A01_cPsnCode
                    cname1.cName = mdl.A02_cPsnName

                    cname.Add(cname1)
                Next

                ' Adds the collected people under this node. An empty collection adds nothing.
                AppendNode(nd, cname)
            Next
            Return tv
        End Get
    End Property
    ''' <summary>
    ''' Same pattern as the employee tree, using customer classification grades with customers
    ''' matched by classification code through ge_byDWCCode.
    ''' </summary>
    Private ReadOnly Property by客户档案() As TreeView
        Get
            Dim tv As New Control.MyTreeView
            Dim oGradeBase As New BLL.Base.GradeBase
            Dim oCustomer As New BLL.Base.CustomerVendor
            Dim mdls As Model.Base.CustomerVendor.InfoCollection
            Dim gradeinfos As Control.MyTreeView.GradeInfoCollection
            Dim _gradeinfos As Model.Base.GradeBase.InfoCollection
            _gradeinfos = oGradeBase.getInfoCollection(Model.Constant.GradeBaseType.A02_客户分类)
            ' getCustomers and getVendors share the CustomerVendor BLL class and model, which is
            ' why both trees read A03_cDWCode and A04_cDWName.
            mdls = oCustomer.getCustomers
            gradeinfos = ConvertData.Control.GradeInfo.toGradeInfos(_gradeinfos)
            tv.FillGradeInfo(gradeinfos, True)
            For Each nd As TreeNode In tv.getNodes.byEnd(True)
                Dim cDWCCode As String
                cDWCCode = Common.Functions.getCode(nd.Text)

                Dim cname As New ShareModel.CodeNameCollection
                ' Records are matched on the code parsed from the node text, not on any node
                ' reference.
                For Each mdl As Model.Base.CustomerVendor.Info In mdls.ge_byDWCCode(cDWCCode)
                    Dim cname1 As New ShareModel.CodeName
                    cname1.cCode = mdl.A03_cDWCode
                    cname1.cName = mdl.A04_cDWName

                    cname.Add(cname1)
                Next

                AppendNode(nd, cname)
            Next

            Return tv
        End Get
    End Property
    ''' <summary>
    ''' Mirror of the customer tree, but with vendor classification grades and getVendors. The loop
    ''' body is the same.
    ''' </summary>
    Private ReadOnly Property by供应商档案() As TreeView
        Get
            Dim tv As New Control.MyTreeView
            Dim oGradeBase As New BLL.Base.GradeBase
            Dim oVendor As New BLL.Base.CustomerVendor
            Dim mdls As Model.Base.CustomerVendor.InfoCollection
            Dim gradeinfos As Control.MyTreeView.GradeInfoCollection
            Dim _gradeinfos As Model.Base.GradeBase.InfoCollection
            _gradeinfos = oGradeBase.getInfoCollection(Model.Constant.GradeBaseType.A03_供应商分类)
            mdls = oVendor.getVendors
            gradeinfos = ConvertData.Control.GradeInfo.toGradeInfos(_gradeinfos)
            tv.FillGradeInfo(gradeinfos, True)
            For Each nd As TreeNode In tv.getNodes.byEnd(True)
                Dim cDWCCode As String
                cDWCCode = Common.Functions.getCode(nd.Text)

                Dim cname As New ShareModel.CodeNameCollection
                For Each mdl As Model.Base.CustomerVendor.Info In mdls.ge_byDWCCode(cDWCCode)
                    Dim cname1 As New ShareModel.CodeName
                    cname1.cCode = mdl.A03_cDWCode
                    cname1.cName = mdl.A04_cDWName

                    cname.Add(cname1)

                Next

                AppendNode(nd, cname)
            Next

            Return tv
        End Get
    End Property

    ''' <summary>
    ''' Inventory classification grades, with each end node listing inventory items whose
    ''' classification code matches via byInvCCode.
    ''' </summary>
    Private ReadOnly Property by存货档案() As TreeView
        Get
            Dim tv As New Control.MyTreeView
            Dim oGradeBase As New BLL.Base.GradeBase
            Dim oInventory As New BLL.Base.Inventory
            Dim mdls As Model.Base.Inventory.InventoryInfoCollection
            Dim gradeinfos As Control.MyTreeView.GradeInfoCollection
            Dim _gradeinfos As Model.Base.GradeBase.InfoCollection
            _gradeinfos = oGradeBase.getInfoCollection(Model.Constant.GradeBaseType.A07_存货分类)
            mdls = oInventory.getInventoryInfoCollection
            gradeinfos = ConvertData.Control.GradeInfo.toGradeInfos(_gradeinfos)
            tv.FillGradeInfo(gradeinfos, True)
            For Each nd As TreeNode In tv.getNodes.byEnd(True)
                Dim cInvCCode As String
                cInvCCode = Common.Functions.getCode(nd.Text)

                Dim cname As New ShareModel.CodeNameCollection
                For Each mdl As Model.Base.Inventory.InventoryInfo In mdls.byInvCCode(cInvCCode)
                    Dim cname1 As New ShareModel.CodeName
                    ' The child text takes its code from A01_cInvCode and its name from
                    ' A03_cInvName. The A02 field is not used.
                    cname1.cCode = mdl.A01_cInvCode
                    cname1.cName = mdl.A03_cInvName

                    cname.Add(cname1)
                Next

                AppendNode(nd, cname)
            Next

            Return tv
        End Get
    End Property

    ''' <summary>
    ''' Warehouses have no grade hierarchy here, so each BaseRecord is turned into a GradeBase.Info
    ''' before the shared FillGradeInfo path can take it.
    ''' </summary>
    Private ReadOnly Property by仓库档案() As TreeView
        Get
            Dim tv As New Control.MyTreeView
            Dim oBaseRecord As New BLL.Base.BaseRecord
            Dim _gradeinfos As Model.Base.GradeBase.InfoCollection
            Dim mdls As Model.Base.BaseRecord.InfoCollection
            mdls = oBaseRecord.getInfoCollection(Model.Constant.BaseRecordType.A01_仓库档案)
            ' Starts from an empty collection, so an empty warehouse list yields an empty tree
            ' instead of Nothing.
            _gradeinfos = New Model.Base.GradeBase.InfoCollection


            For Each mdl As Model.Base.BaseRecord.Info In mdls
                Dim _gradeinfo As Model.Base.GradeBase.Info
                _gradeinfo = New Model.Base.GradeBase.Info
                _gradeinfo.A03_cCode = mdl.A03_cCode
                _gradeinfo.A04_cName = mdl.A04_cName
                ' Every record is set to grade 1 and marked as an end item. FillGradeInfo
                ' therefore receives a one-level list in the order BaseRecord returned it.
                _gradeinfo.A05_iGrade = 1
                _gradeinfo.A06_bEnd = True

                _gradeinfos.Add(_gradeinfo)
            Next

            Dim gradeinfos As Control.MyTreeView.GradeInfoCollection
            gradeinfos = ConvertData.Control.GradeInfo.toGradeInfos(_gradeinfos)
            tv.FillGradeInfo(gradeinfos, True)

            Return tv
        End Get
    End Property

    ''' <summary>
    ''' Same flattening as the warehouse tree, applied to wage category base records.
    ''' </summary>
    Private ReadOnly Property by工资类别() As System.Windows.Forms.TreeView
        Get
            Dim tv As New Control.MyTreeView
            Dim oBaseRecord As New BLL.Base.BaseRecord
            Dim _gradeinfos As Model.Base.GradeBase.InfoCollection
            Dim mdls As Model.Base.BaseRecord.InfoCollection
            mdls = oBaseRecord.getInfoCollection(Model.Constant.BaseRecordType.A04_工资类别)
            _gradeinfos = New Model.Base.GradeBase.InfoCollection

            For Each mdl As Model.Base.BaseRecord.Info In mdls
                Dim _gradeinfo As Model.Base.GradeBase.Info
                _gradeinfo = New Model.Base.GradeBase.Info
                _gradeinfo.A03_cCode = mdl.A03_cCode
                _gradeinfo.A04_cName = mdl.A04_cName
                _gradeinfo.A05_iGrade = 1
                _gradeinfo.A06_bEnd = True

                _gradeinfos.Add(_gradeinfo)
            Next

            Dim gradeinfos As Control.MyTreeView.GradeInfoCollection
            gradeinfos = ConvertData.Control.GradeInfo.toGradeInfos(_gradeinfos)
            tv.FillGradeInfo(gradeinfos, True)

            Return tv
        End Get
    End Property
    ''' <summary>
    ''' Users come from the User module rather than BLL.Base, and their list is wrapped as one level
    ''' of grade entries.
    ''' </summary>
    Private ReadOnly Property by用户() As TreeView
        Get
            Dim tv As New Control.MyTreeView

            Dim mdls As User.Model.UsersInfoCollection
            ' Only the users left after byAdm(False) are shown.
            mdls = Global.User.User.Create.getUsers.byAdm(False)
            Dim _gradeinfos As New Model.Base.GradeBase.InfoCollection

            For Each mdl As User.Model.UsersInfo In mdls
                Dim _gradeinfo As Model.Base.GradeBase.Info
                _gradeinfo = New Model.Base.GradeBase.Info
                ' Code and name are both set from A01_cName, so a user node shows the same value
                ' in both positions.
                _gradeinfo.A03_cCode = mdl.A01_cName
                _gradeinfo.A04_cName = mdl.A01_cName
                _gradeinfo.A05_iGrade = 1
                _gradeinfo.A06_bEnd = True

                _gradeinfos.Add(_gradeinfo)
            Next

            Dim gradeinfos As Control.MyTreeView.GradeInfoCollection
            gradeinfos = ConvertData.Control.GradeInfo.toGradeInfos(_gradeinfos)
            tv.FillGradeInfo(gradeinfos, True)

            Return tv
        End Get
    End Property
    ''' <summary>
    ''' Pure grade tree: department grades are shown with no records appended, unlike the employee
    ''' tree that shares this grade type.
    ''' </summary>
    Private ReadOnly Property by部门档案() As TreeView
        Get
            Dim tv As New Control.MyTreeView
            Dim oGradeBase As New BLL.Base.GradeBase
            Dim _gradeinfos As Model.Base.GradeBase.InfoCollection

            _gradeinfos = oGradeBase.getInfoCollection(Model.Constant.GradeBaseType.A01_部门档案)
            Dim gradeinfos As Control.MyTreeView.GradeInfoCollection
            gradeinfos = ConvertData.Control.GradeInfo.toGradeInfos(_gradeinfos)
            tv.FillGradeInfo(gradeinfos, True)

            Return tv
        End Get
    End Property
    ''' <summary>
    ''' Customer classification grades only. This is the same data the customer tree uses as its
    ''' frame, but without customers added.
    ''' </summary>
    Private ReadOnly Property by客户分类() As System.Windows.Forms.TreeView
        Get
            Dim tv As New Control.MyTreeView
            Dim oGradeBase As New BLL.Base.GradeBase
            Dim _gradeinfos As Model.Base.GradeBase.InfoCollection

            _gradeinfos = oGradeBase.getInfoCollection(Model.Constant.GradeBaseType.A02_客户分类)
            Dim gradeinfos As Control.MyTreeView.GradeInfoCollection
            gradeinfos = ConvertData.Control.GradeInfo.toGradeInfos(_gradeinfos)
            tv.FillGradeInfo(gradeinfos, True)

            Return tv
        End Get
    End Property

    ''' <summary>
    ''' Vendor classification grades only, with no vendor records appended.
    ''' </summary>
    Private ReadOnly Property by供应商分类() As System.Windows.Forms.TreeView
        Get
            Dim tv As New Control.MyTreeView
            Dim oGradeBase As New BLL.Base.GradeBase
            Dim _gradeinfos As Model.Base.GradeBase.InfoCollection

            _gradeinfos = oGradeBase.getInfoCollection(Model.Constant.GradeBaseType.A03_供应商分类)
            Dim gradeinfos As Control.MyTreeView.GradeInfoCollection
            gradeinfos = ConvertData.Control.GradeInfo.toGradeInfos(_gradeinfos)
            tv.FillGradeInfo(gradeinfos, True)

            Return tv
        End Get
    End Property

    ''' <summary>
    ''' Inventory classification grades only. It shares GradeBaseType A07 with the inventory tree.
    ''' </summary>
    Private ReadOnly Property by存货分类() As System.Windows.Forms.TreeView
        Get
            Dim tv As New Control.MyTreeView
            Dim oGradeBase As New BLL.Base.GradeBase
            Dim _gradeinfos As Model.Base.GradeBase.InfoCollection

            _gradeinfos = oGradeBase.getInfoCollection(Model.Constant.GradeBaseType.A07_存货分类)
            Dim gradeinfos As Control.MyTreeView.GradeInfoCollection
            gradeinfos = ConvertData.Control.GradeInfo.toGradeInfos(_gradeinfos)
            tv.FillGradeInfo(gradeinfos, True)

            Return tv
        End Get
    End Property
    ''' <summary>
    ''' Appends one child per CodeName, in collection order. Duplicates are added again, and
    ''' existing children are left untouched.
    ''' </summary>
    Private Sub AppendNode(ByVal node As TreeNode, ByVal mdls As ShareModel.CodeNameCollection)
        For Each mdl As ShareModel.CodeName In mdls
            Dim str As String
            ' The child text puts the code in parentheses before the name. For example, cCode
            ' "001" and cName "Li" give "(001)Li".
            str = "(" & mdl.cCode & ")" & mdl.cName

            ' Adds a child by text only, so the new node's Tag and Name stay unset and the code
            ' survives only inside the text.
            node.Nodes.Add(str)
        Next
    End Sub
End Class
