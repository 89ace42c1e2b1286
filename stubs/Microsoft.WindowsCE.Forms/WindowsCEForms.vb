' Stand-in for Microsoft.WindowsCE.Forms of the .NET Compact Framework (not on the desktop or Mono).
' MessageWindow receives window messages on the thread that created it; device stand-ins post to it
' with MessageWindow.PostMessage, as the device's own PostMessage does, and native ones with coredll's
' PostMessage (stubs/native). A native scanner stand-in takes its barcodes (StandInScanInput) through
' its result-target window, with the registered message "StandInScanInput": WParam turns the input on
' or off, LParam is the native function each barcode is handed to. InputPanel is the soft keyboard,
' which a desktop does not have: Enabled is kept and shows nothing.
Imports System.Runtime.InteropServices

Namespace Microsoft.WindowsCE.Forms

    Public Structure Message
        Public HWnd As IntPtr
        Public Msg As Integer
        Public WParam As IntPtr
        Public LParam As IntPtr
        Public Result As IntPtr

        Public Shared Function Create(hWnd As IntPtr, msg As Integer, wparam As IntPtr, lparam As IntPtr) As Message
            Dim m As New Message
            m.HWnd = hWnd : m.Msg = msg : m.WParam = wparam : m.LParam = lparam
            Return m
        End Function
    End Structure

    Public Class MessageWindow
        Implements IDisposable

        Private Delegate Function PostMessageCallback(hwnd As IntPtr, msg As Integer, wparam As IntPtr, lparam As IntPtr) As Boolean
        Private Delegate Sub NativeScan(<MarshalAs(UnmanagedType.LPStr)> barcode As String)

        Private Shared ReadOnly s_windows As New Dictionary(Of IntPtr, MessageWindow)
        Private Shared s_next As Integer = &H1000
        Private Shared ReadOnly s_postFromNative As PostMessageCallback = Function(h, msg, w, l) PostMessage(Message.Create(h, msg, w, l))
        Private Shared ReadOnly s_scanInputMessage As Integer
        Private ReadOnly m_hwnd As IntPtr
        Private ReadOnly m_marshal As Control
        Private m_scanInput As StandInScanInput

        <DllImport("coredll.dll")>
        Private Shared Sub StandInSetPostMessage(post As PostMessageCallback)
        End Sub

        <DllImport("coredll.dll")>
        Private Shared Function RegisterWindowMessage(name As String) As Integer
        End Function

        Shared Sub New()
            StandInSetPostMessage(s_postFromNative)
            s_scanInputMessage = RegisterWindowMessage("StandInScanInput")
        End Sub

        Public Sub New()
            m_marshal = New Control()
            m_marshal.CreateControl()
            Dim h As IntPtr = m_marshal.Handle
            SyncLock s_windows
                s_next += 1
                m_hwnd = New IntPtr(s_next)
                s_windows(m_hwnd) = Me
            End SyncLock
        End Sub

        Public ReadOnly Property Hwnd As IntPtr
            Get
                Return m_hwnd
            End Get
        End Property

        Protected Overridable Sub WndProc(ByRef m As Message)
        End Sub

        ''' <summary>Queues the message to its window; WndProc runs on the window's thread.</summary>
        Public Shared Function PostMessage(m As Message) As Boolean
            Dim w As MessageWindow = Nothing
            SyncLock s_windows
                If Not s_windows.TryGetValue(m.HWnd, w) Then Return False
            End SyncLock
            w.m_marshal.BeginInvoke(New Action(Sub()
                                                   Dim copy As Message = m
                                                   If copy.Msg = s_scanInputMessage Then w.TakeScanInput(copy) Else w.WndProc(copy)
                                               End Sub))
            Return True
        End Function

        Private Sub TakeScanInput(m As Message)
            If m_scanInput Is Nothing Then
                Dim scan = CType(Marshal.GetDelegateForFunctionPointer(m.LParam, GetType(NativeScan)), NativeScan)
                m_scanInput = New StandInScanInput(Sub(barcode) scan(barcode))
            End If
            m_scanInput.Enabled = m.WParam <> IntPtr.Zero
        End Sub

        ''' <summary>Posts to every open window; used by device stand-ins that broadcast a registered message.</summary>
        Public Shared Function PostToAll(msg As Integer, wparam As IntPtr, lparam As IntPtr) As Integer
            Dim hwnds As List(Of IntPtr)
            SyncLock s_windows
                hwnds = New List(Of IntPtr)(s_windows.Keys)
            End SyncLock
            For Each h In hwnds
                PostMessage(Message.Create(h, msg, wparam, lparam))
            Next
            Return hwnds.Count
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            SyncLock s_windows
                s_windows.Remove(m_hwnd)
            End SyncLock
            m_marshal.Dispose()
        End Sub
    End Class

    Public Class InputPanel
        Inherits Component

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property Enabled As Boolean
    End Class

End Namespace
