' Ordered list of DesktopInfo records that carries saved icon layouts.
Namespace Model
Class DesktopInfoCollection
    Inherits ObjectModel.Collection(Of DesktopInfo)
End Class
End Namespace
