''' <summary>
''' Windows Forms timer, so Tick runs on the UI thread and handlers can update controls
''' directly.
''' </summary>
Public Class CPollingTimer
    Inherits System.Windows.Forms.Timer
#Region "Constants"
    ''' <summary>
    ''' Default tick period in milliseconds, used when no interval is given.
    ''' </summary>
    Private Const POLLING_TIMER_TICK As UInt32 = 300
#End Region

#Region "Properties"
    '''''''''''''''''''''''''''''''''''''''
    ' Set the tick event interval
    ' @param : (WRITE ONLY ACCESS) integer value ----> Tick interval
    '''''''''''''''''''''''''''''''''''''''
    Public WriteOnly Property TimerInterval() As Integer
        Set(ByVal value As Integer)
            ' The timer rejects intervals below 1 with an ArgumentOutOfRangeException.
            Interval = value
        End Set
    End Property
#End Region

#Region "Constructors"
    '''''''''''''''''''''''''''''''''''''''
    ' CPollingTimer constructor
    ' @param : (IN) p_bEnabled ----> Timer enabled state
    '          (IN) p_nInterval ----> Tick interval in milliseconds
    '''''''''''''''''''''''''''''''''''''''
    Public Sub New(ByVal p_bEnabled As Boolean, Optional ByVal p_nInterval As Integer = POLLING_TIMER_TICK)
        Me.Enabled = p_bEnabled
        Me.Interval = p_nInterval
    End Sub
#End Region
End Class
