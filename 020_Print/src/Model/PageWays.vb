Namespace Model
    ''' <summary>
    ''' 纸张方向, as stored in TemplateInfo.A05_iPageWay.
    ''' </summary>
    Public Enum PageWays
        Port = 0
        Land = 1
    End Enum
End Namespace
