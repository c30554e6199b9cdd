<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InvestmentDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Layout = New System.Windows.Forms.FlowLayoutPanel
        Me.lblHeader = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Layout
        '
        Me.Layout.AutoScroll = True
        Me.Layout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Layout.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.Layout.Location = New System.Drawing.Point(0, 44)
        Me.Layout.Margin = New System.Windows.Forms.Padding(0)
        Me.Layout.Name = "Layout"
        Me.Layout.Size = New System.Drawing.Size(784, 518)
        Me.Layout.TabIndex = 0
        Me.Layout.WrapContents = False
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.Black
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Padding = New System.Windows.Forms.Padding(10)
        Me.lblHeader.Size = New System.Drawing.Size(79, 44)
        Me.lblHeader.TabIndex = 1
        Me.lblHeader.Text = "Picks"
        '
        'InvestmentDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.Layout)
        Me.Controls.Add(Me.lblHeader)
        Me.Name = "InvestmentDialog"
        Me.Text = "Investments"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Layout As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblHeader As System.Windows.Forms.Label

End Class
