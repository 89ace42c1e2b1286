' Stand-in for Intermec's Intermec.DataCollection SDK for Windows CE. While ThreadedRead(True) is on,
' each barcode read (a line of standard input, or StandInScanInput.Submit) raises BarcodeRead with
' the text in strDataBuffer, on the UI thread that created the BarcodeReader. The symbology switches
' are kept.
Namespace Intermec.DataCollection

    Public Class BarcodeReadEventArgs
        Inherits EventArgs
        Public ReadOnly strDataBuffer As String

        Public Sub New(data As String)
            strDataBuffer = data
        End Sub
    End Class

    Public Class SymbologySwitch
        Public Property Enable As Boolean
    End Class

    Public Class BarcodeReaderSymbology
        Public ReadOnly Property Code39 As New SymbologySwitch
        Public ReadOnly Property Code128 As New SymbologySwitch
        Public ReadOnly Property Interleaved2Of5 As New SymbologySwitch
    End Class

    Public Class BarcodeReader
        Public Event BarcodeRead(sender As Object, bre As BarcodeReadEventArgs)

        Private ReadOnly m_input As StandInScanInput

        Public Sub New(device As String)
            m_input = New StandInScanInput(AddressOf Read)
        End Sub

        Public ReadOnly Property Symbology As New BarcodeReaderSymbology

        Public Sub ThreadedRead(continuous As Boolean)
            m_input.Enabled = continuous
        End Sub

        Private Sub Read(barcode As String)
            RaiseEvent BarcodeRead(Me, New BarcodeReadEventArgs(barcode))
        End Sub
    End Class

End Namespace
