' Stand-in for Motorola/Symbol's Symbol.Barcode2 SDK (EMDK for .NET, Windows CE). Devices lists one
' imager. After Enable, each Scan() submits one pending read; the next barcode read (a line of
' standard input, or StandInScanInput.Submit) completes it and raises OnScan with a SUCCESS ScanData,
' on the UI thread that created the Barcode2. Barcodes arriving with no read pending are not taken.
' The Config settings are kept.
Namespace Symbol.Barcode2

    Public Enum READER_TYPES
        READER_TYPE_IMAGER
        READER_TYPE_LASER
    End Enum

    Public Enum AIM_TYPE
        AIM_TYPE_TRIGGER
    End Enum

    Public Enum TRIGGERMODES
        HARD
    End Enum

    Public Enum Results
        SUCCESS
    End Enum

    Public Class Device
        Friend Sub New()
        End Sub
    End Class

    Public NotInheritable Class Devices
        Public Shared ReadOnly Property SupportedDevices As Device() = {New Device()}
    End Class

    Public Class ScanData
        Private ReadOnly m_text As String

        Friend Sub New(text As String)
            m_text = text
        End Sub

        Public ReadOnly Property Result As Results
            Get
                Return Results.SUCCESS
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                Return m_text
            End Get
        End Property
    End Class

    Public Class ScanDataCollection
        Private ReadOnly m_items As List(Of ScanData)

        Friend Sub New(items As List(Of ScanData))
            m_items = items
        End Sub

        Public ReadOnly Property GetFirst As ScanData
            Get
                Return m_items(0)
            End Get
        End Property
    End Class

    Public Class ImagerSpecificConfig
        Public Property AimType As AIM_TYPE
    End Class

    Public Class LaserSpecificConfig
        Public Property AimType As AIM_TYPE
    End Class

    Public Class ReaderSpecificConfig
        Public ReadOnly Property ImagerSpecific As New ImagerSpecificConfig
        Public ReadOnly Property LaserSpecific As New LaserSpecificConfig
    End Class

    Public Class ReaderConfig
        Public ReadOnly Property ReaderType As READER_TYPES = READER_TYPES.READER_TYPE_IMAGER
        Public ReadOnly Property ReaderSpecific As New ReaderSpecificConfig
        ''' <summary>Writes the reader settings to the engine; the stand-in has no aimer, so they stay as set.</summary>
        Public Sub [Set]()
        End Sub
    End Class

    Public Class Barcode2Config
        Public ReadOnly Property Reader As New ReaderConfig
        Public Property TriggerMode As TRIGGERMODES
    End Class

    Public Class Barcode2
        Public Event OnScan(scancollection As ScanDataCollection)

        Private ReadOnly m_input As StandInScanInput
        Private m_enabled As Boolean

        Public Sub New(device As Device)
            m_input = New StandInScanInput(AddressOf Read)
        End Sub

        Public ReadOnly Property Config As New Barcode2Config

        Public Sub Enable()
            m_enabled = True
        End Sub

        ''' <summary>Submits one read; it completes with the next barcode.</summary>
        Public Sub Scan()
            If m_enabled Then m_input.Enabled = True
        End Sub

        Private Sub Read(barcode As String)
            m_input.Enabled = False
            RaiseEvent OnScan(New ScanDataCollection(New List(Of ScanData) From {New ScanData(barcode)}))
        End Sub
    End Class

End Namespace
