''' <summary>
''' Converts loosely typed values held as Object into String, DateTime, Integer, Long, Double or
''' Single, and supplies a sentinel empty value for each of those types. Convert falls back to
''' GetValueType when no target is given. GetNullValueByType follows the same type order and returns
''' String.Empty, DateTime.MinValue, MinValue or NaN. Every test uses IsAssignableFrom, so a target
''' of Object matches the String branch first.
''' </summary>
Public Class Converter
    ' ********************************************************************************
    ' Convert
    ' ********************************************************************************
    Public Shared Function Convert(ByVal oValue As Object, Optional ByVal oType As Type = Nothing) As Object
        ' Stays Nothing when Validator.IsNull reports the value as null, when no type can be
        ' found, or when the value fails the IsDate or IsNumeric check for the chosen type.
        Dim oNewValue As Object = Nothing

        If Not Validator.IsNull(oValue) Then
            If IsNothing(oType) Then oType = Converter.GetValueType(oValue)

            If Not IsNothing(oType) Then
                ' Branch order matters: Convert(5, GetType(Object)) returns "5" because String is
                ' tested first. Numeric targets go through CType, so Convert("42",
                ' GetType(Integer)) returns 42.
                If oType.IsAssignableFrom(GetType(String)) Then
                    oNewValue = oValue.ToString()
                ElseIf oType.IsAssignableFrom(GetType(DateTime)) AndAlso IsDate(oValue) Then
                    oNewValue = CType(oValue, DateTime)
                ElseIf oType.IsAssignableFrom(GetType(Integer)) AndAlso IsNumeric(oValue) Then
                    oNewValue = CType(oValue, Integer)
                ElseIf oType.IsAssignableFrom(GetType(Long)) AndAlso IsNumeric(oValue) Then
                    oNewValue = CType(oValue, Long)
                ElseIf oType.IsAssignableFrom(GetType(Double)) AndAlso IsNumeric(oValue) Then
                    oNewValue = CType(oValue, Double)
                ElseIf oType.IsAssignableFrom(GetType(Single)) AndAlso IsNumeric(oValue) Then
                    oNewValue = CType(oValue, Single)
                End If
            End If
        End If

        Return oNewValue
    End Function

    ' ********************************************************************************
    ' GetNullValueByType
    ' ********************************************************************************
    Public Shared Function GetNullValueByType(ByVal oType As Type) As Object
        ' Expects a non-Nothing type; unlisted types such as Decimal give Nothing.
        If oType.IsAssignableFrom(GetType(String)) Then
            Return String.Empty
        ElseIf oType.IsAssignableFrom(GetType(DateTime)) Then
            Return DateTime.MinValue
        ElseIf oType.IsAssignableFrom(GetType(Integer)) Then
            Return Integer.MinValue
        ElseIf oType.IsAssignableFrom(GetType(Long)) Then
            Return Long.MinValue
        ElseIf oType.IsAssignableFrom(GetType(Double)) Then
            Return Double.NaN
        ElseIf oType.IsAssignableFrom(GetType(Single)) Then
            Return Single.NaN
        Else
            Return Nothing
        End If
    End Function

    ' ********************************************************************************
    ' GetValueType
    ' ********************************************************************************
    Public Shared Function GetValueType(ByVal oValue As Object) As Type
        Dim oType As Type = Nothing

        ' Tests the runtime type of the value, so a boxed Integer matches only the Integer branch,
        ' and Decimal or Boolean return Nothing. oType is returned only for Nothing or DBNull, and
        ' it is Nothing then.
        If Not IsNothing(oValue) AndAlso Not IsDBNull(oValue) Then
            If oValue.GetType().IsAssignableFrom(GetType(String)) Then
                Return GetType(String)
            ElseIf oValue.GetType().IsAssignableFrom(GetType(DateTime)) Then
                Return GetType(DateTime)
            ElseIf oValue.GetType().IsAssignableFrom(GetType(Integer)) Then
                Return GetType(Integer)
            ElseIf oValue.GetType().IsAssignableFrom(GetType(Long)) Then
                Return GetType(Long)
            ElseIf oValue.GetType().IsAssignableFrom(GetType(Double)) Then
                Return GetType(Double)
            ElseIf oValue.GetType().IsAssignableFrom(GetType(Single)) Then
                Return GetType(Single)
            Else
                Return Nothing
            End If
        End If

        Return oType
    End Function

End Class
