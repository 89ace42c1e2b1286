' Listens on a hidden message window for a registered decode notification. When the notification's
' WParam is 7, it pulls the decoded text from the reader engine and raises OnDataCapture with that
' text.
Imports Microsoft.WindowsCE.Forms
Imports Reader

Public Class clsCypherScanner
    Inherits MessageWindow

    Private intDecodeData As UInt32
    Private strData As String = ""

    Public Sub New()

        ' Registering by name gives the same message number that any other code registering this
        ' string gets, so WndProc can match on it.
        intDecodeData = RegisterWindowMessage("WM_DECODEDATA")

    End Sub

    Protected Overrides Sub WndProc(ByRef strCapturedData As Message)

        Dim dwReturn As Integer

        If strCapturedData.Msg = intDecodeData Then

            Select Case strCapturedData.WParam.ToInt32
                Case 7

                    dwReturn = ReaderEngineAPI.GetDecodeData(strData, 50)
                    RaiseEvent OnDataCapture(strData)
                Case Else

            End Select

        End If
        ' Every message, matched or not, still reaches the base window procedure.
        MyBase.WndProc(strCapturedData)

    End Sub

    Public Event OnDataCapture(ByVal data As String)

    Private Declare Auto Function RegisterWindowMessage Lib "coredll.dll" (ByVal lpString As String) As UInt32

End Class
