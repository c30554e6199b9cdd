' Classifies loosely typed values as empty, or as parseable numbers, booleans, dates or e-mail
' addresses. IsNull rules out Nothing, DBNull and blank text first. It then picks a branch by
' runtime type and uses IsNumeric and IsDate to confirm the value. Those helpers convert the value
' to text, try to parse it, and report False instead of throwing. No state is kept.
Imports System
Imports System.Text.RegularExpressions

Public Class Validator

    ''' <summary>
    ''' A value counts as null when it is Nothing, DBNull or empty text, when it is a sentinel
    ''' (Date, Integer, Long, Double or Single MinValue/MaxValue), or when it is NaN. For example, 5
    ''' gives False and Integer.MaxValue gives True. Types not matched below, such as Decimal, fall
    ''' through to True.
    ''' </summary>
    Shared Function IsNull( _
            ByVal oValue As Object _
        ) As Boolean

        ' AndAlso short-circuits, so ToString is reached only after Nothing and DBNull are ruled
        ' out.
        If (Not IsNothing(oValue)) AndAlso _
            (Not IsDBNull(oValue)) AndAlso _
            (oValue IsNot DBNull.Value) AndAlso _
            (Not String.IsNullOrEmpty(oValue.ToString())) Then

            If oValue.GetType().IsAssignableFrom(GetType(String)) AndAlso _
                Not String.IsNullOrEmpty(CType(oValue, String)) Then

                Return False

            ElseIf oValue.GetType().IsAssignableFrom(GetType(Date)) AndAlso _
                (IsDate(oValue)) AndAlso _
                (Not (CType(oValue, Date) = Date.MinValue)) AndAlso _
                (Not (CType(oValue, Date) = Date.MaxValue)) Then

                Return False

            ElseIf oValue.GetType().IsAssignableFrom(GetType(Integer)) AndAlso _
                (IsNumeric(oValue)) AndAlso _
                (Not (CType(oValue, Integer) = Integer.MinValue)) AndAlso _
                (Not (CType(oValue, Integer) = Integer.MaxValue)) Then

                Return False

            ElseIf oValue.GetType().IsAssignableFrom(GetType(Long)) AndAlso _
                (IsNumeric(oValue)) AndAlso _
                (Not (CType(oValue, Long) = Long.MinValue)) AndAlso _
                (Not (CType(oValue, Long) = Long.MaxValue)) Then

                Return False

            ElseIf oValue.GetType().IsAssignableFrom(GetType(Double)) AndAlso _
                (IsNumeric(oValue)) AndAlso _
                (Not Double.IsNaN(CType(oValue, Double))) AndAlso _
                (Not (CType(oValue, Double) = Double.MinValue)) AndAlso _
                (Not (CType(oValue, Double) = Double.MaxValue)) Then

                Return False

            ElseIf oValue.GetType().IsAssignableFrom(GetType(Single)) AndAlso _
                (IsNumeric(CType(oValue, Single))) AndAlso _
                (Not Single.IsNaN(CType(oValue, Single))) AndAlso _
                (Not (CType(oValue, Single) = Single.MinValue)) AndAlso _
                (Not (CType(oValue, Single) = Single.MaxValue)) Then

                Return False

            ElseIf oValue.GetType().IsAssignableFrom(GetType(Boolean)) Then

                ' A Boolean's ToString is "True" or "False", so every Boolean returns False here.
                If (String.Compare(oValue.ToString(), "True", True) = 0) OrElse _
                    (String.Compare(oValue.ToString(), "False", True) = 0) Then

                    Return False

                End If

            End If

        End If

        Return True

    End Function

    Shared Function IsDateValid( _
            ByVal oValue As Object _
        ) As Boolean

        Return False

    End Function

    ''' <summary>
    ''' Uses Double.TryParse with the current culture, so "12.5" gives True and "abc" gives False.
    ''' The Catch turns an exception from ToString on Nothing into False.
    ''' </summary>
    Shared Function IsNumeric( _
            ByVal oValue As Object _
        ) As Boolean

        Dim bValidValue As Boolean = False

        Try

            Dim dblValue As Double = 0.0

            bValidValue = Double.TryParse(oValue.ToString(), dblValue)

        Catch

        End Try

        Return bValidValue

    End Function

    Shared Function IsBoolean( _
            ByVal oValue As Object _
        ) As Boolean

        Dim bValidValue As Boolean = False

        Try

            Dim bIsTrue As Boolean = False

            bValidValue = Boolean.TryParse(oValue.ToString(), bIsTrue)

        Catch

        End Try

        Return bValidValue

    End Function

    ''' <summary>
    ''' Same text round-trip as IsNumeric, but with Date.TryParse; IsNull uses it to confirm Date
    ''' values.
    ''' </summary>
    Shared Function IsDate( _
            ByVal oValue As Object _
        ) As Boolean

        Dim bValidValue As Boolean = False

        Try

            Dim oDateTime As Date = Date.MinValue

            bValidValue = Date.TryParse(oValue.ToString(), oDateTime)

        Catch

        End Try

        Return bValidValue

    End Function

    Shared Function IsEmailAddress( _
            ByVal sValue As String _
        ) As Boolean

        'Set up the regex 
        Dim oRegex As System.Text.RegularExpressions.Regex = _
        New System.Text.RegularExpressions.Regex( _
        "^([a-zA-Z0-9_.-])+@(([a-zA-Z0-9-])+\.)+([a-zA-Z0-9]{2,4})+$")

        Return oRegex.IsMatch(sValue)

    End Function

End Class
