' An ordered, indexable list of Info items with Collection behavior unchanged.
Option Strict On

Friend Class InfoCollection
    Inherits System.Collections.ObjectModel.Collection(Of OperateRecord.Info)

End Class
