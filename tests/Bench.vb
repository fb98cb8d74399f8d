Imports System.Collections.Concurrent
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: one UI thread for every form, a timer there that answers each dialog the
''' program opens, and the power analyser stand-in run as its own process.
''' </summary>
Module Bench
    Public Const IDENTITY As String = "Example Instruments,PA-1000,SN10042,1.7.3"
    Public Const CODES As String = "1,2,3,50,51,64,37,74"
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private uiThread As Thread
    ''' <summary>The text of every message box closed so far.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>What is typed into an input box before OK is clicked.</summary>
    Public InputReply As String = ""

    ''' <summary>Runs body on the UI thread and waits for it.</summary>
    Public Sub OnUi(ByVal body As Action)
        SyncLock work
            If uiThread Is Nothing Then
                uiThread = New Thread(AddressOf RunUi) With {.IsBackground = True}
                uiThread.SetApartmentState(ApartmentState.STA)
                uiThread.Start()
            End If
        End SyncLock
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim
            work.Add(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             failure = ExceptionDispatchInfo.Capture(ex)
                         Finally
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    Private Sub RunUi()
        ' As under a debugger: a control touched from another thread throws.
        Control.CheckForIllegalCrossThreadCalls = True
        Dim answer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler answer.Tick, AddressOf AnswerDialogs
        answer.Start()
        For Each body In work.GetConsumingEnumerable()
            body()
        Next
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each dialog In Application.OpenForms.Cast(Of Form).ToArray
            Dim text = dialog.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                Messages.Add(CStr(text.GetValue(dialog)))
                dialog.Close()
            ElseIf dialog.GetType Is GetType(Form) Then
                dialog.Controls.OfType(Of TextBox).First.Text = InputReply
                dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
            End If
        Next
    End Sub

    ''' <summary>Pumps the UI thread's messages until done answers True.</summary>
    Public Sub Pump(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 10)
        Dim limit = DateTime.Now.AddSeconds(seconds)
        While Not done()
            If DateTime.Now > limit Then Throw New TimeoutException("Nothing came within " & seconds & " s")
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Shows a new default instance of frmMain, the one excelComm reads, so Load runs.</summary>
    Public Function ShowMain() As frmMain
        Dim old = Global.PrineNex.My.MyProject.Forms.m_frmMain
        If old IsNot Nothing Then
            old.ppaCom.Close()
            Global.PrineNex.My.MyProject.Forms.frmMain = Nothing
        End If
        Messages.Clear()
        ShowMain = Global.PrineNex.My.MyProject.Forms.frmMain
        ShowMain.Show()
        Application.DoEvents()
    End Function

    ''' <summary>Connects a new main form over LAN to the stand-in, as the unlocked button does.</summary>
    Public Function ConnectedMain() As frmMain
        Dim form = ShowMain()
        If Not form.ppaCom.IsLan Then form.InterfaceBtn.PerformClick()
        form.ipAddress.Text = "127.000.000.001"
        form.openPPAComms()
        Pump(Function() Messages.Contains("Successfully connected to PA-1000"))
        Return form
    End Function

    ''' <summary>Reads the nominal conditions and waits for the Test tab.</summary>
    Public Sub ReadNominal(ByVal form As frmMain)
        form.tc.SelectedIndex = 1
        form.btnNominal.PerformClick()
        Pump(Function() form.btnNominal.Enabled)
    End Sub

    ''' <summary>Raises one of frmMain's timer ticks and waits for the reading it asks for.</summary>
    Public Sub Tick(ByVal form As frmMain, ByVal handler As String)
        Dim logged = form.GestioneDati.NumeroRighe("TestResults")
        GetType(frmMain).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {Nothing, EventArgs.Empty})
        Pump(Function() form.GestioneDati.NumeroRighe("TestResults") > logged)
    End Sub

    ''' <summary>
    ''' Raises the instrument link's DataReceived on a thread of its own, as the serial port does
    ''' for a reply that never ends, and gives back what the handler threw.
    ''' </summary>
    Public Function ReplyNeverEnds(ByVal form As frmMain) As Exception
        Dim failure As Exception = Nothing
        Dim raiser As New Thread(Sub()
                                     Try
                                         GetType(frmMain).GetMethod("DataReceived", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, Nothing)
                                     Catch ex As TargetInvocationException
                                         failure = ex.InnerException
                                     End Try
                                 End Sub)
        raiser.Start()
        Pump(Function() Not raiser.IsAlive)
        Return failure
    End Function

    ''' <summary>A reading in the stand-in's columns: frequency, W, VA, Vrms, Arms, crest factor, 37, Vthd.</summary>
    Public Function Row(ByVal power As Double, Optional ByVal crest As Double = 1.414, Optional ByVal vthd As Double = 1.2) As String
        Return String.Format(CultureInfo.InvariantCulture, "50.01,{0},4.1,230.1,0.0178,{1},50,{2}", power, crest, vthd)
    End Function

    ''' <summary>The power analyser stand-in, answering from the given readings.</summary>
    Public Class Analyser
        Implements IDisposable
        Private ReadOnly process As Process
        Public ReadOnly Commands As New List(Of String)

        Public Sub New(ByVal ParamArray readings As String())
            Dim file = Path.GetTempFileName
            IO.File.WriteAllLines(file, {IDENTITY, CODES}.Concat(readings))
            Dim start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PowerAnalyser.exe") & """ """ & file & """")
            start.UseShellExecute = False
            start.RedirectStandardOutput = True
            process = Process.Start(start)
            Dim reader As New Thread(Sub()
                                         Dim line = process.StandardOutput.ReadLine()
                                         While line IsNot Nothing
                                             SyncLock Commands
                                                 Commands.Add(line)
                                             End SyncLock
                                             line = process.StandardOutput.ReadLine()
                                         End While
                                     End Sub)
            reader.IsBackground = True
            reader.Start()
            Dim limit = DateTime.Now.AddSeconds(10)
            While Received.Length = 0 AndAlso DateTime.Now < limit
                Thread.Sleep(20)
            End While
        End Sub

        Public Function Received() As String()
            SyncLock Commands
                Return Commands.ToArray
            End SyncLock
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            process.Kill()
            process.WaitForExit()
        End Sub
    End Class
End Module
