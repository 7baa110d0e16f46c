Imports System.Data.Common

Public Class User

    '显示主界面TreeView
    ' True - 代表显示所有用户; False - 代表只显示自己
    Public Shared Property TreeViewVisable(ByVal cUser As String, Optional ByVal cmd As DbCommand = Nothing) As Boolean
        Get
            Dim strGroupName As String = "用户设置"
            ' The user name and an underscore go in front of the variable name, so each user keeps
            ' a separate setting. For example, user "admin" reads the key "admin_显示主界面TreeView"
            ' within the group.
            Dim strVarName As String = cUser + "_" + "显示主界面TreeView"
            Dim strValue As String = Var.Var.Create(cmd).getValue(strGroupName, strVarName, cmd)
            ' Values are "是"/"否". Saving always writes one of these two words.
            If Common.ConvertData.tostr(strValue, True) = "" Or Common.ConvertData.tostr(strValue, True) = "是" Then
                Return True
            ElseIf Common.ConvertData.tostr(strValue, True) = "否" Then
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim strGroupName As String = "用户设置"
            Dim strVarName As String = cUser + "_" + "显示主界面TreeView"
            ' The setter writes only the two words that the getter's checks recognise, so a saved
            ' value always reads back as the same boolean.
            Dim strValue As String = IIf(value, "是", "否")
            Var.Var.Create(cmd).Save(strGroupName, strVarName, strValue, cmd)
        End Set
    End Property

    '显示主界面状态栏
    Public Shared Property StatusBarVisable(ByVal cUser As String, Optional ByVal cmd As DbCommand = Nothing) As Boolean
        Get
            Dim strGroupName As String = "用户设置"
            ' The key is built per user in the same way as TreeViewVisable, and the setter below
            ' must build exactly the same string.
            Dim strVarName As String = cUser + "_" + "显示主界面状态栏"
            Dim strValue As String = Var.Var.Create(cmd).getValue(strGroupName, strVarName, cmd)
            ' Same "是"/"否" convention as TreeViewVisable.
            If Common.ConvertData.tostr(strValue, True) = "" Or Common.ConvertData.tostr(strValue, True) = "是" Then
                Return True
            ElseIf Common.ConvertData.tostr(strValue, True) = "否" Then
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim strGroupName As String = "用户设置"
            Dim strVarName As String = cUser + "_" + "显示主界面状态栏"
            Dim strValue As String = IIf(value, "是", "否")
            Var.Var.Create(cmd).Save(strGroupName, strVarName, strValue, cmd)
        End Set
    End Property

    '主界面TreeView宽度
    Public Shared Property TreeViewWidth(ByVal cUser As String, Optional ByVal cmd As DbCommand = Nothing) As Integer
        Get
            Dim strGroupName As String = "用户设置"
            Dim strVarName As String = cUser + "_" + "主界面TreeView宽度"
            Dim strValue As String = Var.Var.Create(cmd).getValue(strGroupName, strVarName, cmd)
            ' The stored text is read as a double and then passed to CInt, which rounds to the
            ' nearest integer and sends halves to the even neighbour, so "200.5" gives 200 and
            ' "201.5" gives 202.
            Return CInt(Common.ConvertData.todbl(strValue))
        End Get
        Set(ByVal value As Integer)
            Dim strGroupName As String = "用户设置"
            Dim strVarName As String = cUser + "_" + "主界面TreeView宽度"
            ' The integer is converted implicitly to its decimal text, for example 200 becomes
            ' "200".
            Dim strValue As String = value
            ' The width is saved under the same per-user key that the getter reads.
            Var.Var.Create(cmd).Save(strGroupName, strVarName, strValue, cmd)
        End Set
    End Property

End Class
