''' <summary>
''' The splash of Module1.ConnectToServer while a database server is located and checked.
''' </summary>
Public Class Form4

End Class
