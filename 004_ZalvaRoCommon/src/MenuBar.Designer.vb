Partial Class MenuBar
	Inherits System.ComponentModel.Component

	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New(ByVal container As System.ComponentModel.IContainer)
		MyClass.New()

		'Required for Windows.Forms Class Composition Designer support
		If (container IsNot Nothing) Then
			container.Add(Me)
		End If

	End Sub '(container As System.ComponentModel.IContainer)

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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MenuBar))
		Me.HelpMenu = New System.Windows.Forms.MenuStrip
		Me.Contents = New System.Windows.Forms.ToolStripMenuItem
		Me.Index = New System.Windows.Forms.ToolStripMenuItem
		Me.Search = New System.Windows.Forms.ToolStripMenuItem
		Me.License = New System.Windows.Forms.ToolStripMenuItem
		Me.Code = New System.Windows.Forms.ToolStripMenuItem
		Me.Release = New System.Windows.Forms.ToolStripMenuItem
		Me.Update = New System.Windows.Forms.ToolStripMenuItem
		Me.Upgrade = New System.Windows.Forms.ToolStripMenuItem
		Me.OnTheWeb = New System.Windows.Forms.ToolStripMenuItem
		Me.Home = New System.Windows.Forms.ToolStripMenuItem
		Me.Product = New System.Windows.Forms.ToolStripMenuItem
		Me.Contact = New System.Windows.Forms.ToolStripMenuItem
		Me.Support = New System.Windows.Forms.ToolStripMenuItem
		Me.Feedback = New System.Windows.Forms.ToolStripMenuItem
		Me.Account = New System.Windows.Forms.ToolStripMenuItem
		Me.About = New System.Windows.Forms.ToolStripMenuItem
		Me.ToolsMenu = New System.Windows.Forms.MenuStrip
		Me.Calculator = New System.Windows.Forms.ToolStripMenuItem
		Me.HelpMenu.SuspendLayout()
		Me.ToolsMenu.SuspendLayout()
		'
		'HelpMenu
		'
		Me.HelpMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Contents, Me.Index, Me.Search, Me.License, Me.Code, Me.Release, Me.Update, Me.Upgrade, Me.OnTheWeb, Me.Home, Me.Product, Me.Contact, Me.Account, Me.About})
		Me.HelpMenu.Location = New System.Drawing.Point(0, 0)
		Me.HelpMenu.Name = "HelpMenu"
		Me.HelpMenu.Size = New System.Drawing.Size(200, 24)
		Me.HelpMenu.TabIndex = 0
		Me.HelpMenu.Text = "Help"
		'
		'Contents
		'
		Me.Contents.Image = CType(resources.GetObject("Contents.Image"), System.Drawing.Image)
		Me.Contents.Name = "Contents"
		Me.Contents.Size = New System.Drawing.Size(83, 20)
		Me.Contents.Text = "Contents"
		'
		'Index
		'
		Me.Index.Image = CType(resources.GetObject("Index.Image"), System.Drawing.Image)
		Me.Index.Name = "Index"
		Me.Index.Size = New System.Drawing.Size(63, 20)
		Me.Index.Text = "Index"
		'
		'Search
		'
		Me.Search.Image = CType(resources.GetObject("Search.Image"), System.Drawing.Image)
		Me.Search.Name = "Search"
		Me.Search.Size = New System.Drawing.Size(70, 20)
		Me.Search.Text = "Search"
		'
		'License
		'
		Me.License.Image = CType(resources.GetObject("License.Image"), System.Drawing.Image)
		Me.License.Name = "License"
		Me.License.Size = New System.Drawing.Size(74, 20)
		Me.License.Text = "License"
		'
		'Code
		'
		Me.Code.Image = CType(resources.GetObject("Code.Image"), System.Drawing.Image)
		Me.Code.Name = "Code"
		Me.Code.Size = New System.Drawing.Size(93, 20)
		Me.Code.Text = "Enter Code"
		'
		'Release
		'
		Me.Release.Image = CType(resources.GetObject("Release.Image"), System.Drawing.Image)
		Me.Release.Name = "Release"
		Me.Release.Size = New System.Drawing.Size(98, 20)
		Me.Release.Text = "Release Info"
		'
		'Update
		'
		Me.Update.Image = CType(resources.GetObject("Update.Image"), System.Drawing.Image)
		Me.Update.Name = "Update"
		Me.Update.Size = New System.Drawing.Size(73, 20)
		Me.Update.Text = "Update"
		'
		'Upgrade
		'
		Me.Upgrade.Image = CType(resources.GetObject("Upgrade.Image"), System.Drawing.Image)
		Me.Upgrade.Name = "Upgrade"
		Me.Upgrade.Size = New System.Drawing.Size(80, 20)
		Me.Upgrade.Text = "Upgrade"
		'
		'OnTheWeb
		'
		Me.OnTheWeb.Image = CType(resources.GetObject("OnTheWeb.Image"), System.Drawing.Image)
		Me.OnTheWeb.Name = "OnTheWeb"
		Me.OnTheWeb.Size = New System.Drawing.Size(101, 20)
		Me.OnTheWeb.Text = "On The Web"
		'
		'Home
		'
		Me.Home.Image = CType(resources.GetObject("Home.Image"), System.Drawing.Image)
		Me.Home.Name = "Home"
		Me.Home.Size = New System.Drawing.Size(97, 20)
		Me.Home.Text = "Home Page"
		'
		'Product
		'
		Me.Product.Image = CType(resources.GetObject("Product.Image"), System.Drawing.Image)
		Me.Product.Name = "Product"
		Me.Product.Size = New System.Drawing.Size(106, 20)
		Me.Product.Text = "Product Page"
		'
		'Contact
		'
		Me.Contact.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Support, Me.Feedback})
		Me.Contact.Image = CType(resources.GetObject("Contact.Image"), System.Drawing.Image)
		Me.Contact.Name = "Contact"
		Me.Contact.Size = New System.Drawing.Size(77, 20)
		Me.Contact.Text = "Contact"
		'
		'Support
		'
		Me.Support.Image = CType(resources.GetObject("Support.Image"), System.Drawing.Image)
		Me.Support.Name = "Support"
		Me.Support.Size = New System.Drawing.Size(170, 22)
		Me.Support.Text = "Technical Support"
		'
		'Feedback
		'
		Me.Feedback.Image = CType(resources.GetObject("Feedback.Image"), System.Drawing.Image)
		Me.Feedback.Name = "Feedback"
		Me.Feedback.Size = New System.Drawing.Size(170, 22)
		Me.Feedback.Text = "Feedback"
		'
		'Account
		'
		Me.Account.Image = CType(resources.GetObject("Account.Image"), System.Drawing.Image)
		Me.Account.Name = "Account"
		Me.Account.Size = New System.Drawing.Size(78, 20)
		Me.Account.Text = "Manage"
		'
		'About
		'
		Me.About.Image = CType(resources.GetObject("About.Image"), System.Drawing.Image)
		Me.About.Name = "About"
		Me.About.Size = New System.Drawing.Size(68, 20)
		Me.About.Text = "About"
		'
		'ToolsMenu
		'
		Me.ToolsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Calculator})
		Me.ToolsMenu.Location = New System.Drawing.Point(0, 0)
		Me.ToolsMenu.Name = "ToolsMenu"
		Me.ToolsMenu.Size = New System.Drawing.Size(200, 24)
		Me.ToolsMenu.TabIndex = 0
		Me.ToolsMenu.Text = "Tools"
		'
		'Calculator
		'
		Me.Calculator.Image = CType(resources.GetObject("Calculator.Image"), System.Drawing.Image)
		Me.Calculator.Name = "Calculator"
		Me.Calculator.Size = New System.Drawing.Size(89, 20)
		Me.Calculator.Text = "Calculator"
		Me.HelpMenu.ResumeLayout(False)
		Me.HelpMenu.PerformLayout()
		Me.ToolsMenu.ResumeLayout(False)
		Me.ToolsMenu.PerformLayout()

	End Sub
	Friend WithEvents HelpMenu As System.Windows.Forms.MenuStrip
	Friend WithEvents Contents As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents Index As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolsMenu As System.Windows.Forms.MenuStrip
	Friend WithEvents Calculator As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents About As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents Update As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents License As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents Release As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents Upgrade As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents Code As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents OnTheWeb As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents Home As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents Contact As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents Support As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents Account As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents Product As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents Feedback As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents Search As System.Windows.Forms.ToolStripMenuItem

End Class ' MenuBar
