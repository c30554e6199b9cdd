<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnectionDlg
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
	Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConnectionDlg))
	Me.lblStatus = New System.Windows.Forms.Label
	Me.PictureBox1 = New System.Windows.Forms.PictureBox
	Me.btnCancel = New System.Windows.Forms.Button
	CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
	Me.SuspendLayout()
	'
	'lblStatus
	'
	Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	Me.lblStatus.Location = New System.Drawing.Point(50, 40)
	Me.lblStatus.Name = "lblStatus"
	Me.lblStatus.Size = New System.Drawing.Size(285, 20)
	Me.lblStatus.TabIndex = 2
	Me.lblStatus.Text = "Idle"
	Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
	'
	'PictureBox1
	'
	Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
	Me.PictureBox1.Location = New System.Drawing.Point(10, 35)
	Me.PictureBox1.Name = "PictureBox1"
	Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
	Me.PictureBox1.TabIndex = 3
	Me.PictureBox1.TabStop = False
	'
	'btnCancel
	'
	Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
	Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
	Me.btnCancel.Location = New System.Drawing.Point(260, 90)
	Me.btnCancel.Name = "btnCancel"
	Me.btnCancel.Size = New System.Drawing.Size(75, 25)
	Me.btnCancel.TabIndex = 4
	Me.btnCancel.Text = "Cancel"
	Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
	Me.btnCancel.UseVisualStyleBackColor = True
	'
	'ConnectionDlg
	'
	Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
	Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
	Me.ClientSize = New System.Drawing.Size(344, 124)
	Me.ControlBox = False
	Me.Controls.Add(Me.btnCancel)
	Me.Controls.Add(Me.PictureBox1)
	Me.Controls.Add(Me.lblStatus)
	Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
	Me.MaximizeBox = False
	Me.MinimizeBox = False
	Me.Name = "ConnectionDlg"
	Me.ShowIcon = False
	Me.ShowInTaskbar = False
	Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
	Me.Text = "Please Wait..."
	Me.TopMost = True
	CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
	Me.ResumeLayout(False)

End Sub
	Private WithEvents lblStatus As System.Windows.Forms.Label
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
