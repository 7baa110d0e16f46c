' Routes wage, ledger and report menu commands to child forms and opens each one as a maximized
' tab inside the main window. The menu id is split on "-" and its second segment picks the form.
' The wage and ledger routines keep one form per menu entry in procedure-level Static variables,
' so the same instance is shown again until it is closed. Settlement entries call Mend.Mend.a
' instead and open nothing. Report forms are built anew on every call.
Imports View.FromBaseData
Imports Common.Debug
Imports BLL
Imports DAL
Imports WageView
Imports Model.Constant.UserConstant
Namespace MainForm
    Partial Class ShowChildForm

#Region "显示工资管理子窗体"
        ''' <summary>
        ''' Maps a wage menu id to its cached form. Menu names that match no Case, and the
        ''' settlement entry, leave frm as Nothing, so no tab is created.
        ''' </summary>
        Private Shared Sub Show工资管理(ByVal MenuId As String, ByVal ParentForm As Form)
            Dim frm As Form
            ' Only the text after the first "-" is compared: "工资管理-工资表" gives "工资表". An id with no
            ' "-" makes index 1 out of range, and the exception is not caught here.
            Select Case MenuId.Split("-")(1)
                Case "工资项目"
                    ' A Static local is initialised on the first pass through this Case and then
                    ' keeps its value across calls. Reopening the menu therefore reuses the open
                    ' form instead of creating a duplicate tab.
                    Static frm_Wage As Form = Wage.CreateForm(0)
                    ' Closing a form disposes it but leaves the Static reference set. Without this
                    ' check the dead instance would be handed to CreateTabForm.
                    If frm_Wage.IsDisposed = True Then
                        frm_Wage = Wage.CreateForm(0)
                    End If
                    frm = frm_Wage
                Case "工资预设"
                    Static frm_Wage_preset As Form = Wage.CreateForm(1)
                    If frm_Wage_preset.IsDisposed = True Then
                        frm_Wage_preset = Wage.CreateForm(1)
                    End If
                    frm = frm_Wage_preset
                Case "计件工资"
                    Static frm_Wage_Piece As Form = Wage.CreateForm(2)
                    If frm_Wage_Piece.IsDisposed = True Then
                        frm_Wage_Piece = Wage.CreateForm(2)
                    End If
                    frm = frm_Wage_Piece
                Case "计时工资"
                    Static frm_Wage_Time As Form = Wage.CreateForm(3)
                    If frm_Wage_Time.IsDisposed = True Then
                        frm_Wage_Time = Wage.CreateForm(3)
                    End If
                    frm = frm_Wage_Time
                Case "工资表"
                    Static frm_Wage_Month As Form = Wage.CreateForm(4)
                    If frm_Wage_Month.IsDisposed = True Then
                        frm_Wage_Month = Wage.CreateForm(4)
                    End If
                    frm = frm_Wage_Month
                Case "结帐"
                    ' Passes the wage module id to Mend.Mend.a. frm is not assigned in this
                    ' branch, so the tab code below is skipped.
                    Mend.Mend.a(Model.Constant.ModuleId.A09_工资管理)
                Case "工资列表"
                    Static frm_WageAccountBook As Form = Wage.CreateAccountBook(0)
                    If frm_WageAccountBook.IsDisposed = True Then
                        frm_WageAccountBook = Wage.CreateAccountBook(0)
                    End If
                    frm = frm_WageAccountBook
                Case "计件工资明细表"
                    Static frm_PieceAccountBook As Form = Wage.CreateAccountBook(1)
                    If frm_PieceAccountBook.IsDisposed = True Then
                        frm_PieceAccountBook = Wage.CreateAccountBook(1)
                    End If
                    frm = frm_PieceAccountBook
                Case "计时工资明细表"
                    Static frm_TimeAccountBook As Form = Wage.CreateAccountBook(2)
                    If frm_TimeAccountBook.IsDisposed = True Then
                        frm_TimeAccountBook = Wage.CreateAccountBook(2)
                    End If
                    frm = frm_TimeAccountBook

            End Select
            ' Tag keeps the full menu id, including the part before "-", on the form. The form is
            ' maximized and restyled before CreateTabForm receives it.
            If frm IsNot Nothing Then
                frm.Tag = MenuId
                frm.WindowState = FormWindowState.Maximized
                ChangeFormStyle(frm)
                CreateTabForm(frm, ParentForm)
            End If
        End Sub
#End Region

#Region "显示帐务管理子窗体"
        ''' <summary>
        ''' Same lazy cache-and-recreate pattern as the wage routine, applied to ledger entries. An
        ''' unmatched name or "结帐" again leaves frm as Nothing.
        ''' </summary>
        Private Shared Sub Show帐务管理(ByVal MenuId As String, ByVal ParentForm As Form)
            Dim frm As Form
            Select Case MenuId.Split("-")(1)
                Case "科目期初余额"
                    Static frmKeMuQiChu As Form = KeMuReport.Report.CreateForm(KeMuReport.Forms.KeMuQiChu)
                    If frmKeMuQiChu.IsDisposed = True Then
                        frmKeMuQiChu = KeMuReport.Report.CreateForm(KeMuReport.Forms.KeMuQiChu)
                    End If
                    frm = frmKeMuQiChu
                Case "凭证"
                    ' The voucher form, voucher list and voucher detail report are built from the
                    ' same voucher type. Each is still cached in its own Static variable, so all
                    ' three can be open at once.
                    Static OrderVouchForm As Form = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A26_凭证)
                    If OrderVouchForm.IsDisposed = True Then
                        OrderVouchForm = OrderView.Orders.Create.CreateOrderForm(Model.Constant.VouchType.A26_凭证)
                    End If
                    frm = OrderVouchForm
                Case "生成凭证"
                    Static frmCreateVouch As Form = CreateAccVouch.CreateAccVouch.CreateFrom()
                    If frmCreateVouch.IsDisposed = True Then
                        frmCreateVouch = CreateAccVouch.CreateAccVouch.CreateFrom()
                    End If
                    frm = frmCreateVouch
                Case "结帐"
                    ' Same settlement call as in the wage routine, but with the ledger module id.
                    Mend.Mend.a(Model.Constant.ModuleId.A10_帐务管理)
                Case "凭证列表"
                    Static vouchlist As Form = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A26_凭证)
                    If vouchlist.IsDisposed = True Then
                        vouchlist = OrderView.Orders.Create.CreateOrderListForm(Model.Constant.VouchType.A26_凭证)
                    End If
                    frm = vouchlist
                Case "凭证明细表"
                    Static FormAccountBook_A16 As Form = OrderView.Orders.Create.CreateOrderDetailForm(Model.Constant.VouchType.A26_凭证)
                    If FormAccountBook_A16.IsDisposed = True Then
                        FormAccountBook_A16 = OrderView.Orders.Create.CreateOrderDetailForm(Model.Constant.VouchType.A26_凭证)
                    End If
                    frm = FormAccountBook_A16
                Case "科目总帐"
                    Static KeMuTotal As Form = KeMuReport.Report.CreateForm(KeMuReport.Forms.KeMuTotal)
                    If KeMuTotal.IsDisposed = True Then
                        KeMuTotal = KeMuReport.Report.CreateForm(KeMuReport.Forms.KeMuTotal)
                    End If
                    frm = KeMuTotal
                Case "科目明细帐"
                    Static KeMuDetail As Form = KeMuReport.Report.CreateForm(KeMuReport.Forms.KeMuDetail)
                    If KeMuDetail.IsDisposed = True Then
                        KeMuDetail = KeMuReport.Report.CreateForm(KeMuReport.Forms.KeMuDetail)
                    End If
                    frm = KeMuDetail
                Case "科目余额"
                    Static KeMuVolume As Form = KeMuReport.Report.CreateForm(KeMuReport.Forms.KeMuVolume)
                    If KeMuVolume.IsDisposed = True Then
                        KeMuVolume = KeMuReport.Report.CreateForm(KeMuReport.Forms.KeMuVolume)
                    End If
                    frm = KeMuVolume
            End Select
            ' Identical hand-off to the wage routine. Any new Case must assign frm for its form to
            ' appear.
            If frm IsNot Nothing Then
                frm.Tag = MenuId
                frm.WindowState = FormWindowState.Maximized
                ChangeFormStyle(frm)
                CreateTabForm(frm, ParentForm)
            End If
        End Sub
#End Region

#Region "显示帐表管理子窗体"
        ''' <summary>
        ''' Unlike the routines above, this one keeps no cache. Each call asks the report factory
        ''' for a fresh form from the menu text, so repeated clicks may open several tabs.
        ''' </summary>
        Private Shared Sub Show帐表管理(ByVal MenuId As String, ByVal ParentForm As Form)
            Try
                ' A malformed id with no "-" throws inside the Try, so the error reaches myMsg
                ' instead of escaping.
                Dim strFrmText As String = MenuId.Split("-")(1)

                Dim frm As Form
                ' A Nothing result from the factory is tolerated and simply opens nothing.
                frm = Report.Report.Create.CreateReportForm(strFrmText)
                If frm IsNot Nothing Then
                    ' The caption is set from the menu text, which the other two routines do not
                    ' do.
                    frm.Text = strFrmText
                    frm.Tag = MenuId
                    frm.WindowState = FormWindowState.Maximized
                    ChangeFormStyle(frm)
                    CreateTabForm(frm, ParentForm)
                End If
            Catch ex As Exception
                ' Every failure in this routine, whether from splitting, creating the form or
                ' opening the tab, is reduced to its message and passed to myMsg with the "提示"
                ' title.
                myMsg(ex.Message, "提示")
            End Try
        End Sub
#End Region

    End Class
End Namespace
