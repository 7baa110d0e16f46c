' An ordered, indexable list of StepTimeInfo records with no lookups.
Namespace WA.WageStepTime
Public Class StepTimeInfoCollection
    Inherits System.Collections.ObjectModel.Collection(Of StepTimeInfo)
End Class
End Namespace
