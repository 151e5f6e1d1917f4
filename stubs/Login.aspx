<%@ Page Language="vb" %>
<%-- Stand-in for the back office's sign-in: takes a staff ID and a language and checks no password. --%>
<script runat="server">
  Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
    If Request.HttpMethod = "POST" Then
      Session("StaffID") = CInt(Request.Form("StaffID"))
      Session("LangID") = CInt(Request.Form("LangID"))
      FormsAuthentication.SetAuthCookie(Request.Form("StaffID"), False)
      Response.Redirect(If(Request.QueryString("ReturnUrl"), "Promotion_Price_Edit.aspx"))
    End If
  End Sub
</script>
<!DOCTYPE html>
<html><head><meta charset="utf-8" /><title>Sign in</title></head>
<body>
<form method="post">
  Staff ID <input name="StaffID" value="7" />
  Language <select name="LangID"><option value="1">ไทย</option><option value="2">English</option></select>
  <input type="submit" value="Sign in" />
</form>
</body></html>
