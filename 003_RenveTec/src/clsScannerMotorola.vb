' Drives the first supported Symbol barcode device in hard-trigger mode and turns each successful
' read into a Scan event carrying the barcode text. The constructor configures the reader, enables
' it and starts a first read. OnScan re-arms the scanner after every result, so reading continues
' until Dispose cancels the pending read and releases the device.
Imports Symbol.Barcode2
Public Class clsScannerMotorola : Implements IDisposable

    WithEvents m_bSymbolScanner As Barcode2

    Private m_blnDisposed As Boolean

    Public Sub New()
        ' With no supported device, the field stays Nothing, no events fire, and Dispose skips
        ' cleanup.
        If Devices.SupportedDevices.Length > 0 Then
            Dim iProduct As Device = Devices.SupportedDevices(0)
            If Not iProduct Is Nothing Then
                Me.m_bSymbolScanner = New Barcode2(iProduct)
                Select Case Me.m_bSymbolScanner.Config.Reader.ReaderType
                    Case READER_TYPES.IMAGER
                        Me.m_bSymbolScanner.Config.Reader.ReaderSpecific.ImagerSpecific.AimType = AIM_TYPE.TRIGGER
                    Case READER_TYPES.LASER
                        Me.m_bSymbolScanner.Config.Reader.ReaderSpecific.LaserSpecific.AimType = AIM_TYPE.TRIGGER
                End Select
                Me.m_bSymbolScanner.Config.TriggerMode = TRIGGERMODES.HARD
                ' Set is called after the changes above so they are applied before Enable and
                ' Scan.
                Me.m_bSymbolScanner.Config.Reader.Set()
                Me.m_bSymbolScanner.Enable()
                Me.m_bSymbolScanner.Scan()
            End If
        End If
    End Sub

    Private Sub m_bSymbolScanner_OnScan(ByVal scancollection As ScanDataCollection) Handles m_bSymbolScanner.OnScan
        '****************************************************
        'this gets called when the symbol scanner is triggered
        '****************************************************
        Dim m_sdScanData As ScanData = scancollection.GetFirst
        ' Only the first item of the collection is examined, and failed reads raise nothing.
        If m_sdScanData.Result = Results.SUCCESS Then
            RaiseEvent Scan(Me, New ScannerEventArgs(m_sdScanData.Text))
        Else
            'do nothing. we havent scanned anything. keep trying
        End If
        ' Re-arming here, even after a failure, keeps the scanner waiting for the next trigger.
        Me.m_bSymbolScanner.Scan()
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.m_blnDisposed Then
            If disposing Then
                ' Errors from cancelling or disposing are swallowed, so this cleanup does not
                ' throw.
                Try
                    If Not m_bSymbolScanner Is Nothing Then
                        m_bSymbolScanner.ScanCancel() 'this is just precautionary
                        m_bSymbolScanner.Dispose()

                    End If
                Catch
                End Try

            End If
        End If
        ' The flag is set even when disposing is False, so any later call does nothing.
        Me.m_blnDisposed = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Class ScannerEventArgs
        Inherits EventArgs
        Private m_strBarcode As String
        Friend Sub New(ByVal strBarcode As String)
            Me.m_strBarcode = strBarcode
        End Sub
        Public ReadOnly Property Barcode() As String
            Get
                Return Me.m_strBarcode
            End Get
        End Property
    End Class

    Public Event Scan(ByVal sender As Object, ByVal e As ScannerEventArgs)

End Class
