''' <summary>
''' A plain empty form; clsMeter draws on it.
''' </summary>
Public Class Form2

End Class
