Namespace POSBackOfficeReport

    Public Class BackOfficeReport
        ' Sheet iSheet of a language file: its elements <SheetN ID="..." Lang1="..." Lang2="..."/> as rows.
        Public Shared Function GetLanguageDataTable(ByVal strFolder As String, ByVal strFile As String, ByVal iSheet As Integer, ByVal iOption As Integer) As DataTable
            Dim dsLang As New DataSet
            dsLang.ReadXml(Path.Combine(strFolder, strFile))
            Return dsLang.Tables("Sheet" & iSheet)
        End Function

        ' The text of row iID in column strColumn, or strDefault when there is none.
        Public Shared Function GetLanguageText(ByVal dtLang As DataTable, ByVal iID As Integer, ByVal strColumn As String, ByVal strDefault As String) As String
            Dim drRows() As DataRow = dtLang.Select("ID = '" & iID & "'")
            If drRows.Length = 0 OrElse IsDBNull(drRows(0).Item(strColumn)) Then Return strDefault
            Return drRows(0).Item(strColumn)
        End Function

        ' The refunds of prepaid cards in the shops strShopIds (such as "3, 5") from the start day to
        ' the end day, both whole days included, of card strPrepaidCardNo only when one is given.
        Public Function Prepaid_RefundReport(ByVal objCnn As MySqlConnection, ByVal strGrayColor As String, ByVal strAdminColor As String, _
                ByVal iLangID As Integer, ByVal dtmStartDate As DateTime, ByVal dtmEndDate As DateTime, ByVal strShopIds As String, _
                ByVal strPrepaidCardNo As String, ByVal strLangPath As String, ByVal iStaffRole As Integer) As String
            Dim dtData As DataTable = New POSMySQL.POSControl.CDBUtil().List("SELECT p.ProductLevelName, r.RefundDateTime, r.PrepaidCardNo, r.Amount" & _
                " FROM PrepaidRefund r INNER JOIN ProductLevel p ON p.ProductLevelID = r.ShopID WHERE FIND_IN_SET(r.ShopID, @p0)" & _
                " AND r.RefundDateTime >= @p1 AND r.RefundDateTime < @p2 AND (@p3 = '' OR r.PrepaidCardNo = @p3) ORDER BY r.RefundDateTime, r.RefundID", _
                objCnn, Replace(strShopIds, " ", ""), dtmStartDate.Date, dtmEndDate.Date.AddDays(1), strPrepaidCardNo)
            Dim dtLang As DataTable = GetLanguageDataTable(strLangPath, "Language01.xml", 999, 1)
            Dim sbResult As New Text.StringBuilder("<table border=""1""><tr bgcolor=""" & strAdminColor & """>")
            For Each iID As Integer In {1, 2, 4, 5}
                sbResult.Append("<th>" & GetLanguageText(dtLang, iID, "Lang" & iLangID, "") & "</th>")
            Next
            sbResult.Append("</tr>")
            For Each drRow As DataRow In dtData.Rows
                sbResult.Append("<tr bgcolor=""" & strGrayColor & """><td>" & drRow.Item("ProductLevelName") & "</td><td>" & _
                    Format(drRow.Item("RefundDateTime"), "dd/MM/yyyy HH:mm:ss") & "</td><td>" & drRow.Item("PrepaidCardNo") & _
                    "</td><td align=""right"">" & FormatNumber(drRow.Item("Amount"), 2) & "</td></tr>")
            Next
            Return sbResult.Append("</table>").ToString
        End Function
    End Class

End Namespace
