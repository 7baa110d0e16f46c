' Keeps the __FormSetting table, which stores a form id with its width and height. Upgrade creates
' the table on first use and picks the DDL by DataBase.Provider. FormSetting builds delete,
' insert, update and select statements as strings and hands them to DataBase. Each method takes an
' optional DbCommand and passes it to DataBase unchanged.
Imports Common
Imports System.Data.Common

Namespace Dal

''' <summary>升级检测表</summary> 
Public Class Upgrade

    Private str As String

    Public Shared Function Create() As Upgrade
        Return New Upgrade()
    End Function

    Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
        Upgrade20081218(cmd)
    End Sub

    ''' <summary>
    ''' Creates the table only when DataBase.ExistTable reports it missing, so repeated calls are
    ''' harmless. Providers other than Access and SqlServer get no table. Any error is shown through
    ''' Debug.myMsg and swallowed rather than raised.
    ''' </summary>
    Private Sub Upgrade20081218(Optional ByVal cmd As DbCommand = Nothing)
        Try
            If Not DataBase.ExistTable("__FormSetting", cmd) Then
                Select Case DataBase.Provider
                    Case DataBase.DataProvider.Access
                        str = "CREATE TABLE [__FormSetting] ([cFrmId] text(50) NOT NULL ,[iFrmWidth] int ,[iFrmHeight] int )"
                        DataBase.execCmd(str, cmd)
                    Case DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[__FormSetting]" & _
                    " ([cFrmId] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NOT NULL ," & _
                    "[iFrmWidth] [int] NULL ," & _
                    "[iFrmHeight] [int] NULL ) ON [PRIMARY]"
                        DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

End Class


''' <summary>窗体设置</summary>
Friend Class FormSetting
    ''' <summary>
    ''' Holds the statement text as it is built, and every method overwrites it. Create returns a
    ''' new instance on each call, so the callers shown here never share one.
    ''' </summary>
    Private str As String

    Public Shared Function Create() As FormSetting
        Return New FormSetting()
    End Function

    Public Sub Delete(ByVal cFrmId As String, Optional ByVal cmd As DbCommand = Nothing)
        str = "delete from __FormSetting where cFrmId=" & DataBase.getString(cFrmId)
        DataBase.execCmd(str, cmd)
    End Sub

    ''' <summary>
    ''' The id goes through DataBase.getString, while width and height are appended as integer text.
    ''' For example, width 800 and height 600 give values(&lt;id&gt;,800,600).
    ''' </summary>
    Public Sub Insert(ByVal mdl As Model.FormInfo, Optional ByVal cmd As DbCommand = Nothing)
        str = "insert into __FormSetting(cFrmId,iFrmWidth,iFrmHeight)" & _
        "values(" & DataBase.getString(mdl.Nuke.A01_cFrmId) & "," & mdl.Nuke.A02_iFrmWidth & "," & mdl.Nuke.A03_iFrmHeight & ")"

        DataBase.execCmd(str, cmd)
    End Sub

    Public Sub Update(ByVal mdl As Model.FormInfo, Optional ByVal cmd As DbCommand = Nothing)
        str = "Update " & _
       "__FormSetting set iFrmWidth=" & mdl.Nuke.A02_iFrmWidth & ",iFrmHeight=" & mdl.Nuke.A03_iFrmHeight & " where cFrmId=" & DataBase.getString(mdl.Nuke.A01_cFrmId)

        DataBase.execCmd(str, cmd)
    End Sub

    Public Function Query(Optional ByVal cmd As DbCommand = Nothing) As Model.FormInfoCollection
        Return myQuery(, cmd)
    End Function

    ''' <summary>
    ''' Narrows myQuery with a cFrmId filter and returns only the first matching row, or Nothing
    ''' when no row has that id.
    ''' </summary>
    Public Function Query(ByVal cFrmId As String, Optional ByVal cmd As DbCommand = Nothing) As Model.FormInfo
        Dim cFilter As String = "cFrmId=" & DataBase.getString(cFrmId)
        Dim coll As Model.FormInfoCollection = myQuery(cFilter, cmd)
        If coll.Count <> 0 Then
            Return coll.Item(0)
        End If
        Return Nothing
    End Function

    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As DbCommand = Nothing) As Model.FormInfoCollection
        str = "select cFrmId,iFrmWidth,iFrmHeight from __FormSetting"
        If Filter <> "" Then
            str = str & " where " & Filter
        End If

        Dim dt As DataTable = DataBase.GetDt(str, cmd)

        Dim coll As New Model.FormInfoCollection()

        For Each dr As DataRow In dt.Rows
            Dim mdl As New Model.FormInfo()
            mdl.A01_cFrmId = ConvertData.tostr(dr.Item("cFrmId"), True)
            ' Each column is read through ConvertData.todbl and then CInt, which rounds a tie to
            ' the nearest even integer, so 10.5 becomes 10 and 11.5 becomes 12.
            mdl.A02_iFrmWidth = CInt(ConvertData.todbl(dr.Item("iFrmWidth")))
            mdl.A03_iFrmHeight = CInt(ConvertData.todbl(dr.Item("iFrmHeight")))
            coll.Add(mdl)
        Next

        Return coll
    End Function

End Class

End Namespace
