''' <summary>
''' Shared helpers that turn loosely formatted strings into decimals and dates, using the current
''' culture. fStringToDecimal swaps each non-digit for the culture's decimal separator before
''' converting. fStringToDate pulls the first date-shaped and time-shaped pieces out of a string and
''' parses them together, falling back to a default when that fails.
''' </summary>
Friend Class clsTools
    ''' <summary>
    ''' Uses the current culture, the same one whose separator fStringToDecimal inserts.
    ''' </summary>
    Friend Shared Function fDecimalToString(ByVal decValue As Decimal) As String
        Return decValue.ToString
    End Function

    Friend Shared Function fStringToDecimal(ByVal strValue As String) As Decimal
        Dim strPattern As String = "[^0-9]"
        Dim objRegex As New System.Text.RegularExpressions.Regex(strPattern, System.Text.RegularExpressions.RegexOptions.Compiled _
            Or System.Text.RegularExpressions.RegexOptions.RightToLeft)

        ' Each non-digit becomes one separator, so with a comma separator "12.50" becomes "12,50"
        ' and gives 12.5; input with no digits or several non-digits makes CDec throw.
        Return CDec(objRegex.Replace( _
            strValue, System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator))
    End Function

    'na razie: jedna z 2 metod typu overloading
    Friend Shared Function fStringToDate(ByVal strValue As String) As DateTime
        'domyślna wartość: 1900-1-1 00:00:00
        Return fStringToDate(strValue, New DateTime(1900, 1, 1, 0, 0, 0))
    End Function

    Friend Shared Function fStringToDate(ByVal strValue As String, _
       ByVal dtDefault As DateTime) As DateTime
        ' Matches two to four digits, a separator (. - \ or /), two digits, another separator and
        ' two to four digits; the time is hh:mm with optional :ss.
        Dim strPatternDate As String = "[0-9]{2,4}[\.\-\\\/]{1}[0-9]{2}[\.\-\\\/]{1}[0-9]{2,4}"
        Dim strPatternTime As String = "[0-9]{2}:[0-9]{2}(:[0-9]{2})?"

        Dim objRegexDate As New System.Text.RegularExpressions.Regex( _
            strPatternDate, System.Text.RegularExpressions.RegexOptions.Compiled)
        Dim objRegexTime As New System.Text.RegularExpressions.Regex( _
            strPatternTime, System.Text.RegularExpressions.RegexOptions.Compiled)

        Dim dtResultTemp As DateTime = dtDefault

        Try
            Dim objMatchDate As Text.RegularExpressions.Match = objRegexDate.Match(strValue)

            If objMatchDate.Success Then
                Dim objMatchTime As Text.RegularExpressions.Match = objRegexTime.Match(strValue)

                If objMatchTime.Success Then
                    ' The first date and first time found anywhere in the string are joined with a
                    ' space and parsed in the current culture.
                    dtResultTemp = DateTime.Parse(objMatchDate.Value & " " & objMatchTime.Value)
                Else
                    dtResultTemp = DateTime.Parse(objMatchDate.Value)
                End If
            End If
        Catch ex As Exception
            'nic nie rób
        End Try

        ' dtDefault is returned unchanged when no date is found or DateTime.Parse throws.
        Return dtResultTemp
    End Function
End Class
