Namespace POSMySQL.POSControl

    Public Class CDBUtil
        ' Opens the MariaDB connection named by the MySQLConnection setting of web.config.
        Public Function EstablishConnection() As MySqlConnection
            Dim objCnn As New MySqlConnection(ConfigurationManager.AppSettings("MySQLConnection"))
            objCnn.Open()
            Return objCnn
        End Function

        ' Runs strSQL with its values bound to @p0, @p1, ... in order.
        Public Function List(ByVal strSQL As String, ByVal objCnn As MySqlConnection, ByVal ParamArray values() As Object) As DataTable
            Dim cmd As New MySqlCommand(strSQL, objCnn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Dim dtData As New DataTable
            Call New MySqlDataAdapter(cmd).Fill(dtData)
            Return dtData
        End Function
    End Class

    Public Class FormatClass
        Public FullDateTimeFormat As String = "dd MMMM yyyy HH:mm:ss"
    End Class

    Public Class UtilityFunction
        ' The language files lie at the application's root.
        Public Function GetLangPath(ByVal strApplicationPath As String) As String
            Return strApplicationPath
        End Function

        ' Replaces the response with an HTML document that Excel opens, styled by the file at
        ' strCSSPath, and sends it as the attachment strFileName.
        Public Sub ExportData(ByVal strData As String, ByVal strFileName As String, ByVal strCSSPath As String, ByVal strCharSet As String, ByVal iOption As Integer)
            Dim objResponse As HttpResponse = HttpContext.Current.Response
            objResponse.Clear()
            objResponse.ContentType = "application/vnd.ms-excel"
            objResponse.Charset = strCharSet
            objResponse.ContentEncoding = Text.Encoding.GetEncoding(strCharSet)
            objResponse.AddHeader("Content-Disposition", "attachment; filename=" & strFileName)
            objResponse.Write("<html><head><meta http-equiv=""Content-Type"" content=""text/html; charset=" & strCharSet & """><style>" & _
                              File.ReadAllText(strCSSPath) & "</style></head><body>" & strData & "</body></html>")
            objResponse.End()
        End Sub
    End Class

End Namespace
