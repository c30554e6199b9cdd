''' <summary>
''' Shows a colour as a swatch with its name; its drop-down is the colour dialog, and a colour
''' picked there raises ColorChanged.
''' </summary>
Public Class ColorPicker
    Inherits Control

    ''' <summary>
    ''' Button draws a raised button over the whole client area. ComboBox draws a sunken field with
    ''' a drop-down arrow on the right, and that arrow takes 18 pixels from the space for the swatch
    ''' and text.
    ''' </summary>
    Public Enum ColorPickerAppearance
        Button
        ComboBox
    End Enum

#Region "Fields"
    Private m_cColor As Color = Color.Black
    Private m_oAppearance As ColorPickerAppearance = ColorPickerAppearance.Button
#End Region

#Region "Events"
    Public Event ColorChanged As EventHandler
#End Region

#Region "Properties"
    Public Property Color() As Color
        Get
            Return m_cColor
        End Get
        Set(ByVal value As Color)
            ' Setting an equal colour does nothing: there is no repaint and no event. Color
            ' equality also compares whether a colour is named, so a named colour and an unnamed
            ' colour with the same ARGB value count as different.
            If value <> m_cColor Then
                m_cColor = value
                Invalidate()
                ' The event is raised after the field is stored, so handlers read the new colour.
                ' It is raised both for colours set in code and for colours picked in the dialog.
                RaiseEvent ColorChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    Public Property Appearance() As ColorPickerAppearance
        Get
            Return m_oAppearance
        End Get
        Set(ByVal value As ColorPickerAppearance)
            m_oAppearance = value
            Invalidate()
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' The dialog opens on the current colour with its custom-colour section expanded. Cancel
    ''' leaves the colour unchanged. OK assigns through the Color property, so ColorChanged is
    ''' raised only if the picked colour differs.
    ''' </summary>
    Public Sub ShowDropDown()
        Using oDialog As New ColorDialog
            oDialog.Color = m_cColor
            oDialog.FullOpen = True
            If oDialog.ShowDialog(Me) = DialogResult.OK Then Me.Color = oDialog.Color
        End Using
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        MyBase.OnClick(e)
        ' Every click opens the dialog, after the base class has raised Click.
        ShowDropDown()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim oRect As Rectangle = ClientRectangle
        If m_oAppearance = ColorPickerAppearance.ComboBox Then
            e.Graphics.FillRectangle(SystemBrushes.Window, oRect)
            ControlPaint.DrawBorder3D(e.Graphics, oRect, Border3DStyle.Sunken)
            ' The arrow is 16 wide, 2 pixels in from the right edge and 2 from the top and bottom.
            ' For a 120x24 control it sits at x 102 and is 20 high.
            Dim oButton As New Rectangle(oRect.Right - 18, oRect.Top + 2, 16, oRect.Height - 4)
            ControlPaint.DrawComboButton(e.Graphics, oButton, ButtonState.Normal)
            oRect.Width -= 18
        Else
            ControlPaint.DrawButton(e.Graphics, oRect, ButtonState.Normal)
        End If
        ' The swatch is a square of side height minus 6, kept at least 1. For a 24-high control it
        ' is 18x18 at (4,3).
        Dim oSwatch As New Rectangle(oRect.Left + 4, oRect.Top + 3, Math.Max(oRect.Height - 6, 1), Math.Max(oRect.Height - 6, 1))
        Using oBrush As New SolidBrush(m_cColor)
            e.Graphics.FillRectangle(oBrush, oSwatch)
        End Using
        e.Graphics.DrawRectangle(Pens.Black, oSwatch)
        ' The text runs from 4 pixels right of the swatch to the right edge of the remaining area
        ' and ends with an ellipsis if it is cut. Color.Name gives a hex ARGB string for unnamed
        ' colours.
        TextRenderer.DrawText(e.Graphics, m_cColor.Name, Font, New Rectangle(oSwatch.Right + 4, oRect.Top, Math.Max(oRect.Right - oSwatch.Right - 4, 1), oRect.Height), ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        MyBase.OnPaint(e)
    End Sub
#End Region

End Class
