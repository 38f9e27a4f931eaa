Option Explicit On

Imports System.Runtime.InteropServices

Module ImpostazioniInternazionali
#Region " Locale Constants "
    ''' <summary>
    ''' The values are Windows LCTYPE codes passed straight to GetLocaleInfo, so each must equal its
    ''' Windows definition. Only LOCALE_SCURRENCY, LOCALE_STHOUSAND and LOCALE_SDECIMAL are used in
    ''' this module.
    ''' </summary>
    Public Const LOCALE_ITIME As Integer = 35 '  Time format specifier. 0 = AM/PM 12-hour format, 1 = 24-hour format.
    Public Const LOCALE_STIMEFORMAT As Integer = &H1003 '  Time format.
    Public Const LOCALE_STIME As Integer = 30 '  Time separator.
    Public Const LOCALE_STHOUSAND As Integer = 15 '  Thousand separator.
    Public Const LOCALE_SSHORTDATE As Integer = 31 '  Short date format.
    Public Const LOCALE_SPOSITIVESIGN As Integer = 80 '  Positive sign.
    Public Const LOCALE_SNEGATIVESIGN As Integer = 81 '  Negative sign.
    Public Const LOCALE_SNATIVELANGNAME As Integer = 4 '  Name of language, in the language of the locale.
    Public Const LOCALE_SNATIVEDIGITS As Integer = 19 '  Native equivalents to ASCII 0 to 9.
    Public Const LOCALE_SNATIVECTRYNAME As Integer = 8 '  Name of country/region, in the language of the locale.
    Public Const LOCALE_SMONTHOUSANDSEP As Integer = 23 '  Monetary thousand separator.
    Public Const LOCALE_SMONTHNAME9 As Integer = 64 '  Name of ninth month.
    Public Const LOCALE_SMONTHNAME8 As Integer = 63 '  Name of eighth month.
    Public Const LOCALE_SMONTHNAME7 As Integer = 62 '  Name of seventh month.
    Public Const LOCALE_SMONTHNAME6 As Integer = 61 '  Name of sixth month.
    Public Const LOCALE_SMONTHNAME5 As Integer = 60 '  Name of fifth month.
    Public Const LOCALE_SMONTHNAME4 As Integer = 59 '  Name of fourth month.
    Public Const LOCALE_SMONTHNAME3 As Integer = 58 '  Name of third month.
    Public Const LOCALE_SMONTHNAME2 As Integer = 57 '  Name of second month.
    Public Const LOCALE_SMONTHNAME12 As Integer = 67 '  Name of twelfth month.
    Public Const LOCALE_SMONTHNAME11 As Integer = 66 '  Name of eleventh month.
    Public Const LOCALE_SMONTHNAME10 As Integer = 65 '  Name of tenth month.
    Public Const LOCALE_SMONTHNAME1 As Integer = 56 '  Name of first month.
    Public Const LOCALE_SMONGROUPING As Integer = 24 '  Monetary grouping.
    Public Const LOCALE_SMONDECIMALSEP As Integer = 22 '  Monetary decimal separator.
    Public Const LOCALE_SLONGDATE As Integer = 32 '  Long date format.
    Public Const LOCALE_SLIST As Integer = 12 '  List separator.
    Public Const LOCALE_SLANGUAGE As Integer = 2 '  Localized name of language.
    Public Const LOCALE_SINTLSYMBOL As Integer = 21 '  ISO 4217 international monetary symbol.
    Public Const LOCALE_SGROUPING As Integer = 16 '  Digit grouping.
    Public Const LOCALE_SENGLANGUAGE As Integer = &H1001 '  English name of language.
    Public Const LOCALE_SENGCOUNTRY As Integer = &H1002 '  English name of country/region.
    Public Const LOCALE_SDECIMAL As Integer = 14 '  Decimal separator.
    Public Const LOCALE_SDAYNAME7 As Integer = 48 '  Name of seventh day of week.
    Public Const LOCALE_SDAYNAME6 As Integer = 47 '  Name of sixth day of week.
    Public Const LOCALE_SDAYNAME5 As Integer = 46 '  Name of fifth day of week.
    Public Const LOCALE_SDAYNAME4 As Integer = 45 '  Name of fourth day of week.
    Public Const LOCALE_SDAYNAME3 As Integer = 44 '  Name of third day of week.
    Public Const LOCALE_SDAYNAME2 As Integer = 43 '  Name of second day of week.
    Public Const LOCALE_SDAYNAME1 As Integer = 42 '  Name of first day of week.
    Public Const LOCALE_SDATE As Integer = 29 '  Date separator.
    Public Const LOCALE_SCURRENCY As Integer = 20 '  Local monetary symbol.
    Public Const LOCALE_SCOUNTRY As Integer = 6 '  Country/region name.
    Public Const LOCALE_SABBREVMONTHNAME9 As Integer = 76 '  Abbreviated name of ninth month.
    Public Const LOCALE_SABBREVMONTHNAME8 As Integer = 75 '  Abbreviated name of eighth month.
    Public Const LOCALE_SABBREVMONTHNAME7 As Integer = 74 '  Abbreviated name of seventh month.
    Public Const LOCALE_SABBREVMONTHNAME6 As Integer = 73 '  Abbreviated name of sixth month.
    Public Const LOCALE_SABBREVMONTHNAME5 As Integer = 72 '  Abbreviated name of fifth month.
    Public Const LOCALE_SABBREVMONTHNAME4 As Integer = 71 '  Abbreviated name of fourth month.
    Public Const LOCALE_SABBREVMONTHNAME3 As Integer = 70 '  Abbreviated name of third month.
    Public Const LOCALE_SABBREVMONTHNAME2 As Integer = 69 '  Abbreviated name of second month.
    Public Const LOCALE_SABBREVMONTHNAME13 As Integer = &H100F '  Abbreviated name of thirteenth (if any) month.
    Public Const LOCALE_SABBREVMONTHNAME12 As Integer = 79 '  Abbreviated name of twelfth month.
    Public Const LOCALE_SABBREVMONTHNAME11 As Integer = 78 '  Abbreviated name of eleventh month.
    Public Const LOCALE_SABBREVMONTHNAME10 As Integer = 77 '  Abbreviated name of tenth month.
    Public Const LOCALE_SABBREVMONTHNAME1 As Integer = 68 '  Abbreviated name of first month.
    Public Const LOCALE_SABBREVLANGNAME As Integer = 3 '  Abbreviated language name.
    Public Const LOCALE_SABBREVDAYNAME7 As Integer = 55 '  Abbreviated name of seventh day of week.
    Public Const LOCALE_SABBREVDAYNAME6 As Integer = 54 '  Abbreviated name of sixth day of week.
    Public Const LOCALE_SABBREVDAYNAME5 As Integer = 53 '  Abbreviated name of fifth day of week.
    Public Const LOCALE_SABBREVDAYNAME4 As Integer = 52 '  Abbreviated name of fourth day of week.
    Public Const LOCALE_SABBREVDAYNAME3 As Integer = 51 '  Abbreviated name of third day of week.
    Public Const LOCALE_SABBREVDAYNAME2 As Integer = 50 '  Abbreviated name of second day of week.
    Public Const LOCALE_SABBREVDAYNAME1 As Integer = 49 '  Abbreviated name of first day of week.
    Public Const LOCALE_SABBREVCTRYNAME As Integer = 7 '  Abbreviated country/region name.
    Public Const LOCALE_S2359 As Integer = 41 '  Designator for hours from 12 to 23 (its presence usually implies a 12-hour clock).
    Public Const LOCALE_S1159 As Integer = 40 '  Designator for hours from 0 to 11 (its presence usually implies a 12-hour clock).
    ''' <summary>
    ''' As an Integer literal &amp;H80000000 is -2147483648, with only the sign bit set, so OR-ing
    ''' it leaves the low LCTYPE bits unchanged.
    ''' </summary>
    Public Const LOCALE_NOUSEROVERRIDE As Integer = &H80000000  ' OR this with any other LCTYPE to bypass user overrides.
    Public Const LOCALE_ITLZERO As Integer = 37 '  Specifies if to use leading zeros in time fields. "0" = no leading zeros, for example 9:15, "1" = leading zeros, for example, 09:15.
    Public Const LOCALE_IPOSSYMPRECEDES As Integer = 84  '  Positive monetary amount, symbol precedes. 0 = after, 1 = before.
    Public Const LOCALE_IPOSSIGNPOSN As Integer = 82 '  Positive monetary amount, sign position. 0 = after, 1 = before, 2 = first character, 3 = last character, 4 = current symbol/string located after, 5 = current symbol/string located before.
    Public Const LOCALE_IPOSSEPBYSPACE As Integer = 85   '  Positive monetary amount, symbol separated by space. 0 = no, 1 = yes.
    Public Const LOCALE_INEGSYMPRECEDES As Integer = 86  ' Negative monetary amount, symbol precedes. 0 = after, 1 = before.
    Public Const LOCALE_INEGSIGNPOSN As Integer = 83 '  Negative monetary amount, sign position. 0 = after, 1 = before, 2 = first character, 3 = last character, 4 = current symbol/string located after, 5 = current symbol/string located before.
    Public Const LOCALE_INEGSEPBYSPACE As Integer = 87   '  Negative monetary amount, symbol separated by space. 0 = no, 1 = yes.
    Public Const LOCALE_INEGCURR As Integer = 28 '  Local negative monetary format.
    Public Const LOCALE_IMONLZERO As Integer = 39 '  Specifies if to use leading zeros in the date fields. "0" = no leading zeros, for example, 9/2/95, "1" = leading zeros, for example, 09/02/95.
    Public Const LOCALE_IMEASURE As Integer = 13 '  Measurement system: 0 = metric, 1 = U.S.
    Public Const LOCALE_ILZERO As Integer = 18 '  Leading zeros for decimals. Zero means no leading zeros. One means leading zero where applicable.
    Public Const LOCALE_ILDATE As Integer = 34 '  Long date format ordering. 0 = Month-Day-Year, 1 = Day-Month-Year, 2 = Year-Month-Day.
    Public Const LOCALE_ILANGUAGE As Integer = 1 '  Language identifier.
    Public Const LOCALE_IINTLCURRDIGITS As Integer = 26 '  Number of fractional digits for USD/ISO 4217 formats.
    Public Const LOCALE_IDIGITS As Integer = 17 '  Number of fractional digits.
    Public Const LOCALE_IDEFAULTLANGUAGE As Integer = 9 '  Used instead of LOCALE_ILANGUAGE and LOCALE_ICOUNTRY.
    Public Const LOCALE_IDEFAULTCOUNTRY As Integer = 10 '  Same as above.
    Public Const LOCALE_IDEFAULTCODEPAGE As Integer = 11 '  Default code page.
    Public Const LOCALE_IDAYLZERO As Integer = 38 '  Specifies if to use leading zeros in the day field. "0" = no leading zeros, for example, 9/2/95, "1" = leading zeros, for example, 09/02/95.
    Public Const LOCALE_IDATE As Integer = 33 '  Date format ordering. 0 = Month-Day-Year 1 = Day-Month-Year 2 = Year-Month-Day
    Public Const LOCALE_ICURRENCY As Integer = 27 '  Positive currency format; in the US:    ' 0 $1.1 ' 1 1.1$ ' 2 $ 1.1 ' 3 1.1 $
    Public Const LOCALE_ICURRDIGITS As Integer = 25 '  Number of fractional digits for monetary.
    Public Const LOCALE_ICOUNTRY As Integer = 5 '  Country code based on international phone codes which may not correspond to the locale.
    Public Const LOCALE_ICENTURY As Integer = 36 '  Century format specifier Short Date. 0 = Short Date is formated with 2 digit year number, 1 = 4 digit
#End Region

#Region " Locale API Declarations "
    ''' <summary>
    ''' The ANSI entry point writes into the String passed ByVal, so the caller must size that
    ''' string first and cchData must not exceed its length. The text comes back in the system ANSI
    ''' code page. The result is the number of characters written, including the terminating null,
    ''' or 0 on failure.
    ''' </summary>
    Declare Function GetLocaleInfo Lib "kernel32" Alias "GetLocaleInfoA" (ByVal Locale As Integer, ByVal LCType As Integer, ByVal lpLCData As String, ByVal cchData As Integer) As Integer
    Private Declare Function GetUserDefaultLCID Lib "kernel32" () As Integer
#End Region

    ''' <summary>
    ''' Returns the local currency symbol with all spaces removed. It returns an empty string when
    ''' GetLocaleInfo fails or the symbol needs more than 9 characters plus the null.
    ''' </summary>
    Public Function SimboloValuta() As String
        Dim sBuffer As String = ""
        Dim r As Integer = 0
        ' The 10 here must match the cchData argument below.
        sBuffer = Space(10)
        r = GetLocaleInfo(0, LOCALE_SCURRENCY, sBuffer, 10)
        ' r counts the terminating null, so r - 1 is the text length; a one-character symbol gives
        ' r = 2. When r is 0 the ten spaces stay and are removed below.
        If r > 0 Then sBuffer = Left(sBuffer, r - 1)
        Return Replace(sBuffer, " ", "")
    End Function
    ''' <summary>
    ''' Always returns "." or ",". Any other thousands separator, such as a space or an apostrophe,
    ''' or a failed call, yields ".".
    ''' </summary>
    Public Function SeparatoreMigliaia() As String
        Dim sBuffer As String = ""
        Dim r As Integer = 0
        sBuffer = Space(10)
        r = GetLocaleInfo(0, LOCALE_STHOUSAND, sBuffer, 10)
        If r > 0 Then sBuffer = Left(sBuffer, r - 1)
        If sBuffer <> "." And sBuffer <> "," Then sBuffer = "."
        Return Replace(sBuffer, " ", "")
    End Function
    ''' <summary>
    ''' Always returns "." or ","; any other decimal separator, or a failed call, yields ",".
    ''' </summary>
    Public Function SeparatoreDecimale() As String
        Dim sBuffer As String = ""
        Dim r As Integer = 0
        sBuffer = Space(10)
        r = GetLocaleInfo(0, LOCALE_SDECIMAL, sBuffer, 10)
        If r > 0 Then sBuffer = Left(sBuffer, r - 1)
        sBuffer = Replace(sBuffer, " ", "")
        sBuffer = Replace(sBuffer, vbCrLf, "")
        If sBuffer <> "." And sBuffer <> "," Then sBuffer = ","
        Return Replace(sBuffer, " ", "")
    End Function
    ''' <summary>
    ''' Takes the first "/", ".", "-" or space within the first 8 characters of the short date
    ''' pattern. For example "dd/MM/yyyy" gives "/" at position 3 and "yyyy-MM-dd" gives "-" at
    ''' position 5. If none of these appears there, the result is "/".
    ''' </summary>
    Public Function SeparatoreData() As String
        Dim sBuffer As String = "/" ' Default value.
        Dim DateFormat As String = FormatoData()
        Dim i As Integer
        ' Mid past the end of a shorter pattern returns "", so the pattern length needs no check.
        For i = 1 To 8
            If Mid(DateFormat, i, 1) = "/" Or Mid(DateFormat, i, 1) = "." Then
                sBuffer = Mid(DateFormat, i, 1) : Exit For
            ElseIf Mid(DateFormat, i, 1) = "-" Then
                sBuffer = Mid(DateFormat, i, 1) : Exit For
            ElseIf Mid(DateFormat, i, 1) = " " Then
                sBuffer = Mid(DateFormat, i, 1) : Exit For
            End If
        Next i
        Return sBuffer
    End Function
    ''' <summary>
    ''' Reads CurrentCulture of the calling thread rather than GetLocaleInfo, so it follows any
    ''' culture set on that thread. The initial value is replaced before return.
    ''' </summary>
    Public Function FormatoData() As String
        Dim sBuffer As String = "dd/mm/aa"
        Dim DTFI As System.Globalization.DateTimeFormatInfo = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat
        Dim ShortDatePattern As String = DTFI.ShortDatePattern
        sBuffer = ShortDatePattern
        Return sBuffer
    End Function
    ''' <summary>
    ''' Returns the number group separator of CurrentCulture as is, without the "." or "," filter of
    ''' SeparatoreMigliaia, so it can be any string, including a space.
    ''' </summary>
    Public Function SeparatoreMigliaiaValuta() As String
        Dim sBuffer As String = "." ' Default value.
        Dim NFI As Globalization.NumberFormatInfo = Globalization.CultureInfo.CurrentCulture.NumberFormat
        Dim NumberGroupSeparator As String = NFI.NumberGroupSeparator
        sBuffer = NumberGroupSeparator
        Return sBuffer
    End Function
    ''' <summary>
    ''' Returns the number decimal separator of CurrentCulture as is, without the "." or "," filter
    ''' of SeparatoreDecimale.
    ''' </summary>
    Public Function SeparatoreDecimaleValuta() As String
        Dim sBuffer As String = "," ' Default value.
        Dim NFI As Globalization.NumberFormatInfo = Globalization.CultureInfo.CurrentCulture.NumberFormat
        Dim NumberDecimalSeparator As String = NFI.NumberDecimalSeparator
        sBuffer = NumberDecimalSeparator
        Return sBuffer
    End Function

End Module
