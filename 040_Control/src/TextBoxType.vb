''' <summary>
''' What a MyTextBox holds: plain text, a date (typed or picked from a calendar), a reference
''' picked through the zoom button (the chooser answers ZoomClick and fills Text and Value), or
''' text without Chinese characters (quantities, free items).
''' </summary>
Public Enum TextBoxType
    TypeNormal = 0
    TypeTime = 1
    TypeZoom = 2
    ForbidChinese = 3
End Enum
