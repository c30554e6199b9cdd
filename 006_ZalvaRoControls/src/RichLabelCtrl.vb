' Makes a rich text control act as a read-only, borderless label that is skipped by the Tab key.
' The constructor fixes these editing and style settings. WndProc drops right and middle button
' presses and releases before the base class sees them. A flag set on each mouse entry lets only
' one WM_SETCURSOR through, so the default arrow chosen in MouseEnter stays in place. After each
' message the base handles, the caret is hidden again.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Partial Public Class RichLabelCtrl

    ''' <summary>
    ''' Set on each mouse entry and cleared by the first WM_SETCURSOR after it, so only that one
    ''' cursor message reaches the base class per entry.
    ''' </summary>
    Private m_bMouseEnter As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Together with no border and no tab stop, this makes the text static, so it cannot be
        ' edited or reached with the keyboard.
        Me.ReadOnly = True
        BorderStyle = Windows.Forms.BorderStyle.None
        TabStop = False
        '
        ' label shouldn't be selectable
        '
        SetStyle(ControlStyles.Selectable, False)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Private Sub RichLabelCtrl_MouseEnter(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        m_bMouseEnter = True
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_RBUTTONDOWN As Integer = 516
        Const WM_RBUTTONUP As Integer = 517
        Const WM_MBUTTONDOWN As Integer = 519
        Const WM_MBUTTONUP As Integer = 520
        Const WM_SETCURSOR As Integer = 32

        ' Right and middle button messages return without calling the base, so the base control
        ' does none of its own handling for those clicks.
        If m.Msg = WM_RBUTTONDOWN Then
            Exit Sub
        End If
        If m.Msg = WM_RBUTTONUP Then
            Exit Sub
        End If
        If m.Msg = WM_MBUTTONDOWN Then
            Exit Sub
        End If
        If m.Msg = WM_MBUTTONUP Then
            Exit Sub
        End If
        ' Any WM_SETCURSOR other than the first after a mouse entry is swallowed, so the Default
        ' cursor set in the MouseEnter handler is not replaced.
        If m.Msg = WM_SETCURSOR Then
            If m_bMouseEnter = False Then
                Exit Sub
            Else
                m_bMouseEnter = False
            End If
        End If
        MyBase.WndProc(m)
        HideCaret()
    End Sub

End Class
