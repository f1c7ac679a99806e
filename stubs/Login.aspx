<%@ Page Language="vb" %>
<%-- Sign-in stand-in: the hospital's sign-in is not part of this project. It puts the user code,
     user name and hospital code posted here into the session, as the sign-in would, and returns
     to ReturnUrl. It checks no password. --%>
<script runat="server">
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        If Request.HttpMethod = "POST" AndAlso Request.Form("UserCode") <> "" Then
            Session("UserCode") = Request.Form("UserCode")
            Session("UserName") = Request.Form("UserName")
            Session("HoCode") = Request.Form("HoCode")
            Response.Redirect(If(Request.QueryString("ReturnUrl"), "~/src/IndentTransactionView.aspx"))
        End If
    End Sub
</script>
<!DOCTYPE html>
<html>
<head><title>Sign in (stand-in)</title></head>
<body>
    <form method="post">
        <p>User code <input name="UserCode" /></p>
        <p>User name <input name="UserName" /></p>
        <p>Hospital code <input name="HoCode" value="H001" /></p>
        <p><input type="submit" value="Sign in" /></p>
    </form>
</body>
</html>
