' Stand-in for Datalogic's datalogic.pdc scanner SDK (Windows CE). init starts the scanner with
' decoding on; each barcode read (a line of standard input, or StandInScanInput.Submit) is kept in
' BarcodeDataAsText and reported to the listener as SCAN_REQ_EVENT on the UI thread that created the
' scanner. scanDisable/scanEnable stop and restart decoding. DLScannerSetup keeps the settings.
Namespace datalogic.pdc

    Public Enum DLScannerEvent
        SCAN_REQ_EVENT
    End Enum

    Public Enum BCD_Parameters
        BCD_PARAM_EAN_13
    End Enum

    Public Delegate Sub DLScannerListener(scannerEvent As DLScannerEvent, sender As DLScanner)

    Public Class DLScanner
        Private ReadOnly m_input As StandInScanInput
        Private m_data As String = ""

        Public Sub New()
            m_input = New StandInScanInput(AddressOf Read)
        End Sub

        Public Property Listeners As DLScannerListener

        Public ReadOnly Property BarcodeDataAsText As String
            Get
                Return m_data
            End Get
        End Property

        Public Sub init()
            m_input.Enabled = True
        End Sub

        Public Sub scanEnable()
            m_input.Enabled = True
        End Sub

        Public Sub scanDisable()
            m_input.Enabled = False
        End Sub

        Private Sub Read(barcode As String)
            m_data = barcode
            If Listeners IsNot Nothing Then Listeners.Invoke(DLScannerEvent.SCAN_REQ_EVENT, Me)
        End Sub
    End Class

    Public Class DLScannerSetup
        Private Shared ReadOnly s_params As New Dictionary(Of BCD_Parameters, Integer)

        Public Sub setDefault()
            SyncLock s_params
                s_params.Clear()
            End SyncLock
        End Sub

        Public Sub setParameter(param As BCD_Parameters, value As Integer)
            SyncLock s_params
                s_params(param) = value
            End SyncLock
        End Sub
    End Class

End Namespace
