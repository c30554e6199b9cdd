''' <summary>
''' Shared helpers that turn raw values into display text; on missing or invalid input they return
''' "N/A" instead of throwing.
''' </summary>
Public Class Formatter

#Region " Objects & Variables "

#Region " Properties "

#Region " Public "

#End Region 'Public

#Region " Private "

#End Region 'Private

#End Region 'Properties

#End Region 'Objects & Variables

#Region " Constructor "

#End Region 'Constructor

#Region " Methods "

#Region " Public "

	''' <summary>
	''' Formats the string.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	Public Shared Function FormatString(ByVal oValue As Object) As String
		Dim sString As String = "N/A"

		If Not Validator.IsNull(oValue) Then
			sString = oValue.ToString
		End If

		Return sString
	End Function

	''' <summary>
	''' Formats the title.
	''' </summary>
	''' <param name="sString">String value to format text.</param>
	''' <returns>formatted title string.</returns>
	Public Shared Function FormatTitle(ByVal sString As String) As String
		Dim sTitle As String = String.Empty

		If Not String.IsNullOrEmpty(sString) Then
			Dim nSpace As Integer = 0


			' A space goes before an uppercase letter or digit only when at least two characters
			' have passed since the last one. Runs of capitals stay together: "PriceToEarnings"
			' becomes "Price To Earnings", while "EPS" stays "EPS".
			For Each oChar As Char In sString
				If Char.IsUpper(oChar) OrElse IsNumeric(oChar) Then
					If nSpace > 1 Then
						sTitle += " "
					End If

					nSpace = 0
				End If

				sTitle += oChar.ToString
				nSpace += 1
			Next

		End If

		' Underscores become spaces only after the spacing pass, so they count as ordinary
		' characters above. Null or empty input returns an empty string, not "N/A".
		Return sTitle.Replace("_", " ").Trim
	End Function

	''' <summary>
	''' Formats the number.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	''' <param name="nDecimals">The n decimals.</param>
	''' <param name="bMinimize">if set to <c>true</c> [b minimize].</param>
	''' <param name="nNullValue">The n null value.</param>
	Public Shared Function FormatNumber(ByVal oValue As Object, Optional ByVal nDecimals As Integer = 2, Optional ByVal bMinimize As Boolean = False, Optional ByVal nNullValue As Double = Double.NaN) As String
		Dim sNumber As String = "N/A"

		' With the default NaN sentinel this comparison is always true, so only a sentinel
		' supplied by the caller excludes a value.
		If Not Validator.IsNull(oValue) AndAlso IsNumeric(oValue) AndAlso CDbl(oValue) <> nNullValue Then
			' "#,0" gives group separators and at least one integer digit. With 2 decimals the
			' format is "#,0.00", so 1234.5 prints "1,234.50" in an en-US culture.
			Dim sFormat As String = "#,0"

			If nDecimals > 0 Then
				sFormat += "."
				For nCtr As Integer = 0 To nDecimals - 1
					sFormat += "0"
				Next
			End If

			Dim nNumber As Double = CDbl(oValue)
			Dim sEnd As String = ""

			If bMinimize Then
				' Units are tested from largest to smallest, so the first that fits wins. Math.Abs
				' lets negatives scale too: 2,500,000 prints "2.50M" and -1500 prints "-1.50K".
				If Math.Abs(nNumber) >= 1000000000000 Then
					nNumber /= 1000000000000
					sEnd = "T"

				ElseIf Math.Abs(nNumber) >= 1000000000 Then
					nNumber /= 1000000000
					sEnd = "B"

				ElseIf Math.Abs(nNumber) >= 1000000 Then
					nNumber /= 1000000
					sEnd = "M"

				ElseIf Math.Abs(nNumber) >= 1000 Then
					nNumber /= 1000
					sEnd = "K"
				End If
			End If

			sNumber = nNumber.ToString(sFormat) + sEnd
		End If

		Return sNumber
	End Function

	''' <summary>
	''' Formats the percentage.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	''' <param name="nDecimals">The n decimals.</param>
	''' <param name="nModifier">The n modifier.</param>
	''' <param name="nNullValue">The n null value.</param>
	Public Shared Function FormatPercentage(ByVal oValue As Object, Optional ByVal nDecimals As Integer = 2, Optional ByVal nModifier As Double = 100, Optional ByVal nNullValue As Double = Double.NaN) As String
		Dim sPercentage As String = "N/A"

		If Not Validator.IsNull(oValue) AndAlso IsNumeric(oValue) AndAlso CDbl(oValue) <> nNullValue Then
			Dim sFormat As String = "#,0"

			If nDecimals > 0 Then
				sFormat += "."
				For nCtr As Integer = 0 To nDecimals - 1
					sFormat += "0"
				Next
			End If

			' The default modifier of 100 treats the input as a fraction, so 0.1234 prints
			' "12.34%". Pass 1 when the value is already a percentage.
			Dim nNumber As Double = CDbl(oValue) * nModifier

			sPercentage = nNumber.ToString(sFormat) + "%"
		End If

		Return sPercentage
	End Function

	''' <summary>
	''' Formats the date.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	''' <param name="sFormat">The s format.</param>
	Public Shared Function FormatDate(ByVal oValue As Object, ByVal sFormat As String) As String
		Dim sDate As String = "N/A"

		' MinValue, MaxValue and any date on or before 1/1/1900 are shown as "N/A". That literal
		' reads the same in day-first and month-first cultures.
		If Not Validator.IsNull(oValue) AndAlso _
		   IsDate(oValue) AndAlso _
		   CDate(oValue) <> DateTime.MinValue AndAlso _
		   CDate(oValue) <> DateTime.MaxValue AndAlso _
		   CDate(oValue) > CDate("1/1/1900") Then
			sDate = CDate(oValue).ToString(sFormat)
		End If

		Return sDate
	End Function

	''' <summary>
	''' Formats the currency.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	''' <param name="nDecimals">The n decimals.</param>
	''' <param name="bMinimize">if set to <c>true</c> [b minimize].</param>
	''' <param name="nNullValue">The n null value.</param>
	Public Shared Function FormatCurrency(ByVal oValue As Object, Optional ByVal nDecimals As Integer = 2, Optional ByVal bMinimize As Boolean = False, Optional ByVal nNullValue As Double = Double.NaN) As String
		Dim sCurrency As String = "N/A"

		' These checks repeat FormatNumber's, so "N/A" is never given a dollar sign.
		If Not Validator.IsNull(oValue) AndAlso IsNumeric(oValue) AndAlso CDbl(oValue) <> nNullValue Then
			Dim sMoney As String = FormatNumber(oValue, nDecimals, bMinimize, nNullValue)

			' The minus sign is moved ahead of the dollar sign: -1234.5 prints "-$1,234.50".
			If sMoney.StartsWith("-") Then
				sMoney = "-" + "$" + sMoney.Trim("-"c)
			Else
				sMoney = "$" + sMoney
			End If

			sCurrency = sMoney
		End If

		Return sCurrency
	End Function

	''' <summary>
	''' Formats the boolean.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	Public Shared Function FormatBoolean(ByVal oValue As Object) As String
		Dim sBoolean As String = "N/A"

		If Not Validator.IsNull(oValue) Then
			' Any non-null value other than a case-insensitive "True" prints "No", including "1"
			' or "yes".
			If String.Compare(oValue.ToString, "True", True) = 0 Then
				sBoolean = "Yes"
			Else
				sBoolean = "No"
			End If
		End If

		Return sBoolean
	End Function

	''' <summary>
	''' Gets the growth.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	''' <param name="nDecimals">The n decimals.</param>
	''' <param name="nModifier">The n modifier.</param>
	''' <param name="nNullValue">The n null value.</param>
	Public Shared Function GetGrowth(ByVal oValue As Object, Optional ByVal nDecimals As Integer = 2, Optional ByVal nModifier As Double = 100, Optional ByVal nNullValue As Double = Double.NaN) As String
		Dim sGrowth As String = "N/A"

		' NaN is rejected explicitly because the default NaN sentinel never matches anything.
		If Not Validator.IsNull(oValue) AndAlso IsNumeric(oValue) AndAlso Not Double.IsNaN(CDbl(oValue)) AndAlso CDbl(oValue) <> nNullValue Then
			sGrowth = FormatPercentage(oValue, nDecimals, nModifier)

			' Only positive values get "+". Zero has no sign, and negatives keep the minus that
			' formatting adds.
			If CDbl(oValue) > 0 Then
				sGrowth = "+" + sGrowth
			End If
		End If

		Return sGrowth
	End Function

	''' <summary>
	''' Gets the growth STR.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	''' <param name="oValue2">The o value2.</param>
	''' <param name="bGrowthOnly">if set to <c>true</c> [b growth only].</param>
	''' <param name="nNullValue">The n null value.</param>
	Public Shared Function GetGrowthStr(ByVal oValue As Object, ByVal oValue2 As Object, Optional ByVal bGrowthOnly As Boolean = False, Optional ByVal nNullValue As Double = Double.NaN) As String
		Dim sGrowthStr As String = String.Empty
		Dim nGrowth As Double = Calculator.GetGrowth(oValue, oValue2, 1)

		If Not Validator.IsNull(nGrowth) AndAlso nGrowth <> nNullValue Then
			If Not bGrowthOnly Then
				' The "+" is added only when oValue exceeds oValue2. The output is the difference
				' followed by the growth in parentheses.
				sGrowthStr = IIf(CDbl(oValue) > CDbl(oValue2), "+", "") & FormatNumber(CDbl(oValue) - CDbl(oValue2)) & " ("
			End If

			' GetGrowth applies a modifier of 100, so nGrowth is treated as a fraction.
			sGrowthStr += GetGrowth(nGrowth)

			If Not bGrowthOnly Then
				sGrowthStr += ")"
			End If
		Else
			sGrowthStr = "N/A"
		End If

		Return sGrowthStr
	End Function

	''' <summary>
	''' Gets the probability STR.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	''' <param name="oValue2">The o value2.</param>
	''' <param name="nDecimals">The n decimals.</param>
	''' <param name="nNullValue">The n null value.</param>
	Public Shared Function GetProbabilityStr(ByVal oValue As Object, ByVal oValue2 As Object, Optional ByVal nDecimals As Integer = 2, Optional ByVal nNullValue As Double = Double.NaN) As String
		Dim sProbabilityStr As String = String.Empty
		Dim nProbability As Double = Calculator.GetRatio(oValue, oValue2, 100)

		' Only results in (0, 100] are shown. They are then clamped to 1–99, so 0.4 prints "1.00%"
		' and 100 prints "99.00%". A result is never shown as 0% or 100%.
		If Not Validator.IsNull(nProbability) AndAlso nProbability <> nNullValue AndAlso nProbability > 0 AndAlso nProbability <= 100.0 Then
			If nProbability < 1 Then
				nProbability = 1
			End If

			If nProbability > 99 Then
				nProbability = 99
			End If

			sProbabilityStr = Formatter.FormatNumber(nProbability, nDecimals) + "%"
		Else
			sProbabilityStr = "N/A"
		End If

		Return sProbabilityStr
	End Function

	''' <summary>
	''' Gets the ratio STR.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	''' <param name="oValue2">The o value2.</param>
	''' <param name="nDecimals">The n decimals.</param>
	''' <param name="bRatioOnly">if set to <c>true</c> [b ratio only].</param>
	''' <param name="nNullValue">The n null value.</param>
	Public Shared Function GetRatioStr(ByVal oValue As Object, ByVal oValue2 As Object, Optional ByVal nDecimals As Integer = 2, Optional ByVal bRatioOnly As Boolean = False, Optional ByVal nNullValue As Double = Double.NaN) As String
		Dim sRatioStr As String = String.Empty
		Dim nRatio As Double = Calculator.GetRatio(oValue, oValue2, 1)

		If Not Validator.IsNull(nRatio) AndAlso nRatio <> nNullValue Then
			If Not bRatioOnly Then
				' nDecimals affects only this number. The percentage that follows always uses two
				' decimals and a modifier of 100, so a ratio of 0.25 shows as "25.00%".
				sRatioStr = FormatNumber(CDbl(oValue), nDecimals) + " ("
			End If

			sRatioStr += FormatPercentage(nRatio)

			If Not bRatioOnly Then
				sRatioStr += ")"
			End If
		Else
			sRatioStr = "N/A"
		End If

		Return sRatioStr
	End Function

	''' <summary>
	''' Gets the rating.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	Public Shared Function GetRating(ByVal oValue As Object) As String
		Dim sRating As String = "N/A"

		If Not Validator.IsNull(oValue) AndAlso _
		   IsNumeric(oValue) AndAlso _
		   CDbl(oValue) > 0 Then
			' "0.#" prints at most one decimal and drops a trailing zero: 4 prints "4" and 3.14
			' prints "3.1". Zero and negatives print "N/A".
			sRating = CDbl(oValue).ToString("0.#")
		End If

		Return sRating
	End Function

	''' <summary>
	''' Gets the grade.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	Public Shared Function GetGrade(ByVal oValue As Object) As String
		Dim sGrade As String = "N/A"

		If Not Validator.IsNull(oValue) AndAlso _
		   IsNumeric(oValue) AndAlso _
		   CDbl(oValue) > 0 Then
			' The first matching Case wins, so thresholds must stay in descending order. Steps are
			' 5 from 90 down to 50, then 10 down to 10, then 5; for example, 72 gives "B".
			Select Case CDbl(oValue)
				Case Is >= 90 : sGrade = "A+"
				Case Is >= 85 : sGrade = "A"
				Case Is >= 80 : sGrade = "A-"
				Case Is >= 75 : sGrade = "B+"
				Case Is >= 70 : sGrade = "B"
				Case Is >= 65 : sGrade = "B-"
				Case Is >= 60 : sGrade = "C+"
				Case Is >= 55 : sGrade = "C"
				Case Is >= 50 : sGrade = "C-"
				Case Is >= 40 : sGrade = "D+"
				Case Is >= 30 : sGrade = "D"
				Case Is >= 20 : sGrade = "D-"
				Case Is >= 10 : sGrade = "F+"
				Case Is >= 5 : sGrade = "F"
				Case Is > 0 : sGrade = "F-"
			End Select
		End If

		Return sGrade
	End Function

	''' <summary>
	''' Gets the strength.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	Public Shared Function GetStrength(ByVal oValue As Object) As String
		Dim sStrength As String = "N/A"

		' The "> 0" check makes zero "N/A" rather than "Very Weak"; anything above zero and below
		' 35 is "Very Weak".
		If Not Validator.IsNull(oValue) AndAlso _
		   IsNumeric(oValue) AndAlso _
		   CDbl(oValue) > 0 Then
			If CDbl(oValue) >= 90 Then
				sStrength = "Very Strong"
			ElseIf CDbl(oValue) >= 75 Then
				sStrength = "Strong"
			ElseIf CDbl(oValue) >= 65 Then
				sStrength = "Above Average"
			ElseIf CDbl(oValue) >= 55 Then
				sStrength = "Average"
			ElseIf CDbl(oValue) >= 45 Then
				sStrength = "Below Average"
			ElseIf CDbl(oValue) >= 35 Then
				sStrength = "Weak"
			Else
				sStrength = "Very Weak"
			End If
		End If

		Return sStrength
	End Function

	''' <summary>
	''' Gets the trend.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	Public Shared Function GetTrend(ByVal oValue As Object) As String
		Dim sTrend As String = "N/A"

		If Not Validator.IsNull(oValue) AndAlso _
		   IsNumeric(oValue) AndAlso _
		   CDbl(oValue) > 0 Then
			' Higher values read as oversold. A value of 70 is "Oversold" and 30 is "Overbought",
			' because the neutral band is the open range (30, 70). Values up to 10 are "Very
			' Overbought".
			If CDbl(oValue) >= 90 Then
				sTrend = "Very Oversold"
			ElseIf CDbl(oValue) >= 70 Then
				sTrend = "Oversold"
			ElseIf CDbl(oValue) > 30 Then
				sTrend = "Neutral"
			ElseIf CDbl(oValue) <= 10 Then
				sTrend = "Very Overbought"
			Else
				sTrend = "Overbought"
			End If
		End If

		Return sTrend
	End Function

	''' <summary>
	''' Gets the risk.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	Public Shared Function GetRisk(ByVal oValue As Object) As String
		Dim sRisk As String = "N/A"

		If Not Validator.IsNull(oValue) AndAlso _
		   IsNumeric(oValue) AndAlso _
		   CDbl(oValue) > 0 Then
			' Bands are tested top-down: anything above zero and below 25 is "Very Low".
			If CDbl(oValue) >= 90 Then
				sRisk = "Very High"
			ElseIf CDbl(oValue) >= 75 Then
				sRisk = "High"
			ElseIf CDbl(oValue) >= 60 Then
				sRisk = "Above Average"
			ElseIf CDbl(oValue) >= 50 Then
				sRisk = "Moderate"
			ElseIf CDbl(oValue) >= 40 Then
				sRisk = "Below Average"
			ElseIf CDbl(oValue) >= 25 Then
				sRisk = "Low"
			Else
				sRisk = "Very Low"
			End If
		End If

		Return sRisk
	End Function

	''' <summary>
	''' Gets the recommendation.
	''' </summary>
	''' <param name="oValue">The o value.</param>
	Public Shared Function GetRecommendation(ByVal oValue As Object) As String
		Dim sRecommendation As String = "N/A"

		If Not Validator.IsNull(oValue) AndAlso _
		   IsNumeric(oValue) AndAlso _
		   CDbl(oValue) > 0 Then
			If CDbl(oValue) >= 70 Then
				sRecommendation = "Strong Buy"
			ElseIf CDbl(oValue) >= 60 Then
				sRecommendation = "Moderate Buy"
			ElseIf CDbl(oValue) <= 30 Then
				sRecommendation = "Strong Sell"
			ElseIf CDbl(oValue) <= 40 Then
				sRecommendation = "Moderate Sell"
			Else
				sRecommendation = "Hold"
			End If
		End If

		Return sRecommendation
	End Function

#End Region 'Public

#End Region ' Methods

End Class
