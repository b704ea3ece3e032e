' Builds a prepaid-card refund report in HTML for a chosen date range and shop selection, and
' exports the last generated report to an Excel file. Page_Load opens a MySQL connection on every
' request, resolves the display culture and language tables, and on first load fills the labels,
' the date combos and the shop list. Page_Unload closes that connection. cmdDisplayReport_Click
' composes the heading, works out the shop IDs, gets the report body from BackOfficeReport and
' stores the whole table in Session("ReportResult"). cmdExportData_Click writes out only that
' session value, so an export always reflects the most recent report generated in the session.
Imports System.Configuration
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports MySql.Data.MySqlClient
Imports POSDBSQLFront
Imports BackOfficeSettingSQL.BackOfficeSettingWebUtil
Imports BackOfficeSettingSQL.BackOfficeSettingDBUtil
Imports POSBackOfficeReport.BackOfficeReport
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.SessionState

Partial Class ReportPrepaid_PrepaidReportRefund
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Dim objDB As New POSMySQL.POSControl.CDBUtil
    Dim objCnn As New MySqlConnection
    Dim invc As System.Globalization.CultureInfo
    Dim displayInvc As System.Globalization.CultureInfo
    Dim strCultureString As String
    Dim langID As Int32
    Dim getProp As New BackOfficeClass.Configuration.CPreferences
    Dim getInfo As New BackOfficeClass.Configuration.CCategory
    Dim Util As New POSMySQL.POSControl.UtilityFunction
    Dim dtLangDefault As DataTable
    Dim dtLangData As DataTable
    Dim strLangColumnName As String = "Lang2"
    Dim FormatObject As New POSMySQL.POSControl.FormatClass

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' And binds tighter than Or, so the page opens for an authenticated user whose session
        ' carries the refund-report permission, or whenever the ForTestData setting is "1" on its
        ' own.
        If (User.Identity.IsAuthenticated And Session("ReportPrepaid_Refund") Or ConfigurationManager.AppSettings("ForTestData") = "1") Then
            Try
                ' In test mode the staff role is forced to 1. That role later drives both the
                ' shop-access lookup and the report call.
                If ConfigurationManager.AppSettings("ForTestData") = 1 Then
                    Session("StaffRole") = 1
                End If

                If Session("LangID") Is Nothing Then Session.Item("LangID") = 1

                objCnn = objDB.EstablishConnection
                langID = Session.Item("LangID")
                strCultureString = POSUtilSQL.GetCultureStringFromLanguage(objDB, objCnn, langID)
                displayInvc = New System.Globalization.CultureInfo(strCultureString)
                ' invc (invariant) is used only for the export file timestamp. displayInvc formats
                ' every date the user reads.
                invc = System.Globalization.CultureInfo.InvariantCulture
                dtLangDefault = getProp.GetLangData(999, 2, -1, Request)

                ' This runs on postbacks too, because the click handlers read dtLangData for the
                ' report heading.
                SetLangaugeDataTable()

                ' The controls are filled only on first load, so the user's selections survive
                ' postbacks through view state.
                If Not Page.IsPostBack Then
                    SetTextInLabel()
                    InitialDateCombo()
                    LoadShopIntoCombo()
                    txtPrepaidCardNo.Text = ""
                    HeaderResult.InnerHtml = ""
                    CreateReportDate.InnerHtml = ""
                End If
            Catch ex As Exception
                errorMsg.InnerHtml = ex.ToString
            End Try

        Else
            showPage.Visible = False
            errorMsg.InnerHtml = "Access Denied"
        End If
    End Sub
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        objCnn.Close()
    End Sub
    Private Sub InitialDateCombo()
        SetDisplayDayCombo(cboRangeStartDay, dtLangDefault, langID, strCultureString)
        SetDisplayMonthCombo(cboRangeStartMonth, dtLangDefault, langID, strCultureString)
        SetDisplayYearCombo(cboRangeStartYear, dtLangDefault, langID, strCultureString)
        SetDisplayDayCombo(cboRangeEndDay, dtLangDefault, langID, strCultureString)
        SetDisplayMonthCombo(cboRangeEndMonth, dtLangDefault, langID, strCultureString)
        SetDisplayYearCombo(cboRangeEndYear, dtLangDefault, langID, strCultureString)
        ' Only the start day is preset here. The other combos keep whatever the helper selected.
        cboRangeStartDay.SelectedIndex = 1
    End Sub
    Private Sub SetLangaugeDataTable()
        Dim strLanguageFolder As String = Request.PhysicalApplicationPath
        Dim strLanguageFile As String = "Language01.xml"
        Dim iSheet As Integer = 206
        If Session("LangID") Is Nothing Then Session.Item("LangID") = 1
        dtLangData = POSBackOfficeReport.BackOfficeReport.GetLanguageDataTable(strLanguageFolder, strLanguageFile, iSheet, 1)
    End Sub

    Private Sub SetTextInLabel()
        ' Rows 1–3 of the language sheet hold the texts. The English string is the fallback when a
        ' row has none.
        lblHeader.Text = GetLanguageText(dtLangData, 1, _
                                        strLangColumnName, "Prepaid Refund Report")
        cmdDisplayReport.Text = GetLanguageText(dtLangData, 2, _
                                        strLangColumnName, "Generate Report")
        cmdExportData.Text = GetLanguageText(dtLangData, 3, _
                                        strLangColumnName, "Export To Excel")

    End Sub
    Private Sub LoadShopIntoCombo()
        'Bind Data to combobox
        cboShop.Items.Clear()
        Dim dtData As DataTable
        dtData = getInfo.GetProductLevelAccess(-999, Session.Item("StaffRole"), objCnn)
        If dtData.Rows.Count > 0 Then
            Dim lstItem As ListItem
            ' The "All Shop" entry (value 0) is added only when more than one shop is accessible.
            ' With 3 shops there are 4 items, and index 1 preselects the first real shop.
            If dtData.Rows.Count > 1 Then
                lstItem = New ListItem
                lstItem.Text = "---- All Shop ----"
                lstItem.Value = 0
                cboShop.Items.Add(lstItem)
            End If
            Dim i As Integer
            For i = 0 To dtData.Rows.Count - 1
                lstItem = New ListItem
                lstItem.Text = dtData.Rows(i).Item("ProductLevelName")
                lstItem.Value = dtData.Rows(i).Item("ProductLevelID")
                cboShop.Items.Add(lstItem)
            Next
            If dtData.Rows.Count > 1 Then
                cboShop.SelectedIndex = 1
            Else
                cboShop.SelectedIndex = 0
            End If
        End If
        ' Without any accessible shop, the report cannot be generated.
        If cboShop.Items.Count = 0 Then cmdDisplayReport.Enabled = False Else cmdDisplayReport.Enabled = True
    End Sub

    Protected Sub cmdDisplayReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisplayReport.Click
        ' Cleared first, so a date validation failure below leaves nothing stale for export.
        Session.Item("ReportResult") = ""
        Dim objReport As POSBackOfficeReport.BackOfficeReport
        Dim SelectedDate As DateTime, SelectedEndDate As DateTime
        Dim strDateString As String
        Dim dtmServerDate As DateTime
        strDateString = GetLanguageText(dtLangData, 4, _
                                    strLangColumnName, "รายงานการ Refund Prepaid ของ")
        ' Value 0 can only be the "All Shop" entry.
        If cboShop.SelectedValue = 0 Then
            strDateString += " All Shop "
        Else
            strDateString += " " + cboShop.SelectedItem.Text + " "
        End If
        Try
            ' An impossible date such as 31 February makes the DateTime constructor throw. The
            ' catch turns that into a message and stops.
            SelectedDate = New DateTime(CInt(cboRangeStartYear.SelectedValue), CInt(cboRangeStartMonth.SelectedValue), CInt(cboRangeStartDay.SelectedValue))
        Catch ex As Exception
            cboRangeStartDay.Focus()
            errorMsg.InnerHtml = "Invalid Select Date"
            Exit Sub
        End Try
        Try
            SelectedEndDate = New DateTime(CInt(cboRangeEndYear.SelectedValue), CInt(cboRangeEndMonth.SelectedValue), CInt(cboRangeEndDay.SelectedValue))
        Catch ex As Exception
            cboRangeEndDay.Focus()
            errorMsg.InnerHtml = "Invalid Select Date"
            Exit Sub
        End Try
        ' When start and end are equal, the heading shows a single date instead of a range.
        If Not SelectedDate = SelectedEndDate Then

            strDateString += "(" + SelectedDate.ToString("dd MMMM yyyy", displayInvc) + "-" + SelectedEndDate.ToString("dd MMMM yyyy", displayInvc) + ")"
        Else
            strDateString += "(" + SelectedDate.ToString("dd MMMM yyyy", displayInvc) + ")"
        End If
        Dim strShopId As String
        ' A shopId query string overrides the combo, but it is filtered against the shops listed
        ' there. QueryString lookups ignore case, so "shopid" reads the same key.
        If Not Request.QueryString("shopId") Is Nothing Then
            strShopId = GetListedShopIds(Request.QueryString("shopid"))
        Else
            If cboShop.SelectedValue = 0 Then
                strShopId = ""

                Dim i As Integer
                ' Starting at 1 skips the "All Shop" entry, which exists whenever this branch is
                ' reached. For items [All, 5, 7] the string builds to "5, 7, ".
                For i = 1 To cboShop.Items.Count - 1
                    strShopId = strShopId + cboShop.Items(i).Value + ", "
                Next

                If strShopId = "" Then
                    strShopId = "-1"
                Else
                    ' Mid drops the trailing ", ", so "5, 7, " becomes "5, 7".
                    strShopId = Mid(strShopId, 1, Len(strShopId) - 2)
                End If

            Else
                strShopId = cboShop.SelectedValue
            End If
        End If
        Dim PrepaidCardNo As String = Trim(txtPrepaidCardNo.Text)
        HeaderResult.InnerHtml = strDateString
        objReport = New POSBackOfficeReport.BackOfficeReport
        Dim iLangID As Integer = Session.Item("LangID")
        Dim strLangPath As String = Util.GetLangPath(Request.PhysicalApplicationPath)
        ' The report library returns finished HTML. The staff role is passed so it can apply its
        ' own access rules.
        ResultData.InnerHtml = objReport.Prepaid_RefundReport(objCnn, GrayBGColor(), AdminBGColor(), iLangID, _
                                                                    SelectedDate, SelectedEndDate, strShopId, PrepaidCardNo, _
                                                                    strLangPath, Session.Item("StaffRole"))

        Dim strLangCode As String = "lang" & Session.Item("LangID").ToString
        dtmServerDate = POSDBSQLFront.POSUtilSQL.GetServerCurrentDateTime(objDB, objCnn)
        ' Row 2 of the default language table, in the column for the current language, gives the
        ' label placed before the creation time. The time comes from the database server, not the
        ' web server clock.
        CreateReportDate.InnerHtml = dtLangDefault.Rows(2).Item(strLangCode) & " " & dtmServerDate.ToString(FormatObject.FullDateTimeFormat, displayInvc)

        ' This wrapped table, with heading, creation time and body, is exactly what
        ' cmdExportData_Click sends to Excel.
        Session("ReportResult") = "<table><tr><td align=""center"">" + HeaderResult.InnerHtml + "</td></tr>" + "<tr>" + _
        "<td align=""right"">" + CreateReportDate.InnerHtml + "</td></tr>" + "<tr>" + _
        "<td>" + ResultData.InnerHtml + "</td></tr></table>"

    End Sub

    ''' <summary>
    ''' Keeps only requested IDs that match a shop in the combo, skipping the "All Shop" entry at
    ''' index 0 when present. With "5, 9" and combo [All, 5, 7] the result is "5". Each part is
    ''' checked on its own, so "5,5" yields "5, 5". When nothing matches, the result is "-1".
    ''' </summary>
    Private Function GetListedShopIds(ByVal strRequested As String) As String
        Dim strResult As String = ""
        Dim iFirst As Integer = 0
        If cboShop.Items.Count > 1 Then iFirst = 1
        For Each strPart As String In strRequested.Split(","c)
            Dim strId As String = Trim(strPart)
            Dim i As Integer
            For i = iFirst To cboShop.Items.Count - 1
                If cboShop.Items(i).Value = strId Then
                    strResult = strResult + strId + ", "
                    Exit For
                End If
            Next
        Next
        If strResult = "" Then
            Return "-1"
        End If
        Return Mid(strResult, 1, Len(strResult) - 2)
    End Function

    Protected Sub cmdExportData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportData.Click
        ' The timestamp uses the invariant culture, so the file name digits do not depend on the
        ' display language.
        Dim strFilename As String = "OCEntReport" + System.DateTime.Now.ToString("yyyyMMdd_HHmmss", invc) + ".xls"
        ' A text comparison removes the folder name whatever its case, and keeps the case of the
        ' rest of the path.
        Dim strCSS As String = Replace(Path.GetDirectoryName(Request.ServerVariables("PATH_TRANSLATED")), "LinkOtherSystemReports", "", Compare:=CompareMethod.Text) & "StyleSheet\" & "admin.css"
        Dim strcharset As String = GetExportCharSetWhenExportToExcel()
        ' Exports whatever the last report click stored in the session, not the current combo
        ' selections.
        Util.ExportData(Session.Item("ReportResult"), strFilename, strCSS, strcharset, -1)

    End Sub

End Class
