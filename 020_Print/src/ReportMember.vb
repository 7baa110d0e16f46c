''' <summary>
''' Holds the report id and the header and body tables as shared state; ExistBiaoTou and ExistBiaoTi
''' report whether each table is set.
''' </summary>
Friend Class ReportMember
    Public Shared Property cReportId() As String
    Public Shared Property dtBiaoTou() As DataTable
    Public Shared Property dtBiaoTi() As DataTable
   
    Public Shared Function ExistBiaoTou() As Boolean
        Return (Not dtBiaoTou Is Nothing)
    End Function
    Public Shared Function ExistBiaoTi() As Boolean
        Return (Not dtBiaoTi Is Nothing)
    End Function
End Class
