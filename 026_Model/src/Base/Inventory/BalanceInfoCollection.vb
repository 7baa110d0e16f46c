' Typed collection of BalanceInfo items, inheriting Collection(Of T) behaviour unchanged.
Namespace Base.Inventory
Public Class BalanceInfoCollection
    Inherits System.Collections.ObjectModel.Collection(Of BalanceInfo)
End Class
End Namespace
