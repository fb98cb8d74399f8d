' Gathers Win32 user32 entry points and constants for window placement, messages and scroll bars.
' It also holds sets of string constants used as names for media, result views, audio channels,
' FFT window shapes and display formats, plus an event argument type that carries chart format
' settings. The native members are shared and called directly. Scroll calls pair a bar selector
' (SB_HORZ, SB_VERT, SB_CTL, SB_BOTH) with a SCROLLINFO whose fMask, built from SIF_ flags, says
' which fields are read or written. The string classes hold only constants, so callers compare
' against them instead of repeating literals.
Imports System
Imports System.Runtime.InteropServices


Namespace NativeClass

Friend Class NativeMethods

    ''' <summary>
    ''' Equals WM_USER (&amp;H400) plus one, the start of the range Windows leaves for private
    ''' window messages.
    ''' </summary>
    Public Const wm_userchanged As Integer = &H401

    ''' <summary>
    ''' Field order matches the Win32 RECT (left, top, right, bottom), which marshaling relies on;
    ''' right and bottom are edges, not width and height.
    ''' </summary>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ' controls
    <DllImport("user32.dll")> Public Shared Function GetWindowLong(ByVal hwnd As IntPtr, ByVal index As Integer) As Integer
    End Function
    ''' <summary>
    ''' ExactSpelling makes the runtime bind to the name SetWindowPos as written, without searching
    ''' for A or W suffixed variants.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, ExactSpelling:=True)> Public Shared Function SetWindowPos(ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As UInteger) As Integer
    End Function
    ''' <summary>
    ''' This declaration takes the window handle and parameters as 32-bit integers, so handles and
    ''' values must fit in Int32 when passed.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)> Public Shared Function SendMessage(ByVal hWnd As Integer, ByVal Msg As Int32, ByVal wPar As Int32, ByVal lPar As Int32) As Int32
    End Function
    ''' <summary>
    ''' bshow is marshaled as a four-byte Win32 BOOL; wbar takes one of the SB_ bar constants,
    ''' including SB_BOTH.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="ShowScrollBar")> Public Shared Function ShowScrollBar(ByVal hwnd As IntPtr, ByVal wbar As Integer, ByVal bshow As Boolean) As Integer
    End Function
    ''' <summary>
    ''' Fills the SCROLLINFO passed by reference; cbSize must hold the structure size and fMask the
    ''' wanted SIF_ flags before the call.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="GetScrollInfo")> Public Shared Function GetScrollInfo(ByVal hwnd As IntPtr, ByVal nBar As Integer, ByRef lpsi As SCROLLINFO) As Boolean
    End Function
    ''' <summary>
    ''' fRedraw True asks Windows to repaint the bar after the new range, page or position is
    ''' applied.
    ''' </summary>
    Public Declare Function SetScrollInfo Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal fnBar As Integer, ByRef lpcScrollInfo As SCROLLINFO, ByVal fRedraw As Boolean) As IntPtr
    ''' <summary>
    ''' Overload of GetScrollInfo taking the info pointer as an Integer; Visual Basic picks this one
    ''' or the SCROLLINFO one by the argument type.
    ''' </summary>
    Public Declare Function GetScrollInfo Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer, ByVal lpsi As Integer) As Integer
    ''' <summary>
    ''' wsbflags selects the bar with an SB_ bar constant; warrows chooses which arrows are enabled
    ''' or disabled.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="EnableScrollBar")> Public Shared Function EnableScrollBar(ByVal hwnd As IntPtr, ByVal wsbflags As Integer, ByVal warrows As Integer) As Integer
    End Function

    '--------------------------------------------------------------------' 
    ' controls: DEFINES
    ' ScrollBar definitions
    '--------------------------------------------------------------------' 
    ' Scroll Bar Constants
    Public Const SB_HORZ As Integer = &H0
    Public Const SB_VERT As Integer = &H1
    Public Const SB_CTL As Integer = &H2
    ''' <summary>
    ''' SB_BOTH is accepted by ShowScrollBar and EnableScrollBar, but the info calls act on one bar
    ''' and take only SB_HORZ, SB_VERT or SB_CTL.
    ''' </summary>
    Public Const SB_BOTH As Integer = &H3

    ' Scroll Bar Commands
    Public Const SB_LINEUP As Integer = &H0
    ''' <summary>
    ''' Vertical and horizontal commands share codes in pairs, because a scroll message comes from
    ''' one bar whose orientation tells them apart.
    ''' </summary>
    Public Const SB_LINELEFT As Integer = &H0
    Public Const SB_LINEDOWN As Integer = &H1
    Public Const SB_LINERIGHT As Integer = &H1
    Public Const SB_PAGEUP As Integer = &H2
    Public Const SB_PAGELEFT As Integer = &H2
    Public Const SB_PAGEDOWN As Integer = &H3
    Public Const SB_PAGERIGHT As Integer = &H3
    Public Const SB_THUMBPOSITION As Integer = &H4
    ''' <summary>
    ''' SB_THUMBTRACK arrives while the thumb is being dragged, SB_THUMBPOSITION when it is
    ''' released.
    ''' </summary>
    Public Const SB_THUMBTRACK As Integer = &H5
    Public Const SB_TOP As Integer = &H6
    Public Const SB_LEFT As Integer = &H6
    Public Const SB_BOTTOM As Integer = &H7
    Public Const SB_RIGHT As Integer = &H7
    Public Const SB_ENDSCROLL As Integer = &H8

    ' ShowScrollBar
    Public Const SW_HIDE As Integer = 0
    Public Const SW_SHOW As Integer = 1

    'GetScrollInfo-SetScrollInfo MASK;
    Public Const SIF_RANGE As Integer = &H1
    Public Const SIF_PAGE As Integer = &H2
    Public Const SIF_POS As Integer = &H4
    ''' <summary>
    ''' With SetScrollInfo, this flag disables a bar that no longer needs scrolling instead of
    ''' hiding it.
    ''' </summary>
    Public Const SIF_DISABLENOSCROLL As Integer = &H8
    Public Const SIF_TRACKPOS As Integer = &H10
    ''' <summary>
    ''' SIF_ALL = 1 Or 2 Or 4 Or &amp;H10 = &amp;H17; it leaves out SIF_DISABLENOSCROLL, which has
    ''' to be added separately.
    ''' </summary>
    Public Const SIF_ALL As Integer = (SIF_RANGE Or SIF_PAGE Or SIF_POS Or SIF_TRACKPOS)

    '--------------------------------------------------------------------' 
    ' controls: STRUCTURES
    ' ScrollBar stuctures
    '--------------------------------------------------------------------' 
    ' used in GetScrollInfo/SetScrollInfo
    Public Structure SCROLLINFO
        ' size of this structure
        Public cbSize As Integer
        ' control mask
        Public fMask As Integer
        ' minimum scrolling position
        Public nMin As Integer
        ' maximum scrolling position
        Public nMax As Integer
        ' page size. A scroll bar uses this value to determine
        '  the appropriate size of the proportional thumb. 
        Public nPage As Integer
        ' position of scroll box
        Public nPos As Integer
        ' immediate position of a scroll box that the user
        ' is dragging
        Public nTrackPos As Integer
    End Structure
End Class

'Media name for waveout
Public Class MediaName
    ''' <summary>
    ''' TimeSamples has the same value here and in ViewTypeName, so either constant matches the same
    ''' string.
    ''' </summary>
    Public Const TimeSamples = "TimeSamples"
    Public Const Spectrum = "Spectrum"
End Class

'View type name for result view
Public Class ViewTypeName
    Public Const TimeSamples = "TimeSamples"
    Public Const Spectrum = "Spectrum"
    ''' <summary>
    ''' Data exists only as a view type, with no counterpart in MediaName.
    ''' </summary>
    Public Const Data = "Data"
End Class

'Channel name for audio wave file
Public Class ChannelName
    Public Const Left = "Left"
    Public Const Right = "Right"
    Public Const Mean = "Mean"
End Class

Public Class BandedBufferWhenOverlap
    ''' <summary>
    ''' Identifiers cannot begin with a digit, so the ratio names get a leading underscore; the
    ''' parenthesized text is the value that is compared and shown.
    ''' </summary>
    Public Const _6_5 = "(6:5)"
    Public Const _4_3 = "(4:3)"
    Public Const Combined = "Combined"
End Class

'Define const value for FFT window shape.
Public Class WindowShape
    Public Const Rectangle = "Rectangle"
    Public Const Hanning = "Hanning"
    Public Const Hamming = "Hamming"
    Public Const Blackman = "Blackman"
    Public Const BlackmanHarris = "BlackmanHarris"
    'Planck-Bessel window
    Public Const Planck_Bessel = "Planck-Bessel"
End Class

Public Class FormatSetup
    ''' <summary>
    ''' Each pair holds the two string values one format setting can take.
    ''' </summary>
    Public Const DisplayDBValue = "DB Value"
    Public Const DisplayRelativeValue = "Relative Value"

    Public Const ReferenceTypeAuto = "Auto"
    Public Const ReferenceTypeManual = "Manual"

    Public Const DisplayTypeAdd = "Add"
    Public Const DisplayTypeStep = "Step"
End Class

''' <summary>
''' Only Element is fixed, at construction; every other property starts at Nothing, zero or False
''' until the sender or a handler sets it.
''' </summary>
Public Class CPFormatEventArgs
    Inherits EventArgs
    'Property
    Private _element As ChartPresentation.ChartElement
    Private _range As ChartPresentation.DisplayRange
    Private _valueHigh As Decimal
    Private _valueLow As Decimal
    ''' <summary>
    ''' Range and DisplayRange are backed by separate fields of the same type, so setting one leaves
    ''' the other unchanged.
    ''' </summary>
    Private _displayRange As ChartPresentation.DisplayRange
    ''' <summary>
    ''' The limit flags are stored apart from ValueHigh and ValueLow and are not derived from them.
    ''' </summary>
    Private _useHighLimit As Boolean
    Private _useLowLimit As Boolean
    Private _description As String
    Private _background As ChartPresentation.BackgroundArea
    Private _showLabel As Boolean

    Public Sub New(ByVal element As ChartPresentation.ChartElement)
        _element = element
    End Sub

    Public ReadOnly Property Element() As ChartPresentation.ChartElement
        Get
            Return _element
        End Get
    End Property

    Public Property Range() As ChartPresentation.DisplayRange
        Get
            Return _range
        End Get
        Set(ByVal Value As ChartPresentation.DisplayRange)
            _range = Value
        End Set
    End Property

    Public Property DisplayRange() As ChartPresentation.DisplayRange
        Get
            Return _displayRange
        End Get
        Set(ByVal value As ChartPresentation.DisplayRange)
            _displayRange = value
        End Set
    End Property

    Public Property ValueHigh() As Decimal
        Get
            Return _valueHigh
        End Get
        Set(ByVal Value As Decimal)
            _valueHigh = Value
        End Set
    End Property

    Public Property ValueLow() As Decimal
        Get
            Return _valueLow
        End Get
        Set(ByVal Value As Decimal)
            _valueLow = Value
        End Set
    End Property

    Public Property UseHighLimit() As Boolean
        Get
            Return _useHighLimit
        End Get
        Set(ByVal Value As Boolean)
            _useHighLimit = Value
        End Set
    End Property

    Public Property UseLowLimit() As Boolean
        Get
            Return _useLowLimit
        End Get
        Set(ByVal Value As Boolean)
            _useLowLimit = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal Value As String)
            _description = Value
        End Set
    End Property

    ''' <summary>
    ''' BackgroundBrush reads and writes _background, whose name differs from the property.
    ''' </summary>
    Public Property BackgroundBrush() As ChartPresentation.BackgroundArea
        Get
            Return _background
        End Get
        Set(ByVal Value As ChartPresentation.BackgroundArea)
            _background = Value
        End Set
    End Property

    Public Property ShowLabel() As Boolean
        Get
            Return _showLabel
        End Get
        Set(ByVal Value As Boolean)
            _showLabel = Value
        End Set
    End Property
End Class
End Namespace
