Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports [Objects]=ZalvaRo.Objects

Partial Public Class MenuBar
  Inherits Component

#Region " Member Variables "

  ''' <summary>
  ''' Supplies the version check and the title used when building the help menu.
  ''' </summary>
  Private oAppConfig As New AppConfig

#End Region ' Member Variables

#Region " Menu Methods "

  ' Build the help menu
  Public Sub BuildHelpMenu(ByRef oMenu As ToolStripMenuItem, Optional ByVal nIndex As Integer = -1)
    ' Counted before anything is added, so the separator checks at the start and end see only the
    ' host's own items. Each help item moves out of HelpMenu when placed, so later lookups by its
    ' name return Nothing and this method can run only once per instance.
    Dim nCount As Integer = oMenu.DropdownItems.Count
    Dim bAdded As Boolean = False
    ' Stays -1, so entries for the On The Web submenu are always appended in call order.
    Dim nAbout As Integer = -1

    ' Check for separator
    If ((nCount > 0) And (nIndex = -1)) Then
      ' Appending after existing items needs a leading separator; inserting at nIndex gets a
      ' trailing one at the end instead.
      BuildMenu(oMenu, New ToolStripSeparator, nIndex)
    End If ' If ((nCount > 0) And (nIndex = -1))

    ' Get the menu item
    With CType(HelpMenu.Items.Item("Contents"), ToolStripMenuItem)
      ' Add in the function key
      .ShortcutKeys = Keys.F1

      ' Hook
      AddHandler .Click, AddressOf _OnHelpContents

      ' Look the item up before BuildMenu, because adding it to oMenu takes it out of HelpMenu.
      BuildMenu(oMenu, CType(HelpMenu.Items.Item("Contents"), ToolStripMenuItem), nIndex)
    End With ' Content
    With CType(HelpMenu.Items.Item("Index"), ToolStripMenuItem)
      ' Add in the function key
      .ShortcutKeys = Keys.F2

      ' Hook
      AddHandler .Click, AddressOf _OnHelpIndex

      BuildMenu(oMenu, CType(HelpMenu.Items.Item("Index"), ToolStripMenuItem), nIndex)
    End With ' Index
    With CType(HelpMenu.Items.Item("Search"), ToolStripMenuItem)
      ' Add in the function key
      .ShortcutKeys = Keys.F3

      ' Hook
      AddHandler .Click, AddressOf _OnHelpSearch

      BuildMenu(oMenu, CType(HelpMenu.Items.Item("Search"), ToolStripMenuItem), nIndex)
    End With ' Search

    BuildMenu(oMenu, New ToolStripSeparator(), nIndex)
    With CType(HelpMenu.Items.Item("License"), ToolStripMenuItem)
      AddHandler .Click, AddressOf _OnHelpLicense

      BuildMenu(oMenu, CType(HelpMenu.Items.Item("License"), ToolStripMenuItem), nIndex)
    End With ' License

    BuildMenu(oMenu, New ToolStripSeparator(), nIndex)
    With CType(HelpMenu.Items.Item("Code"), ToolStripMenuItem)
      AddHandler .Click, AddressOf _OnHelpCode

      BuildMenu(oMenu, CType(HelpMenu.Items.Item("Code"), ToolStripMenuItem), nIndex)
    End With ' Enter Code
    With CType(HelpMenu.Items.Item("Release"), ToolStripMenuItem)
      AddHandler .Click, AddressOf _OnHelpRelease

      BuildMenu(oMenu, CType(HelpMenu.Items.Item("Release"), ToolStripMenuItem), nIndex)
    End With ' Release Info

    BuildMenu(oMenu, New ToolStripSeparator(), nIndex)
    bAdded = False
    ' Update is offered only when the config reports this is not the latest version.
    If (Not (IsNothing(oAppConfig)) AndAlso Not (oAppConfig.IsLatestVersion)) Then
      With CType(HelpMenu.Items.Item("Update"), ToolStripMenuItem)
        AddHandler .Click, AddressOf _OnHelpUpdate

        BuildMenu(oMenu, CType(HelpMenu.Items.Item("Update"), ToolStripMenuItem), nIndex)

        bAdded = True
      End With ' Update
    End If ' If (Not (IsNothing(oAppConfig)) AndAlso Not (oAppConfig.IsLatestVersion))

    With CType(HelpMenu.Items.Item("Upgrade"), ToolStripMenuItem)
      AddHandler .Click, AddressOf _OnHelpUpgrade

      BuildMenu(oMenu, CType(HelpMenu.Items.Item("Upgrade"), ToolStripMenuItem), nIndex)

      bAdded = True
    End With ' Upgrade

    If (bAdded) Then
      BuildMenu(oMenu, New ToolStripSeparator(), nIndex)
    End If ' If (bAdded)

    With CType(HelpMenu.Items.Item("OnTheWeb"), ToolStripMenuItem)
      With CType(HelpMenu.Items.Item("Home"), ToolStripMenuItem)
        AddHandler .Click, AddressOf _OnHelpHome

        ' Home, Product, Contact and Account are top-level HelpMenu items and move under OnTheWeb
        ' here; OnTheWeb itself moves into oMenu only at the end of this block, so its lookups
        ' stay valid until then.
        BuildMenu(CType(HelpMenu.Items.Item("OnTheWeb"), ToolStripMenuItem), CType(HelpMenu.Items.Item("Home"), ToolStripMenuItem), nAbout)
      End With ' Home Page
      With CType(HelpMenu.Items.Item("Product"), ToolStripMenuItem)
        AddHandler .Click, AddressOf _OnHelpProduct

        BuildMenu(CType(HelpMenu.Items.Item("OnTheWeb"), ToolStripMenuItem), CType(HelpMenu.Items.Item("Product"), ToolStripMenuItem), nAbout)
      End With ' Product Page
      BuildMenu(CType(HelpMenu.Items.Item("OnTheWeb"), ToolStripMenuItem), New ToolStripSeparator(), nAbout)

      With CType(HelpMenu.Items.Item("Contact"), ToolStripMenuItem)
        With .DropDownItems
          ' Support and Feedback already sit in Contact's own drop-down, so they are wired in
          ' place and move along with Contact.
          AddHandler .Item("Support").Click, AddressOf _OnHelpSupport
          AddHandler .Item("Feedback").Click, AddressOf _OnHelpFeedback
        End With ' .DropDownItems

        BuildMenu(CType(HelpMenu.Items.Item("OnTheWeb"), ToolStripMenuItem), CType(HelpMenu.Items.Item("Contact"), ToolStripMenuItem), nAbout)
      End With ' Contact

      BuildMenu(CType(HelpMenu.Items.Item("OnTheWeb"), ToolStripMenuItem), New ToolStripSeparator, nAbout)

      With CType(HelpMenu.Items.Item("Account"), ToolStripMenuItem)
        AddHandler .Click, AddressOf _OnHelpAccount

        BuildMenu(CType(HelpMenu.Items.Item("OnTheWeb"), ToolStripMenuItem), CType(HelpMenu.Items.Item("Account"), ToolStripMenuItem), nAbout)
      End With ' Account

      BuildMenu(oMenu, CType(HelpMenu.Items.Item("OnTheWeb"), ToolStripMenuItem), nIndex)
      BuildMenu(oMenu, New ToolStripSeparator(), nIndex)
    End With ' On The Web

    With CType(HelpMenu.Items.Item("About"), ToolStripMenuItem)
      ' The About entry shows the title from the config.
      .Text = "About " & oAppConfig.Title

      AddHandler .Click, AddressOf _OnHelpAbout

      BuildMenu(oMenu, CType(HelpMenu.Items.Item("About"), ToolStripMenuItem), nIndex)
    End With ' About

    ' An inserted block sits before the host's remaining items, so close it with a separator.
    If ((nCount > 0) And (nIndex >= 0)) Then
      BuildMenu(oMenu, New ToolStripSeparator(), nIndex)
    End If ' If ((nCount > 0) And (nIndex >= 0))
  End Sub ' BuildHelpMenu

  ' Build the tools menu
  Public Sub BuildToolsMenu(ByRef oMenu As ToolStripMenuItem, Optional ByVal nIndex As Integer = -1, Optional ByVal oList As Generic.List(Of [Objects].Program) = Nothing)
    Dim nCount As Integer = oMenu.DropDownItems.Count

    ' Check for separator
    If ((nCount > 0) And (nIndex = -1)) Then
      ' Appending after existing items needs a leading separator; inserting at nIndex gets a
      ' trailing one at the end instead.
      BuildMenu(oMenu, New ToolStripSeparator(), nIndex)
    End If ' If ((nCount > 0) And (nIndex = -1))

    ' Get the menu item
    With CType(ToolsMenu.Items.Item("Calculator"), ToolStripMenuItem)
      ' Add in the function key
      .ShortcutKeys = Keys.C Or Keys.Alt

      ' Hook
      AddHandler .Click, AddressOf _OnToolsCalculator

      BuildMenu(oMenu, CType(ToolsMenu.Items.Item("Calculator"), ToolStripMenuItem), nIndex)
    End With ' CType(ToolsMenu.Items.Item("Calculator"), ToolStripMenuItem)

    ' With no list or an empty list, neither the separator nor any program entries are added.
    If Not IsNothing(oList) AndAlso (oList.Count > 0) Then
      ' Build a menu item and attach the program
      BuildMenu(oMenu, New System.Windows.Forms.ToolStripSeparator(), nIndex)

      ' Enumerate the items
      For Each oProg As [Objects].Program In oList
        Dim oMenuItem As New ToolStripMenuItem

        With oMenuItem
          .Name = oProg.Name
          .Text = oProg.Title
          .Image = oProg.Image.ToBitmap
          ' The Tag carries the program back to _OnProgramLink when the entry is clicked.
          .Tag = oProg

          ' Every program entry shares this handler; the Tag tells them apart.
          AddHandler .Click, AddressOf _OnProgramLink
        End With ' oMenuItem
        BuildMenu(oMenu, oMenuItem, nIndex)
      Next
    End If

    ' An inserted block sits before the host's remaining items, so close it with a separator.
    If ((nCount > 0) And (nIndex >= 0)) Then
      BuildMenu(oMenu, New ToolStripSeparator(), nIndex)
    End If ' If ((nCount > 0) And (nIndex >= 0))
  End Sub ' BuildToolsMenu

  Private Sub BuildMenu(ByRef oMenu As ToolStripMenuItem, ByVal oMenuItem As ToolStripItem, ByRef nIndex As Integer)
    ' The item is taken out of its own strip first: Mono's Add leaves it there too, laid out as
    ' that strip lays it out.
    If Not (IsNothing(oMenuItem.Owner)) Then oMenuItem.Owner.Items.Remove(oMenuItem)

    ' Appends when the drop-down is empty or nIndex is -1 or lower. An index of 0 or more then
    ' moves past the appended item, so the next item follows it.
    If ((oMenu.DropDownItems.Count <= 0) Or (nIndex <= -1)) Then
      oMenu.DropDownItems.Add(oMenuItem)
      If nIndex > -1 Then nIndex = oMenu.DropDownItems.Count
    Else
      ' Inserting advances nIndex through ByRef, so the caller's next item lands right after this
      ' one and the block keeps its order; starting at 2, three items go to 2, 3 and 4.
      oMenu.DropDownItems.Insert(nIndex, oMenuItem)

      nIndex += 1
    End If ' If ((oMenu.DropDownItems.Count <= 0) Or (nIndex <= -1))
  End Sub ' BuildMenu

#End Region ' Menu Methods

#Region " Help Menu "

  ' Standard Help menu
  ' On Help Contents
  Public Event OnHelpContents()

  ' On Help Index
  Public Event OnHelpIndex()

  ' On Help Search
  Public Event OnHelpSearch()

  ' On Help license
  Public Event OnHelpLicense()

  ' On Help Code
  Public Event OnHelpCode()

  ' On Release Info
  Public Event OnHelpRelease()

  ' On Help Update
  Public Event OnHelpUpdate()

  ' On Help Upgrade
  Public Event OnHelpUpgrade()

  ' On Help Home Page
  Public Event OnHelpHome()

  ' On Help Product Page
  Public Event OnHelpProduct()

  ' On Help Support
  Public Event OnHelpSupport()

  ' On Help Feedback
  Public Event OnHelpFeedback()

  ' On Help Account
  Public Event OnHelpAccount()

  ' On Help About
  Public Event OnHelpAbout()

  ' Fire the help on contents event
  Private Sub _OnHelpContents()
    RaiseEvent OnHelpContents()
  End Sub ' _OnHelpContents

  ' Fire the help on index event
  Private Sub _OnHelpIndex()
    RaiseEvent OnHelpIndex()
  End Sub ' _OnHelpIndex

  ' Fire the help on search event
  Private Sub _OnHelpSearch()
    RaiseEvent OnHelpSearch()
  End Sub ' _OnHelpSearch

  ' Fire the help on license event
  Private Sub _OnHelpLicense()
    RaiseEvent OnHelpLicense()
  End Sub ' _OnHelpLicense

  ' Fire the help on code event
  Private Sub _OnHelpCode()
    RaiseEvent OnHelpCode()
  End Sub ' _OnHelpCode

  ' Fire the help on release event
  Private Sub _OnHelpRelease()
    RaiseEvent OnHelpRelease()
  End Sub ' _OnHelpRelease

  ' Fire the help on update event
  Private Sub _OnHelpUpdate()
    RaiseEvent OnHelpUpdate()
  End Sub ' _OnHelpUpdate

  ' Fire the help on upgrade event
  Private Sub _OnHelpUpgrade()
    RaiseEvent OnHelpUpgrade()
  End Sub ' _OnHelpUpgrade

#End Region ' Help Menu

#Region " On The Web Menu "

  ' Fire the help on home event
  Private Sub _OnHelpHome()
    RaiseEvent OnHelpHome()
  End Sub ' _OnHelpHome

  ' Fire the help on product event
  Private Sub _OnHelpProduct()
    RaiseEvent OnHelpProduct()
  End Sub ' _OnHelpProduct

  ' Fire the help on support event
  Private Sub _OnHelpSupport()
    RaiseEvent OnHelpSupport()
  End Sub ' _OnHelpSupport

  ' Fire the help on feedback event
  Private Sub _OnHelpFeedback()
    RaiseEvent OnHelpFeedback()
  End Sub ' _OnHelpFeedback

  ' Fire the help on account event
  Private Sub _OnHelpAccount()
    RaiseEvent OnHelpAccount()
  End Sub ' _OnHelpAccount

  ' Fire the help on about event
  Private Sub _OnHelpAbout()
    RaiseEvent OnHelpAbout()
  End Sub ' _OnHelpAbout

#End Region ' On The Web Menu

#Region " Tools Menu "

  Public Event OnToolsCalculator()
  Public Event OnProgramLink(ByVal oProg As [Objects].Program)

  Private Sub _OnToolsCalculator()
    RaiseEvent OnToolsCalculator()
  End Sub ' _OnToolsCalculator

  Public Sub _OnProgramLink(ByVal sender As Object, ByVal e As System.EventArgs)
    ' Get the menu item
    Dim oMenu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

    ' Only a menu item whose Tag passes this type check raises OnProgramLink; other clicks do
    ' nothing.
    If Not (IsNothing(oMenu)) AndAlso _
       Not (IsNothing(oMenu.Tag)) AndAlso _
        (oMenu.Tag.GetType.IsAssignableFrom(GetType([Objects].Program))) Then

      ' Raise the event and pass the link
      RaiseEvent OnProgramLink(CType(oMenu.Tag, [Objects].Program))
    End If ' If Not (IsNothing(oMenu)) AndAlso _
    '   Not (IsNothing(oMenu.Tag)) AndAlso _
    '    (oMenu.Tag.GetType.IsAssignableFrom(GetType([Objects].Program))) Then
  End Sub ' _OnProgramLink

#End Region ' Tools Menu

End Class ' MenuBar
