' Stand-in for the scan engine's optics, shared by the scanner SDK stand-ins (Datalogic, Honeywell,
' Intermec, Motorola, CipherLab): each line of standard input is one barcode held in front of the
' scanner, and Submit scans one from code (tests). Barcodes wait, in order, until a scanner is
' enabled; each is then read once, by the most recently enabled one, on the screens' (UI) thread
' that created its StandInScanInput.
Public NotInheritable Class StandInScanInput

    Private Shared ReadOnly s_live As New List(Of StandInScanInput)
    Private Shared ReadOnly s_waiting As New List(Of String)
    Private Shared s_inFlight As Boolean
    Private Shared s_reader As Threading.Thread

    Private ReadOnly m_ui As Control
    Private ReadOnly m_deliver As Action(Of String)
    Private m_enabled As Boolean

    ''' <summary>Call on the UI thread; deliver then runs there for each barcode read while Enabled.</summary>
    Public Sub New(deliver As Action(Of String))
        m_deliver = deliver
        m_ui = New Control()
        m_ui.CreateControl()
        Dim h As IntPtr = m_ui.Handle
        SyncLock s_live
            If s_reader Is Nothing Then
                s_reader = New Threading.Thread(AddressOf ReadLines)
                s_reader.IsBackground = True
                s_reader.Start()
            End If
        End SyncLock
    End Sub

    Public Property Enabled As Boolean
        Get
            Return m_enabled
        End Get
        Set(value As Boolean)
            SyncLock s_live
                m_enabled = value
                s_live.Remove(Me)
                If value Then s_live.Add(Me)
            End SyncLock
            Pump()
        End Set
    End Property

    ''' <summary>Holds one barcode in front of the scanner; it is read as soon as a scanner is enabled.</summary>
    Public Shared Sub Submit(barcode As String)
        If String.IsNullOrEmpty(barcode) Then Return
        SyncLock s_live
            s_waiting.Add(barcode)
        End SyncLock
        Pump()
    End Sub

    Private Shared Sub Pump()
        SyncLock s_live
            If s_inFlight OrElse s_waiting.Count = 0 OrElse s_live.Count = 0 Then Return
            s_inFlight = True
            Dim barcode As String = s_waiting(0)
            s_waiting.RemoveAt(0)
            Dim target As StandInScanInput = s_live(s_live.Count - 1)
            target.m_ui.BeginInvoke(New Action(Of String)(AddressOf target.Deliver), barcode)
        End SyncLock
    End Sub

    Private Sub Deliver(barcode As String)
        Dim take As Boolean
        SyncLock s_live
            s_inFlight = False
            take = m_enabled
            If Not take Then s_waiting.Insert(0, barcode)
        End SyncLock
        Try
            If take Then m_deliver(barcode)
        Finally
            Pump()
        End Try
    End Sub

    Private Shared Sub ReadLines()
        Do
            Dim line As String
            Try
                line = Console.In.ReadLine()
            Catch ex As Exception
                Return
            End Try
            If line Is Nothing Then Return
            Submit(line.Trim())
        Loop
    End Sub
End Class
