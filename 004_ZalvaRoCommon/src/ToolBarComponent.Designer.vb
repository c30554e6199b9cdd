Partial Class ToolBarComponent
    Inherits System.ComponentModel.Component

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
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

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ToolBarComponent))
        Me.ToolBar = New System.Windows.Forms.ToolStrip
        Me.Help = New System.Windows.Forms.ToolStripButton
        Me.Calculator = New System.Windows.Forms.ToolStripButton
        Me.ToolBar.SuspendLayout()
        '
        'ToolBar
        '
        Me.ToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Help, Me.Calculator})
        Me.ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar.Name = "ToolBar"
        Me.ToolBar.Size = New System.Drawing.Size(100, 25)
        Me.ToolBar.TabIndex = 0
        Me.ToolBar.Text = "ToolStrip1"
        '
        'Help
        '
        Me.Help.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Help.Image = CType(resources.GetObject("Help.Image"), System.Drawing.Image)
        Me.Help.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Help.Name = "Help"
        Me.Help.Size = New System.Drawing.Size(23, 22)
        Me.Help.Text = "Help"
        '
        'Calculator
        '
        Me.Calculator.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Calculator.Image = CType(resources.GetObject("Calculator.Image"), System.Drawing.Image)
        Me.Calculator.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Calculator.Name = "Calculator"
        Me.Calculator.Size = New System.Drawing.Size(23, 22)
        Me.Calculator.Text = "Calculator"
        Me.ToolBar.ResumeLayout(False)
        Me.ToolBar.PerformLayout()

    End Sub
    Friend WithEvents ToolBar As System.Windows.Forms.ToolStrip
    Friend WithEvents Help As System.Windows.Forms.ToolStripButton
    Friend WithEvents Calculator As System.Windows.Forms.ToolStripButton
End Class
