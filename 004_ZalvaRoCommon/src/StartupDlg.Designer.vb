<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StartupDlg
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StartupDlg))
        Me.btnTrial = New System.Windows.Forms.Button
        Me.btnActivate = New System.Windows.Forms.Button
        Me.lblTrial = New System.Windows.Forms.Label
        Me.lblActivate = New System.Windows.Forms.Label
        Me.lblOrder = New System.Windows.Forms.Label
        Me.btnOrder = New System.Windows.Forms.Button
        Me.pnlGroup = New System.Windows.Forms.Panel
        Me.pnlGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnTrial
        '
        Me.btnTrial.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnTrial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTrial.ForeColor = System.Drawing.Color.Black
        Me.btnTrial.Image = CType(resources.GetObject("btnTrial.Image"), System.Drawing.Image)
        Me.btnTrial.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTrial.Location = New System.Drawing.Point(16, 16)
        Me.btnTrial.Name = "btnTrial"
        Me.btnTrial.Size = New System.Drawing.Size(125, 25)
        Me.btnTrial.TabIndex = 4
        Me.btnTrial.Text = "Start Trial"
        Me.btnTrial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnTrial.UseVisualStyleBackColor = True
        '
        'btnActivate
        '
        Me.btnActivate.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnActivate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActivate.ForeColor = System.Drawing.Color.Black
        Me.btnActivate.Image = CType(resources.GetObject("btnActivate.Image"), System.Drawing.Image)
        Me.btnActivate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnActivate.Location = New System.Drawing.Point(16, 96)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.Size = New System.Drawing.Size(125, 25)
        Me.btnActivate.TabIndex = 6
        Me.btnActivate.Text = "Activate"
        Me.btnActivate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnActivate.UseVisualStyleBackColor = True
        '
        'lblTrial
        '
        Me.lblTrial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrial.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblTrial.Location = New System.Drawing.Point(152, 16)
        Me.lblTrial.Name = "lblTrial"
        Me.lblTrial.Size = New System.Drawing.Size(352, 32)
        Me.lblTrial.TabIndex = 5
        Me.lblTrial.Text = "Start Trial"
        '
        'lblActivate
        '
        Me.lblActivate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActivate.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblActivate.Location = New System.Drawing.Point(152, 96)
        Me.lblActivate.Name = "lblActivate"
        Me.lblActivate.Size = New System.Drawing.Size(352, 32)
        Me.lblActivate.TabIndex = 7
        Me.lblActivate.Text = "Activate"
        '
        'lblOrder
        '
        Me.lblOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrder.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.lblOrder.Location = New System.Drawing.Point(152, 184)
        Me.lblOrder.Name = "lblOrder"
        Me.lblOrder.Size = New System.Drawing.Size(352, 32)
        Me.lblOrder.TabIndex = 9
        Me.lblOrder.Text = "Order"
        '
        'btnOrder
        '
        Me.btnOrder.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOrder.ForeColor = System.Drawing.Color.Black
        Me.btnOrder.Image = CType(resources.GetObject("btnOrder.Image"), System.Drawing.Image)
        Me.btnOrder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOrder.Location = New System.Drawing.Point(16, 184)
        Me.btnOrder.Name = "btnOrder"
        Me.btnOrder.Size = New System.Drawing.Size(125, 25)
        Me.btnOrder.TabIndex = 8
        Me.btnOrder.Text = "Order"
        Me.btnOrder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOrder.UseVisualStyleBackColor = True
        '
        'pnlGroup
        '
        Me.pnlGroup.BackColor = System.Drawing.Color.DarkGray
        Me.pnlGroup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlGroup.Controls.Add(Me.btnOrder)
        Me.pnlGroup.Controls.Add(Me.btnTrial)
        Me.pnlGroup.Controls.Add(Me.lblOrder)
        Me.pnlGroup.Controls.Add(Me.btnActivate)
        Me.pnlGroup.Controls.Add(Me.lblActivate)
        Me.pnlGroup.Controls.Add(Me.lblTrial)
        Me.pnlGroup.Location = New System.Drawing.Point(10, 10)
        Me.pnlGroup.Name = "pnlGroup"
        Me.pnlGroup.Size = New System.Drawing.Size(525, 230)
        Me.pnlGroup.TabIndex = 1
        '
        'StartupDlg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 247)
        Me.Controls.Add(Me.pnlGroup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "StartupDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Welcome To Program"
        Me.pnlGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents btnTrial As System.Windows.Forms.Button
    Private WithEvents btnActivate As System.Windows.Forms.Button
    Friend WithEvents lblTrial As System.Windows.Forms.Label
    Friend WithEvents lblActivate As System.Windows.Forms.Label
    Friend WithEvents lblOrder As System.Windows.Forms.Label
    Private WithEvents btnOrder As System.Windows.Forms.Button
    Friend WithEvents pnlGroup As System.Windows.Forms.Panel
End Class
