#Region " Imports "

Imports System.Windows.Forms

#End Region

''' -----------------------------------------------------------------------------
''' Class	 : Messenger
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class provides message box functionality for use when calling application is not a windows object.
''' </summary>
''' <remarks>Supersedes the vb6 message box functionality.</remarks>
''' -----------------------------------------------------------------------------
Public Class Messenger

#Region " Shared Methods "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This shared method handles message box display.
    ''' </summary>
    ''' <param name="sText">Specifies the text to be displayed in the message box body.</param>
    ''' <param name="sTitle">Specifies the text to be displayed in the message box title bar.</param>
    ''' <param name="oMessageType">Specifies the message box type (Information, Warning, Error).</param>
    ''' <param name="oButtonType">Specifies the message box button type (OK, Yes/No, Yes/No/Cancel)</param>
    ''' <returns>The value of button pressed by user (Yes, No, OK, etc.)</returns>
    ''' <remarks>The message box will display according to the following input values.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Shared Function ShowMessageEx(ByVal sText As String, Optional ByVal sTitle As String = "", _
                                            Optional ByVal oMessageType As MessageType = MessageType.Information, _
                                            Optional ByVal oButtonType As ButtonType = ButtonType.Ok) As DialogResult

        Dim oIcon As New MessageBoxIcon
        Dim oButtons As New MessageBoxButtons

        ' Check if title is not empty.
        If (String.IsNullOrEmpty(sTitle) = True) Then
            ' Use application name as title.
            sTitle = Application.ProductName.Trim()
            Dim iPos As Integer = sTitle.IndexOf(" ")
            If (iPos <> -1) Then
                sTitle = sTitle.Substring(0, iPos).Trim()
            End If
        End If
        ' Assign messagbebox icon type based on messagetype selection.
        Select Case oMessageType
            Case MessageType.Question
                oIcon = MessageBoxIcon.Question
            Case MessageType.Warning
                oIcon = MessageBoxIcon.Exclamation
            Case MessageType.Error
                oIcon = MessageBoxIcon.Error
            Case Else
                oIcon = MessageBoxIcon.Information
        End Select
        ' Assign messagebebox button type based on messagetype selection.
        Select Case oButtonType
            Case ButtonType.YesNo
                oButtons = MessageBoxButtons.YesNo
            Case ButtonType.YesNoCancel
                oButtons = MessageBoxButtons.YesNoCancel
            Case ButtonType.RetryCancel
                oButtons = MessageBoxButtons.RetryCancel
            Case Else
                oButtons = MessageBoxButtons.OK
        End Select

        Return (MessageBox.Show(sText, sTitle, oButtons, oIcon))

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This shared method handles message box display.
    ''' </summary>
    ''' <param name="sText">Specifies the text to be displayed in the message box body.</param>
    ''' <param name="oMessageType">Specifies the message box type (Information, Warning, Error).</param>
    ''' <param name="oButtonType">Specifies the message box button type (OK, Yes/No, Yes/No/Cancel)</param>
    ''' <returns>The value of button pressed by user (Yes, No, OK, etc.)</returns>
    ''' <remarks>The message box will display according to the following input values.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Shared Function ShowMessage(ByVal sText As String, _
                                        Optional ByVal oMessageType As MessageType = MessageType.Information, _
                                        Optional ByVal oButtonType As ButtonType = ButtonType.Ok) As DialogResult
        Dim sTitle As String
        Dim iPos As Integer

        ' Assign the ProgramInfo title to the sTitle variable.
        sTitle = Application.ProductName.Trim()
        iPos = sTitle.IndexOf(" ")
        If (iPos <> -1) Then
            sTitle = sTitle.Substring(0, iPos).Trim()
        End If

        Return (ShowMessageEx(sText, sTitle, oMessageType, oButtonType))
    End Function
#End Region

#Region " Enumerators "
    Public Enum MessageType
        Information = 1
        Question
        Warning
        Exclamation = Warning
        [Error]
    End Enum
    Public Enum ButtonType
        Ok = 1
        YesNo
        YesNoCancel
        RetryCancel
    End Enum
#End Region

End Class
