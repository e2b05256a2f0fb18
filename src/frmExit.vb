''' <summary>
''' A form class that defines no members or handlers of its own.
''' </summary>
Public Class frmExit

End Class
