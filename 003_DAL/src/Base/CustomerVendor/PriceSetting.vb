' Reads and writes the CustomerVendorPrice table, where each row ties an inventory code to a price
' for a customer, a customer category or a vendor. Insert and Update first count existing rows
' that have the same party key and inventory code, and throw if any is found. Query builds a
' nested chain of left joins that adds names, categories and units, then maps each result row into
' a PriceInfo collection. RewriteCusPrice and RewriteVenPrice replace a party's price for an item
' only when no later document of the relevant types exists. Each method builds its SQL in the
' shared str field and runs it through DataBase, passing the optional cmd along.
Imports Common
Imports Model
Imports Model.Base
Namespace Base.CustomerVendor
    Public Class PriceSetting

#Region "attribute"
        ''' <summary>
        ''' Holds the SQL text being built. Every method overwrites it before running a statement,
        ''' so no value carries over from one call to the next.
        ''' </summary>
        Private str As String

        ''' <summary>
        ''' Returns a new instance on each call. Instances keep nothing between calls except the
        ''' scratch SQL text.
        ''' </summary>
        Public Shared Function Create() As PriceSetting
            Return New PriceSetting
        End Function

#End Region

#Region "Implements"

        ''' <summary>
        ''' 针对"CustomerVendorPrice"表进行清空
        ''' </summary>
        ''' <param name="cmd">System.Data.Common.DbCommand，默认null</param>
        Public Sub ClearData(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            ' Removes every price row but keeps the table itself, so later Insert calls still work
            ' without running UpgradeNew again.
            Me.str = "delete from CustomerVendorPrice"
            DataBase.execCmd(str, cmd)
        End Sub
        ''' <summary>
        ''' 针对"CustomerVendorPrice"表进行升级
        ''' </summary>
        Public Sub UpgradeNew(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            ' Runs the schema upgrade steps in order. The only step so far creates the table.
            Upgrade20090428(cmd)
        End Sub
        Private Sub Upgrade20090428(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            Try
                ' Checking for the table first lets UpgradeNew run on every start without trying
                ' to create an existing table.
                If Not DataBase.ExistTable("CustomerVendorPrice", cmd) Then
                    ' Case 0 uses autoincrement and text(n) column types, and case 2 uses
                    ' IDENTITY, nvarchar and a collation. Any other Provider value creates nothing
                    ' and raises no error.
                    Select Case DataBase.Provider
                        Case 0
                            Me.str = "CREATE TABLE [CustomerVendorPrice] ([Id] autoincrement ,[cCusCode] text(20) ,[cCusCCode] text(20) ,[cVenCode] text(20) ,[cInvCode] text(20),[iPrice] float )  "
                            DataBase.execCmd(str, cmd)
                        Case 2
                            Me.str = "CREATE TABLE [dbo].[CustomerVendorPrice] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[cCusCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cCusCCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cVenCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cInvCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iPrice] [float] NULL ) ON [PRIMARY]"
                            DataBase.execCmd(str, cmd)
                    End Select
                End If
            Catch exp As Exception
                ' The error is only handed to Common.Debug.myMsg with the title 提示 and is not
                ' rethrown, so a caller of UpgradeNew cannot tell that the create failed.
                Common.Debug.myMsg(exp.Message, "提示")
            End Try
        End Sub

        Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            ' Id is an Integer, so it is appended as plain digits. An Id that matches no row
            ' deletes nothing.
            Me.str = "Delete from CustomerVendorPrice where Id=" & Id
            DataBase.execCmd(Me.str, cmd)
        End Sub

        Public Sub Insert(ByVal mdl As Model.Base.CustomerVendor.PriceInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            Dim strTemp() As String
            ' Only one uniqueness rule is checked, picked by the first non-empty key: customer
            ' code, then customer category, then vendor. A row with both a customer code and a
            ' category is checked only on the customer code. A row with all three empty is
            ' inserted with no check.
            If mdl.Nuke.A02_cCusCode <> "" Then
                Me.str = "select count(*) from CustomerVendorPrice where " & _
                    "cCusCode='" & Replace(mdl.Nuke.A02_cCusCode, "'", "''") & "' and " & _
                    "cInvCode='" & Replace(mdl.Nuke.A16_cInvCode, "'", "''") & "'"
                If ConvertData.todbl(DataBase.execCmd(Me.str, cmd)) <> 0 Then
                    ' The five parts join into a message such as 已经存在客户[C01]与存货[I01]的价格设置, which
                    ' names both the duplicated party code and the inventory code.
                    strTemp = New String(4) {}
                    strTemp(0) = "已经存在客户["
                    strTemp(1) = mdl.Nuke.A02_cCusCode
                    strTemp(2) = "]与存货["
                    strTemp(3) = mdl.Nuke.A16_cInvCode
                    strTemp(4) = "]的价格设置"
                    Throw New Exception(String.Concat(strTemp))
                End If
            ElseIf mdl.Nuke.A08_cCusCCode <> "" Then
                Me.str = "select count(*) from CustomerVendorPrice where " & _
                    "cCusCCode='" & Replace(mdl.Nuke.A08_cCusCCode, "'", "''") & "' and " & _
                    "cInvCode='" & Replace(mdl.Nuke.A16_cInvCode, "'", "''") & "'"
                If ConvertData.todbl(DataBase.execCmd(Me.str, cmd)) <> 0 Then
                    strTemp = New String(4) {}
                    strTemp(0) = "已经存在客户分类["
                    strTemp(1) = mdl.Nuke.A08_cCusCCode
                    strTemp(2) = "]与存货["
                    strTemp(3) = mdl.Nuke.A16_cInvCode
                    strTemp(4) = "]的价格设置"
                    Throw New Exception(String.Concat(strTemp))
                End If
            ElseIf mdl.Nuke.A10_cVenCode <> "" Then
                Me.str = "select count(*) from CustomerVendorPrice where " & _
                    "cVenCode='" & Replace(mdl.Nuke.A10_cVenCode, "'", "''") & "' and " & _
                    "cInvCode='" & Replace(mdl.Nuke.A16_cInvCode, "'", "''") & "'"
                If ConvertData.todbl(DataBase.execCmd(Me.str, cmd)) <> 0 Then
                    strTemp = New String(4) {}
                    strTemp(0) = "已经存在供应商["
                    strTemp(1) = mdl.Nuke.A10_cVenCode
                    strTemp(2) = "]与存货["
                    strTemp(3) = mdl.Nuke.A16_cInvCode
                    strTemp(4) = "]的价格设置"
                    Throw New Exception(String.Concat(strTemp))
                End If
            End If
            ' All five columns are written even when only one party code is set, so the empty
            ' codes are stored through DataBase.getString. iPrice is appended as the Double's
            ' text.
            Me.str = "Insert Into " & _
                "CustomerVendorPrice(" & _
                "cCusCode,cCusCCode,cVenCode,cInvCode,iPrice" & _
                ")Values(" & _
                DataBase.getString(mdl.Nuke.A02_cCusCode) & "," & _
                DataBase.getString(mdl.Nuke.A08_cCusCCode) & "," & _
                DataBase.getString(mdl.Nuke.A10_cVenCode) & "," & _
                DataBase.getString(mdl.Nuke.A16_cInvCode) & "," & _
                mdl.Nuke.A27_iPrice & ")"
            DataBase.execCmd(Me.str, cmd)
        End Sub

        Public Sub Update(ByVal mdl As Model.Base.CustomerVendor.PriceInfo, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            Dim strTemp() As String
            If mdl.Nuke.A02_cCusCode <> "" Then
                ' The extra Id<> condition leaves the row being edited out of the count. For
                ' example, re-saving row 5 with its own customer C01 and item I01 counts 0 and
                ' passes, while a second row 7 holding C01/I01 makes the count 1 and throws.
                Me.str = "select count(*) from CustomerVendorPrice where " & _
                    "cCusCode='" & Replace(mdl.Nuke.A02_cCusCode, "'", "''") & "' and " & _
                    "cInvCode='" & Replace(mdl.Nuke.A16_cInvCode, "'", "''") & "' and " & _
                    "Id<>" & mdl.Nuke.A01_Id
                If ConvertData.todbl(DataBase.execCmd(Me.str, cmd)) <> 0 Then
                    strTemp = New String(4) {}
                    strTemp(0) = "已经存在客户["
                    strTemp(1) = mdl.Nuke.A02_cCusCode
                    strTemp(2) = "]与存货["
                    strTemp(3) = mdl.Nuke.A16_cInvCode
                    strTemp(4) = "]的价格设置"
                    Throw New Exception(String.Concat(strTemp))
                End If
            ElseIf mdl.Nuke.A08_cCusCCode <> "" Then
                Me.str = "select count(*) from CustomerVendorPrice where " & _
                    "cCusCCode='" & Replace(mdl.Nuke.A08_cCusCCode, "'", "''") & "' and " & _
                    "cInvCode='" & Replace(mdl.Nuke.A16_cInvCode, "'", "''") & "' and " & _
                    "Id<>" & mdl.Nuke.A01_Id
                If ConvertData.todbl(DataBase.execCmd(Me.str, cmd)) <> 0 Then
                    strTemp = New String(4) {}
                    strTemp(0) = "已经存在客户分类["
                    strTemp(1) = mdl.Nuke.A08_cCusCCode
                    strTemp(2) = "]与存货["
                    strTemp(3) = mdl.Nuke.A16_cInvCode
                    strTemp(4) = "]的价格设置"
                    Throw New Exception(String.Concat(strTemp))
                End If
            ElseIf mdl.Nuke.A10_cVenCode <> "" Then
                Me.str = "select count(*) from CustomerVendorPrice where " & _
                    "cVenCode='" & Replace(mdl.Nuke.A10_cVenCode, "'", "''") & "' and " & _
                    "cInvCode='" & Replace(mdl.Nuke.A16_cInvCode, "'", "''") & "' and " & _
                    "Id<>" & mdl.Nuke.A01_Id
                If ConvertData.todbl(DataBase.execCmd(Me.str, cmd)) <> 0 Then
                    strTemp = New String(4) {}
                    strTemp(0) = "已经存在供应商["
                    strTemp(1) = mdl.Nuke.A10_cVenCode
                    strTemp(2) = "]与存货["
                    strTemp(3) = mdl.Nuke.A16_cInvCode
                    strTemp(4) = "]的价格设置"
                    Throw New Exception(String.Concat(strTemp))
                End If
            End If
            ' Every column is overwritten from the model, matched by Id. If no row has that Id,
            ' the statement changes nothing and raises no error.
            Me.str = "update CustomerVendorPrice set " & _
                "cCusCode=" & DataBase.getString(mdl.Nuke.A02_cCusCode) & "," & _
                "cCusCCode=" & DataBase.getString(mdl.Nuke.A08_cCusCCode) & "," & _
                "cVenCode=" & DataBase.getString(mdl.Nuke.A10_cVenCode) & "," & _
                "cInvCode=" & DataBase.getString(mdl.Nuke.A16_cInvCode) & "," & _
                "iPrice=" & mdl.Nuke.A27_iPrice & _
                " where Id=" & mdl.Nuke.A01_Id
            DataBase.execCmd(Me.str, cmd)
        End Sub

        Public Function Query(ByVal iType As Integer, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Base.CustomerVendor.PriceInfoCollection
            ' With an empty filter, only the iType restriction in myQuery applies.
            Return Me.myQuery(iType, "", cmd)
        End Function

        Public Function Query(ByVal iType As Integer, ByVal cCode As String, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Base.CustomerVendor.PriceInfoCollection
            Dim Filter As String

            ' iType 0 filters by customer code, 1 by customer category and 2 by vendor. Any other
            ' value leaves Filter as Nothing, which VB treats as equal to an empty string, so
            ' myQuery adds no extra where clause.
            If iType = 0 Then
                Filter = "cCusCode='" & Replace(cCode, "'", "''") & "'"
            ElseIf iType = 1 Then
                Filter = "cCusCCode='" & Replace(cCode, "'", "''") & "'"
            ElseIf iType = 2 Then
                Filter = "cVenCode='" & Replace(cCode, "'", "''") & "'"
            End If
            Return Me.myQuery(iType, Filter, cmd)
        End Function

        Private Function myQuery(ByVal iType As Integer, Optional ByVal Filter As String = "", Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Model.Base.CustomerVendor.PriceInfoCollection
            Dim dt As DataTable
            Dim mdls As Model.Base.CustomerVendor.PriceInfoCollection
            Dim strCustomerVendor As String
            Dim strGradeBaseInvCCode As String
            Dim strGradeBaseCusCCode As String
            Dim dr As DataRow
            Dim mdl As Model.Base.CustomerVendor.PriceInfo
            Me.str = "select * from CustomerVendorPrice"
            ' The first restriction keeps only rows whose column for the chosen party type is
            ' non-empty, with the column wrapped by DataBase.StringField. An iType outside 0 to 2
            ' keeps every row.
            If iType = 0 Then
                Me.str &= " where " & DataBase.StringField("cCusCode") & "<>''"
            ElseIf iType = 1 Then
                Me.str &= " where " & DataBase.StringField("cCusCCode") & "<>''"
            ElseIf iType = 2 Then
                Me.str &= " where " & DataBase.StringField("cVenCode") & "<>''"
            End If
            ' Each layer wraps the query so far as the derived table a, and joins the next lookup
            ' as b. Any new layer must keep this aliasing, because the outer select lists refer to
            ' a.* and b columns.
            Me.str = "(" & Me.str & ")a"
            Me.str = "select * from " & Me.str
            ' The caller's filter is applied on top of the iType restriction. Query(0, "C01")
            ' therefore returns rows that have a customer code and whose code is C01.
            If Filter <> "" Then
                Me.str &= " where " & Filter
            End If
            Me.str = "(" & Me.str & ")a"
            '得到客户所对应的CustomerVendor
            strCustomerVendor = "(select * from CustomerVendor where bType=" & DataBase.getBoolean(0) & ")b"
            ' Customer names come from CustomerVendor rows where bType equals
            ' DataBase.getBoolean(0). A left join keeps price rows whose code has no match, and
            ' their name columns come back as null.
            Me.str = "(select a.*,b.cDWName as cCusName,b.cDWAbbName as cCusAbbName,b.cDef1_DW as cDef1_Cus,b.cDef2_DW as cDef2_Cus,b.cDef3_DW as cDef3_Cus from " & Me.str & " left join " & strCustomerVendor & " on a.cCusCode=b.cDWCode)a"
            '+客户分类
            strGradeBaseCusCCode = "(select * from GradeBase where cGradeBaseType='" & Constant.GradeBaseType.A02_客户分类 & "')b"
            ' The customer category name is taken from GradeBase rows of the A02 grade base type,
            ' joined on the category code.
            Me.str = "(select a.*,b.cName as cCusCName from " & Me.str & " left join " & strGradeBaseCusCCode & " on a.cCusCCode=b.cCode)a"
            '得到供应商所对应的CustomerVendor
            strCustomerVendor = "(select * from CustomerVendor where bType=" & DataBase.getBoolean(1) & ")b"
            ' Vendor names use the same CustomerVendor table with bType set to getBoolean(1). Each
            ' join gets its own column aliases, so customer and vendor names don't collide.
            Me.str = "(select a.*,b.cDWName as cVenName,b.cDWAbbName as cVenAbbName,b.cDef1_DW as cDef1_Ven,b.cDef2_DW as cDef2_Ven,b.cDef3_DW as cDef3_Ven from " & Me.str & " left join " & strCustomerVendor & " on a.cVenCode=b.cDWCode)a"
            '得到Inventory
            Me.str = "(select " & _
                "a.*," & _
                "b.cInvAddCode," & _
                "b.cInvName," & _
                "b.cInvStd," & _
                "b.cInvCCode," & _
                "b.cDef1_Inv," & _
                "b.cDef2_Inv," & _
                "b.cDef3_Inv," & _
                "b.cComUnitCode from " & _
                Me.str & " left join Inventory b on a.cInvCode=b.cInvCode)a"
            '+存货分类
            strGradeBaseInvCCode = "(select * from GradeBase where cGradeBaseType='" & Constant.GradeBaseType.A07_存货分类 & "')b"
            ' This join and the unit join key on cInvCCode and cComUnitCode, which only exist
            ' after the Inventory join. Moving either one above the Inventory layer would break
            ' the query.
            Me.str = "(select a.*,b.cName as cInvCName from " & Me.str & " left join " & strGradeBaseInvCCode & " on a.cInvCCode=b.cCode)a"
            '+计量单位
            Me.str = "select a.*,b.cComUnitName from " & Me.str & " left join ComputationUnit b on a.cComUnitCode=b.cComUnitCode"
            ' The outermost select is left unwrapped, so it runs as a plain select over the nested
            ' layers.
            dt = DataBase.GetDt(Me.str, cmd)
            mdls = New Model.Base.CustomerVendor.PriceInfoCollection
            For Each dr In dt.Rows
                mdl = New Model.Base.CustomerVendor.PriceInfo
                ' Id goes through todbl and then CInt, because the database may return it as a
                ' non-integer numeric type.
                mdl.A01_Id = CInt(ConvertData.todbl(dr("Id")))
                mdl.A02_cCusCode = ConvertData.tostr(dr("cCusCode"), True)
                mdl.A03_cCusName = ConvertData.tostr(dr("cCusName"), True)
                mdl.A04_cCusAbbName = ConvertData.tostr(dr("cCusAbbName"), True)
                mdl.A05_cDef1_Cus = ConvertData.tostr(dr("cDef1_Cus"), True)
                mdl.A06_cDef2_Cus = ConvertData.tostr(dr("cDef2_Cus"), True)
                mdl.A07_cDef3_Cus = ConvertData.tostr(dr("cDef3_Cus"), True)
                mdl.A08_cCusCCode = ConvertData.tostr(dr("cCusCCode"), True)
                mdl.A09_cCusCName = ConvertData.tostr(dr("cCusCName"), True)
                mdl.A10_cVenCode = ConvertData.tostr(dr("cVenCode"), True)
                mdl.A11_cVenName = ConvertData.tostr(dr("cVenName"), True)
                mdl.A12_cVenAbbName = ConvertData.tostr(dr("cVenAbbName"), True)
                mdl.A13_cDef1_Ven = ConvertData.tostr(dr("cDef1_Ven"), True)
                mdl.A14_cDef2_Ven = ConvertData.tostr(dr("cDef2_Ven"), True)
                mdl.A15_cDef3_Ven = ConvertData.tostr(dr("cDef3_Ven"), True)
                mdl.A16_cInvCode = ConvertData.tostr(dr("cInvCode"), True)
                mdl.A17_cInvAddCode = ConvertData.tostr(dr("cInvAddCode"), True)
                mdl.A18_cInvName = ConvertData.tostr(dr("cInvName"), True)
                mdl.A19_cInvStd = ConvertData.tostr(dr("cInvStd"), True)
                mdl.A20_cInvCCode = ConvertData.tostr(dr("cInvCCode"), True)
                mdl.A21_cInvCName = ConvertData.tostr(dr("cInvCName"), True)
                mdl.A22_cDef1_Inv = ConvertData.tostr(dr("cDef1_Inv"), True)
                mdl.A23_cDef2_Inv = ConvertData.tostr(dr("cDef2_Inv"), True)
                mdl.A24_cDef3_Inv = ConvertData.tostr(dr("cDef3_Inv"), True)
                mdl.A25_cComUnitCode = ConvertData.tostr(dr("cComUnitCode"), True)
                mdl.A26_cComUnitName = ConvertData.tostr(dr("cComUnitName"), True)
                ' Only the price is read as a number. Every other field goes through
                ' ConvertData.tostr, including null columns from unmatched left joins.
                mdl.A27_iPrice = ConvertData.todbl(dr("iPrice"))
                mdls.Add(mdl)
            Next
            Return mdls
        End Function
        ''' <summary>
        ''' 重新写客户和存货的价格
        ''' </summary>
        ''' <param name="cOrderDate">订单日期</param>
        ''' <param name="cCusCode">客户编号</param>
        ''' <param name="cInvCode">存货编号</param>
        ''' <param name="iPrice">价格</param>
        Public Sub RewriteCusPrice(ByVal cOrderDate As Date, ByVal cCusCode As String, ByVal cInvCode As String, _
                                   ByVal iPrice As Double, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            ' Builds a quoted list of the A03, A04 and A05 VouchType constants for the IN clause,
            ' so only these document types are considered.
            Dim str单据类型数组 As String = "'" & Model.Constant.VouchType.A03_销售订单 & "','" & Model.Constant.VouchType.A04_发货单 & "','" & Model.Constant.VouchType.A05_销售发票 & "'"
            '判断要修改价格日期以后是否发生过这个客户与这个存货的销售
            Me.str = "(select a.cInvCode,a.iPrice,b.Id,b.cVouchType,b.cCusCode,b.dDate from OrderDetail a,OrderMain b where a.Id=b.Id)a"
            ' Joins detail lines to their headers on Id, then counts lines for this customer and
            ' item dated strictly after cOrderDate. A document on the same date is not counted.
            Me.str = "select count(*) from " & Me.str & " where " & _
                "cVouchType in(" & str单据类型数组 & ") and " & _
                "cCusCode='" & Replace(cCusCode, "'", "''") & "' and " & _
                "cInvCode='" & Replace(cInvCode, "'", "''") & "' and " & _
                "dDate>" & DataBase.getDate(cOrderDate)
            Dim iOldOrder As Integer = CInt(ConvertData.todbl(DataBase.execCmd(Me.str, cmd)))
            ' For example, saving from an order dated the 10th while a sales invoice dated the
            ' 12th exists for the same customer and item gives a count of 1. The method then
            ' returns and keeps the newer price.
            If iOldOrder > 0 Then
                Exit Sub
            End If

            ' The model only carries the three values into the insert below. It is never saved as
            ' a whole.
            Dim mdl As New Model.Base.CustomerVendor.PriceInfo
            mdl.Nuke.A02_cCusCode = cCusCode
            mdl.Nuke.A16_cInvCode = cInvCode
            mdl.Nuke.A27_iPrice = iPrice

            ' Deleting every row for the customer and item pair before inserting leaves exactly
            ' one row for the pair, even if duplicates existed.
            Me.str = "delete from CustomerVendorPrice where " & _
                "cCusCode='" & Replace(cCusCode, "'", "''") & "' and " & _
                "cInvCode='" & Replace(cInvCode, "'", "''") & "'"
            DataBase.execCmd(Me.str, cmd)

            ' Only cCusCode, cInvCode and iPrice are written. The category and vendor columns are
            ' left to the table's defaults, unlike Insert, which writes all five.
            Me.str = "Insert Into " & _
                "CustomerVendorPrice(" & _
                "cCusCode,cInvCode,iPrice" & _
                ")Values(" & _
                DataBase.getString(mdl.Nuke.A02_cCusCode) & "," & _
                DataBase.getString(mdl.Nuke.A16_cInvCode) & "," & _
                mdl.Nuke.A27_iPrice & ")"
            DataBase.execCmd(Me.str, cmd)
        End Sub
        ''' <summary>
        ''' 重新写供应商和存货的价格
        ''' </summary>
        ''' <param name="cOrderDate">订单日期</param>
        ''' <param name="cVenCode">供应商编号</param>
        ''' <param name="cInvCode">存货编号</param>
        ''' <param name="iPrice">价格</param>
        Public Sub RewriteVenPrice(ByVal cOrderDate As Date, ByVal cVenCode As String, ByVal cInvCode As String, _
                                   ByVal iPrice As Double, Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            ' Lists the A01 and A02 VouchType constants, so only these document types count for
            ' the vendor check.
            Dim str单据类型数组 As String = "'" & Model.Constant.VouchType.A01_采购订单 & "','" & Model.Constant.VouchType.A02_采购发票 & "'"
            '判断要修改价格日期以后是否发生过这个供应商与这个存货的销售
            Me.str = "(select a.cInvCode,a.iPrice,b.Id,b.cVouchType,b.cVenCode,b.dDate from OrderDetail a,OrderMain b where a.Id=b.Id)a"
            ' Same check as for customers, but on cVenCode. Only documents of the listed types
            ' dated strictly after cOrderDate stop the rewrite.
            Me.str = "select count(*) from " & Me.str & " where " & _
                "cVouchType in(" & str单据类型数组 & ") and " & _
                "cVenCode='" & Replace(cVenCode, "'", "''") & "' and " & _
                "cInvCode='" & Replace(cInvCode, "'", "''") & "' and " & _
                "dDate>" & DataBase.getDate(cOrderDate)
            Dim iOldOrder As Integer = CInt(ConvertData.todbl(DataBase.execCmd(Me.str, cmd)))
            ' When a later document exists, the stored vendor price is left untouched and nothing
            ' is deleted or inserted.
            If iOldOrder > 0 Then
                Exit Sub
            End If

            Dim mdl As New Model.Base.CustomerVendor.PriceInfo
            mdl.Nuke.A10_cVenCode = cVenCode
            mdl.Nuke.A16_cInvCode = cInvCode
            mdl.Nuke.A27_iPrice = iPrice

            ' Removes every row for this vendor and item, so the insert below leaves a single row
            ' for the pair.
            Me.str = "delete from CustomerVendorPrice where " & _
                "cVenCode='" & Replace(cVenCode, "'", "''") & "' and " & _
                "cInvCode='" & Replace(cInvCode, "'", "''") & "'"
            DataBase.execCmd(Me.str, cmd)

            ' Writes only cVenCode, cInvCode and iPrice. The customer columns stay at the table
            ' defaults.
            Me.str = "Insert Into " & _
                "CustomerVendorPrice(" & _
                "cVenCode,cInvCode,iPrice" & _
                ")Values(" & _
                DataBase.getString(mdl.Nuke.A10_cVenCode) & "," & _
                DataBase.getString(mdl.Nuke.A16_cInvCode) & "," & _
                mdl.Nuke.A27_iPrice & ")"
            DataBase.execCmd(Me.str, cmd)
        End Sub
#End Region

    End Class
End Namespace
