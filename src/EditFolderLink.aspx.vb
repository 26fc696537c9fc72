' Loads one external link's description and URL into two text boxes, using the link ID held in
' session, and saves edits back through a shared update routine. The first request checks session
' status, injects styling into the head literal, fills the fields and focuses the description box.
' Postbacks skip that setup, so the user's edits survive until the save click writes them and
' registers a startup script that closes the window.
Imports System.Web
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class passwords_externallinks_editfolderlink
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents litHead As Global.System.Web.UI.WebControls.Literal
    Protected WithEvents RadCodeBlock1 As Global.Telerik.Web.UI.RadCodeBlock
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents RadScriptManager1 As Global.Telerik.Web.UI.RadScriptManager
    Protected WithEvents RadAjaxManager1 As Global.Telerik.Web.UI.RadAjaxManager
    Protected WithEvents Image2 As Global.System.Web.UI.WebControls.Image
    Protected WithEvents RadCodeBlock3 As Global.Telerik.Web.UI.RadCodeBlock
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Description As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents FileNameDIV As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents Label7 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents URL As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents MyFieldSet As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents SaveButton As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents CancelButton As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents MainPanel As Global.Telerik.Web.UI.RadAjaxPanel
    Protected WithEvents RequiredFieldValidator1 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents ValidationSummary1 As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            Passwordstate.Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)
            ' The leading newline puts the returned styling on its own line in the head markup.
            litHead.Text = System.Environment.NewLine & Passwordstate.Common.ReturnCSSStyling()
            PopulateFields()

            Me.Description.Focus()
        End If
    End Sub

    Public Sub PopulateFields()
        Dim SqlCmd As OleDb.OleDbCommand = Nothing
        Dim Conn As OleDb.OleDbConnection
        Dim SqlDR As OleDb.OleDbDataReader = Nothing
        Dim SqlQuery As String = ""

        ' The provider keyword is prefixed here, so the configured connection string must supply
        ' only the remaining OLE DB settings.
        Conn = New OleDb.OleDbConnection("Provider=SQLNCLI11;" & ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString)
        Try
            Conn.Open()

            SqlQuery = "SELECT Description, URL "
            SqlQuery += "FROM [ExternalLinks] "
            ' OLE DB binds parameters by position, so this "?" takes the single value added below;
            ' the parameter name plays no part in matching.
            SqlQuery += "WHERE (LinkID = ?)"

            SqlCmd = New OleDb.OleDbCommand(SqlQuery, Conn)
            SqlCmd.Parameters.AddWithValue("LinkID", Session("ExternalLinkID"))

            SqlDR = SqlCmd.ExecuteReader
            If SqlDR.HasRows Then
                ' If several rows match, the last one read fills the boxes; with no rows the boxes
                ' stay as they were.
                While SqlDR.Read
                    Me.Description.Text = SqlDR("Description").ToString
                    Me.URL.Text = SqlDR("URL").ToString
                End While
            End If
        Finally
            ' Each object is disposed only if it was created, so a failure in Open or
            ' ExecuteReader still releases the connection.
            If SqlDR IsNot Nothing Then SqlDR.Dispose()
            If SqlCmd IsNot Nothing Then SqlCmd.Dispose()
            Conn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The boxes are filled only on the first request, so the text read here is what the user
    ''' typed.
    ''' </summary>
    Protected Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        ' Update to the Database
        Passwordstate.ExternalLink.UpdateExternalLink(CStr(Session("ExternalLinkID")), Me.Description.Text, Me.URL.Text)

        Dim script As String = "CloseAndRebind('External Link Successfully Added.');"
        ' The "CloseWindow" key keeps this script from being registered twice in one response, and
        ' True wraps it in script tags.
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "CloseWindow", script, True)
    End Sub

End Class
