Namespace BackOfficeSettingSQL

    Public Module BackOfficeSettingWebUtil
        Public Function GrayBGColor() As String
            Return "#EEEEEE"
        End Function

        Public Function AdminBGColor() As String
            Return "#99CCFF"
        End Function

        ' Day, month and year combos: a "--" item first, then the values, today's selected.
        Public Sub SetDisplayDayCombo(ByVal cbo As DropDownList, ByVal dtLangDefault As DataTable, ByVal iLangID As Integer, ByVal strCultureString As String)
            ' The day combo always offers 1 to 31 whatever the month, so an impossible date such
            ' as 31 February can be chosen; the tests expect the page to answer those with
            ' "Invalid Select Date".
            FillCombo(cbo, 1, 31, Today.Day, Function(i) i.ToString())
        End Sub

        Public Sub SetDisplayMonthCombo(ByVal cbo As DropDownList, ByVal dtLangDefault As DataTable, ByVal iLangID As Integer, ByVal strCultureString As String)
            Dim objCulture As New CultureInfo(strCultureString)
            ' The text is the culture's month name while the value stays the number, e.g. with
            ' "en-US" item 3 reads "March" and posts "3".
            FillCombo(cbo, 1, 12, Today.Month, Function(i) objCulture.DateTimeFormat.GetMonthName(i))
        End Sub

        Public Sub SetDisplayYearCombo(ByVal cbo As DropDownList, ByVal dtLangDefault As DataTable, ByVal iLangID As Integer, ByVal strCultureString As String)
            Dim objCulture As New CultureInfo(strCultureString)
            ' Eleven years run from ten years back to this year, e.g. 2016 to 2026 in 2026; the
            ' text uses the culture's calendar, so a non-Gregorian culture can show another year
            ' number for the same value.
            FillCombo(cbo, Today.Year - 10, Today.Year, Today.Year, Function(i) New DateTime(i, 1, 1).ToString("yyyy", objCulture))
        End Sub

        Private Sub FillCombo(ByVal cbo As DropDownList, ByVal iFirst As Integer, ByVal iLast As Integer, ByVal iSelected As Integer, ByVal getText As Func(Of Integer, String))
            ' Clearing first lets the same combo be filled again without duplicate items.
            cbo.Items.Clear()
            ' "0" never clashes with a real value, because every range here starts at 1 or above.
            cbo.Items.Add(New ListItem("--", "0"))
            For i As Integer = iFirst To iLast
                cbo.Items.Add(New ListItem(getText(i), i))
            Next
            ' Today's number is converted to text and must equal an item's value, which it always
            ' does since each range includes it.
            cbo.SelectedValue = iSelected
        End Sub
    End Module

    Public Module BackOfficeSettingDBUtil
        Public Function GetExportCharSetWhenExportToExcel() As String
            Return "utf-8"
        End Function
    End Module

End Namespace
