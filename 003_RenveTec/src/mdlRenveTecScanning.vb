' Turns a handheld's barcode hardware into one ScanData event that forms can subscribe to.
' ScannerBase keeps a stack of forms, watches the Print key on the top one only, and passes
' trigger presses to the OnScanDown and OnScanUp hooks. Each vendor subclass drives its own SDK
' and hands decoded text to OnScanData, which raises ScanData only while the scanner is enabled.
' ScannerDevice picks one vendor class from the configured scanner type, keeps it in a shared
' field so every form uses the same instance, and relays its events. A form creates a
' ScannerDevice when it opens and disposes it when it closes, in reverse order of creation, so the
' form stack stays in step.
Option Strict On

Imports datalogic.pdc
Imports HandHeldProducts.Embedded.Decoding
Imports Intermec.DataCollection
Imports Reader
Imports DecodeApi.net
Imports Symbol.Barcode2
Imports Microsoft.WindowsCE.Forms
Imports System.Runtime.InteropServices

#Region "Scanner Interface"

#Region "Scanners"

#Region "ScannerBase"
''' <summary>
''' Base for the vendor scanners: subclasses call OnScanData with decoded text and may override the
''' protected hooks, while the trigger-key wiring and the enabled gate live here.
''' </summary>
Public MustInherit Class ScannerBase
    'Events
    Public Event ScanData(ByVal sender As Object, ByVal e As ScanDataEventArgs)

    'Member variables
    Private m_sFormStack As New Stack(Of Form)
    ''' <summary>
    ''' True between a Print key-down and its key-up, so a held key that repeats KeyDown starts only
    ''' one scan and a stray KeyUp does nothing.
    ''' </summary>
    Private m_blnInScan As Boolean
    ''' <summary>
    ''' Starts False, so OnScanData drops every barcode until Enabled is set to True.
    ''' </summary>
    Private m_blnEnabled As Boolean

    'Properties
    Public Property Enabled() As Boolean
        Get
            Return m_blnEnabled
        End Get
        Set(ByVal value As Boolean)
            ' Assigning the current value again returns early, so EnableScanner and DisableScanner
            ' run only on a real change.
            If m_blnEnabled = value Then
                Exit Property
            End If
            m_blnEnabled = value
            If value Then
                EnableScanner()
                Exit Property
            End If
            DisableScanner()
        End Set
    End Property
    'Public Methods
    Public Sub PushForm(ByVal fForm As Form)
        ' Only the top form stays hooked: the previous top loses its handlers and key preview
        ' before the new form is pushed, so one key press never reaches Form_KeyDown twice.
        If m_sFormStack.Count > 0 Then
            Dim fOldForm As Form = m_sFormStack.Peek()
            RemoveHandler fOldForm.KeyDown, AddressOf Form_KeyDown
            RemoveHandler fOldForm.KeyUp, AddressOf Form_KeyUp
            fOldForm.KeyPreview = False
        End If

        m_sFormStack.Push(fForm)

        AddHandler fForm.KeyDown, AddressOf Form_KeyDown
        AddHandler fForm.KeyUp, AddressOf Form_KeyUp
        ' KeyPreview lets the form see the trigger key before the focused control handles it.
        fForm.KeyPreview = True
    End Sub
    ''' <summary>
    ''' Removes the top form whichever caller asks, then rehooks the form now on top; on an empty
    ''' stack it does nothing.
    ''' </summary>
    Public Sub PopForm()
        If m_sFormStack.Count > 0 Then
            Dim fOldForm As Form = m_sFormStack.Pop()
            RemoveHandler fOldForm.KeyDown, AddressOf Form_KeyDown
            RemoveHandler fOldForm.KeyUp, AddressOf Form_KeyUp
            fOldForm.KeyPreview = False
        End If
        If m_sFormStack.Count > 0 Then
            Dim fNewForm As Form = m_sFormStack.Peek()
            AddHandler fNewForm.KeyDown, AddressOf Form_KeyDown
            AddHandler fNewForm.KeyUp, AddressOf Form_KeyUp
            fNewForm.KeyPreview = True
        End If
    End Sub
    'Protected Methods
    Protected Sub OnScanData(ByVal strBarcode As String)
        ' Barcodes arriving while disabled are not buffered; they are lost.
        If Not m_blnEnabled Then
            Exit Sub
        End If
        RaiseEvent ScanData(Me, New ScanDataEventArgs(strBarcode))
    End Sub
    'Private Methods
    Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' The Print key acts as the scan trigger; every other key is ignored.
        If e.KeyCode <> Keys.Print Then
            Exit Sub
        End If
        If m_blnInScan Then
            Exit Sub
        End If
        m_blnInScan = True
        OnScanDown()
    End Sub
    Private Sub Form_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode <> Keys.Print Then
            Exit Sub
        End If
        ' A key-up with no matching key-down, for example when the form was pushed while the key
        ' was held, is ignored.
        If Not m_blnInScan Then
            Exit Sub
        End If
        m_blnInScan = False
        OnScanUp()
    End Sub
    'Protected Virtual Methods
    Protected Overridable Sub OnScanDown()

    End Sub

    ''' <summary>
    ''' These hooks are empty here and only ScannerHoneywell overrides them, so for the other
    ''' vendors a Print key press starts nothing from this class.
    ''' </summary>
    Protected Overridable Sub OnScanUp()

    End Sub

    ''' <summary>
    ''' No scanner class in this file overrides EnableScanner or DisableScanner, so for them Enabled
    ''' only opens or closes the gate in OnScanData.
    ''' </summary>
    Protected Overridable Sub EnableScanner()

    End Sub

    Protected Overridable Sub DisableScanner()

    End Sub

#Region "ScanDataEventArgs"
    ''' <summary>
    ''' Read-only carrier for one decoded barcode string, passed unchanged from the scanner through
    ''' ScannerDevice to the form.
    ''' </summary>
    Public Class ScanDataEventArgs

        'Member variables
        Private m_strBarcode As String

        'Properties
        Public ReadOnly Property Barcode() As String
            Get
                Return m_strBarcode
            End Get
        End Property

        'Construtor
        Public Sub New(ByVal strBarcode As String)
            m_strBarcode = strBarcode
        End Sub

    End Class 'ScanDataEventArgs
#End Region

End Class 'ScannerBase
#End Region

#Region "ScannerDatalogic"
Public Class ScannerDatalogic
    Inherits ScannerBase

    ' Datacollection Properties
    Private m_dssScannerSetup As DLScannerSetup
    Private m_dsScanner As New DLScanner()

    'Construction
    Public Sub New()
        ' The application doesn't know if src files are present or not
        ' If the files are missing a delay must be added.
        m_dssScannerSetup = New DLScannerSetup()
        m_dsScanner = New DLScanner()
        ' Defaults are applied first; then only EAN-13 is changed on top of them.
        m_dssScannerSetup.setDefault()
        ' Enables EAN 13 symbology
        m_dssScannerSetup.setParameter(datalogic.pdc.BCD_Parameters.BCD_PARAM_EAN_13, 1)
        ' Setup the listener
        m_dsScanner.Listeners = New datalogic.pdc.DLScannerListener(AddressOf Scanner_Event)
        ' Initializes the scanner
        m_dsScanner.init()
    End Sub
    ''' <summary>
    ''' Runs for every Datalogic scanner event; only SCAN_REQ_EVENT yields a barcode, but Finally
    ''' calls scanEnable after any event, and exceptions from the read or from ScanData subscribers
    ''' are swallowed, so decoding is re-armed each time.
    ''' </summary>
    Private Sub Scanner_Event(ByVal scannerEvent As datalogic.pdc.DLScannerEvent, ByVal sender As datalogic.pdc.DLScanner)
        '====================================================================================
        ' The user wants to readers the scanned barcode
        ' handles the SCAN_REQ_EVENT
        '====================================================================================
        Try

            ' Decoding stays off while ScanData subscribers run and is turned back on in Finally.
            If scannerEvent = DLScannerEvent.SCAN_REQ_EVENT Then
                ' Disables Decode
                m_dsScanner.scanDisable()

                ' NUL characters are removed before the text is raised, as in the other vendor
                ' classes; "123" followed by two NULs becomes "123".
                OnScanData(sender.BarcodeDataAsText.Replace(Chr(0), ""))

            End If

        Catch ex As Exception

        Finally
            ' Read barcode (scanner spec) -> SCAN_REQ_EVENT
            m_dsScanner.scanEnable()
        End Try

    End Sub 'Scanner_Event()
End Class 'ScannerDatalogic
#End Region

#Region "ScannerCipherLab"
Public Class ScannerCipherLab
    Inherits ScannerBase

    'Nested Classes
#Region "CipherLabMessageWindow"
    ''' <summary>
    ''' Hidden window that receives the reader engine's registered message and turns it into an
    ''' OnDataCapture event.
    ''' </summary>
    Private Class CipherLabMessageWindow
        Inherits MessageWindow

        ' Member variables.
        Private intDecodeData As UInteger

        ' Events.
        Public Event OnDataCapture(ByVal data As String) 'Method Signature.

        <DllImport("coredll.dll", CharSet:=CharSet.Auto)> _
        Private Shared Function RegisterWindowMessage(ByVal lpString As String) As UInteger
        End Function

        ''' <summary>
        ''' RegisterWindowMessage returns the same id for the same name system-wide, so this id
        ''' matches the one used by the sender of the message.
        ''' </summary>
        Sub New()
            ' Needed to request the Window messages.
            intDecodeData = RegisterWindowMessage("WM_DECODEDATA")
        End Sub

        ' This routine provides screening capability for messages to be operated in
        ' this window. This is fired constantly without user intervention.
        ' Note: Default process set can be accessed in the base class.
        Protected Overrides Sub WndProc(ByRef strCapturedData As Microsoft.WindowsCE.Forms.Message)
            ' Declarations.
            Dim lngCode As Integer
            ' The buffer holds 60 characters. NUL characters are stripped from its contents
            ' after GetDecodeData before they are raised.
            Dim strData As String = New String(Chr(0), 60)

            ' Process some custom messages only.
            If strCapturedData.Msg = intDecodeData Then

                ' Get the c++ long value.
                Dim i As IntPtr = strCapturedData.WParam
                Dim intType As Integer = i.ToInt32()

                ' Process key data according to specific object type defined in imager.
                Select Case intType

                    ' Only a WParam of 7 causes a read; other values pass straight to the base
                    ' handler.
                    Case 7
                        lngCode = Reader.ReaderEngineAPI.GetDecodeData(strData, strData.Length)
                        RaiseEvent OnDataCapture(strData.Replace(Chr(0), ""))
                End Select

            End If

            ' Call the base class default message processing.
            MyBase.WndProc(strCapturedData)

        End Sub

    End Class 'CipherLabMessageWindow
#End Region
    ''' <summary>
    ''' Field initializers run before the constructor body, so the message window and its message id
    ''' exist before InitReader starts the engine.
    ''' </summary>
    Private WithEvents m_clmwReceiver As New CipherLabMessageWindow()


    Sub New()
        ' Initializes the Reader engine.
        Reader.ReaderEngineAPI.InitReader()
    End Sub

    'Private Method
    Private Sub m_clmwReceiver_OnDataCapture(ByVal data As String) Handles m_clmwReceiver.OnDataCapture
        ' CipherLab data goes through the same enabled gate as every other vendor.
        OnScanData(data)
    End Sub
End Class 'ScannerCiplerLab
#End Region

#Region "ScannerHoneywell"
Public Class ScannerHoneywell
    Inherits ScannerBase

    'Member Variables
    Private WithEvents m_daDecodeAssembly As New DecodeAssembly

    'Construtor
    Public Sub New()
        m_daDecodeAssembly.EnableSymbology(SymbologyConfigurator.Symbologies.Code39AllVariants, True)
    End Sub

    'Private Methods
    Private Sub m_daDecodeAssembly_DecodeEvent(ByVal sender As Object, ByVal e As DecodeAssembly.DecodeEventArgs) Handles m_daDecodeAssembly.DecodeEvent
        ' Every decode result sounds a beep, failure for any result code other than SuccessfulRead
        ' and success otherwise; only successful text is raised, and exceptions are swallowed.
        Try
            If e.ResultCode <> DecodeAssembly.ResultCodes.SuccessfulRead Then
                m_daDecodeAssembly.Sound.Play(HandHeldProducts.Embedded.Hardware.Sound.SoundTypes.Failure)
            Else
                m_daDecodeAssembly.Sound.Play(HandHeldProducts.Embedded.Hardware.Sound.SoundTypes.Success)

                OnScanData(e.Message.Replace(Chr(0), ""))
            End If
        Catch ex As Exception

        End Try
    End Sub

    'Protected Override Methods
    Protected Overrides Sub OnScanDown()
        ' Holding the Print key starts an SDK scan and releasing it cancels one, so the read
        ' window lasts as long as the key press.
        m_daDecodeAssembly.ScanBarcode()
    End Sub

    Protected Overrides Sub OnScanUp()
        m_daDecodeAssembly.CancelScanBarcode()
    End Sub

End Class 'ScannerHoneywell
#End Region

#Region "ScannerIntermec"
Public Class ScannerIntermec
    Inherits ScannerBase

    'Member variables
    Private WithEvents m_brScanner As BarcodeReader

    'Construtor
    Public Sub New()
        m_brScanner = New BarcodeReader("AllScanners")
        m_brScanner.ThreadedRead(True)
        m_brScanner.symbology.Code39.Enable = True
        m_brScanner.symbology.Code128.Enable = True
        m_brScanner.symbology.Interleaved2Of5.Enable = True
        m_brScanner.symbology.Code39.Enable = True
    End Sub

    'Private Methods
    Private Sub m_brScanner_BarcodeRead(ByVal sender As Object, ByVal bre As BarcodeReadEventArgs) Handles m_brScanner.BarcodeRead
        ' Empty buffers are skipped; non-empty text has NULs removed before it is raised, and
        ' exceptions are swallowed.
        Try
            ' for the INTERMEC 60 Series Scanner (SF51GA) 
            If bre.strDataBuffer <> "" Then
                OnScanData(bre.strDataBuffer.Replace(Chr(0), ""))
            End If
        Catch ex As Exception

        End Try
    End Sub 'm_brScanner_BarcodeRead
End Class 'ScannerIntermec
#End Region

#Region "ScannerPointMobile"
Public Class ScannerPointMobile
    Inherits ScannerBase

    Private WithEvents m_daScanner As New CDecodeApi()

    'Construtor
    Public Sub New()
        m_daScanner.aDecodeSetDecodeEnable(1)
        m_daScanner.aDecodeSetTriggerMode(0)
    End Sub

    ''' <summary>
    ''' Null or empty data is ignored; the length, type and error arguments are not used.
    ''' </summary>
    Private Sub m_daScanner_OnScanned(ByVal data As String, ByVal nLen As UInteger, ByVal barType As UInteger, ByVal err As Integer) Handles m_daScanner.OnScanned
        Try
            If Not String.IsNullOrEmpty(data) Then
                ' Decoding is paused while subscribers run; the inner Finally turns it back on
                ' even if a subscriber throws, and the outer Catch then swallows the exception.
                m_daScanner.aDecodeSetDecodeEnable(0)
                'For FD-43 - Dockmate SMC, function aDecodeGetBarcodeData() will return data with invisible emty data
                'Solution: remove 'Chr(0)' characters from the scanned data
                Try
                    OnScanData(data.Replace(Chr(0), ""))
                Finally
                    m_daScanner.aDecodeSetDecodeEnable(1)
                End Try
            End If
        Catch ex As Exception

        End Try

    End Sub
End Class 'ScannerPointMobile
#End Region

#Region "ScannerMotorola"
Public Class ScannerMotorola
    Inherits ScannerBase

    ' Member variables
    Private WithEvents m_bSymbolScanner As Barcode2

    ' Construtor
    Public Sub New()

        ' Only the first supported device is used; with none, m_bSymbolScanner stays Nothing and
        ' no scans are ever raised.
        Dim workingDevice As Device
        If (Devices.SupportedDevices.Length > 0) Then

            'Get first device available from Devices Collection
            workingDevice = Devices.SupportedDevices(0)
            If (Not (workingDevice) Is Nothing) Then
                'Instanciate New Barcode2 Pointing to workingDevice
                m_bSymbolScanner = New Barcode2(workingDevice)
                ' Get reader based on the type of reader; Laser or Imager
                Select Case (m_bSymbolScanner.Config.Reader.ReaderType)
                    ' Aim type is set on the reader-specific block that matches the hardware;
                    ' other reader types keep their defaults.
                    Case READER_TYPES.READER_TYPE_IMAGER
                        m_bSymbolScanner.Config.Reader.ReaderSpecific.ImagerSpecific.AimType = Symbol.Barcode2.AIM_TYPE.AIM_TYPE_TRIGGER
                        Exit Select
                    Case READER_TYPES.READER_TYPE_LASER
                        m_bSymbolScanner.Config.Reader.ReaderSpecific.LaserSpecific.AimType = Symbol.Barcode2.AIM_TYPE.AIM_TYPE_TRIGGER
                        Exit Select
                    Case Else
                End Select

                m_bSymbolScanner.Config.TriggerMode = TRIGGERMODES.HARD
                m_bSymbolScanner.Config.Reader.Set()

                m_bSymbolScanner.Enable()
                ' Scan arms a single pending read; OnScan arms the next one after each result.
                m_bSymbolScanner.Scan()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the first item of the collection is examined; unsuccessful results raise nothing, yet
    ''' Scan is called again in every case so the next trigger press can read.
    ''' </summary>
    Private Sub m_bSymbolScanner_OnScan(ByVal scancollection As ScanDataCollection) Handles m_bSymbolScanner.OnScan
        Dim objScanData As Symbol.Barcode2.ScanData

        objScanData = scancollection.GetFirst
        If (objScanData.Result = Results.SUCCESS) Then
            OnScanData(objScanData.Text)
        End If
        m_bSymbolScanner.Scan()
    End Sub
End Class 'ScannerMotorola
#End Region

#End Region

#Region "Public"
#Region "Class"
''' <summary>
''' Per-form handle on the shared scanner: each instance pushes its form and subscribes to ScanData,
''' and Dispose undoes both. Because every instance subscribes to the same scanner, every undisposed
''' ScannerDevice raises ScanData for each barcode, not only the one for the top form.
''' </summary>
Public Class ScannerDevice
    Implements IDisposable

    'Events
    Public Event ScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs)

    'Member variables
    Private Shared m_sbScanner As ScannerBase
    Private m_blnEnabled As Boolean
    Private m_blnDisposed As Boolean

    'Properties
    Private Shared ReadOnly Property Instance() As ScannerBase
        Get
            ' The scanner is built once and cached in a shared field; later calls ignore the
            ' configuration, including the disable flag.
            If m_sbScanner IsNot Nothing Then
                Return m_sbScanner
            End If
            ' The comparison ignores case, so "true" and "True" both disable; nothing is cached
            ' here, so every access checks the flag again.
            If (strDisableScanner.ToUpper = "TRUE") Then
                Return Nothing
            End If
            ' An unknown type leaves the field Nothing, so each later access repeats this choice
            ' and every caller sees no scanner.
            Select Case strScannerType.ToUpper
                Case "DATALOGIC"
                    m_sbScanner = New ScannerDatalogic()
                    Exit Select
                Case "CIPHERLAB"
                    m_sbScanner = New ScannerCipherLab()
                    Exit Select
                Case "HONEYWELL"
                    m_sbScanner = New ScannerHoneywell()
                    Exit Select
                Case "INTERMEC"
                    m_sbScanner = New ScannerIntermec()
                    Exit Select
                Case "POINTMOBILE"
                    m_sbScanner = New ScannerPointMobile()
                    Exit Select
                Case "MOTOROLA"
                    m_sbScanner = New ScannerMotorola()
                    Exit Select
                Case Else

            End Select
            Return m_sbScanner
        End Get
    End Property

    'Properties
    Public Property Enabled() As Boolean
        Get
            ' Enabled reads and writes the shared scanner, so setting it through one form's device
            ' affects every device; with no scanner it reads False and writes are ignored.
            If Instance Is Nothing Then
                Return False
            End If
            Return Instance.Enabled
        End Get
        Set(ByVal value As Boolean)
            If Instance Is Nothing Then
                Exit Property
            End If
            Instance.Enabled = value
        End Set
    End Property
    'Construtor
    Public Sub New(ByVal fForm As Form)
        ' With no scanner, the form is neither pushed nor subscribed, and Dispose likewise skips
        ' the pop.
        If Instance IsNot Nothing Then
            Instance.PushForm(fForm)
            AddHandler Instance.ScanData, AddressOf HandleScanData
        End If
        m_blnEnabled = True
    End Sub
    'Private Methods
    Private Sub HandleScanData(ByVal sender As Object, ByVal e As ScannerBase.ScanDataEventArgs)
        RaiseEvent ScanData(Me, e)
    End Sub
    'Protected Methods
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not m_blnDisposed Then
            ' PopForm removes the current top form, not necessarily this instance's form, so
            ' devices must be disposed in reverse order of creation.
            If disposing AndAlso (Instance IsNot Nothing) Then
                RemoveHandler Instance.ScanData, AddressOf HandleScanData
                Instance.PopForm()
            End If
            ' Set once the first call has run, so any later Dispose call neither unhooks nor pops
            ' again.
            m_blnDisposed = True
        End If
    End Sub

#Region " IDisposable Support "

    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class 'ScannerDevice

#End Region

#End Region

#End Region
