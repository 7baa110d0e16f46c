' Reads and writes the IA_InventoryDetail table: creating it when absent, clearing it, deleting by
' Id, inserting and updating rows, and loading rows as Model.IA.DetailInfo objects. Every
' statement goes through DataBase.execCmd or DataBase.GetDt and passes along the optional
' DbCommand, so several calls can share one command. Reads flow from Query through myQuery to
' getQueryString, which wraps the base select in successive left joins; myQuery then maps each row
' to a model. getQueryString_byCN reuses the same joined query but renames its columns for
' display. Each method except ExitRow assembles its SQL in the field str.
Imports System.Data.Common
Imports Common
Namespace IA
	Public Class Detail
		''' <summary>
		''' Scratch buffer for SQL text. Each method overwrites it before use, so no value carries
		''' from one call to the next.
		''' </summary>
		Dim str As String
		''' <summary>
		''' Returns a new instance; the only instance state is the str buffer.
		''' </summary>
		Public Shared Function Create() As Detail
			Return New Detail
		End Function
#Region " Upgrade "
		''' <summary>
		''' Removes every row but leaves the table and its columns in place.
		''' </summary>
		Public Sub ClearData(Optional ByVal cmd As DbCommand = Nothing)
			str = "delete from IA_InventoryDetail"
			DataBase.execCmd(str, cmd)
		End Sub
		''' <summary>
		''' Public upgrade entry; it runs the single schema step Upgrade20090428.
		''' </summary>
		Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
			Upgrade20090428(cmd)
		End Sub
		''' <summary>
		''' Creates the table only when DataBase.ExistTable reports it missing, so repeat calls
		''' change nothing. The DDL depends on the provider: Access uses autoincrement and text(n),
		''' while SQL Server uses IDENTITY(1,1), collated nvarchar and numeric(18,2) for iMoney. A
		''' provider value matching neither Case creates nothing.
		''' </summary>
		Private Sub Upgrade20090428(Optional ByVal cmd As DbCommand = Nothing)
			Try
				If DataBase.ExistTable("IA_InventoryDetail", cmd) = False Then
					Select Case DataBase.Provider
						Case Common.DataBase.DataProvider.Access
							str = "CREATE TABLE [IA_InventoryDetail] ([Id] autoincrement,[cCode] text(20) ,[cVouchType] text(20) ,[bRed] bit,[bRdFlag] bit,[cSource] text(20) ,[cBusCode] text(20) ,[dDate] datetime,[cMemo] text(100)   ,[cMaker] text(10) ,[cAccounter] text(10) ,[dAccountDate] datetime ,[cWhCode] text(20)  ,[cInvCode] text(20)  ,[cFree1] text(20)  ,[cFree2] text(20)  ,[cBatch] text(20) ,[iQuantity] float,[iPrice] float ,[iMoney] float ,[ChuRuId] int ,[JustId] int ) "
							DataBase.execCmd(str, cmd)
						Case Common.DataBase.DataProvider.SqlServer
							str = "CREATE TABLE [dbo].[IA_InventoryDetail] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[cCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cVouchType] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[bRed] [bit] NULL ,[bRdFlag] [bit] NULL ,[cSource] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cBusCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[dDate] [datetime] NULL ,[cMemo] [nvarchar] (100) COLLATE Chinese_PRC_CI_AS NULL ,[cMaker] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ,[cAccounter] [nvarchar] (10) COLLATE Chinese_PRC_CI_AS NULL ,[dAccountDate] [datetime] NULL ,[cWhCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cInvCode] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cFree1] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cFree2] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cBatch] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[iQuantity] [float] NULL ,[iPrice] [float] NULL ,[iMoney] [numeric](18, 2) NULL ,[ChuRuId] [int] NULL ,[JustId] [int] NULL ) ON [PRIMARY]"
							DataBase.execCmd(str, cmd)
					End Select
				End If
			Catch ex As Exception
				' Any exception, including one from ExistTable, is shown as a message and not
				' rethrown, so the caller carries on as if the step succeeded.
				Common.Debug.myMsg(ex.Message, "提示")
			End Try
		End Sub
#End Region
		Public Sub Delete(ByVal Id As Integer, Optional ByVal cmd As DbCommand = Nothing)
			' Id is an Integer, so the text is a plain number, e.g. Id 7 gives "delete from
			' IA_InventoryDetail where Id=7".
			str = "delete from IA_InventoryDetail where Id=" & Id
			DataBase.execCmd(str, cmd)
		End Sub
		Public Sub Insert(ByVal mdl As Model.IA.DetailInfo, Optional ByVal cmd As DbCommand = Nothing)
			' Flags and dates become literal text through DataBase helpers. The results are
			' spliced in without added quotes, so any quoting must come from the helpers.
			Dim bRed As String = DataBase.getBoolean(mdl.Nuke.A04_bRed)
			Dim bRdFlag As String = DataBase.getBoolean(mdl.Nuke.A05_bRdFlag)
			Dim dDate As String = DataBase.getDate(mdl.Nuke.A08_dDate)
			Dim dAccountDate As String = DataBase.getDate(mdl.Nuke.A12_dAccountDate)
			' Id is left out because the column is auto-numbered. Text fields go through
			' getString, while numbers are concatenated as they are. The column list and the value
			' list must stay in the same order.
			str = "Insert into IA_InventoryDetail(cCode,cVouchType,bRed,bRdFlag,cSource,cBusCode,dDate,cMemo,cMaker,cAccounter,dAccountDate,cWhCode,cInvCode,cFree1,cFree2,cBatch,iQuantity,iPrice,iMoney,ChuRuId,JustId)values(" & DataBase.getString(mdl.Nuke.A02_cCode) & "," & DataBase.getString(mdl.Nuke.A03_cVouchType) & "," & bRed & "," & bRdFlag & "," & DataBase.getString(mdl.Nuke.A06_cSource) & "," & DataBase.getString(mdl.Nuke.A07_cBusCode) & "," & dDate & "," & DataBase.getString(mdl.Nuke.A09_cMemo) & "," & DataBase.getString(mdl.Nuke.A10_cMaker) & "," & DataBase.getString(mdl.Nuke.A11_cAccounter) & "," & dAccountDate & "," & DataBase.getString(mdl.Nuke.A13_cWhCode) & "," & DataBase.getString(mdl.Nuke.A15_cInvCode) & "," & DataBase.getString(mdl.Nuke.A24_cFree1) & "," & DataBase.getString(mdl.Nuke.A25_cFree2) & "," & DataBase.getString(mdl.Nuke.A26_cBatch) & "," & mdl.Nuke.A29_iQuantity & "," & mdl.Nuke.A30_iPrice & "," & mdl.Nuke.A31_iMoney & "," & mdl.Nuke.A32_ChuRuId & "," & mdl.Nuke.A33_JustId & ")"
			DataBase.execCmd(str, cmd)
		End Sub
		Public Sub Update(ByVal mdl As Model.IA.DetailInfo, Optional ByVal cmd As DbCommand = Nothing)
			Dim bRed As String = DataBase.getBoolean(mdl.Nuke.A04_bRed)
			Dim bRdFlag As String = DataBase.getBoolean(mdl.Nuke.A05_bRdFlag)
			Dim dDate As String = DataBase.getDate(mdl.Nuke.A08_dDate)
			Dim dAccountDate As String = DataBase.getDate(mdl.Nuke.A12_dAccountDate)
			' Overwrites every column except Id on the row whose Id equals A01_Id; if no row
			' matches, nothing changes.
			str = "update IA_InventoryDetail set cCode=" & DataBase.getString(mdl.Nuke.A02_cCode) & ",cVouchType=" & DataBase.getString(mdl.Nuke.A03_cVouchType) & ",bRed=" & bRed & ",bRdFlag=" & bRdFlag & ",cSource=" & DataBase.getString(mdl.Nuke.A06_cSource) & ",cBusCode=" & DataBase.getString(mdl.Nuke.A07_cBusCode) & ",dDate=" & dDate & ",cMemo=" & DataBase.getString(mdl.Nuke.A09_cMemo) & ",cMaker=" & DataBase.getString(mdl.Nuke.A10_cMaker) & ",cAccounter=" & DataBase.getString(mdl.Nuke.A11_cAccounter) & ",dAccountDate=" & dAccountDate & ",cWhCode=" & DataBase.getString(mdl.Nuke.A13_cWhCode) & ",cInvCode=" & DataBase.getString(mdl.Nuke.A15_cInvCode) & ",cFree1=" & DataBase.getString(mdl.Nuke.A24_cFree1) & ",cFree2=" & DataBase.getString(mdl.Nuke.A25_cFree2) & ",cBatch=" & DataBase.getString(mdl.Nuke.A26_cBatch) & ",iQuantity=" & mdl.Nuke.A29_iQuantity & ",iPrice=" & mdl.Nuke.A30_iPrice & ",iMoney=" & mdl.Nuke.A31_iMoney & ",ChuRuId=" & mdl.Nuke.A32_ChuRuId & ",JustId=" & mdl.Nuke.A33_JustId & " where Id=" & mdl.Nuke.A01_Id
			DataBase.execCmd(str, cmd)
		End Sub
		''' <summary>
		''' Unfiltered overload that returns all rows ordered by Id.
		''' </summary>
		Public Function Query(Optional ByVal cmd As DbCommand = Nothing) As Model.IA.DetailInfoCollection
			Return Me.myQuery(, cmd)
		End Function
		Public Function Query(ByVal StartId As Integer, Optional ByVal cmd As DbCommand = Nothing) As Model.IA.DetailInfoCollection
			' StartId 100 gives the filter "Id>=100", returning that row and all later ones in Id
			' order.
			Dim Filter As String = "Id>=" & StartId
			Return Me.myQuery(Filter, cmd)
		End Function
		''' <summary>
		''' Each step wraps the previous result as derived table a and left joins a lookup as b. A
		''' left join keeps detail rows that have no match, and their added columns come back null.
		''' </summary>
		Private Function getQueryString(Optional ByVal Filter As String = "") As String
			str = "select Id,cCode,cVouchType,bRed,bRdFlag,cSource,cBusCode,dDate,cMemo,cMaker,cAccounter,dAccountDate,cWhCode,cInvCode,cFree1,cFree2,cBatch,iQuantity,iPrice,iMoney,ChuRuId,JustId from IA_InventoryDetail"
			' The filter is appended as raw text, so it must be a valid condition over the base
			' table's columns.
			If Filter <> "" Then str &= " where " & Filter
			str = "(" & str & ")a"
			' Warehouse names come from BaseRecord rows of the warehouse record type and are
			' matched on cWhCode.
			Dim subsql As String = "(select * from BaseRecord where cBaseRecordType='" & Model.Constant.BaseRecordType.A01_仓库档案 & "')b"
			str = "(select a.*,b.cName as cWhName from " & str & " left join " & subsql & " on a.cWhCode=b.cCode)a"
			' Adds inventory attributes, including cInvCCode and cComUnitCode. The next two joins
			' use those two columns, so this join must come first.
			str = "(select a.*,b.cInvAddCode,b.cInvName,b.cInvStd,b.cInvCCode,b.cDef1_Inv,b.cDef2_Inv,b.cDef3_Inv,b.cComUnitCode from " & str & " left join Inventory b on a.cInvCode=b.cInvCode)a"
			subsql = "(select * from GradeBase where cGradeBaseType='" & Model.Constant.GradeBaseType.A07_存货分类 & "')b"
			' Class names come from GradeBase rows of the class type and are matched on cInvCCode.
			str = "(select a.*,b.cName as cInvCName from " & str & " left join " & subsql & " on a.cInvCCode=b.cCode)a"
			str = "(select a.*,b.cComUnitName from " & str & " left join ComputationUnit b on a.cComUnitCode=b.cComUnitCode)a"
			' The top 100 percent clause lets ORDER BY stand in a query that getQueryString_byCN
			' later wraps as a derived table. SQL Server rejects ORDER BY in a derived table
			' without TOP.
			str = "select top 100 percent * from " & str & " order by Id"
			Return str
		End Function
		''' <summary>
		''' Builds a display version of the joined query in which every column is aliased with a
		''' name from DetailInfo.PM or from configured define names.
		''' </summary>
		Public Function getQueryString_byCN() As String
			str = Me.getQueryString()
			str = "(" & str & ")a"
			Dim M As Model.IA.DetailInfo.PropertyName = Model.IA.DetailInfo.PM
			Dim define As New DAL.Other.Define.Setting
			' The configured names for the three inventory define fields and the two free fields
			' become column aliases. They are spliced in unquoted, so each must be usable as a
			' column alias.
			Dim d1 As String = define.getDefineByName(Model.Constant.DefineId.Inv01, Nothing)
			Dim d2 As String = define.getDefineByName(Model.Constant.DefineId.Inv02, Nothing)
			Dim d3 As String = define.getDefineByName(Model.Constant.DefineId.Inv03, Nothing)
			Dim Free1 As String = define.getDefineByName(Model.Constant.DefineId.Free01, Nothing)
			Dim Free2 As String = define.getDefineByName(Model.Constant.DefineId.Free02, Nothing)

			' Each voucher-type code is paired with the label from getOrderName. The pairs feed
			' the computed 单据名 column.
			Dim s1 As String = Model.Constant.VouchType.A06_采购入库单
			Dim s2 As String = Model.Constant.VouchType.getOrderName(Model.Constant.VouchType.A06_采购入库单)
			Dim s3 As String = Model.Constant.VouchType.A07_产成品入库单
			Dim s4 As String = Model.Constant.VouchType.getOrderName(Model.Constant.VouchType.A07_产成品入库单)
			Dim s5 As String = Model.Constant.VouchType.A08_其它入库单
			Dim s6 As String = Model.Constant.VouchType.getOrderName(Model.Constant.VouchType.A08_其它入库单)

			Dim s7 As String = Model.Constant.VouchType.A09_销售出库单
			Dim s8 As String = Model.Constant.VouchType.getOrderName(Model.Constant.VouchType.A09_销售出库单)
			Dim s9 As String = Model.Constant.VouchType.A10_材料出库单
			Dim s10 As String = Model.Constant.VouchType.getOrderName(Model.Constant.VouchType.A10_材料出库单)
			Dim s11 As String = Model.Constant.VouchType.A11_其它出库单
			Dim s12 As String = Model.Constant.VouchType.getOrderName(Model.Constant.VouchType.A11_其它出库单)

			Dim s13 As String = Model.Constant.VouchType.A25_存货调整单
			Dim s14 As String = Model.Constant.VouchType.getOrderName(Model.Constant.VouchType.A25_存货调整单)
			Dim subsql As String = Nothing
			Select Case DataBase.Provider
				Case Common.DataBase.DataProvider.Access
					' Access has no CASE here, so nested iif tests s1, s3, s5, s7, s9 and s11 in
					' turn. Any other cVouchType falls through to s14, e.g. a value equal to s13
					' yields s14.
					subsql = "iif(cVouchType='" & s1 & "','" & s2 & "',iif(cVouchType='" & s3 & "','" & s4 & "',iif(cVouchType='" & s5 & "','" & s6 & "',iif(cVouchType='" & s7 & "','" & s8 & "',iif(cVouchType='" & s9 & "','" & s10 & "',iif(cVouchType='" & s11 & "','" & s12 & "','" & s14 & "')))))) as 单据名"
				Case Common.DataBase.DataProvider.SqlServer
					' The CASE tests all seven codes; a cVouchType matching none of them yields
					' null.
					subsql = "case when cVouchType='" & s1 & "' then '" & s2 & "' " & "when cVouchType='" & s3 & "' then '" & s4 & "' " & "when cVouchType='" & s5 & "' then '" & s6 & "' " & "when cVouchType='" & s7 & "' then '" & s8 & "' " & "when cVouchType='" & s9 & "' then '" & s10 & "' " & "when cVouchType='" & s11 & "' then '" & s12 & "' " & "when cVouchType='" & s13 & "' then '" & s14 & "' end as 单据名"
			End Select
			' Selects from the joined query as derived table a, so column names here are the ones
			' exposed by getQueryString.
			str = "select Id as " & M.A01_Id & ",cCode as " & M.A02_cCode & ",cVouchType as " & M.A03_cVouchType & "," & subsql & ",bRed as " & M.A04_bRed & ",bRdFlag as " & M.A05_bRdFlag & ",cSource as " & M.A06_cSource & ",cBusCode as " & M.A07_cBusCode & ",dDate as " & M.A08_dDate & ",cMemo as " & M.A09_cMemo & ",cMaker as " & M.A10_cMaker & ",cAccounter as " & M.A11_cAccounter & ",dAccountDate as " & M.A12_dAccountDate & ",cWhCode as " & M.A13_cWhCode & ",cWhName as " & M.A14_cWhName & ",cInvCode as " & M.A15_cInvCode & ",cInvAddCode as " & M.A16_cInvAddCode & ",cInvName as " & M.A17_cInvName & ",cInvStd as " & M.A18_cInvStd & ",cInvCCode as " & M.A19_cInvCCode & ",cInvCName as " & M.A20_cInvCName & ",cDef1_Inv as " & d1 & ",cDef2_Inv as " & d2 & ",cDef3_Inv as " & d3 & ",cFree1 as " & Free1 & ",cFree2 as " & Free2 & ",cBatch as " & M.A26_cBatch & ",cComUnitCode as " & M.A27_cComUnitCode & ",cComUnitName as " & M.A28_cComUnitName & ",iQuantity as " & M.A29_iQuantity & ",iPrice as " & M.A30_iPrice & ",iMoney as " & M.A31_iMoney & ",ChuRuId as " & M.A32_ChuRuId & ",JustId as " & M.A33_JustId & " from " & str
			Return str
		End Function
		''' <summary>
		''' Runs the joined query and converts each row to a DetailInfo, keeping the Id order of the
		''' SQL.
		''' </summary>
		Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As Model.IA.DetailInfoCollection
			str = Me.getQueryString(Filter)
			Dim dt As DataTable = DataBase.GetDt(str, cmd)
			Dim mdls As New Model.IA.DetailInfoCollection
			For Each dr As DataRow In dt.Rows
				Dim mdl As New Model.IA.DetailInfo
				' Id passes through ToDbl and then CType to Integer. ChuRuId and JustId are read
				' the same way further down.
				mdl.A01_Id = CType(Common.ConvertData.ToDbl(dr("Id")), Integer)
				mdl.A02_cCode = Common.ConvertData.ToStr(dr("cCode"), True)
				mdl.A03_cVouchType = Common.ConvertData.ToStr(dr("cVouchType"), True)
				' A flag is True only when its text, lowercased, equals "true". Any other value,
				' including what ToStr returns for a null, gives False.
				mdl.A04_bRed = IIf(Common.ConvertData.ToStr(dr("bRed"), True).ToLower = True.ToString.ToLower, True, False)
				mdl.A05_bRdFlag = IIf(Common.ConvertData.ToStr(dr("bRdFlag"), True).ToLower = True.ToString.ToLower, True, False)
				mdl.A06_cSource = Common.ConvertData.ToStr(dr("cSource"), True)
				mdl.A07_cBusCode = Common.ConvertData.ToStr(dr("cBusCode"), True)
				' When ToStr gives an empty string, as it does for a null date column, the date
				' stays Nothing; otherwise the raw column value is assigned.
				mdl.A08_dDate = IIf(Common.ConvertData.ToStr(dr("dDate"), True) = "", Nothing, dr("dDate"))
				mdl.A09_cMemo = Common.ConvertData.ToStr(dr("cMemo"), True)
				mdl.A10_cMaker = Common.ConvertData.ToStr(dr("cMaker"), True)
				mdl.A11_cAccounter = Common.ConvertData.ToStr(dr("cAccounter"), True)
				mdl.A12_dAccountDate = IIf(Common.ConvertData.ToStr(dr("dAccountDate"), True) = "", Nothing, dr("dAccountDate"))
				mdl.A13_cWhCode = Common.ConvertData.ToStr(dr("cWhCode"), True)
				mdl.A14_cWhName = Common.ConvertData.ToStr(dr("cWhName"), True)
				mdl.A15_cInvCode = Common.ConvertData.ToStr(dr("cInvCode"), True)
				mdl.A16_cInvAddCode = Common.ConvertData.ToStr(dr("cInvAddCode"), True)
				mdl.A17_cInvName = Common.ConvertData.ToStr(dr("cInvName"), True)
				mdl.A18_cInvStd = Common.ConvertData.ToStr(dr("cInvStd"), True)
				mdl.A19_cInvCCode = Common.ConvertData.ToStr(dr("cInvCCode"), True)
				mdl.A20_cInvCName = Common.ConvertData.ToStr(dr("cInvCName"), True)
				mdl.A21_cDef1_Inv = Common.ConvertData.ToStr(dr("cDef1_Inv"), True)
				mdl.A22_cDef2_Inv = Common.ConvertData.ToStr(dr("cDef2_Inv"), True)
				mdl.A23_cDef3_Inv = Common.ConvertData.ToStr(dr("cDef3_Inv"), True)
				mdl.A24_cFree1 = Common.ConvertData.ToStr(dr("cFree1"), True)
				mdl.A25_cFree2 = Common.ConvertData.ToStr(dr("cFree2"), True)
				mdl.A26_cBatch = Common.ConvertData.ToStr(dr("cBatch"), True)
				mdl.A27_cComUnitCode = Common.ConvertData.ToStr(dr("cComUnitCode"), True)
				mdl.A28_cComUnitName = Common.ConvertData.ToStr(dr("cComUnitName"), True)
				' Quantity, price and money are read through ToDbl.
				mdl.A29_iQuantity = Common.ConvertData.ToDbl(dr("iQuantity"))
				mdl.A30_iPrice = Common.ConvertData.ToDbl(dr("iPrice"))
				mdl.A31_iMoney = Common.ConvertData.ToDbl(dr("iMoney"))
				mdl.A32_ChuRuId = CType(Common.ConvertData.ToDbl(dr("ChuRuId")), Integer)
				mdl.A33_JustId = CType(Common.ConvertData.ToDbl(dr("JustId")), Integer)
				mdls.Add(mdl)
			Next
			Return mdls
		End Function
		''' <summary>
		''' Returns True when the table holds at least one row.
		''' </summary>
		Public Function ExitRow(Optional ByVal cmd As DbCommand = Nothing) As Boolean
			Dim sql As String = "select count(*) from IA_InventoryDetail"
			' The execCmd result is read as the count, so 0 gives False and any other number gives
			' True.
			Return IIf(Common.ConvertData.ToDbl(DataBase.execCmd(sql, cmd)) = 0, False, True)
		End Function
	End Class
End Namespace
