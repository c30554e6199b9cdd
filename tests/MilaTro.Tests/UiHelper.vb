Imports System.Reflection

''' <summary>
''' Runs the message loop until a condition holds, and answers the modal dialogs and message boxes
''' that a job opens, recording the text of each message box.
''' </summary>
Public Class UiHelper
    Implements IDisposable

    Private WithEvents m_oTimer As New Timer With {.Interval = 50}
    Private m_lSeen As New List(Of Form)

    ''' <summary>the text of every message box shown</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>the title and the buttons of each, as "title: buttons"</summary>
    Public ReadOnly Titles As New List(Of String)
    ''' <summary>what went wrong in an answer to a dialog</summary>
    Public ReadOnly Errors As New List(Of Exception)
    ''' <summary>the button a message box is answered with</summary>
    Public Property Answer As DialogResult = DialogResult.OK
    ''' <summary>what to do with any other modal form; by default it is cancelled</summary>
    Public Property OnDialog As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Cancel

    Public Sub New()
        m_oTimer.Start()
    End Sub

    Public Shared Function Pump(ByVal oCondition As Func(Of Boolean), Optional ByVal nSeconds As Integer = 20) As Boolean
        Dim dtEnd As Date = Date.Now.AddSeconds(nSeconds)
        Do Until oCondition() OrElse Date.Now > dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return oCondition()
    End Function

    ''' <summary>a control or item that a form keeps to itself</summary>
    Public Shared Function GetMember(Of T)(ByVal oObject As Object, ByVal sName As String) As T
        Dim oType As Type = oObject.GetType
        Do Until IsNothing(oType)
            Dim oProperty As PropertyInfo = oType.GetProperty(sName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            If Not IsNothing(oProperty) Then Return CType(oProperty.GetValue(oObject), T)
            Dim oField As FieldInfo = oType.GetField(sName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            If Not IsNothing(oField) Then Return CType(oField.GetValue(oObject), T)
            oType = oType.BaseType
        Loop
        Return Nothing
    End Function

    Private Sub m_oTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_oTimer.Tick
        m_lSeen.RemoveAll(Function(f) Not f.Visible)
        For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList
            If oForm.Modal AndAlso oForm.Visible AndAlso Not m_lSeen.Contains(oForm) Then
                m_lSeen.Add(oForm)
                Dim oText As FieldInfo = oForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                If Not IsNothing(oText) Then
                    Messages.Add(CStr(oText.GetValue(oForm)))
                    Titles.Add(oForm.Text & ": " & oForm.GetType.GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oForm).ToString)
                    oForm.DialogResult = Answer
                Else
                    ' A failure in the answer closes the dialog and is reported by the test.
                    Try
                        OnDialog.Invoke(oForm)
                    Catch ex As Exception
                        Errors.Add(ex)
                        oForm.DialogResult = DialogResult.Cancel
                    End Try
                End If
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oTimer.Stop()
        m_oTimer.Dispose()
    End Sub

End Class
