' Stand-in for the passwords page of the larger application, which opens the Edit External Link
' dialog. A GET with ?LinkID=N puts N into Session("ExternalLinkID") and returns a page holding the
' frame "shell_frame", whose refreshPasswordsGrid(message) shows the message, and the dialog in an
' iframe that carries a stand-in for Telerik's RadWindow client object as its "radWindow":
' set_height(pixels) sets the frame's height, center() centres it, and close(argument) removes it
' and shows the argument.
Public Class PasswordsPage
    Implements IHttpHandler, SessionState.IRequiresSessionState

    Private Const Markup As String = "<!DOCTYPE html>
<html>
<head><title>Passwords</title></head>
<body>
<iframe name=""shell_frame"" id=""shell_frame"" style=""width: 100%; height: 40px; border: 0;""
    srcdoc=""&lt;script&gt;function refreshPasswordsGrid(message) { document.body.textContent = message; }&lt;/script&gt;""></iframe>
<p id=""closed""></p>
<iframe id=""dialog"" src=""externallinks/editfolderlink.aspx"" style=""display: block; width: 700px; margin: 0 auto;""></iframe>
<script type=""text/javascript"">
    var dialog = document.getElementById('dialog');
    dialog.radWindow = {
        set_height: function (pixels) { dialog.style.height = pixels + 'px'; },
        center: function () { dialog.style.marginTop = Math.max(0, (window.innerHeight - dialog.offsetHeight) / 2) + 'px'; },
        close: function (argument) { dialog.parentNode.removeChild(dialog); document.getElementById('closed').textContent = argument; }
    };
</script>
</body>
</html>"

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        context.Session("ExternalLinkID") = context.Request.QueryString("LinkID")
        context.Response.ContentType = "text/html"
        context.Response.Write(Markup)
    End Sub
End Class
