' An ordered list of CurrentStockInfo items with no lookups of its own.
Namespace ST
Public Class CurrentStockInfoCollection
    Inherits ObjectModel.Collection(Of CurrentStockInfo)
End Class
End Namespace
