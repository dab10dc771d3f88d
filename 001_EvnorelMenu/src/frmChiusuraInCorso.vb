''' <summary>
''' The class holds no code of its own: no members or handlers.
''' </summary>
Public Class frmChiusuraInCorso

End Class
