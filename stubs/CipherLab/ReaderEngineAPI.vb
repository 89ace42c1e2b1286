' Stand-in for CipherLab's Reader SDK (ReaderEngineAPI) for Windows CE. After InitReader the reader
' engine is on: each barcode read (a line of standard input, or StandInScanInput.Submit) is kept and
' announced as on the device, by the window message registered as "WM_DECODEDATA" (coredll
' RegisterWindowMessage, stubs/native) with WParam 7, posted to every MessageWindow. GetDecodeData then
' hands back the kept barcode in place of the caller's buffer string and returns its length.
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsCE.Forms

Namespace Reader

    Public NotInheritable Class ReaderEngineAPI
        Private Const DecodeDataReady As Integer = 7
        Private Shared ReadOnly s_data As New Queue(Of String)
        Private Shared s_input As StandInScanInput
        Private Shared s_message As Integer

        <DllImport("coredll.dll", CharSet:=CharSet.Auto)>
        Private Shared Function RegisterWindowMessage(lpString As String) As UInteger
        End Function

        Private Sub New()
        End Sub

        ''' <summary>Turns the reader engine on; call on the UI thread.</summary>
        Public Shared Function InitReader() As Boolean
            If s_input Is Nothing Then
                s_message = CInt(RegisterWindowMessage("WM_DECODEDATA"))
                s_input = New StandInScanInput(AddressOf Read)
                s_input.Enabled = True
            End If
            Return True
        End Function

        ''' <summary>
        ''' Sets data to the oldest unread barcode alone (at most length characters), as the device
        ''' library does, and returns its length.
        ''' </summary>
        Public Shared Function GetDecodeData(ByRef data As String, length As Integer) As Integer
            Dim barcode As String
            SyncLock s_data
                If s_data.Count = 0 Then Return 0
                barcode = s_data.Dequeue()
            End SyncLock
            If barcode.Length > length Then barcode = barcode.Substring(0, length)
            data = barcode
            Return barcode.Length
        End Function

        Private Shared Sub Read(barcode As String)
            SyncLock s_data
                s_data.Enqueue(barcode)
            End SyncLock
            MessageWindow.PostToAll(s_message, New IntPtr(DecodeDataReady), IntPtr.Zero)
        End Sub
    End Class

End Namespace
