''' <summary>
''' Form class with no fields, properties or event handlers of its own.
''' </summary>
Public Class frmStatus

End Class
