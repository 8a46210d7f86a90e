Namespace _2
''' <summary>
''' Dialog whose textDate, textTime and btnOk the creation-time tests fill in and press.
''' </summary>
Public Class DateTimeDialog

End Class
End Namespace
