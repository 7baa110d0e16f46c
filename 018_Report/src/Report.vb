''' <summary>
''' Entry point to the report module. Create makes a Report after a one-time upgrade, and Design
''' shows the report editor as a modal dialog. AddNode_byReport grafts the report tree onto a
''' caller's node. CreateReportForm runs the report's stored query and passes the query and its
''' result to AccountBook.CreateAccountBookForm.
''' </summary>
Public Class Report
    Private Shared CheckTable As [Boolean]
    Public Shared Function Create() As Report
        ' The shared flag makes the upgrade run at most once per process, on the first call to
        ' Create.
        If CheckTable = False Then
            Dal.Upgrade.Create.UpgradeNew(Nothing)
            CheckTable = True
        End If
        Return New Report
    End Function

    Public Sub Design()
        Dim ofrmReport As New frmReport
        ofrmReport.ShowDialog()
        ofrmReport.Dispose()
    End Sub
    Public Sub AddNode_byReport(ByVal ParNode As TreeNode)
        Dim ReportInfoCollection = Bll.Report.Create.getReportInfoCollection
        Dim GradeInfoCollection As New Control.MyTreeView.GradeInfoCollection
        For Each mdl In ReportInfoCollection
            Dim GradeInfo = New Control.MyTreeView.GradeInfo
            GradeInfo.cCode = mdl.A01_cReportCode
            GradeInfo.cName = mdl.A02_cReportName
            GradeInfo.iGrade = mdl.A03_iGrade
            GradeInfoCollection.Add(GradeInfo)
        Next
        Dim ReportTV As New Control.MyTreeView
        ReportTV.FillGradeInfo(GradeInfoCollection, False)
        ' Moves the first root's child nodes under ParNode one at a time. After each move the For
        ' Each restarts, because the collection it walks has just changed. The loop exits once no
        ' children are left.
        While True
            For Each node As TreeNode In ReportTV.Nodes(0).Nodes
                node.Remove()
                ParNode.Nodes.Add(node)
                Continue While
            Next
            Exit While
        End While
    End Sub
    Public Function CreateReportForm(ByVal cReportName As String) As Form
        Dim mdl As Model.ReportInfo = Bll.Report.Create.getReportInfoCollection.byReportName(cReportName)
        ' Set before getReportSQL is called, because that method looks the report up again through
        ' this field.
        ReportName = cReportName
        ' When no report has that name, the function falls through and returns Nothing.
        If mdl IsNot Nothing Then
            Dim key As String = GetType(Report).ToString + "_" + mdl.A01_cReportCode
            Dim queryString As String = getReportSQL()
            Dim dt As DataTable = Common.DataBase.GetDt(queryString)
            Return AccountBook.AccountBook.CreateAccountBookForm(key, dt, queryString)
        Else

        End If
    End Function
    Private ReportName As String
    Private Function getReportSQL() As String
        Dim mdl As Model.ReportInfo = Bll.Report.Create.getReportInfoCollection.byReportName(ReportName)
        If mdl Is Nothing = False Then
            Return mdl.A05_cQueryString
        Else


        End If
    End Function

End Class
