''' <summary>
''' Computes growth and ratio between two loosely typed numbers, scaled by an optional modifier such
''' as 100 for percentages. Both shared functions use one guard: a null input or a zero base gives
''' NaN.
''' </summary>
Public Class Calculator
    ' ********************************************************************************
    ' GetGrowth
    ' ********************************************************************************
    Public Shared Function GetGrowth(ByVal oValue As Object, ByVal oValue2 As Object, Optional ByVal nModifier As Double = 1) As Double
        Dim nRtn As Double = Double.NaN

        ' AndAlso short-circuits, so the late-bound zero test on oValue2 only runs once both
        ' values are non-null.
        If Not Validator.IsNull(oValue) AndAlso _
           Not Validator.IsNull(oValue2) AndAlso _
           oValue2 <> 0 _
        Then
            ' Dividing by the absolute base keeps the sign meaningful: -50 to -25 gives (-25 + 50)
            ' / 50 = 0.5, a rise.
            nRtn = ((CType(oValue, Double) - CType(oValue2, Double)) / Math.Abs(CType(oValue2, Double))) * nModifier
        End If

        Return nRtn
    End Function

    ' ********************************************************************************
    ' GetRatio
    ' ********************************************************************************
    Public Shared Function GetRatio(ByVal oValue As Object, ByVal oValue2 As Object, Optional ByVal nModifier As Double = 1) As Double
        ' Returns NaN on the same null or zero-base rule as GetGrowth. For example, 50 over
        ' 200 with modifier 100 gives 25.
        Dim nRtn As Double = Double.NaN

        If Not Validator.IsNull(oValue) AndAlso _
           Not Validator.IsNull(oValue2) AndAlso _
           oValue2 <> 0 _
        Then
            ' Unlike GetGrowth, the base keeps its sign, so a negative denominator flips the
            ' result.
            nRtn = ((CType(oValue, Double) / CType(oValue2, Double)) * nModifier)
        End If

        Return nRtn
    End Function

End Class
