' Extends a rich text box with native caret control, a margin setter that works through the
' formatting rectangle, and paged printing drawn by the rich edit control itself. Printing is
' driven by the print document's events. BeginPrint resets checkPrint to zero, and each PrintPage
' passes it to Print. Print has EM_FORMATRANGE draw as much text as fits and returns the index of
' the next unprinted character, which becomes the start of the next page. WndProc reads the
' CaretVisible and Disabled flags on every message. The caret and margin calls do nothing when the
' platform has no user32.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Public Class RichTextBoxCtrl

#Region "WinApis"
    ''' <summary>
    ''' The same native entry point is declared twice. This one passes raw pointers, and the next
    ''' passes a RECT by reference so the structure is marshalled to the call.
    ''' </summary>
    <DllImport("user32", EntryPoint:="SendMessageA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Int32, ByVal wParam _
         As IntPtr, ByVal lParam As IntPtr) As Int32
    End Function
    <DllImport("user32", EntryPoint:="SendMessageA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function SendMessageRect(ByVal hwnd As IntPtr, ByVal wMsg As Int32, ByVal wParam _
         As IntPtr, ByRef rect As RECT) As Int32
    End Function
    <DllImport("user32", EntryPoint:="HideCaret", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function HideCaret(ByVal hwnd As IntPtr) As Int32
    End Function
    <DllImport("user32", EntryPoint:="ShowCaret", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function ShowCaret(ByVal hwnd As IntPtr) As Int32
    End Function
#End Region

    ''' <summary>
    ''' Holds edges rather than a width and height. A Rectangle at (5,2) sized 190x96 becomes
    ''' RECT(5,2)-(195,98), because Right and Bottom are copied as they are.
    ''' </summary>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
        Public Sub New(ByVal rc As Rectangle)
            Left = rc.Left
            Top = rc.Top
            Right = rc.Right
            Bottom = rc.Bottom
        End Sub
        Public Sub New(ByVal l As Integer, ByVal t As Integer, ByVal r As Integer, ByVal b As Integer)
            Left = l
            Top = t
            Right = r
            Bottom = b
        End Sub
        Public Overrides Function ToString() As String
            Dim sFmt As String = "RECT({0},{1})-({2},{3})"
            Dim pars() As Object = {Left, Top, Right, Bottom}
            Return [String].Format(sFmt, pars)
        End Function
    End Structure

    <StructLayoutAttribute(LayoutKind.Sequential)> _
    Private Structure CHARRANGE
        Public cpMin As Integer                 'First character of range (0 for start of doc)
        Public cpMax As Integer                 'Last character of range (-1 for end of doc)
    End Structure

    ''' <summary>
    ''' Sequential layout keeps the fields in the declared order when Marshal.StructureToPtr copies
    ''' them into the memory that EM_FORMATRANGE reads.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential)> _
    Private Structure FORMATRANGE
        Public hdc As IntPtr                    'Actual DC to draw on
        Public hdcTarget As IntPtr              'Target DC for determining text formatting
        Public rc As RECT                  'Region of the DC to draw to (in twips)
        Public rcPage As RECT              'Region of the whole DC (page size) (in twips)
        Public chrg As CHARRANGE                'Range of text to draw (see earlier declaration)
    End Structure

    ''' <summary>
    ''' Index of the first character not yet printed. It carries over from one PrintPage event to
    ''' the next.
    ''' </summary>
    Private checkPrint As Integer
    ' from winuser.h
    Private Const WM_USER As Integer = &H400S
    ' RichEdit messages
    Private Const EC_LEFTMARGIN As Integer = &H1S
    Private Const EC_RIGHTMARGIN As Integer = &H2S
    Private Const EC_TOPMARGIN As Integer = &H3S
    Private Const EC_BOTTOMMARGIN As Integer = &H4S
    Private Const EC_USEFONTINFO As Long = &HFFFFL
    Private Const EM_SETMARGINS As Long = &HD3S
    Private Const EM_GETMARGINS As Long = &HD4S
    Private Const EM_SETRECT As Long = &HB3S
    Private Const EM_FORMATRANGE As Integer = WM_USER + 57
    Private Const AnInch As Double = 14.4       ' Hundredths of an inch to twips

    Private m_bCaretVisible As Boolean = True
    Private m_bDisabled As Boolean = False
    ' Mono has no user32: its text boxes keep their own caret and margins, which stay as they are.
    Private Shared ReadOnly m_bHasUser32 As Boolean = Environment.OSVersion.Platform <> PlatformID.Unix

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Calls the shared native function with this control's window handle. On platforms without
    ''' user32 it does nothing.
    ''' </summary>
    Public Sub ShowCaret()
        If m_bHasUser32 Then ShowCaret(Handle)
    End Sub

    Public Sub HideCaret()
        If m_bHasUser32 Then HideCaret(Handle)
    End Sub

    Public Sub SetMargins(ByVal nLeft As Integer, Optional ByVal nTop As Integer = 0, _
        Optional ByVal nRight As Integer = 0, Optional ByVal nBottom As Integer = 0)

        Dim p As Rectangle
        ' With a 200x100 client area, SetMargins(5, 2, 5, 2) gives left 5, top 2, width 190 and
        ' height 96, which is sent as the edges (5,2)-(195,98). Margins left out default to zero.
        p = New Rectangle(nLeft, nTop, ClientSize.Width - nLeft - nRight, ClientSize.Height - nTop - nBottom)
        ' Excludes the scrollbars from the client area.
        If m_bHasUser32 Then SendMessageRect(Handle, EM_SETRECT, 0, New RECT(p))
    End Sub

    Public Sub Print()
        ' The document prints only when the user confirms the dialog. Printing then raises
        ' BeginPrint, followed by PrintPage once for each page.
        If _PrintDialog.ShowDialog = DialogResult.OK Then
            _PrintDocument.Print()
        End If
    End Sub

    Public Sub PrintPreview()
        _PrintPreviewDialog.ShowDialog()
    End Sub

    Public Sub PageSetup()
        _PageSetupDialog.ShowDialog()
    End Sub

    Private Sub _PrintDocument_BeginPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles _PrintDocument.BeginPrint
        ' Each job starts at character zero. Without this reset, a later print would start from
        ' the index where the previous job stopped.
        checkPrint = 0
    End Sub

#Region "Printing"

    Private Sub _PrintDocument_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles _PrintDocument.PrintPage
        checkPrint = Print(checkPrint, TextLength, e)
        ' For example, with 5000 characters, suppose the first page fits text up to index 2100.
        ' Print returns 2100, HasMorePages is set, and the next page starts there. The job ends
        ' once the returned index reaches TextLength.
        If checkPrint < TextLength Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the value that EM_FORMATRANGE reports for the page, which the caller uses as the
    ''' start index of the next page.
    ''' </summary>
    Private Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, _
        ByVal e As PrintPageEventArgs) As Integer
        ' Print contents of RichTextBox. Paramters:
        ' charFrom     --> Index of first character to be printed
        ' charTo       --> Index of last character to be printed
        Dim rect As RECT, rectPage As RECT, cr As CHARRANGE
        Dim fr As FORMATRANGE, hdc As IntPtr, wpars As IntPtr, lpars As IntPtr
        cr.cpMin = charFrom
        cr.cpMax = charTo
        ' Calculate the area to render and print
        rect.Top = CInt((e.MarginBounds.Top * AnInch))
        rect.Bottom = CInt((e.MarginBounds.Bottom * AnInch))
        rect.Left = CInt((e.MarginBounds.Left * AnInch))
        rect.Right = CInt((e.MarginBounds.Right * AnInch))
        ' Calculate the size of the page
        rectPage.Top = CInt((e.PageBounds.Top * AnInch))
        rectPage.Bottom = CInt((e.PageBounds.Bottom * AnInch))
        rectPage.Left = CInt((e.PageBounds.Left * AnInch))
        rectPage.Right = CInt((e.PageBounds.Right * AnInch))
        ' The printer's device context serves as both the drawing target and the measuring target.
        ' It is released back to the Graphics at the end, after both messages have been sent.
        hdc = e.Graphics.GetHdc
        fr.chrg = cr
        fr.hdc = hdc
        fr.hdcTarget = hdc
        fr.rc = rect
        fr.rcPage = rectPage
        Dim res As IntPtr = IntPtr.Zero
        Dim wParam As IntPtr = IntPtr.Zero
        ' A wParam of 1 tells EM_FORMATRANGE to render the text and not only measure it.
        wParam = New IntPtr(1)
        lpars = IntPtr.Zero
        ' The structure is copied into unmanaged memory for the message and freed right after the
        ' send returns.
        lpars = Marshal.AllocCoTaskMem(Marshal.SizeOf(fr))
        Marshal.StructureToPtr(fr, lpars, False)

        res = SendMessage(Handle, EM_FORMATRANGE, wParam, lpars)
        Marshal.FreeCoTaskMem(lpars)
        ' A null lParam tells the control to release the formatting information it cached while
        ' rendering.
        SendMessage(Handle, EM_FORMATRANGE, IntPtr.Zero, IntPtr.Zero)
        e.Graphics.ReleaseHdc(hdc)
        Return res.ToInt32
    End Function

#End Region

    ''' <summary>
    ''' WndProc reads this on each message, so a change takes effect with the next message and not
    ''' at once.
    ''' </summary>
    Public Property CaretVisible() As Boolean
        Get
            Return m_bCaretVisible
        End Get
        Set(ByVal Value As Boolean)
            m_bCaretVisible = Value
        End Set
    End Property

    ''' <summary>
    ''' While this is True, WndProc refuses focus, and all other messages still reach the base
    ''' control.
    ''' </summary>
    Public Property Disabled() As Boolean
        Get
            Return m_bDisabled
        End Get
        Set(ByVal Value As Boolean)
            m_bDisabled = Value
        End Set
    End Property

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_KILLFOCUS As Integer = 8
        Const WM_SETFOCUS As Integer = 7
        If m_bDisabled Then
            ' Returning a zero result without calling the base keeps the control from gaining
            ' focus. Caret hiding is not applied while the control is disabled.
            If m.Msg = WM_SETFOCUS Then
                m.Result = IntPtr.Zero
                Exit Sub
            End If
            MyBase.WndProc(m)
        Else
            ' The base handles the message first and the caret is hidden afterwards, so a caret
            ' shown during that processing is hidden again.
            If m_bCaretVisible = False Then
                MyBase.WndProc(m)
                HideCaret()
            Else
                MyBase.WndProc(m)
            End If
        End If
    End Sub

    Private Sub RichLabelCtrl_Resize(ByVal sender As Object, _
                                     ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Repaints the whole control after every size change.
        Invalidate()
    End Sub

End Class
