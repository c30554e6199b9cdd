' Edits the values of a ParameterList through an OptionList grid. On load it builds one visible
' "Parameters" group with a setting per parameter, typed from the parameter's value type. On OK it
' copies each saved setting value back to the parameter of the same name. List must be set before
' the form loads, or the grid stays empty.
Imports System.Collections.Generic
Imports ZalvaRo.Objects
Imports ZalvaRo.Controls.OptionList

Public Class ParameterDialog

    Private m_oList As ParameterList


    Public Property List() As ParameterList
        Get
            Return m_oList
        End Get
        Set(ByVal Value As ParameterList)
            m_oList = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub ParameterDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Grid.Rows.Clear()

        If Not IsNothing(m_oList) Then

            Grid.AddGroup("Parameters", True)

            For Each oParameter As ParameterItem In m_oList.List

                Grid.AddSetting(oParameter.Name, Grid.GetSettingType(oParameter.ValueType), oParameter.Value, True, True, Nothing, -1)

            Next

            Grid.LoadData()

        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If Grid.Save() Then

            For Each oSetting As Setting In Grid.Settings

                ' Only the first parameter with a matching name is updated. Settings with no match
                ' are ignored.
                For nIndex As Integer = 0 To m_oList.Count - 1

                    If oSetting.Name = m_oList.Parameter(nIndex).Name Then

                        m_oList.Parameter(nIndex).Value = oSetting.Value

                        Exit For

                    End If

                Next

            Next

        End If

    End Sub

End Class
