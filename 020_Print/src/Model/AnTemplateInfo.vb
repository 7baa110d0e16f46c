' Bundles one template's settings with its text-item, grid-column and line collections, all of
' which start as Nothing until assigned.
Namespace Model
    Class AnTemplateInfo
        Public Property TemplateInfo As TemplateInfo
        Public Property BiaoTouInfos As BiaoTouInfoCollection
        Public Property BiaoTiInfos As BiaoTiInfoCollection
        Public Property LineInfos As LineInfoCollection
    End Class
End Namespace
