' Test support: program setup as Sub Main does it, a fresh local (SQL CE) database, UI pumping,
' answering message boxes and modal dialogs, and reading rows from the local DB and the servers.
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports RenveTec

' Tests share the program's module state (config, connection strings, the scanner): run them one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestSupport

    ''' <summary>Loads RenveTecConfig.xml next to the RenveTec assembly, as Sub Main does.</summary>
    Public Sub LoadProgramConfig()
        Using New DialogAnswerer()
            mdlRenveTec.GetConfigurationData()
        End Using
        ' Stand-in servers started on other ports (RENVETEC_SQL_PORT, RENVETEC_WS_PORT, as stubs/start-servers.sh takes them).
        Dim sqlPort As String = Environment.GetEnvironmentVariable("RENVETEC_SQL_PORT")
        Dim wsPort As String = Environment.GetEnvironmentVariable("RENVETEC_WS_PORT")
        If sqlPort IsNot Nothing Then
            mdlRenveTec.strConnectionStringSQL_IXRORIO = mdlRenveTec.strConnectionStringSQL_IXRORIO.Replace(",14330", "," & sqlPort)
            mdlRenveTec.strConnectionStringSQL_SMS = mdlRenveTec.strConnectionStringSQL_SMS.Replace(",14330", "," & sqlPort)
        End If
        If wsPort IsNot Nothing Then mdlRenveTec.strIXRORIOWebServicesURL = mdlRenveTec.strIXRORIOWebServicesURL.Replace(":8916", ":" & wsPort)
    End Sub

    ''' <summary>Loads the config, then points the local database at a new temp file and creates it with CreateDatabase.</summary>
    Public Function UseFreshLocalDb() As String
        LoadProgramConfig()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "renvetec-tests", Guid.NewGuid().ToString("N"), "IXRORIO.sdf")
        mdlRenveTec.strSQLCEDatabase = path
        mdlRenveTec.strConnectionStringCE = "data source=" & path
        Using New DialogAnswerer()
            mdlRenveTec.CreateDatabase()
        End Using
        Return path
    End Function

    ''' <summary>Rows of a query on the local database; parameters are @p0, @p1, ...</summary>
    Public Function LocalRows(sql As String, ParamArray values() As Object) As DataTable
        Using cn As New SqlCeConnection(mdlRenveTec.strConnectionStringCE), cmd As New SqlCeCommand(sql, cn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Dim dt As New DataTable()
            cn.Open()
            Using a As New SqlCeDataAdapter(cmd)
                a.Fill(dt)
            End Using
            Return dt
        End Using
    End Function

    ''' <summary>Runs a statement on the local database; parameters are @p0, @p1, ...</summary>
    Public Sub LocalExec(sql As String, ParamArray values() As Object)
        Using cn As New SqlCeConnection(mdlRenveTec.strConnectionStringCE), cmd As New SqlCeCommand(sql, cn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
            Next
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Rows of a query on a stand-in SQL Server catalog (IXRORIO or SMS) on 127.0.0.1,14330.</summary>
    Public Function ServerRows(catalog As String, sql As String, ParamArray values() As Object) As DataTable
        Dim cs As String = If(catalog.ToUpperInvariant() = "SMS", mdlRenveTec.strConnectionStringSQL_SMS, mdlRenveTec.strConnectionStringSQL_IXRORIO)
        Using cn As New SqlConnection(cs), cmd As New SqlCommand(sql, cn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Dim dt As New DataTable()
            cn.Open()
            Using a As New SqlDataAdapter(cmd)
                a.Fill(dt)
            End Using
            Return dt
        End Using
    End Function

    ''' <summary>Runs a statement on a stand-in SQL Server catalog (IXRORIO or SMS); parameters are @p0, @p1, ...</summary>
    Public Sub ServerExec(catalog As String, sql As String, ParamArray values() As Object)
        ServerRows(catalog, sql, values)
    End Sub

    ''' <summary>Pumps the UI thread's messages for about ms milliseconds.</summary>
    Public Sub Pump(Optional ms As Integer = 50)
        Dim until As DateTime = DateTime.UtcNow.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While DateTime.UtcNow < until
    End Sub

    ''' <summary>Pumps until condition holds (True) or the timeout passes (False).</summary>
    Public Function PumpUntil(condition As Func(Of Boolean), Optional timeoutMs As Integer = 5000) As Boolean
        Dim until As DateTime = DateTime.UtcNow.AddMilliseconds(timeoutMs)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(5)
        Loop While DateTime.UtcNow < until
        Return condition()
    End Function

    ''' <summary>Shows a form modelessly (running its Load) and pumps until it is visible.</summary>
    Public Function ShowForm(Of T As Form)(f As T) As T
        f.Show()
        PumpUntil(Function() f.Visible)
        Pump()
        Return f
    End Function

    ''' <summary>Clicks a button as the user would, then pumps.</summary>
    Public Sub Click(b As Button)
        b.PerformClick()
        Pump()
    End Sub

    ''' <summary>Closes and disposes a form shown by ShowForm.</summary>
    Public Sub CloseForm(f As Form)
        If f Is Nothing OrElse f.IsDisposed Then Return
        f.Close()
        f.Dispose()
        Pump()
    End Sub

    ''' <summary>
    ''' Forgets the program's per-process scanner (ScannerDevice.Instance) and stops the stand-in
    ''' scanners already made, so the next screen builds one of the current strScannerType.
    ''' </summary>
    Public Sub ResetScanner()
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static
        GetType(ScannerDevice).GetField("m_sbScanner", flags).SetValue(Nothing, Nothing)
        Dim live = CType(GetType(StandInScanInput).GetField("s_live", flags).GetValue(Nothing), List(Of StandInScanInput))
        For Each s As StandInScanInput In live.ToArray()
            s.Enabled = False
        Next
        CType(GetType(StandInScanInput).GetField("s_waiting", flags).GetValue(Nothing), List(Of String)).Clear()
        GetType(Reader.ReaderEngineAPI).GetField("s_input", flags).SetValue(Nothing, Nothing)
    End Sub
End Module

''' <summary>
''' While alive (create it on the UI thread, Using ... End Using), answers each modal form that
''' opens: a message box (MessageBox.Show or MsgBox) or one of the program's dialogs. Answers are
''' taken in order; each is a DialogResult (a message box's button, or a dialog's result) or an
''' Action(Of Form) that fills the dialog and clicks its OK. With no answer left, a message box gets
''' its first button and a dialog gets Cancel; Texts records what each modal form said.
''' </summary>
Public NotInheritable Class DialogAnswerer
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly m_answers As New Queue(Of Object)
    Private ReadOnly m_done As New HashSet(Of Form)
    Private ReadOnly m_timer As New Timer()

    Public Sub New(ParamArray answers() As Object)
        For Each a As Object In answers
            m_answers.Enqueue(a)
        Next
        m_timer.Interval = 50
        AddHandler m_timer.Tick, AddressOf Tick
        m_timer.Start()
    End Sub

    ''' <summary>The message box texts and dialog titles seen, joined by " | ".</summary>
    Public Overrides Function ToString() As String
        Return String.Join(" | ", Texts)
    End Function

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Not f.Modal OrElse Not f.Visible OrElse m_done.Contains(f) Then Continue For
            m_done.Add(f)
            Dim answer As Object = If(m_answers.Count > 0, m_answers.Dequeue(), Nothing)
            Dim boxText As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If boxText IsNot Nothing Then
                Texts.Add(CStr(boxText.GetValue(f)))
                If answer Is Nothing Then
                    Dim buttons = CType(f.GetType().GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Button())
                    buttons(0).PerformClick()
                Else
                    f.DialogResult = CType(answer, DialogResult)
                End If
            Else
                Texts.Add(f.Text)
                If TypeOf answer Is Action(Of Form) Then
                    CType(answer, Action(Of Form))(f)
                Else
                    f.DialogResult = If(answer Is Nothing, DialogResult.Cancel, CType(answer, DialogResult))
                End If
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Stop()
        m_timer.Dispose()
    End Sub
End Class
