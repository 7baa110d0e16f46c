' Public entry point that callers obtain through Create and then use to open the template chooser,
' apply a saved template to a form, or list the templates for an order. Create runs Dal.Upgrade's
' UpgradeNew once per process before handing out an instance. The three instance methods catch
' exceptions and show the message through Common.Debug.myMsg instead of throwing.
Imports System.Windows.Forms
Public Class OrderTemplate
    ''' <summary>
    ''' Set only after UpgradeNew returns, so a failing upgrade throws out of Create and is tried
    ''' again on the next call.
    ''' </summary>
    Private Shared CheckTable As Boolean
    Private Sub New()
    End Sub
    Public Shared Function Create() As OrderTemplate
        If Not CheckTable Then
            Dal.Upgrade.Create().UpgradeNew(Nothing)
            CheckTable = True
        End If
        Return New OrderTemplate
    End Function
    Public Sub DesignTemplate(ByVal cOrderId As String, ByVal ParentObject As System.Windows.Forms.Control)
        Try
            Dim f As New frmChooseTemplate
            f.cOrderId = cOrderId
            f.ParentObject = ParentObject
            f.ShowDialog()
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Applies a saved template to ParentObject. Errors are passed to Common.Debug.myMsg, and controls
    ''' handled before the failure keep their new values.
    ''' </summary>
    Public Sub ShowTemplate(ByVal TemplateId As Integer, ByVal ParentObject As System.Windows.Forms.Control)
        Try
            Dim t As Model.AnTemplateInfo = Bll.OrderTemplate.Create().getAnTemplateInfo(TemplateId)
            Dim Tou As Model.BiaoTouInfo
            ' Every control from Share.BiaoTous is hidden first, so a control with no entry in the
            ' template stays hidden. Matched controls get the saved template id, caption, bounds,
            ' tab order and visibility, while their own name and A01_Id stay unchanged.
            For Each b As Model.BiaoTouInfo In Share.BiaoTous(ParentObject)
                b.A10_bShow = False
                Tou = t.BiaoTouInfos.byControlId(b.A03_cControlId)
                If Tou IsNot Nothing Then
                    b.A02_TemplateId = Tou.A02_TemplateId
                    b.A04_cCaption = Tou.A04_cCaption
                    b.A05_iLeft = Tou.A05_iLeft
                    b.A06_iTop = Tou.A06_iTop
                    b.A07_iWidth = Tou.A07_iWidth
                    b.A08_iHeight = Tou.A08_iHeight
                    b.A09_iTabIndex = Tou.A09_iTabIndex
                    b.A10_bShow = Tou.A10_bShow
                End If
            Next
            Dim d As Control.MyDataGridView = Share.DataGrid(ParentObject)
            If Not d Is Nothing Then
                Dim Biao As Model.BiaoTiInfo
                ' Columns follow the same rule, matched by column Name, and unmatched columns stay
                ' hidden. Setting DisplayIndex shifts other columns' display indexes, so the final
                ' order also depends on the order the columns are visited in.
                For Each col As DataGridViewColumn In d.Columns
                    col.Visible = False
                    Biao = t.BiaoTiInfos.byColumnId(col.Name)
                    If Biao IsNot Nothing Then
                        col.HeaderText = Biao.A04_cHeader
                        col.Width = Biao.A05_iWidth
                        col.DisplayIndex = Biao.A06_iDisplayIndex
                        col.Visible = Biao.A07_bShow
                    End If
                Next
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    Public Function getTemplateInfoCollection(ByVal cOrderId As String) As Model.TemplateInfoCollection
        Try
            ' On any error the message is shown and Nothing is returned, so callers must check for
            ' Nothing.
            Return Dal.Template.Create().Query(cOrderId, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
        Return Nothing
    End Function
End Class
