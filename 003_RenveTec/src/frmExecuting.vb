''' <summary>
''' Wait window with ControlBox off, so the caller must close it.
''' </summary>
Public Class frmExecuting
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
