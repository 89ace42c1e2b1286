''' <summary>
''' Declares a class that holds no fields, properties or methods of its own.
''' </summary>
Public Class frmPointMobileScanner

End Class
