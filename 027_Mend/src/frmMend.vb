''' <summary>
''' Lets the user close or reopen the month-end for one module and records the result through
''' BLL.Other.Mend. The module id passed to the constructor retitles the form; on load the year and
''' month lists are filled and preset to the module's stored year and month, if any. OK either
''' deletes the module's record or replaces it with the chosen year and month. Mend.a shows this
''' dialog modally, and isMend compares a given year and month with the stored record.
''' </summary>
Friend Class frmMend
    ''' <summary>
    ''' 初始化
    ''' </summary>
    ''' <param name="ModuleId">模块编号</param>
    Public Sub New(ByVal ModuleId As String)
        InitializeComponent()
        ' Assigned after InitializeComponent because the property setter writes to lblHeader,
        ' which only exists once the controls are built.
        Me.ModuleId = ModuleId
    End Sub

    Private _ModuleId As String
    Private Property ModuleId() As String
        Get
            Return _ModuleId
        End Get
        Set(ByVal value As String)
            _ModuleId = value
            Dim ModuleName As String = Model.Constant.ModuleId.toModuleName(value)
            Me.Text = ModuleName & "结帐"
            lblHeader.Text = ModuleName & "结帐月份"
        End Set
    End Property


    Private Sub FillYear()
        Me.cboYear.Items.Clear()
        For year As Integer = 2000 To 2100
            Me.cboYear.Items.Add(year)
        Next
        Dim now As DateTime = DateTime.Now
        ' If the current year falls outside 2000–2100, IndexOf gives -1 and the year box is left
        ' with no selection.
        Me.cboYear.SelectedIndex = Me.cboYear.Items.IndexOf(now.Year)
    End Sub

    Private Sub FillMonth()
        Me.cboMonth.Items.Clear()
        For month As Integer = 1 To 12
            Me.cboMonth.Items.Add(month)
        Next
        Me.cboMonth.SelectedIndex = 0
    End Sub


    Private Sub ShowData()
        Try
            FillYear()
            FillMonth()

            Dim bll As New BLL.Other.Mend
            ' A stored record overrides the defaults of current year and January.
            Dim info As Model.Other.MendInfo = bll.getMendInfoCollection.byModuleId(Me.ModuleId)
            If info IsNot Nothing Then
                Me.cboYear.Text = info.A03_iYear
                Me.cboMonth.Text = info.A04_iMonth
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Sub frmMend_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ShowData()
    End Sub


    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim bll As BLL.Other.Mend
        Dim info As Model.Other.MendInfo

        Try
            bll = New BLL.Other.Mend()

            If Me.CheckBox1.Checked Then
                ' When checked, confirming only deletes the module's record, which reopens it.
                If MessageBox.Show("确定要反结账吗？", _
                    "系统提示", _
                    MessageBoxButtons.OKCancel) <> DialogResult.OK Then

                    Return
                End If
                bll.Delete(Me.ModuleId)
            Else
                If MessageBox.Show("确定要结账吗？", _
                    "系统提示", _
                    MessageBoxButtons.OKCancel) <> DialogResult.OK Then

                    Return
                End If
                ' Deleting first means the insert replaces any existing record for the module
                ' rather than adding a second one.
                bll.Delete(Me.ModuleId)

                info = New Model.Other.MendInfo()
                info.A02_cModuleId = Me.ModuleId
                info.A03_iYear = Me.cboYear.Text
                info.A04_iMonth = Me.cboMonth.Text
                bll.Insert(info)
            End If
            ' Only reached on success; after an exception the message is shown and the dialog
            ' stays open.
            Me.Close()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class

Public Class Mend
    ''' <summary>
    ''' 设置帐套结算 
    ''' </summary>
    ''' <param name="ModuleId">模块编号</param>
    Public Shared Sub a(ByVal ModuleId As String)
        Dim view As New frmMend(ModuleId)
        view.ShowDialog()
    End Sub

    ''' <summary>
    ''' 判断某一个动作是否已经月结
    ''' </summary>
    ''' <param name="ModuleId">模块编号</param>
    ''' <param name="Year">年</param>
    ''' <param name="Month">月</param>
    Public Shared Function isMend(ByVal ModuleId As String, ByVal Year As Integer, ByVal Month As Integer) As Boolean
        Try
            Dim bll As New BLL.Other.Mend()
            Dim info As Model.Other.MendInfo = bll.getMendInfoCollection.byModuleId(ModuleId)
            If info IsNot Nothing Then
                ' Turns year and month into one month count so they compare in order, e.g. 2023/12
                ' gives 24288 and 2024/1 gives 24289, so a 2023/12 record makes 2023/11 closed but
                ' not 2024/1.
                Dim m1 As Integer = info.A03_iYear * 12 + info.A04_iMonth
                Dim m2 As Integer = Year * 12 + Month
                If m1 >= m2 Then
                    Return True
                End If
            End If
        Catch ex As Exception
            ' With no record, a later month, or an exception, control falls to End Function and
            ' the default False is returned.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function

End Class
