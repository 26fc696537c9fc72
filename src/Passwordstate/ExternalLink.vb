Namespace Passwordstate
    Public Class ExternalLink

        ''' <summary>
        ''' Writes the Description and URL of one [ExternalLinks] row, on the connection that the
        ''' Edit External Link dialog reads it from.
        ''' </summary>
        Public Shared Sub UpdateExternalLink(ByVal LinkID As String, ByVal Description As String, ByVal URL As String)
            Dim SqlCmd As OleDb.OleDbCommand = Nothing
            Dim Conn As OleDb.OleDbConnection
            Dim SqlQuery As String = ""

            Conn = New OleDb.OleDbConnection("Provider=SQLNCLI11;" & ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString)
            Try
                Conn.Open()

                ' The "?" placeholders bind by position: Description, URL, then LinkID.
                SqlQuery = "UPDATE [ExternalLinks] "
                SqlQuery += "SET Description = ?, URL = ? "
                SqlQuery += "WHERE (LinkID = ?)"

                SqlCmd = New OleDb.OleDbCommand(SqlQuery, Conn)
                SqlCmd.Parameters.AddWithValue("Description", Description)
                SqlCmd.Parameters.AddWithValue("URL", URL)
                SqlCmd.Parameters.AddWithValue("LinkID", LinkID)
                SqlCmd.ExecuteNonQuery()
            Finally
                If SqlCmd IsNot Nothing Then SqlCmd.Dispose()
                Conn.Dispose()
            End Try
        End Sub

    End Class
End Namespace
