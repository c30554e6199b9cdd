''' <summary>
''' Shows one WizardPage at a time above a row of Back, Next, OK and Cancel buttons. OK, on the
''' last page, and Cancel close the form that holds the wizard with that answer.
''' </summary>
Public Class Wizard
    Inherits UserControl

#Region "Classes"
    ''' <summary>
    ''' Carries the page index before and after a switch.
    ''' </summary>
    Public Class AfterSwitchPagesEventArgs
        Inherits EventArgs

        Public ReadOnly OldIndex As Integer
        Public ReadOnly NewIndex As Integer

        Public Sub New(ByVal nOldIndex As Integer, ByVal nNewIndex As Integer)
            OldIndex = nOldIndex
            NewIndex = nNewIndex
        End Sub
    End Class
#End Region

#Region "Fields"
    ''' <summary>
    ''' ShowPage and OnLayout walk this list, and its order is the page order.
    ''' </summary>
    Private m_lPages As New List(Of WizardPage)
    ''' <summary>
    ''' -1 means no page has been shown yet. ShowPage raises AfterSwitchPages only when the previous
    ''' index was 0 or more.
    ''' </summary>
    Private m_nIndex As Integer = -1
    ''' <summary>
    ''' While this is false, the Next button stays disabled on every page, whatever the position.
    ''' </summary>
    Private m_bNextEnabled As Boolean = True
    Private WithEvents btnBack As New Button With {.Text = "< Back", .Size = New Size(75, 25)}
    Private WithEvents btnNext As New Button With {.Text = "Next >", .Size = New Size(75, 25)}
    Private WithEvents btnFinish As New Button With {.Text = "OK", .Size = New Size(75, 25)}
    Private WithEvents btnCancel As New Button With {.Text = "Cancel", .Size = New Size(75, 25)}
#End Region

#Region "Events"
    Public Event AfterSwitchPages(ByVal sender As Object, ByVal e As AfterSwitchPagesEventArgs)
#End Region

#Region "Properties"
    Public ReadOnly Property Pages() As List(Of WizardPage)
        Get
            Return m_lPages
        End Get
    End Property

    Public Property HeaderFont As Font = New Font("Microsoft Sans Serif", 9.5!)
    Public Property HeaderTitleFont As Font = New Font("Microsoft Sans Serif", 11.0!, FontStyle.Bold)
    Public Property HeaderImage As Image
    Public Property WelcomeFont As Font = New Font("Microsoft Sans Serif", 9.5!)
    Public Property WelcomeImage As Image

    ''' <summary>
    ''' Setting the value refreshes the buttons at once. The Next method itself does not check this
    ''' flag; only the button obeys it.
    ''' </summary>
    Public Property NextEnabled() As Boolean
        Get
            Return m_bNextEnabled
        End Get
        Set(ByVal value As Boolean)
            m_bNextEnabled = value
            UpdateButtons()
        End Set
    End Property

#End Region

#Region "Constructor"
    Public Sub New()
        Controls.AddRange(New Control() {btnBack, btnNext, btnFinish, btnCancel})
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Does nothing on the last page or when there are no pages.
    ''' </summary>
    Public Sub [Next]()
        If m_nIndex < m_lPages.Count - 1 Then ShowPage(m_nIndex + 1)
    End Sub

    Public Sub Back()
        If m_nIndex > 0 Then ShowPage(m_nIndex - 1)
    End Sub

    ''' <summary>
    ''' There is no range check, so callers keep nIndex valid. Every page's Visible is set, which
    ''' leaves only the chosen page showing.
    ''' </summary>
    Private Sub ShowPage(ByVal nIndex As Integer)
        Dim nOldIndex As Integer = m_nIndex
        m_nIndex = nIndex
        For i As Integer = 0 To m_lPages.Count - 1
            m_lPages(i).Visible = (i = nIndex)
        Next
        UpdateButtons()
        If nOldIndex >= 0 Then RaiseEvent AfterSwitchPages(Me, New AfterSwitchPagesEventArgs(nOldIndex, nIndex))
    End Sub

    Private Sub UpdateButtons()
        ' With no pages, the index -1 equals Count - 1, so OK is enabled while Back and Next are
        ' not.
        Dim bIsLast As Boolean = (m_nIndex = m_lPages.Count - 1)
        btnBack.Enabled = (m_nIndex > 0)
        btnNext.Enabled = m_bNextEnabled AndAlso Not bIsLast
        btnFinish.Enabled = bIsLast
    End Sub

    ' the pages fill the space above the buttons
    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
        MyBase.OnLayout(e)
        ' Each 75-wide button is spaced 87 from the next, and Back only 77 from Next. With a width
        ' of 400, the buttons start at x 62, 139, 226 and 313.
        Dim nTop As Integer = ClientSize.Height - 37
        btnCancel.Location = New Point(ClientSize.Width - 87, nTop)
        btnFinish.Location = New Point(btnCancel.Left - 87, nTop)
        btnNext.Location = New Point(btnFinish.Left - 87, nTop)
        btnBack.Location = New Point(btnNext.Left - 77, nTop)
        For Each oPage As WizardPage In m_lPages
            ' Pages end 11 pixels above the buttons, which is height - 48, where OnPaint draws its
            ' separator.
            oPage.Bounds = New Rectangle(0, 0, ClientSize.Width, nTop - 11)
        Next
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' This matches the page bottom set in OnLayout, so the line sits just under the page.
        Dim nTop As Integer = ClientSize.Height - 48
        e.Graphics.DrawLine(SystemPens.ControlDark, 0, nTop, ClientSize.Width, nTop)
    End Sub

    ' the first page each time the form shows the wizard
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Visible AndAlso m_lPages.Count > 0 Then
            ' Resetting to -1 makes ShowPage treat this as a first showing, so no AfterSwitchPages
            ' is raised.
            m_nIndex = -1
            ShowPage(0)
        End If
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
        [Next]()
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
        Back()
    End Sub

    Private Sub btnFinish_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFinish.Click
        ' OK is enabled only on the last page. Setting DialogResult on a form shown with
        ' ShowDialog closes it.
        If Not IsNothing(FindForm()) Then FindForm().DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        If Not IsNothing(FindForm()) Then FindForm().DialogResult = DialogResult.Cancel
    End Sub
#End Region

End Class
