Imports System.IO

''' <summary>
''' 007: the rules that every screen formats, converts and colours its values by, and a program
''' started with its parameters.
''' </summary>
Public Class ObjectsTests

    ''' <summary>
    ''' The values the code uses to mean "no value" must all read as missing: DBNull, the empty
    ''' string, Date.MinValue, Integer.MinValue, Long.MaxValue, NaN and Double.MaxValue.
    ''' </summary>
    <Fact>
    Public Sub Validator_PlaceholdersAndOtherTypesCountAsMissing()
        ' A Decimal is also missing even when it holds a real 1.5, because its type is not among
        ' those IsNull accepts.
        For Each oMissing As Object In {Nothing, DBNull.Value, "", Date.MinValue, Integer.MinValue, Long.MaxValue, Double.NaN, Double.MaxValue, 1.5D}
            Assert.True(Validator.IsNull(oMissing))
        Next
        ' Ordinary values of the accepted types count as present, including 0 and False, so a zero
        ' or false value is never taken for a placeholder.
        For Each oValue As Object In {"ACME", Date.Today, 0, 12L, -1.5, 2.5F, False}
            Assert.False(Validator.IsNull(oValue))
        Next
        ' IsNumeric needs the whole string to parse: a trailing letter fails, and Nothing gives
        ' False rather than an error.
        Assert.True(Validator.IsNumeric("12.5"))
        Assert.False(Validator.IsNumeric("12a"))
        Assert.False(Validator.IsNumeric(Nothing))
        ' An upper-case TRUE is accepted, while a word such as yes is not.
        Assert.True(Validator.IsBoolean("TRUE"))
        Assert.False(Validator.IsBoolean("yes"))
        Assert.True(Validator.IsDate("2024-03-05"))
        ' An address needs a dotted domain, so jo@example, which has no part after a dot, is
        ' rejected.
        Assert.True(Validator.IsEmailAddress("jo.lee@mail.example.com"))
        Assert.False(Validator.IsEmailAddress("jo@example"))
    End Sub

    <Fact>
    Public Sub ConverterAndCalculator_ConvertByType_AndGiveNaNWithoutABase()
        Assert.Equal(42, Converter.Convert("42", GetType(Integer)))
        ' Halves round to even.
        Assert.Equal(2, Converter.Convert("2.5", GetType(Integer)))
        ' An ISO date string becomes the Date at midnight of that day.
        Assert.Equal(#3/5/2024#, Converter.Convert("2024-03-05", GetType(Date)))
        Assert.Equal("123", Converter.Convert(123, GetType(String)))
        ' A string that cannot be parsed gives Nothing, not an exception and not the type's
        ' placeholder.
        Assert.Null(Converter.Convert("abc", GetType(Integer)))
        ' Without a type, the value's own, if it is one of the six.
        Assert.Equal(5L, Converter.Convert(5L))
        ' With no target type, a Decimal gives Nothing. NaN gives Nothing even when Double is
        ' asked for.
        Assert.Null(Converter.Convert(1.5D))
        Assert.Null(Converter.Convert(Double.NaN, GetType(Double)))
        ' GetNullValueByType returns the placeholder that IsNull tests for. Integer gives
        ' Integer.MinValue, and a type with no placeholder of its own, such as Object, gives an
        ' empty string.
        Assert.Equal(Integer.MinValue, Converter.GetNullValueByType(GetType(Integer)))
        Assert.Equal(String.Empty, Converter.GetNullValueByType(GetType(Object)))

        ' The third argument scales the result: (110 - 100) / 100 = 0.1, and 0.1 × 100 = 10.
        Assert.Equal(10.0, Calculator.GetGrowth(110, 100, 100), 6)
        ' Growth is taken over the size of a negative base.
        Assert.Equal(0.5, Calculator.GetGrowth(-50, -100), 6)
        ' A zero base gives NaN rather than infinity, and a missing current value also gives NaN.
        Assert.True(Double.IsNaN(Calculator.GetGrowth(1, 0)))
        Assert.True(Double.IsNaN(Calculator.GetGrowth(Nothing, 1)))
        ' GetRatio(50, 200, 100) is 50 / 200 × 100 = 25. A NaN denominator carries through as NaN.
        Assert.Equal(25.0, Calculator.GetRatio(50, 200, 100), 6)
        Assert.True(Double.IsNaN(Calculator.GetRatio(50, Double.NaN)))
    End Sub

    <Fact>
    Public Sub Formatter_NumbersPercentagesAndGrowth()
        ' By default a number shows two decimals and thousands separators.
        Assert.Equal("1,234.50", Formatter.FormatNumber(1234.5))
        ' With the abbreviate flag, the value is divided by the largest suffix that fits. So
        ' 2,500,000 becomes 2.50M, -1,500 keeps its sign as -1.50K, and 3e12 reaches T.
        Assert.Equal("2.50M", Formatter.FormatNumber(2500000, 2, True))
        Assert.Equal("-1.50K", Formatter.FormatNumber(-1500, 2, True))
        Assert.Equal("3T", Formatter.FormatNumber(3000000000000.0, 0, True))
        ' A value equal to the caller's null value, or none, is N/A.
        Assert.Equal("N/A", Formatter.FormatNumber(0, 2, False, 0))
        ' NaN has no value to show, so it prints N/A just as the caller's null value does.
        Assert.Equal("N/A", Formatter.FormatNumber(Double.NaN))
        ' For a negative amount the minus sign goes before the dollar sign, and input that is not
        ' a number gives N/A.
        Assert.Equal("-$1,234.50", Formatter.FormatCurrency(-1234.5))
        Assert.Equal("N/A", Formatter.FormatCurrency("abc"))
        ' Percentages take a fraction, so 0.1234 shows as 12.34%.
        Assert.Equal("12.34%", Formatter.FormatPercentage(0.1234))
        ' Only positive growth gets a plus sign; zero shows with no sign.
        Assert.Equal("+5.00%", Formatter.GetGrowth(0.05))
        Assert.Equal("0.00%", Formatter.GetGrowth(0))
        ' GetGrowthStr(110, 100) shows the change of 10 together with the growth of 10%. With the
        ' flag set, only the percentage appears, and a zero base gives N/A.
        Assert.Equal("+10.00 (+10.00%)", Formatter.GetGrowthStr(110, 100))
        Assert.Equal("-10.00%", Formatter.GetGrowthStr(90, 100, True))
        Assert.Equal("N/A", Formatter.GetGrowthStr(90, 0))
        ' GetRatioStr shows the value with its share of the base: 50 of 200 is 25%.
        Assert.Equal("50.00 (25.00%)", Formatter.GetRatioStr(50, 200))
        ' Probabilities show between 1 and 99 percent.
        Assert.Equal("1.00%", Formatter.GetProbabilityStr(0.4, 100))
        ' A probability is taken over the second argument and held between 1 and 99 percent. So
        ' 0.4 of 100 is raised to 1% and 100 of 100 is lowered to 99%, but 150 of 100 is past the
        ' whole and gives N/A.
        Assert.Equal("99.00%", Formatter.GetProbabilityStr(100, 100))
        Assert.Equal("N/A", Formatter.GetProbabilityStr(150, 100))
    End Sub

    <Fact>
    Public Sub Formatter_TextDatesAndRatingBands()
        ' FormatTitle splits a camel-case name into words but keeps an all-capital abbreviation
        ' whole.
        Assert.Equal("Price To Earnings", Formatter.FormatTitle("PriceToEarnings"))
        Assert.Equal("EPS", Formatter.FormatTitle("EPS"))
        ' Empty text prints N/A.
        Assert.Equal("N/A", Formatter.FormatString(""))
        Assert.Equal("2024", Formatter.FormatDate(#3/5/2024#, "yyyy"))
        ' This date counts as a placeholder and prints N/A, so it cannot be shown as a real date.
        Assert.Equal("N/A", Formatter.FormatDate(#12/31/1899#, "yyyy"))
        ' Only a real True gives Yes; the string yes gives No.
        Assert.Equal("Yes", Formatter.FormatBoolean(True))
        Assert.Equal("No", Formatter.FormatBoolean("yes"))
        ' A rating is rounded to one decimal.
        Assert.Equal("3.1", Formatter.GetRating(3.14))

        ' Grades follow bands of the score, and 0, an unset rating, gives N/A.
        Assert.Equal({"A+", "B", "C-", "F", "N/A"}, {90, 72, 50, 5, 0}.Select(Function(n) Formatter.GetGrade(n)).ToArray)
        Assert.Equal({"Very Strong", "Average", "Weak", "Very Weak"}, {90, 55, 40, 1}.Select(Function(n) Formatter.GetStrength(n)).ToArray)
        ' The trend scale runs backwards: a high score reads as oversold and a low score as
        ' overbought.
        Assert.Equal({"Very Oversold", "Oversold", "Neutral", "Overbought", "Very Overbought"}, {90, 70, 50, 30, 10}.Select(Function(n) Formatter.GetTrend(n)).ToArray)
        ' The Low band starts at 25, so 24 already falls in Very Low.
        Assert.Equal({"Very High", "Above Average", "Moderate", "Low", "Very Low"}, {90, 60, 50, 25, 24}.Select(Function(n) Formatter.GetRisk(n)).ToArray)
        ' The recommendation changes every ten points, from Strong Buy at 70 down to Strong Sell
        ' at 30.
        Assert.Equal({"Strong Buy", "Moderate Buy", "Hold", "Moderate Sell", "Strong Sell"}, {70, 60, 50, 40, 30}.Select(Function(n) Formatter.GetRecommendation(n)).ToArray)
    End Sub

    <Fact>
    Public Sub ColorTranslatorEx_SignsRatingsAndStoredColours()
        ' Transparent is stored as -1 and read back from -1. Other colours survive the round trip
        ' with the same ARGB value.
        Assert.Equal(-1, ColorTranslatorEx.ToInt(Color.Transparent))
        Assert.Equal(Color.Transparent, ColorTranslatorEx.FromInt(-1))
        Assert.Equal(Color.FromArgb(10, 20, 30).ToArgb, ColorTranslatorEx.FromInt(ColorTranslatorEx.ToInt(Color.FromArgb(10, 20, 30))).ToArgb)

        ' Colour follows the sign, so a positive value is Green. With the flag set, -1 gives
        ' LavenderBlush and zero gives White. Text that is not a number gives Black.
        Assert.Equal(Color.Green, ColorTranslatorEx.FromNumericValue(5))
        Assert.Equal(Color.LavenderBlush, ColorTranslatorEx.FromNumericValue("-1", True))
        Assert.Equal(Color.White, ColorTranslatorEx.FromNumericValue(0, True))
        Assert.Equal(Color.Black, ColorTranslatorEx.FromNumericValue("abc"))

        ' A rating of 80 is YellowGreen. Reversed, as for a risk, it reads as 20 and gives Red.
        Assert.Equal(Color.YellowGreen, ColorTranslatorEx.FromRatingValue(80))
        ' Reversed, a risk of 80 reads as a rating of 20.
        Assert.Equal(Color.Red, ColorTranslatorEx.FromRatingValue(80, True))
        ' Zero counts as unset and gives Black, even when reversed.
        Assert.Equal(Color.Black, ColorTranslatorEx.FromRatingValue(0, True))
        ' The brush form returns the shared Brushes instance itself, so callers must not dispose
        ' it.
        Assert.Same(Brushes.Gold, ColorTranslatorEx.BrushFromRatingValue(60))
        ' The colours match the recommendation bands, and 50, a Hold, is Black.
        Assert.Equal({Color.Green, Color.YellowGreen, Color.Black, Color.OrangeRed, Color.Red}, {70, 60, 50, 40, 25}.Select(Function(n) ColorTranslatorEx.FromRecommendationValue(n)).ToArray)
    End Sub

    <Fact>
    Public Sub Program_Execute_StartsItsExecutableWithItsParameters()
        ' A fresh temporary folder keeps this run's script and log apart from other runs.
        Dim sFolder As String = Path.Combine(Path.GetTempPath, Path.GetRandomFileName)
        Directory.CreateDirectory(sFolder)
        Dim sLog As String = Path.Combine(sFolder, "ran.log")
        ' a program named after its title, that notes how it was started
        Dim sExecutable As String = Path.Combine(sFolder, "StockScreener.exe")
        ' The executable is a shell script that writes its arguments to the log, so the test can
        ' see how it was started. It needs a Unix shell and chmod.
        File.WriteAllText(sExecutable, "#!/bin/sh" & vbLf & "echo ""$@"" > """ & sLog & """" & vbLf)
        Process.Start("chmod", "+x """ & sExecutable & """").WaitForExit()

        ' The program is found in the given folder under its title with the space removed, plus
        ' .exe.
        Dim oProgram As New Program("Stock Screener", sPath:=sFolder)
        Assert.True(oProgram.IsExisting)
        ' Parameters keep the order they were added in and can be read back by index.
        oProgram.AddParameter("Top Gainers")
        oProgram.AddParameter("ACME")
        Assert.Equal("Top Gainers", oProgram(0))
        oProgram.Execute()
        ' The log is written by the started process, so the test pumps until the log has content
        ' before reading it.
        Assert.True(UiHelper.Pump(Function() File.Exists(sLog) AndAlso File.ReadAllText(sLog).Length > 0))
        ' A space inside a parameter becomes an underscore, so each parameter reaches the program
        ' as a single argument.
        Assert.Equal("Top_Gainers ACME", File.ReadAllText(sLog).Trim)
    End Sub

End Class
