''' <summary>
''' Runs a caller-supplied ThreadStart on its own thread and shows one of three status dialogs,
''' chosen by StatusType, while the work runs. Start builds the matching dialog, copies the Min, Max
''' and AllowCancel settings into it, shows the first status text and only then starts the thread.
''' SetStatus and SetProgress pass updates to that dialog while it exists. Close stops and releases
''' it. A cancel in the dialog goes through Cancelled, which aborts the thread, closes the dialogs
''' and raises OnCancelled. Settings must be set before Start because they are copied only there.
''' </summary>
Public Class ThreadHandler

#Region "Enums"
    Public Enum StatusType
        None = 1
        Standard = 2
        Connection = 3
        Progress = 4
    End Enum
#End Region

#Region "Declarations"
    Private oThread As System.Threading.Thread
    Private oStatusDlg As StatusDlg
    Private oConnectionDlg As ConnectionDlg
    Private oProgressDlg As ProgressDlg
    ''' <summary>
    ''' With the default None, Start creates no dialog, so SetStatus and SetProgress change nothing.
    ''' </summary>
    Private m_oType As StatusType = StatusType.None
    Private m_bShowStatus As Boolean = True
    Private m_nMinValue As Integer = 0
    Private m_nMaxValue As Integer = 100
    Private m_bAllowCancel As Boolean = True
    ''' <summary>
    ''' When true, each status or progress update also calls Update on the dialog so it repaints at
    ''' once.
    ''' </summary>
    Private m_bInvalidate As Boolean = False
#End Region

#Region "Events"
    Public Delegate Sub OnCancelledEventHandler()
    Public Event OnCancelled As OnCancelledEventHandler
#End Region

#Region "Properties"
    Public Property ShowStatus() As Boolean
        Get
            Return m_bShowStatus
        End Get
        Set(ByVal Value As Boolean)
            m_bShowStatus = Value
        End Set
    End Property
    Public Property Min() As Integer
        Get
            Return m_nMinValue
        End Get
        Set(ByVal Value As Integer)
            m_nMinValue = Value
        End Set
    End Property
    Public Property Max() As Integer
        Get
            Return m_nMaxValue
        End Get
        Set(ByVal Value As Integer)
            m_nMaxValue = Value
        End Set
    End Property
    Public Property AllowCancel() As Boolean
        Get
            Return m_bAllowCancel
        End Get
        Set(ByVal Value As Boolean)
            m_bAllowCancel = Value
        End Set
    End Property
    Public Property Invalidate() As Boolean
        Get
            Return m_bInvalidate
        End Get
        Set(ByVal Value As Boolean)
            m_bInvalidate = Value
        End Set
    End Property
#End Region

#Region "Constructors"
    ''' <summary>
    ''' The thread is created here but not started; a .NET Thread can be started only once, so Start
    ''' can run only once per instance.
    ''' </summary>
    Public Sub New(ByRef oThreadStart As System.Threading.ThreadStart, Optional ByVal oType As StatusType = StatusType.None)
        oThread = New System.Threading.Thread(oThreadStart)
        m_oType = oType
    End Sub
#End Region

#Region "Methods"
    Public Sub Start(Optional ByVal sStatus As String = "")
        ' Create and Show the Dialog Box
        If m_oType = StatusType.Connection Then
            oConnectionDlg = New ConnectionDlg("")
            AddHandler oConnectionDlg.OnCancelled, AddressOf Cancelled
            oConnectionDlg.AllowCancel = m_bAllowCancel
            oConnectionDlg.Start()
        ElseIf m_oType = StatusType.Progress Then
            oProgressDlg = New ProgressDlg("", 0)
            AddHandler oProgressDlg.OnCancelled, AddressOf Cancelled
            oProgressDlg.Min = m_nMinValue
            oProgressDlg.Max = m_nMaxValue
            oProgressDlg.AllowCancel = m_bAllowCancel
            oProgressDlg.Start()
        ElseIf m_oType = StatusType.Standard Then
            oStatusDlg = New StatusDlg("")
            AddHandler oStatusDlg.OnCancelled, AddressOf Cancelled
            oStatusDlg.AllowCancel = m_bAllowCancel
            oStatusDlg.Start()
        End If
        ' The first status is shown before the worker thread begins; an empty string leaves the
        ' dialog's text unchanged.
        SetStatus(sStatus)
        ' Start the Thread
        oThread.Start()
    End Sub
    Public Sub SetStatus(ByVal sStatus As String)
        ' Null or empty text is ignored, and an update is applied only to the dialog that matches
        ' the chosen type.
        If Not String.IsNullOrEmpty(sStatus) Then
            If m_oType = StatusType.Connection AndAlso Not IsNothing(oConnectionDlg) Then
                oConnectionDlg.SetStatus(sStatus)
                If m_bInvalidate Then oConnectionDlg.Update()
            ElseIf m_oType = StatusType.Progress AndAlso Not IsNothing(oProgressDlg) Then
                oProgressDlg.SetStatus(sStatus)
                If m_bInvalidate Then oProgressDlg.Update()
            ElseIf m_oType = StatusType.Standard AndAlso Not IsNothing(oStatusDlg) Then
                oStatusDlg.SetStatus(sStatus)
                If m_bInvalidate Then oStatusDlg.Update()
            End If
        End If
    End Sub
    Public Sub SetProgress(ByVal nProgress As Integer, Optional ByVal sStatus As String = "")
        ' Negative values are ignored, but values are not clamped to Min and Max here.
        If nProgress >= 0 AndAlso m_oType = StatusType.Progress AndAlso Not IsNothing(oProgressDlg) Then
            oProgressDlg.SetProgress(nProgress)
            If Not String.IsNullOrEmpty(sStatus) Then oProgressDlg.SetStatus(sStatus)
            If m_bInvalidate Then oProgressDlg.Update()
        End If
    End Sub
    Public Sub Abort()
        ' The IsAlive check skips a thread that was never started or has already finished.
        If oThread.IsAlive Then
            oThread.Abort()
        End If
    End Sub
    Public Sub Close()
        ' Each reference is cleared after Stop, so later updates become no-ops and calling Close
        ' again does nothing.
        If Not IsNothing(oConnectionDlg) Then
            oConnectionDlg.Stop()
            oConnectionDlg = Nothing
        End If
        If Not IsNothing(oProgressDlg) Then
            oProgressDlg.Stop()
            oProgressDlg = Nothing
        End If
        If Not IsNothing(oStatusDlg) Then
            oStatusDlg.Stop()
            oStatusDlg = Nothing
        End If
    End Sub
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' The worker is aborted before the dialogs close, and OnCancelled is raised last, so
    ''' subscribers see both already done.
    ''' </summary>
    Private Sub Cancelled()
        Abort()
        Close()
        RaiseEvent OnCancelled()
    End Sub
#End Region

End Class
