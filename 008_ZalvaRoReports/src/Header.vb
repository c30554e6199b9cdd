' Paints a two-line caption on a white PictureBox surface: a bold black title over a smaller gray
' sub-title, each in a 20-pixel band as wide as the control. Callers set Title and SubTitle and
' then call UpdateData, which only invalidates; the Paint handler reads both fields when the paint
' runs. Resize and SizeChanged also invalidate, so the bands are redrawn at the new width.
Option Strict Off
Option Explicit On

Imports System.Drawing.Color
Imports System.Graphics

Imports ZalvaRo.Objects
Imports ZalvaRo.Objects.DrawingEx

Public Class Header
    Inherits System.Windows.Forms.PictureBox


    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Both texts start empty. The title alone decides whether anything is painted, so a sub-title
    ''' set on its own is never drawn.
    ''' </summary>
    Private m_sTitle As String = String.Empty
    Private m_sSubTitle As String = String.Empty

#Region " Methods "
    Public Sub UpdateData()
        ' The Title and SubTitle setters only store their values; this call queues the paint that
        ' reads them.
        Invalidate()
    End Sub
#End Region

#Region " Properties "
    Public Property Title() As String
        Get
            Return m_sTitle
        End Get
        Set(ByVal Value As String)
            m_sTitle = Value
        End Set
    End Property

    Public Property SubTitle() As String
        Get
            Return m_sSubTitle
        End Get
        Set(ByVal Value As String)
            m_sSubTitle = Value
        End Set
    End Property
#End Region

    Private Sub Growth_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' When Validator.IsNull reports the title as null, this handler draws nothing, not even
        ' the white clear.
        If Not Validator.IsNull(m_sTitle) Then
            With e.Graphics
                .Clear(White)
                Dim dc As New DrawingEx(e.Graphics)

                Dim nWidth, nHeight As Double
                'Set Size To That Of The Control
                nWidth = Me.Width
                nHeight = Me.Height

                Dim nOrigWidth, nOrigHeight As Double
                nOrigWidth = nWidth
                nOrigHeight = nHeight

                Dim nInnerSize, nInnerHeight, nInnerWidth As Double
                ' Only the band height is fixed, and the width follows the control. On a 300 by 60
                ' control the title fills rows 0 to 20, the sub-title rows 20 to 40, and the last
                ' 20 rows stay white from the clear.
                nInnerWidth = nWidth : nInnerHeight = 20 : nInnerSize = nWidth


                'HEADER
                Dim rcHeader As New RectangleF
                rcHeader.X = 0
                rcHeader.Y = 0
                rcHeader.Width = nInnerSize
                rcHeader.Height = nInnerHeight
                dc.DrawText(rcHeader, m_sTitle, New Font("Arial", 10, FontStyle.Bold), Black, Transparent, DrawingEx.TextSizingType.Default, DrawingEx.HorizontalAlignment.LEFT, DrawingEx.VerticalAlignment.MIDDLE)
                'SUB HEADER
                Dim rcSubHeader As New RectangleF
                rcSubHeader.X = 0
                rcSubHeader.Y = rcHeader.Bottom
                rcSubHeader.Width = nInnerSize
                rcSubHeader.Height = nInnerHeight
                dc.DrawText(rcSubHeader, m_sSubTitle, New Font("Arial", 9, FontStyle.Regular), Gray, Transparent, DrawingEx.TextSizingType.Default, DrawingEx.HorizontalAlignment.LEFT, DrawingEx.VerticalAlignment.MIDDLE)

            End With
        End If
    End Sub

    Private Sub Growth_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Invalidate()
    End Sub

    'added to resolve resizing issue when screens are reduced from maximum size and dividers are not pre-moved.
    Private Sub Growth_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        Me.Invalidate()
    End Sub

End Class
