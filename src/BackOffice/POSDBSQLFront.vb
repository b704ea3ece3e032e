Namespace POSDBSQLFront

    Public Module POSUtilSQL
        Public Function GetCultureStringFromLanguage(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal iLangID As Integer) As String
            ' Takes the first matching row, so an unknown language ID raises an error instead of
            ' giving a default culture.
            Return objDB.List("SELECT CultureString FROM Language WHERE LanguageID = @p0", objCnn, iLangID).Rows(0).Item("CultureString")
        End Function

        Public Function GetServerCurrentDateTime(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection) As DateTime
            ' The time comes from the database server's clock, not the web server's.
            Return objDB.List("SELECT NOW() AS ServerDate", objCnn).Rows(0).Item("ServerDate")
        End Function
    End Module

End Namespace
