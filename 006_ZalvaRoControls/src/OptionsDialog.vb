' Hosts a tabbed options form in which each tab page carries one OptionList named "OptionList",
' and keeps the settings in a two-column Name/Value table. Callers build pages with AddGroup, then
' add subgroups, settings and options, which land on the most recently added page unless an index
' is given. Each new setting takes its starting value from the stored table when a row with its
' name exists. Open loads every page's list and shows the form modally; OK writes all settings
' back through Save, and closing the form or switching tabs resets every list.
Imports System.Data
Imports System.Collections.Generic
Imports ZalvaRo.Objects
Imports ZalvaRo.Data
Imports System.Windows.Forms

Public Class OptionsDialog
    ''' <summary>
    ''' Backing store for the Name/Value rows. GetDataValue loads it on first use and Save rewrites
    ''' it.
    ''' </summary>
    Private oDatabase As New Database
    ''' <summary>
    ''' Last selected tab, kept across Open calls so the dialog reopens on the same page.
    ''' </summary>
    Private m_nTabIndex As Integer = 0

    Public Property Title() As String
        Get
            Return Me.Text
        End Get

        Set(ByVal Value As String)
            Me.Text = Value
        End Set
    End Property

    Public Property FilePath() As String
        Get
            Return oDatabase.FilePath
        End Get

        Set(ByVal Value As String)
            oDatabase.FilePath = Value
        End Set
    End Property

    ''' <summary>
    ''' An empty path leaves the database's own FilePath unchanged.
    ''' </summary>
    Public Sub New(Optional ByVal sFilePath As String = "")
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        If Not String.IsNullOrEmpty(sFilePath) Then
            oDatabase.FilePath = sFilePath
        End If
        ' The single image added here is index 0, which AddGroup assigns to every page.
        TabCtrl.ImageList = New ImageList
        TabCtrl.ImageList.Images.Add(My.Resources.PropertyTabImage)

        'Setup Database Schema
        oDatabase.Table.Clear()
        oDatabase.Table.AddColumn("Name", GetType(String))
        oDatabase.Table.AddColumn("Value", GetType(Object))
       
        ' Removes any tab pages from the designer, so only pages added through AddGroup exist.
        Clear()

    End Sub

    ''' <summary>
    ''' Returns the new page's zero-based index. The list's name "OptionList" is the key every other
    ''' method uses to find it on a page.
    ''' </summary>
    Public Function AddGroup(ByVal sName As String) As Integer
        Dim oPage As New TabPage
        Dim oList As New OptionList

        oList.Name = "OptionList"
        oList.BorderStyle = BorderStyle.None
        oList.Dock = DockStyle.Fill

        oPage.ImageIndex = 0
        oPage.Text = sName
        oPage.Controls.Add(oList)
        TabCtrl.TabPages.Add(oPage)
        Return TabCtrl.TabPages.Count - 1
    End Function

    ''' <summary>
    ''' Only nIndex = -1 is mapped to the last page. Returns the page's group count after adding, or
    ''' -1 when there are no pages, the index is too high or the page has no OptionList.
    ''' </summary>
    Public Function AddSubGroup(ByVal sName As String, Optional ByVal bIsVisible As Boolean = True, Optional ByVal nIndex As Integer = -1) As Integer

        Dim nCount As Integer = TabCtrl.TabPages.Count

        If nCount > 0 Then

            If nIndex = -1 Then nIndex = nCount - 1

            If nIndex < nCount Then

                Dim oList As OptionList

                oList = TabCtrl.TabPages(nIndex).Controls("OptionList")

                If Not IsNothing(oList) Then

                    oList.AddGroup(sName, bIsVisible)

                    Return oList.Groups.Count

                End If

            End If
        End If

        Return -1

    End Function

    Public Function AddSetting(ByVal sTitle As String, Optional ByVal oType As OptionList.SettingType = OptionList.SettingType.String, Optional ByVal oValue As Object = Nothing, Optional ByVal bRequired As Boolean = True, Optional ByVal bVisible As Boolean = True, Optional ByVal oOptions As List(Of OptionList.Option) = Nothing, Optional ByVal nSubGroupID As Integer = -1, Optional ByVal nIndex As Integer = -1) As Integer

        Return AddSetting(sTitle, "", oType, oValue, bRequired, bVisible, oOptions, nSubGroupID, nIndex)

    End Function

    ''' <summary>
    ''' Returns the page's setting count after adding, or -1 under the same conditions as
    ''' AddSubGroup.
    ''' </summary>
    Public Function AddSetting(ByVal sTitle As String, ByVal sName As String, Optional ByVal oType As OptionList.SettingType = OptionList.SettingType.String, Optional ByVal oValue As Object = Nothing, Optional ByVal bRequired As Boolean = True, Optional ByVal bVisible As Boolean = True, Optional ByVal oOptions As List(Of OptionList.Option) = Nothing, Optional ByVal nSubGroupID As Integer = -1, Optional ByVal nIndex As Integer = -1) As Integer

        Dim nCount As Integer = TabCtrl.TabPages.Count

        If nCount > 0 Then

            If nIndex = -1 Then nIndex = nCount - 1

            If nIndex < nCount Then

                Dim oList As OptionList

                oList = TabCtrl.TabPages(nIndex).Controls("OptionList")

                If Not IsNothing(oList) Then

                    ' The lookup key is sName, or else the title trimmed with its spaces turned to
                    ' underscores, so " Max Size " becomes "Max_Size". A stored row under that key
                    ' replaces oValue.
                    oList.AddSetting(sTitle, sName, oType, GetDataValue(IIf(Not String.IsNullOrEmpty(sName), sName, sTitle.Trim.Replace(" ", "_")), oValue, oType), bRequired, bVisible, oOptions, nSubGroupID)

                    Return oList.Settings.Count

                End If

            End If
        End If

        Return -1

    End Function

    Public Sub SetSettingValue(ByVal sName As String, ByVal oValue As Object, Optional ByVal nIndex As Integer = -1)

        Dim nCount As Integer = TabCtrl.TabPages.Count

        If nCount > 0 Then

            If nIndex = -1 Then nIndex = nCount - 1

            If nIndex < nCount Then

                Dim oList As OptionList

                oList = TabCtrl.TabPages(nIndex).Controls("OptionList")

                If Not IsNothing(oList) Then

                    oList.SetSettingValue(sName, oValue)

                End If

            End If
        End If

    End Sub

    Public Sub AddOption(ByVal sName As String, Optional ByVal sValue As String = "", Optional ByVal nSettingID As Integer = -1, Optional ByVal nIndex As Integer = -1)

        Dim nCount As Integer = TabCtrl.TabPages.Count

        If nCount > 0 Then

            If nIndex = -1 Then nIndex = nCount - 1

            If nIndex < nCount Then

                Dim oList As OptionList

                oList = TabCtrl.TabPages(nIndex).Controls("OptionList")

                If Not IsNothing(oList) Then

                    oList.AddOption(sName, sValue, nSettingID)

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the table from scratch. Rows are cleared first so settings no longer on the form
    ''' leave no stale rows, and each list's Save runs before its values are read. Returns the
    ''' database's save result.
    ''' </summary>
    Public Function Save() As Boolean

        Dim oList As OptionList
        Dim oPage As TabPage

        oDatabase.Table.ClearRows()

        For Each oPage In TabCtrl.TabPages

            oList = oPage.Controls("OptionList")

            If Not IsNothing(oList) Then

                oList.Save()

                For Each oSetting As OptionList.Setting In oList.Settings

                    Dim oStoredValue As Object = oSetting.Value

                    If oSetting.Type = OptionList.SettingType.Color Then
                        ' Colours are stored as integers. The setting's in-memory value stays a
                        ' colour.
                        oStoredValue = ColorTranslatorEx.ToInt(CType(oSetting.Value, Color))
                    End If

                    oDatabase.Table.AddRow(oSetting.Name, oStoredValue)

                Next

            End If

        Next

        Return oDatabase.Save

    End Function

    ''' <summary>
    ''' Searches pages in tab order and returns the first match, or Nothing when no page has the
    ''' setting.
    ''' </summary>
    Public Function GetSettingValue(ByVal sName As String) As Object

        Dim oList As OptionList
        Dim oPage As TabPage

        For Each oPage In Me.TabCtrl.TabPages

            oList = oPage.Controls("OptionList")

            If Not IsNothing(oList) Then

                If oList.IsSettingExisting(sName) Then

                    Return oList.GetSettingValue(sName)

                End If

            End If

        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Same search by numeric ID.
    ''' </summary>
    Public Function GetSettingValue(ByVal nID As Integer) As Object

        Dim oList As OptionList
        Dim oPage As TabPage

        For Each oPage In Me.TabCtrl.TabPages

            oList = oPage.Controls("OptionList")

            If Not IsNothing(oList) Then

                If oList.IsSettingExisting(nID) Then

                    Return oList.GetSettingValue(nID)

                End If

            End If

        Next

        Return Nothing

    End Function

    Public Sub Clear()

        Me.TabCtrl.TabPages.Clear()

    End Sub

    Public Sub Reset()

        Dim oList As OptionList
        Dim oPage As TabPage

        For Each oPage In TabCtrl.TabPages

            oList = oPage.Controls("OptionList")

            If Not IsNothing(oList) Then

                oList.Reset()

            End If

        Next

    End Sub

    ''' <summary>
    ''' Shows the form only when every page loaded. Returns True only when the user closes the form
    ''' with OK.
    ''' </summary>
    Public Function Open() As Boolean

        If LoadControls() Then

            If Me.ShowDialog() = DialogResult.OK Then

                Return True

            End If

        End If

        Return False

    End Function

    Private Function LoadControls() As Boolean

        Dim oList As OptionList
        Dim oPage As TabPage
        Dim nCount As Integer = 0

        For Each oPage In Me.TabCtrl.TabPages

            oList = oPage.Controls("OptionList")

            If Not IsNothing(oList) Then

                If oList.LoadData() Then

                    nCount += 1

                End If

            End If

        Next

        ' With no pages this range check fails and nothing is selected. Selecting a different tab
        ' raises SelectedIndexChanged, which stores the index and resets all lists.
        If m_nTabIndex < Me.TabCtrl.TabPages.Count And m_nTabIndex >= 0 Then

            Me.TabCtrl.SelectTab(m_nTabIndex)

        End If

        ' Pages without an OptionList, or whose LoadData fails, make this False. Zero pages give
        ' True.
        Return (nCount = Me.TabCtrl.TabPages.Count)

    End Function

    ''' <summary>
    ''' Returns oDefault when the database cannot be opened or has no row for sName. Stored colours
    ''' are integers, so they are turned back into colours here to mirror Save.
    ''' </summary>
    Private Function GetDataValue(ByVal sName As String, ByVal oDefault As Object, ByVal oType As OptionList.SettingType) As Object

        Dim oValue As Object = oDefault

        If Not oDatabase.IsOpen() Then

            oDatabase.Load()

        End If

        If oDatabase.IsOpen Then

            Dim oData As Object = oDatabase.Table.GetValue(sName, "Name", "Value")

            If Not IsNothing(oData) Then

                If oType = OptionList.SettingType.Color Then

                    oData = ColorTranslatorEx.FromInt(CInt(oData))

                End If

                oValue = oData

            End If

        End If

        Return oValue

    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Save()

    End Sub

    Private Sub OptionsDlg_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Resets every list whenever the form closes, whether by OK or otherwise.
        Reset()

    End Sub

    Private Sub TabCtrl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabCtrl.SelectedIndexChanged

        ' Stored so LoadControls reselects this tab on the next Open.
        m_nTabIndex = TabCtrl.SelectedIndex

        Reset()

    End Sub

End Class
