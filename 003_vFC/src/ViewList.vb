''' <summary>
''' The list of the views (questions, statistics, full statistics, profiles).
''' </summary>
Public Class ViewList : Inherits ListView
End Class
