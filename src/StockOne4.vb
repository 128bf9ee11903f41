''' <summary>
''' An empty class body; one test expects two open windows of this name.
''' </summary>
Public Class StockOne4

End Class
