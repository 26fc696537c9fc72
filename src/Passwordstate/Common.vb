Namespace Passwordstate
    Public Class Common

        ''' <summary>
        ''' Stops a request whose session is new: it expired, or the page that opens this one never
        ''' started it. Otherwise does nothing.
        ''' </summary>
        Public Shared Sub QuerySessionStatus(ByVal PagePath As String)
            Dim Context As HttpContext = HttpContext.Current
            If Context.Session.IsNewSession Then
                Context.Response.Clear()
                Context.Response.StatusCode = 403
                Context.Response.ContentType = "text/plain"
                Context.Response.Write("Your session has expired or was not started: " & PagePath)
                Context.Response.End()
            End If
        End Sub

        ''' <summary>
        ''' Returns the head markup for the site's CSS styling (the CSSStyling setting in
        ''' web.config), or an empty string when none is set.
        ''' </summary>
        Public Shared Function ReturnCSSStyling() As String
            Dim CSSStyling As String = ConfigurationManager.AppSettings("CSSStyling")
            If String.IsNullOrEmpty(CSSStyling) Then Return ""
            Return "<style type=""text/css"">" & CSSStyling & "</style>"
        End Function

    End Class
End Namespace
