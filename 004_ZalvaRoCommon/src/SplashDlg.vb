Partial Public Class SplashDlg
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public WriteOnly Property Version() As String
        Set(ByVal Value As String)
            lblVersion.Text = "Version " & Value
        End Set
    End Property

    Public WriteOnly Property Copyright() As String
        Set(ByVal Value As String)
            lblCopyright.Text = Value
        End Set
    End Property

    Private Sub SplashDlg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        lblStatus.Text = "Initializing..."
    End Sub

    ''' <summary>
    ''' The labels are hidden in the designer and appear only once the form is first shown.
    ''' </summary>
    Private Sub SplashDlg_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        lblVersion.Visible = True
        lblStatus.Visible = True
        lblCopyright.Visible = True
    End Sub

    Public Delegate Sub Start_Delegate()
    ''' <summary>
    ''' Each of these methods may be called from any thread. Invoke runs the call on the form's UI
    ''' thread and blocks the caller until it returns.
    ''' </summary>
    Public Sub Start()
        If Me.InvokeRequired Then
            Me.Invoke(New Start_Delegate(AddressOf Start))
        Else
            ' Closing a modeless form disposes it, so calls that come after Finish are ignored
            ' here.
            If Not IsNothing(Me) AndAlso Not Me.IsDisposed Then
                Me.Show()
            End If
        End If
    End Sub

    Public Delegate Sub SetStatus_Delegate(ByVal sStatus As String)
    Public Sub SetStatus(ByVal sStatus As String)
        If Me.InvokeRequired Then
            Me.Invoke(New SetStatus_Delegate(AddressOf SetStatus), sStatus)
        Else
            If Not IsNothing(Me) AndAlso Not Me.IsDisposed Then
                lblStatus.Text = sStatus
            End If
        End If
    End Sub

    Public Delegate Sub Finish_Delegate()
    Public Sub Finish()
        If Me.InvokeRequired Then
            Me.Invoke(New Finish_Delegate(AddressOf Finish))
        Else
            If Not IsNothing(Me) AndAlso Not Me.IsDisposed Then
                Me.Close()
            End If
        End If
    End Sub

    Public Delegate Sub ShowDlg_Delegate()
    Public Sub ShowDlg()
        If Me.InvokeRequired Then
            Me.Invoke(New ShowDlg_Delegate(AddressOf ShowDlg))
        Else
            If Not IsNothing(Me) AndAlso Not Me.IsDisposed Then
                ' Opacity ranges from 0 to 1, so 100 is clamped to fully opaque.
                Me.Opacity = 100
                Me.Show()
            End If
        End If
    End Sub

    Public Delegate Sub HideDlg_Delegate()
    Public Sub HideDlg()
        If Me.InvokeRequired Then
            Me.Invoke(New HideDlg_Delegate(AddressOf HideDlg))
        Else
            If Not IsNothing(Me) AndAlso Not Me.IsDisposed Then
                ' Opacity is dropped before hiding, and ShowDlg restores it.
                Me.Opacity = 0
                Me.Hide()
            End If
        End If
    End Sub
End Class
