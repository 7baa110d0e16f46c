' Keeps ReportInfo models in a collection and looks them up by code, by name or by code prefix.
' Every comparison uses trimmed lowercase text, so surrounding spaces and letter case do not
' matter.
Namespace Model
Class ReportInfoCollection
    Inherits ObjectModel.Collection(Of ReportInfo)
    Public ReadOnly Property [byReportCode](ByVal cReportCode As String) As ReportInfo
        Get
            For Each mdl As ReportInfo In Me
                If Trim(mdl.A01_cReportCode).ToLower = Trim(cReportCode).ToLower Then
                    Return mdl
                End If
            Next
            ' Only the first match is returned; Nothing means no report has that code.
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property [byReportName](ByVal cReportName As String) As ReportInfo
        Get
            For Each mdl As ReportInfo In Me
                If Trim(mdl.A02_cReportName).ToLower = Trim(cReportName).ToLower Then
                    Return mdl
                End If
            Next
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property [byParentCode](ByVal cParentCode As String) As ReportInfoCollection
        Get
            Dim Clu As New ReportInfoCollection
            For Each mdl As ReportInfo In Me
                ' Like with a trailing * matches the parent itself and every deeper code, so "01"
                ' picks up "01", "0101" and "010203". An empty parent code matches every entry.
                If Trim(mdl.A01_cReportCode).ToLower Like Trim(cParentCode).ToLower + "*" Then
                    Clu.Add(mdl)
                End If
            Next
            Return Clu
        End Get
    End Property
End Class
End Namespace
