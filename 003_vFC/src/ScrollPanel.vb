''' <summary>
''' The quiz's question area; it scrolls when TestPanelResize turns AutoScroll on.
''' </summary>
Public Class ScrollPanel : Inherits Panel
End Class
