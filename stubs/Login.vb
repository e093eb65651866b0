' Stand-in for the sign-in page of the larger program, which is not here. It checks no password:
' it only stores the counter's name in the session, as that sign-in does, and goes back to ReturnUrl.
Public Class Login
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        If Request("CounterName") <> "" Then
            Session("CounterName") = Request("CounterName")
            Response.Redirect(If(Request("ReturnUrl"), "~/IP/PrintRoomAllotment.aspx"))
        End If
        Response.Write("<form method=""post"">Counter: <input name=""CounterName"" /> <input type=""submit"" value=""Sign in"" /></form>")
    End Sub
End Class
