' Groups a template record with its two collections for saving.
Namespace Model
Class AnTemplateInfo
    Public Property TemplateInfo As TemplateInfo
    Public Property BiaoTouInfos As BiaoTouInfoCollection
    Public Property BiaoTiInfos As BiaoTiInfoCollection
End Class
End Namespace
