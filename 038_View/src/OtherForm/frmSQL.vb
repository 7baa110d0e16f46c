' Fills five combo boxes with names from constant lists when the form loads. When any one of them
' changes, the handler clears the other four and shows in txt1 the query text for the chosen name.
' Each box has its own converter from display name to id and its own query builder. The kp flag
' makes sure only the change the user made clears the other boxes.
Imports Model.Constant
Imports OrderView
Namespace OtherForm
''' <summary>
''' 帮助窗体
''' </summary>
''' <remarks></remarks>
Public Class frmSQL
    Private Sub ShowCbo()
        ShowCbo(cboDefine, DefineId.DefineNames())
        ShowCbo(cboBaseRecord, BaseRecordType.BaseRecordTypeNames())
        ShowCbo(cboGradeBase, GradeBaseType.GradeBaseNames())
        ShowCbo(cboOrderList, VouchType.VouchNames())
        ShowCbo(cboOrderDetail, VouchType.VouchNames())
    End Sub
    ''' <summary>
    ''' Adds a blank item first, so choosing the first entry means nothing is chosen; an empty
    ''' collection leaves only that blank item.
    ''' </summary>
    Private Sub ShowCbo(ByVal cbo As ComboBox, ByVal strs As Collections.ObjectModel.Collection(Of String))
        cbo.Items.Add("")
        For Each str As String In strs
            cbo.Items.Add(str)
        Next
    End Sub
    Private Sub frmSQL_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ShowCbo()
    End Sub
    ''' <summary>
    ''' True while the handler is blanking the other boxes; if blanking a box raises its own
    ''' SelectedIndexChanged, the nested call sees kp set and skips clearing again.
    ''' </summary>
    Private kp As Boolean
    Private Sub cbo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
      Handles cboOrderDetail.SelectedIndexChanged, cboOrderList.SelectedIndexChanged, cboGradeBase.SelectedIndexChanged,
       cboDefine.SelectedIndexChanged, cboBaseRecord.SelectedIndexChanged
        Dim cbo1 As ComboBox = sender
        If Not kp Then
            kp = True
            '选中其它，清空自身的内容
            cboText(cbo1, cboDefine)
            cboText(cbo1, cboBaseRecord)
            cboText(cbo1, cboGradeBase)
            cboText(cbo1, cboOrderList)
            cboText(cbo1, cboOrderDetail)
            kp = False
        End If
        ' Cleared on every call, so a blank selection, including a box just blanked by another,
        ' leaves txt1 empty.
        txt1.Text = ""
        Select Case cbo1.Text
            Case ""

            Case Else
                Select Case cbo1.Name
                    Case cboDefine.Name
                        ' Each branch turns the display name into an id with the matching constant
                        ' type, then passes that id to the builder for that box.
                        Dim id As String = DefineId.ToDefineId(cbo1.Text)
                        txt1.Text = DAL.Other.Define.Content.Create.getQueryString_byCN(id)
                    Case cboBaseRecord.Name
                        Dim id As String = BaseRecordType.getBaseRecordTypeId(cbo1.Text)
                        txt1.Text = DAL.Base.BaseRecord.BaseRecord.Create.getQueryString_byCN(id)
                    Case cboGradeBase.Name
                        Dim id As String = GradeBaseType.ToGradeBaseType(cbo1.Text)
                        txt1.Text = DAL.Base.GradeBase.GradeBase.Create.getQueryString_byCN(id)
                    Case cboOrderList.Name
                        Dim id As String = VouchType.getVouchTypeId(cbo1.Text)
                        txt1.Text = Orders.Create.getOrderListSQL(id)
                    Case cboOrderDetail.Name
                        Dim id As String = VouchType.getVouchTypeId(cbo1.Text)
                        txt1.Text = Orders.Create.getOrderDetailSQL(id)
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Blanks cbo2 unless it is the box that raised the event.
    ''' </summary>
    Private Sub cboText(ByVal cbo1 As ComboBox, ByVal cbo2 As ComboBox)
        If cbo1 IsNot cbo2 Then
            cbo2.Text = ""
        End If
    End Sub
End Class
End Namespace
