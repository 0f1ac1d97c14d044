<%@ Page Language="VB" %>
<%-- Stand-in for the larger program's sign-in, which is not rebuilt here: it sets Session("UserCode")
     to the user code typed (blank: not signed in) and links to the dialog. --%>
<script runat="server">
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        If Request.HttpMethod = "POST" Then Session("UserCode") = (Request.Form("UserCode") & "").Trim()
    End Sub
</script>
<html>
<body>
    <form method="post" action="SignIn.aspx">
        User code <input type="text" name="UserCode" value="<%= HttpUtility.HtmlAttributeEncode(Convert.ToString(Session("UserCode"))) %>" />
        <input type="submit" value="Sign in" />
        <a href="../PharmacyStore/POpreparationHocbillYes.aspx">PO Prepare Based on Outlets</a>
    </form>
</body>
</html>
