' Stand-in for Honeywell's HandHeldProducts.Embedded (Decoding and Hardware) SDK for Windows CE.
' A barcode read (a line of standard input, or StandInScanInput.Submit) raises DecodeEvent with
' SuccessfulRead on the UI thread that created the DecodeAssembly. ScanBarcode/CancelScanBarcode
' start and cancel a software-triggered read; a read that is cancelled before a barcode arrives
' reports Cancelled. Sound.Play beeps the console.
Namespace HandHeldProducts.Embedded.Decoding

    Public Class SymbologyConfigurator
        Public Enum Symbologies
            Code39AllVariants
        End Enum
    End Class

    Public Class DecodeAssembly
        Public Enum ResultCodes
            SuccessfulRead
            Cancelled
        End Enum

        Public Class DecodeEventArgs
            Inherits EventArgs
            Private ReadOnly m_code As ResultCodes
            Private ReadOnly m_message As String

            Public Sub New(code As ResultCodes, message As String)
                m_code = code
                m_message = message
            End Sub

            Public ReadOnly Property ResultCode As ResultCodes
                Get
                    Return m_code
                End Get
            End Property

            Public ReadOnly Property Message As String
                Get
                    Return m_message
                End Get
            End Property
        End Class

        Public Event DecodeEvent(sender As Object, e As DecodeEventArgs)

        Private ReadOnly m_input As StandInScanInput
        Private ReadOnly m_symbologies As New Dictionary(Of SymbologyConfigurator.Symbologies, Boolean)
        Private ReadOnly m_sound As New HandHeldProducts.Embedded.Hardware.Sound()
        Private m_reading As Boolean

        Public Sub New()
            m_input = New StandInScanInput(AddressOf Read)
            m_input.Enabled = True
        End Sub

        Public ReadOnly Property Sound As HandHeldProducts.Embedded.Hardware.Sound
            Get
                Return m_sound
            End Get
        End Property

        Public Sub EnableSymbology(symbology As SymbologyConfigurator.Symbologies, enable As Boolean)
            m_symbologies(symbology) = enable
        End Sub

        Public Sub ScanBarcode()
            m_reading = True
        End Sub

        Public Sub CancelScanBarcode()
            If Not m_reading Then Return
            m_reading = False
            RaiseEvent DecodeEvent(Me, New DecodeEventArgs(ResultCodes.Cancelled, ""))
        End Sub

        Private Sub Read(barcode As String)
            m_reading = False
            RaiseEvent DecodeEvent(Me, New DecodeEventArgs(ResultCodes.SuccessfulRead, barcode))
        End Sub
    End Class

End Namespace

Namespace HandHeldProducts.Embedded.Hardware

    Public Class Sound
        Public Enum SoundTypes
            Success
            Failure
        End Enum

        Public Sub Play(sound As SoundTypes)
            Console.Beep()
        End Sub
    End Class

End Namespace
