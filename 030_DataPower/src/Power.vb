''' <summary>
''' Filters master-data lists (people, customers, vendors, inventory, warehouses and wage types)
''' down to what one user may see, and checks whether one user may view another user. Each get
''' method first loads the full list through a BLL class. If Variable.DataPower.AllPower grants the
''' user the whole data-power type, or its paired department or class type, the full list comes back
''' unchanged. Otherwise the user's grant rows are read per type, and only entries whose own code or
''' group code appears among them are kept. Instances hold no state, and Create simply returns a new
''' one.
''' </summary>
Public Class Power

    Public Shared Function Create() As Power
        Return New Power
    End Function

    ''' <summary>
    ''' Opens frmMenu modally for editing grants. Using disposes the form once ShowDialog returns,
    ''' so each call builds a fresh form.
    ''' </summary>
    Public Sub Setting() '权限设置
        Using frm As New frmMenu
            frm.ShowDialog()
        End Using
    End Sub

    '根据cUserName,返回用户有权限的人员集合
    Public Function getPerson(ByVal cUserName As String) As Model.Base.Person.InfoCollection
        ' Any exception is shown through Common.Debug.myMsg, and control then leaves End Try with
        ' no Return. Callers then receive Nothing, not an empty collection, so they must check for
        ' Nothing.
        Try
            '查询数据库表,返回所有人员信息
            Dim all As Model.Base.Person.InfoCollection = New BLL.Base.Person().getInfoCollection()
            '如果用户拥有人员档案中所有结点的权限，则直接返回所有人员信息
            If Variable.DataPower.AllPower(cUserName, Model.Constant.DataPowerType.A01_职员档案) _
               OrElse Variable.DataPower.AllPower(cUserName, Model.Constant.DataPowerType.A08_部门档案) Then
                ' The very collection loaded above is returned, with no copy made.
                Return all
            Else
                Dim bll As New BLL.Other.DataPower
                '查询数据权限表,返回用户有权限的部分，如部门，人员，客户，供应商，存货等
                '此处为，返回用户有权限的部门，人员
                Dim coPerson As Model.Other.DataPowerInfoCollection _
                = bll.getDataPowerInfoCollection(Model.Constant.DataPowerType.A01_职员档案).byUserName(cUserName)
                Dim coDepartment As Model.Other.DataPowerInfoCollection _
                = bll.getDataPowerInfoCollection(Model.Constant.DataPowerType.A08_部门档案).byUserName(cUserName)
                Dim re As New Model.Base.Person.InfoCollection
                For Each info As Model.Base.Person.Info In all
                    Dim cDepCode As String = info.A03_cDepCode
                    ' A person is kept on either of two grants. Example: person P001 sits in
                    ' department 02, and the user holds only a department grant for 02. P001 is
                    ' kept even with no person grant for P001.
                    If coPerson.Exist_byCode(info.A01_cPsnCode) OrElse coDepartment.Exist_byCode(cDepCode) Then
                        re.Add(info)
                    End If
                Next
                Return re
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function

    '返回有权限的客户
    Public Function getCustomer(ByVal cUserName As String) As Model.Base.CustomerVendor.InfoCollection
        Try
            Dim all As Model.Base.CustomerVendor.InfoCollection = New BLL.Base.CustomerVendor().getCustomers()
            ' This follows the same two-level rule as getPerson: the customer type or the
            ' customer-class type grants everything.
            If Variable.DataPower.AllPower(cUserName, Model.Constant.DataPowerType.A02_客户档案) _
                OrElse Variable.DataPower.AllPower(cUserName, Model.Constant.DataPowerType.A09_客户分类) Then
                Return all
            Else
                Dim bll As New BLL.Other.DataPower
                Dim coCustomer As Model.Other.DataPowerInfoCollection _
                = bll.getDataPowerInfoCollection(Model.Constant.DataPowerType.A02_客户档案).byUserName(cUserName)
                Dim coCustomerClass As Model.Other.DataPowerInfoCollection _
                = bll.getDataPowerInfoCollection(Model.Constant.DataPowerType.A09_客户分类).byUserName(cUserName)
                Dim re As New Model.Base.CustomerVendor.InfoCollection
                For Each info As Model.Base.CustomerVendor.Info In all
                    Dim class_code As String = info.A06_cDWCCode
                    ' The customer code A03_cDWCode is matched against customer grants, and the
                    ' class code A06_cDWCCode against class grants. Either match keeps the record.
                    If coCustomer.Exist_byCode(info.A03_cDWCode) OrElse coCustomerClass.Exist_byCode(class_code) Then
                        re.Add(info)
                    End If
                Next
                Return re
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function

    '返回有权限的供应商
    Public Function getVendor(ByVal cUserName As String) As Model.Base.CustomerVendor.InfoCollection
        Try

            ' The list comes from getVendors instead of getCustomers, and it is filtered with the
            ' vendor and vendor-class types. It uses the same A03_cDWCode and A06_cDWCCode fields
            ' as customers.
            Dim all As Model.Base.CustomerVendor.InfoCollection = New BLL.Base.CustomerVendor().getVendors()
            If Variable.DataPower.AllPower(cUserName, Model.Constant.DataPowerType.A03_供应商档案) _
                OrElse Variable.DataPower.AllPower(cUserName, Model.Constant.DataPowerType.A10_供应商分类) Then
                Return all
            Else
                Dim bll As New BLL.Other.DataPower
                Dim coVendor As Model.Other.DataPowerInfoCollection _
                = bll.getDataPowerInfoCollection(Model.Constant.DataPowerType.A03_供应商档案).byUserName(cUserName)
                Dim coVendorClass As Model.Other.DataPowerInfoCollection _
                = bll.getDataPowerInfoCollection(Model.Constant.DataPowerType.A10_供应商分类).byUserName(cUserName)
                Dim re As New Model.Base.CustomerVendor.InfoCollection
                For Each info As Model.Base.CustomerVendor.Info In all
                    Dim class_code As String = info.A06_cDWCCode
                    If coVendor.Exist_byCode(info.A03_cDWCode) OrElse coVendorClass.Exist_byCode(class_code) Then
                        re.Add(info)
                    End If
                Next
                Return re
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function

    '返回有权限的存货
    Public Function getInventory(ByVal cUserName As String) As Model.Base.Inventory.InventoryInfoCollection
        Try
            Dim all As Model.Base.Inventory.InventoryInfoCollection _
            = New BLL.Base.Inventory().getInventoryInfoCollection()
            If Variable.DataPower.AllPower(cUserName, Model.Constant.DataPowerType.A04_存货档案) _
                OrElse Variable.DataPower.AllPower(cUserName, Model.Constant.DataPowerType.A11_存货分类) Then
                Return all
            Else
                Dim bll As New BLL.Other.DataPower
                Dim coInventory As Model.Other.DataPowerInfoCollection _
                = bll.getDataPowerInfoCollection(Model.Constant.DataPowerType.A04_存货档案).byUserName(cUserName)
                Dim coInventoryClass As Model.Other.DataPowerInfoCollection _
                = bll.getDataPowerInfoCollection(Model.Constant.DataPowerType.A11_存货分类).byUserName(cUserName)
                Dim re As New Model.Base.Inventory.InventoryInfoCollection
                For Each info As Model.Base.Inventory.InventoryInfo In all
                    Dim class_cCode As String = info.A05_cInvCCode
                    ' An item is kept when its inventory code A01_cInvCode or its class code
                    ' A05_cInvCCode has a grant row for the user.
                    If coInventory.Exist_byCode(info.A01_cInvCode) OrElse coInventoryClass.Exist_byCode(class_cCode) Then
                        re.Add(info)
                    End If
                Next
                Return re
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function

    '返回有权限的仓库
    Public Function getWareHouse(ByVal cUserName As String) As Model.Base.BaseRecord.InfoCollection
        Try
            Dim all As Model.Base.BaseRecord.InfoCollection _
                 = New BLL.Base.BaseRecord().getInfoCollection(Model.Constant.BaseRecordType.A01_仓库档案)
            ' Warehouses have a single grant level with no class type, so only the warehouse
            ' type's full grant or a per-code grant on A03_cCode lets a record through.
            If Variable.DataPower.AllPower(cUserName, Model.Constant.DataPowerType.A05_仓库档案) Then
                Return all
            Else
                Dim bll As New BLL.Other.DataPower
                Dim coWareHouse As Model.Other.DataPowerInfoCollection _
                = bll.getDataPowerInfoCollection(Model.Constant.DataPowerType.A05_仓库档案).byUserName(cUserName)
                Dim re As New Model.Base.BaseRecord.InfoCollection
                For Each info As Model.Base.BaseRecord.Info In all
                    ' If a warehouse has no grant row for the user, it is left out even when the
                    ' user holds other data-power types.
                    If coWareHouse.Exist_byCode(info.A03_cCode) Then
                        re.Add(info)
                    End If
                Next
                Return re
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function

    '返回有权限的工资类别
    Public Function getWageType(ByVal cUserName As String) As Model.Base.BaseRecord.InfoCollection
        Try
            Dim all As Model.Base.BaseRecord.InfoCollection = _
                New BLL.Base.BaseRecord().getInfoCollection(Model.Constant.BaseRecordType.A04_工资类别)
            ' Wage types use the same single-level rule as warehouses, matching on A03_cCode
            ' within the A04 base-record type.
            If Variable.DataPower.AllPower(cUserName, Model.Constant.DataPowerType.A06_工资类别) Then
                Return all
            Else
                Dim bll As New BLL.Other.DataPower
                Dim coWageType As Model.Other.DataPowerInfoCollection _
                = bll.getDataPowerInfoCollection(Model.Constant.DataPowerType.A06_工资类别).byUserName(cUserName)
                Dim re As New Model.Base.BaseRecord.InfoCollection
                For Each info As Model.Base.BaseRecord.Info In all
                    If coWageType.Exist_byCode(info.A03_cCode) Then
                        re.Add(info)
                    End If
                Next
                Return re
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function

    '判断用户cLoginUserName是否有权限访问用户名为cUserName的用户信息
    Public Function UserPower(ByVal cLoginUserName As String, ByVal cUserName As String) As Boolean
        Dim bll As New BLL.Other.DataPower
        Dim coUser As Model.Other.DataPowerInfoCollection _
            = bll.getDataPowerInfoCollection(Model.Constant.DataPowerType.A07_用户).byUserName(cLoginUserName)
        ' Access is granted in three cases: an explicit A07 row names cUserName, the user holds
        ' full A07 power, or the two names match after trimming and lowering. Example: "Admin "
        ' and "admin" both become "admin", so the result is True.
        If coUser.Exist_byCode(cUserName) OrElse Variable.DataPower.AllPower(cLoginUserName, Model.Constant.DataPowerType.A07_用户) _
           OrElse Trim(cLoginUserName).ToLower = Trim(cUserName).ToLower Then
            ' The Else branch is empty, and the function ends without a Return. VB then returns
            ' the Boolean default, False.
            Return True
        Else

        End If
    End Function


End Class
namespace ShareModel
    ''' <summary>
    ''' This collection inherits Add, indexing and enumeration from ObjectModel.Collection. With no
    ''' access modifier, the class is Friend to its assembly.
    ''' </summary>
    Class CodeNameCollection
        Inherits ObjectModel.Collection(Of CodeName)
    End Class
    Class CodeName
        ''' <summary>
        ''' These are plain public fields, with no validation or default values, so both can be
        ''' Nothing.
        ''' </summary>
        Public cCode As String
        Public cName As String
    End Class
End Namespace
