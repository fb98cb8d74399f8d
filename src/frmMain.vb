' Declares part of the main window: the controls held as fields, the test constants, and the state
' that the form's routines share across timer ticks and instrument replies. Field initializers
' create the instrument link, two timers and the data helpers when the form is built, before the
' constructor calls InitializeComponent to create and wire the controls. Dispose then releases the
' designer's component container before the base form.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Deployment
Imports System.Deployment.Application
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain

    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose, and only if the designer
            ' created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets Handles clauses bind to their events, and assigning a
    ''' new control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents txtCountMins As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTestMins As System.Windows.Forms.Label
    Friend WithEvents txtTestSecs As System.Windows.Forms.Label
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtTestFreq As System.Windows.Forms.TextBox
    Friend WithEvents txtTestFreqDuty As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents cboPort As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents txtTestNo As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents btnSaveDefault As System.Windows.Forms.Button
    Friend WithEvents btnStopCount As System.Windows.Forms.Button
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents txtInterval As System.Windows.Forms.TextBox
    Friend WithEvents InterfaceBtn As System.Windows.Forms.Button
    Friend WithEvents ipAddress As System.Windows.Forms.MaskedTextBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnLimitedDurationModes As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnCyclicModes As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnNonCyclicVaryingPowerModes As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnNonCyclicModes As System.Windows.Forms.RadioButton
    Friend WithEvents txtPowerGradient As System.Windows.Forms.TextBox
    Friend WithEvents txtPredictedWPH As System.Windows.Forms.Label
    Friend WithEvents txtMaxAvgPower As System.Windows.Forms.TextBox
    Friend WithEvents txtMinAvgPower As System.Windows.Forms.TextBox
    Friend WithEvents txtAvgResult As System.Windows.Forms.TextBox
    Friend WithEvents lblTestCount As System.Windows.Forms.Label
    Friend WithEvents txtTestCount As System.Windows.Forms.TextBox
    Friend WithEvents lblMidPoint As System.Windows.Forms.Label
    Friend WithEvents txtMidPoint As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTestPhase As System.Windows.Forms.Label
    Friend WithEvents cboTestPhase As System.Windows.Forms.ComboBox
    Friend WithEvents expectedFrequencyTxb As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents expectedVoltageTxb As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label

    ''' <summary>
    ''' CInt narrows the Long argument to Int32, so a value such as 3,000,000,000 raises
    ''' OverflowException. The wait blocks the calling thread, so on the UI thread the form neither
    ''' repaints nor ticks its timers while it sleeps.
    ''' </summary>
    Private Sub Sleep(ByVal dwMilliseconds As Long)
        Thread.Sleep(CInt(dwMilliseconds))
    End Sub

    Dim currentDomain As AppDomain = AppDomain.CurrentDomain
    ''' <summary>
    ''' Being a constant, any test of this value is fixed when the code is compiled.
    ''' </summary>
    Const _UNLOCKED_ As Boolean = False

    ''' <summary>
    ''' The instrument object is created with the form, so its events can be handled from the first
    ''' moment the form exists.
    ''' </summary>
    Public WithEvents ppaCom As New ppacom
#Region "Class-level Variables"

    'Variables for Cyclic modes - DUT mode measure types - PPA 7512 accepts single range.
    Public Const MODE_NONCYCLIC As Integer = 0
    ''' <summary>
    ''' The four modes take distinct values 0 to 3, so measureMode holds exactly one of them at a
    ''' time.
    ''' </summary>
    Public Const MODE_VARYINGPOWER As Integer = 1
    Public Const MODE_CYCLIC As Integer = 2
    Public Const MODE_LIMITED As Integer = 3

    'Variable for (PPA 7512) DATA command passed parameter based on DOM.
    Public Const DATA_FREQ As Integer = 1
    ''' <summary>
    ''' These codes start at 1, so no data type is assigned the value 0.
    ''' </summary>
    Public Const DATA_POWER As Integer = 2
    Public Const DATA_VA As Integer = 3
    Public Const DATA_VRMS As Integer = 4
    Public Const DATA_ARMS As Integer = 5
    Public Const DATA_CRESTFACTOR As Integer = 6
    Public Const DATA_DUTYCYCLE As Integer = 7
    ''' <summary>
    ''' These three values are the states of CyclicTestStatus, which starts at CYCLIC_NOTEST.
    ''' </summary>
    Public Const CYCLIC_NOTEST As Integer = 0
    Public Const CYCLIC_ONETEST As Integer = 1
    Public Const CYCLIC_TWOTEST As Integer = 2


    'Modulus prime numbers.
    Private Const PRIME1 As Integer = 37
    Private Const PRIME2 As Integer = 19

    Private validTest As Boolean = False
    Private timePassedInHours As Double = 0
    Private lastPower As Double = 0

    ''' <summary>
    ''' With no initializer this field starts at 0, as do the other numeric fields without one.
    ''' </summary>
    Private typeReceived As Integer
    ''' <summary>
    ''' Hands an instrument reply to the routine that handles it, on the UI thread.
    ''' </summary>
    Delegate Sub StringSubPointer(ByVal buffer As String)
    ''' <summary>
    ''' Set when calcTest has asked again after a short reply, so a second one stops the test.
    ''' </summary>
    Private askedAgain As Boolean

    ''' <summary>
    ''' Until it is set, the value is 0, which the side comment marks as serial.
    ''' </summary>
    Private Interf As Integer                   ' Serial = 0, TCPIP = 1

    ''' <summary>
    ''' The bounds default to 0.0 and 2.0 until they are changed.
    ''' </summary>
    Private vthdLower As Double = 0.0
    Private vthdUpper As Double = 2.0
    Private tempVthd As Double

    ''' <summary>
    ''' Forms timers raise Tick on the UI thread, so their handlers can update controls directly.
    ''' Both are created stopped and run only once started.
    ''' </summary>
    Private WithEvents testTimer As New System.Windows.Forms.Timer
    Private WithEvents countTimer As New System.Windows.Forms.Timer
    Public measureMode As Integer
    Dim powerMin As Double
    Dim powerMax As Double
    Dim crestMin As Double
    Dim CrestMax As Double
    ''' <summary>
    ''' The allowed crest band defaults to 1.34 through 1.49 and is kept apart from crestMin and
    ''' CrestMax.
    ''' </summary>
    Private crestMinAllowed As Double = 1.34
    Private crestMaxAllowed As Double = 1.49

    Private numTest As Integer
    Private avgPower As Double
    Private runSecs As Integer
    Private runMins As Integer
    Private countSecs As Integer
    Private countMins As Integer
    Public intervalSecs As Integer

    Private testPhase As Integer
    Private accPower As Double
    Private countDown As Boolean
    Private powerFail As Boolean
    Private crestFail As Boolean
    Private Unlocked As Boolean
    Private nominal As Boolean
    Private accSecs As Integer

    ''' <summary>
    ''' GestioneDati and PreviousData are two distinct DataManagement instances, so changing one
    ''' does not change the other.
    ''' </summary>
    Private SeparatoriNumeri As New InternationalManagement
    Public GestioneDati As New DataManagement
    Public PreviousData As New DataManagement
    Private CyclicTestStatus As Integer = CYCLIC_NOTEST

    ''' <summary>
    ''' This field starts False.
    ''' </summary>
    Public alreadyFocused As Boolean

#End Region

    ''' <summary>
    ''' The field initializers above have already run, so ppaCom and both timers exist when the
    ''' controls are created.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
