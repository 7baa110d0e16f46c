' Resets and prepares the database for the whole data layer. DeleteData empties the business
' tables of many DAL classes inside one transaction on the shared Conn, while IniTable calls each
' class's UpgradeNew so that its tables exist. The tables for BaseRecord, the computation groups
' and units, the Define content and settings, and WA.WageProject.WageProject are set up by
' IniTable but not cleared by DeleteData.
Imports System.Data.Common
Imports Common.DataBase
Imports Common.Debug

Public Class IniDataBase
    ''' <summary>
    ''' Create
    ''' </summary>
    ''' <returns>实例</returns>
    Public Shared Function Create() As DAL.IniDataBase
        ' Returns a new instance; the class keeps no state of its own.
        Return New DAL.IniDataBase
    End Function

#Region "初始化数据库"
    '清数据
    Public Function DeleteData() As Common.ExecResult
        ' Stays Nothing if Open or BeginTransaction throws, and the rollback check below relies on
        ' that.
        Dim tran As DbTransaction = Nothing
        Dim cmd As DbCommand = Common.DataBase.DBProviderFactory.CreateCommand
        ' Every ClearData call receives this command, so all the deletes run on Conn inside the
        ' one transaction.
        cmd.Connection = Conn
        Try
            Conn.Open()
            tran = Conn.BeginTransaction
            cmd.Transaction = tran
            '清数据
            DAL.Base.CustomerVendor.CustomerVendor.Create.ClearData(cmd)
            DAL.Base.CustomerVendor.PriceSetting.Create.ClearData(cmd)
            DAL.Base.GradeBase.GradeBase.Create.ClearData(cmd)
            DAL.Base.Inventory.Inventory.Create.ClearData(cmd)
            DAL.Base.Inventory.InventoryBalance.Create.ClearData(cmd)
            DAL.Base.InventoryFree.InventoryFree.Create.ClearData(cmd)
            DAL.Base.Person.Person.Create.ClearData(cmd)
            DAL.Base.ProductStructure.ProductStructure.Create.ClearData(cmd)
            DAL.Base.ProductStructure.ProductStructures.Create.ClearData(cmd)
            DAL.Base.Step.InventoryStep.Create.ClearData(cmd)

            DAL.IA.Detail.Create.ClearData(cmd)
            DAL.IA.Total.Create.ClearData(cmd)

            DAL.Order.AccVouch.Order.Create.ClearData(cmd)
            DAL.Order.AccVouch.Orders.Create.ClearData(cmd)
            DAL.Order.CaiWuOrder.Order.Create.ClearData(cmd)
            DAL.Order.CommonOrder.Order.Create.ClearData(cmd)
            DAL.Order.CommonOrder.Orders.Create.ClearData(cmd)
            DAL.Order.JustVouch.Order.Create.ClearData(cmd)
            DAL.Order.JustVouch.Orders.Create.ClearData(cmd)

            DAL.Other.DataPower.Create.ClearData(cmd)
            DAL.Other.Mend.Create.ClearData(cmd)

            DAL.ST.CurrentStock.Create.ClearData(cmd)

            DAL.WA.WageDefault.WageDefault.Create.ClearData(cmd)
            DAL.WA.WageStepTime.StepTime.Create.ClearData(cmd)
            DAL.WA.WageTable.Order.Create.ClearData(cmd)
            DAL.WA.WageTable.Orders.Create.ClearData(cmd)
            DAL.WA.WageTable.WageProject.Create.ClearData(cmd)

            ' Committing only after the last clear makes the reset all or nothing.
            tran.Commit()
        Catch ex As Exception
            myMsg(ex.Message, "提示")
            If tran IsNot Nothing Then
                tran.Rollback()
            End If
            ' On failure, Failure is returned after the message has been shown.
            Return Common.ExecResult.Failure
        Finally
            ' Conn is closed on success and on failure alike, so the next caller that opens it
            ' starts from a closed connection.
            Conn.Close()
        End Try
    End Function

    '初始化数据
    Public Sub IniTable()
        Try
            ' Nothing is passed, so the upgrades do not share a transaction.
            DAL.Base.BaseRecord.BaseRecord.Create.UpgradeNew(Nothing)
            DAL.Base.ComputationUnit.ComputationGroup.Create.UpgradeNew(Nothing)
            DAL.Base.ComputationUnit.ComputationUnit.Create.UpgradeNew(Nothing)
            DAL.Base.CustomerVendor.CustomerVendor.Create.UpgradeNew(Nothing)
            DAL.Base.CustomerVendor.PriceSetting.Create.UpgradeNew(Nothing)
            DAL.Base.GradeBase.GradeBase.Create.UpgradeNew(Nothing)
            DAL.Base.Inventory.Inventory.Create.UpgradeNew(Nothing)
            DAL.Base.Inventory.InventoryBalance.Create.UpgradeNew(Nothing)
            DAL.Base.InventoryFree.InventoryFree.Create.UpgradeNew(Nothing)
            DAL.Base.Person.Person.Create.UpgradeNew(Nothing)
            DAL.Base.ProductStructure.ProductStructure.Create.UpgradeNew(Nothing)
            DAL.Base.ProductStructure.ProductStructures.Create.UpgradeNew(Nothing)
            DAL.Base.Step.InventoryStep.Create.UpgradeNew(Nothing)

            DAL.IA.Detail.Create.UpgradeNew(Nothing)
            ' Total's own UpgradeNew catches its errors, so a failure there does not stop the
            ' later calls.
            DAL.IA.Total.Create.UpgradeNew(Nothing)

            DAL.Order.AccVouch.Order.Create.UpgradeNew(Nothing)
            DAL.Order.AccVouch.Orders.Create.UpgradeNew(Nothing)
            DAL.Order.CaiWuOrder.Order.Create.UpgradeNew(Nothing)
            DAL.Order.CommonOrder.Order.Create.UpgradeNew(Nothing)
            DAL.Order.CommonOrder.Orders.Create.UpgradeNew(Nothing)
            DAL.Order.JustVouch.Order.Create.UpgradeNew(Nothing)
            DAL.Order.JustVouch.Orders.Create.UpgradeNew(Nothing)

            DAL.Other.DataPower.Create.UpgradeNew(Nothing)
            DAL.Other.Define.Content.Create.UpgradeNew(Nothing)
            DAL.Other.Define.Setting.Create.UpgradeNew(Nothing)
            DAL.Other.Mend.Create.UpgradeNew(Nothing)

            DAL.ST.CurrentStock.Create.UpgradeNew(Nothing)

            DAL.WA.WageDefault.WageDefault.Create.UpgradeNew(Nothing)
            DAL.WA.WageProject.WageProject.Create.UpgradeNew(Nothing)
            DAL.WA.WageStepTime.StepTime.Create.UpgradeNew(Nothing)
            DAL.WA.WageTable.Order.Create.UpgradeNew(Nothing)
            DAL.WA.WageTable.Orders.Create.UpgradeNew(Nothing)
            DAL.WA.WageTable.WageProject.Create.UpgradeNew(Nothing)
        Catch ex As Exception
            ' Any exception that reaches this point stops the remaining upgrades; it goes to myMsg
            ' and is not rethrown, so callers are not told of it.
            myMsg(ex.Message, "提示")
        End Try
    End Sub
#End Region
End Class
