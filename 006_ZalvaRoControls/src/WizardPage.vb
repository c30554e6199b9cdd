''' <summary>
''' One page of a Wizard. A Standard page has a header with its Title and Description above its
''' controls; Welcome and Finish pages show the wizard's welcome image beside them.
''' </summary>
Public Class WizardPage
    Inherits Panel

    Public Property Title As String = String.Empty
    Public Property Description As String = String.Empty
    Public Property Style As WizardPageStyle = WizardPageStyle.Standard

    Public Sub New()
        DoubleBuffered = True
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' Pages draw their decoration only inside a Wizard, whose fonts and images they use.
        Dim oWizard As Wizard = TryCast(Parent, Wizard)
        If IsNothing(oWizard) Then Return

        Select Case Style
            Case WizardPageStyle.Welcome, WizardPageStyle.Finish
                Dim nLeft As Integer = 20
                If Not IsNothing(oWizard.WelcomeImage) Then
                    ' The image keeps its own width but is stretched to the page height, and the
                    ' text starts 20 pixels to its right.
                    e.Graphics.DrawImage(oWizard.WelcomeImage, 0, 0, oWizard.WelcomeImage.Width, Height)
                    nLeft += oWizard.WelcomeImage.Width
                End If
                ' The title gets a 40-high box from y 20, and the description fills from y 70 to
                ' 20 pixels above the bottom.
                TextRenderer.DrawText(e.Graphics, Title, oWizard.HeaderTitleFont, New Rectangle(nLeft, 20, Width - nLeft - 20, 40), ForeColor, TextFormatFlags.WordBreak)
                TextRenderer.DrawText(e.Graphics, Description, oWizard.WelcomeFont, New Rectangle(nLeft, 70, Width - nLeft - 20, Height - 90), ForeColor, TextFormatFlags.WordBreak)
            Case WizardPageStyle.Standard
                ' The header is a 64-high window-coloured band with a line under it. The header
                ' image sits 8 pixels in from the top-right corner.
                e.Graphics.FillRectangle(SystemBrushes.Window, 0, 0, Width, 64)
                e.Graphics.DrawLine(SystemPens.ControlDark, 0, 64, Width, 64)
                If Not IsNothing(oWizard.HeaderImage) Then e.Graphics.DrawImage(oWizard.HeaderImage, Width - oWizard.HeaderImage.Width - 8, 8)
                TextRenderer.DrawText(e.Graphics, Title, oWizard.HeaderTitleFont, New Point(20, 10), SystemColors.WindowText)
                ' The description is indented to x 40 and kept 80 pixels short of the right edge.
                TextRenderer.DrawText(e.Graphics, Description, oWizard.HeaderFont, New Rectangle(40, 34, Width - 120, 28), SystemColors.WindowText, TextFormatFlags.WordBreak)
        End Select
    End Sub

End Class
