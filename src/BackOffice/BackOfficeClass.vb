Namespace BackOfficeClass.Configuration

    Public Class CPreferences
        ' The back office's default texts: sheet iSheet of Language01.xml at the application's root.
        Public Function GetLangData(ByVal iSheet As Integer, ByVal iType As Integer, ByVal iOption As Integer, ByVal objRequest As HttpRequest) As DataTable
            Return POSBackOfficeReport.BackOfficeReport.GetLanguageDataTable(objRequest.PhysicalApplicationPath, "Language01.xml", iSheet, 1)
        End Function
    End Class

    Public Class CCategory
        ' The shops (product levels) that staff role iStaffRole may see.
        Public Function GetProductLevelAccess(ByVal iProductLevelID As Integer, ByVal iStaffRole As Integer, ByVal objCnn As MySqlConnection) As DataTable
            Return New POSMySQL.POSControl.CDBUtil().List("SELECT p.ProductLevelID, p.ProductLevelName FROM ProductLevel p" & _
                " INNER JOIN StaffRoleAccess a ON a.ProductLevelID = p.ProductLevelID WHERE a.StaffRoleID = @p0 ORDER BY p.ProductLevelID", objCnn, iStaffRole)
        End Function
    End Class

End Namespace
