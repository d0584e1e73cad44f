<%@ Page Language="vb" %>
<%-- Stands in for the hospital system's sign-in: sets the session's user and HO codes from what is
     typed and returns to ReturnUrl. It checks no password. start.sh copies it into the site. --%>
<script runat="server">
    Sub Page_Load()
        If IsPostBack Then
            Session("UserCode") = Request.Form("UserCode")
            Session("HoCode") = Request.Form("HoCode")
            Response.Redirect(If(Request.QueryString("ReturnUrl"), "~/ExternalSampleReceipt.aspx"))
        End If
    End Sub
</script>
<!DOCTYPE html>
<html>
<head><title>Sign in</title></head>
<body>
    <form runat="server">
        <p>User code <input type="text" name="UserCode" /></p>
        <p>HO code <input type="text" name="HoCode" value="HO1" /></p>
        <input type="submit" value="Sign in" />
    </form>
</body>
</html>
