' Maps values to display colors. ToInt and FromInt convert between Color and a Win32-style
' integer, with -1 reserved for Transparent. The other functions turn an Object holding a number
' into a text, background or brush color. They share one pattern: Nothing, DBNull, non-numeric
' text, NaN and zero fall through to a default color, and only a usable number picks a color. The
' rating-style functions also send negative values to the default. All members are Shared and keep
' no state, so call order does not matter.
Imports System.Drawing

Public Class ColorTranslatorEx
    ' ********************************************************************************
    ' ToInt
    ' ********************************************************************************
    Public Shared Function ToInt(ByVal oValue As Color) As Integer
        ' Transparent is stored as -1. ToWin32 can never produce -1 because it packs only red,
        ' green and blue into the low 24 bits, so Color.Red gives 255. Alpha of every other color
        ' is dropped. The test uses Color equality, so a color built from ARGB values with zero
        ' alpha does not match and goes through ToWin32.
        If oValue = Color.Transparent Then
            Return -1
        Else
            Return ColorTranslator.ToWin32(oValue)
        End If
    End Function

    ' ********************************************************************************
    ' FromInt
    ' ********************************************************************************
    Public Shared Function FromInt(ByVal nValue As Integer) As Color
        ' Inverse of ToInt: -1 comes back as Transparent, and any other integer is read as packed
        ' red, green and blue, so 255 yields full red.
        If nValue = -1 Then
            Return Color.Transparent
        Else
            Return ColorTranslator.FromWin32(nValue)
        End If
    End Function

    ' ********************************************************************************
    ' FromNumericValue
    ' ********************************************************************************
    Public Shared Function FromNumericValue(ByVal oValue As Object, Optional ByVal bBackground As Boolean = False) As Color
        ' Default is black for text and white for a background. Zero, Nothing, DBNull, non-numeric
        ' input and NaN all keep it.
        Dim clrText As Color = Color.Black

        If bBackground Then
            clrText = Color.White
        End If

        If Not IsNothing(oValue) AndAlso Not IsDBNull(oValue) Then
            If IsNumeric(oValue) Then
                ' IsNumeric accepts numeric strings as well as numbers, so "-2.5" reaches the sign
                ' test and gives Red, or LavenderBlush when bBackground is set.
                If Not Double.IsNaN(CType(oValue, Double)) Then
                    If CType(oValue, Double) > 0 Then
                        If bBackground Then
                            clrText = Color.MintCream
                        Else
                            clrText = Color.Green
                        End If
                    ElseIf CType(oValue, Double) < 0 Then
                        If bBackground Then
                            clrText = Color.LavenderBlush
                        Else
                            clrText = Color.Red
                        End If
                    End If
                End If
            End If
        End If

        Return clrText
    End Function

    ' ********************************************************************************
    ' FromRatingValue
    ' ********************************************************************************
    Public Shared Function FromRatingValue(ByVal oValue As Object, Optional ByVal bReverse As Boolean = False) As Color
        ' Only values above zero get a band; zero, negatives and unusable input stay black.
        Dim clrText As Color = Color.Black

        If Not IsNothing(oValue) AndAlso Not IsDBNull(oValue) Then
            If IsNumeric(oValue) Then
                If Not Double.IsNaN(CType(oValue, Double)) Then
                    If CType(oValue, Double) > 0 Then
                        Dim nValue As Double = CType(oValue, Double)
                        ' bReverse flips the scale after the zero test, so lower is better. 30
                        ' becomes 70 and lands in Gold, 0 stays black, and 120 becomes -20 and
                        ' falls to Red.
                        If bReverse Then nValue = (100 - nValue)

                        ' Bands are checked from the top down, so each ElseIf acts as a lower
                        ' bound: 85 and up Green, 75 YellowGreen, 60 Gold, 50 Orange, 40
                        ' DarkOrange, 25 OrangeRed, below 25 Red.
                        If nValue >= 85 Then
                            clrText = Color.Green
                        ElseIf nValue >= 75 Then
                            clrText = Color.YellowGreen
                        ElseIf nValue >= 60 Then
                            clrText = Color.Gold
                        ElseIf nValue >= 50 Then
                            clrText = Color.Orange
                        ElseIf nValue >= 40 Then
                            clrText = Color.DarkOrange
                        ElseIf nValue >= 25 Then
                            clrText = Color.OrangeRed
                        Else
                            clrText = Color.Red
                        End If
                    End If
                End If
            End If
        End If

        Return clrText
    End Function

    ' ********************************************************************************
    ' BrushFromRatingValue
    ' ********************************************************************************
    Public Shared Function BrushFromRatingValue(ByVal oValue As Object, Optional ByVal bReverse As Boolean = False) As Brush
        ' Same bands and reversal as FromRatingValue, but the result is one of the shared Brushes
        ' instances rather than a brush the caller owns.
        Dim oBrush As Brush = Brushes.Black

        If Not IsNothing(oValue) AndAlso Not IsDBNull(oValue) Then
            If IsNumeric(oValue) Then
                If Not Double.IsNaN(CType(oValue, Double)) Then
                    If CType(oValue, Double) > 0 Then
                        Dim nValue As Double = CType(oValue, Double)
                        If bReverse Then nValue = (100 - nValue)

                        If nValue >= 85 Then
                            oBrush = Brushes.Green
                        ElseIf nValue >= 75 Then
                            oBrush = Brushes.YellowGreen
                        ElseIf nValue >= 60 Then
                            oBrush = Brushes.Gold
                        ElseIf nValue >= 50 Then
                            oBrush = Brushes.Orange
                        ElseIf nValue >= 40 Then
                            oBrush = Brushes.DarkOrange
                        ElseIf nValue >= 25 Then
                            oBrush = Brushes.OrangeRed
                        Else
                            oBrush = Brushes.Red
                        End If
                    End If
                End If
            End If
        End If

        Return oBrush
    End Function

    ' ********************************************************************************
    ' FromRecommendationValue
    ' ********************************************************************************
    Public Shared Function FromRecommendationValue(ByVal oValue As Object, Optional ByVal bReverse As Boolean = False) As Color
        Dim clrText As Color = Color.Black

        If Not IsNothing(oValue) AndAlso Not IsDBNull(oValue) Then
            If IsNumeric(oValue) Then
                If Not Double.IsNaN(CType(oValue, Double)) Then
                    If CType(oValue, Double) > 0 Then
                        Dim nValue As Double = CType(oValue, Double)
                        If bReverse Then nValue = (100 - nValue)

                        ' Only the extremes get a color: 70 and up Green, 60 to under 70
                        ' YellowGreen, 30 and below Red, above 30 to 40 OrangeRed, and anything
                        ' strictly between 40 and 60 stays black. The <= 30 test must come before
                        ' <= 40, or 25 would become OrangeRed. 35 traces to OrangeRed.
                        If nValue >= 70 Then
                            clrText = Color.Green
                        ElseIf nValue >= 60 Then
                            clrText = Color.YellowGreen
                        ElseIf nValue <= 30 Then
                            clrText = Color.Red
                        ElseIf nValue <= 40 Then
                            clrText = Color.OrangeRed
                        Else
                            clrText = Color.Black
                        End If
                    End If
                End If
            End If
        End If

        Return clrText
    End Function

End Class
